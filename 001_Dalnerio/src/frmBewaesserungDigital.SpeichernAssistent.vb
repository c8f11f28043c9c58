' Saves irrigation entries for the current fiscal year through the shared ADODB connection,
' together with the meadow sections listed in grdWiesen. It can also copy an existing entry or
' generate a series of dated entries from the assistant fields. Each entry is keyed by the GUID in
' lblCode together with wnr, and both the header table and the section link table use that key.
' The download routine empties and refills dwlBewaesserung, then rebuilds both irrigation-type
' combo boxes from it. A control check walks the active, gap-flagged sections and collects those
' without irrigation, and printing passes getdaten's data to a report preview.
Imports ADODB
Imports System.Xml


Partial Public Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Validates the form, writes or updates the header row in bewaesserungen and then replaces its
    ''' section rows in bewaesserungenwiesenabschnitte. Every early Exit Sub before the header
    ''' update leaves the database untouched. A missing type, user or duration only triggers a
    ''' message, and the header is still saved with an empty or unchecked value.
    ''' </summary>
    Private Sub cmdSaveBewaesserung_Click(sender As Object, e As EventArgs) Handles cmdSaveBewaesserung.Click
        Dim i As Integer
        Dim recbef As New ADODB.Recordset
        Dim recflaeche As New ADODB.Recordset
        i = 0
        Dim myItem As mytxtItem
        Dim flaeche As Single
        Dim flaechencodes As String
        Dim Kommentar As String
        Dim sZeile As String = ""

        Kommentar = ""
        flaeche = 0
        flaechencodes = ""

        Dim frosty = "0"
        ' A new entry gets its key here. A key from a loaded entry is kept, so the save updates
        ' that entry instead of inserting a new one.
        If lblCode.Text = "" Then lblCode.Text = CreateGUID()

        ' Row 0 is the header row, so a count of 1 means the grid holds no sections.
        If grdWiesen.Rows.Count = 1 Then
            MsgBox("Es wurden keine Wiesenabschnitte in die Bewässerung eingetragen !", MsgBoxStyle.Critical, "Keine Wiesenabschnitte")
            Exit Sub
        End If

        myItem = cboArt.SelectedItem
        ' frosty recognises overhead sprinkling types by their shown text. Frost irrigation is
        ' accepted only with one of these three types.
        If myItem IsNot Nothing AndAlso (myItem.mysShowText = "Überkronenberegnung" Or myItem.mysShowText = "Oberkronenbewässerung" Or myItem.mysShowText = "Frostschutzberegnung") Then
            frosty = "1"
        End If
        If chkFrostberegnung.Checked And frosty <> "1" Then
            MsgBox("Bei Frostberegnung muss die Bewässerungsart 'Über bzw. Oberkronenbewässerung' eingetragen werden !", MsgBoxStyle.Critical, "Flasche Bewässerungsart")
            Exit Sub
        End If
        'ueberprüfung ob paramter eingegeben
        If IsNumeric(txtMenge.Text) = False Then
            MsgBox("Bitte geben Sie einen numerischen Wert für die Wassermenge in mm ein!", MsgBoxStyle.Critical, "Numerischer Wert")
            Exit Sub
        End If

        ' The 35 mm cap applies to ordinary irrigation only; frost irrigation may go above it.
        If CSng(IstNullN(txtMenge.Text)) > 35 And chkFrostberegnung.Checked = False Then
            MsgBox("Überschreitung max. Wassermenge von 35 mm !", MsgBoxStyle.Critical, "Max Menge überschritten")
            Exit Sub
        End If

        ' Builds an OR chain from column 1 of each row and stops at the first empty code. Quotes
        ' are doubled so a code with an apostrophe stays a single literal.
        For i = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen(i, 1) = "" Then Exit For
            flaechencodes = flaechencodes & "Code ='" & Replace(CStr(grdWiesen(i, 1)), "'", "''") & "' or "
        Next

        If flaechencodes <> "" Then
            ' Cuts the trailing "or " off the chain. Example: codes A and B give Code ='A' or Code
            ' ='B' or , which becomes (Code ='A' or Code ='B' ).
            flaechencodes = "(" & Mid(flaechencodes, 1, flaechencodes.Length - 3) & ")"
            flaechencodes = "select * from wiesenabschnitte where " & flaechencodes

            recflaeche.Open(flaechencodes, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            If recflaeche.EOF = False And recflaeche.BOF = False Then
                Do
                    ' A section with markflaeche set adds its gross area, and any other section
                    ' adds its net area. The sum is stored as gesamtflaeche.
                    If recflaeche.Fields("markflaeche").Value = True Then
                        flaeche = flaeche + recflaeche.Fields("bruttoflaeche").Value
                    Else
                        flaeche = flaeche + recflaeche.Fields("flaeche").Value
                    End If
                    recflaeche.MoveNext()
                Loop Until recflaeche.EOF = True
            End If
            recflaeche.Close()
        End If

        ' Looks up the entry by code and fiscal year. With no match a new row is added; otherwise
        ' the found row is overwritten field by field.
        recbef.Open("Select * from bewaesserungen where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If recbef.EOF = True And recbef.BOF = True Then
            recbef.AddNew()
        End If

        recbef.Fields("Code").Value = lblCode.Text
        recbef.Fields("Wirtschaftsjahr").Value = wnr
        recbef.Fields("Erstellungsdatum").Value = dtDatum.Value
        recbef.Fields("kommentar").Value = ""
        recbef.Fields("menge").Value = CSng(IstNullN(txtMenge.Text))
        recbef.Fields("gesamtflaeche").Value = flaeche

        ' Index 0 is the blank placeholder item, so only a real selection is stored.
        If cboArt.SelectedIndex > 0 Then
            myItem = cboArt.SelectedItem
            recbef.Fields("BewaesserungsArt").Value = myItem.mysData
        Else
            recbef.Fields("BewaesserungsArt").Value = ""
            MsgBox("Bitte tragen Sie die Bewässerungsart ein !", MsgBoxStyle.Information, "Bewässerungsart")
        End If

        If cboAnwender.SelectedIndex > 0 Then
            myItem = cboAnwender.SelectedItem
            recbef.Fields("anwender").Value = myItem.mysData
            recbef.Fields("anwendername").Value = myItem.mysShowText
        Else
            recbef.Fields("anwender").Value = ""
            recbef.Fields("anwendername").Value = ""
            MsgBox("Bitte tragen Sie die Person, welche die Bewässerung vorgenommen hat ein !", MsgBoxStyle.Information, "Person")
        End If

        ' When the duration is not a positive number, whatever IstNullN yields is still stored,
        ' and the user only gets a reminder.
        If IsNumeric(txtDauer.Text) And IstNullN(txtDauer.Text) > 0 Then
            recbef.Fields("Dauerstunden").Value = CSng(IstNullN(txtDauer.Text))
        Else
            recbef.Fields("Dauerstunden").Value = CSng(IstNullN(txtDauer.Text))
            MsgBox("Bitte tragen Sie die Dauer der Bewässerung ein!", MsgBoxStyle.Information, "Dauer")
        End If

        recbef.Fields("Frostberegnung").Value = IstNullB(chkFrostberegnung.Checked)
        recbef.Update()
        recbef.Close()

        ' This check runs after the header has already been saved. An empty first code stops here,
        ' before the old section rows are deleted.
        If grdWiesen.Rows.Count < 2 Or grdWiesen(1, 1) = "" Then
            MsgBox("Bitte wählen Sie mindestens einen Wiesenabschnitt aus !", MsgBoxStyle.Information, "Auswahl Wiesenabschnitt/e")
            grdWiesen.Focus()
            Exit Sub
        End If

        ' Section rows are deleted and re-added rather than matched, so the stored list follows
        ' the current grid contents and order.
        conn.Execute("Delete from bewaesserungenwiesenabschnitte where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr = " & wnr)
        recbef.Open("Select * from bewaesserungenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code ='" & Replace(lblCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        For i = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen(i, 1) = "" Then Exit For
            recbef.AddNew()
            recbef.Fields("Code").Value = lblCode.Text
            recbef.Fields("Wirtschaftsjahr").Value = wnr
            recbef.Fields("wiesenabschnittcode").Value = grdWiesen(i, 1)
            ' Zeile holds the grid row number as at least two digits: row 3 becomes 03, and row 12
            ' stays 12.
            sZeile = i
            If sZeile.Length <= 1 Then
                recbef.Fields("Zeile").Value = "0" & sZeile
            Else
                recbef.Fields("Zeile").Value = sZeile
            End If
            recbef.Update()
        Next

        recbef.Close()
        fBewaesserungsDigital.Text = "Bewässerung - Digitales Spritzheft - Speichern erfolgreich"

        Exit Sub

    End Sub

    ''' <summary>
    ''' Unlocks and clears the form and assigns a fresh GUID, so the next save inserts a new entry
    ''' instead of updating the one shown.
    ''' </summary>
    Private Sub cmdNeueBewaesserung_Click(sender As Object, e As EventArgs) Handles cmdNeueBewaesserung.Click
        panMain.Enabled = True
        clearfields()
        cboArt.SelectedIndex = -1
        cboAnwender.SelectedIndex = -1
        cboAssistentBewaesserungsart.SelectedIndex = -1
        cboAssistentAnwender.SelectedIndex = -1
        lblCode.Text = CreateGUID()

        fBewaesserungsDigital.Text = "Bewässerung - Digitales Spritzheft"
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the entry selected in the result grid as often as the user asks. Column 0 of the
    ''' selected row holds the entry's code.
    ''' </summary>
    Private Sub EintragKopierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EintragKopierenToolStripMenuItem.Click

        Dim bCode As String = "", iZahl As Integer = 1, i As Integer = 0

        bCode = grdResults.Item(grdResults.Row, 0)
        iZahl = IstNullN(InputBox("Anzahl Kopien", "Bewässerungen kopieren", 1))

        ' An input that converts to 0 stops here before any copy is made.
        If iZahl = 0 Then Exit Sub

        For i = 1 To iZahl
            CopyDaten(bCode)
        Next
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub


    ''' <summary>
    ''' Generates a series of entries from the assistant fields, one every txtfrequenz days starting
    ''' at dtVon. Each entry is created through CopyDatenAssistent, and the result list is then
    ''' refreshed with FindResults.
    ''' </summary>
    Private Sub cmdAssistent_Click(sender As Object, e As EventArgs) Handles cmdAssistent.Click
        'Assistent lösung
        Dim i As Integer = 0
        Dim Anwendername = "", Anwender = ""
        Dim BewaesserungCode As String = "", Frostberegnung As Boolean

        Dim Dauer = "", Menge As String = ""
        Dim dVon As Date
        Dim dBis As Date
        ' The dd.MM.yyyy round trip removes the time of day. Otherwise a later clock time in dtVon
        ' than in dtBis could shorten ts.Days by one.
        dVon = Convert.ToDateTime(dtVon.Value.ToString("dd.MM.yyyy"))
        dBis = Convert.ToDateTime(dtBis.Value.ToString("dd.MM.yyyy"))
        Dim myItem As mytxtItem
        Dim iZahl As Single
        Dim ts As TimeSpan = dBis.Subtract(dVon)

        iZahl = 0
        Dim iStep As Double = 0
        Dim dNext As Double = 0

        If IsNumeric(txtfrequenz.Text) And IstNullN(txtfrequenz.Text) > 0 Then
            iStep = txtfrequenz.Text
            ' The number of entries is the whole intervals in the span plus the start day. For
            ' example, 30 days at an interval of 7 gives 4 whole intervals and 5 entries on days 0,
            ' 7, 14, 21 and 28.
            iZahl = ts.Days / iStep
            iZahl = Math.Floor(iZahl) + 1
        Else
            ' Without a valid interval the field is reset to 1 and only one entry is made.
            txtfrequenz.Text = 1
            iZahl = 1
        End If
        ' An end date up to one interval before the start gives 0. At least one entry is always written.
        If iZahl = 0 Then iZahl = 1

        'prüfung ob alle werte vorhanden sind
        If cboAssistentBewaesserungsart.SelectedIndex > 0 Then
            myItem = cboAssistentBewaesserungsart.SelectedItem
            BewaesserungCode = myItem.mysData
        Else
            MsgBox("Bitte tragen Sie die Bewässerungsart im Assistentbereich ein !", MsgBoxStyle.Information, "Bewässerungsart")
            Exit Sub
        End If

        If cboAssistentAnwender.SelectedIndex > 0 Then
            myItem = cboAssistentAnwender.SelectedItem
            Anwender = myItem.mysData
            Anwendername = myItem.mysShowText
        Else
            MsgBox("Bitte tragen Sie die Person, welche die Bewässerung vorgenommen hat im Assistentbereich ein !", MsgBoxStyle.Information, "Person")
            Exit Sub
        End If

        If IsNumeric(txtAssistentDauer.Text) And IstNullN(txtAssistentDauer.Text) > 0 Then
            Dauer = IstNullN(txtAssistentDauer.Text)
        Else
            MsgBox("Bitte tragen Sie die Dauer der Bewässerung ein!", MsgBoxStyle.Information, "Dauer")
            Exit Sub
        End If


        If IsNumeric(txtAssistentMenge.Text) And IstNullN(txtAssistentMenge.Text) > 0 Then
            Menge = IstNullN(txtAssistentMenge.Text)
        Else
            MsgBox("Bitte tragen Sie die Menge (mm) der Bewässerung ein!", MsgBoxStyle.Information, "Menge")
            Exit Sub
        End If

        Frostberegnung = IstNullB(chkAssistentFrostberegnung.Checked)

        ' The first pass forces offset 0 so the first entry lands on dVon, and each later pass
        ' adds one interval. Example: interval 7 with three entries gives dVon, dVon+7 and
        ' dVon+14.
        dNext = iStep
        For i = 1 To iZahl
            If i = 1 Then dNext = 0
            CopyDatenAssistent(dVon.AddDays(dNext), BewaesserungCode, Anwender, Anwendername, Dauer, Frostberegnung, Menge)
            dNext = dNext + iStep
        Next
        FindResults()

        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    ''' <summary>
    ''' Reports every active section with the gap flag set that checkBewaesserungWAB finds lacking
    ''' irrigation in the current fiscal year. The function's returned text is appended as it comes,
    ''' so its own separators shape the message.
    ''' </summary>
    Private Sub cmdKontrolle_Click(sender As Object, e As EventArgs) Handles cmdKontrolle.Click
        Dim sSQLWiese As String = ""
        Dim rec As New ADODB.Recordset
        Dim wiesencode As String = ""

        sSQLWiese = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)

        rec.Open(sSQLWiese, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rec.EOF = False And rec.BOF = False Then
            Do
                wiesencode = wiesencode & checkBewaesserungWAB(rec.Fields("code").Value, wnr)
                rec.MoveNext()
            Loop Until rec.EOF = True
        End If
        rec.Close()

        If Trim(wiesencode) <> "" Then
            MsgBox("Für die Wiesenabschnitte " & wiesencode & " wurden im aktuellen Wirtschaftsjahr " & wnr & " keine Bewässerungen eingetragen !", MsgBoxStyle.Critical, "Kontrolle Bewässerung")
        Else
            MsgBox("Keine fehlenden Bewässerungen !", MsgBoxStyle.Information, "Kontrolle Bewässerung")
        End If
    End Sub

    Private Sub cmdDownload_Click(sender As Object, e As EventArgs) Handles cmdDownload.Click
        LoadStammdatenBewaesserung()
    End Sub

    ''' <summary>
    ''' Reads the download login of the active standard farm and clears dwlBewaesserung. It then
    ''' refills that table from the source chosen by the farm's association and rebuilds both type
    ''' combo boxes from it.
    ''' </summary>
    Private Sub LoadStammdatenBewaesserung()
        Dim SessionID As String = ""
        Dim oXMLDoc As XmlNode
        Dim betrieboidc As Boolean
        Dim sUsername As String, sPasswort As String, sSQLBetrieb As String, sVermarkter As String = "", Dom As String
        Dim sport As String
        Dim rec As New ADODB.Recordset
        Dim sog As String, sprivate As String
        sSQLBetrieb = ""
        sUsername = ""
        sVermarkter = ""
        sPasswort = ""
        sprivate = ""
        sport = ""
        Dom = ""
        sog = ""

        sSQLBetrieb = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQLBetrieb = sSQLBetrieb & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQLBetrieb = sSQLBetrieb & " WHERE (Betriebe.Aktiv = " & IstTrue("true") & ") AND (Betriebe.Standard =" & IstTrue("true") & ")"


        rec.Open(sSQLBetrieb, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only the first matching farm is read. With no match the login stays empty and the
        ' routine stops at the check below.
        If rec.EOF = False And rec.BOF = False Then
            sUsername = IstNull(rec.Fields("dwlusername").Value)
            sPasswort = IstNull(rec.Fields("dwlpassword").Value)
            sVermarkter = IstNull(rec.Fields("verband").Value)
            betrieboidc = IstNullB(rec.Fields("oidc").Value)
        End If
        rec.Close()

        If sUsername = "" Or sPasswort = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        If Not Interneton() Then
            MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Information, "Internetverbindung")
            Exit Sub
        End If

        ' Both download paths refill this table, and the combo boxes below are built from it.
        conn.Execute("Delete from dwlBewaesserung")

        ' The source is chosen by association: GARVIVO data comes through the SOAP service, all others
        ' through the other download.
        If sVermarkter = "GARVIVO" Then
            'Vermarkter GARVIVO
            SessionID = GetTicketID()

            oXMLDoc = sGARVIVOSoapDaten.getStammdaten(SessionID)

            get_dwlbewaesserungsmethode(oXMLDoc)

        Else

            ' The og value of a matching start-assistant login selects the settings below. With no
            ' match sog stays empty, which in live mode falls to the second branch. Of these
            ' settings, only the port is passed to the download.
            rec.Open("Select * from Startassistent where Username = '" & Replace(sUsername, "'", "''") & "' and kennwort ='" & Replace(sPasswort, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockUnspecified)
            If rec.EOF = False And rec.BOF = False Then
                sog = rec.Fields("og").Value
            End If
            rec.Close()

            If sLiveZENDARA = "1" Then
                If sog = "100" Or sog = "101" Then
                    sprivate = "https://qdb-cloud.example"
                    sport = "4471"
                    Dom = "vogqdb"
                Else
                    sprivate = "https://qdb.example"
                    sport = "4371"
                    Dom = "vogqdb"

                End If
            Else
                sprivate = "http://qdb.example"
                sport = "8091"
                Dom = "vogqdbtest"
            End If
            get_dwlBewaesserung_vog(sUsername, sPasswort, "Bewaesserung", sport, betrieboidc)

        End If

        ' Both combos start with a blank item so that index 0 means no selection. The save and
        ' assistant checks rely on this.
        cboArt.Items.Clear()
        cboArt.Items.Add(New mytxtItem("", ""))
        cboAssistentBewaesserungsart.Items.Clear()
        cboAssistentBewaesserungsart.Items.Add(New mytxtItem("", ""))


        rec.Open("SELECT BewaesserungCode, BewaesserungArt FROM dwlbewaesserung ORDER BY BewaesserungCode", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rec.EOF = False And rec.BOF = False Then

            Do Until rec.EOF = True

                ' The shown text is the type name and the data is the type code; the code is what
                ' gets stored with an entry.
                cboArt.Items.Add(New mytxtItem(rec.Fields("BewaesserungArt").Value, rec.Fields("BewaesserungCode").Value))
                cboAssistentBewaesserungsart.Items.Add(New mytxtItem(rec.Fields("BewaesserungArt").Value, rec.Fields("BewaesserungCode").Value))
                rec.MoveNext()

            Loop

        End If

        rec.Close()

        MsgBox("Herunterladen der Stammdaten (Bewässerung) erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Stammdaten herunterladen")

    End Sub

    ''' <summary>
    ''' Shows a report preview of the data getdaten returns for an empty filter. Errors from the
    ''' report component appear as an information message instead of being raised.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Dim sCode As String = lblCode.Text

        Try
            LL.DataSource = getdaten("")
            LL.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\BewaesserungDigital.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Bewässerung", False, "")
        Catch LLException As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & LLException.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

End Class
