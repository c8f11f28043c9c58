' Checks the names of booked products against the tables dwlpositivliste and
' dwlpositivlisteduenger, then opens a report layout for editing. It also builds the report for
' the products with MittelcodeVB 116 or 4560 and either previews it or opens its layout. Those
' report handlers share the work table mengencheck: they clear it, copy the rows from maxdosis_sql
' into it, and set konzentration on those rows from the per-section counts of extra_sql. Finally
' they group the table and bind the result to LLSpritz. The steps must run in that order, because
' the update only finds rows already copied and the grouping reads the updated values. State
' shared across handlers is conn, nWirtschaftsJahr, the GAP checkbox, the date pickers and
' LLSpritz.
Imports System.Data.OleDb
Imports System.Data.Common
Imports ADODB

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compares Mittel.Bezeichnung of each product booked in the current year with the handelsname
    ''' column of the matching list row and collects every mismatch into one message. The message is
    ''' shown once and only informs: the designer for mittelzulassungskontrolle.lst opens whether or
    ''' not mismatches were found.
    ''' </summary>
    Private Sub cmdDesignMittelzulassung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignMittelzulassung.Click
        Dim svSQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim question As String = ""
        Dim rs_2 As New ADODB.Recordset
        Dim rs_3 As New ADODB.Recordset
        Dim handelsname As String
        Dim handelsname_2 As String
        Dim handelsname_alt As String
        Dim meldung As String

        Dim ok As Boolean
        i = 1
        handelsname = ""
        handelsname_2 = ""
        meldung = ""

        'Positivliste abgleich Pflanzenschutzmittel
        svSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        svSQL = svSQL + " FROM (((BuchungMittel INNER JOIN"
        svSQL = svSQL + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        svSQL = svSQL + " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        svSQL = svSQL + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The year is spliced in as a bare number, while Mittelart is compared as text, so '1' and
        ' '10' are distinct values. Buchung.gap must match the value IstTrue returns for the
        ' checkbox.
        svSQL = svSQL + " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        svSQL = svSQL + " Mittel.Mittelart = '2' OR"
        svSQL = svSQL + " Mittel.Mittelart = '8' OR"
        svSQL = svSQL + " Mittel.Mittelart = '9' OR"
        svSQL = svSQL + " Mittel.Mittelart = '10' OR"
        svSQL = svSQL + " Mittel.Mittelart = '11' OR"
        svSQL = svSQL + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ")"
        svSQL = svSQL + " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        svSQL = svSQL + " ORDER BY Mittel.Bezeichnung"
        rs.Open(svSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' EOF and BOF both true means no rows; the loop is skipped and meldung stays empty for
        ' this pass.
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                handelsname = ""
                handelsname = rs.Fields("bezeichnung").Value
                handelsname_2 = ""

                ' Appending "" turns a DBNull mittelcodevb into an empty string. Replace doubles
                ' single quotes so the value stays inside the SQL literal. Only the first matching
                ' row's handelsname is read.
                rs_2.Open("select * from dwlpositivliste where mittelcode ='" & Replace(rs.Fields("mittelcodevb").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                ' With no matching row, handelsname_2 stays "". The product is then reported with
                ' an empty list name, unless its own Bezeichnung is blank too.
                If Not rs_2.EOF And Not rs_2.BOF Then
                    handelsname_2 = IstNull(rs_2.Fields("handelsname").Value)
                End If
                rs_2.Close()

                ' Trim on both sides means "Apfel " and "Apfel" count as equal and produce no
                ' message line.
                If Trim(handelsname) <> Trim(handelsname_2) Then
                    meldung = meldung & "Handelsname Dalnerio: '" & handelsname & "' - Handelsname Verbandsdatenbank: '" & handelsname_2 & "'" & vbNewLine
                End If

                rs.MoveNext()
                i = i + 1
            Loop
        End If
        rs.Close()

        'Positivliste duenger abgleich
        svSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        svSQL = svSQL + " FROM (((BuchungMittel INNER JOIN"
        svSQL = svSQL + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        svSQL = svSQL + " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        svSQL = svSQL + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        svSQL = svSQL + " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '5' OR"
        svSQL = svSQL + " Mittel.Mittelart = '6' OR"
        svSQL = svSQL + " Mittel.Mittelart ='') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ")"
        svSQL = svSQL + " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        svSQL = svSQL + " ORDER BY Mittel.Bezeichnung"
        rs.Open(svSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                handelsname = ""
                handelsname = rs.Fields("bezeichnung").Value
                handelsname_2 = ""

                ' Here the key is handelsregisternr, matched against zulassungsnr, instead of
                ' mittelcodevb.
                rs_2.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & Replace(rs.Fields("handelsregisternr").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs_2.EOF And Not rs_2.BOF Then
                    handelsname_2 = IstNull(rs_2.Fields("handelsname").Value)
                Else
                    ' An unmatched product gets the text "Fehler" as its list name, so it shows up
                    ' in the message instead of passing silently as a blank could.
                    handelsname_2 = "Fehler"
                End If
                rs_2.Close()

                If Trim(handelsname) <> Trim(handelsname_2) Then
                    meldung = meldung & "Handelsname Dalnerio: '" & handelsname & "' - Handelsname Verbandsdatenbank: '" & handelsname_2 & "'" & vbNewLine
                End If

                rs.MoveNext()
                i = i + 1
            Loop
        End If
        rs.Close()

        ' Every appended line ends in vbNewLine after a non-empty text, so a non-blank meldung
        ' means at least one mismatch from either pass.
        If Not Trim(meldung) = "" Then
            meldung = "Folgende Produkte haben abweichende Handelsnamen: " & vbNewLine & meldung
            MsgBox(meldung, MsgBoxStyle.Critical, "Handelsnamenvergleich der eingesetzten Produkte")
        End If

        svSQL = ""
        ' An empty string from checkMittelzulassung skips the designer entirely.
        svSQL = checkMittelzulassung(chkKontrollGap.Checked, "")
        If Not svSQL = "" Then
            Dim rdr As OleDbDataReader = Nothing
            Try
                'Fill the listlabel object with the data in the recordset
                rdr = GetDaten(svSQL)
                LLSpritz.SetDataBinding(rdr)
                ' Design opens the layout file under sAppPath\reports for editing with live data
                ' instead of printing it.
                LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\mittelzulassungskontrolle.lst", False)
            Catch exp As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & exp.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the mengencheck contents for the date range and shows a preview of the grouped
    ''' result. If the grouped query is empty, only a message is shown.
    ''' </summary>
    Private Sub cmdEthrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEthrel.Click
        Dim sql_uebersicht As String = ""
        Dim sql_extra As String = ""
        Dim meldung As String = ""
        Dim rs_extra As New ADODB.Recordset
        Dim rs_even As New ADODB.Recordset
        Dim question As String

        ' The columns of this result are copied by name into mengencheck below, so renaming one
        ' there breaks the copy.
        sql_uebersicht = maxdosis_sql("wirkstoffeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)
        ' The smcode text restricts the count to MittelcodeVB '116' or '4560'. The same two values
        ' are filtered again numerically as ReferenzMittel when grouping.
        sql_extra = extra_sql("Ethrel", "", dtFilterVon.Value, dtFilterBis.Value, "(Mittel.MittelcodeVB = '116' or Mittel.MittelcodeVB = '4560')", 0, chkKontrollGap.Checked)
        ' Clearing first keeps rows from an earlier run of either report button out of the result.
        conn.Execute("delete from mengencheck")

        rs_extra.Open(sql_uebersicht, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs_extra.EOF And Not rs_extra.BOF Then
            ' The dynamic, optimistically locked recordset is updatable for AddNew. The source
            ' recordsets are opened forward-only.
            rs_even.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs_extra.EOF
                rs_even.AddNew() 'neuen datensatz anlegen
                rs_even.Fields("code").Value = rs_extra.Fields("code").Value
                ' Source and target names differ: pflanzdatum goes into Jahr, wirkmaxdosis into
                ' maxdosismittel, menge_einheit into wirkstoffmenge, and bezeichnung into
                ' wirkstoff.
                rs_even.Fields("Jahr").Value = rs_extra.Fields("pflanzdatum").Value
                rs_even.Fields("wiese").Value = rs_extra.Fields("wiesenname").Value
                rs_even.Fields("sorte").Value = rs_extra.Fields("sortenname").Value
                rs_even.Fields("handelsname").Value = rs_extra.Fields("handelsname").Value
                rs_even.Fields("flaeche").Value = rs_extra.Fields("flaeche").Value
                rs_even.Fields("maxdosismittel").Value = rs_extra.Fields("wirkmaxdosis").Value
                rs_even.Fields("einheit").Value = rs_extra.Fields("einheit").Value
                rs_even.Fields("gesamtmenge").Value = rs_extra.Fields("gesamtmenge").Value
                rs_even.Fields("menge_hl").Value = rs_extra.Fields("menge_hl").Value
                rs_even.Fields("hl").Value = rs_extra.Fields("hl").Value
                rs_even.Fields("wirkstoffmenge").Value = rs_extra.Fields("menge_einheit").Value
                rs_even.Fields("wirkstoff").Value = rs_extra.Fields("bezeichnung").Value
                rs_even.Fields("buchungsnr").Value = rs_extra.Fields("buchungsnr").Value
                rs_even.Fields("buchungsdatum").Value = rs_extra.Fields("buchungsdatum").Value
                rs_even.Fields("wirkstoffcode").Value = rs_extra.Fields("wirkstoffcode").Value
                ' The year comes from the global nWirtschaftsJahr, not from the source row.
                rs_even.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                ' referenzmittel is matched later without quotes, as a number, against Val of
                ' mittelcodevb.
                rs_even.Fields("referenzmittel").Value = rs_extra.Fields("mittelcodevb").Value
                rs_even.Update()
                rs_extra.MoveNext()
            Loop
            rs_even.Close()
        End If

        ' The same recordset object is reused for the count query, so it is closed before being
        ' reopened.
        rs_extra.Close()
        rs_extra.Open(sql_extra, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs_extra.EOF And Not rs_extra.BOF Then
            Do While Not rs_extra.EOF
                ' Each count row selects the mengencheck rows with the same section code and
                ' product. Val turns "116" into 116 and an empty code into 0.
                rs_even.Open("Select * from mengencheck where code = '" & Replace(rs_extra.Fields("code").Value & "", "'", "''") & "' and referenzmittel =" & Val(rs_extra.Fields("mittelcodevb").Value & ""), conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Every matched row gets the same konzentration. For example, three counted
                ' bookings of product 116 on section A set konzentration 3 on all of A's rows for
                ' 116.
                Do
                    rs_even.Fields("konzentration").Value = rs_extra.Fields("Mittelcount").Value
                    rs_even.Update()
                    rs_even.MoveNext()
                Loop While Not rs_even.EOF
                rs_even.Close()
                rs_extra.MoveNext()
            Loop
        End If
        rs_extra.Close()

        ' Produces one row per section, booking date, gesamtmenge and konzentration, with the
        ' number of ingredient rows as wirkstoffeinsatz. Rows for other products are dropped by
        ' the ReferenzMittel filter. For example, two ingredient rows for section A on one date
        ' give wirkstoffeinsatz 2.
        sql_uebersicht = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, flaeche, gesamtmenge, Buchungsdatum, konzentration, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        sql_uebersicht = sql_uebersicht & " FROM MengenCheck"
        sql_uebersicht = sql_uebersicht & " WHERE (ReferenzMittel = 116 or ReferenzMittel= 4560 )"
        sql_uebersicht = sql_uebersicht & " GROUP BY Code, Jahr, Wiese, Sorte, Handelsname, Buchungsdatum, flaeche, gesamtmenge, konzentration"
        sql_uebersicht = sql_uebersicht & " order by Handelsname"

        ' This open only tests whether the grouped query returns anything; the report reads the
        ' same SQL again through GetDaten.
        rs_extra.Open(sql_uebersicht, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs_extra.EOF And rs_extra.BOF Then
            ' With no rows there is nothing to preview, so only this message reaches the user.
            meldung = meldung & "Keine Überschreitungen bei Ethrel !"
            rs_extra.Close()
        Else
            rs_extra.Close()
            'GAP Ethrel
            Dim rdr As OleDbDataReader = Nothing
            Try
                'Fill the listlabel object with the data in the recordset
                rdr = GetDaten(sql_uebersicht)
                LLSpritz.SetDataBinding(rdr)
                ' Prints in preview mode with a wait box, parented to this form and titled like
                ' the message box.
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\ethreleinsatz.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Kontrolle Wirkstoffeinsätze", False, "")
            Catch exp As evrilix.ListLabel13.ListLabelException
                ' Unlike the design handlers, this message also carries the stack trace.
                MessageBox.Show("Information: " & exp.Message & vbNewLine & exp.StackTrace & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If

        If Not meldung = "" Then
            MsgBox(meldung, MsgBoxStyle.Information, "Kontrolle Wirkstoffeinsätze")
        End If
    End Sub

    ''' <summary>
    ''' Runs the same preparation as cmdEthrel_Click, but always opens ethreleinsatz.lst in the
    ''' designer, even when the grouped query has no rows. This lets the layout be edited without
    ''' data.
    ''' </summary>
    Private Sub cmdDesignEthrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignEthrel.Click
        Dim sql_uebersicht As String = ""
        Dim sql_extra As String = ""
        Dim meldung As String = ""
        Dim rs_extra As New ADODB.Recordset
        Dim rs_even As New ADODB.Recordset
        Dim question As String

        sql_uebersicht = maxdosis_sql("wirkstoffeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)
        sql_extra = extra_sql("Ethrel", "", dtFilterVon.Value, dtFilterBis.Value, "(Mittel.MittelcodeVB = '116' OR Mittel.MittelcodeVB = '4560')", 0, chkKontrollGap.Checked)
        ' Clearing here also discards what cmdEthrel_Click left in the table; each handler
        ' rebuilds it from scratch.
        conn.Execute("delete from mengencheck")

        rs_extra.Open(sql_uebersicht, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs_extra.EOF And Not rs_extra.BOF Then
            rs_even.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs_extra.EOF
                rs_even.AddNew() 'neuen datensatz anlegen
                rs_even.Fields("code").Value = rs_extra.Fields("code").Value
                rs_even.Fields("Jahr").Value = rs_extra.Fields("pflanzdatum").Value
                rs_even.Fields("wiese").Value = rs_extra.Fields("wiesenname").Value
                rs_even.Fields("sorte").Value = rs_extra.Fields("sortenname").Value
                rs_even.Fields("handelsname").Value = rs_extra.Fields("handelsname").Value
                rs_even.Fields("flaeche").Value = rs_extra.Fields("flaeche").Value
                rs_even.Fields("maxdosismittel").Value = rs_extra.Fields("wirkmaxdosis").Value
                rs_even.Fields("einheit").Value = rs_extra.Fields("einheit").Value
                rs_even.Fields("gesamtmenge").Value = rs_extra.Fields("gesamtmenge").Value
                rs_even.Fields("menge_hl").Value = rs_extra.Fields("menge_hl").Value
                rs_even.Fields("hl").Value = rs_extra.Fields("hl").Value
                rs_even.Fields("wirkstoffmenge").Value = rs_extra.Fields("menge_einheit").Value
                rs_even.Fields("wirkstoff").Value = rs_extra.Fields("bezeichnung").Value
                rs_even.Fields("buchungsnr").Value = rs_extra.Fields("buchungsnr").Value
                rs_even.Fields("buchungsdatum").Value = rs_extra.Fields("buchungsdatum").Value
                rs_even.Fields("wirkstoffcode").Value = rs_extra.Fields("wirkstoffcode").Value
                rs_even.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs_even.Fields("referenzmittel").Value = rs_extra.Fields("mittelcodevb").Value
                rs_even.Update()
                rs_extra.MoveNext()
            Loop
            rs_even.Close()
        End If

        rs_extra.Close()
        ' This step must follow the insert loop, because the konzentration update only finds rows
        ' already copied.
        rs_extra.Open(sql_extra, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs_extra.EOF And Not rs_extra.BOF Then
            Do While Not rs_extra.EOF
                rs_even.Open("Select * from mengencheck where code = '" & Replace(rs_extra.Fields("code").Value & "", "'", "''") & "' and referenzmittel =" & Val(rs_extra.Fields("mittelcodevb").Value & ""), conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do
                    rs_even.Fields("konzentration").Value = rs_extra.Fields("Mittelcount").Value
                    rs_even.Update()
                    rs_even.MoveNext()
                Loop While Not rs_even.EOF
                rs_even.Close()
                rs_extra.MoveNext()
            Loop
        End If
        rs_extra.Close()

        ' The grouping matches the preview handler, but there is no ORDER BY, so row order is
        ' whatever the database returns.
        sql_uebersicht = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, flaeche, gesamtmenge, Buchungsdatum, konzentration, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        sql_uebersicht = sql_uebersicht & " FROM MengenCheck"
        sql_uebersicht = sql_uebersicht & " WHERE (ReferenzMittel = 116 or ReferenzMittel = 4560)"
        sql_uebersicht = sql_uebersicht & " GROUP BY Code, Jahr, Wiese, Sorte, Handelsname, Buchungsdatum, flaeche, gesamtmenge, konzentration"

        'GAP Ethrel
        Dim rdr As OleDbDataReader = Nothing
        Try
            'Fill the listlabel object with the data in the recordset
            rdr = GetDaten(sql_uebersicht)
            LLSpritz.SetDataBinding(rdr)
            ' On a report-component error the reader is still closed in Finally, and the table
            ' keeps this run's rows until the next clear.
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\ethreleinsatz.lst", False)
        Catch exp As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & exp.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Counts the uses of the products in smcode (a condition on Mittel) per field section in the
    ''' current year and the date range, as Mittelcount beside Code and MittelcodeVB. The arguments
    ''' follow maxdosis_sql; status, swabcode and buchnr are not used by this count.
    ''' </summary>
    Private Function extra_sql(status As String, swabcode As String, fvon As Date, fbis As Date, smcode As String, buchnr As Integer, gap As Boolean) As String
        Dim sql As String

        ' The query counts joined rows per group. A booking that lists section A and product 116
        ' adds one to the group (A, 116), and a second section on the same booking adds one to
        ' that section's group.
        sql = "SELECT Wiesenabschnitte.Code, Mittel.MittelcodeVB, COUNT(Buchung.Buchungsnr) AS Mittelcount"
        sql = sql & " FROM ((((Buchung INNER JOIN"
        sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) INNER JOIN"
        sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code)"
        ' When sAccess is 1, the query uses datevalue on the date text produced by VB's default
        ' conversion. Otherwise it uses CONVERT style 104, which reads dd.mm.yyyy text, so
        ' IstFormatDate's output has to be in that form. BETWEEN includes both end dates.
        If sAccess = 1 Then
            ' smcode is appended verbatim after AND, so it must be a complete condition, such as
            ' the parenthesised OR the callers pass.
            sql = sql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) AND " & smcode
        Else
            sql = sql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) AND " & smcode
        End If
        ' Grouping by MittelcodeVB means two Mittel codes sharing one MittelcodeVB are counted
        ' together for a section.
        sql = sql & " GROUP BY Wiesenabschnitte.Code, Mittel.MittelcodeVB"
        Return sql
    End Function

End Class
