' Handles the buttons of this form that check the plant-protection bookings of the year in
' nWirtschaftsJahr. Each check either opens a report layout in the designer or shows it as a
' preview through the shared LLSpritz report object. Report handlers build a SQL string, get an
' OleDbDataReader from GetDaten and bind it with SetDataBinding. They then call Design or Print on
' a .lst file under sAppPath\reports and close the reader in Finally. Preview handlers first query
' the shared ADODB connection conn to test for results or compare product names, and they report
' findings in message boxes. The checkbox chkKontrollGap restricts most previews to bookings whose
' Buchung.gap flag matches it.
Option Strict Off
Option Explicit On
Imports adodb
Imports System
Imports System.Drawing.Printing
Imports evrilix.ListLabel13
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Opens the waiting-period layout in the designer. The bound data holds the year's
    ''' applications whose earliest harvest date reaches or passes the harvest start. Unlike the
    ''' preview, this query does not filter on Buchung.gap or KeineErnte and does not require the
    ''' booking to precede the harvest start, and it uses &gt;=.
    ''' </summary>
    Private Sub cmdDesignKarenz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignKarenz.Click
        Dim strsql As String = ""

        strsql = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
        strsql = strsql & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit,"
        ' Erst_Erntetermin is the booking date plus Karenzzeit plus one day. For example, a
        ' booking on day 10 with Karenzzeit 14 gives day 25. This uses Access dateadd('d', ...)
        ' syntax.
        strsql = strsql & " dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
        ' The seven opening parentheses pair with the seven INNER JOINs, which Access requires to
        ' be nested.
        strsql = strsql & " FROM (((((((Buchung INNER JOIN"
        strsql = strsql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strsql = strsql & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        strsql = strsql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        strsql = strsql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        strsql = strsql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        strsql = strsql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strsql = strsql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        ' Because BluehErnteBeginn is inner-joined per year and section, a section without a
        ' harvest-start row produces no output at all.
        strsql = strsql & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
        strsql = strsql & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        strsql = strsql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (mittel.karenzzeit > 0) and "
        ' Erntebeginn is converted with cdate before the comparison. Rows whose Erntebeginn is an
        ' empty string are excluded.
        strsql = strsql & " (dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) >= cdate(BluehErnteBeginn.Erntebeginn)) AND (BluehErnteBeginn.Erntebeginn <> '')"
        strsql = strsql & " order by wiesen.wiesenname, sorten.sortenname, wiesenabschnitte.pflanzdatum"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The reader stays open while the designer runs and is closed in Finally only after
            ' Design returns.
            rdr = GetDaten(strsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Karenzzeitkontrolle.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Previews the waiting-period check. It lists applications whose waiting period ends after the
    ''' section's harvest start, or shows a message when there are none.
    ''' </summary>
    Private Sub cmdPreviewKarenz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewKarenz.Click
        Dim strSQL As String = ""
        Dim rs As adodb.Recordset
        Dim ll As ListLabelException
        rs = New adodb.Recordset

        ' If ErnteBluehCheck fails, the handler returns before any update or query runs.
        If ErnteBluehCheck(nWirtschaftsJahr) = False Then
            Exit Sub
        End If

        ' Writes 0 into Mittel for every product without a Karenzzeit, a persistent table change
        ' on each preview run. These products are then excluded by the karenzzeit > 0 filter.
        conn.Execute("UPDATE Mittel set Karenzzeit = 0 WHERE (Mittel.Karenzzeit Is NULL)")

        ' When sAccess is 1, the Access dialect is used: dateadd('d', ...), cdate, and the raw
        ' Checked boolean for gap. Otherwise the query uses dateadd(day, ...) and passes the gap
        ' value through IstTrue. Apart from this, both branches select, filter and sort the same
        ' way.
        If sAccess = 1 Then
            strSQL = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
            strSQL = strSQL & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit,"
            strSQL = strSQL & " dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
            strSQL = strSQL & " FROM (((((((Buchung INNER JOIN"
            strSQL = strSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"

            strSQL = strSQL & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            strSQL = strSQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            strSQL = strSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            strSQL = strSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strSQL = strSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            strSQL = strSQL & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            ' This extra join condition keeps only bookings dated strictly before the harvest
            ' start.
            strSQL = strSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode AND Buchung.Buchungsdatum < cdate(BluehErnteBeginn.Erntebeginn))"
            strSQL = strSQL & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (mittel.karenzzeit > 0) and "
            ' The comparison is strict. With Erntebeginn on day 20 and a booking on day 10,
            ' Karenzzeit 14 gives day 25 > 20, so the row is listed, while Karenzzeit 9 gives day
            ' 20 and the row is not. Rows also need a matching gap flag and KeineErnte = 0.
            strSQL = strSQL & " (dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) > cdate(BluehErnteBeginn.Erntebeginn)) AND (BluehErnteBeginn.Erntebeginn <> '') AND (Buchung.gap = " & chkKontrollGap.Checked & ")  AND (BluehErnteBeginn.KeineErnte = 0)"
            ' Within one section the latest earliest-harvest date comes first.
            strSQL = strSQL & " order by wiesen.wiesenname, sorten.sortenname, wiesenabschnitte.pflanzdatum, dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) Desc"
        Else
            strSQL = "SELECT Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung,"
            strSQL = strSQL & " BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, BuchungMittel.Mittelcode, Mittel.Karenzzeit,"
            strSQL = strSQL & " dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) AS Erst_Erntetermin, BluehErnteBeginn.Erntebeginn"
            strSQL = strSQL & " FROM (((((((Buchung INNER JOIN"
            strSQL = strSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            strSQL = strSQL & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            strSQL = strSQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            strSQL = strSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            strSQL = strSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strSQL = strSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            strSQL = strSQL & " BluehErnteBeginn ON Buchung.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            ' In this dialect Erntebeginn is compared directly, without cdate.
            strSQL = strSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode AND Buchung.Buchungsdatum < BluehErnteBeginn.Erntebeginn)"
            strSQL = strSQL & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (mittel.karenzzeit > 0) and "
            strSQL = strSQL & " (dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) > BluehErnteBeginn.Erntebeginn) AND (BluehErnteBeginn.Erntebeginn <> '') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ") AND (BluehErnteBeginn.KeineErnte = 0)"
            strSQL = strSQL & " order by wiesen.wiesenname, sorten.sortenname, wiesenabschnitte.pflanzdatum, dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum) Desc"
        End If

        ' The recordset is used only to test whether any row exists. The same SQL then runs a
        ' second time through GetDaten to feed the report.
        rs.Open(strSQL, conn, adodb.CursorTypeEnum.adOpenForwardOnly, adodb.LockTypeEnum.adLockPessimistic)

        ' When EOF and BOF are both true the result is empty, so the preview is skipped and a
        ' message says all expected harvest dates are permissible.
        If rs.EOF And rs.BOF Then
            MsgBox("Alle voraussichtlichen Erntetermine sind zulässig !", vbOKOnly + vbInformation, "Karenzzeitkontrolle")
            rs.Close()
            Exit Sub
        Else
            rs.Close()
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strSQL)
                LLSpritz.SetDataBinding(rdr)

                ' Shows the bound data as an on-screen preview of karenzzeitkontrolle.lst, owned
                ' by this form's window.
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\karenzzeitkontrolle.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Karenzzeitkontrolle Pflanzenschutz", False, "")

            Catch ll
                MessageBox.Show("Information: " & ll.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Compares every product used in the year with the matching positive list in two passes and
    ''' shows one message with all name mismatches. It then previews the approval check from
    ''' checkMittelzulassung.
    ''' </summary>
    Private Sub cmdPreviewWirkstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewWirkstoffe.Click
        Dim strsql As String = ""
        Dim rs As New adodb.Recordset
        Dim rsPositivliste As New adodb.Recordset
        Dim rspm As New adodb.Recordset
        Dim li As Integer = 1
        Dim sBezeichnung As String = ""
        Dim sHandelsBezeichnung As String = ""
        Dim sHandelsnamenCheck As String = ""
        Dim sMittelart As String = ""
        Dim ll As ListLabelException

        ' The GROUP BY yields one row per product, no matter how often it was booked.
        strsql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        strsql = strsql & " FROM (((BuchungMittel INNER JOIN"
        strsql = strsql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strsql = strsql & " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        strsql = strsql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The first pass covers the listed Mittelart codes plus the empty code. Products with an
        ' empty Mittelart also appear in the second pass, so they can be reported twice.
        strsql = strsql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        strsql = strsql & " Mittel.Mittelart = '2' OR"


        strsql = strsql & " Mittel.Mittelart = '8' OR"
        strsql = strsql & " Mittel.Mittelart = '9' OR"
        strsql = strsql & " Mittel.Mittelart = '10' OR"
        strsql = strsql & " Mittel.Mittelart = '11' OR"

        strsql = strsql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ")"

        strsql = strsql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        strsql = strsql & " ORDER BY Mittel.Bezeichnung"

        rs.Open(strsql, conn, adodb.CursorTypeEnum.adOpenForwardOnly, adodb.LockTypeEnum.adLockReadOnly)

        ' When the query returns no rows, the loop is skipped.
        If rs.EOF = False And rs.BOF = False Then
            Do Until rs.EOF

                sBezeichnung = ""
                sBezeichnung = rs.Fields("bezeichnung").Value

                sHandelsBezeichnung = ""

                ' Appending "" turns a NULL mittelcodevb into an empty string, and Replace doubles
                ' single quotes so the value fits inside the quoted literal. The lookup is by
                ' mittelcodevb.
                rsPositivliste.Open("select * from dwlpositivliste where mittelcode ='" & Replace(rs.Fields("mittelcodevb").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                ' If there is no match, sHandelsBezeichnung stays empty, so any product with a
                ' non-blank name that is missing from the list gets reported.
                If rsPositivliste.EOF = False And rsPositivliste.BOF = False Then
                    sHandelsBezeichnung = (IstNull(rsPositivliste.Fields("handelsname").Value))
                End If
                ' The same recordset object is reopened for the next product, so it must be closed
                ' here first.
                rsPositivliste.Close()

                ' Leading and trailing spaces are ignored. Any other difference adds one line to
                ' the collected message.
                If Not Trim(sBezeichnung) = Trim(sHandelsBezeichnung) Then
                    sHandelsnamenCheck = sHandelsnamenCheck & "Handelsname Dalnerio: '" & sBezeichnung & "' - Handelsname Verbandsdatenbank: '" & sHandelsBezeichnung & "'" & vbCrLf

                End If
                rs.MoveNext()
                li = li + 1

            Loop

        End If
        ' rs is reused for the second query and must be closed first.
        rs.Close()

        strsql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        strsql = strsql & " FROM (((BuchungMittel INNER JOIN"
        strsql = strsql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strsql = strsql & " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        strsql = strsql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The second pass covers Mittelart '5', '6' and the empty code, with the same columns,
        ' grouping and gap filter.
        strsql = strsql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '5' OR"
        strsql = strsql & " Mittel.Mittelart = '6' OR"
        strsql = strsql & " Mittel.Mittelart ='') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ")"
        strsql = strsql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        strsql = strsql & " ORDER BY Mittel.Bezeichnung"

        rs.Open(strsql, conn, adodb.CursorTypeEnum.adOpenForwardOnly, adodb.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then
            Do Until rs.EOF

                sBezeichnung = ""
                sBezeichnung = rs.Fields("bezeichnung").Value

                sHandelsBezeichnung = ""

                ' In this pass the product's handelsregisternr is matched against zulassungsnr in
                ' dwlpositivlisteduenger.
                rsPositivliste.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & Replace(rs.Fields("handelsregisternr").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsPositivliste.EOF = False And rsPositivliste.BOF = False Then
                    sHandelsBezeichnung = (IstNull(rsPositivliste.Fields("handelsname").Value))
                Else
                    ' Unlike the first pass, a missing entry yields the text "Fehler". That text
                    ' differs from the product name, so the product is listed.
                    sHandelsBezeichnung = "Fehler"
                End If
                rsPositivliste.Close()

                If Not Trim(sBezeichnung) = Trim(sHandelsBezeichnung) Then
                    sHandelsnamenCheck = sHandelsnamenCheck & "Handelsname Dalnerio: '" & sBezeichnung & "' - Handelsname Verbandsdatenbank: '" & sHandelsBezeichnung & "'" & vbCrLf

                End If
                rs.MoveNext()
                li = li + 1


            Loop
        End If
        rs.Close()

        ' The message appears only if at least one mismatch was collected. It combines both passes
        ' under a single header.
        If Not Trim(sHandelsnamenCheck) = "" Then
            sHandelsnamenCheck = "Folgende Produkte haben abweichende Handelsnamen: " & vbCrLf & sHandelsnamenCheck
            MsgBox(sHandelsnamenCheck, vbCritical, "Handelsnamenvergleich der eingesetzten Produkte")
        End If

        strsql = ""
        ' checkMittelzulassung returns the SQL for the approval report. If it returns an empty
        ' string, no report is shown.
        strsql = checkMittelzulassung(True, "")
        If Not strsql = "" Then
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strsql)
                LLSpritz.SetDataBinding(rdr)
                ' Previews mittelzulassungskontrolle.lst and reuses the same reader-binding and
                ' cleanup pattern.
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\mittelzulassungskontrolle.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Zulassung Pflanzenschutz", False, "")

            Catch ll
                MessageBox.Show("Information: " & ll.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens the product-frequency layout in the designer. Bookings are counted per section and
    ''' product for the year, and a group is kept only when the count exceeds Mittel.maxbehandlung.
    ''' </summary>
    Private Sub cmdDesignWirkstoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignWirkstoff.Click
        Dim strSQL As String = ""

        strSQL = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.WiesenabschnittCode,"
        strSQL = strSQL & " BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz, Mittel.Zulassungsstatus, Mittel.maxbehandlung"
        strSQL = strSQL & " FROM (((((BuchungWiesenabschnitte INNER JOIN"
        strSQL = strSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        strSQL = strSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSQL = strSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        strSQL = strSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        strSQL = strSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' This query has no gap filter, so it covers all bookings of the year.
        strSQL = strSQL & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        strSQL = strSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.maxbehandlung, Wiesen.Wiesenname,"
        strSQL = strSQL & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Zulassungsstatus"
        ' If maxbehandlung is 3, four bookings of one product on one section give a count of 4 > 3
        ' and the row is listed. Exactly three bookings are not listed.
        strSQL = strSQL & " HAVING (COUNT(BuchungMittel.Code) > Mittel.maxbehandlung)"
        strSQL = strSQL & " ORDER BY BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.Bezeichnung"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSQL)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\wirkstoffkontrolle.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs two checks through wirkgruppespezial and wirkgruppeMengeJahr. Each returns text, and a
    ''' non-empty result is shown as a critical message. Both checks always run, so two message
    ''' boxes appear in turn.
    ''' </summary>
    Private Sub cmdPreviewWirkstoffgruppe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewWirkstoffgruppe.Click
        Dim strSQL As String = ""
        Dim rs As adodb.Recordset
        Dim sTmpText As String
        Dim sPrintText As String
        Dim sHelp As String = ""

        rs = New adodb.Recordset

        sTmpText = ""

        'Frequenzierung
        sTmpText = wirkgruppespezial(chkKontrollGap.Checked)
        If Not sTmpText = "" Then
            MsgBox(sTmpText, vbCritical, "Überschreitung Einsatzhäufigkeit von Wirkstoffengruppen")
        Else
            MsgBox("Keine Überschreitungen der Einsatzhäufigkeit der Wirkstoffgruppen vorhanden !", vbInformation, "Überschreitung der Einsatzhäufigkeit")
        End If
        sTmpText = ""
        ' The second check gets the same checkbox value as the first, plus False as a second
        ' argument.
        sTmpText = wirkgruppeMengeJahr(chkKontrollGap.Checked, False)
        If Not sTmpText = "" Then
            MsgBox(sTmpText, vbCritical, "Überschreitung Maximalmenge Jahr/Ha von Wirkstoffgruppen")
        Else
            MsgBox("Keine Überschreitungen der Maximalmenge Jahr/Ha der Wirkstoffgruppen vorhanden !", vbInformation, "Überschreitung der Maximalmenge Jahr/Ha")
        End If

    End Sub

    ''' <summary>
    ''' Opens the group-frequency layout in the designer. The query counts the bookings of each
    ''' product per section and active-substance group and keeps the counts above the group's
    ''' Einsatzbeschr.
    ''' </summary>
    Private Sub cmdDesignWirkstoffgruppe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignWirkstoffgruppe.Click
        Dim strsql As String = ""
        strsql = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz,"
        ' Einsatzbeschr is returned under the column name maxbehandlung, the same field name the
        ' product-frequency query uses.
        strsql = strsql & " Wirkstoffgruppe.Einsatzbeschr AS maxbehandlung, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, Wiesen.Wiesenname, Sorten.Sortenname,"
        strsql = strsql & " Wiesenabschnitte.Pflanzdatum"
        strsql = strsql & " FROM ((((((((BuchungWiesenabschnitte INNER JOIN"
        strsql = strsql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        strsql = strsql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strsql = strsql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        ' The join produces one row per active substance of the product. A product with two
        ' substances in the same group therefore adds two rows per booking to that group's count.
        strsql = strsql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        strsql = strsql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        strsql = strsql & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code) INNER JOIN"
        strsql = strsql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        strsql = strsql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strsql = strsql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        strsql = strsql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        ' Grouping by Mittelcode means the count is kept per product within a group and is not
        ' summed across different products of the same group.
        strsql = strsql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Wirkstoffgruppe.Einsatzbeschr,"
        strsql = strsql & " Wirkstoffgruppe.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        ' If Einsatzbeschr is 2, three bookings of a product in that group on one section give a
        ' count of 3 > 2 and the row is listed.
        strsql = strsql & " HAVING (COUNT(BuchungMittel.Code) > Wirkstoffgruppe.Einsatzbeschr)"
        strsql = strsql & " ORDER BY BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.Bezeichnung"


        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\wirkstoffgruppenkontrolle.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the meadow list through FindWiesen with an empty argument, then resets the form flag
    ''' bneuanlage to False.
    ''' </summary>
    Private Sub cmdShowAllWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAllWiesen.Click
        FindWiesen("")

        bneuanlage = False
    End Sub


End Class
