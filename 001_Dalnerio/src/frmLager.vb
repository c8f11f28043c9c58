' Designer-generated half of the frmLager form class: it declares the form's controls as
' WithEvents fields and handles their disposal. Dispose first releases the designer's component
' container, then runs the base Form disposal, and last removes the "frmLager" entry from the
' shared fForms collection, so that entry is cleared whenever this form is disposed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, where other managed objects
        ' must not be touched, so the container is released only on an explicit Dispose; the
        ' Nothing test covers a form whose container was never assigned.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the Form's own handle and resources are released on
        ' both the explicit and the finalizer path.
        MyBase.Dispose(disposing)
        ' This step sits outside the disposing test, so it also runs on the finalizer path; the
        ' key is the literal "frmLager", not the form's Name property, so renaming the form does
        ' not change it, and the Contains check limits Remove to a key that is present.
        If fForms.Contains("frmLager") Then fForms.Remove("frmLager")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on each control field lets handlers bind through Handles clauses, and assigning a
    ''' new object to a field moves those bindings to the new object.
    ''' </summary>
    Friend WithEvents grdLager As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddMittel As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents LLlager As evrilix.ListLabel13.ListLabel
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebe As System.Windows.Forms.Label
    Friend WithEvents cmdBerechnen As System.Windows.Forms.Button
    Friend WithEvents dtFilterBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpTermine As System.Windows.Forms.GroupBox
    Friend WithEvents radNovember As System.Windows.Forms.RadioButton
    Friend WithEvents radAugust As System.Windows.Forms.RadioButton
    Friend WithEvents radMai As System.Windows.Forms.RadioButton
    Friend WithEvents radFebruar As System.Windows.Forms.RadioButton
    Friend WithEvents radHeute As System.Windows.Forms.RadioButton
    Friend WithEvents grpDruckart As System.Windows.Forms.GroupBox
    Friend WithEvents radDuenger As System.Windows.Forms.RadioButton
    Friend WithEvents radPfl As System.Windows.Forms.RadioButton
    Friend WithEvents cmdLoadBetrieb As System.Windows.Forms.Button
    Friend WithEvents grdBetriebsauswahlDruck As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpLagerbetrieb As System.Windows.Forms.GroupBox
    Friend WithEvents lblLagerBetriebDruck As System.Windows.Forms.Label
    Friend WithEvents ConDruck As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarkierungenEntfernenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdResetLagerdruck As System.Windows.Forms.Button
    Friend WithEvents cmdLagerUebernahme As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents conLager As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LagerLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SucheMittelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KombinationsfelderAktualisierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents cmdInsertStammdaten As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewAll As System.Windows.Forms.Button
    Friend WithEvents cmdPrintAll As System.Windows.Forms.Button
    Friend WithEvents DesignKomplettToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtFilterVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents EinheitenAktualisierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkAusdruckOhneWnr As System.Windows.Forms.CheckBox

End Class
