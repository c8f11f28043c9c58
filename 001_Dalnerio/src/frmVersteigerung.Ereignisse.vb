Option Strict Off
Option Explicit On

Partial Public Class frmVersteigerung

    Public Sub New()
        InitializeComponent()
        ' Dispose removes this key again; FindForms finds the open form by it.
        fForms.Add("frmVersteigerung", "frmVersteigerung")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists the notes again with the date range and the search text as they stand.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click, cmdSucheLf.Click
        FindLieferscheine("")
    End Sub

    Private Sub txtSucheLf_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheLf.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            FindLieferscheine("")
        End If
    End Sub

    Private Sub grdResults_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.BeforeRowColChange
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub grdResults_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        If grdResults.Row > 0 Then
            LoadLieferschein(grdResults(grdResults.Row, 0))
            panmain.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A new note gets a fresh GUID as its code; it is stored on save.
    ''' </summary>
    Private Sub cmdAddLieferschein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLieferschein.Click
        If Isedited() = False Then
            Exit Sub
        End If
        clearfields()
        lbllieferscheincode.Text = CreateGUID()
        panmain.Enabled = True
        fVersteigerung.Text = "Versteigerungslieferscheine"
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveLieferschein()
        FindLieferscheine("Versteigerungslieferscheine - Speichern erfolgreich")
    End Sub

    Private Sub cmdDelLieferschein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelLieferschein.Click
        If MsgBox("Wollen Sie den Lieferschein wirklich löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Lieferschein löschen") = MsgBoxResult.Ok Then
            LieferscheinCommand("DELETE FROM VersteigerungWiesenabschnitte WHERE Code = ?", lbllieferscheincode.Text, 0).Execute()
            LieferscheinCommand("DELETE FROM VersteigerungErloese WHERE Code = ?", lbllieferscheincode.Text, 0).Execute()
            LieferscheinCommand("DELETE FROM Versteigerung WHERE Code = ?", lbllieferscheincode.Text, 0).Execute()
            ' Without a code a save asked for by the list reload writes nothing.
            lbllieferscheincode.Text = ""
            FindLieferscheine("")
        End If
    End Sub

    ''' <summary>
    ''' The selected field sections: frmDiaWiesen fills grdWiesen of fVersteigerung.
    ''' </summary>
    Private Sub cmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuswahl.Click
        Dim fDiaWies As New frmDiaWiesen
        sDiaWiesen = "Versteigerung"
        fDiaWies.Show()
        bEdit = True
    End Sub

    Private Sub cmdAddLieferscheinPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLieferscheinPosition.Click
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 4)
        grdWiesen.Select(grdWiesen.Rows.Count - 1, 1)
        bEdit = True
    End Sub

    Private Sub cmdDelTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelTable.Click
        grdWiesen.Rows.Count = 1
        bEdit = True
    End Sub

    ''' <summary>
    ''' Column 4 holds the delete image.
    ''' </summary>
    Private Sub grdWiesen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick
        If grdWiesen.MouseCol = 4 And grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
                bEdit = True
            End If
        End If
    End Sub

    Private Sub grdErloese_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdErloese.AfterEdit
        NeueErloeszeile(e.Row)
        bEdit = True
    End Sub

    ''' <summary>
    ''' Column 3 holds the delete image; the empty last row stays for the next entry.
    ''' </summary>
    Private Sub grdErloese_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdErloese.MouseClick
        If grdErloese.MouseCol = 3 And grdErloese.MouseRow > 0 And grdErloese.Row < grdErloese.Rows.Count - 1 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdErloese.RemoveItem(grdErloese.Row)
                bEdit = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the shown delivery date as the date of the notes made next (clearfields).
    ''' </summary>
    Private Sub lblLieferscheindatum_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLieferscheindatum.DoubleClick
        dFixDate = dtLieferscheindatum.Value.Date
    End Sub

End Class
