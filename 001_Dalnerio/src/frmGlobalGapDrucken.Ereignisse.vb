Option Strict Off
Option Explicit On

Partial Public Class frmGlobalGapDrucken

    ''' <summary>
    ''' The meadow list follows the chosen farm; "&lt;--Alle Betriebe--&gt;" lists every farm's.
    ''' </summary>
    Private Sub cboBetrieb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBetrieb.SelectedIndexChanged
        ' Hands the code of the chosen combo entry to FindWiesen on every selection change,
        ' including a change back to the first entry.
        FindWiesen(ComboCode(cboBetrieb))
    End Sub

    ''' <summary>
    ''' A click flips the row's mark (-1/0) in column 2; the marked rows are the selected ones that
    ''' the prints use.
    ''' </summary>
    Private Sub grdWiesen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWiesen.Click, grdSorten.Click
        ' One handler serves both grids, so it works on whichever grid raised the click; the plain
        ' assignment from Object relies on Option Strict Off.
        Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = sender
        Dim nRow As Integer
        ' Row 0 is never treated as data here, since every loop starts at 1. A current row below 1
        ' is ignored so that no mark is toggled.
        If grd.Row < 1 Then Exit Sub
        ' A mark of -1 becomes 0, and any other value, including an empty cell, becomes -1.
        grd(grd.Row, 2) = If(grd(grd.Row, 2) = -1, 0, -1)
        ' Selection is rebuilt from column 2 for every row, which overrides the grid's own click
        ' selection. Rows marked earlier stay selected alongside the new one.
        For nRow = 1 To grd.Rows.Count - 1
            grd.Rows(nRow).Selected = (grd(nRow, 2) = -1)
        Next
    End Sub

    ''' <summary>
    ''' Clears only grdSorten, resetting both the selection and the column-2 mark. This keeps the
    ''' next click's toggle consistent with what is shown; meadow marks are left as they are.
    ''' </summary>
    Private Sub cmdDelMark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelMark.Click
        Dim i As Integer
        For i = 1 To grdSorten.Rows.Count - 1
            grdSorten.Rows(i).Selected = False
            grdSorten.Item(i, 2) = 0
        Next i
    End Sub

    ''' <summary>
    ''' Shows or hides the design buttons of the logbook prints.
    ''' </summary>
    Private Sub grpSpritzheft_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpSpritzheft.DoubleClick
        ' The first button is toggled, and the other four copy its new state. This brings all five
        ' back in step even if they had differed.
        cmdDesign.Visible = Not cmdDesign.Visible
        cmdDesignDetail.Visible = cmdDesign.Visible
        cmdPreviewDetail.Visible = cmdDesign.Visible
        cmdDesign_Deckblatt.Visible = cmdDesign.Visible
        cmdDesign_Deckblattzusatz.Visible = cmdDesign.Visible
    End Sub

    ''' <summary>
    ''' The logbook of the marked meadows (and varieties, if any are marked) for the record type
    ''' chosen in "Druckauswahl" (GetSqlString), as preview or in the designer; the detail buttons
    ''' use the detail layout.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreview.Click, cmdPreviewDetail.Click, cmdDesign.Click, cmdDesignDetail.Click
        Dim sWhereQNr As String = ""
        Dim sWhereFilter As String = ""
        Dim iSelectedRow As Integer
        ' cmdPreview and cmdDesign use Spritzheft.lst, while both detail buttons use
        ' SpritzheftDetail.lst.
        Dim sProjekt As String = sAppPath & "\reports\" & If(sender Is cmdPreview Or sender Is cmdDesign, "Spritzheft.lst", "SpritzheftDetail.lst")

        For iSelectedRow = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(iSelectedRow).Selected = True Then
                ' Each selected row adds one OR term from its column-0 code. Apostrophes are
                ' doubled so that a code containing one stays a single SQL literal.
                sWhereQNr = sWhereQNr & "Wiesenabschnitte.WiesenCode = '" & Replace(grdWiesen(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next
        If sWhereQNr = "" Then
            MsgBox("Bitte wählen Sie eine Wiese aus !", MsgBoxStyle.Information, "Wiesenauswahl")
            Exit Sub
        End If
        ' The trailing " OR " (four characters) is cut off and the rest is bracketed. Codes A and
        ' B give "(Wiesenabschnitte.WiesenCode = 'A' OR Wiesenabschnitte.WiesenCode = 'B')".
        sWhereQNr = "(" & Mid(sWhereQNr, 1, sWhereQNr.Length - 4) & ")"
        For iSelectedRow = 1 To grdSorten.Rows.Count - 1
            If grdSorten.Rows(iSelectedRow).Selected = True Then
                sWhereFilter = sWhereFilter & "Wiesenabschnitte.Sortencode = '" & Replace(grdSorten(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next
        ' Varieties are optional. With none selected the filter stays empty and every variety of
        ' the chosen meadows is included.
        If sWhereFilter <> "" Then sWhereFilter = " and (" & Mid(sWhereFilter, 1, sWhereFilter.Length - 4) & ")"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(GetSqlString(sWhereQNr, sWhereFilter, IstNullB(chkAusdruckSortierung.Checked)))
            ' The reader must be bound before Design or Print, because the layout reads its fields
            ' from it.
            LLSpritz.SetDataBinding(rdr)
            If sender Is cmdDesign Or sender Is cmdDesignDetail Then
                LLSpritz.Design(0, Me.Handle, "Spritzheft", evrilix.ListLabel13.LlProject.List, sProjekt, False)
            Else
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sProjekt, False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Spritzheft", True, "")
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            ' Only ListLabel errors are caught here. Errors from GetDaten or the query pass to the
            ' caller.
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed on every path, including after a caught print error.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The cover sheet of the chosen farm (its Betriebe row), as cmdPreviewZusatz prints the
    ''' supplementary sheet.
    ''' </summary>
    Private Sub cmdPreviewBetrieb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreviewBetrieb.Click, cmdDesign_Deckblatt.Click
        Dim mytxtInfo As mytxtItem
        Dim sProjekt As String = sAppPath & "\reports\Spritzheft_Deckblatt.lst"

        ' Both index 0 and no selection (-1) are rejected, so a cover sheet is only built for an
        ' entry from index 1 on.
        If cboBetrieb.SelectedIndex < 1 Then
            MsgBox("Es wurde kein Betrieb ausgewählt !", MsgBoxStyle.Information, "Betriebsauswahl")
            cboBetrieb.Focus()
            Exit Sub
        End If
        mytxtInfo = cboBetrieb.SelectedItem
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' mysData of the selected item is the code matched against betriebe.code, with
            ' apostrophes doubled as in the logbook filter.
            rdr = GetDaten("Select * from betriebe where code = '" & Replace(mytxtInfo.mysData, "'", "''") & "'")
            LLSpritz.SetDataBinding(rdr)
            ' The design button opens the same Spritzheft_Deckblatt.lst with this farm's data
            ' bound.
            If sender Is cmdDesign_Deckblatt Then
                LLSpritz.Design(0, Me.Handle, "Deckblatt Betriebsheft", evrilix.ListLabel13.LlProject.List, sProjekt, False)
            Else
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sProjekt, False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Deckblatt Betriebsheft", True, "")
            End If
        Catch eLL As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & eLL.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    Private Sub cmdOnlineDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOnlineDelete.Click
        DeleteMassnahmen("Button")
    End Sub

End Class
