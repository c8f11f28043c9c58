' Designer-side part of a Windows form that declares its buttons, labels, tab page, grid, combo
' box, check box, text box, report component and context menu, and disposes the designer component
' container, then the base form, then removes the "frmPersonen" entry from the shared fForms
' collection.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPersonen_Taetigkeiten
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container exists only when the designer added components, and it is released only on
        ' an explicit dispose, not from a finalizer call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' This runs after the base dispose on every call, even when disposing is False. The
        ' Contains check limits removal to an entry that is present.
        If fForms.Contains("frmPersonen") Then fForms.Remove("frmPersonen")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods in the rest of this partial class bind through Handles
    ''' clauses. Friend exposes the controls to the whole assembly.
    ''' </summary>
    Friend WithEvents cmdImportTaetigkeiten As System.Windows.Forms.Button
    Friend WithEvents lblcount As System.Windows.Forms.Label
    Friend WithEvents tabPersonenGruppen As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddPersonengruppe As System.Windows.Forms.Button
    Friend WithEvents grdPersonengruppe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblGruppe As System.Windows.Forms.Label
    Friend WithEvents cboGruppe As System.Windows.Forms.ComboBox
    Friend WithEvents chkAktivAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSendAll As System.Windows.Forms.Button
    Friend WithEvents txtKuerzel As System.Windows.Forms.TextBox
    Friend WithEvents lblKuerzel As System.Windows.Forms.Label
    Friend WithEvents cmdDownloadDeakt As System.Windows.Forms.Button
    Friend WithEvents cmdACodeInsert As System.Windows.Forms.Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdPrintListe As System.Windows.Forms.Button
    Friend WithEvents cmdDesignListe As System.Windows.Forms.Button
    Friend WithEvents conPersonenDelete As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AllePersonenLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private bEdit As Boolean
    Private bSave As Boolean
End Class
