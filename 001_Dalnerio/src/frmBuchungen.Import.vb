' Imports bloom and harvest start dates and bookings from a chosen Access file into the database
' behind conn, then sets each booking's device code and can list the bookings in grdResults. The
' import sub first reads credentials and the association from the company record, takes the start
' date from its argument or from the association's service, and then asks for the file. It copies
' the bloom and harvest rows for nWirtschaftsJahr, passes the file to importBuchungen, and offers
' weather and reference-area updates. Two handlers share the form: one reports the result of
' CheckWirkungBuchungMittel, and one rewrites column 5 of grdWiesen and then recalculates.
Imports System.Xml

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports bloom and harvest start dates and bookings from an Access export, then lists them.
    ''' An empty sDate takes the start date from the association service (GARVIVO or VOG only). sArt
    ''' "ALL" filters from the start of the economic year, and "GAP" fills grdResults.
    ''' </summary>
    Private Sub importErntebeginnBuchungen(ByVal sDate As String, ByVal sArt As String)
        Dim sUUID As String = ""
        Dim sVerband As String
        Dim sFullName As String
        Dim sMitgliedNr As String
        Dim sPassword As String
        Dim sUsername As String
        Dim rs2 As ADODB.Recordset
        Dim connImport As ADODB.Connection
        Dim blueherntebegin As ADODB.Recordset
        Dim OIDC As Boolean
        Dim StartDate As Date
        Dim sSQL As String
        Dim nWahr As Integer
        Dim sTicket As String
        Dim aField As XmlNode
        Dim VIPXMLDoc As XmlNode
        Dim sDatum As String
        Dim sBhcode As String
        Dim sBeginnDatum As String
        Dim sLiefervertrag As String

        sBeginnDatum = ""
        sFullName = ""
        sMitgliedNr = ""
        sLiefervertrag = ""
        sUsername = ""
        sPassword = ""
        rs2 = New ADODB.Recordset
        sVerband = ""
        sSQL = ""
        sTicket = ""

        ' Access stores a Yes/No value of True as -1, while SQL Server bit columns use 1. nWahr
        ' therefore holds the value for "true" on the active backend (sAccess = 1 means Access).
        nWahr = 1
        If sAccess = 1 Then
            nWahr = -1
        Else
            nWahr = 1
        End If

        ' Selects the company that is both active and standard, with its login, UUID, oidc flag
        ' and the association of its marketing company. The LEFT OUTER JOIN keeps the company even
        ' when dwlBetriebe has no row, in which case ID is null.
        sSQL = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.Aktiv, Betriebe.UUID, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sSQL = sSQL + " FROM  ((Betriebe INNER JOIN"
        sSQL = sSQL + " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sSQL = sSQL + " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sSQL = sSQL + " WHERE (Betriebe.Aktiv =" & nWahr & ") AND (Betriebe.standard =  " & nWahr & ")"

        rs2.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first matching row is read, and its values drive everything that follows. OIDC
        ' and sUUID are only passed on in the VOG branch.
        If rs2.EOF = False And rs2.BOF = False Then
            sUsername = IstNull(rs2.Fields("dwlusername").Value)
            sPassword = IstNull(rs2.Fields("dwlpassword").Value)
            sVerband = IstNull(rs2.Fields("verband").Value)
            sMitgliedNr = IstNull(rs2.Fields("ID").Value)
            sFullName = IstNull(rs2.Fields("Firma").Value)
            sUUID = IstNull(rs2.Fields("UUID").Value)
            OIDC = IstNullB(rs2.Fields("oidc").Value)
        End If
        rs2.Close()
        ' When no company row matched, both strings stay empty, so this check also stops the
        ' import before any confirmation is asked.
        If sUsername = "" Or sPassword = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        If MsgBox("Wollen Sie die Daten wirklich importieren ?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Import Daten") = MsgBoxResult.No Then Exit Sub

        ' A given sDate skips the service call entirely and is parsed by CDate with the current
        ' culture settings.
        If sDate <> "" Then
            StartDate = CDate(sDate)
        Else
            If sVerband = "GARVIVO" Then
                ' The ticket from this login is the only input to getAbgabedatumListe on the next
                ' lines.
                sTicket = DalnerioMod.GetTicketid_user_pass(sUsername, sPassword, sVerband)
                sDatum = ""
                sBhcode = ""
                VIPXMLDoc = sGARVIVOSoapDaten.getAbgabedatumListe(sTicket)
                ' Each node overwrites sDatum, so the date of the last node wins. Child positions
                ' 1 and 2 hold the date and the code. An empty list leaves sDatum empty and ends
                ' the import.
                For Each aField In VIPXMLDoc.ChildNodes
                    sDatum = aField.ChildNodes(1).InnerText
                    sBhcode = aField.ChildNodes(2).InnerText
                Next
                If sDatum = "" Then Exit Sub
                StartDate = CDate(sDatum)
            ElseIf sVerband = "VOG" Then
                ' StartDate comes from dVogAbgabedatum, which is read after getAbgabeVog has run.
                sLiefervertrag = DalnerioMod.getAbgabeVog(sUsername, sPassword, OIDC, sUUID)

                StartDate = dVogAbgabedatum

            Else
                ' Any association other than GARVIVO or VOG gives no start date and ends the import.
                Exit Sub
            End If
        End If

        '-----------------------------------------------------------------
        If sArt = "ALL" Then
            ' With "ALL" only the visible filter starts at the economic-year start. StartDate is
            ' still passed to importBuchungen and WitterungAnpassen and bounds the booking query
            ' further down.
            dtFilterVon.Value = CDate(Ermittelungstartdate(nWirtschaftsJahr))
        Else
            dtFilterVon.Value = StartDate
        End If

        Dim nResult2 As Integer = 1
        ' The path is only a suggestion in the dialog. The file the user picks is what gets opened
        ' and later passed to importBuchungen.
        openfile.FileName = "C:\Programme\Alvara\Import\dalnerio.mdb"
        openfile.Filter = "Access Datenbank (*.mdb)|*.mdb"

        If openfile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        If openfile.FileName.Length = 0 Then
            Exit Sub
        End If

        connImport = CreateObject("ADODB.Connection")
        ' The Jet 4.0 provider opens the chosen .mdb on its own connection. Writes still go
        ' through conn.
        connImport.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & openfile.FileName)
        blueherntebegin = New ADODB.Recordset

        If MsgBox("Blühbeginne/Erntebeginne importieren", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Erntebeginn importieren") = MsgBoxResult.Yes Then
            ' rs2 can be reopened here because it was closed after the company lookup.
            rs2.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr =" & nWirtschaftsJahr, connImport, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rs2.EOF = False And rs2.BOF = False Then
                Do
                    ' For each source row, looks up the target row in conn with the same economic
                    ' year and meadow section code. Single quotes in the code are doubled so the
                    ' SQL literal stays intact.
                    blueherntebegin.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode = '" & Replace(IstNull(rs2.Fields("wiesenabschnittcode").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    ' EOF and BOF both true means no target row exists, so a new row gets a fresh
                    ' GUID as Code and all fields from the file. An existing row only has
                    ' erntebeginn overwritten, so its bloom dates and estimates are kept.
                    If blueherntebegin.EOF = True And blueherntebegin.BOF = True Then
                        blueherntebegin.AddNew()

                        blueherntebegin.Fields("Code").Value = CreateGUID()
                        blueherntebegin.Fields("wirtschaftsjahr").Value = CDbl(IstNull(rs2.Fields("wirtschaftsjahr").Value))
                        blueherntebegin.Fields("wiesenabschnittcode").Value = IstNull(rs2.Fields("wiesenabschnittcode").Value)
                        blueherntebegin.Fields("bluehbeginn").Value = IstNullD(rs2.Fields("bluehbeginn").Value)
                        blueherntebegin.Fields("bluehende").Value = IstNullD(rs2.Fields("bluehende").Value)
                        blueherntebegin.Fields("erntebeginn").Value = IstNullD(rs2.Fields("erntebeginn").Value)
                        blueherntebegin.Fields("keineernte").Value = IstNullB(rs2.Fields("keineernte").Value)
                        blueherntebegin.Fields("schaetzung").Value = IstNull(rs2.Fields("schaetzung").Value)
                        blueherntebegin.Fields("schaetzungeff").Value = IstNull(rs2.Fields("schaetzungeff").Value)
                    Else
                        blueherntebegin.Fields("erntebeginn").Value = IstNullD(rs2.Fields("erntebeginn").Value)
                    End If
                    ' Update commits either the new or the changed row. Close is needed so the
                    ' same recordset object can be opened for the next source row.
                    blueherntebegin.Update()
                    blueherntebegin.Close()

                    rs2.MoveNext()
                    ' The check at the top guarantees at least one row, so the loop runs until
                    ' MoveNext reaches EOF.
                    If rs2.EOF = True Then Exit Do
                Loop
            End If
            rs2.Close()
            ' From here on only the file name is used, by importBuchungen.
            connImport.Close()
            MsgBox("Import Erntebeginne wurde erfolgreich abgeschlossen!")
        End If

        '------------------------------------------------------------

        importBuchungen(openfile.FileName, StartDate, sArt)

        ' The weather adjustment uses the same StartDate as the booking import.
        If MsgBox("Witterung in den importierten Buchungen anpassen", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Witterung anpassen") = MsgBoxResult.Yes Then
            WitterungAnpassen(StartDate)
        End If

        Dim sJa As Boolean
        If sVerband = "GARVIVO" Then
            ' Reference areas are only changed for GARVIVO companies, after a separate confirmation.
            sJa = MsgBox("Sind Sie sicher, dass Sie die Referenzfläche in den WAB-Stammdaten und Buchungen ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Buchungsänderungen vornehmen") = MsgBoxResult.Yes
            If sJa Then
                ReferenzflaecheWABFestlegen(False)
                austauschflaechebuchung(False)
            End If
        End If
        Dim sBuchungsTyp As String = ""
        Dim sVermerk As String = ""

        Dim rs3 As ADODB.Recordset
        Dim sVerbCode As String
        Dim sMaschinencode As String

        rs3 = New ADODB.Recordset

        nResult2 = 1
        ' Setting the count to 1 keeps only the header row. nResult2 starts at 1, so the first
        ' booking lands in row 1.
        grdResults.Rows.Count = 1

        ' Reads bookings of types 2, 5, 6, 7 and 8. The GROUP BY covers every selected column, so
        ' HAVING can filter on the economic year and on the range from StartDate to dtFilterBis;
        ' results are ordered by booking number.
        sSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Vermerk, Buchung.Wirtschaftsjahr AS Wjahr,"
        sSQL = sSQL & " Buchung.BuchungsartCode"
        sSQL = sSQL & " FROM Buchung WHERE (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '5' or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8')"
        sSQL = sSQL & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
        If sAccess = 1 Then
            ' Access compares through datevalue on the date text. SQL Server reads it with style
            ' 104 (dd.mm.yyyy), so there StartDate and dtFilterBis are written in that format.
            sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & StartDate & "') AND datevalue('" & dtFilterBis.Value & "')) "

        Else
            sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(StartDate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"

        End If
        sSQL = sSQL & " ORDER BY Buchung.Buchungsnr"

        rs2.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs2.EOF = False And rs2.BOF = False Then
            Do
                sVerbCode = ""
                sMaschinencode = ""
                ' Only the first machine row of the booking is used. A booking without machines
                ' leaves sMaschinencode empty, so the next lookup finds nothing.
                rs3.Open("Select * from buchungmaschinen where Buchungsnr = " & rs2.Fields("Nr").Value & " and wirtschaftsjahr =" & rs2.Fields("WJahr").Value, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs3.EOF = False And rs3.BOF = False Then
                    sMaschinencode = rs3.Fields("Maschinencode").Value
                End If
                rs3.Close()
                ' Verbandcode is only taken when the machine's device type is one of the listed
                ' codes; otherwise sVerbCode stays empty.
                rs3.Open("Select * from maschinen where (code ='" & Replace(sMaschinencode, "'", "''") & "') and (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '8' OR Maschinen.Geraeteartcode = '9' OR Maschinen.Geraeteartcode = '17')", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs3.EOF = False And rs3.BOF = False Then
                    sVerbCode = IstNull(rs3.Fields("Verbandcode").Value)
                End If
                rs3.Close()

                ' This is an updatable cursor, unlike the read-only outer one. Every listed
                ' booking gets Geraetecode overwritten, including with an empty string when no
                ' qualifying machine was found.
                rs3.Open("Select * from buchung where buchungsnr = " & rs2.Fields("Nr").Value & " and wirtschaftsjahr = " & rs2.Fields("WJahr").Value, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs3.EOF = False And rs3.BOF = False Then
                    rs3.Fields("Geraetecode").Value = sVerbCode
                    rs3.Update()
                End If
                rs3.Close()
                ' A null note becomes an empty string before it goes into the grid.
                If IstNull(rs2.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = rs2.Fields("Vermerk").Value
                End If

                ' In other modes the loop still updates Geraetecode but adds no grid rows.
                If sArt = "GAP" Then
                    grdResults.AddItem("")
                    grdResults(nResult2, 0) = rs2.Fields("BCode").Value
                    grdResults(nResult2, 1) = rs2.Fields("Nr").Value

                    grdResults(nResult2, 2) = rs2.Fields("Datum").Value

                    ' Maps the booking type code to the short letter in column 3; for example,
                    ' code "7" gives "F" and code "8" gives "Di".
                    If rs2.Fields("Buchungsartcode").Value = "1" Then
                        sBuchungsTyp = "P" 'Ernte
                    ElseIf rs2.Fields("Buchungsartcode").Value = "2" Then
                        sBuchungsTyp = "B"
                    ElseIf rs2.Fields("Buchungsartcode").Value = "3" Then
                        sBuchungsTyp = "A" ' Acker / Futterbau
                    ElseIf rs2.Fields("Buchungsartcode").Value = "4" Then
                        sBuchungsTyp = "E" ' Pflege

                    ElseIf rs2.Fields("Buchungsartcode").Value = "5" Then
                        sBuchungsTyp = "D" 'Duengen

                    ElseIf rs2.Fields("Buchungsartcode").Value = "6" Then
                        sBuchungsTyp = "H" 'Hütehaltung

                    ElseIf rs2.Fields("BuchungsartCode").Value = "7" Then
                        sBuchungsTyp = "F" 'Pflanzenschutz

                    ElseIf rs2.Fields("BuchungsartCode").Value = "8" Then
                        sBuchungsTyp = "Di" 'Dienstleistungen

                    End If
                    grdResults(nResult2, 3) = sBuchungsTyp
                    grdResults(nResult2, 4) = rs2.Fields("WJahr").Value

                    grdResults(nResult2, 5) = sVermerk
                    nResult2 = nResult2 + 1
                End If
                rs2.MoveNext()

                If rs2.EOF = True Then Exit Do

            Loop

            ' Runs only when at least one row was added, and opens the first listed booking by its
            ' number (column 1) and year (column 4).
            If sArt = "GAP" Then LoadBuchung(grdResults(1, 1), grdResults(1, 4))

        End If
        rs2.Close()
        ' Leaves out the header row; for example, Rows.Count 4 shows "3 Buchungen vorhanden".
        If sArt = "GAP" Then lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        If sArt = "ALL" Then
            ' After an "ALL" import, the list is rebuilt by FindBuchungen with empty arguments
            ' instead of from grdResults.
            FindBuchungen("", "")
        End If
    End Sub

    Private Sub KontrolleEinsatzgrundToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KontrolleEinsatzgrundToolStripMenuItem.Click
        Dim Ergebnis As String = ""
        ' A non-empty result is shown as the error text; an empty string means every product
        ' passed the check.
        Ergebnis = CheckWirkungBuchungMittel()
        If Ergebnis <> "" Then
            MsgBox(Ergebnis, MsgBoxStyle.Critical, "Wirkung")
        Else
            MsgBox("Alle Produkte verwenden den richtigen Einsatzgrund", MsgBoxStyle.Information, "Wirkung")
        End If
    End Sub

    Private Sub lblHl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHl.DoubleClick
        Dim iZeile As Integer = 0
        Dim dXtyp As Double = 0
        ' Starts at row 1 to skip the header row.
        For iZeile = 1 To grdWiesen.Rows.Count - 1
            ' Column 2 of the row drives the value. For example, 5000 gives 15 * 0.5 = 7.5, and
            ' column 5 becomes 7.275 after the 0.97 factor; with bKonzBerech set and a
            ' concentration text of "2", it becomes 3.6375.
            dXtyp = 15 * (grdWiesen(iZeile, 2) / 10000)
            If bKonzBerech = True Then
                ' The combo box text is converted implicitly to a number for the division.
                grdWiesen(iZeile, 5) = dXtyp * 0.97 / cboKonzentration.Text
            Else
                grdWiesen(iZeile, 5) = dXtyp * 0.97
            End If
        Next
        ' CalcWiesen runs after all rows have their new column 5 values, and only then is
        ' NeuberechnungMittelHl called.
        CalcWiesen()

        NeuberechnungMittelHl()

    End Sub
End Class
