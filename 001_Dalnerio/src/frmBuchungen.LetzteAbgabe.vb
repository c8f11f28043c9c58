' Lists and prints bookings for the form's results grid and report components, all reading through
' the shared connection conn. The last-submission handler first reads the logbook credentials of
' the active standard business, fetches the submission date over SOAP for GARVIVO or through
' getAbgabeVog for VOG, then lists the bookings from that date onward. The two list handlers
' follow the same pattern: reset grdResults to its header row, fill one row per record, then load
' the first listed booking with LoadBuchung. The print, design and max-dose handlers bind an OleDb
' reader from GetDaten to a report component and name the layout file under sAppPath\reports.
Imports ADODB
Imports evrilix.ListLabel13
Imports Dalnerio.garvivo.betriebsheft
Imports System.Xml

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SOAP client that LetzteAbgabe_Click uses to fetch the list of submission dates for a session
    ''' ticket.
    ''' </summary>
    Private WithEvents sGARVIVOSoapDaten As New XWSNutriExchangeService

    ''' <summary>
    ''' Fetches the last submission date from the logbook of the business's association, GARVIVO or VOG,
    ''' then lists the current year's bookings from that date up to the Bis filter.
    ''' </summary>
    Private Sub LetzteAbgabe_Click(sender As Object, e As EventArgs) Handles LetzteAbgabe.Click
        Dim sDwlUser As String = ""
        Dim sDwlPwd As String = ""
        ' Set from the GARVIVO list text or from dVogAbgabedatum, then used both for the Von
        ' filter and as the lower bound of the booking query.
        Dim dAbgabedatum As Date
        Dim sTicket As String = ""
        Dim sVerband As String = ""
        Dim sFirma As String = ""
        Dim sUUID As String = ""
        Dim xmlnodeAbgabeListe As XmlNode
        Dim oidc As Boolean
        Dim xmlnodeAbgabe As XmlNode
        Dim idxAbgabe As Integer
        Dim sSearchSQL As String = ""
        Dim sdwlID As String = ""
        Dim sAbgabe As String = ""
        Dim sVOG As String = ""
        ' Open recordset.
        Dim Recordset0 As ADODB.Recordset = New ADODB.Recordset
        Dim sVermerk As String = ""
        Dim sSQLABV As String = ""
        ' Value that stands for a true Boolean in the business query.
        Dim nWahr As Integer = 1

        'Abgabedatum aus dem Digitalen Betriebsheft holen
        If sAccess = 1 Then
            ' Access stores a true Yes/No field as -1, while the other branch's SQL Server style
            ' expects 1, so the Aktiv and standard filters need the matching value.
            nWahr = -1
        Else
            nWahr = 1
        End If

        sSQLABV = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.UUID, Betriebe.oidc, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sSQLABV = sSQLABV & " FROM  ((Betriebe INNER JOIN"
        sSQLABV = sSQLABV & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sSQLABV = sSQLABV & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        ' Only businesses that are both active and flagged as standard match; the association
        ' comes from the Vermarktungsbetrieb join, and the left join keeps the business even
        ' without a dwlBetriebe row.
        sSQLABV = sSQLABV & " WHERE (Betriebe.Aktiv =" & nWahr & ") AND (Betriebe.standard =  " & nWahr & ")"

        Recordset0.Open(sSQLABV, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only the first matching row is read. If none matches, the credentials stay empty and the
        ' check below ends the handler.
        If Not Recordset0.EOF And Not Recordset0.BOF Then
            sDwlUser = IstNull(Recordset0.Fields("dwlusername").Value)
            sDwlPwd = IstNull(Recordset0.Fields("dwlpassword").Value)
            sVerband = IstNull(Recordset0.Fields("verband").Value)
            sdwlID = IstNull(Recordset0.Fields("ID").Value)
            sFirma = IstNull(Recordset0.Fields("Firma").Value)
            sUUID = IstNull(Recordset0.Fields("UUID").Value)
            oidc = IstNullB(Recordset0.Fields("oidc").Value)


        End If
        Recordset0.Close() 'Recordset beenden

        ' Both user name and password are required before any remote call is made.
        If sDwlUser = "" Or sDwlPwd = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Benutzerdaten")
            Exit Sub
        End If

        If sVerband = "GARVIVO" Then
            ' The ticket authenticates the following getAbgabedatumListe call.
            sTicket = GetTicketid_user_pass(sDwlUser, sDwlPwd, sVerband)

            ' Der Rückgabewert muss nur mehr vom Typ "XmlNode" sein!
            xmlnodeAbgabeListe = sGARVIVOSoapDaten.getAbgabedatumListe(sTicket)

            ' Wichtig! Immer die einzelnen XmlNodes aufrufen als ChildNodes..

            With xmlnodeAbgabeListe
                ' Each pass overwrites sAbgabe and sVermerk, so the entry that comes last in the
                ' returned list decides the date. The second child node holds the date text and
                ' the third holds the note.
                For Each xmlnodeAbgabe In .ChildNodes
                    sAbgabe = xmlnodeAbgabe.ChildNodes(1).InnerText
                    sVermerk = xmlnodeAbgabe.ChildNodes(2).InnerText
                Next
            End With
            ' An empty list ends the handler. The text is converted to Date implicitly, using the
            ' current culture's date format.
            If sAbgabe = "" Then Exit Sub
            dAbgabedatum = sAbgabe
        ElseIf sVerband = "VOG" Then
            ' The date is taken from dVogAbgabedatum, not from the returned text, so it is
            ' whatever that field holds once getAbgabeVog returns.
            sVOG = getAbgabeVog(sDwlUser, sDwlPwd, oidc, sUUID)
            dAbgabedatum = dVogAbgabedatum
        Else
            ' Any other association value leaves the filter and the grid unchanged.
            Exit Sub
        End If
        ' Showing the date in the Von filter keeps the visible range in line with the query below.
        dtFilterVon.Value = dAbgabedatum

        ' sAbgabe is reused from here on for the booking type letter.
        sAbgabe = ""
        sVermerk = ""
        idxAbgabe = 1
        ' Keeps only the header row, so data rows start at index 1, which is why idxAbgabe starts
        ' at 1.
        grdResults.Rows.Count = 1

        ' Only booking types 2, 5, 6, 7 and 8 are listed. GROUP BY over every selected column
        ' collapses duplicate rows, and HAVING then limits them to the current business year and
        ' the date range.
        sSQLABV = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Vermerk, Buchung.Wirtschaftsjahr AS Wjahr,"
        sSQLABV = sSQLABV & " Buchung.BuchungsartCode"
        sSQLABV = sSQLABV & " FROM Buchung WHERE (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '5' or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8')"
        sSQLABV = sSQLABV & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"

        If sAccess = 1 Then
            ' Access branch: the dates are inserted as text in the current culture's format and
            ' parsed again by datevalue. BETWEEN includes both ends, so a booking dated on the
            ' submission day itself is listed.
            sSQLABV = sSQLABV & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & dAbgabedatum & "') AND datevalue('" & dtFilterBis.Value & "')) "
        Else
            ' Style 104 reads the text as day.month.year, so both dates are written in that
            ' form, whatever the current culture, for the range to match.
            sSQLABV = sSQLABV & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dAbgabedatum) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If
        ' Sorting by booking number fixes which booking ends up in row 1 and is loaded afterwards.
        sSQLABV = sSQLABV & " ORDER BY Buchung.Buchungsnr"

        Recordset0.Open(sSQLABV, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' Now got a recordset.  If the recordset is empty
        ' or is at BOF or is at EOF, then you know there
        ' are no matches.
        If Not Recordset0.EOF And Not Recordset0.BOF Then

            ' There are matches.

            ' Fill in the edit control.
            Do

                ' A note that IstNull reports as empty is written as an empty cell; otherwise the
                ' raw field value is used.
                If IstNull(Recordset0.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = Recordset0.Fields("Vermerk").Value
                End If
                ' Fill in a new row of the grid.
                grdResults.AddItem("")
                ' Grid columns: 0 code, 1 booking number, 2 date, 3 type letter, 4 business year,
                ' 5 note.
                grdResults.Item(idxAbgabe, 0) = Recordset0.Fields("BCode").Value
                grdResults.Item(idxAbgabe, 1) = Recordset0.Fields("Nr").Value
                grdResults.Item(idxAbgabe, 2) = Recordset0.Fields("Datum").Value

                ' Maps the numeric BuchungsartCode to the one- or two-letter type shown in column
                ' 3. The same mapping is used by the zero-quantity list.
                If Recordset0.Fields("Buchungsartcode").Value = "1" Then
                    sAbgabe = "P"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "2" Then
                    sAbgabe = "B"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "3" Then
                    sAbgabe = "A"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "4" Then
                    sAbgabe = "E"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "5" Then
                    sAbgabe = "D"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "6" Then
                    sAbgabe = "H"
                ElseIf Recordset0.Fields("BuchungsartCode").Value = "7" Then
                    sAbgabe = "F"
                ElseIf Recordset0.Fields("BuchungsartCode").Value = "8" Then
                    sAbgabe = "Di"
                End If

                grdResults.Item(idxAbgabe, 3) = sAbgabe
                grdResults.Item(idxAbgabe, 4) = Recordset0.Fields("WJahr").Value
                grdResults.Item(idxAbgabe, 5) = sVermerk

                ' AddItem appends exactly one row per record, so the index always points at the
                ' row just added.
                idxAbgabe = idxAbgabe + 1
                Recordset0.MoveNext()
            Loop Until Recordset0.EOF
            ' Loads the first listed booking using its number (column 1) and year (column 4). This
            ' only runs when at least one row was added.
            LoadBuchung(grdResults.Item(1, 1), grdResults.Item(1, 4))

        End If

        Recordset0.Close()
        ' Subtracts the header row. For example, three bookings give Rows.Count 4 and the text "3
        ' Buchungen vorhanden".
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
    End Sub

    ''' <summary>
    ''' Prints the plant-protection instruction (VOG or GARVIVO layout, by the menu item) for the
    ''' booking in the text boxes, but only once that booking has been saved.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click, PflanzenschutzanweisungDruckenToolStripMenuItem.Click
        Dim strselection As String = ""
        Dim strSort As String = ""
        Dim Recordset0 As ADODB.Recordset = New ADODB.Recordset
        Dim nJahr As Long
        Dim nBuchungsNr As Long
        ' TryParse leaves 0 when the text is not a whole number, so the lookup then runs with year
        ' or number 0.
        Long.TryParse(txtWirtschaftsjahr.Text, nJahr)
        Long.TryParse(txtBuchungsNr.Text, nBuchungsNr)
        Recordset0.Open("select * from buchung where wirtschaftsjahr =" & nJahr & " and buchungsnr =" & nBuchungsNr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' EOF and BOF are both true only for an empty result, meaning no stored booking has this
        ' year and number.
        If Recordset0.EOF And Recordset0.BOF Then
            MsgBox("Bitte speichern Sie zuerst die Buchung", MsgBoxStyle.Information, "Buchung speichern")
        Else
            strselection = "SELECT Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Reihenabstand,"
            strselection = strselection & " Wiesenabschnitte.Gang, Wiesenabschnitte.Duesenart, Wiesenabschnitte.Druck, Wiesenabschnitte.Kmh, Wiesenabschnitte.AnzahlDuesen,"
            strselection = strselection & " Mittel.Bezeichnung, mittel.wiedereintritt, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr"
            ' Inner joins drop the booking entirely if it has no agent, no meadow section, or a
            ' section without a matching meadow or variety, so the report then receives no rows.
            strselection = strselection & " FROM ((((((Buchung INNER JOIN"
            strselection = strselection & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
            strselection = strselection & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            strselection = strselection & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            strselection = strselection & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            strselection = strselection & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            strselection = strselection & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strselection = strselection & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"

            strselection = strselection & " WHERE (Buchung.Wirtschaftsjahr = " & nJahr & ") AND (Buchung.Buchungsnr = " & nBuchungsNr & ")"
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strselection)
                llPFL.SetDataBinding(rdr)
                ' The menu item that raised the event picks the layout: the GARVIVO item uses the
                ' GARVIVO file, and the other item uses the VOG file.
                llPFL.Print(0, LlProject.List, sAppPath & "\reports\Pflanweisung_" & If(sender Is PflanzenschutzanweisungDruckenToolStripMenuItem, "GARVIVO", "VOG") & ".lst", False, LlPrintMode.MultipleJobs, LlBoxType.StandardWait, Me.Handle, "Arbeitsauftrag", True, "")

            Catch ex As ListLabelException
            Finally
                ' The reader is closed in every case, including after a report error.
                If rdr IsNot Nothing Then rdr.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens the report designer for the GARVIVO plant-protection layout. It is bound to the
    ''' current saved booking's data so the designer has real field values, and like printing it
    ''' requires the booking to exist first.
    ''' </summary>
    Private Sub cmddesignpflvip_Click(sender As Object, e As EventArgs) Handles cmddesignpflvip.Click
        Dim strselection As String = ""
        Dim strSort As String = ""
        Dim Recordset0 As ADODB.Recordset = New ADODB.Recordset
        Dim nJahr As Long
        Dim nBuchungsNr As Long
        Long.TryParse(txtWirtschaftsjahr.Text, nJahr)
        Long.TryParse(txtBuchungsNr.Text, nBuchungsNr)
        Recordset0.Open("select * from buchung where wirtschaftsjahr =" & nJahr & " and buchungsnr =" & nBuchungsNr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Recordset0.EOF And Recordset0.BOF Then
            MsgBox("Bitte speichern Sie zuerst die Buchung", MsgBoxStyle.Information, "Buchung speichern")
        Else
            strselection = "SELECT Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Reihenabstand,"
            strselection = strselection & " Wiesenabschnitte.Gang, Wiesenabschnitte.Duesenart, Wiesenabschnitte.Druck, Wiesenabschnitte.Kmh, Wiesenabschnitte.AnzahlDuesen,"
            strselection = strselection & " Mittel.Bezeichnung, mittel.wiedereintritt, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr"
            strselection = strselection & " FROM ((((((Buchung INNER JOIN"
            strselection = strselection & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
            strselection = strselection & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            strselection = strselection & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            strselection = strselection & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            strselection = strselection & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            strselection = strselection & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strselection = strselection & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"

            strselection = strselection & " WHERE (Buchung.Wirtschaftsjahr = " & nJahr & ") AND (Buchung.Buchungsnr = " & nBuchungsNr & ")"
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strselection)
                llPFL.SetDataBinding(rdr)

                ' This designs Pflanweisung_GARVIVO.lst, the GARVIVO printout. The VOG printout uses
                ' Pflanweisung_VOG.lst, so layout changes made here do not reach that one.
                llPFL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Pflanweisung_GARVIVO.lst", False)


            Catch ex As ListLabelException
                ' Designer errors are shown to the user rather than passed on.
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Lists every booking of the current business year that has at least one agent with a null or
    ''' zero quantity, regardless of date range or booking type, so such bookings can be found and
    ''' corrected.
    ''' </summary>
    Private Sub NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem.Click
        'Nur Buchungen mit Menge 0 in der Buchung anzeigen und damit auch korrigieren oder löschen
        Dim sBuchungsTyp As String

        Dim idxAbgabe As Integer
        'Open recordset.
        Dim Recordset0 As ADODB.Recordset = New ADODB.Recordset
        Dim sVermerk As String = ""
        Dim strSQLBuchMittel As String = ""
        sBuchungsTyp = ""

        idxAbgabe = 1
        grdResults.Rows.Count = 1
        strSQLBuchMittel = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
        strSQLBuchMittel = strSQLBuchMittel & " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
        strSQLBuchMittel = strSQLBuchMittel & " FROM (Buchung INNER JOIN"
        ' The inner join keeps only bookings that have agent rows at all, and the WHERE clause
        ' tests each agent row.
        strSQLBuchMittel = strSQLBuchMittel & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND"
        strSQLBuchMittel = strSQLBuchMittel & " Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
        strSQLBuchMittel = strSQLBuchMittel & " WHERE (BuchungMittel.menge IS NULL OR"
        strSQLBuchMittel = strSQLBuchMittel & " BuchungMittel.menge = 0)"
        ' Grouping collapses a booking to one row even when several of its agents have quantity 0.
        ' For example, two empty agents still give a single grid row.
        strSQLBuchMittel = strSQLBuchMittel & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"

        ' Unlike the submission list, there is no date filter here, only the business year.
        strSQLBuchMittel = strSQLBuchMittel & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        Recordset0.Open(strSQLBuchMittel, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)


        If Not Recordset0.EOF And Not Recordset0.BOF Then
            ' Fill in the edit control.
            Do

                If IstNull(Recordset0.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = Recordset0.Fields("Vermerk").Value
                End If
                ' Fill in a new row of the grid.
                grdResults.AddItem("")
                grdResults.Item(idxAbgabe, 0) = Recordset0.Fields("BCode").Value
                grdResults.Item(idxAbgabe, 1) = Recordset0.Fields("Nr").Value
                grdResults.Item(idxAbgabe, 2) = Recordset0.Fields("Datum").Value

                ' Same code-to-letter mapping as in LetzteAbgabe_Click.
                If Recordset0.Fields("Buchungsartcode").Value = "1" Then
                    sBuchungsTyp = "P"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "2" Then
                    sBuchungsTyp = "B"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "3" Then
                    sBuchungsTyp = "A"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "4" Then
                    sBuchungsTyp = "E"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "5" Then
                    sBuchungsTyp = "D"
                ElseIf Recordset0.Fields("Buchungsartcode").Value = "6" Then
                    sBuchungsTyp = "H"
                ElseIf Recordset0.Fields("BuchungsartCode").Value = "7" Then
                    sBuchungsTyp = "F"
                ElseIf Recordset0.Fields("BuchungsartCode").Value = "8" Then
                    sBuchungsTyp = "Di"
                End If
                grdResults.Item(idxAbgabe, 3) = sBuchungsTyp
                grdResults.Item(idxAbgabe, 4) = Recordset0.Fields("WJahr").Value
                grdResults.Item(idxAbgabe, 5) = sVermerk

                idxAbgabe = idxAbgabe + 1
                Recordset0.MoveNext()
            Loop Until Recordset0.EOF
            ' Loads the first listed booking, as in the submission list.
            LoadBuchung(grdResults.Item(1, 1), grdResults.Item(1, 4))

        End If

        Recordset0.Close()

        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        ' Resets docPersonen and docMaterial to their first entry after loading.
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Runs the maximum-dose check for plant-protection bookings in the Von–Bis range and either
    ''' previews the report of exceedances or reports that there are none.
    ''' </summary>
    Private Sub OptionenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionenToolStripMenuItem.Click

        Dim rs As ADODB.Recordset
        Dim strSqlString As String = ""
        Dim sKontrolle As String = ""
        rs = New ADODB.Recordset
        ' Val turns non-numeric text into 0 before CInt, so an empty booking number box is passed
        ' as 0.
        strSqlString = maxdosis_sql("pfl", "", dtFilterVon.Value, dtFilterBis.Value, "", CInt(Val(txtBuchungsNr.Text)), chkGap.Checked)

        ' This first query only tests whether any rows exist. GetDaten then runs the same SQL
        ' again to feed the report.
        rs.Open(strSqlString, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then
            ' The message text is only set here, so the closing message appears only when no
            ' exceedance was found.
            sKontrolle = "Keine Überschreitungen der Maximaldosis bei den Behandlungen vorhanden !" & vbNewLine
            rs.Close()
        Else

            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strSqlString)
                LLSpritz.SetDataBinding(rdr)
                ' Preview mode shows the result on screen instead of sending it directly to a
                ' printer.
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\maxdosiskontrolle.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle", False, "")
            Catch lle As ListLabelException
                MessageBox.Show("Information: " & lle.Message & vbNewLine & lle.StackTrace & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rs.Close()
            ' Leaving here skips the closing message, because the report has already shown the
            ' result.
            Exit Sub
        End If

        If sKontrolle <> "" Then
            MsgBox(sKontrolle, MsgBoxStyle.Information, "Kontrolle Maximaldosierung")
        End If
    End Sub

End Class
