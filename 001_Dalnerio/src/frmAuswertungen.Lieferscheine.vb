' Filters and reports delivery-note data on this form. The toggle handlers flip a -1/0 flag in
' column 2 of three selection grids and pass the grid to SelectionSave. Entering the delivery-note
' page rebuilds its filter grids and crop combo from the database. The design and preview buttons
' read the selected rows of the filter grids, turn each grid into a parenthesised OR clause, join
' the clauses with AND and hand the result plus a grouping mode to GetSqlStringLieferscheine. The
' resulting query is bound to LL as an OleDb reader, and the report file chosen by the grouping
' radio buttons is opened in the designer or in print preview.
Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the flag in column 2 of the clicked row: -1 (VB's True) becomes 0, and any other
    ''' value becomes -1. The grid is then passed to SelectionSave. Row 0 is the header, and Row is
    ''' below 1 when no data row is current, so those clicks are ignored.
    ''' </summary>
    Private Sub grdMittelWiesenabschnitte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMittelWiesenabschnitte.Click
        If grdMittelWiesenabschnitte.Row < 1 Then Exit Sub
        If grdMittelWiesenabschnitte.Item(grdMittelWiesenabschnitte.Row, 2) = -1 Then
            grdMittelWiesenabschnitte.Item(grdMittelWiesenabschnitte.Row, 2) = 0
            Call SelectionSave(grdMittelWiesenabschnitte)
        Else
            grdMittelWiesenabschnitte.Item(grdMittelWiesenabschnitte.Row, 2) = -1
            Call SelectionSave(grdMittelWiesenabschnitte)
        End If
    End Sub

    ''' <summary>
    ''' Same toggle of column 2 as the section grid, applied to grdMittelWiesen.
    ''' </summary>
    Private Sub grdMittelWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMittelWiesen.Click
        If grdMittelWiesen.Row < 1 Then Exit Sub
        If grdMittelWiesen.Item(grdMittelWiesen.Row, 2) = -1 Then
            grdMittelWiesen.Item(grdMittelWiesen.Row, 2) = 0
            Call SelectionSave(grdMittelWiesen)
        Else
            grdMittelWiesen.Item(grdMittelWiesen.Row, 2) = -1
            Call SelectionSave(grdMittelWiesen)
        End If
    End Sub

    ''' <summary>
    ''' Same toggle of column 2, applied to grdMittelart.
    ''' </summary>
    Private Sub grdMittelart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMittelart.Click
        If grdMittelart.Row < 1 Then Exit Sub
        If grdMittelart.Item(grdMittelart.Row, 2) = -1 Then
            grdMittelart.Item(grdMittelart.Row, 2) = 0
            Call SelectionSave(grdMittelart)
        Else
            grdMittelart.Item(grdMittelart.Row, 2) = -1
            Call SelectionSave(grdMittelart)
        End If
    End Sub

    ''' <summary>
    ''' Reloads every filter list each time the delivery-note page is entered, so the lists reflect
    ''' the current database contents. It also resets the grouping choice to none.
    ''' </summary>
    Private Sub docLieferscheine_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles docLieferscheine.Enter
        Call LoadLieferscheinCombos()
        radLFKeine.Checked = True
    End Sub


    ''' <summary>
    ''' Each grid is cut back to its header row and gets row 1 as the 'all' entry with code 0. Data
    ''' rows therefore start at index 2, which is why i is set to 2 before each fill. The report
    ''' buttons treat row 1 as the 'all' entry.
    ''' </summary>
    Private Sub LoadLieferscheinCombos()
        Dim rsTemp As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim i As Integer
        Dim iAktiv As Integer
        i = 2
        iAktiv = 1
        ' The activity value is -1 when sAccess is 1 and 1 otherwise. Every query below filters
        ' aktiv with this value.
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        'Grid Wiesenabschnitte
        grdLieferscheineWiesenab.Rows.Count = 1
        grdLieferscheineWiesenab.AddItem("")
        grdLieferscheineWiesenab.Item(1, 0) = 0
        grdLieferscheineWiesenab.Item(1, 1) = "-> Alle Wiesenabschnitte <-"

        'Grid Wiesen
        grdLieferscheineWiesen.Rows.Count = 1
        grdLieferscheineWiesen.AddItem("")
        grdLieferscheineWiesen.Item(1, 0) = 0
        grdLieferscheineWiesen.Item(1, 1) = "-> Alle Wiesen <-"

        'Grid Quali
        grdLieferscheineQuali.Rows.Count = 1
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(1, 0) = 0
        grdLieferscheineQuali.Item(1, 1) = "-> Alle Qualitäten <-"

        'Standardkultur im Lieferscheincombo laden
        cboLFFilterKultur.Items.Clear()
        cboLFFilterKultur.Items.Add(New mytxtItem("Alle Kulturen", "0"))
        ' Active crops come in name order after the 'Alle Kulturen' entry with code 0. Each item
        ' is built from kulturname and code.
        rsTemp.Open("select * from kulturen where aktiv = " & iAktiv & " order by kulturname", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Do...Loop Until runs its body once before testing, so this EOF/BOF guard is what skips
        ' an empty result without reading a nonexistent row.
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                cboLFFilterKultur.Items.Add(New mytxtItem(rsTemp.Fields("kulturname").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF
        End If
        ' The same Recordset object is reused for each query, so it must be closed before the next
        ' Open.
        rsTemp.Close()
        cboLFFilterKultur.SelectedIndex = 0
        i = 2
        ' An empty sSort sorts sections by meadow name, and any other value sorts them by
        ' grundstuecksnr. The two statements differ only in that first ORDER BY column.
        If sSort = "" Then
            strSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            strSQL = strSQL + " FROM ((Wiesenabschnitte INNER JOIN"
            strSQL = strSQL + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strSQL = strSQL + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            strSQL = strSQL + " where (wiesenabschnitte.aktiv = " & iAktiv & ")"
            strSQL = strSQL + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

        Else
            strSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            strSQL = strSQL + " FROM ((Wiesenabschnitte INNER JOIN"
            strSQL = strSQL + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strSQL = strSQL + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            strSQL = strSQL + " where (wiesenabschnitte.aktiv = " & iAktiv & ")"
            strSQL = strSQL + " ORDER BY Wiesen.grundstuecksnr, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If
        rsTemp.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                grdLieferscheineWiesenab.AddItem("")
                ' Column 0 holds the section code that the report buttons put into the filter.
                ' Column 1 is the display text: meadow, Bemerkung, variety and planting date
                ' joined by '/'.
                grdLieferscheineWiesenab.Item(i, 0) = rsTemp.Fields("code").Value
                grdLieferscheineWiesenab.Item(i, 1) = rsTemp.Fields("Wiesenname").Value & "/" & rsTemp.Fields("Bemerkung").Value & "/" & rsTemp.Fields("sortenname").Value & "/" & rsTemp.Fields("pflanzdatum").Value
                i = i + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF
        End If
        rsTemp.Close()

        i = 2
        ' Meadows follow the same sSort rule: name order when it is empty, grundstuecksnr
        ' otherwise.
        If sSort = "" Then
            strSQL = "Select code, Wiesenname from wiesen where aktiv = " & iAktiv & " order by Wiesenname"
        Else
            strSQL = "Select code, Wiesenname from wiesen where aktiv = " & iAktiv & " order by grundstuecksnr"
        End If
        rsTemp.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                grdLieferscheineWiesen.AddItem("")
                grdLieferscheineWiesen.Item(i, 0) = rsTemp.Fields("code").Value
                grdLieferscheineWiesen.Item(i, 1) = rsTemp.Fields("wiesenname").Value
                i = i + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF
        End If
        rsTemp.Close()

        'Grid Quali
        grdLieferscheineQuali.AddItem("")
        ' Quality codes are fixed rather than read from the database: codes 1 to 9 go into rows 2
        ' to 10. The preview filter compares Lieferscheine.Qualitaet with these codes.
        grdLieferscheineQuali.Item(2, 0) = 1
        grdLieferscheineQuali.Item(2, 1) = "Normale Qualität"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(3, 0) = 2
        grdLieferscheineQuali.Item(3, 1) = "Industrie Gepflückt"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(4, 0) = 3
        grdLieferscheineQuali.Item(4, 1) = "Industrie Aufgesammelt"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(5, 0) = 4
        grdLieferscheineQuali.Item(5, 1) = "Schäler"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(6, 0) = 5
        grdLieferscheineQuali.Item(6, 1) = "Leergut"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(7, 0) = 6
        grdLieferscheineQuali.Item(7, 1) = "Tafelware MCP"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(8, 0) = 7
        grdLieferscheineQuali.Item(8, 1) = "Tafelware GEM"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(9, 0) = 8
        grdLieferscheineQuali.Item(9, 1) = "Grosskisten-Plastik"
        grdLieferscheineQuali.AddItem("")
        grdLieferscheineQuali.Item(10, 0) = 9
        grdLieferscheineQuali.Item(10, 1) = "Grosskisten-Holz"

    End Sub

    ''' <summary>
    ''' Opens the report designer, bound to the filtered delivery-note data, for the layout that
    ''' matches the grouping radio button. Only the section, meadow and variety filters are built
    ''' here; there is no quality clause.
    ''' </summary>
    Private Sub cmdLieferscheinDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLieferscheinDesign.Click
        Dim strAbschnitt As String = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim strWiese As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim strSorte As String = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Dim strFloskel As String = ""
        Dim strSQL As String = ""
        Dim i As Integer = 1
        Dim iSort As Integer = 0

        ' iSort is 0 for no grouping, 1 for varieties and 2 for meadows. It stays 0 if none of the
        ' three radio buttons is checked.
        If radLFKeine.Checked Then
            iSort = 0
        ElseIf radLFSorten.Checked Then
            iSort = 1
        ElseIf radLFWiesen.Checked Then
            iSort = 2
        End If

        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        'Wiesenabschnitte auswerten
        For i = 1 To grdLieferscheineWiesenab.Rows.Count - 1
            If grdLieferscheineWiesenab.Rows(i).Selected Then
                strAbschnitt = strAbschnitt & "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '" & grdLieferscheineWiesenab.Item(i, 0) & "') OR "
            End If
        Next
        ' When anything was appended, Mid drops the 59-character wildcard prefix by starting at
        ' 60. It also drops the trailing 4-character ' OR ' by keeping the length minus 63. For
        ' example, selecting code 12 leaves one LIKE '12' clause, wrapped again in parentheses.
        ' With nothing selected, the wildcard stays and matches all rows.
        If strAbschnitt <> "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            strAbschnitt = Mid(strAbschnitt, 60, strAbschnitt.Length - 63)
            strAbschnitt = "(" & strAbschnitt & ")"
        End If

        'Wiesenliste auswerten
        For i = 1 To grdLieferscheineWiesen.Rows.Count - 1
            If grdLieferscheineWiesen.Rows(i).Selected Then
                strWiese = strWiese & "(Wiesenabschnitte.WiesenCode LIKE '" & grdLieferscheineWiesen.Item(i, 0) & "') OR "
            End If
        Next
        If strWiese <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            ' Same trimming as for the sections: this wildcard prefix is 38 characters, so Mid
            ' starts at 39 and keeps the length minus 42.
            strWiese = Mid(strWiese, 39, strWiese.Length - 42)
            strWiese = "(" & strWiese & ")"
        End If

        'Sortenliste auswerten
        For i = 1 To grdLieferscheineSorten.Rows.Count - 1
            If grdLieferscheineSorten.Rows(i).Selected Then
                strSorte = strSorte & "(Wiesenabschnitte.Sortencode = '" & grdLieferscheineSorten.Item(i, 0) & "') OR "
            End If
        Next
        If strSorte <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            ' The variety wildcard is also 38 characters long. Selected varieties are matched with
            ' '=' rather than LIKE.
            strSorte = Mid(strSorte, 39, strSorte.Length - 42)
            strSorte = "(" & strSorte & ")"
        End If

        'Keine Kategorie selektiert -> Alle anzeigen
        If grdLieferscheineWiesen.Rows(1).Selected Then
            strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If
        If grdLieferscheineWiesenab.Rows(1).Selected Then
            strAbschnitt = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If
        If grdLieferscheineSorten.Rows(1).Selected Then
            strSorte = "(Wiesenabschnitte.Sortencode LIKE '%')"
        End If

        ' Within a grid the selections are ORed, and the grids are ANDed, so a row must match
        ' every grid. The fragment is also stored in LFSQLCode.
        strFloskel = strAbschnitt & " and " & strWiese & " and " & strSorte
        LFSQLCode = strFloskel
        strSQL = GetSqlStringLieferscheine(strFloskel, iSort)

        Dim rdr As OleDb.OleDbDataReader = Nothing
        ' Only a ListLabelException is caught, and it is shown as information; other exceptions
        ' propagate. Finally closes the reader in every case, including when no radio button is
        ' checked and nothing is opened.
        Try
            'Datenquelle mitgeben
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)

            'Design anzeigen
            If radLFKeine.Checked Then
                ' Each grouping has its own .lst layout in the reports folder under sAppPath, and
                ' the designer title names the grouping.
                LL.Design(0, Me.Handle, "Design", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheine.lst", False)
            ElseIf radLFSorten.Checked Then
                LL.Design(0, Me.Handle, "Design Gruppierung Sorten", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGruppSorten.lst", False)
            ElseIf radLFWiesen.Checked Then
                LL.Design(0, Me.Handle, "Design Gruppierung Wiesen", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGruppWiesen.lst", False)
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the label shows or hides both design buttons together, keyed on the current
    ''' visibility of cmdLieferscheinDesign.
    ''' </summary>
    Private Sub lblLieferscheineSorten_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLieferscheineSorten.DoubleClick
        If cmdLieferscheinDesign.Visible = False Then
            cmdLieferscheinDesign.Visible = True
            cmdLFDesignGrafik.Visible = True
        Else
            If cmdLieferscheinDesign.Visible = True Then
                cmdLieferscheinDesign.Visible = False
                cmdLFDesignGrafik.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the same filter as the design button plus a quality clause, and shows the chosen
    ''' layout in print preview.
    ''' </summary>
    Private Sub cmdLieferscheinPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLieferscheinPreview.Click
        Dim strAbschnitt As String = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim strWiese As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim strSorte As String = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Dim strQuali As String = "(Lieferscheine.Qualitaet LIKE '%')"
        Dim strFloskel As String = ""
        Dim strSQL As String = ""
        Dim i As Integer = 1
        Dim iSort As Integer = 0

        If radLFKeine.Checked Then
            iSort = 0
        ElseIf radLFSorten.Checked Then
            iSort = 1
        ElseIf radLFWiesen.Checked Then
            iSort = 2
        End If

        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        'Wiesenabschnitte auswerten
        For i = 1 To grdLieferscheineWiesenab.Rows.Count - 1
            If grdLieferscheineWiesenab.Rows(i).Selected Then
                ' Unlike in the design handler, each clause is appended without its own
                ' parentheses. The outer parentheses added after trimming keep the OR group
                ' together: codes 5 and 7 give (... LIKE '5' OR ... LIKE '7').
                strAbschnitt = strAbschnitt & "LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '" & grdLieferscheineWiesenab.Item(i, 0) & "' OR "
            End If
        Next
        If strAbschnitt <> "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            strAbschnitt = Mid(strAbschnitt, 60, strAbschnitt.Length - 63)
            strAbschnitt = "(" & strAbschnitt & ")"
        End If

        'Wiesenliste auswerten
        For i = 1 To grdLieferscheineWiesen.Rows.Count - 1
            If grdLieferscheineWiesen.Rows(i).Selected Then
                strWiese = strWiese & "Wiesenabschnitte.WiesenCode LIKE '" & grdLieferscheineWiesen.Item(i, 0) & "' OR "
            End If
        Next
        If strWiese <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            strWiese = Mid(strWiese, 39, strWiese.Length - 42)
            strWiese = "(" & strWiese & ")"
        End If

        'Sortenliste auswerten
        For i = 1 To grdLieferscheineSorten.Rows.Count - 1
            If grdLieferscheineSorten.Rows(i).Selected Then
                strSorte = strSorte & "Wiesenabschnitte.Sortencode = '" & grdLieferscheineSorten.Item(i, 0) & "' OR "
            End If
        Next
        If strSorte <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            strSorte = Mid(strSorte, 39, strSorte.Length - 42)
            strSorte = "(" & strSorte & ")"
        End If

        'Qualitätsliste auswerten
        For i = 1 To grdLieferscheineQuali.Rows.Count - 1
            If grdLieferscheineQuali.Rows(i).Selected Then
                strQuali = strQuali & "Lieferscheine.Qualitaet = '" & grdLieferscheineQuali.Item(i, 0) & "' OR "
            End If
        Next
        If strQuali <> "(Lieferscheine.Qualitaet LIKE '%')" Then
            ' The quality wildcard is 34 characters, so Mid starts at 35 and keeps the length
            ' minus 38. For example, selecting code 2 yields (Lieferscheine.Qualitaet = '2').
            strQuali = Mid(strQuali, 35, strQuali.Length - 38)
            strQuali = "(" & strQuali & ")"
        End If

        'Keine Kategorie selektiert -> Alle anzeigen
        If grdLieferscheineWiesen.Rows(1).Selected Then
            strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If
        If grdLieferscheineWiesenab.Rows(1).Selected Then
            strAbschnitt = "(LieferscheinWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If
        If grdLieferscheineSorten.Rows(1).Selected Then
            strSorte = "(Wiesenabschnitte.Sortencode LIKE '%')"
        End If
        ' The 'all' row of each grid, including the quality grid, resets that grid's clause to its
        ' wildcard.
        If grdLieferscheineQuali.Rows(1).Selected Then
            strQuali = "(Lieferscheine.qualitaet LIKE '%')"
        End If

        ' Four clauses are ANDed here. The quality clause is the only difference from the design
        ' handler's fragment stored in LFSQLCode.
        strFloskel = strAbschnitt & " and " & strWiese & " and " & strSorte & " and " & strQuali
        LFSQLCode = strFloskel
        strSQL = GetSqlStringLieferscheine(strFloskel, iSort)

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            'Datenquelle mitgeben
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)

            If radLFKeine.Checked Then
                ' Preview uses the same layout file as the design handler for each grouping, so a
                ' layout edited in the designer is the one previewed.
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheine.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Auswertungen Lieferschein", True, "")
            ElseIf radLFSorten.Checked Then
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGruppSorten.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Auswertungen Lieferschein", True, "")
            ElseIf radLFWiesen.Checked Then
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuswertungenLieferscheineGruppWiesen.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Auswertungen Lieferschein", True, "")
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed whether the preview succeeded, raised a ListLabelException or
            ' printed nothing.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

End Class
