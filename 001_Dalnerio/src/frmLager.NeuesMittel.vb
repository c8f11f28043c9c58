' Handles closing the form and appending an empty grid row that carries a delete icon and receives
' the cursor.
Imports System.IO.StringReader
Imports Dalnerio.modDalnerio
Imports Dalnerio.AstroCalculation

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

#Region "Form"
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub cmdAddMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMittel.Click
        grdLager.AddItem("")
        ' After AddItem the new row is last, so Rows.Count - 1 addresses it; column 7 gets the
        ' delete image.
        grdLager.SetCellImage(grdLager.Rows.Count - 1, 7, picDelete.Image)
        grdLager.Focus()
        ' Focus must come first so that selecting column 1 of the new row places the cursor there.
        grdLager.Select(grdLager.Rows.Count - 1, 1)
    End Sub


#End Region

End Class
