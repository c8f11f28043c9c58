' Fills the scratch table mengencheck from a source query and hands it to the report component
' LLSpritz, which either opens a layout in the designer or shows a print preview. All four click
' handlers follow the same order. Each asks maxdosis_sql for a source query, filtered by
' dtFilterVon, dtFilterBis and chkKontrollGap, and empties mengencheck. It then copies the source
' rows in one by one, runs a report query over mengencheck through GetDaten and binds the reader.
' Because every handler empties the table first, a report only sees the rows of the most recent
' fill.
Option Strict Off
Option Explicit On
Imports ADODB

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Designvorlagen definieren"

    '30.04.2018
    Private Sub cmdDesignMaxDosisMittelBruehe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignMaxDosisMittelBruehe.Click
        ' Rebuilds mengencheck from the mittelmaxdosisbruehe query and opens
        ' maxdosiskontrollemittelbruehe.lst in the designer, bound to the rows whose reference
        ' value exceeds the stored maximum.
        Dim rs, rs1 As Recordset
        Dim sql As String
        Dim text As String

        sql = ""
        text = ""
        rs = New Recordset
        rs1 = New Recordset

        ' The first argument picks which source query maxdosis_sql builds; the two date pickers
        ' and the check box are passed along as its filters.
        sql = maxdosis_sql("mittelmaxdosisbruehe",, dtFilterVon.Value, dtFilterBis.Value, , , chkKontrollGap.Checked)

        ' Clearing the table before filling it keeps rows from an earlier run, or from another of
        ' these handlers, out of the report.
        conn.Execute("delete from mengencheck")
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' Both flags false means at least one row; on an empty result mengencheck stays empty and
        ' the designer below still opens, just without data.
        If (Not rs.EOF) And (Not rs.BOF) Then
            ' A dynamic, optimistically locked recordset over the whole table is opened only to
            ' append rows with AddNew and Update.
            rs1.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs1.AddNew()
                rs1.Fields("code").Value = rs.Fields("code").Value
                ' Target and source names differ here: Jahr takes pflanzdatum, wiese and sorte
                ' take wiesenname and sortenname, and referenzmittel below takes referenz.
                rs1.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs1.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs1.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs1.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs1.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs1.Fields("einheit").Value = rs.Fields("einheit").Value
                rs1.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs1.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs1.Fields("hl").Value = rs.Fields("hl").Value
                rs1.Fields("referenzmittel").Value = rs.Fields("referenz").Value
                rs1.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs1.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                ' A unit starting with L or K, in either case, divides the maximum by 1000. For
                ' example, einheit "kg" with maxdosisbruehe 1500 stores 1.5, while any other unit
                ' stores 1500 unchanged.
                If UCase(Mid(rs.Fields("einheit").Value, 1, 1)) = "L" Or UCase(Mid(rs.Fields("einheit").Value, 1, 1)) = "K" Then
                    rs1.Fields("maxdosismittel").Value = rs.Fields("maxdosisbruehe").Value / 1000
                Else
                    rs1.Fields("maxdosismittel").Value = rs.Fields("maxdosisbruehe").Value
                End If
                ' Update writes each appended row before the source cursor moves on.
                rs1.Update()
                rs.MoveNext()
            Loop

            rs1.Close()
        End If

        rs.Close()

        Dim Strsql As String
        Strsql = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, MaxDosisMittel, Flaeche, Buchungsnr, Buchungsdatum, ReferenzMittel, Einheit, Gesamtmenge, Menge_hl, hl"
        Strsql = Strsql & " FROM MengenCheck"
        ' Only rows whose reference value is larger than the maximum reach the report, so it lists
        ' exceedances only.
        Strsql = Strsql & " WHERE(ReferenzMittel > MaxDosisMittel)"


        ' Declared outside Try so the Finally block can close the reader even when binding or the
        ' designer throws.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(Strsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrollemittelbruehe.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            ' Only exceptions of the report component are caught and shown; anything else leaves
            ' the handler. Return still runs the Finally block.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    '9.2.2016
    Private Sub cmdEinsatzWirkstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinsatzWirkstoffe.Click
        ' Fills mengencheck from the wirkstoffeinsatzsum query, then either previews
        ' wirkstoffeeinsatz.lst with counts per Code, Jahr, Wiese and Sorte or shows a message
        ' when nothing matches.
        Dim rs, rs1 As Recordset
        Dim sql As String
        Dim text As String


        sql = ""
        text = ""
        rs = New Recordset
        rs1 = New Recordset

        sql = maxdosis_sql("wirkstoffeinsatzsum",, dtFilterVon.Value, dtFilterBis.Value, , , chkKontrollGap.Checked)

        conn.Execute("delete from mengencheck")
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (Not rs.EOF) And (Not rs.BOF) Then
            rs1.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs1.AddNew()
                rs1.Fields("code").Value = rs.Fields("code").Value
                rs1.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs1.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs1.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs1.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs1.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs1.Fields("maxdosismittel").Value = rs.Fields("wirkmaxdosis").Value
                rs1.Fields("einheit").Value = rs.Fields("einheit").Value
                rs1.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs1.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs1.Fields("hl").Value = rs.Fields("hl").Value
                rs1.Fields("wirkstoffmenge").Value = rs.Fields("menge_einheit").Value
                rs1.Fields("wirkstoff").Value = rs.Fields("bezeichnung").Value
                rs1.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs1.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                rs1.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffcode").Value
                ' Every row is stamped with the current value of the form-level nWirtschaftsJahr
                ' rather than a source column.
                rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                ' referenzmittel is written only when mittelcodevb differs from "XXX"; otherwise
                ' it is left unset on the new row.
                If rs.Fields("mittelcodevb").Value <> "XXX" Then rs1.Fields("referenzmittel").Value = rs.Fields("mittelcodevb").Value
                rs1.Update()
                rs.MoveNext()
            Loop

            rs1.Close()
        End If

        rs.Close()

        Dim Strsql As String
        ' Counts rows per Code, Jahr, Wiese and Sorte, limited to wirkstoffcode 2486 or 2546. For
        ' example, three such rows sharing all four values give one line with wirkstoffeinsatz 3.
        Strsql = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        Strsql = Strsql & " FROM MengenCheck"
        Strsql = Strsql & " WHERE (wirkstoffcode = '2486' OR"
        Strsql = Strsql & " wirkstoffcode = '2546')"
        Strsql = Strsql & " GROUP BY Code, Jahr, Wiese, Sorte"
        ' The report query is first run through ADO only to test whether it yields any group,
        ' reusing the closed rs object.
        rs.Open(Strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' No group means neither code occurs in mengencheck; the message text is built here and
        ' shown at the end of the method.
        If rs.EOF And rs.BOF Then
            text = text & "Keine Überschreitungen der Wirkstoffeinsätze !"
            rs.Close()
        Else
            ' rs is closed before the same query is run again through GetDaten for the report.
            rs.Close()
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(Strsql)
                LLSpritz.SetDataBinding(rdr)
                ' Preview mode shows the report on screen under the given title instead of sending
                ' it straight to a printer.
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wirkstoffeeinsatz.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Kontrolle Wirkstoffeinsätze", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                ' Unlike the design handlers, this message also includes the stack trace.
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            ' Leaving here after the preview means the message check below only runs on the empty
            ' path.
            Exit Sub
        End If


        ' text is still empty unless the empty-result branch filled it.
        If text <> "" Then
            MsgBox(text, MsgBoxStyle.Information, "Kontrolle Wirkstoffeinsätze")
        End If
    End Sub

    ''' <summary>
    ''' Performs the same fill as cmdEinsatzWirkstoffe_Click, except that referenzmittel is never
    ''' written. It then opens wirkstoffeeinsatz.lst in the designer with the same count query,
    ''' without checking first whether that query returns rows.
    ''' </summary>
    Private Sub cmdDesignWirkstoffeinsatz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignWirkstoffeinsatz.Click
        Dim rs, rs1 As Recordset
        Dim sql As String
        Dim text As String

        sql = ""
        text = ""
        rs = New Recordset
        rs1 = New Recordset

        sql = maxdosis_sql("wirkstoffeinsatzsum",, dtFilterVon.Value, dtFilterBis.Value, , , chkKontrollGap.Checked)

        ' Same clear-then-fill order as the other handlers; the designer works on whatever
        ' mengencheck holds after this loop.
        conn.Execute("delete from mengencheck")
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (Not rs.EOF) And (Not rs.BOF) Then
            rs1.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs1.AddNew()
                rs1.Fields("code").Value = rs.Fields("code").Value
                rs1.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs1.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs1.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs1.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs1.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs1.Fields("maxdosismittel").Value = rs.Fields("wirkmaxdosis").Value
                rs1.Fields("einheit").Value = rs.Fields("einheit").Value
                rs1.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs1.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs1.Fields("hl").Value = rs.Fields("hl").Value
                rs1.Fields("wirkstoffmenge").Value = rs.Fields("menge_einheit").Value
                rs1.Fields("wirkstoff").Value = rs.Fields("bezeichnung").Value
                rs1.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs1.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                rs1.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffcode").Value
                rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs1.Update()
                rs.MoveNext()
            Loop

            ' rs1 is closed before the report query runs, so every appended row has been written
            ' through Update by then.
            rs1.Close()
        End If

        rs.Close()

        Dim Strsql As String
        ' Kept identical to the query in cmdEinsatzWirkstoffe_Click, since both bind the same
        ' layout file, which is designed here and previewed there.
        Strsql = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        Strsql = Strsql & " FROM MengenCheck"
        Strsql = Strsql & " WHERE (wirkstoffcode = '2486' OR"
        Strsql = Strsql & " wirkstoffcode = '2546')"
        Strsql = Strsql & " GROUP BY Code, Jahr, Wiese, Sorte"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(Strsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wirkstoffeeinsatz.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same fill as cmdDesignWirkstoffeinsatz_Click, but the report query has no
    ''' wirkstoffcode filter and also groups by wirkstoff and handelsname. It opens
    ''' wirkstoffeeinsatzalles.lst in the designer.
    ''' </summary>
    Private Sub cmdDesignWirkstoffeinsaetze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignWirkstoffeinsaetze.Click
        Dim rs, rs1 As Recordset
        Dim sql As String
        Dim text As String

        sql = ""
        text = ""
        rs = New Recordset
        rs1 = New Recordset

        sql = maxdosis_sql("wirkstoffeinsatzsum",, dtFilterVon.Value, dtFilterBis.Value, , , chkKontrollGap.Checked)

        conn.Execute("delete from mengencheck")
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (Not rs.EOF) And (Not rs.BOF) Then
            rs1.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs1.AddNew()
                rs1.Fields("code").Value = rs.Fields("code").Value
                rs1.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs1.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs1.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs1.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs1.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs1.Fields("maxdosismittel").Value = rs.Fields("wirkmaxdosis").Value
                rs1.Fields("einheit").Value = rs.Fields("einheit").Value
                rs1.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs1.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs1.Fields("hl").Value = rs.Fields("hl").Value
                rs1.Fields("wirkstoffmenge").Value = rs.Fields("menge_einheit").Value
                rs1.Fields("wirkstoff").Value = rs.Fields("bezeichnung").Value
                rs1.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs1.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                rs1.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffcode").Value
                ' As in the other handlers, the year stamp comes from nWirtschaftsJahr, so it
                ' reflects the form state at the moment of the click.
                rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs1.Update()
                rs.MoveNext()
            Loop

            rs1.Close()
        End If

        rs.Close()

        Dim Strsql As String
        ' Grouping also by wirkstoff and handelsname splits each Code, Jahr, Wiese and Sorte
        ' combination into one line per pair. For example, two rows sharing all six values give
        ' one line with wirkstoffeinsatz 2.
        Strsql = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz, wirkstoff, handelsname"
        Strsql = Strsql & " FROM MengenCheck"
        Strsql = Strsql & " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff, handelsname"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(Strsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wirkstoffeeinsatzalles.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            ' Closes the reader whether the designer returned normally or threw.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

#End Region
End Class
