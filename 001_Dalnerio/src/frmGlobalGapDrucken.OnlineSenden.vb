Imports ADODB

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Click handler for the send button. It checks the selection, finds the Betrieb and its login,
    ''' checks and renumbers master data, and passes the chosen record types to the per-type
    ''' senders. For "VOG" it also builds one JSON document for SendJsonVOG. After the wait cursor
    ''' is set, every abort jumps to ende. ende restores the cursor, resets nMassnahmenCount and
    ''' logs out of a "GARVIVO" ticket.
    ''' </summary>
    Private Sub cmdOnlineSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOnlineSend.Click
        Dim meldung As String
        ' Running number stored as Personen.VerbandCode. The three renumbering loops below share
        ' it. Persons numbered from bookings come first, and persons found only through counts or
        ' measures continue the sequence. For example, three booked persons get 1 to 3 and the
        ' next one gets 4.
        Dim nVbcode As Integer = 1
        Dim sPFL As String = ""
        Dim sOrdner As String = ""
        Dim Abgabe As String = ""
        ' rsBuchungen is reused for almost every query in this handler, so each use must be closed
        ' before the next Open. rsPersonen serves the person edits, the Betriebe lookup in the
        ' hours check and the bloom query. rsWabs only reads the section areas.
        Dim rsBuchungen As New Recordset
        Dim rsPersonen As New Recordset
        Dim rsWabs As New Recordset
        Dim sDataPflanzung As String = ""
        Dim sVCodeMittel As String = ""
        Dim sBuchungsnr As String = ""
        Dim nAktiv As Integer = 0
        Dim sAnwender As String = ""
        Dim sMaschinen As String = ""
        Dim dwlUsername As String = ""
        Dim dwlPassword As String = ""
        Dim sJsonImport As String = ""
        Dim sBetriebsCode As String = ""
        Dim sDatabew As String = ""
        Dim sDataErnte As String = ""
        Dim verband As String = ""
        Dim keineernte As String = ""
        Dim sDataBluehErnte As String = ""
        Dim sGARVIVOGap As String = ""
        Dim UUID As String = ""
        Dim betriebfirma As String = ""
        Dim sFbu As String = ""
        Dim sVog As String = ""
        Dim UUIDBetrieb As String = ""
        Dim hcaptcha As Boolean = False
        ' Holds the reference area of one Betrieb in the hours check. It is the sum over its
        ' active GAP sections, which the message reports in m².
        Dim schuetzung As Single
        ' Hours per hectare for the Betrieb in the current loop pass; it is compared with 8.
        Dim gesamtstunden As Single
        Dim b As Boolean
        ' Holds the Boolean result of SendJsonVOG.
        Dim sRueckgabe As Boolean

        ' The form-level JSON buffers are emptied so that a previous click cannot carry data into
        ' this run. oeko_senden fills sJsonAndereM for "VOG", and the merge and assembly steps
        ' near the end read all six buffers.
        sJsonPFL = ""
        sJsonHerb = ""
        sJsonDueng = ""
        sJsonAndereM = ""
        sJsonAuszaehl = ""
        sJsonBewaesserung = ""

        ' Abgabe takes the display text of the chosen item, not its data value. It is compared
        ' with "Bewaesserungsanlage" and sent as Typ in the JSON header. If it is empty, the "VOG"
        ' build stops before assembly.
        If cboAbgabetyp.SelectedIndex > -1 Then
            Dim mytem As mytxtItem
            mytem = cboAbgabetyp.SelectedItem
            Abgabe = mytem.mysShowText
        Else
            Abgabe = ""
        End If
        ' Boolean columns are compared as numbers. Access stores True as -1 and the other database
        ' uses 1, so every aktiv, standard and gap filter below uses nAktiv.
        If sAccess = 1 Then
            nAktiv = -1
        Else
            nAktiv = 1
        End If
        rchAnzeige.Text = ""
        ' One of the two delivery options must be chosen. radZweiteabgabe later decides whether
        ' remote data is merged into the local collections.
        If radErsteabgabe.Checked = False And radZweiteabgabe.Checked = False Then
            MsgBox("Bitte wählen Sie zuerst den Abgabezeitpunkt aus, damit Dalnerio die Datumseinstellungen für Sie vornehmen kann !", MsgBoxStyle.Information, "Abgabezeitpunkt auswählen")
            Exit Sub
        End If


        ' sOrdner keeps the combo's Betrieb code for the whole run, because the lookup below
        ' overwrites sBetriebsCode with Mitgliednr.
        If cboBetrieb.SelectedIndex > -1 Then
            Dim mytem As mytxtItem
            mytem = cboBetrieb.SelectedItem
            sBetriebsCode = mytem.mysData
            sOrdner = sBetriebsCode
        Else
            sBetriebsCode = ""
        End If
        If sBetriebsCode = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        ' Looks up the selected active Betrieb together with its association and the optional
        ' dwlBetriebe ID. The INNER JOIN means a Betrieb without a matching
        ' dwlVermarktungsbetriebe row is not found. Quotes in the code are doubled so the SQL
        ' literal stays intact.
        sDataPflanzung = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.UUID, Betriebe.oidc, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sDataPflanzung = sDataPflanzung & " FROM  ((Betriebe INNER JOIN"
        sDataPflanzung = sDataPflanzung & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sDataPflanzung = sDataPflanzung & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sDataPflanzung = sDataPflanzung & " WHERE (Betriebe.Aktiv =" & nAktiv & ") AND (Betriebe.Code = '" & Replace(sBetriebsCode, "'", "''") & "')"
        rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
            ' From here on sBetriebsCode holds Mitgliednr. The senders receive this value as
            ' bcode, and the section check compares it with Betriebscode.
            dwlUsername = IstNull(rsBuchungen.Fields("dwlusername").Value)
            dwlPassword = IstNull(rsBuchungen.Fields("dwlpassword").Value)
            verband = IstNull(rsBuchungen.Fields("verband").Value)
            sBetriebsCode = IstNull(rsBuchungen.Fields("Mitgliednr").Value)
            UUID = IstNull(rsBuchungen.Fields("uuid").Value)
            ' UUIDBetrieb keeps a copy of the UUID for the getAbgabeVog call.
            UUIDBetrieb = UUID
            ' The oidc column is read as a Boolean into hcaptcha and is only passed on to
            ' getAbgabeVog.
            hcaptcha = IstNullB(rsBuchungen.Fields("oidc").Value)
            sFbu = IstNull(rsBuchungen.Fields("ID").Value)
            betriebfirma = IstNull(rsBuchungen.Fields("Firma").Value)
        Else
            ' If the selected Betrieb is not found as active, the active Betrieb marked standard
            ' is used instead. If that fails too, all fields stay empty and the credential checks
            ' below stop the run.
            rsBuchungen.Close()
            sDataPflanzung = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.UUID, Betriebe.oidc, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
            sDataPflanzung = sDataPflanzung & " FROM  ((Betriebe INNER JOIN"
            sDataPflanzung = sDataPflanzung & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
            sDataPflanzung = sDataPflanzung & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
            sDataPflanzung = sDataPflanzung & " WHERE (Betriebe.Aktiv =" & nAktiv & ") AND (Betriebe.standard =  " & nAktiv & ")"
            rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                dwlUsername = IstNull(rsBuchungen.Fields("dwlusername").Value)
                dwlPassword = IstNull(rsBuchungen.Fields("dwlpassword").Value)
                verband = IstNull(rsBuchungen.Fields("verband").Value)
                sBetriebsCode = IstNull(rsBuchungen.Fields("Mitgliednr").Value)
                UUID = IstNull(rsBuchungen.Fields("uuid").Value)
                UUIDBetrieb = UUID
                hcaptcha = IstNullB(rsBuchungen.Fields("oidc").Value)
                sFbu = IstNull(rsBuchungen.Fields("ID").Value)
                betriebfirma = IstNull(rsBuchungen.Fields("Firma").Value)
            End If
        End If
        ' Closed here for both lookup paths, because either Open leaves the recordset open.
        rsBuchungen.Close()

        ' When chkJsonImport is checked, all checks, senders and JSON building are skipped.
        ' Control falls straight through to SendJsonVOG with sJsonImport as it was initialised.
        If chkJsonImport.Checked = True Then
        Else
            ' These two exits come before the cursor changes and before any ticket is fetched, so
            ' they leave directly instead of through ende. A missing UUID stops only "VOG", which
            ' sends it as AgrarbetriebUUID.
            If UUID = "" And verband = "VOG" Then
                MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "UUID fehlt")
                Exit Sub
            End If

            ' Both associations need the stored user name and password: GARVIVO for the ticket and
            ' VOG for getAbgabeVog and SendJsonVOG.
            If dwlUsername = "" Or dwlPassword = "" Then
                MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
                Exit Sub
            End If

            'ist es eine bewässerungsanlage welche keine Behandlung ist ? Start
            If verband = "VOG" And Abgabe = "Bewaesserungsanlage" Then
                ' Irrigation systems are not treatments, so for "VOG" this type skips every check
                ' and sender. sJsonBewaesserungsanlagen is expected to hold the result of this
                ' call.
                BewaesserungsanlageZusammenstellen(sOrdner)
                If sJsonBewaesserungsanlagen = "" Then
                    ' With no irrigation system data nothing is sent, and the run ends.
                    GoTo ende
                Else
                    ' With data, control jumps to vogende, where only sJsonBewaesserungsanlagen
                    ' goes into Collections.
                    GoTo vogende
                End If
            End If
            'Ende***********************************************************************************************************

            If verband = "GARVIVO" Then
                ' The returned ticket is passed as the session to every GARVIVO sender and is
                ' logged out at ende. For "GARVIVO", every jump to ende comes after this call, so
                ' a ticket always exists by then.
                sGARVIVOGap = GetTicketid_user_pass(dwlUsername, dwlPassword, verband)
            ElseIf verband = "VOG" Then
                ' Month > 11 is true only in December. In every other month sVog stays empty.
                Dim mydate As Date = Date.Now
                If mydate.Month > 11 Then
                    sVog = getAbgabeVog(dwlUsername, dwlPassword, hcaptcha, UUIDBetrieb)
                End If
            End If


            ' The wait cursor stays until ende resets it.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            rchAnzeige.Visible = True


            If radZweiteabgabe.Checked = False Then
                rchAnzeige.Text = ""
            End If

            If verband = "VOG" Then
            Else
                ' For associations other than "VOG", DeleteMassnahmen("AllesSchicken") runs before
                ' sending, unless chkNachreichung or chkNichtLoeschen is set.
                If chkNachreichung.Checked = False Then
                    If chkNichtLoeschen.Checked = False Then
                        ' A False result from the delete ends the run before anything is sent.
                        b = DeleteMassnahmen("AllesSchicken")
                        If b = False Then GoTo ende
                    End If
                End If
            End If


            ' This option sends nothing. It opens or raises frmWiesen, selects tab 3 and its first
            ' sub-tab, and ends.
            If radErnteBluehbeginn.Checked = True Then
                If FindForms("frmWiesen") = False Then
                    fWiesen = New frmWiesen
                    fWiesen.MdiParent = frmMain
                    fWiesen.Show()
                    fWiesen.tabMain.SelectedIndex = 3
                    fWiesen.docMainDigital.SelectedIndex = 0
                Else
                    fWiesen.BringToFront()
                    fWiesen.tabMain.SelectedIndex = 3
                    fWiesen.docMainDigital.SelectedIndex = 0
                End If
                GoTo ende
            End If

            Dim index As Integer
            ' The loop starts at row 1, so grid row 0 is never read. Column 0 of each selected row
            ' gives a WiesenCode, and the codes become an OR chain that each sender pastes after
            ' WHERE.
            For index = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(index).Selected = True Then
                    sPFL = sPFL & "Wiesenabschnitte.WiesenCode = '" & Replace(grdWiesen.Item(index, 0) & "", "'", "''") & "' OR "
                End If
            Next index

            ' If no meadow row is selected, the run ends here, because the senders need a
            ' non-empty condition after WHERE.
            If sPFL = "" Then
                MsgBox("Bitte wählen Sie eine Wiese aus !", MsgBoxStyle.Critical, "Wiesenauswahl")
                GoTo ende
            End If


            ' Drops the trailing " OR " (four characters) and wraps the chain in parentheses. For
            ' codes A and B the result is "(Wiesenabschnitte.WiesenCode = 'A' OR
            ' Wiesenabschnitte.WiesenCode = 'B')", which a sender can follow with GROUP BY.
            sPFL = Mid(sPFL, 1, sPFL.Length - 4)
            sPFL = "(" & sPFL & ")"

            ' With chkSendAlles the run is unattended. The message goes to rchAnzeige, and the UI
            ' thread pauses five seconds instead of showing a dialog.
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                rchAnzeige.Text = vbNewLine & "Übermittlung der Daten wird gestartet !" & vbNewLine & vbNewLine & rchAnzeige.Text & vbNewLine
                System.Threading.Thread.Sleep(5000)
            Else
                ' Cancel here ends the run before any master data is changed.
                If MsgBox("Übermittlung der Daten starten ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Datenübermittlung") = MsgBoxResult.Cancel Then
                    GoTo ende
                End If
            End If
            ' Emptied here. If it is non-empty at the end, it is shown as the result instead of
            ' the success message.
            sXmlErgebnis = ""

            ' Harvest passes skip the whole block of master data checks and renumbering. They go
            ' straight to the dictionaries and senders.
            If radErntegaenge.Checked = True Then
            Else
                ' Finds machines used in bookings of type 2, 5, 6, 7 or 8 of the current year,
                ' with the chosen GAP flag, that have no Geraeteartcode. Any hit stops the run.
                sDataPflanzung = "SELECT BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Code, Maschinen.aktiv, Maschinen.Kaufjahr, "
                sDataPflanzung = sDataPflanzung & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart"
                sDataPflanzung = sDataPflanzung & " FROM (((BuchungMaschinen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) "
                sDataPflanzung = sDataPflanzung & " LEFT OUTER JOIN"
                sDataPflanzung = sDataPflanzung & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                sDataPflanzung = sDataPflanzung & " Where (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7' OR"
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '8')  And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Code, Maschinen.aktiv, Maschinen.Kaufjahr, "
                sDataPflanzung = sDataPflanzung & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode"
                sDataPflanzung = sDataPflanzung & " HAVING (BuchungMaschinen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Maschinen.Geraeteartcode IS NULL OR"
                sDataPflanzung = sDataPflanzung & " Maschinen.Geraeteartcode = '')"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    ' The recordset is closed before the machine form opens, because ende does not
                    ' close it.
                    MsgBox("Es sind Maschinen in den Stammdaten, welche für Globalgap-Behandlungen benutzt wurden und keine Geräteart haben. Bitte weisen Sie allen Maschinen, welche für Globalgap-Behandlungen verwendet wurden eine Geräteart zu !", MsgBoxStyle.Critical, "Geräteart Maschinen")
                    rsBuchungen.Close()
                    If FindForms("frmMaschinen") = False Then
                        fmaschinen = New frmMaschinen
                        fmaschinen.MdiParent = frmMain
                        fmaschinen.Show()
                    Else
                        fmaschinen.BringToFront()
                    End If
                    GoTo ende
                End If
                rsBuchungen.Close()

                ' Runs after the Geraeteart check, so every machine it reaches has a
                ' Geraeteartcode.
                MaschinenVBCodeNachtragen()

                ' For "GARVIVO", each active machine with one of the listed Geraeteart codes is
                ' sent one at a time through Geraetschicken with the ticket. For "VOG", the same
                ' rows are collected into a "Geraet" JSON collection instead.
                If verband = "GARVIVO" Then
                    sDataPflanzung = "SELECT maschinen.Code, maschinen.aktiv, maschinen.bezeichnung, maschinen.fahrgestellnummer, maschinen.kennzeichen, maschinen.kaufjahr, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
                    sDataPflanzung = sDataPflanzung & " FROM ((Buchungmaschinen INNER JOIN"
                    sDataPflanzung = sDataPflanzung & " Buchung ON Buchungmaschinen.Buchungsnr = Buchung.Buchungsnr AND Buchungmaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
                    sDataPflanzung = sDataPflanzung & " maschinen ON Buchungmaschinen.maschinencode = maschinen.Code)"
                    sDataPflanzung = sDataPflanzung & " GROUP BY maschinen.Code, maschinen.aktiv, maschinen.kennzeichen, maschinen.kaufjahr, maschinen.bezeichnung, maschinen.fahrgestellnummer, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
                    ' This filter does not look at booking type or GAP flag. Any machine booked in
                    ' the year qualifies if its Geraeteart code is one of 1, 2, 4, 5, 6, 7 or 17
                    ' and it is active.
                    sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR"
                    sDataPflanzung = sDataPflanzung & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '17') and (maschinen.aktiv= " & nAktiv & ")"

                    rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                        Do
                            ' Text fields go through IstNull and the purchase year through
                            ' IstNullN. Today's date is passed as a short date string, and the
                            ' status is always "Abgabe".
                            Geraetschicken(rsBuchungen.Fields("Code").Value, IstNull(rsBuchungen.Fields("Verbandcode").Value), verband, sGARVIVOGap, rsBuchungen.Fields("Bezeichnung").Value, rsBuchungen.Fields("aktiv").Value, Now.Date.ToShortDateString, sBetriebsCode, IstNull(rsBuchungen.Fields("Geraeteartcode").Value), IstNullN(rsBuchungen.Fields("Kaufjahr").Value), IstNull(rsBuchungen.Fields("Kennzeichen").Value), "Abgabe", IstNull(rsBuchungen.Fields("fahrgestellnummer").Value))
                            rsBuchungen.MoveNext()
                        Loop Until rsBuchungen.EOF = True
                    End If
                    rsBuchungen.Close()

                ElseIf verband = "VOG" Then
                    sDataPflanzung = "SELECT maschinen.Code, maschinen.aktiv, maschinen.bezeichnung, maschinen.fahrgestellnummer, maschinen.kennzeichen, maschinen.kaufjahr, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
                    sDataPflanzung = sDataPflanzung & " FROM ((Buchungmaschinen INNER JOIN"
                    sDataPflanzung = sDataPflanzung & " Buchung ON Buchungmaschinen.Buchungsnr = Buchung.Buchungsnr AND Buchungmaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
                    sDataPflanzung = sDataPflanzung & " maschinen ON Buchungmaschinen.maschinencode = maschinen.Code)"
                    sDataPflanzung = sDataPflanzung & " GROUP BY maschinen.Code, maschinen.aktiv, maschinen.kennzeichen, maschinen.kaufjahr, maschinen.bezeichnung, maschinen.fahrgestellnummer, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
                    sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR"
                    sDataPflanzung = sDataPflanzung & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '17') and (maschinen.aktiv= " & nAktiv & ")"
                    ' The collection starts as "Geraet" : { "Data" : [ . Each row adds {"Fields" :
                    ' {...}} followed by a comma.
                    sMaschinen = "" & """" & "Geraet""" & " : { ""Data"" : ["

                    rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                        Do
                            sMaschinen = sMaschinen & "{" & """" & "Fields" & """" & " : {" &
                                """" & "Code" & """" & ": " & """" & rsBuchungen.Fields("verbandcode").Value & """," &
                                """" & "GeraeteartCode" & """" & " : " & """" & rsBuchungen.Fields("Geraeteartcode").Value & """," &
                                """" & "Kuerzel" & """" & " : " & """" & rsBuchungen.Fields("kennzeichen").Value & """," &
                                """" & "Rahmennummer" & """" & " : " & """" & rsBuchungen.Fields("fahrgestellnummer").Value & """," &
                                """" & "Name" & """" & " : " & """" & rsBuchungen.Fields("bezeichnung").Value & """" & "}},"
                            rsBuchungen.MoveNext()
                        Loop Until rsBuchungen.EOF = True
                    End If
                    rsBuchungen.Close()

                    ' The last comma is removed only when a row was added. With no rows the string
                    ' still ends with "[" and becomes an empty array, "Geraet" : { "Data" : []},.
                    If sMaschinen.EndsWith(",") Then sMaschinen = Mid(sMaschinen, 1, sMaschinen.Length - 1)
                    sMaschinen = sMaschinen & "]},"
                End If


                ' Each booking of the year with at least one non-empty Mittelcode gets
                ' InsertGeraetCode. The GROUP BY collapses the per-Mittel rows, so the call
                ' happens once per booking.
                sDataPflanzung = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
                sDataPflanzung = sDataPflanzung & " FROM (Buchung INNER JOIN"
                sDataPflanzung = sDataPflanzung & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
                sDataPflanzung = sDataPflanzung & " WHERE (BuchungMittel.Mittelcode <> '')"
                sDataPflanzung = sDataPflanzung & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Konzentration"
                sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                sDataPflanzung = sDataPflanzung & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        InsertGeraetCode(rsBuchungen.Fields("buchungsnr").Value, rsBuchungen.Fields("Wirtschaftsjahr").Value)
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                ' Clears VerbandCode on every person in Personen, regardless of year. The three
                ' loops below can then number from 1, and the later filters on VerbandCode = ''
                ' find exactly the persons not yet numbered in this run.
                rsBuchungen.Open("Select * from personen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        ' A dynamic cursor with optimistic locking allows Update row by row during
                        ' the forward walk.
                        rsBuchungen.Fields("verbandcode").Value = ""
                        rsBuchungen.Update()
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                ' Selects persons linked to GAP bookings of type 2, 5, 6, 7 or 8 in the current
                ' year. Grouping by person and year gives one row per person, so each person
                ' receives exactly one number.
                sDataPflanzung = "SELECT Personen.Code, Personen.Vorname, Personen.Nachname, Buchung.Wirtschaftsjahr, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " FROM ((BuchungPersonen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Buchung ON BuchungPersonen.Buchungsnr = Buchung.Buchungsnr AND BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Personen ON BuchungPersonen.Personencode = Personen.Code)"
                sDataPflanzung = sDataPflanzung & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7' OR Buchung.BuchungsartCode = '8')"
                sDataPflanzung = sDataPflanzung & " And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY Personen.Code, Personen.Vorname, Personen.Nachname, Buchung.Wirtschaftsjahr, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        ' The person row is reopened with a dynamic cursor so that kuerzel and
                        ' verbandcode can be written back.
                        rsPersonen.Open("select * from personen where code ='" & Replace(rsBuchungen.Fields("code").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        ' A missing surname or first name stops the run. Both recordsets are
                        ' closed before the jump, because ende does not close them.
                        If IstNull(rsPersonen.Fields("nachname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("vorname").Value & " ob in den Stammdaten ein Nachname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        If IstNull(rsPersonen.Fields("vorname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("nachname").Value & " ob in den Stammdaten ein Vorname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        ' kuerzel is the first two letters of the first name plus the last two of
                        ' the surname. First name "Abcd" and surname "Efgh" give "Ab" &
                        ' Mid("Efgh", 3, 2) = "Abgh". Math.Max keeps the start at 1, so a
                        ' one-letter surname "E" gives Mid("E", 1, 2) = "E".
                        rsPersonen.Fields("kuerzel").Value = IstNull(Mid(rsPersonen.Fields("vorname").Value, 1, 2)) & IstNull(Mid(rsPersonen.Fields("nachname").Value, Math.Max(1, rsPersonen.Fields("nachname").Value.ToString.Length - 1), 2))
                        ' The current counter value becomes the person's association code. It
                        ' increases only after a successful Update, so the numbers stay
                        ' consecutive.
                        rsPersonen.Fields("verbandcode").Value = nVbcode
                        rsPersonen.Update()
                        rsPersonen.Close()
                        nVbcode = nVbcode + 1
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()


                ' Same renumbering for persons named as Anwender on counts of the year. Only
                ' persons still missing kuerzel or VerbandCode are included, so persons already
                ' numbered from bookings are not numbered twice.
                sDataPflanzung = "SELECT Personen.Code, Personen.Vorname, Personen.Nachname, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " FROM (Personen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Zaehlungen ON Personen.Code = Zaehlungen.Anwender)"
                sDataPflanzung = sDataPflanzung & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY Personen.Code, Personen.Vorname, Personen.Nachname, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " HAVING (Personen.kuerzel = '') OR (Personen.VerbandCode = '')"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        rsPersonen.Open("select * from personen where code ='" & Replace(rsBuchungen.Fields("code").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        If IstNull(rsPersonen.Fields("nachname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("vorname").Value & " ob in den Stammdaten ein Nachname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        If IstNull(rsPersonen.Fields("vorname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("nachname").Value & " ob in den Stammdaten ein Vorname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        rsPersonen.Fields("kuerzel").Value = IstNull(Mid(rsPersonen.Fields("vorname").Value, 1, 2)) & IstNull(Mid(rsPersonen.Fields("nachname").Value, Math.Max(1, rsPersonen.Fields("nachname").Value.ToString.Length - 1), 2))
                        rsPersonen.Fields("verbandcode").Value = nVbcode
                        rsPersonen.Update()
                        rsPersonen.Close()
                        nVbcode = nVbcode + 1
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()


                ' Same again for the Anwender of ecological measures. oeko_senden sends
                ' Personen.VerbandCode as anwendercode, so this step has to run before it.
                sDataPflanzung = "SELECT Personen.Code, Personen.Vorname, Personen.Nachname, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " FROM (Personen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Massnahmen ON Personen.Code = Massnahmen.Anwender)"
                sDataPflanzung = sDataPflanzung & " WHERE (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY Personen.Code, Personen.Vorname, Personen.Nachname, Personen.kuerzel, Personen.VerbandCode"
                sDataPflanzung = sDataPflanzung & " HAVING (Personen.kuerzel = '') OR (Personen.VerbandCode = '')"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        rsPersonen.Open("select * from personen where code ='" & Replace(rsBuchungen.Fields("code").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        If IstNull(rsPersonen.Fields("nachname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("vorname").Value & " ob in den Stammdaten ein Nachname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        If IstNull(rsPersonen.Fields("vorname").Value) = "" Then
                            MsgBox("Bitte kontrollieren Sie bei folgender Person: " & rsPersonen.Fields("nachname").Value & " ob in den Stammdaten ein Vorname angegeben ist ?", MsgBoxStyle.OkOnly, "Personendatenkontrolle")
                            rsPersonen.Close()
                            rsBuchungen.Close()
                            GoTo ende
                        End If
                        rsPersonen.Fields("kuerzel").Value = IstNull(Mid(rsPersonen.Fields("vorname").Value, 1, 2)) & IstNull(Mid(rsPersonen.Fields("nachname").Value, Math.Max(1, rsPersonen.Fields("nachname").Value.ToString.Length - 1), 2))
                        rsPersonen.Fields("verbandcode").Value = nVbcode
                        rsPersonen.Update()
                        rsPersonen.Close()
                        nVbcode = nVbcode + 1
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                ' GARVIVO receives each active person with names, kuerzel and VerbandCode filled,
                ' through Anwenderschicken. Persons left out of the renumbering still have
                ' VerbandCode '' and are not sent.
                If verband = "GARVIVO" Then
                    sDataPflanzung = "SELECT Code, Vorname, Nachname, kuerzel, VerbandCode, Aktiv"
                    sDataPflanzung = sDataPflanzung & " FROM Personen"
                    sDataPflanzung = sDataPflanzung & " GROUP BY Code, Vorname, Nachname, kuerzel, VerbandCode, Aktiv"
                    sDataPflanzung = sDataPflanzung & " HAVING (kuerzel <> '') AND (VerbandCode <> '') AND (Vorname <> '') AND (Nachname <> '') and (Personen.aktiv = " & nAktiv & ")"

                    rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                        Do
                            Anwenderschicken(rsBuchungen.Fields("Code").Value, IstNull(rsBuchungen.Fields("Verbandcode").Value), verband, sGARVIVOGap, rsBuchungen.Fields("Nachname").Value, rsBuchungen.Fields("Vorname").Value, rsBuchungen.Fields("aktiv").Value, Now.Date, IstNull(rsBuchungen.Fields("kuerzel").Value), "Abgabe")
                            rsBuchungen.MoveNext()
                        Loop Until rsBuchungen.EOF = True
                    End If
                    rsBuchungen.Close()

                ElseIf verband = "VOG" Then
                    ' For "VOG", the same persons form the "Anwender" collection. VerbandCode
                    ' becomes Code, the surname Name1 and the first name Name2. This collection is
                    ' placed first in the final Collections object.
                    sDataPflanzung = "SELECT Code, Vorname, Nachname, kuerzel, VerbandCode, Aktiv"
                    sDataPflanzung = sDataPflanzung & " FROM Personen"
                    sDataPflanzung = sDataPflanzung & " GROUP BY Code, Vorname, Nachname, kuerzel, VerbandCode, Aktiv"
                    sDataPflanzung = sDataPflanzung & " HAVING (kuerzel <> '') AND (VerbandCode <> '') AND (Vorname <> '') AND (Nachname <> '') and (Personen.aktiv = " & nAktiv & ")"

                    sAnwender = "" & """" & "Anwender""" & " : { ""Data"" : ["

                    rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                        Do
                            sAnwender = sAnwender & "{" & """" & "Fields" & """" & " : {" &
                                """" & "Code" & """" & ": " & """" & rsBuchungen.Fields("VerbandCode").Value & """," &
                                """" & "Name1" & """: " & """" & rsBuchungen.Fields("nachname").Value & """," &
                                """" & "Name2" & """" & " : " & """" & rsBuchungen.Fields("vorname").Value & """" & "}},"

                            rsBuchungen.MoveNext()
                        Loop Until rsBuchungen.EOF = True
                    End If
                    rsBuchungen.Close()

                    ' Trailing-comma handling as for the machines; with no persons the result is
                    ' an empty Data array.
                    If sAnwender.EndsWith(",") Then sAnwender = Mid(sAnwender, 1, sAnwender.Length - 1)
                    sAnwender = sAnwender & "]},"
                End If

                ' InsertAnwenderCode runs once per booking with a Mittel. It is placed after the
                ' persons have been renumbered.
                sDataPflanzung = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
                sDataPflanzung = sDataPflanzung & " FROM (Buchung INNER JOIN"
                sDataPflanzung = sDataPflanzung & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
                sDataPflanzung = sDataPflanzung & " WHERE (BuchungMittel.Mittelcode <> '')"
                sDataPflanzung = sDataPflanzung & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
                sDataPflanzung = sDataPflanzung & " Buchung.Konzentration"
                sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                sDataPflanzung = sDataPflanzung & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        InsertAnwenderCode(rsBuchungen.Fields("buchungsnr").Value, rsBuchungen.Fields("Wirtschaftsjahr").Value)
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                'eigenheit des Vogmoduls alle unterschiedlichen Einheiten auflisten
                sDataPflanzung = "SELECT Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"
                ' Selects units of active Mittel used in GAP bookings of type 2, 5, 6, 7 or 8 in
                ' the year that have no VerbandCode. Any hit stops the run.
                sDataPflanzung = sDataPflanzung & " FROM (((Buchung INNER JOIN"
                sDataPflanzung = sDataPflanzung & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                sDataPflanzung = sDataPflanzung & " WHERE (Buchung.BuchungsartCode = '2' OR"
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '5' or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and einheiten.aktiv =" & nAktiv
                sDataPflanzung = sDataPflanzung & " And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"
                sDataPflanzung = sDataPflanzung & " HAVING (Einheiten.VerbandCode = '')"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    MsgBox("Es sind Einheiten vorhanden, welche keine Verbandscodezuordnung haben, bitte korrigieren Sie dies !", MsgBoxStyle.Exclamation, "Einheiten")
                    rsBuchungen.Close()
                    If FindForms("frmEinheiten") = False Then
                        fEinheiten = New frmEinheiten
                        fEinheiten.MdiParent = frmMain
                        fEinheiten.Show()
                    Else
                        fEinheiten.BringToFront()
                    End If
                    ' einheitenaktjahr is called on the form whether it was just created or
                    ' already open.
                    fEinheiten.einheitenaktjahr()
                    b = False
                    GoTo ende
                End If
                rsBuchungen.Close()

                ' Collects bookings of type 2, 5, 6 or 7 whose BuchungMittel row has no Einheit;
                ' type 8 is not checked here. sVCodeMittel gathers a readable list for the
                ' message, and sBuchungsnr gathers an OR chain of booking numbers.
                sDataPflanzung = "SELECT BuchungMittel.Menge_hl AS Dosierung, Mittel.Handelsregisternr AS Zulassungsnr, BuchungMittel.Konzentration, BuchungMittel.Menge,"
                sDataPflanzung = sDataPflanzung & " Mittel.Mittelart, Buchung.BuchungsartCode, BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, BuchungMittel.Buchungsnr, Mittel.Bezeichnung,"
                sDataPflanzung = sDataPflanzung & "BuchungMittel.Einheit"
                sDataPflanzung = sDataPflanzung & " FROM ((BuchungMittel INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
                sDataPflanzung = sDataPflanzung & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '2' OR"
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '5' OR"
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '6' OR"
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '7') AND (BuchungMittel.Einheit IS NULL OR BuchungMittel.Einheit = '')  And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        sVCodeMittel = sVCodeMittel & "Buchung Nr. " & rsBuchungen.Fields("Buchungsnr").Value & "/" & rsBuchungen.Fields("Wirtschaftsjahr").Value & " - " & "Mittel/Dünger: " & rsBuchungen.Fields("bezeichnung").Value & vbNewLine
                        sBuchungsnr = sBuchungsnr & "Buchungsnr =" & rsBuchungen.Fields("buchungsnr").Value & " OR "
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                    sVCodeMittel = "Bitte kontrollieren Sie die Einheiten in den unten aufgeführten Buchungen:" & vbNewLine & sVCodeMittel
                End If
                rsBuchungen.Close()

                If sVCodeMittel <> "" Then
                    MsgBox(sVCodeMittel, MsgBoxStyle.Critical, "Kontrolle Einheit")
                    If FindForms("frmBuchungen") = False Then
                        fBuchungen = New frmBuchungen
                        fBuchungen.MdiParent = frmMain
                        fBuchungen.Show()
                    Else
                        fBuchungen.BringToFront()
                    End If
                    ' Cuts "OR " off the chain and wraps it for the HAVING of the booking list.
                    ' "Buchungsnr =5 OR Buchungsnr =9 OR " becomes "and (Buchungsnr =5 OR
                    ' Buchungsnr =9 )", so frmBuchungen shows only the affected bookings.
                    sBuchungsnr = Mid(sBuchungsnr, 1, sBuchungsnr.Length - 3)
                    sBuchungsnr = "and (" & sBuchungsnr & ")"
                    sDataPflanzung = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Konzentration as Konz, Wirtschaftsjahr AS WJahr, Buchungsdatum AS Datum, Vermerk"
                    sDataPflanzung = sDataPflanzung & " FROM Buchung"
                    sDataPflanzung = sDataPflanzung & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
                    sDataPflanzung = sDataPflanzung & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & sBuchungsnr
                    sDataPflanzung = sDataPflanzung & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
                    fBuchungen.FindBuchungen(sDataPflanzung, "")
                    b = False
                    GoTo ende
                End If

                ' Each of these three checks returns False on a problem. The related master data
                ' form is then opened and the run ends.
                If checkzulassungblattduenger(nWirtschaftsJahr) = False Then
                    If FindForms("frmSpritzmittel") = False Then
                        fMittel = New frmSpritzmittel
                        fMittel.MdiParent = frmMain
                        fMittel.Show()
                    Else
                        fMittel.BringToFront()
                    End If
                    GoTo ende
                End If

                If checkkodexmittel(nWirtschaftsJahr) = False Then
                    If FindForms("frmSpritzmittel") = False Then
                        fMittel = New frmSpritzmittel
                        fMittel.MdiParent = frmMain
                        fMittel.Show()
                    Else
                        fMittel.BringToFront()
                    End If
                    GoTo ende
                End If

                If checkeinheitduenger(nWirtschaftsJahr) = False Then
                    If FindForms("frmduenger") = False Then
                        fDuenger = New frmDuenger
                        fDuenger.MdiParent = frmMain
                        fDuenger.Show()
                    Else
                        fDuenger.BringToFront()
                    End If
                    GoTo ende
                End If

                ' Selects bookings of type 2, 5, 6 or 7 inside the date filter where any section
                ' has no water amount or 0 hl. The date syntax follows the same sAccess switch as
                ' the senders.
                sDataPflanzung = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
                sDataPflanzung = sDataPflanzung & " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
                sDataPflanzung = sDataPflanzung & " FROM (Buchung INNER JOIN"
                sDataPflanzung = sDataPflanzung & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
                sDataPflanzung = sDataPflanzung & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
                sDataPflanzung = sDataPflanzung & " WHERE (BuchungWiesenabschnitte.hl IS NULL OR"
                sDataPflanzung = sDataPflanzung & " BuchungWiesenabschnitte.hl = 0) AND (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '5' Or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7')"
                sDataPflanzung = sDataPflanzung & " And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ")"
                sDataPflanzung = sDataPflanzung & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"

                If sAccess = 1 Then
                    sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
                Else
                    sDataPflanzung = sDataPflanzung & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
                End If

                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    sVCodeMittel = ""
                    sBuchungsnr = ""
                    Do
                        ' The OR chain and the message list are rebuilt the same way as for the
                        ' unit check. Both were reset first, because this result stands on its
                        ' own.
                        sBuchungsnr = sBuchungsnr & "Buchungsnr =" & rsBuchungen.Fields("Nr").Value & " OR "
                        sVCodeMittel = sVCodeMittel & " " & rsBuchungen.Fields("Nr").Value & "-" & rsBuchungen.Fields("Datum").Value & vbNewLine

                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                If sVCodeMittel <> "" Then

                    MsgBox(sVCodeMittel, MsgBoxStyle.Information, "Folgende Buchungen haben 0 hl Wassermenge bei den Wiesenabschnitten, bitte kontrollieren !")
                    If FindForms("frmBuchungen") = False Then
                        fBuchungen = New frmBuchungen
                        fBuchungen.MdiParent = frmMain
                        fBuchungen.Show()
                    Else
                        fBuchungen.BringToFront()
                    End If
                    ' Same chain trimming as above: drop "OR ", wrap it in "and (...)", and hand
                    ' it to FindBuchungen.
                    sBuchungsnr = Mid(sBuchungsnr, 1, sBuchungsnr.Length - 3)
                    sBuchungsnr = "and (" & sBuchungsnr & ")"
                    sDataPflanzung = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
                    sDataPflanzung = sDataPflanzung & " FROM Buchung"
                    sDataPflanzung = sDataPflanzung & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
                    sDataPflanzung = sDataPflanzung & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & sBuchungsnr
                    sDataPflanzung = sDataPflanzung & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
                    fBuchungen.FindBuchungen(sDataPflanzung, "")
                    b = False
                    GoTo ende
                End If

                sBuchungsnr = ""
                sVCodeMittel = ""
                ' Checks for duplicate sections. Grouping includes section code, area and
                ' KulturSorte, so COUNT > 1 flags a booking that lists the same section more than
                ' once with the same area and KulturSorte.
                sDataPflanzung = "SELECT Buchung.code as bcode, Buchung.Buchungsnr as nr, buchung.buchungsartcode, Buchung.Wirtschaftsjahr as wjahr, Buchung.Buchungsdatum as datum, Buchung.vermerk, COUNT(BuchungWiesenabschnitte.WiesenabschnittCode) AS Zaehler,"
                sDataPflanzung = sDataPflanzung & " BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.KulturSorte, BuchungWiesenabschnitte.WiesenabschnittCode"
                sDataPflanzung = sDataPflanzung & " FROM ((Buchung INNER JOIN"
                sDataPflanzung = sDataPflanzung & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
                sDataPflanzung = sDataPflanzung & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
                sDataPflanzung = sDataPflanzung & " GROUP BY buchung.code, buchung.buchungsartcode, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.BuchungsartCode, BuchungWiesenabschnitte.Flaeche,"
                sDataPflanzung = sDataPflanzung & " BuchungWiesenabschnitte.KulturSorte, BuchungWiesenabschnitte.WiesenabschnittCode, buchung.vermerk"
                sDataPflanzung = sDataPflanzung & " HAVING (Buchung.BuchungsartCode = '2' OR"
                ' A booking with several duplicated sections returns one row per section, so it
                ' can appear more than once in the message.
                sDataPflanzung = sDataPflanzung & " Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7') AND (COUNT(BuchungWiesenabschnitte.WiesenabschnittCode) > 1) AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    sVCodeMittel = ""
                    sBuchungsnr = ""
                    Do
                        sBuchungsnr = sBuchungsnr & "Buchungsnr =" & rsBuchungen.Fields("Nr").Value & " OR "
                        sVCodeMittel = sVCodeMittel & " " & rsBuchungen.Fields("Nr").Value & "-" & rsBuchungen.Fields("Datum").Value & vbNewLine

                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()


                If sVCodeMittel <> "" Then

                    MsgBox(sVCodeMittel, MsgBoxStyle.Information, "Folgende Buchungen haben doppelte Wiesenabschnitte eingetragen, bitte kontrollieren !")
                    If FindForms("frmBuchungen") = False Then
                        fBuchungen = New frmBuchungen
                        fBuchungen.MdiParent = frmMain
                        fBuchungen.Show()
                    Else
                        fBuchungen.BringToFront()
                    End If
                    sBuchungsnr = Mid(sBuchungsnr, 1, sBuchungsnr.Length - 3)
                    sBuchungsnr = "and (" & sBuchungsnr & ")"
                    sDataPflanzung = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
                    sDataPflanzung = sDataPflanzung & " FROM Buchung"
                    sDataPflanzung = sDataPflanzung & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
                    sDataPflanzung = sDataPflanzung & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & sBuchungsnr
                    sDataPflanzung = sDataPflanzung & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
                    fBuchungen.FindBuchungen(sDataPflanzung, "")
                    b = False
                    GoTo ende
                End If

                'Wiesenabschnitte
                sDataPflanzung = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, "
                ' Selects active GAP sections of the Betrieb that have no VerbandCode. The
                ' Betriebscode comparison uses sBetriebsCode, which at this point holds the
                ' Mitgliednr read at the Betrieb lookup.
                sDataPflanzung = sDataPflanzung & " Wiesenabschnitte.Bruttoflaeche"
                sDataPflanzung = sDataPflanzung & " FROM ((Wiesen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                sDataPflanzung = sDataPflanzung & " WHERE (Wiesenabschnitte.aktiv = " & nAktiv & ") AND (Wiesenabschnitte.Gap = " & nAktiv & ") AND (Wiesenabschnitte.VerbandCode IS NULL OR"
                sDataPflanzung = sDataPflanzung & " Wiesenabschnitte.VerbandCode = '') and Wiesenabschnitte.Betriebscode ='" & Replace(sBetriebsCode, "'", "''") & "'"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    sVCodeMittel = ""
                    Do
                        sVCodeMittel = sVCodeMittel & " " & rsBuchungen.Fields("wiesenname").Value & "/" & rsBuchungen.Fields("sortenname").Value & "/" & rsBuchungen.Fields("pflanzdatum").Value & vbNewLine
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                If sVCodeMittel <> "" Then

                    ' Only the list is shown. The user corrects the sections in frmWiesen, which
                    ' is opened without a filter.
                    MsgBox(sVCodeMittel, MsgBoxStyle.Information, "Folgende Wiesenabschnitte haben keinen Verbandscode eingetragen, bitte kontrollieren !")
                    If FindForms("frmWiesen") = False Then
                        fWiesen = New frmWiesen
                        fWiesen.MdiParent = frmMain
                        fWiesen.Show()
                    Else
                        fWiesen.BringToFront()
                    End If
                    b = False
                    GoTo ende
                End If


                ' Nullentfernen runs without messages before the Mittel check.
                ' MittelKontrolleVCode signals a problem with True, the opposite sense of the
                ' check functions above.
                Nullentfernen("NoMessage")
                If MittelKontrolleVCode(dtFilterVon.Value, dtFilterBis.Value) = True Then
                    If FindForms("frmSpritzmittel") = False Then
                        fMittel = New frmSpritzmittel
                        fMittel.MdiParent = frmMain
                        fMittel.Show()
                    Else
                        fMittel.BringToFront()
                    End If
                    GoTo ende
                End If

                ' Finds ecological measures of the year without an Anwender. oeko_senden would
                ' abort on the first such record; this check stops earlier and opens the measures
                ' form.
                sDataPflanzung = "SELECT Code, Wirtschaftsjahr, Erstellungsdatum, Anwender, Anwendername, Kommentar"
                sDataPflanzung = sDataPflanzung & " FROM Massnahmen"
                sDataPflanzung = sDataPflanzung & " WHERE (Anwender IS NULL OR Anwender = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    MsgBox("Es sind ökologische Massnahmen vorhanden, welche keinen Anwender eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Anwender")
                    rsBuchungen.Close()
                    If FindForms("frmoekologischemassnahmen") = False Then
                        fOekologischeMassnahmen = New frmOekologischeMassnahmen
                        fOekologischeMassnahmen.MdiParent = frmMain
                        fOekologischeMassnahmen.Show()
                    Else
                        fOekologischeMassnahmen.BringToFront()
                    End If
                    b = False
                    GoTo ende
                End If
                rsBuchungen.Close()

                ' AND binds tighter than OR, so each OR term pairs one missing field with the
                ' year. A count of this year with no Anwender, no ZaehlungsArt or no ZaehlMethode
                ' matches.
                sDataPflanzung = "SELECT Wirtschaftsjahr, Anwender, Anwendername"
                sDataPflanzung = sDataPflanzung & " FROM Zaehlungen"
                sDataPflanzung = sDataPflanzung & " WHERE (Anwender IS NULL OR"
                sDataPflanzung = sDataPflanzung & " Anwender = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
                sDataPflanzung = sDataPflanzung & " (ZaehlungsArt IS NULL) AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
                sDataPflanzung = sDataPflanzung & " (ZaehlungsArt = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
                sDataPflanzung = sDataPflanzung & " (ZaehlMethode IS NULL) AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
                sDataPflanzung = sDataPflanzung & " (ZaehlMethode = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    MsgBox("Es sind Auszählungen vorhanden, welche keinen Anwender/Auszählart oder Zählmethode eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Zählungen")
                    rsBuchungen.Close()
                    If FindForms("frmAuszaehlungenDigital") = False Then
                        fAuszaehlungenDigital = New frmAuszaehlungenDigital
                        fAuszaehlungenDigital.MdiParent = frmMain
                        fAuszaehlungenDigital.Show()
                    Else
                        fAuszaehlungenDigital.BringToFront()
                    End If
                    b = False
                    GoTo ende
                End If
                rsBuchungen.Close()

                ' Same pattern for the count points. If Zaehlergebnisart, Zaehlgrund,
                ' Zaehlergebnis, Zaehleinheit or Stunden is null in this year, the run stops.
                sDataPflanzung = "SELECT Zaehlungen.Anwendername, ZaehlungenPunkte.Zaehlergebnisart, ZaehlungenPunkte.Zaehlgrund, ZaehlungenPunkte.Zaehlergebnis, "
                sDataPflanzung = sDataPflanzung & " ZaehlungenPunkte.Zaehleinheit, ZaehlungenPunkte.Stunden"
                sDataPflanzung = sDataPflanzung & " FROM (Zaehlungen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " ZaehlungenPunkte ON Zaehlungen.Code = ZaehlungenPunkte.Code)"
                sDataPflanzung = sDataPflanzung & " WHERE (ZaehlungenPunkte.Zaehlergebnisart IS NULL) AND (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
                sDataPflanzung = sDataPflanzung & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehlgrund IS NULL) OR"
                sDataPflanzung = sDataPflanzung & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehlergebnis IS NULL) OR"
                sDataPflanzung = sDataPflanzung & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehleinheit IS NULL) OR"
                sDataPflanzung = sDataPflanzung & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Stunden IS NULL)"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    MsgBox("Es sind Auszählungen vorhanden, welche keinen Zählergebnisart/Zählgrund/Zählergebnis/Zähleinheit oder Stunden eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Zählungen")
                    rsBuchungen.Close()
                    If FindForms("frmAuszaehlungenDigital") = False Then
                        fAuszaehlungenDigital = New frmAuszaehlungenDigital
                        fAuszaehlungenDigital.MdiParent = frmMain
                        fAuszaehlungenDigital.Show()
                    Else
                        fAuszaehlungenDigital.BringToFront()
                    End If
                    b = False
                    GoTo ende
                End If
                rsBuchungen.Close()


                'Auszählungsstunden berechnen pro Ha => min. 8 Stunden pflicht !!!!
                gesamtstunden = 0
                ' meldung is set once, before the hours loop, and is not cleared between Betriebe.
                meldung = ""
                schuetzung = 0
                ' Calls flaechezaehlungen for each count code of the year before the hours are
                ' summed below.
                sDataPflanzung = "SELECT  Wirtschaftsjahr, Code FROM Zaehlungen"
                sDataPflanzung = sDataPflanzung & " GROUP BY Wirtschaftsjahr, Code"
                sDataPflanzung = sDataPflanzung & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        flaechezaehlungen(rsBuchungen.Fields("code").Value)
                        rsBuchungen.Update()
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                End If
                rsBuchungen.Close()

                ' Each point's hours are spread over a count's sections by their share of its
                ' total area, because 100 / (Gesamtflaeche / Flaeche) / 100 equals Flaeche /
                ' Gesamtflaeche. With Gesamtflaeche 4000, a section of 1000 and 2 hours, this
                ' gives 100 / 4 / 100 * 2 = 0.5. The sums are grouped per Betrieb of the sections.
                sDataPflanzung = "SELECT Zaehlungen.Wirtschaftsjahr, "
                sDataPflanzung = sDataPflanzung & " SUM(100 / (Zaehlungen.Gesamtflaeche / ZaehlungenWiesenabschnitte.Flaeche) / 100 * ZaehlungenPunkte.Stunden) AS Gesamtstunden, Wiesenabschnitte.BetriebsCode"
                sDataPflanzung = sDataPflanzung & " FROM (((Zaehlungen INNER JOIN"
                sDataPflanzung = sDataPflanzung & " ZaehlungenWiesenabschnitte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr AND "
                sDataPflanzung = sDataPflanzung & " Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " ZaehlungenPunkte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenPunkte.Code) INNER JOIN"
                sDataPflanzung = sDataPflanzung & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
                sDataPflanzung = sDataPflanzung & " GROUP BY Zaehlungen.Wirtschaftsjahr, Wiesenabschnitte.BetriebsCode"
                sDataPflanzung = sDataPflanzung & " HAVING(Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                rsBuchungen.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsBuchungen.EOF = False And rsBuchungen.BOF = False Then
                    Do
                        ' The reference area of a Betrieb is the sum over its active GAP sections.
                        ' bruttoflaeche is used where markflaeche is set, and flaeche otherwise.
                        sDataPflanzung = "SELECT * FROM Wiesenabschnitte"
                        sDataPflanzung = sDataPflanzung & " where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
                        sDataPflanzung = sDataPflanzung & " and (BetriebsCode = '" & Replace(rsBuchungen.Fields("BetriebsCode").Value & "", "'", "''") & "')"
                        schuetzung = 0
                        rsWabs.Open(sDataPflanzung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                        If rsWabs.EOF = False And rsWabs.BOF = False Then
                            Do
                                If rsWabs.Fields("markflaeche").Value = True Then
                                    schuetzung = schuetzung + IstNullN(rsWabs.Fields("bruttoflaeche").Value)
                                Else
                                    schuetzung = schuetzung + IstNullN(rsWabs.Fields("flaeche").Value)
                                End If
                                rsWabs.MoveNext()
                            Loop Until rsWabs.EOF = True
                            ' Hours per square metre times 10000 gives hours per hectare. Six
                            ' hours over 5000 m² gives 6 / 5000 * 10000 = 12, which passes. A
                            ' value below 8 produces a message naming the Betrieb.
                            gesamtstunden = rsBuchungen.Fields("Gesamtstunden").Value / schuetzung
                            gesamtstunden = gesamtstunden * 10000

                            If gesamtstunden < 8 Then
                                rsPersonen.Open("Select * from betriebe where code ='" & Replace(rsBuchungen.Fields("BetriebsCode").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                                If rsPersonen.EOF = False And rsPersonen.BOF = False Then
                                    ' meldung keeps growing across Betriebe, so each later box
                                    ' repeats the earlier shortfalls. A shortfall only warns, and
                                    ' the run continues.
                                    meldung = meldung & " " & "Zu wenige Stunden ausgezählt bei Betrieb " & rsPersonen.Fields("firma").Value & " - Stunden gezählt: " & Format(rsBuchungen.Fields("gesamtstunden").Value, "N2") & " bei einer Gesamtfläche von: " & Format(schuetzung, "N2") & " m²" & vbNewLine
                                    MsgBox(meldung, MsgBoxStyle.Critical, "Auszählungen mind. 8 h / Ha")
                                End If
                                rsPersonen.Close()
                            End If
                        End If
                        rsWabs.Close()
                        rsBuchungen.MoveNext()
                    Loop Until rsBuchungen.EOF = True
                Else
                    ' Finding no counts at all also only warns; the send goes on.
                    MsgBox("Keine Auszählungen gefunden !", MsgBoxStyle.Critical, "Auszählungen mind. 8 h / Ha")
                End If
                rsBuchungen.Close()

            End If


            ' Both run on every path, including harvest passes, before any sender. The overdose
            ' report below reads dicMittelExt and dicWabExt.
            FillDicWab(verband)
            FillDicMittel()

            ' Without chkSendAlles, exactly one type is sent, chosen by the radio buttons, with an
            ' empty sstatus. With it, all types are sent in a fixed order with sstatus "Abgabe".
            If chkSendAlles.Checked = False Then
                If radPfl.Checked = True Then

                    ' Einsatzgrundkontrolle runs per booking type code before its sender: "2" and
                    ' "7" for plant protection, "6" for herbicide, "8" for dispensers.
                    If Einsatzgrundkontrolle("2") = False Then
                        b = False
                        GoTo ende
                    End If
                    If Einsatzgrundkontrolle("7") = False Then
                        b = False
                        GoTo ende
                    End If


                    b = pfl_senden(nWirtschaftsJahr, "Pfl", sPFL, sGARVIVOGap, verband, "", UUID, sBetriebsCode)
                    ' ndf_senden is called even when pfl_senden returned False; b is checked only
                    ' afterwards.
                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Pfl", sPFL, "", "")
                    If b = False Then GoTo ende

                ElseIf radHerbizid.Checked = True Then

                    If Einsatzgrundkontrolle("6") = False Then
                        b = False
                        GoTo ende
                    End If
                    b = pfl_senden(nWirtschaftsJahr, "Herbizid", sPFL, sGARVIVOGap, verband, "", UUID, sBetriebsCode)
                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Herbizid", sPFL, "", "")
                    If b = False Then GoTo ende

                ElseIf radDuenger.Checked = True Then

                    ' Fertiliser has no Einsatzgrundkontrolle. KontrolleAusbringungsmethode takes
                    ' its place.
                    If KontrolleAusbringungsmethode() = False Then
                        b = False
                        GoTo ende
                    End If

                    b = pfl_senden(nWirtschaftsJahr, "Duenger", sPFL, sGARVIVOGap, verband, "", UUID, sBetriebsCode)
                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Duenger", sPFL, "", "")
                    If b = False Then GoTo ende

                ElseIf radKrankheiten.Checked = True Then

                    ' Counts and ecological measures have no pre-check here; each sender handles
                    ' its own limits.
                    b = zaehlung_senden(nWirtschaftsJahr, "Auszaehlungen", sPFL, sGARVIVOGap, verband, "", sBetriebsCode)
                    If b = False Then GoTo ende

                ElseIf radOeko.Checked = True Then

                    ' sPFL is passed as sWiesen and sGARVIVOGap as sSession. For "VOG",
                    ' oeko_senden only stores JSON in sJsonAndereM and returns True without
                    ' sending.
                    b = oeko_senden(nWirtschaftsJahr, "Oeko", sPFL, sGARVIVOGap, verband, "", UUID, sBetriebsCode)
                    If b = False Then GoTo ende

                ElseIf radDispenser.Checked = True Then

                    If Einsatzgrundkontrolle("8") = False Then
                        b = False
                        GoTo ende
                    End If

                    ' In single mode, dispensers are sent without a matching ndf_senden call.
                    b = pfl_senden(nWirtschaftsJahr, "Dispenser", sPFL, sGARVIVOGap, verband, "", UUID, sBetriebsCode)
                    If b = False Then GoTo ende

                ElseIf radErntegaenge.Checked = True Then
                    ' This branch is reached without any master data checks, because those were
                    ' skipped above for harvest passes.
                    b = erntegang_senden(nWirtschaftsJahr, "Erntegang", sPFL, sGARVIVOGap, verband, "", sBetriebsCode)
                    If b = False Then GoTo ende
                End If
            Else

                ' All-types mode starts with the plant protection checks, in the same way as the
                ' single plant protection option.
                If Einsatzgrundkontrolle("2") = False Then
                    b = False
                    GoTo ende
                End If
                If Einsatzgrundkontrolle("7") = False Then
                    b = False
                    GoTo ende
                End If

                ' Emptied so that the overdose report lists only entries gathered by this run's
                ' pfl_senden call.
                dictionaryCheck.Clear()

                b = pfl_senden(nWirtschaftsJahr, "Pfl", sPFL, sGARVIVOGap, verband, "Abgabe", UUID, sBetriebsCode)
                If b = False Then GoTo ende
                ' Counters are reset after every sender. oeko_senden and erntegang_senden add to
                ' nMassnahmenCount and compare the running total with their limits, so without the
                ' reset the counts of earlier types would count toward 100 or 1000.
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                If verband = "VOG" Or verband = "GARVIVO" Then
                    Dim antw, nheader As String
                    nheader = ""
                    For Each antw In dictionaryCheck.Keys
                        ' Keys are split at "_". Field 6, floored, is compared with field 4; the
                        ' message labels them Menge/Ha and Max-Menge/Ha. A field 4 of 0 or less
                        ' means no maximum. With field 4 "5", a field 6 of "5.9" floors to 5 and
                        ' is not reported, while "6.2" floors to 6 and is. Fields 1 and 7 form the
                        ' booking reference, and fields 2 and 3 index the Mittel and section
                        ' names.
                        If Math.Floor(CDec(antw.Split("_")(6))) > CSng(antw.Split("_")(4)) And CSng(antw.Split("_")(4)) > 0 Then
                            nheader = nheader & "Überschreitung Maxmenge/HA bei Buchung " & antw.Split("_")(1) & "/" & antw.Split("_")(7) & " für das Mittel " & dicMittelExt(antw.Split("_")(2)) & " - Menge/Eff.: " & dictionaryCheck(antw) & " Menge/Ha: " & Math.Floor(CDec(antw.Split("_")(6))) & " Max-Menge/Ha: " & CSng(antw.Split("_")(4)) & " - Wiesenabschnitt: " & dicWabExt(antw.Split("_")(3)) & vbNewLine
                        End If

                    Next
                    If nheader <> "" Then
                        ' pfl_senden for plant protection has already run by now. Cancel only
                        ' stops the remaining types.
                        If MsgBox(nheader & vbNewLine & "Wollen Sie die Sendevorgang fortführen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Überschreitung Maxmenge/Ha") = MsgBoxResult.Cancel Then GoTo ende
                    End If
                End If

                ' Dispenser, herbicide and fertiliser follow, each behind its own check. A False
                ' from any of them ends the run.
                If Einsatzgrundkontrolle("8") = False Then
                    b = False
                    GoTo ende
                End If

                b = pfl_senden(nWirtschaftsJahr, "Dispenser", sPFL, sGARVIVOGap, verband, "Abgabe", UUID, sBetriebsCode)
                If b = False Then GoTo ende
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                If Einsatzgrundkontrolle("6") = False Then
                    b = False
                    GoTo ende
                End If

                b = pfl_senden(nWirtschaftsJahr, "Herbizid", sPFL, sGARVIVOGap, verband, "Abgabe", UUID, sBetriebsCode)
                If b = False Then GoTo ende
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                If KontrolleAusbringungsmethode() = False Then
                    b = False
                    GoTo ende
                End If

                b = pfl_senden(nWirtschaftsJahr, "Duenger", sPFL, sGARVIVOGap, verband, "Abgabe", UUID, sBetriebsCode)
                If b = False Then GoTo ende
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                ' From here on, b is not checked, so a False from measures, counts or irrigation
                ' does not stop the later types. For non-"VOG" runs, b still carries the last
                ' result into the end handling.
                b = oeko_senden(nWirtschaftsJahr, "Oeko", sPFL, sGARVIVOGap, verband, "Abgabe", UUID, sBetriebsCode)
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                ' zaehlung_senden and bewaesserung_senden take the same meadow condition and
                ' ticket. Neither receives UUID.
                b = zaehlung_senden(nWirtschaftsJahr, "Auszaehlungen", sPFL, sGARVIVOGap, verband, "Abgabe", sBetriebsCode)
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                b = bewaesserung_senden(nWirtschaftsJahr, "Bewaesserungen", sPFL, sGARVIVOGap, verband, "Abgabe", sBetriebsCode)
                progbarGlobalgapSenden.Value = 0
                nMassnahmenCount = 0

                If verband = "GARVIVO" Then
                    ' In all-types mode, only "GARVIVO" sends harvest passes.
                    b = erntegang_senden(nWirtschaftsJahr, "Erntegang", sPFL, sGARVIVOGap, verband, "Abgabe", sBetriebsCode)
                    progbarGlobalgapSenden.Value = 0
                    nMassnahmenCount = 0

                    Dim dtgegenwart As Date = Date.Now
                    ' The question about sending the harvest start as a harvest pass appears only
                    ' from October to December (Month > 9). ErntebeginnalsErntegang receives
                    ' sOrdner, the combo code.
                    If dtgegenwart.Month > 9 Then
                        If MsgBox("Möchten Sie jetzt den eingetragenen Erntebeginn als Erntegang an den Verband übermitteln ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Erntegang") = MsgBoxResult.Yes Then
                            ErntebeginnalsErntegang(sOrdner)
                        End If
                    End If


                    ' ndf_senden is skipped for measures or counts when chkoekonicht or
                    ' chkauszaehlungnicht is set. Plant protection, herbicide and fertiliser
                    ' always follow, in that order.
                    If chkoekonicht.Checked = False Then
                        ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Oeko", sPFL, UUID, sBetriebsCode)
                    End If


                    If chkauszaehlungnicht.Checked = False Then
                        ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Zaehlungen", sPFL, UUID, sBetriebsCode)
                    End If


                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Pfl", sPFL, UUID, sBetriebsCode)
                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Herbizid", sPFL, UUID, sBetriebsCode)
                    ndf_senden(nWirtschaftsJahr, sGARVIVOGap, verband, "Duenger", sPFL, UUID, sBetriebsCode)
                End If

            End If

            ' Non-"VOG" runs are finished once their senders are done. They skip the JSON assembly
            ' and SendJsonVOG.
            If verband <> "VOG" Then GoTo weiter

            'hier muss die Ernte-Vogdatei gemacht werden
            'Jsonstrings: veg, pfl, her, due, and(kennzeichen), zah, bew , sonstigebes

            sDataBluehErnte = "SELECT BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Code, BluehErnteBeginn.Bluehende, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Schaetzung, BluehErnteBeginn.Wirtschaftsjahr, BluehErnteBeginn.WiesenabschnittCode,"
            ' Selects bloom and harvest data for each section of this Betrieb, filtered by
            ' sOrdner, sorted by meadow, variety and planting date.
            sDataBluehErnte = sDataBluehErnte & " Sorten.Sortenname, Kulturen.Kulturname, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname,"
            sDataBluehErnte = sDataBluehErnte & " Wiesenabschnitte.UUID, Wiesenabschnitte.VerbandCode, BluehErnteBeginn.SchaetzungEff, BluehErnteBeginn.KeineErnte, Wiesenabschnitte.Baumhoehe"
            sDataBluehErnte = sDataBluehErnte & " FROM ((((Wiesenabschnitte INNER JOIN"
            sDataBluehErnte = sDataBluehErnte & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sDataBluehErnte = sDataBluehErnte & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) INNER JOIN"
            sDataBluehErnte = sDataBluehErnte & " BluehErnteBeginn ON Wiesenabschnitte.Code = BluehErnteBeginn.WiesenabschnittCode) INNER JOIN"
            sDataBluehErnte = sDataBluehErnte & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sDataBluehErnte = sDataBluehErnte & " WHERE(BluehErnteBeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode = '" & Replace(sOrdner, "'", "''") & "')"

            ' Only sections with a UUID are included, because the UUID is written as
            ' BepflanzungUUID.
            sDataBluehErnte = sDataBluehErnte & " AND (NOT (Wiesenabschnitte.UUID IS NULL))"
            sDataBluehErnte = sDataBluehErnte & " Order by Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum"

            rsPersonen.Open(sDataBluehErnte, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If rsPersonen.EOF = False And rsPersonen.BOF = False Then
                Do
                    ' KeineErnte is turned into the unquoted JSON literal false or true.
                    If IstNullB(rsPersonen.Fields("KeineErnte").Value) = False Then
                        keineernte = "false"
                    ElseIf IstNullB(rsPersonen.Fields("KeineErnte").Value) = True Then
                        keineernte = "true"
                    End If

                    ' Each section adds one Vegetationsjahr entry, with dates written as
                    ' yyyy-MM-dd. Ernteschaetzung is SchaetzungEff times 1000, with a decimal
                    ' comma replaced by a point. So 1.25 gives 1250, and 0.0125 gives 12.5 even
                    ' where the culture writes 12,5. KeineBluete and Pilzresistent are fixed
                    ' values.
                    sDatabew = sDatabew & "{" & """" & "Fields" & """" & " : {" &
                                    """" & "Bluehbeginn" & """" & " : " & """" & CDate(rsPersonen.Fields("Bluehbeginn").Value).ToString("yyyy-MM-dd") & """," &
                                    """BepflanzungUUID""" & ": " & """" & rsPersonen.Fields("UUID").Value & """," &
                                    """" & "Bluehende" & """" & " : " & """" & CDate(rsPersonen.Fields("Bluehende").Value).ToString("yyyy-MM-dd") & """," &
                                    """Ernteschaetzung""" & ":" & Replace(IstNullN(rsPersonen.Fields("SchaetzungEff").Value) * 1000, ",", ".") & "," &
                                    """KeineBluete""" & " : false," &
                                    """KeineErnte""" & " : " & keineernte & "," &
                                    """Pilzresistent""" & " : true}},"

                    ' A harvest pass entry is added only for sections marked for harvest. Its
                    ' AnwendungID is Mid(Code, 2, Length - 11), which drops the first character
                    ' and the last ten, followed by "_" and sBetriebsCode. For a 15-character code
                    ' this keeps characters 2 to 5.
                    If keineernte = "false" Then
                        sDataErnte = sDataErnte & "{" & """" & "Fields" & """" & " : {" &
                            "" & """" & "DatumVon" & """" & " : " & """" & CDate(rsPersonen.Fields("Erntebeginn").Value).ToString("yyyy-MM-dd") & """," &
                                    """" & "AnwendungID" & """" & " : " & """" & Mid(rsPersonen.Fields("Code").Value, 2, (rsPersonen.Fields("Code").Value.Length - 11)) & "_" & sBetriebsCode & """" & "}," &
                                    """Collections""" & " : {""Bepflanzung"": { ""Data"" : [" &
                                    "{" & """" & "Fields" & """" & " : {" & """BepflanzungUUID""" & ":" & """" & rsPersonen.Fields("UUID").Value & """" & "}}" & "]}}},"
                    End If

                    rsPersonen.MoveNext()
                Loop Until rsPersonen.EOF = True
            End If
            rsPersonen.Close()
            ' Vegetationsjahr is always emitted, as an empty array when no rows came back.
            ' Erntegang is left out entirely when it is empty. Both end with "]}," like the other
            ' collections.
            If sDatabew <> "" Then sDatabew = Mid(sDatabew, 1, sDatabew.Length - 1)
            sDatabew = """Vegetationsjahr""" & " : { ""Data"" : [" & sDatabew & "]},"
            If sDataErnte <> "" Then
                sDataErnte = Mid(sDataErnte, 1, sDataErnte.Length - 1)
                sDataErnte = """Erntegang""" & " : { ""Data"" : [" & sDataErnte & "]},"
            End If

            ' The type check sits here, after all senders have already run.
            If Abgabe = "" Then
                MsgBox("Der Abgabetyp wurde nicht angegeben !", MsgBoxStyle.Critical, "Abgabetyp")
                Exit Sub
            End If


            'Ab hier muss die VOG-Struktur Abgabe gemacht werden
            If radZweiteabgabe.Checked = True Then
                ' The second delivery merges the association's stored data, returned by
                ' getDataAwsgetMongo, into each local collection one at a time.
                Dim sdataveg As String = ""
                Dim sdata As String = ""
                Dim pflanzungendubletten As String = ""

                If chkveg.Checked = True Then
                    ' The "veg" merge is optional. Without chkveg, sDatabew stays as built
                    ' locally.
                    sdataveg = getDataAwsgetMongo("veg", sBetriebsCode)
                    If sdataveg = "" Then
                        MsgBox("Keine Remotedaten verfügbar, bitte prüfen (Mitgliedsnr, etc.)", MsgBoxStyle.Critical, "Remotedaten")
                        GoTo ende
                    End If

                    ' Mid(s, 2, Length - 4) keeps characters 2 to Length - 3, dropping the first
                    ' character and the last three. The "]}," appended afterwards closes the array
                    ' again.
                    pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                    If sDatabew.Length > 0 Then
                        ' Strips the local wrapper down to its items. The prefix "Vegetationsjahr"
                        ' : { "Data" : [ built above is 32 characters, so Mid from 33 with Length
                        ' - 35 drops it and the closing "]},".
                        sdata = Mid(sDatabew, 33, sDatabew.Length - 35)
                        ' A comma is inserted only when the remote part already holds items and
                        ' the local part is not empty. Remote `...[{"a"}` and local `{"b"}` give
                        ' `...[{"a"},{"b"}]},`, and remote `...[` with the same local part gives
                        ' `...[{"b"}]},`.
                        sDatabew = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                    Else
                        sDatabew = pflanzungendubletten & "]},"
                    End If
                End If


                sdataveg = ""
                sdataveg = getDataAwsgetMongo("pfl", sBetriebsCode)
                ' Only the "veg" and "pfl" fetches are checked for an empty answer.
                If sdataveg = "" Then
                    MsgBox("Keine Remotedaten verfügbar, bitte prüfen (Mitgliedsnr, etc.)", MsgBoxStyle.Critical, "Remotedaten")
                    GoTo ende
                End If
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                If sJsonPFL.Length > 0 Then
                    ' Each local collection is cut with its own start k and a length of Length -
                    ' (k + 2). This drops k - 1 leading characters and the final "]},", then the
                    ' same comma rule joins it to the remote part.
                    sdata = Mid(sJsonPFL, 32, sJsonPFL.Length - 34)
                    sJsonPFL = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                Else
                    ' With no local data, the remote part is simply closed again with "]},".
                    sJsonPFL = pflanzungendubletten & "]},"
                End If


                sdataveg = getDataAwsgetMongo("her", sBetriebsCode)
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                If sJsonHerb.Length > 0 Then
                    sdata = Mid(sJsonHerb, 33, sJsonHerb.Length - 35)
                    sJsonHerb = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                Else
                    sJsonHerb = pflanzungendubletten & "]},"
                End If


                sdataveg = getDataAwsgetMongo("due", sBetriebsCode)
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                If sJsonDueng.Length > 0 Then
                    sdata = Mid(sJsonDueng, 26, sJsonDueng.Length - 28)
                    sJsonDueng = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                Else
                    sJsonDueng = pflanzungendubletten & "]},"
                End If


                sdataveg = getDataAwsgetMongo("and", sBetriebsCode)
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                If sJsonAndereM.Length > 0 Then
                    ' The prefix oeko_senden builds for sJsonAndereM, "AndereMassnahme" : { "Data"
                    ' : [, is 32 characters, which matches the start at 33.
                    sdata = Mid(sJsonAndereM, 33, sJsonAndereM.Length - 35)
                    sJsonAndereM = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                Else
                    sJsonAndereM = pflanzungendubletten & "]},"
                End If


                sdataveg = getDataAwsgetMongo("zah", sBetriebsCode)
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                If sJsonAuszaehl.Length > 0 Then
                    sdata = Mid(sJsonAuszaehl, 29, sJsonAuszaehl.Length - 31)
                    sJsonAuszaehl = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                Else
                    sJsonAuszaehl = pflanzungendubletten & "]},"
                End If


                sdataveg = getDataAwsgetMongo("bew", sBetriebsCode)
                pflanzungendubletten = Mid(sdataveg, 2, sdataveg.Length - 4)
                'bei bestimmten Betrieben keine Bewässerung eingegeben
                If sJsonBewaesserung.Length > 31 And pflanzungendubletten <> "" Then
                    ' Irrigation is merged only when the local string is longer than 31
                    ' characters, so that Length - 32 is not negative, and only when the remote
                    ' part is not empty.
                    sdata = Mid(sJsonBewaesserung, 30, sJsonBewaesserung.Length - 32)
                    sJsonBewaesserung = pflanzungendubletten & If(pflanzungendubletten.EndsWith("[") Or sdata = "", "", ",") & sdata & "]},"
                ElseIf pflanzungendubletten = "" Then
                    ' An empty remote part leaves the local irrigation string as it is.
                    sJsonBewaesserung = sJsonBewaesserung
                Else
                    sJsonBewaesserung = pflanzungendubletten & "]},"
                End If

            End If
' Also reached directly from the irrigation system shortcut.
vogende:
            ' The header fields are the harvest year, the Betrieb UUID, the delivery type and the
            ' records cut-off date. The date is taken from dtkontrolldatum and written as
            ' yyyy-MM-dd.
            sJsonImport = "{  ""Fields"" : {""Erntejahr"":" & nWirtschaftsJahr & "," & """AgrarbetriebUUID""" & ":" & """" & UUID & """," & """Typ""" & ":""" & Abgabe &
                            """, ""AufzeichnungenBis""" & ":""" & CDate(dtkontrolldatum.Text).ToString("yyyy-MM-dd") & """},"


            ' The order of the collections is fixed. Each piece ends with a comma, and an empty
            ' string simply adds nothing.
            If Abgabe <> "Bewaesserungsanlage" Then
                sJsonImport = sJsonImport & """Collections"" : {" & sAnwender & sDatabew & sDataErnte & sJsonPFL & sJsonHerb & sJsonDueng & sJsonAndereM & sJsonAuszaehl & sJsonBewaesserung
            Else
                ' An irrigation system delivery carries only sJsonBewaesserungsanlagen, with no
                ' persons or treatments.
                sJsonImport = sJsonImport & """Collections"" : {" & sJsonBewaesserungsanlagen
            End If

            ' Removes the last collection's final comma and closes Collections and the root, so
            ' that ...]}, becomes ...]}}}.
            sJsonImport = Mid(sJsonImport, 1, sJsonImport.Length - 1)
            sJsonImport = sJsonImport & "}}"

        End If

        ' Reached by the "VOG" path and by the chkJsonImport shortcut. A failed send jumps to ende
        ' without any result message.
        sRueckgabe = SendJsonVOG(sJsonImport, verband, dwlUsername, dwlPassword)
        If sRueckgabe = True Then b = True
        If sRueckgabe = False Then GoTo ende

' Non-"VOG" runs arrive here, with b holding the result of their last sender.
weiter:
        If b = False Then
            ' b False turns into an error text, which then replaces the success message.
            sXmlErgebnis = "Fehler/Abbruch bei der Abgabe des Digitalen Betriebsheftes !"
            progbarGlobalgapSenden.Value = 0
        End If

        ' Success is announced only while sXmlErgebnis is empty. In single mode there is no
        ' message for dispensers or harvest passes.
        If sXmlErgebnis = "" Then
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                rchAnzeige.Text = vbNewLine & "Abgabe sämtlicher Behandlungen des digitalen Betriebsheftes erfolgreich abgeschlossen !" & vbNewLine & rchAnzeige.Text & vbNewLine
                System.Threading.Thread.Sleep(3000)
                MsgBox("Abgabe sämtlicher Behandlungen des digitalen Betriebsheftes erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Abgabe digitales Spritzheft")
            Else
                If radPfl.Checked = True Then
                    MsgBox("Abgabe der Pflanzenschutzdaten des digitalen Betriebsheftes erfolgreich abgeschlossen", MsgBoxStyle.Information, "Ergebnis Abgabe Digitales Betriebsheft")
                ElseIf radHerbizid.Checked = True Then
                    MsgBox("Abgabe der Herbiziddaten des digitalen Betriebsheftes erfolgreich abgeschlossen", MsgBoxStyle.Information, "Ergebnis Abgabe Digitales Betriebsheft")
                ElseIf radDuenger.Checked = True Then
                    MsgBox("Abgabe der Düngedaten des digitalen Betriebsheftes erfolgreich abgeschlossen", MsgBoxStyle.Information, "Ergebnis Abgabe Digitales Betriebsheft")
                ElseIf radKrankheiten.Checked = True Then
                    MsgBox("Abgabe der Auszählungen des digitalen Betriebsheftes erfolgreich abgeschlossen", MsgBoxStyle.Information, "Ergebnis Abgabe Digitales Betriebsheft")
                ElseIf radOeko.Checked = True Then
                    MsgBox("Abgabe der Ökologischen Massnahmen des digitalen Betriebsheftes erfolgreich abgeschlossen", MsgBoxStyle.Information, "Ergebnis Abgabe Digitales Betriebsheft")
                End If
                progbarGlobalgapSenden.Value = 0
            End If
        Else
            MsgBox(sXmlErgebnis, MsgBoxStyle.Exclamation, "Ergebnis Abgabe Digitales Spritzheft")
        End If

' Common exit for aborts and success. It resets the shared count and the cursor, then closes the
' "GARVIVO" ticket fetched at the start.
ende:
        nMassnahmenCount = 0
        Me.Cursor = Cursors.Default
        If verband = "GARVIVO" Then sGARVIVOSoapDaten.logOut(sGARVIVOGap)


    End Sub


End Class
