' Runs the checks on the bookings form's control menu for the year in nWirtschaftsJahr: waiting
' periods, application counts, approvals, nutrients, active-ingredient timing and maximum doses.
' Several handlers build SQL and probe it with a forward-only ADODB recordset on the shared conn.
' Only if rows exist do they close the probe and run the same SQL again through GetDaten, binding
' the OleDb reader to LLSpritz for a preview. Other checks call helpers that return either SQL or
' finished message text, where an empty string means nothing was found. Two handlers write to the
' database, turning NULL waiting periods and NULL heights into 0.
Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the bookings whose product waiting period (Karenzzeit) ends after the recorded harvest
    ''' start of the treated meadow section, and previews them as a report. When ErnteBluehCheck
    ''' rejects the year, nothing is queried, written or shown by this handler.
    ''' </summary>
    Private Sub KarenzzeitenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KarenzzeitenToolStripMenuItem.Click
        Dim sqlstring As String
        Dim RSmittel As ADODB.Recordset
        sqlstring = ""
        RSmittel = New ADODB.Recordset

        If ErnteBluehCheck(nWirtschaftsJahr) = False Then Exit Sub

        ' Runs before the query and stays in the table: products without a waiting period get 0,
        ' so the dateadd arithmetic never sees NULL. Such products are still excluded by the
        ' karenzzeit > 0 condition. The update is made even when no row is reported.
        conn.Execute("UPDATE Mittel set Karenzzeit = 0 WHERE (Mittel.Karenzzeit Is NULL)")

        ' The two branches differ only in SQL dialect. With sAccess = 1 the query uses the Access
        ' form dateadd('d', ...) with a quoted interval and applies cdate() to the text column
        ' Erntebeginn. Otherwise it uses the unquoted SQL Server form dateadd(d, ...) and a direct
        ' comparison.
        If sAccess = 1 Then
            sqlstring = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
            sqlstring = sqlstring & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit,"
            ' The earliest allowed harvest is the booking date plus the waiting period plus one
            ' day. Example: a booking on 1 June with Karenzzeit 14 adds 15 days and gives 16 June.
            sqlstring = sqlstring & " dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
            sqlstring = sqlstring & " FROM (((((((Buchung INNER JOIN"
            sqlstring = sqlstring & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sqlstring = sqlstring & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            sqlstring = sqlstring & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            sqlstring = sqlstring & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            sqlstring = sqlstring & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            sqlstring = sqlstring & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sqlstring = sqlstring & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sqlstring = sqlstring & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            sqlstring = sqlstring & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            sqlstring = sqlstring & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (mittel.karenzzeit > 0) and "
            ' A row is a violation when that earliest date is later than the harvest start. With
            ' Erntebeginn 10 June the 16 June example is listed; with 20 June it is not. Sections
            ' with an empty Erntebeginn are dropped, and the inner join drops sections that have
            ' no BluehErnteBeginn row for the year.
            sqlstring = sqlstring & " (dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) > cdate(BluehErnteBeginn.Erntebeginn)) AND (BluehErnteBeginn.Erntebeginn <> '')"
            ' Sorting the computed date in descending order puts the latest required harvest date
            ' first within each meadow, variety and planting date.
            sqlstring = sqlstring & " order by wiesen.wiesenname, sorten.sortenname, wiesenabschnitte.pflanzdatum, dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) Desc"
        Else
            sqlstring = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
            sqlstring = sqlstring & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit,"
            sqlstring = sqlstring & " dateadd(d, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
            sqlstring = sqlstring & " FROM (((((((Buchung INNER JOIN"
            sqlstring = sqlstring & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sqlstring = sqlstring & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            sqlstring = sqlstring & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            sqlstring = sqlstring & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            sqlstring = sqlstring & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            sqlstring = sqlstring & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sqlstring = sqlstring & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sqlstring = sqlstring & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            sqlstring = sqlstring & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            sqlstring = sqlstring & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (mittel.karenzzeit > 0) and "
            sqlstring = sqlstring & " (dateadd(d, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) > BluehErnteBeginn.Erntebeginn AND (BluehErnteBeginn.Erntebeginn <> ''))"
            sqlstring = sqlstring & " order by wiesen.wiesenname, sorten.sortenname, wiesenabschnitte.pflanzdatum, dateadd(d, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) Desc"
        End If
        ' The recordset only tests whether any row exists. A forward-only cursor is enough for
        ' EOF/BOF. The same SQL runs again through GetDaten for the report.
        RSmittel.Open(sqlstring, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF are both true only on an empty result, so this is the no-row test: the
        ' all-clear message is shown and no report is opened.
        If RSmittel.EOF And RSmittel.BOF Then
            MsgBox("Alle voraussichtlichen Erntetermine sind zulässig !", MsgBoxStyle.Information, "Karenzzeitkontrolle")
            RSmittel.Close()
        Else
            RSmittel.Close()
            ' rdr starts as Nothing so the Finally block closes it only when GetDaten has returned
            ' a reader. Only report-engine exceptions are caught here; any other error from
            ' GetDaten or the print call leaves the handler.
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                'Datenbindung herstellen und Vorschau anzeigen
                rdr = GetDaten(sqlstring)
                LLSpritz.SetDataBinding(rdr) 'Über interfaces
                ' Opens the list project karenzzeitkontrolle.lst from the reports folder under
                ' sAppPath as a preview owned by this form. The year variable for the report is
                ' supplied by LLSpritz_AutoDefineNewPage.
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\karenzzeitkontrolle.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Karenzzeitkontrolle Pflanzenschutz", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For each meadow section and product, counts how often the product was booked in the year and
    ''' lists the combinations that exceed the product's maxbehandlung limit.
    ''' </summary>
    Private Sub MitteleinsatzhäufigkeitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MitteleinsatzhäufigkeitToolStripMenuItem.Click
        'Kontrolle der maximalen, wdh. Mittelanwendung wieviel jedes Mittel pro Wiesenabschnitt eingesetzt wurde.
        Dim sSQL_Mittel As String
        Dim RSmittel As ADODB.Recordset
        sSQL_Mittel = ""
        RSmittel = New ADODB.Recordset

        sSQL_Mittel = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.WiesenabschnittCode,"
        ' COUNT(BuchungMittel.Code) adds one for each booking line of the product that reached the
        ' section. Example: with maxbehandlung 3, four such lines give Einsatz 4 and the row is
        ' listed, while exactly three are not.
        sSQL_Mittel = sSQL_Mittel & " BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz, Mittel.maxbehandlung"
        sSQL_Mittel = sSQL_Mittel & " FROM ((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        sSQL_Mittel = sSQL_Mittel & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' Buchung is joined only so the WHERE clause can filter on BuchungsartCode; only bookings
        ' with codes 2, 5, 6 or 7 are counted.
        sSQL_Mittel = sSQL_Mittel & " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND"
        sSQL_Mittel = sSQL_Mittel & " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
        sSQL_Mittel = sSQL_Mittel & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7')"
        ' The name and date columns appear in GROUP BY because they are selected without an
        ' aggregate.
        sSQL_Mittel = sSQL_Mittel & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.maxbehandlung, Wiesen.Wiesenname,"
        sSQL_Mittel = sSQL_Mittel & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        ' When maxbehandlung is NULL the comparison is unknown, so such products never appear as
        ' violations.
        sSQL_Mittel = sSQL_Mittel & " HAVING (COUNT(BuchungMittel.Code) > Mittel.maxbehandlung)"
        sSQL_Mittel = sSQL_Mittel & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung"

        ' This is only a probe and its rows are not read; the same SQL runs again through GetDaten
        ' if it returns anything.
        RSmittel.Open(sSQL_Mittel, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RSmittel.EOF And RSmittel.BOF Then
            MsgBox("Keine Überschreitungen der Einsatzhäufigkeit vorhanden !", MsgBoxStyle.Information, "Überschreitung der Einsatzhäufigkeit")
            RSmittel.Close()
        Else
            RSmittel.Close()
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                'Datenbindung herstellen und Vorschau anzeigen
                rdr = GetDaten(sSQL_Mittel)
                LLSpritz.SetDataBinding(rdr) 'Über interfaces
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wirkstoffkontrolle.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Karenzzeitkontrolle Pflanzenschutz", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' checkMittelzulassung decides which rows appear: its result, converted to a string, is used
    ''' as the report SQL, and an empty result ends the handler without any message. Unlike the
    ''' count checks there is no probe, so a query with no rows still opens an empty preview.
    ''' </summary>
    Private Sub ZugelasseneMittelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZugelasseneMittelToolStripMenuItem.Click
        Dim sSQL_Mittel As String
        sSQL_Mittel = CStr(checkMittelzulassung(True, ""))
        If sSQL_Mittel <> "" Then
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                'Datenbindung herstellen und Vorschau anzeigen
                rdr = GetDaten(sSQL_Mittel)
                LLSpritz.SetDataBinding(rdr) 'Über interfaces
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\mittelzulassungskontrolle.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Zulassung Pflanzenschutz", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the text from wirkgruppespezial directly. chkGap.Checked is passed through unchanged,
    ''' as in the other helper calls on this form.
    ''' </summary>
    Private Sub WirkstoffgruppeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WirkstoffgruppeToolStripMenuItem.Click
        Dim sMeldung, sSQL_Globalgap, sAusgabetext As String
        Dim RSmittel As ADODB.Recordset
        sMeldung = ""
        sAusgabetext = ""
        RSmittel = New ADODB.Recordset

        ' The returned string is message text. Any non-empty text means overuse was found.
        sMeldung = wirkgruppespezial(chkGap.Checked)
        If sMeldung <> "" Then
            MsgBox(sMeldung, MsgBoxStyle.Critical, "Überschreitung Einsatzhäufigkeit von Wirkstoffengruppen")
        Else
            MsgBox("Keine Überschreitungen der Einsatzhäufigkeit der Wirkstoffgruppen vorhanden !", MsgBoxStyle.Information, "Überschreitung der Einsatzhäufigkeit")

        End If
    End Sub

    ''' <summary>
    ''' duengerkontroll supplies the SQL for the fertilizer report. There is no empty-result probe,
    ''' so the preview opens even when the query finds nothing.
    ''' </summary>
    Private Sub NährstoffmengeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NährstoffmengeToolStripMenuItem.Click
        Dim sSQL_Duengerkontrolle As String
        sSQL_Duengerkontrolle = duengerkontroll("", 0, chkGap.Checked)
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            'Datenbindung herstellen und Vorschau anzeigen
            rdr = GetDaten(sSQL_Duengerkontrolle)
            LLSpritz.SetDataBinding(rdr) 'Über interfaces
            LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\SpritzheftDuengerKontrolle.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Duengerkontrolle", False, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same grouping as the application-count check plus Zulassungsstatus, but filters on
    ''' status values '8', '9' and '10' instead of the count limit. It opens the report designer on
    ''' mittelzulassungskontrolle.lst with this data rather than a preview.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestToolStripMenuItem.Click
        Dim sSQL_Mittel As String
        sSQL_Mittel = ""

        sSQL_Mittel = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.WiesenabschnittCode,"
        sSQL_Mittel = sSQL_Mittel & " BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz, Mittel.maxbehandlung, Mittel.Zulassungsstatus"
        sSQL_Mittel = sSQL_Mittel & " FROM ((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        sSQL_Mittel = sSQL_Mittel & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL_Mittel = sSQL_Mittel & " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND"
        sSQL_Mittel = sSQL_Mittel & " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
        sSQL_Mittel = sSQL_Mittel & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7')"
        sSQL_Mittel = sSQL_Mittel & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.maxbehandlung, Wiesen.Wiesenname,"
        sSQL_Mittel = sSQL_Mittel & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Zulassungsstatus"
        ' HAVING tests a grouped column here, so it filters the groups exactly as a WHERE
        ' condition on Zulassungsstatus would.
        sSQL_Mittel = sSQL_Mittel & " HAVING (Mittel.Zulassungsstatus = '8' OR Mittel.Zulassungsstatus = '9' OR Mittel.Zulassungsstatus = '10')"
        sSQL_Mittel = sSQL_Mittel & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            'Datenbindung herstellen und Vorschau anzeigen
            rdr = GetDaten(sSQL_Mittel)
            LLSpritz.SetDataBinding(rdr) 'Über interfaces
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\mittelzulassungskontrolle.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Called by the report engine when it defines a new page. It registers the year as the text
    ''' variable Wirtschaftsjahr, so projects printed or designed through LLSpritz can show it.
    ''' </summary>
    Private Sub LLSpritz_AutoDefineNewPage(sender As Object, e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLSpritz.AutoDefineNewPage
        LLSpritz.Variables.Add("Wirtschaftsjahr", CStr(nWirtschaftsJahr), evrilix.ListLabel13.LlFieldType.Text)
    End Sub

    ''' <summary>
    ''' Runs the active-ingredient checks in a fixed order, and each shows its own message box: use
    ''' counts, allowed periods, missing heights of GAP sections, then the bee-migration and bloom
    ''' checks. Each helper gets chkGap.Checked and returns message text, where empty means no
    ''' finding.
    ''' </summary>
    Private Sub WirkstoffeinsatzhäufigkeitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WirkstoffeinsatzhäufigkeitToolStripMenuItem.Click
        'Kontrolle der maximalen, wdh. Mittelanwendung wieviel jedes Mittel pro Wiesenabschnitt eingesetzt wurde.
        Dim sMeldung, sSQL_Globalgap, sAusgabetext As String
        Dim RSmittel As ADODB.Recordset
        sMeldung = ""
        sAusgabetext = ""
        RSmittel = New ADODB.Recordset

        sMeldung = wirkspezial(chkGap.Checked)
        If sMeldung = "" Then
            MsgBox("Keine Überschreitungen der Einsatzhäufigkeit der Wirkstoffe vorhanden !", MsgBoxStyle.Information, "Überschreitung der Einsatzhäufigkeit")
        Else
            MsgBox(sMeldung, MsgBoxStyle.Critical, "Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel")
        End If

        'zeitraumkontroll
        sMeldung = wirkspezialzeitraum(chkGap.Checked)
        If sMeldung = "" Then
            MsgBox("Alle Wirkstoffe in zulässigen Zeiträumen eingesetzt !", MsgBoxStyle.Information, "Zeiträume Wirkstoffe")
        Else
            MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        End If

        ' This check only reports findings; unlike the two checks before it, it shows no all-clear
        ' message.
        sMeldung = wirkspezialzeitraumbis(chkGap.Checked)
        If sMeldung <> "" Then
            MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        End If

        sSQL_Globalgap = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Meereshoehe"
        sSQL_Globalgap = sSQL_Globalgap & " FROM  ((Wiesenabschnitte INNER JOIN"
        sSQL_Globalgap = sSQL_Globalgap & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL_Globalgap = sSQL_Globalgap & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' Gap and aktiv take the stored True value. A height of 0 is treated like a missing
        ' one, so sections set to 0 by the UPDATE further down still trigger this warning on later
        ' runs.
        sSQL_Globalgap = sSQL_Globalgap & " WHERE (Wiesenabschnitte.Gap = " & IstTrue(-1) & ") AND (Wiesenabschnitte.aktiv = " & IstTrue(-1) & ") AND (Wiesenabschnitte.Meereshoehe IS NULL OR"
        sSQL_Globalgap = sSQL_Globalgap & " Wiesenabschnitte.Meereshoehe = 0)"

        ' The recordset is only tested for whether any row exists and is then closed, so the lock
        ' type has no effect on data here.
        RSmittel.Open(sSQL_Globalgap, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If RSmittel.EOF = False And RSmittel.BOF = False Then
            MsgBox("Es gibt Globalgap-Wiesenabschnitte in den Stammdaten, welche keine Angabe über die 'Meereshöhe' aufweisen, dies ist für die Kontrollen aber zwingend erforderlich !", MsgBoxStyle.Critical, "Keine Meereshöhe bei den Wiesenabschnitten")
        End If
        RSmittel.Close()

        sAusgabetext = ""
        sMeldung = ""

        ' bienespezial runs before the UPDATE below, so it still sees NULL heights. Trim makes a
        ' result that holds only spaces count as no finding.
        sMeldung = bienespezial(chkGap.Checked)
        If Trim(sMeldung) <> "" Then MsgBox(sMeldung, MsgBoxStyle.Critical, "Bienenwanderung nach Landesterminen")

        sMeldung = ""
        ' This is a permanent write that turns every remaining NULL height into 0. It runs after
        ' the height warning and bienespezial, so both saw NULL; the calls that follow see 0
        ' instead.
        conn.Execute("UPDATE Wiesenabschnitte SET Meereshoehe = 0 WHERE(Wiesenabschnitte.Meereshoehe Is NULL)")


        ' Acts as a gate for everything that follows. If any section of the year has a Bluehbeginn
        ' that is NULL or empty, only this warning is shown, and none of the bloom checks or the
        ' final all-clear run.
        sSQL_Globalgap = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSQL_Globalgap = sSQL_Globalgap & " FROM BluehErnteBeginn"
        sSQL_Globalgap = sSQL_Globalgap & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn IS NULL OR"
        sSQL_Globalgap = sSQL_Globalgap & " Bluehbeginn = '')"

        RSmittel.Open(sSQL_Globalgap, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If RSmittel.EOF = False And RSmittel.BOF = False Then
            MsgBox("Es gibt Wiesenabschnitte ohne Blühbeginn. Bitte kontrollieren Sie dies unter 'Betriebsmappe/Blüh-Erntebeginn'", MsgBoxStyle.Critical, "Kein Blühbeginn eingetrage")
            RSmittel.Close()
        Else
            RSmittel.Close()


            ' Only rows with a non-empty Bluehbeginn are selected. After the gate above, that
            ' means every BluehErnteBeginn row of the year.
            sSQL_Globalgap = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
            sSQL_Globalgap = sSQL_Globalgap & " FROM BluehErnteBeginn"
            sSQL_Globalgap = sSQL_Globalgap & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn <> '')"

            RSmittel.Open(sSQL_Globalgap, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If RSmittel.EOF = False And RSmittel.BOF = False Then
                ' Do ... Loop While runs the body before it tests EOF, which works only because of
                ' the EOF/BOF check above. bienespezialwab gets the section code, Bluehbeginn and
                ' Bluehende wrapped in IstNull, and the GAP flag. Its texts are joined with single
                ' spaces, so the result is non-empty after Trim only if some section had a
                ' finding.
                Do
                    sMeldung = sMeldung & " " & bienespezialwab(CStr(RSmittel.Fields("wiesenabschnittcode").Value), IstNull(RSmittel.Fields("bluehbeginn").Value), IstNull(RSmittel.Fields("bluehende").Value), chkGap.Checked)
                    RSmittel.MoveNext()
                Loop While RSmittel.EOF = False
            End If
            RSmittel.Close()
            If Trim(sMeldung) <> "" Then MsgBox(sMeldung, MsgBoxStyle.Critical, "Bienenwanderung nach eigenen Blühbeginn/Blühende")

            sAusgabetext = ""
            sMeldung = ""

            sMeldung = bluehbeginnspezial(chkGap.Checked)
            If Trim(sMeldung) <> "" Then MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")


            ' Kontrollbluehende takes no arguments and no result is used here; any messages it
            ' produces are its own.
            Kontrollbluehende()

            sAusgabetext = ""
            sMeldung = ""

            sMeldung = bluehbeginnendespezial(chkGap.Checked)
            If Trim(sMeldung) <> "" Then MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")

            sAusgabetext = ""
            sMeldung = ""

            sMeldung = bluehendespezial(chkGap.Checked)
            If Trim(sMeldung) <> "" Then MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")

            sAusgabetext = ""
            sMeldung = ""

            ' The all-clear message depends only on abbluehendespezial. Earlier checks in this
            ' handler may already have shown warnings, and the all-clear still appears if this
            ' last check finds nothing.
            sMeldung = abbluehendespezial(chkGap.Checked)
            If Trim(sMeldung) <> "" Then
                MsgBox(sMeldung, MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen")
            Else
                MsgBox("Keine Zeitraumprobleme bei den Wirkstoffen vorhanden !", MsgBoxStyle.Information, "Zeitraumprobleme (Bienenwanderung, Vorblüte, Blüte, Nachblüte)")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delegates to FilterBuchungsart with booking type code '8'.
    ''' </summary>
    Private Sub NurDispenserAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NurDispenserAnzeigenToolStripMenuItem.Click
        FilterBuchungsart("8")
    End Sub

    ''' <summary>
    ''' Checks the maximum dose per application and hectare for the bookings that match the form's
    ''' filter. maxdosis_sql builds the SQL for the 'pflproanw' variant from the date range in
    ''' dtFilterVon and dtFilterBis, the booking number in txtBuchungsNr and the GAP checkbox.
    ''' </summary>
    Private Sub MaxDosisHerbizdHaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaxDosisHerbizdHaToolStripMenuItem.Click
        Dim sSQL_Mittel, sMaxDosis As String
        Dim RSmittel As ADODB.Recordset
        sSQL_Mittel = ""
        sMaxDosis = ""
        RSmittel = New ADODB.Recordset

        ' Val reads the leading number of the text and returns 0 when there is none. An empty or
        ' non-numeric box therefore gives 0 and '12a' gives 12; CInt fails only for values outside
        ' the Integer range.
        sSQL_Mittel = maxdosis_sql("pflproanw", "", dtFilterVon.Value, dtFilterBis.Value, "", CInt(Val(txtBuchungsNr.Text)), chkGap.Checked)

        RSmittel.Open(sSQL_Mittel, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RSmittel.EOF And RSmittel.BOF Then
            sMaxDosis = "Keine Überschreitungen der Maximaldosis pro Anwendung/Ha bei den Behandlungen vorhanden !" & vbCrLf
            RSmittel.Close()
        Else
            ' Unlike the other probes, RSmittel stays open while the report runs and is closed
            ' afterwards, so two result sets of the same query are open at the same time.
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                'Datenbindung herstellen und Vorschau anzeigen
                rdr = GetDaten(sSQL_Mittel)
                LLSpritz.SetDataBinding(rdr) 'Über interfaces
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrolleanwendung.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle pro Anwendung", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                ' Unlike the other handlers, this one also shows the exception's stack trace.
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            RSmittel.Close()
        End If

        ' sMaxDosis is set only in the empty case, so this message box appears only when no report
        ' was opened.
        If sMaxDosis <> "" Then MsgBox(sMaxDosis, MsgBoxStyle.Information, "Kontrolle Maximaldosierung Pfl pro Anwendung")
    End Sub

End Class
