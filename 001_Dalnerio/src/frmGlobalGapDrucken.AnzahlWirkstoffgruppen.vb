' Three button handlers each rebuild the scratch table mengencheck from a query that maxdosis_sql
' builds for the chosen date range and the chkKontrollGap setting. Each then binds a grouping
' query over that table to LLSpritz, either as a print preview or in the layout designer. Every
' handler empties mengencheck first, so the table only ever holds the latest run, and the copy
' loop must finish before the grouping query reads it. The report data is read through GetDaten as
' an OleDb reader; the ADODB recordsets only fill the table and test whether it holds rows.
Imports ADODB
Imports evrilix.ListLabel13


Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts the uses of each active-substance group per code, year, meadow and variety, and shows
    ''' the list as a print preview, or a message when nothing is found.
    ''' </summary>
    Private Sub cmdAnzahlWirkstoffgruppeneinsaetze_Click(sender As Object, e As EventArgs) Handles cmdAnzahlWirkstoffgruppeneinsaetze.Click

        Dim strSql As String = ""
        Dim strSql2 As String = ""
        Dim rs As Recordset
        Dim rs2 As Recordset
        rs = New Recordset
        rs2 = New Recordset

        ' The first argument picks the query variant; this one yields one row per booking, with
        ' its substance group and Einsatzbeschr.
        strSql = maxdosis_sql("wirkstoffgruppeeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        ' Clears the rows of any earlier run, from any of the three handlers, so they are not
        ' counted again below.
        conn.Execute("delete from mengencheck")

        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' With an empty source the table stays empty, the grouping query returns no rows, and the
        ' message further down is shown.
        If Not rs.EOF And Not rs.BOF Then

            ' A dynamic, optimistic cursor is needed so that AddNew and Update can append rows.
            rs2.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                rs2.AddNew()

                rs2.Fields("code").Value = rs.Fields("code").Value
                ' Jahr takes the planting date, and the grouping below keys on this value.
                rs2.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs2.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs2.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs2.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs2.Fields("flaeche").Value = rs.Fields("flaeche").Value
                ' The maxdosismittel column carries the Einsatzbeschr text here, not a dose, and
                ' it is part of the grouping key.
                rs2.Fields("maxdosismittel").Value = rs.Fields("Einsatzbeschr").Value
                rs2.Fields("einheit").Value = rs.Fields("einheit").Value
                ' The quantity columns are set to zero because this report only counts uses.
                rs2.Fields("gesamtmenge").Value = 0
                rs2.Fields("menge_hl").Value = 0
                rs2.Fields("hl").Value = 0
                rs2.Fields("wirkstoffmenge").Value = 0
                rs2.Fields("wirkstoff").Value = rs.Fields("wirkstoffgruppe").Value
                rs2.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs2.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                rs2.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffgruppecode").Value
                ' Every copied row is stamped with the same nWirtschaftsJahr value.
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

                rs2.Update()

                rs.MoveNext()
            Loop
            rs2.Close()

        End If
        rs.Close()


        ' Example: three bookings that share code, Jahr, Wiese, Sorte, group, maxdosismittel and
        ' group code give one row with wirkstoffeinsatz 3; a different Einsatzbeschr would split
        ' them into two rows.
        strSql = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz, wirkstoff, maxdosismittel, wirkstoffcode"
        strSql = strSql & " FROM MengenCheck" & _
        " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff, maxdosismittel, wirkstoffcode" & _
        " ORDER BY Wiese, Sorte, Jahr, wirkstoff"

        ' The recordset only tests for rows; the report itself reads the same query again through
        ' GetDaten.
        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then

            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strSql)
                LLSpritz.SetDataBinding(rdr)
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\wirkstoffgruppeneinsatzalles.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Kontrolle Wirkstoffgruppeneinsätze", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                ' Only ListLabel exceptions are caught; any other error propagates out of the
                ' handler.
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' The reader is closed whether printing succeeded or threw.
                If rdr IsNot Nothing Then rdr.Close()
            End Try

        Else
            MsgBox("Es wurden keine Wirkstoffgruppeneinsätze gefunden !", MsgBoxStyle.Information, "Wirkstoffgruppeneinsätze")
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Runs the same pipeline as the preview handler but opens the layout designer; when no rows
    ''' exist the designer is not opened and no message is shown.
    ''' </summary>
    Private Sub cmdDesignWirkstoffgruppeneinsaetze_Click(sender As Object, e As EventArgs) Handles cmdDesignWirkstoffgruppeneinsaetze.Click
        'Grundlage ist dieselbe Abfrage wie bei der Kontrollliste
        Dim strSql As String = ""
        Dim strSql2 As String = ""
        Dim rs As Recordset
        Dim rs2 As Recordset
        rs = New Recordset
        rs2 = New Recordset

        strSql = maxdosis_sql("wirkstoffgruppeeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        conn.Execute("delete from mengencheck")

        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then

            rs2.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                rs2.AddNew()

                rs2.Fields("code").Value = rs.Fields("code").Value
                rs2.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs2.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs2.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs2.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs2.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs2.Fields("maxdosismittel").Value = rs.Fields("Einsatzbeschr").Value
                rs2.Fields("einheit").Value = rs.Fields("einheit").Value
                rs2.Fields("gesamtmenge").Value = 0
                rs2.Fields("menge_hl").Value = 0
                rs2.Fields("hl").Value = 0
                rs2.Fields("wirkstoffmenge").Value = 0
                rs2.Fields("wirkstoff").Value = rs.Fields("wirkstoffgruppe").Value
                rs2.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs2.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                rs2.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffgruppecode").Value
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

                rs2.Update()

                rs.MoveNext()
            Loop
            rs2.Close()

        End If
        rs.Close()


        strSql = "SELECT Code, Jahr, Wiese, Sorte, COUNT(wirkstoffcode) AS wirkstoffeinsatz, wirkstoff, maxdosismittel, wirkstoffcode"
        strSql = strSql & " FROM MengenCheck" & _
        " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff, maxdosismittel, wirkstoffcode" & _
        " ORDER BY Wiese, Sorte, Jahr, wirkstoff"

        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then


            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(strSql)
                LLSpritz.SetDataBinding(rdr)
                ' Design opens the .lst layout with the bound reader as its data source, so the
                ' field list matches the grouping query.
                LLSpritz.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\wirkstoffgruppeneinsatzalles.lst", False)
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If

        rs.Close()
    End Sub

    ''' <summary>
    ''' Copies dose data per active substance, brings milli units down to litre or kilogram scale,
    ''' and opens the herbicide layout in the designer with per-hectare sums.
    ''' </summary>
    Private Sub cmdDesignEinsatzHerbizide_Click(sender As Object, e As EventArgs) Handles cmdDesignEinsatzHerbizide.Click
        'speichern in neue Tabelle ,danach Datasource und Design
        Dim strSql As String = ""
        Dim strSql2 As String = ""
        Dim rs As Recordset
        Dim rs2 As Recordset
        rs = New Recordset
        rs2 = New Recordset

        ' This variant of the query supplies maxdosis, referenz, the quantities and the substance
        ' maximum wirkmaxdosis.
        strSql = maxdosis_sql("wirkstoffmaxdosis", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        conn.Execute("delete from mengencheck")

        rs.Open(strSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then

            rs2.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                rs2.AddNew()

                rs2.Fields("code").Value = rs.Fields("code").Value
                rs2.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs2.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs2.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs2.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs2.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs2.Fields("maxdosismittel").Value = rs.Fields("maxdosis").Value
                rs2.Fields("referenzmittel").Value = rs.Fields("referenz").Value
                rs2.Fields("einheit").Value = rs.Fields("einheit").Value
                rs2.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs2.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs2.Fields("hl").Value = rs.Fields("hl").Value
                rs2.Fields("wirkstoffmenge").Value = rs.Fields("menge_einheit").Value
                rs2.Fields("wirkstoff").Value = rs.Fields("bezeichnung").Value
                rs2.Fields("wirkstoffcode").Value = rs.Fields("wirkstoffnr").Value
                rs2.Fields("wirkreferenz").Value = rs.Fields("wirkreferenz").Value
                ' When the unit starts with L or K, wirkmaxdosis is divided by 1000; for example,
                ' 500 with unit "kg" is stored as 0.5. Other units keep the raw value here.
                If UCase(Mid(rs.Fields("einheit").Value, 1, 1)) = "L" Or UCase(Mid(rs.Fields("einheit").Value, 1, 1)) = "K" Then
                    rs2.Fields("maxdosiswirkstoff").Value = rs.Fields("wirkmaxdosis").Value / 1000
                Else
                    rs2.Fields("maxdosiswirkstoff").Value = rs.Fields("wirkmaxdosis").Value
                End If
                rs2.Update()

                rs.MoveNext()

            Loop

            rs2.Close()

        End If
        rs.Close()

        ' A second pass over the whole table runs even when the first query returned nothing.
        rs2.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While Not rs2.EOF
            ' When the unit starts with M or G, three quantities are divided by 1000; for example,
            ' gesamtmenge 2500 with "ml" becomes 2.5. For these units maxdosiswirkstoff was not
            ' divided in the first pass, so it is divided only once.
            If UCase(Mid(rs2.Fields("einheit").Value, 1, 1)) = "M" Or UCase(Mid(rs2.Fields("einheit").Value, 1, 1)) = "G" Then
                rs2.Fields("Menge_hl").Value = rs2.Fields("Menge_hl").Value / 1000
                rs2.Fields("maxdosiswirkstoff").Value = rs2.Fields("maxdosiswirkstoff").Value / 1000
                rs2.Fields("gesamtmenge").Value = rs2.Fields("gesamtmenge").Value / 1000
            End If

            ' Update is called on every row, even when nothing was changed.
            rs2.Update()

            rs2.MoveNext()
        Loop
        rs2.Close()

        'neue Datasource falls Gesamtmenge negativ, Einheiten g oder ml entsprechen in Kg und l umgerechnet werden
        strSql = "SELECT MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff, "
        ' Example: Menge_hl 0.5, hl 4 and Flaeche 5000 give 0.5 × 4 / 5000 × 10000 = 4, and
        ' wirkstoffmenge 20 then gives 4 × 20 / 100 = 0.8.
        strSql = strSql & " SUM(MengenCheck.Menge_hl * MengenCheck.hl / MengenCheck.Flaeche * 10000 * MengenCheck.wirkstoffmenge / 100) AS Wirkreferenz, "
        ' GesamtmengeHA scales each row's total by 10000 / Flaeche before summing; Flaeche is also
        ' a grouping key, so each group has a single area.
        strSql = strSql & " SUM(MengenCheck.Gesamtmenge) AS Gesamtmenge, SUM(MengenCheck.Gesamtmenge / MengenCheck.Flaeche * 10000) AS GesamtmengeHA, "
        ' The substance maximum comes from Wirkstoffe, not from the copied column, and it is
        ' repeated in GROUP BY because it is not aggregated.
        strSql = strSql & " Wirkstoffe.MaxDosis / 1000 AS MaxWirkstoffDosis"
        ' The inner join drops any mengencheck row whose wirkstoffcode has no matching
        ' Wirkstoffe.Code.
        strSql = strSql & " FROM (MengenCheck INNER JOIN" & _
                  " Wirkstoffe ON MengenCheck.wirkstoffcode = Wirkstoffe.Code)"
        strSql = strSql & " GROUP BY MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff, " & _
                 " Wirkstoffe.MaxDosis / 1000"
        strSql = strSql & " ORDER BY MengenCheck.Code"
        ' Unlike the other two handlers, there is no row check here, so the designer opens even
        ' when the table is empty.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\einsatzherbizide.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            ' The message shows only the exception text, without the stack trace.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try


    End Sub


End Class
