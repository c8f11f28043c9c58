' Drives the graph reports on the evaluation form. Three grid click handlers toggle a -1/0 mark in
' column 2 and copy those marks into row selection. The two delivery-note handlers read that
' selection back and build four parenthesised OR filters for GetSqlGrafikLieferscheine. The
' person, machine and Mittel handlers each build a fixed grouped query for the fiscal year in Wnr.
' Every report handler passes its SQL to GetDaten, binds the returned OleDbDataReader with
' LL.SetDataBinding, opens a .lst file under sAppPath\reports through LL.Print or LL.Design, and
' closes the reader in Finally.
Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

#Region "Grid Sortierungen"

    ''' <summary>
    ''' Flips the mark of the clicked row in the section grid: -1 becomes 0, and any other value
    ''' becomes -1. SelectionSave then resets selection on every data row, so after a click the
    ''' selection matches column 2 exactly.
    ''' </summary>
    Private Sub grdLieferscheineWiesenab_Click(sender As System.Object, e As System.EventArgs) Handles grdLieferscheineWiesenab.Click
        ' Row below 1 is the header row or no current row, so header clicks change nothing.
        If grdLieferscheineWiesenab.Row < 1 Then Exit Sub
        If grdLieferscheineWiesenab(grdLieferscheineWiesenab.Row, 2) = -1 Then
            grdLieferscheineWiesenab(grdLieferscheineWiesenab.Row, 2) = 0 'deaktivieren
            SelectionSave(grdLieferscheineWiesenab)
        Else
            grdLieferscheineWiesenab(grdLieferscheineWiesenab.Row, 2) = -1
            SelectionSave(grdLieferscheineWiesenab)
        End If
    End Sub
    ''' <summary>
    ''' Same toggle for the meadow grid. The report handlers read Rows(i).Selected, not column 2, so
    ''' the SelectionSave call after each change is what lets the click reach the filter.
    ''' </summary>
    Private Sub grdLieferscheineWiesen_Click(sender As System.Object, e As System.EventArgs) Handles grdLieferscheineWiesen.Click
        If grdLieferscheineWiesen.Row < 1 Then Exit Sub
        If grdLieferscheineWiesen(grdLieferscheineWiesen.Row, 2) = -1 Then
            grdLieferscheineWiesen(grdLieferscheineWiesen.Row, 2) = 0 'deaktivieren
            SelectionSave(grdLieferscheineWiesen)
        Else
            grdLieferscheineWiesen(grdLieferscheineWiesen.Row, 2) = -1
            SelectionSave(grdLieferscheineWiesen)
        End If
    End Sub
    ''' <summary>
    ''' Same toggle for the variety grid; its selection feeds the Sortencode equality filter.
    ''' </summary>
    Private Sub grdLieferscheineSorten_Click(sender As System.Object, e As System.EventArgs) Handles grdLieferscheineSorten.Click
        If grdLieferscheineSorten.Row < 1 Then Exit Sub
        If grdLieferscheineSorten(grdLieferscheineSorten.Row, 2) = -1 Then
            grdLieferscheineSorten(grdLieferscheineSorten.Row, 2) = 0 'deaktivieren
            SelectionSave(grdLieferscheineSorten)
        Else
            grdLieferscheineSorten(grdLieferscheineSorten.Row, 2) = -1
            SelectionSave(grdLieferscheineSorten)
        End If
    End Sub

    ''' <summary>
    ''' Selects exactly the data rows whose mark in column 2 is -1; the queries read the selection.
    ''' </summary>
    Private Sub SelectionSave(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer
        ' Row 0 is the header and is left alone. A data row is selected only if its cell equals
        ' -1, so 0, an empty cell or any other value clears the selection.
        For i = 1 To grd.Rows.Count - 1
            If grd(i, 2) = -1 Then
                grd.Rows(i).Selected = True
            Else
                grd.Rows(i).Selected = False
            End If
        Next
    End Sub

#End Region
    ''' <summary>
    ''' Builds one filter per grid (section, meadow, variety, quality) from the selected rows,
    ''' combines them into the query from GetSqlGrafikLieferscheine, and hands the reader to
    ''' LL.Print with LlPrintMode.Preview. The same filter code is repeated in
    ''' cmdLFDesignGrafik_Click, so any change must be made in both places.
    ''' </summary>
    Private Sub cmdPreviewPrintGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdPreviewPrintGrafik.Click
        ' Each seed matches everything through LIKE '%'. It also acts as a marker: if the string
        ' still equals the seed after the loop, no row was selected and the match-all filter
        ' stays.
        Dim sWiesenabschnittsql As String = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim sWiesensql As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim sSortensql As String = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Dim sQualitaetensql As String = "(Lieferscheine.Qualitaet LIKE '%')"
        Dim sGrafik As String = ""
        Dim sDaten As String = ""
        Dim i As Integer = 1
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        ' Looks at every data row, so several selected rows give several OR terms. Column 0 holds
        ' the code that is compared.
        For i = 1 To grdLieferscheineWiesenab.Rows.Count - 1
            If grdLieferscheineWiesenab.Rows(i).Selected = True Then
                ' Doubling single quotes keeps a code that contains ' inside its SQL literal. Each
                ' term ends with " OR ", which the trim below removes.
                sWiesenabschnittsql = sWiesenabschnittsql & "LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(Convert.ToString(grdLieferscheineWiesenab(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sWiesenabschnittsql <> "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            ' The seed is 59 characters long, so Mid starting at 60 skips it, and the length minus
            ' 63 also drops the final 4-character " OR ". For example, seed plus "X LIKE 'A' OR "
            ' becomes "X LIKE 'A'", and the next line wraps it in parentheses.
            sWiesenabschnittsql = Mid(sWiesenabschnittsql, 60, sWiesenabschnittsql.Length - 63)
            sWiesenabschnittsql = "(" & sWiesenabschnittsql & ")"
        End If

        For i = 1 To grdLieferscheineWiesen.Rows.Count - 1
            If grdLieferscheineWiesen.Rows(i).Selected = True Then
                sWiesensql = sWiesensql & "Wiesenabschnitte.WiesenCode LIKE '" & Replace(Convert.ToString(grdLieferscheineWiesen(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sWiesensql <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            ' The meadow seed is 38 characters, so the slice starts at 39 and length minus 42
            ' drops the seed and the trailing " OR ". Codes A and B give
            ' "(Wiesenabschnitte.WiesenCode LIKE 'A' OR Wiesenabschnitte.WiesenCode LIKE 'B')".
            sWiesensql = Mid(sWiesensql, 39, sWiesensql.Length - 42)
            sWiesensql = "(" & sWiesensql & ")"
        End If

        For i = 1 To grdLieferscheineSorten.Rows.Count - 1
            If grdLieferscheineSorten.Rows(i).Selected = True Then
                ' Variety terms use = instead of LIKE, so the code must match exactly. The seed is
                ' still the LIKE '%' text, which is what the trim offsets are measured against.
                sSortensql = sSortensql & "Wiesenabschnitte.Sortencode = '" & Replace(Convert.ToString(grdLieferscheineSorten(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sSortensql <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            ' The variety seed is also 38 characters, because Sortencode and WiesenCode have the
            ' same length, so 39 and 42 match the meadow case.
            sSortensql = Mid(sSortensql, 39, sSortensql.Length - 42)
            sSortensql = "(" & sSortensql & ")"
        End If

        For i = 1 To grdLieferscheineQuali.Rows.Count - 1
            If grdLieferscheineQuali.Rows(i).Selected = True Then
                sQualitaetensql = sQualitaetensql & "Lieferscheine.Qualitaet = '" & Replace(Convert.ToString(grdLieferscheineQuali(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sQualitaetensql <> "(Lieferscheine.Qualitaet LIKE '%')" Then
            ' The quality seed is 34 characters, so the slice starts at 35 and length minus 38
            ' removes the seed and the trailing " OR ".
            sQualitaetensql = Mid(sQualitaetensql, 35, sQualitaetensql.Length - 38)
            sQualitaetensql = "(" & sQualitaetensql & ")"
        End If

        ' Selecting row 1 overrides any other picks in the same grid and restores match-all.
        If grdLieferscheineWiesen.Rows(1).Selected = True Then sWiesensql = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        ' Runs after the trimming, so a selected row 1 throws away everything built for that grid,
        ' even if other rows are selected too.
        If grdLieferscheineWiesenab.Rows(1).Selected = True Then sWiesenabschnittsql = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdLieferscheineSorten.Rows(1).Selected = True Then sSortensql = "(Wiesenabschnitte.Sortencode LIKE '%')"
        If grdLieferscheineQuali.Rows(1).Selected = True Then sQualitaetensql = "(Lieferscheine.Qualitaet LIKE '%')"
        ' Each part is already in parentheses, so AND joins whole OR groups. For example, "(V1 OR
        ' V2) AND (S1)" cannot be regrouped as "V1 OR (V2 AND S1)".
        sGrafik = sSortensql & " AND " & sWiesenabschnittsql
        ' The variety and section filters go in together as the first argument, then the meadow and
        ' quality filters. The date range is not an argument; it sits in dStartdate and dEnddate,
        ' set above.
        sDaten = GetSqlGrafikLieferscheine(sGrafik, sWiesensql, sQualitaetensql)
        ' sBitteWarten is set before ShowDialog opens frmBitteWarten.
        sBitteWarten = "Bitte haben Sie einen Moment Geduld ! " & vbCrLf & "Die Daten für Ihre Auswertung werden gerade bereitgestellt !"
        ' ShowDialog is modal, so GetDaten below runs only after that dialog has closed.
        frmBitteWarten.ShowDialog()


        ' Declared outside Try so Finally can close the reader. The reader stays Nothing if
        ' GetDaten throws.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sDaten)
            LL.SetDataBinding(rdr)
            ' Uses the report file AuswertungenLieferscheineGrafik.lst, the same one
            ' cmdLFDesignGrafik_Click opens in Design, so a layout saved there is what this
            ' preview uses.
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGrafik.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Grafische Auswertungen Lieferschein", True, "")

        Catch ex As evrilix.ListLabel13.ListLabelException
            ' Only ListLabelException is caught and shown as information. Any other exception,
            ' including one from GetDaten, leaves the handler after Finally has run.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Closes the reader whether printing succeeded or failed, so the reader never outlives
            ' the handler.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same four filters and query as cmdPreviewPrintGrafik_Click and shows the same
    ''' wait dialog. It then calls LL.Design on the same .lst file, with "Test" as the title.
    ''' </summary>
    Private Sub cmdLFDesignGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdLFDesignGrafik.Click
        Dim sWiesenabschnittsql As String = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim sWiesensql As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim sSortensql As String = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Dim sQualitaetensql As String = "(Lieferscheine.Qualitaet LIKE '%')"
        Dim sGrafik As String = ""
        Dim sDaten As String = ""
        Dim i As Integer = 1
        ' Both dates are set before GetSqlGrafikLieferscheine is called, exactly as in the preview
        ' handler.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        For i = 1 To grdLieferscheineWiesenab.Rows.Count - 1
            If grdLieferscheineWiesenab.Rows(i).Selected = True Then
                sWiesenabschnittsql = sWiesenabschnittsql & "LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(Convert.ToString(grdLieferscheineWiesenab(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sWiesenabschnittsql <> "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            sWiesenabschnittsql = Mid(sWiesenabschnittsql, 60, sWiesenabschnittsql.Length - 63)
            sWiesenabschnittsql = "(" & sWiesenabschnittsql & ")"
        End If

        For i = 1 To grdLieferscheineWiesen.Rows.Count - 1
            If grdLieferscheineWiesen.Rows(i).Selected = True Then
                sWiesensql = sWiesensql & "Wiesenabschnitte.WiesenCode LIKE '" & Replace(Convert.ToString(grdLieferscheineWiesen(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sWiesensql <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            sWiesensql = Mid(sWiesensql, 39, sWiesensql.Length - 42)
            sWiesensql = "(" & sWiesensql & ")"
        End If

        For i = 1 To grdLieferscheineSorten.Rows.Count - 1
            If grdLieferscheineSorten.Rows(i).Selected = True Then
                sSortensql = sSortensql & "Wiesenabschnitte.Sortencode = '" & Replace(Convert.ToString(grdLieferscheineSorten(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sSortensql <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            sSortensql = Mid(sSortensql, 39, sSortensql.Length - 42)
            sSortensql = "(" & sSortensql & ")"
        End If

        For i = 1 To grdLieferscheineQuali.Rows.Count - 1
            If grdLieferscheineQuali.Rows(i).Selected = True Then
                sQualitaetensql = sQualitaetensql & "Lieferscheine.Qualitaet = '" & Replace(Convert.ToString(grdLieferscheineQuali(i, 0)), "'", "''") & "' OR "
            End If
        Next i
        If sQualitaetensql <> "(Lieferscheine.Qualitaet LIKE '%')" Then
            sQualitaetensql = Mid(sQualitaetensql, 35, sQualitaetensql.Length - 38)
            sQualitaetensql = "(" & sQualitaetensql & ")"
        End If

        ' As in the preview handler, a selected row 1 resets that grid's filter to match-all after
        ' trimming.
        If grdLieferscheineWiesen.Rows(1).Selected = True Then sWiesensql = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdLieferscheineWiesenab.Rows(1).Selected = True Then sWiesenabschnittsql = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdLieferscheineSorten.Rows(1).Selected = True Then sSortensql = "(Wiesenabschnitte.Sortencode LIKE '%')"
        If grdLieferscheineQuali.Rows(1).Selected = True Then sQualitaetensql = "(Lieferscheine.Qualitaet LIKE '%')"
        sGrafik = sSortensql & " AND " & sWiesenabschnittsql
        sDaten = GetSqlGrafikLieferscheine(sGrafik, sWiesensql, sQualitaetensql)
        sBitteWarten = "Bitte haben Sie einen Moment Geduld ! " & vbCrLf & "Die Daten für Ihre Auswertung werden gerade bereitgestellt !"
        frmBitteWarten.ShowDialog()


        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sDaten)
            LL.SetDataBinding(rdr)
            ' The reader is bound before Design is called, so the same filtered data is what the
            ' Design call receives.
            LL.Design(0, Me.Handle, "Test", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGrafik.lst", False)

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Same cleanup as the preview handler: the reader is closed even when Design throws.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sums each person's booked hours for the fiscal year in Wnr. Gesamtlohn is hours times
    ''' NormalLohn from JahrPersonenKosten for the same person and year.
    ''' </summary>
    Private Sub cmdPersonGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdPersonGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungPersonen.Wirtschaftsjahr, Personen.Vorname, Personen.Nachname, SUM(BuchungPersonen.Stunden) AS Gesamtstunden,"
        sGrafik += " JahrPersonenKosten.NormalLohn, SUM(BuchungPersonen.Stunden * JahrPersonenKosten.NormalLohn) AS Gesamtlohn"
        sGrafik += " FROM ((BuchungPersonen INNER JOIN"
        ' Inner join on Personen, so only bookings with a matching Personen.Code are counted.
        sGrafik += " Personen ON BuchungPersonen.Personencode = Personen.Code) LEFT OUTER JOIN"
        ' Left outer join, so a person with bookings but no cost row for that year still appears.
        ' NormalLohn is NULL then, and the Gesamtlohn sum has no rate to multiply by.
        sGrafik += " JahrPersonenKosten ON BuchungPersonen.Personencode = JahrPersonenKosten.PersonenCode AND"
        sGrafik += " BuchungPersonen.Wirtschaftsjahr = JahrPersonenKosten.Wirtschaftsjahr)"
        ' NormalLohn is in GROUP BY because it is selected without an aggregate. One person and
        ' year with one rate gives one row.
        sGrafik += " GROUP BY BuchungPersonen.Wirtschaftsjahr, Personen.Vorname, Personen.Nachname, JahrPersonenKosten.NormalLohn"
        ' Wnr is concatenated straight into the SQL. Wirtschaftsjahr is a grouping column, so this
        ' HAVING keeps only the groups for that one year.
        sGrafik = sGrafik & " HAVING(BuchungPersonen.Wirtschaftsjahr = " & Wnr & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            ' Uses AuswertungenPersonenGrafik.lst, the file that cmdDesignPersonGrafik_Click opens
            ' in Design.
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenPersonenGrafik.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Grafische Auswertungen Personen", True, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same SQL as cmdPersonGrafik_Click and passes it to LL.Design for
    ''' AuswertungenPersonenGrafik.lst. Both query strings must be kept the same.
    ''' </summary>
    Private Sub cmdDesignPersonGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesignPersonGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungPersonen.Wirtschaftsjahr, Personen.Vorname, Personen.Nachname, SUM(BuchungPersonen.Stunden) AS Gesamtstunden,"
        sGrafik += " JahrPersonenKosten.NormalLohn, SUM(BuchungPersonen.Stunden * JahrPersonenKosten.NormalLohn) AS Gesamtlohn"
        sGrafik += " FROM ((BuchungPersonen INNER JOIN"
        sGrafik += " Personen ON BuchungPersonen.Personencode = Personen.Code) LEFT OUTER JOIN"
        sGrafik += " JahrPersonenKosten ON BuchungPersonen.Personencode = JahrPersonenKosten.PersonenCode AND"
        sGrafik += " BuchungPersonen.Wirtschaftsjahr = JahrPersonenKosten.Wirtschaftsjahr)"
        sGrafik += " GROUP BY BuchungPersonen.Wirtschaftsjahr, Personen.Vorname, Personen.Nachname, JahrPersonenKosten.NormalLohn"
        sGrafik = sGrafik & " HAVING(BuchungPersonen.Wirtschaftsjahr = " & Wnr & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            LL.Design(0, Me.Handle, "Auswertungen Personen Grafik Design", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenPersonenGrafik.lst", False)

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Machine version of the person query. It sums booked hours per Maschinen.Bezeichnung for the
    ''' year in Wnr and passes the result to LL.Design.
    ''' </summary>
    Private Sub cmdDesignMaschinenGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesignMaschinenGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, SUM(BuchungMaschinen.Stunden) AS Gesamtstunden,"
        ' Hours are multiplied by Kosten_Fix, and the result is still named Gesamtlohn, so a
        ' report field with that name works for both person and machine layouts.
        sGrafik += " JahrMaschinenKosten.Kosten_Fix, SUM(BuchungMaschinen.Stunden * JahrMaschinenKosten.Kosten_Fix) AS Gesamtlohn"
        sGrafik += " FROM ((BuchungMaschinen INNER JOIN"
        sGrafik += " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) LEFT OUTER JOIN"
        ' Left outer join, so machines without a JahrMaschinenKosten row for the year still
        ' appear, with a NULL Kosten_Fix.
        sGrafik += " JahrMaschinenKosten ON BuchungMaschinen.Maschinencode = JahrMaschinenKosten.MaschinenCode AND"
        sGrafik += " BuchungMaschinen.Wirtschaftsjahr = JahrMaschinenKosten.Wirtschaftsjahr)"
        ' Grouping is by Bezeichnung, not by machine code, so two machines with the same
        ' Bezeichnung and rate share one row.
        sGrafik += " GROUP BY BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, JahrMaschinenKosten.Kosten_Fix"
        sGrafik = sGrafik & " HAVING(BuchungMaschinen.Wirtschaftsjahr = " & Wnr & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            LL.Design(0, Me.Handle, "Auswertungen Maschinen Grafik Design", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenMaschinenGrafik.lst", False)

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same machine query as cmdDesignMaschinenGrafik_Click and passes it to LL.Print in
    ''' Preview mode with AuswertungenMaschinenGrafik.lst.
    ''' </summary>
    Private Sub cmdMaschinenGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdMaschinenGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, SUM(BuchungMaschinen.Stunden) AS Gesamtstunden,"
        sGrafik += " JahrMaschinenKosten.Kosten_Fix, SUM(BuchungMaschinen.Stunden * JahrMaschinenKosten.Kosten_Fix) AS Gesamtlohn"
        sGrafik += " FROM ((BuchungMaschinen INNER JOIN"
        sGrafik += " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) LEFT OUTER JOIN"
        sGrafik += " JahrMaschinenKosten ON BuchungMaschinen.Maschinencode = JahrMaschinenKosten.MaschinenCode AND"
        sGrafik += " BuchungMaschinen.Wirtschaftsjahr = JahrMaschinenKosten.Wirtschaftsjahr)"
        sGrafik += " GROUP BY BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, JahrMaschinenKosten.Kosten_Fix"
        sGrafik = sGrafik & " HAVING(BuchungMaschinen.Wirtschaftsjahr = " & Wnr & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenMaschinenGrafik.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Grafische Auswertungen Maschinen", True, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Mittel version: sums Menge per Mittel.Bezeichnung for the year in Wnr, with Gesamtkosten as
    ''' Menge times Preis. The result is passed to LL.Design.
    ''' </summary>
    Private Sub cmdDesignMittelGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesignMittelGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung, SUM(BuchungMittel.Menge) AS Gesamtmenge,"
        sGrafik += " JahrMittelKosten.Preis, SUM(BuchungMittel.Menge * JahrMittelKosten.Preis) AS Gesamtkosten"
        sGrafik += " FROM ((BuchungMittel INNER JOIN"
        sGrafik += " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        ' Left outer join on JahrMittelKosten by code and year, so a Mittel without a price row
        ' for the year keeps its Menge total but has a NULL Preis.
        sGrafik += " JahrMittelKosten ON BuchungMittel.Mittelcode = JahrMittelKosten.MittelCode AND"
        sGrafik += " BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr)"
        ' Preis is grouped with Bezeichnung, so each Mittel gives one row as long as the year has
        ' one price for it.
        sGrafik += " GROUP BY BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung, JahrMittelKosten.Preis"
        sGrafik = sGrafik & " HAVING(BuchungMittel.Wirtschaftsjahr = " & Wnr & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            LL.Design(0, Me.Handle, "Auswertungen Mittel Grafik Design", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenMittelGrafik.lst", False)

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same Mittel query as cmdDesignMittelGrafik_Click and passes it to LL.Print in
    ''' Preview mode with AuswertungenMittelGrafik.lst.
    ''' </summary>
    Private Sub cmdMittelGrafik_Click(sender As System.Object, e As System.EventArgs) Handles cmdMittelGrafik.Click
        Dim sGrafik As String = ""
        sGrafik = "SELECT BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung, SUM(BuchungMittel.Menge) AS Gesamtmenge,"
        sGrafik += " JahrMittelKosten.Preis, SUM(BuchungMittel.Menge * JahrMittelKosten.Preis) AS Gesamtkosten"
        sGrafik += " FROM ((BuchungMittel INNER JOIN"
        sGrafik += " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sGrafik += " JahrMittelKosten ON BuchungMittel.Mittelcode = JahrMittelKosten.MittelCode AND"
        sGrafik += " BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr)"
        sGrafik += " GROUP BY BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung, JahrMittelKosten.Preis"
        ' The year comes from Wnr, like the other year-based queries.
        sGrafik = sGrafik & " HAVING(BuchungMittel.Wirtschaftsjahr = " & Wnr & ")"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sGrafik)
            LL.SetDataBinding(rdr)
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenMittelGrafik.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Grafische Auswertungen Mittel", True, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every Enter of docVersteigerung, so LoadVersteigerungCombos refills the combos each
    ''' time, not only the first time.
    ''' </summary>
    Private Sub docVersteigerung_Enter(sender As Object, e As EventArgs) Handles docVersteigerung.Enter
        LoadVersteigerungCombos()
    End Sub

End Class
