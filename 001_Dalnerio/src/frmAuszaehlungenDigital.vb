' Designer-side partial of a form that declares its buttons, combo boxes, group box, date picker,
' label and menu item as WithEvents fields, plus an integer field. Disposing the form releases its
' component container and then removes the form's name from the shared fForms collection.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is only released on an explicit dispose, and only if one exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' Runs after the base dispose, so the name is removed even once the form is already torn
        ' down; the Contains check means a missing name causes no removal.
        If fForms.Contains("frmAuszaehlungenDigital") Then fForms.Remove("frmAuszaehlungenDigital")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdAutomatischAusfuellenLetzteAbgabe As System.Windows.Forms.Button
    Friend WithEvents cmdPrimaerschorf As System.Windows.Forms.Button
    Friend WithEvents AlleMarkiertenAuszählungenLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbobetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents grpPrimaerschorf As System.Windows.Forms.GroupBox
    Friend WithEvents cmdVogAbgabeDatum As System.Windows.Forms.Button
    Friend WithEvents dtWeitereAbgabe As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblLetzteAbgabe As System.Windows.Forms.Label
    Friend WithEvents cboFilterBetrieb As System.Windows.Forms.ComboBox

    Dim wnr As Integer

End Class
