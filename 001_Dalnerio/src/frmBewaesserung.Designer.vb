<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBewaesserung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmbewaesserung") Then fForms.Remove("frmbewaesserung")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBewaesserung))
        Me.cbobetrieb = New System.Windows.Forms.ComboBox
        Me.cmdDeleteAll = New System.Windows.Forms.Button
        Me.cmdAuswahl = New System.Windows.Forms.Button
        Me.cmdPreviewWAB = New System.Windows.Forms.Button
        Me.LL = New evrilix.ListLabel13.ListLabel
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdAddRow = New System.Windows.Forms.Button
        Me.grdBewaesserung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conDesign = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.docMain = New C1.Win.C1Command.C1DockingTab
        Me.tabWiesenab = New C1.Win.C1Command.C1DockingTabPage
        Me.tabWiesen = New C1.Win.C1Command.C1DockingTabPage
        Me.grdBewaesserungWiesen = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conDesignWiese = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemWiese = New System.Windows.Forms.ToolStripMenuItem
        Me.tabrep = New C1.Win.C1Command.C1DockingTabPage
        Me.cmdAddReparatur = New System.Windows.Forms.Button
        Me.lblcode = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lblwartungsbereg = New System.Windows.Forms.Label
        Me.dtBeregnung = New System.Windows.Forms.DateTimePicker
        Me.grdWartungBeregnung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.LLWiese = New evrilix.ListLabel13.ListLabel
        Me.cmdWiese = New System.Windows.Forms.Button
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdBewaesserung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDesign.SuspendLayout()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMain.SuspendLayout()
        Me.tabWiesenab.SuspendLayout()
        Me.tabWiesen.SuspendLayout()
        CType(Me.grdBewaesserungWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDesignWiese.SuspendLayout()
        Me.tabrep.SuspendLayout()
        CType(Me.grdWartungBeregnung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbobetrieb
        '
        Me.cbobetrieb.DropDownWidth = 250
        Me.cbobetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbobetrieb.FormattingEnabled = True
        Me.cbobetrieb.Location = New System.Drawing.Point(807, 345)
        Me.cbobetrieb.Name = "cbobetrieb"
        Me.cbobetrieb.Size = New System.Drawing.Size(121, 24)
        Me.cbobetrieb.TabIndex = 151
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteAll.Location = New System.Drawing.Point(809, 426)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.Size = New System.Drawing.Size(121, 69)
        Me.cmdDeleteAll.TabIndex = 149
        Me.cmdDeleteAll.Text = "Daten für akt. Wirtschaftsjahr löschen"
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuswahl.Location = New System.Drawing.Point(809, 377)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(120, 39)
        Me.cmdAuswahl.TabIndex = 142
        Me.cmdAuswahl.Text = "Auswahl Wiesenab."
        Me.cmdAuswahl.UseVisualStyleBackColor = True
        '
        'cmdPreviewWAB
        '
        Me.cmdPreviewWAB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewWAB.Location = New System.Drawing.Point(810, 93)
        Me.cmdPreviewWAB.Name = "cmdPreviewWAB"
        Me.cmdPreviewWAB.Size = New System.Drawing.Size(120, 77)
        Me.cmdPreviewWAB.TabIndex = 139
        Me.cmdPreviewWAB.Text = "Wiesenab." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vorschau" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Drucken"
        Me.cmdPreviewWAB.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(838, 494)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 138
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(811, 11)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(119, 39)
        Me.cmdExit.TabIndex = 137
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.Location = New System.Drawing.Point(810, 51)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(120, 39)
        Me.cmdAddRow.TabIndex = 136
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'grdBewaesserung
        '
        Me.grdBewaesserung.ColumnInfo = resources.GetString("grdBewaesserung.ColumnInfo")
        Me.grdBewaesserung.ContextMenuStrip = Me.conDesign
        Me.grdBewaesserung.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdBewaesserung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBewaesserung.Location = New System.Drawing.Point(7, 3)
        Me.grdBewaesserung.Name = "grdBewaesserung"
        Me.grdBewaesserung.Rows.Count = 1
        Me.grdBewaesserung.Rows.DefaultSize = 19
        Me.grdBewaesserung.Size = New System.Drawing.Size(793, 471)
        Me.grdBewaesserung.StyleInfo = resources.GetString("grdBewaesserung.StyleInfo")
        Me.grdBewaesserung.TabIndex = 135
        '
        'conDesign
        '
        Me.conDesign.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem})
        Me.conDesign.Name = "conDesign"
        Me.conDesign.Size = New System.Drawing.Size(198, 26)
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.DesignToolStripMenuItem.Text = "DesignWiesenabschnitt"
        '
        'docMain
        '
        Me.docMain.Controls.Add(Me.tabWiesenab)
        Me.docMain.Controls.Add(Me.tabWiesen)
        Me.docMain.Controls.Add(Me.tabrep)
        Me.docMain.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docMain.Location = New System.Drawing.Point(1, 11)
        Me.docMain.Name = "docMain"
        Me.docMain.SelectedIndex = 3
        Me.docMain.Size = New System.Drawing.Size(804, 502)
        Me.docMain.TabIndex = 152
        Me.docMain.TabsSpacing = 0
        Me.docMain.TabStyle = CType(1, C1.Win.C1Command.TabStyleEnum)
        Me.docMain.VisualStyle = CType(10, C1.Win.C1Command.VisualStyle)
        Me.docMain.VisualStyleBase = CType(10, C1.Win.C1Command.VisualStyle)
        '
        'tabWiesenab
        '
        Me.tabWiesenab.Controls.Add(Me.grdBewaesserung)
        Me.tabWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabWiesenab.Location = New System.Drawing.Point(2, 27)
        Me.tabWiesenab.Name = "tabWiesenab"
        Me.tabWiesenab.Size = New System.Drawing.Size(798, 471)
        Me.tabWiesenab.TabIndex = 0
        Me.tabWiesenab.Text = "Wiesenabschnitte"
        '
        'tabWiesen
        '
        Me.tabWiesen.Controls.Add(Me.grdBewaesserungWiesen)
        Me.tabWiesen.Location = New System.Drawing.Point(2, 27)
        Me.tabWiesen.Name = "tabWiesen"
        Me.tabWiesen.Size = New System.Drawing.Size(798, 471)
        Me.tabWiesen.TabIndex = 1
        Me.tabWiesen.Text = "Wiesen"
        '
        'grdBewaesserungWiesen
        '
        Me.grdBewaesserungWiesen.ColumnInfo = resources.GetString("grdBewaesserungWiesen.ColumnInfo")
        Me.grdBewaesserungWiesen.ContextMenuStrip = Me.conDesignWiese
        Me.grdBewaesserungWiesen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdBewaesserungWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBewaesserungWiesen.Location = New System.Drawing.Point(5, 3)
        Me.grdBewaesserungWiesen.Name = "grdBewaesserungWiesen"
        Me.grdBewaesserungWiesen.Rows.Count = 1
        Me.grdBewaesserungWiesen.Rows.DefaultSize = 19
        Me.grdBewaesserungWiesen.Size = New System.Drawing.Size(793, 471)
        Me.grdBewaesserungWiesen.StyleInfo = resources.GetString("grdBewaesserungWiesen.StyleInfo")
        Me.grdBewaesserungWiesen.TabIndex = 136
        '
        'conDesignWiese
        '
        Me.conDesignWiese.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemWiese})
        Me.conDesignWiese.Name = "conDesign"
        Me.conDesignWiese.Size = New System.Drawing.Size(142, 26)
        '
        'ToolStripMenuItemWiese
        '
        Me.ToolStripMenuItemWiese.Name = "ToolStripMenuItemWiese"
        Me.ToolStripMenuItemWiese.Size = New System.Drawing.Size(141, 22)
        Me.ToolStripMenuItemWiese.Text = "DesignWiese"
        '
        'tabrep
        '
        Me.tabrep.Controls.Add(Me.cmdAddReparatur)
        Me.tabrep.Controls.Add(Me.lblcode)
        Me.tabrep.Controls.Add(Me.cmdSave)
        Me.tabrep.Controls.Add(Me.lblwartungsbereg)
        Me.tabrep.Controls.Add(Me.dtBeregnung)
        Me.tabrep.Controls.Add(Me.grdWartungBeregnung)
        Me.tabrep.Location = New System.Drawing.Point(2, 27)
        Me.tabrep.Name = "tabrep"
        Me.tabrep.Size = New System.Drawing.Size(798, 471)
        Me.tabrep.TabIndex = 2
        Me.tabrep.Text = "Wartung Bewässerungsanlage"
        '
        'cmdAddReparatur
        '
        Me.cmdAddReparatur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddReparatur.Image = CType(resources.GetObject("cmdAddReparatur.Image"), System.Drawing.Image)
        Me.cmdAddReparatur.Location = New System.Drawing.Point(509, 5)
        Me.cmdAddReparatur.Name = "cmdAddReparatur"
        Me.cmdAddReparatur.Size = New System.Drawing.Size(110, 47)
        Me.cmdAddReparatur.TabIndex = 230
        Me.cmdAddReparatur.UseVisualStyleBackColor = True
        '
        'lblcode
        '
        Me.lblcode.AutoSize = True
        Me.lblcode.Location = New System.Drawing.Point(605, 11)
        Me.lblcode.Name = "lblcode"
        Me.lblcode.Size = New System.Drawing.Size(0, 16)
        Me.lblcode.TabIndex = 229
        Me.lblcode.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(625, 5)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(110, 47)
        Me.cmdSave.TabIndex = 228
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblwartungsbereg
        '
        Me.lblwartungsbereg.AutoSize = True
        Me.lblwartungsbereg.Location = New System.Drawing.Point(9, 13)
        Me.lblwartungsbereg.Name = "lblwartungsbereg"
        Me.lblwartungsbereg.Size = New System.Drawing.Size(184, 16)
        Me.lblwartungsbereg.TabIndex = 227
        Me.lblwartungsbereg.Text = "Durchgeführte Wartung am:"
        '
        'dtBeregnung
        '
        Me.dtBeregnung.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtBeregnung.Location = New System.Drawing.Point(199, 10)
        Me.dtBeregnung.Name = "dtBeregnung"
        Me.dtBeregnung.Size = New System.Drawing.Size(115, 22)
        Me.dtBeregnung.TabIndex = 226
        '
        'grdWartungBeregnung
        '
        Me.grdWartungBeregnung.ColumnInfo = resources.GetString("grdWartungBeregnung.ColumnInfo")
        Me.grdWartungBeregnung.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWartungBeregnung.Location = New System.Drawing.Point(12, 55)
        Me.grdWartungBeregnung.Name = "grdWartungBeregnung"
        Me.grdWartungBeregnung.Rows.Count = 1
        Me.grdWartungBeregnung.Rows.DefaultSize = 19
        Me.grdWartungBeregnung.Size = New System.Drawing.Size(723, 402)
        Me.grdWartungBeregnung.StyleInfo = resources.GetString("grdWartungBeregnung.StyleInfo")
        Me.grdWartungBeregnung.TabIndex = 225
        '
        'LLWiese
        '
        Me.LLWiese.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLWiese.PreviewControl = Nothing
        Me.LLWiese.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'cmdWiese
        '
        Me.cmdWiese.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWiese.Location = New System.Drawing.Point(811, 187)
        Me.cmdWiese.Name = "cmdWiese"
        Me.cmdWiese.Size = New System.Drawing.Size(120, 77)
        Me.cmdWiese.TabIndex = 154
        Me.cmdWiese.Text = "Wiese" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vorschau" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Drucken"
        Me.cmdWiese.UseVisualStyleBackColor = True
        '
        'frmBewaesserung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 525)
        Me.Controls.Add(Me.cmdWiese)
        Me.Controls.Add(Me.docMain)
        Me.Controls.Add(Me.cbobetrieb)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.cmdAuswahl)
        Me.Controls.Add(Me.cmdPreviewWAB)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdAddRow)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBewaesserung"
        Me.Text = "Bewässerungs- und Niederschlagsmengen"
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdBewaesserung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDesign.ResumeLayout(False)
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMain.ResumeLayout(False)
        Me.tabWiesenab.ResumeLayout(False)
        Me.tabWiesen.ResumeLayout(False)
        CType(Me.grdBewaesserungWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDesignWiese.ResumeLayout(False)
        Me.tabrep.ResumeLayout(False)
        Me.tabrep.PerformLayout()
        CType(Me.grdWartungBeregnung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbobetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDeleteAll As System.Windows.Forms.Button
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewWAB As System.Windows.Forms.Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdAddRow As System.Windows.Forms.Button
    Friend WithEvents grdBewaesserung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents conDesign As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents docMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabWiesenab As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabWiesen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents grdBewaesserungWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabrep As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents grdWartungBeregnung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtBeregnung As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblwartungsbereg As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblcode As System.Windows.Forms.Label
    Friend WithEvents cmdAddReparatur As System.Windows.Forms.Button
    Friend WithEvents LLWiese As evrilix.ListLabel13.ListLabel
    Friend WithEvents conDesignWiese As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemWiese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdWiese As System.Windows.Forms.Button
End Class
