<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOGImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmOgImport") Then fForms.Remove("frmOgImport")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOGImport))
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdOgImport = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.cmdDelMittel = New System.Windows.Forms.Button()
        Me.cmdVorschauOgImport = New System.Windows.Forms.Button()
        Me.conDrucken = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignGrafischToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdLadeDaten = New System.Windows.Forms.Button()
        Me.lblDatensaetze = New System.Windows.Forms.Label()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblBetrieb = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.cboWiesen = New System.Windows.Forms.ComboBox()
        Me.lblFilterWiesen = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cboSorten = New System.Windows.Forms.ComboBox()
        Me.lblFilterSorten = New System.Windows.Forms.Label()
        Me.cboAusdruck = New System.Windows.Forms.ComboBox()
        Me.lblGesamtbetrag = New System.Windows.Forms.Label()
        Me.grpGrupp = New System.Windows.Forms.GroupBox()
        Me.radKeine = New System.Windows.Forms.RadioButton()
        Me.radLieferschein = New System.Windows.Forms.RadioButton()
        Me.radTotale = New System.Windows.Forms.RadioButton()
        Me.cbosysteme = New System.Windows.Forms.ComboBox()
        Me.cmdDateiEinlesen = New System.Windows.Forms.Button()
        Me.lblImportSchema = New System.Windows.Forms.Label()
        CType(Me.grdOgImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDrucken.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.grpGrupp.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(835, 4)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(95, 57)
        Me.cmdExit.TabIndex = 30
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'grdOgImport
        '
        Me.grdOgImport.ColumnInfo = resources.GetString("grdOgImport.ColumnInfo")
        Me.grdOgImport.ContextMenuStrip = Me.conDrucken
        Me.grdOgImport.Location = New System.Drawing.Point(12, 183)
        Me.grdOgImport.Name = "grdOgImport"
        Me.grdOgImport.Rows.Count = 1
        Me.grdOgImport.Rows.DefaultSize = 17
        Me.grdOgImport.Size = New System.Drawing.Size(918, 413)
        Me.grdOgImport.TabIndex = 32
        '
        'cmdDelMittel
        '
        Me.cmdDelMittel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelMittel.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelMittel.Image = CType(resources.GetObject("cmdDelMittel.Image"), System.Drawing.Image)
        Me.cmdDelMittel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDelMittel.Location = New System.Drawing.Point(721, 4)
        Me.cmdDelMittel.Name = "cmdDelMittel"
        Me.cmdDelMittel.Size = New System.Drawing.Size(108, 57)
        Me.cmdDelMittel.TabIndex = 126
        Me.cmdDelMittel.Text = "Löschen"
        Me.cmdDelMittel.UseVisualStyleBackColor = True
        '
        'cmdVorschauOgImport
        '
        Me.cmdVorschauOgImport.ContextMenuStrip = Me.conDrucken
        Me.cmdVorschauOgImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorschauOgImport.Location = New System.Drawing.Point(547, 34)
        Me.cmdVorschauOgImport.Name = "cmdVorschauOgImport"
        Me.cmdVorschauOgImport.Size = New System.Drawing.Size(149, 29)
        Me.cmdVorschauOgImport.TabIndex = 127
        Me.cmdVorschauOgImport.Text = "Vorschau/Drucken "
        Me.cmdVorschauOgImport.UseVisualStyleBackColor = True
        '
        'conDrucken
        '
        Me.conDrucken.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.DesignGrafischToolStripMenuItem})
        Me.conDrucken.Name = "conDrucken"
        Me.conDrucken.Size = New System.Drawing.Size(160, 48)
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'DesignGrafischToolStripMenuItem
        '
        Me.DesignGrafischToolStripMenuItem.Name = "DesignGrafischToolStripMenuItem"
        Me.DesignGrafischToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DesignGrafischToolStripMenuItem.Text = "Design Grafisch"
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.PreviewZoom = 150
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'cmdLadeDaten
        '
        Me.cmdLadeDaten.ContextMenuStrip = Me.conDrucken
        Me.cmdLadeDaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLadeDaten.Location = New System.Drawing.Point(392, 4)
        Me.cmdLadeDaten.Name = "cmdLadeDaten"
        Me.cmdLadeDaten.Size = New System.Drawing.Size(149, 59)
        Me.cmdLadeDaten.TabIndex = 128
        Me.cmdLadeDaten.Text = "Lade Daten"
        Me.cmdLadeDaten.UseVisualStyleBackColor = True
        '
        'lblDatensaetze
        '
        Me.lblDatensaetze.AutoSize = True
        Me.lblDatensaetze.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatensaetze.Location = New System.Drawing.Point(389, 114)
        Me.lblDatensaetze.Name = "lblDatensaetze"
        Me.lblDatensaetze.Size = New System.Drawing.Size(76, 16)
        Me.lblDatensaetze.TabIndex = 130
        Me.lblDatensaetze.Text = "Datensätze"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.DropDownWidth = 350
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(392, 87)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(206, 24)
        Me.cboBetrieb.TabIndex = 131
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetrieb.Location = New System.Drawing.Point(389, 69)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Size = New System.Drawing.Size(110, 16)
        Me.lblBetrieb.TabIndex = 132
        Me.lblBetrieb.Text = "Betriebsauswahl:"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.Navy
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(721, 67)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(108, 57)
        Me.cmdSave.TabIndex = 133
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(604, 69)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(34, 16)
        Me.lblWirtschaftsjahr.TabIndex = 142
        Me.lblWirtschaftsjahr.Text = "Jahr"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(604, 87)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(81, 24)
        Me.cboWirtschaftsjahr.TabIndex = 141
        '
        'cboWiesen
        '
        Me.cboWiesen.DropDownWidth = 350
        Me.cboWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWiesen.FormattingEnabled = True
        Me.cboWiesen.Location = New System.Drawing.Point(6, 34)
        Me.cboWiesen.Name = "cboWiesen"
        Me.cboWiesen.Size = New System.Drawing.Size(181, 24)
        Me.cboWiesen.TabIndex = 143
        '
        'lblFilterWiesen
        '
        Me.lblFilterWiesen.AutoSize = True
        Me.lblFilterWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterWiesen.Location = New System.Drawing.Point(6, 15)
        Me.lblFilterWiesen.Name = "lblFilterWiesen"
        Me.lblFilterWiesen.Size = New System.Drawing.Size(57, 16)
        Me.lblFilterWiesen.TabIndex = 144
        Me.lblFilterWiesen.Text = "Wiesen:"
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.cboSorten)
        Me.grpFilter.Controls.Add(Me.lblFilterSorten)
        Me.grpFilter.Controls.Add(Me.cboWiesen)
        Me.grpFilter.Controls.Add(Me.lblFilterWiesen)
        Me.grpFilter.Location = New System.Drawing.Point(15, 115)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(359, 62)
        Me.grpFilter.TabIndex = 145
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter:"
        '
        'cboSorten
        '
        Me.cboSorten.DropDownWidth = 350
        Me.cboSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSorten.FormattingEnabled = True
        Me.cboSorten.Location = New System.Drawing.Point(193, 34)
        Me.cboSorten.Name = "cboSorten"
        Me.cboSorten.Size = New System.Drawing.Size(160, 24)
        Me.cboSorten.TabIndex = 145
        '
        'lblFilterSorten
        '
        Me.lblFilterSorten.AutoSize = True
        Me.lblFilterSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterSorten.Location = New System.Drawing.Point(193, 15)
        Me.lblFilterSorten.Name = "lblFilterSorten"
        Me.lblFilterSorten.Size = New System.Drawing.Size(50, 16)
        Me.lblFilterSorten.TabIndex = 146
        Me.lblFilterSorten.Text = "Sorten:"
        '
        'cboAusdruck
        '
        Me.cboAusdruck.DropDownWidth = 250
        Me.cboAusdruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAusdruck.FormattingEnabled = True
        Me.cboAusdruck.Location = New System.Drawing.Point(547, 4)
        Me.cboAusdruck.Name = "cboAusdruck"
        Me.cboAusdruck.Size = New System.Drawing.Size(149, 24)
        Me.cboAusdruck.TabIndex = 146
        '
        'lblGesamtbetrag
        '
        Me.lblGesamtbetrag.AutoSize = True
        Me.lblGesamtbetrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtbetrag.Location = New System.Drawing.Point(12, 601)
        Me.lblGesamtbetrag.Name = "lblGesamtbetrag"
        Me.lblGesamtbetrag.Size = New System.Drawing.Size(16, 16)
        Me.lblGesamtbetrag.TabIndex = 147
        Me.lblGesamtbetrag.Text = "0"
        '
        'grpGrupp
        '
        Me.grpGrupp.Controls.Add(Me.radKeine)
        Me.grpGrupp.Controls.Add(Me.radLieferschein)
        Me.grpGrupp.Controls.Add(Me.radTotale)
        Me.grpGrupp.Location = New System.Drawing.Point(392, 137)
        Me.grpGrupp.Name = "grpGrupp"
        Me.grpGrupp.Size = New System.Drawing.Size(304, 40)
        Me.grpGrupp.TabIndex = 149
        Me.grpGrupp.TabStop = False
        Me.grpGrupp.Text = "Gruppierung:"
        '
        'radKeine
        '
        Me.radKeine.AutoSize = True
        Me.radKeine.Location = New System.Drawing.Point(9, 17)
        Me.radKeine.Name = "radKeine"
        Me.radKeine.Size = New System.Drawing.Size(52, 17)
        Me.radKeine.TabIndex = 2
        Me.radKeine.TabStop = True
        Me.radKeine.Text = "Keine"
        Me.radKeine.UseVisualStyleBackColor = True
        '
        'radLieferschein
        '
        Me.radLieferschein.AutoSize = True
        Me.radLieferschein.Location = New System.Drawing.Point(125, 17)
        Me.radLieferschein.Name = "radLieferschein"
        Me.radLieferschein.Size = New System.Drawing.Size(82, 17)
        Me.radLieferschein.TabIndex = 1
        Me.radLieferschein.TabStop = True
        Me.radLieferschein.Text = "Lieferschein"
        Me.radLieferschein.UseVisualStyleBackColor = True
        '
        'radTotale
        '
        Me.radTotale.AutoSize = True
        Me.radTotale.Location = New System.Drawing.Point(64, 17)
        Me.radTotale.Name = "radTotale"
        Me.radTotale.Size = New System.Drawing.Size(55, 17)
        Me.radTotale.TabIndex = 0
        Me.radTotale.TabStop = True
        Me.radTotale.Text = "Totale"
        Me.radTotale.UseVisualStyleBackColor = True
        '
        'cbosysteme
        '
        Me.cbosysteme.DropDownWidth = 350
        Me.cbosysteme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosysteme.FormattingEnabled = True
        Me.cbosysteme.Location = New System.Drawing.Point(12, 22)
        Me.cbosysteme.Name = "cbosysteme"
        Me.cbosysteme.Size = New System.Drawing.Size(202, 24)
        Me.cbosysteme.TabIndex = 147
        '
        'cmdDateiEinlesen
        '
        Me.cmdDateiEinlesen.ContextMenuStrip = Me.conDrucken
        Me.cmdDateiEinlesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDateiEinlesen.Location = New System.Drawing.Point(220, 18)
        Me.cmdDateiEinlesen.Name = "cmdDateiEinlesen"
        Me.cmdDateiEinlesen.Size = New System.Drawing.Size(149, 29)
        Me.cmdDateiEinlesen.TabIndex = 151
        Me.cmdDateiEinlesen.Text = "Datei einlesen"
        Me.cmdDateiEinlesen.UseVisualStyleBackColor = True
        '
        'lblImportSchema
        '
        Me.lblImportSchema.AutoSize = True
        Me.lblImportSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportSchema.Location = New System.Drawing.Point(12, 3)
        Me.lblImportSchema.Name = "lblImportSchema"
        Me.lblImportSchema.Size = New System.Drawing.Size(96, 16)
        Me.lblImportSchema.TabIndex = 152
        Me.lblImportSchema.Text = "Importschema:"
        '
        'frmOGImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.lblImportSchema)
        Me.Controls.Add(Me.grpGrupp)
        Me.Controls.Add(Me.cmdDateiEinlesen)
        Me.Controls.Add(Me.cbosysteme)
        Me.Controls.Add(Me.lblGesamtbetrag)
        Me.Controls.Add(Me.cboAusdruck)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.cboBetrieb)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblBetrieb)
        Me.Controls.Add(Me.lblDatensaetze)
        Me.Controls.Add(Me.cmdVorschauOgImport)
        Me.Controls.Add(Me.cmdLadeDaten)
        Me.Controls.Add(Me.cmdDelMittel)
        Me.Controls.Add(Me.grdOgImport)
        Me.Controls.Add(Me.cmdExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOGImport"
        Me.Text = "Import Endabrechnung"
        CType(Me.grdOgImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDrucken.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.grpGrupp.ResumeLayout(False)
        Me.grpGrupp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdOgImport As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdDelMittel As System.Windows.Forms.Button
    Friend WithEvents cmdVorschauOgImport As System.Windows.Forms.Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents conDrucken As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLadeDaten As System.Windows.Forms.Button
    Friend WithEvents lblDatensaetze As System.Windows.Forms.Label
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents cboWiesen As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilterWiesen As System.Windows.Forms.Label
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cboSorten As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilterSorten As System.Windows.Forms.Label
    Friend WithEvents cboAusdruck As System.Windows.Forms.ComboBox
    Friend WithEvents DesignGrafischToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGesamtbetrag As System.Windows.Forms.Label
    Friend WithEvents grpGrupp As System.Windows.Forms.GroupBox
    Friend WithEvents radLieferschein As System.Windows.Forms.RadioButton
    Friend WithEvents radTotale As System.Windows.Forms.RadioButton
    Friend WithEvents radKeine As System.Windows.Forms.RadioButton
    Friend WithEvents cbosysteme As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDateiEinlesen As System.Windows.Forms.Button
    Friend WithEvents lblImportSchema As System.Windows.Forms.Label
End Class
