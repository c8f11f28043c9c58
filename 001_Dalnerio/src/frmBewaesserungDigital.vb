' Declares part of a Windows form: its labels, text box, buttons, menu item and ListLabel
' component, plus an integer field wnr. Disposal releases the designer's component container, then
' the base form, and finally removes the form's name from the shared fForms collection.
Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container stays Nothing when the designer added no components, so the
        ' check avoids disposing a missing container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' This runs after base disposal and only if fForms still holds "frmBewaesserungDigital",
        ' so Remove is called only for a registered name.
        If fForms.Contains("frmBewaesserungDigital") Then fForms.Remove("frmBewaesserungDigital")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblMenge As Label
    Friend WithEvents lblAssistentMenge As Label
    Friend WithEvents txtAssistentMenge As TextBox
    Friend WithEvents cmdDownload As Button
    Friend WithEvents cmdPrint As Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdDesign As Button
    Friend WithEvents cmdPrintAll As Button
    Friend WithEvents AlleMarkiertenEinträgeLöschenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblGesamtAnzahl As Label

    Dim wnr As Integer

End Class
