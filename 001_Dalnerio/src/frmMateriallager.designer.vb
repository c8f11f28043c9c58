<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMateriallager
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmMaterialLager") Then fForms.Remove("frmMaterialLager")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMateriallager))
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.grdLager = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conLager = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LagerLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdLoadBetrieb = New System.Windows.Forms.Button()
        Me.grdBetriebsauswahlDruck = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ConDruck = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarkierungenEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdResetLagerdruck = New System.Windows.Forms.Button()
        Me.grpLagerbetrieb = New System.Windows.Forms.GroupBox()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblLagerBetriebDruck = New System.Windows.Forms.Label()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdAddMaterial = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grpTermine = New System.Windows.Forms.GroupBox()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.LLlager = New evrilix.ListLabel13.ListLabel()
        Me.cmdLagerUebernahme = New System.Windows.Forms.Button()
        Me.cmdBerechnen = New System.Windows.Forms.Button()
        Me.lblBetriebe = New System.Windows.Forms.Label()
        CType(Me.grdLager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conLager.SuspendLayout()
        CType(Me.grdBetriebsauswahlDruck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConDruck.SuspendLayout()
        Me.grpLagerbetrieb.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTermine.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(780, 97)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(151, 40)
        Me.cmdRefresh.TabIndex = 150
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'grdLager
        '
        Me.grdLager.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdLager.ColumnInfo = resources.GetString("grdLager.ColumnInfo")
        Me.grdLager.ContextMenuStrip = Me.conLager
        Me.grdLager.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdLager.ExtendLastCol = True
        Me.grdLager.Location = New System.Drawing.Point(9, 15)
        Me.grdLager.Name = "grdLager"
        Me.grdLager.Rows.Count = 1
        Me.grdLager.Rows.DefaultSize = 23
        Me.grdLager.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdLager.Size = New System.Drawing.Size(765, 486)
        Me.grdLager.StyleInfo = resources.GetString("grdLager.StyleInfo")
        Me.grdLager.TabIndex = 139
        '
        'conLager
        '
        Me.conLager.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LagerLöschenToolStripMenuItem})
        Me.conLager.Name = "conLager"
        Me.conLager.Size = New System.Drawing.Size(209, 26)
        '
        'LagerLöschenToolStripMenuItem
        '
        Me.LagerLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LagerLöschenToolStripMenuItem.Name = "LagerLöschenToolStripMenuItem"
        Me.LagerLöschenToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.LagerLöschenToolStripMenuItem.Text = "Materiallager löschen"
        '
        'cmdLoadBetrieb
        '
        Me.cmdLoadBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadBetrieb.Location = New System.Drawing.Point(259, 21)
        Me.cmdLoadBetrieb.Name = "cmdLoadBetrieb"
        Me.cmdLoadBetrieb.Size = New System.Drawing.Size(124, 60)
        Me.cmdLoadBetrieb.TabIndex = 132
        Me.cmdLoadBetrieb.Text = "Laden"
        Me.cmdLoadBetrieb.UseVisualStyleBackColor = True
        '
        'grdBetriebsauswahlDruck
        '
        Me.grdBetriebsauswahlDruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.grdBetriebsauswahlDruck.ColumnInfo = resources.GetString("grdBetriebsauswahlDruck.ColumnInfo")
        Me.grdBetriebsauswahlDruck.ContextMenuStrip = Me.ConDruck
        Me.grdBetriebsauswahlDruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBetriebsauswahlDruck.Location = New System.Drawing.Point(780, 257)
        Me.grdBetriebsauswahlDruck.Name = "grdBetriebsauswahlDruck"
        Me.grdBetriebsauswahlDruck.Rows.Count = 2
        Me.grdBetriebsauswahlDruck.Rows.DefaultSize = 19
        Me.grdBetriebsauswahlDruck.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdBetriebsauswahlDruck.Size = New System.Drawing.Size(155, 213)
        Me.grdBetriebsauswahlDruck.StyleInfo = resources.GetString("grdBetriebsauswahlDruck.StyleInfo")
        Me.grdBetriebsauswahlDruck.TabIndex = 151
        '
        'ConDruck
        '
        Me.ConDruck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ToolStripSeparator1, Me.MarkierungenEntfernenToolStripMenuItem, Me.ToolStripSeparator2})
        Me.ConDruck.Name = "ConDruck"
        Me.ConDruck.Size = New System.Drawing.Size(224, 60)
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(220, 6)
        '
        'MarkierungenEntfernenToolStripMenuItem
        '
        Me.MarkierungenEntfernenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkierungenEntfernenToolStripMenuItem.Name = "MarkierungenEntfernenToolStripMenuItem"
        Me.MarkierungenEntfernenToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.MarkierungenEntfernenToolStripMenuItem.Text = "Markierungen entfernen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(220, 6)
        '
        'cmdResetLagerdruck
        '
        Me.cmdResetLagerdruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdResetLagerdruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetLagerdruck.Location = New System.Drawing.Point(780, 476)
        Me.cmdResetLagerdruck.Name = "cmdResetLagerdruck"
        Me.cmdResetLagerdruck.Size = New System.Drawing.Size(155, 25)
        Me.cmdResetLagerdruck.TabIndex = 154
        Me.cmdResetLagerdruck.Text = "Markierung entfernen"
        Me.cmdResetLagerdruck.UseVisualStyleBackColor = True
        '
        'grpLagerbetrieb
        '
        Me.grpLagerbetrieb.Controls.Add(Me.cmdLoadBetrieb)
        Me.grpLagerbetrieb.Controls.Add(Me.cboBetrieb)
        Me.grpLagerbetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLagerbetrieb.Location = New System.Drawing.Point(391, 514)
        Me.grpLagerbetrieb.Name = "grpLagerbetrieb"
        Me.grpLagerbetrieb.Size = New System.Drawing.Size(395, 100)
        Me.grpLagerbetrieb.TabIndex = 152
        Me.grpLagerbetrieb.TabStop = False
        Me.grpLagerbetrieb.Text = "Betriebsauswahl für Lagerführung nach Betrieb"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.DropDownWidth = 350
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(16, 45)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(237, 28)
        Me.cboBetrieb.TabIndex = 125
        '
        'lblLagerBetriebDruck
        '
        Me.lblLagerBetriebDruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLagerBetriebDruck.AutoSize = True
        Me.lblLagerBetriebDruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLagerBetriebDruck.Location = New System.Drawing.Point(790, 206)
        Me.lblLagerBetriebDruck.Name = "lblLagerBetriebDruck"
        Me.lblLagerBetriebDruck.Size = New System.Drawing.Size(137, 48)
        Me.lblLagerBetriebDruck.TabIndex = 153
        Me.lblLagerBetriebDruck.Text = "Zusammenfassung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Betriebe" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "für Lagerausdruck"
        Me.lblLagerBetriebDruck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(799, 519)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(128, 47)
        Me.cmdPreview.TabIndex = 143
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(360, 507)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 142
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdAddMaterial
        '
        Me.cmdAddMaterial.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdAddMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddMaterial.Image = CType(resources.GetObject("cmdAddMaterial.Image"), System.Drawing.Image)
        Me.cmdAddMaterial.Location = New System.Drawing.Point(780, 52)
        Me.cmdAddMaterial.Name = "cmdAddMaterial"
        Me.cmdAddMaterial.Size = New System.Drawing.Size(151, 39)
        Me.cmdAddMaterial.TabIndex = 140
        Me.cmdAddMaterial.Text = "Material hinzufügen"
        Me.cmdAddMaterial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddMaterial.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(780, 7)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(151, 39)
        Me.cmdExit.TabIndex = 141
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'grpTermine
        '
        Me.grpTermine.Controls.Add(Me.dtFilterBis)
        Me.grpTermine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTermine.Location = New System.Drawing.Point(7, 514)
        Me.grpTermine.Name = "grpTermine"
        Me.grpTermine.Size = New System.Drawing.Size(374, 100)
        Me.grpTermine.TabIndex = 148
        Me.grpTermine.TabStop = False
        Me.grpTermine.Text = "Drucktermin"
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(6, 38)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(113, 26)
        Me.dtFilterBis.TabIndex = 128
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(799, 568)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(128, 47)
        Me.cmdPrint.TabIndex = 144
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'LLlager
        '
        Me.LLlager.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLlager.PreviewControl = Nothing
        Me.LLlager.PreviewZoom = 150
        Me.LLlager.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'cmdLagerUebernahme
        '
        Me.cmdLagerUebernahme.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdLagerUebernahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLagerUebernahme.Location = New System.Drawing.Point(779, 143)
        Me.cmdLagerUebernahme.Name = "cmdLagerUebernahme"
        Me.cmdLagerUebernahme.Size = New System.Drawing.Size(151, 60)
        Me.cmdLagerUebernahme.TabIndex = 155
        Me.cmdLagerUebernahme.Text = "Übernahme Endbestand letztes Wirtschaftsjahr"
        Me.cmdLagerUebernahme.UseVisualStyleBackColor = True
        '
        'cmdBerechnen
        '
        Me.cmdBerechnen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBerechnen.Location = New System.Drawing.Point(230, 536)
        Me.cmdBerechnen.Name = "cmdBerechnen"
        Me.cmdBerechnen.Size = New System.Drawing.Size(124, 60)
        Me.cmdBerechnen.TabIndex = 146
        Me.cmdBerechnen.Text = "Berechnen"
        Me.cmdBerechnen.UseVisualStyleBackColor = True
        '
        'lblBetriebe
        '
        Me.lblBetriebe.AutoSize = True
        Me.lblBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebe.Location = New System.Drawing.Point(387, 544)
        Me.lblBetriebe.Name = "lblBetriebe"
        Me.lblBetriebe.Size = New System.Drawing.Size(146, 20)
        Me.lblBetriebe.TabIndex = 145
        Me.lblBetriebe.Text = "Betriebsauswahl:"
        '
        'frmMateriallager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.cmdBerechnen)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.grdLager)
        Me.Controls.Add(Me.grdBetriebsauswahlDruck)
        Me.Controls.Add(Me.grpLagerbetrieb)
        Me.Controls.Add(Me.lblLagerBetriebDruck)
        Me.Controls.Add(Me.cmdResetLagerdruck)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdAddMaterial)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grpTermine)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.lblBetriebe)
        Me.Controls.Add(Me.cmdLagerUebernahme)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 657)
        Me.Name = "frmMateriallager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Materiallager"
        CType(Me.grdLager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conLager.ResumeLayout(False)
        CType(Me.grdBetriebsauswahlDruck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConDruck.ResumeLayout(False)
        Me.grpLagerbetrieb.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTermine.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents grdLager As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents conLager As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LagerLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLoadBetrieb As System.Windows.Forms.Button
    Friend WithEvents grdBetriebsauswahlDruck As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ConDruck As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarkierungenEntfernenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdResetLagerdruck As System.Windows.Forms.Button
    Friend WithEvents grpLagerbetrieb As System.Windows.Forms.GroupBox
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblLagerBetriebDruck As System.Windows.Forms.Label
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAddMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grpTermine As System.Windows.Forms.GroupBox
    Friend WithEvents dtFilterBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents LLlager As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdLagerUebernahme As System.Windows.Forms.Button
    Friend WithEvents cmdBerechnen As System.Windows.Forms.Button
    Friend WithEvents lblBetriebe As System.Windows.Forms.Label
End Class
