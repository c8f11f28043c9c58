<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErntegang
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If Dalnerio.DalnerioMod.fForms.Contains("frmerntegang") Then Dalnerio.DalnerioMod.fForms.Remove("frmerntegang")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErntegang))
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdShowDiaWiesen = New System.Windows.Forms.Button()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conKopieren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.lblKommentar = New System.Windows.Forms.Label()
        Me.lblFilterWiesenabschnitt = New System.Windows.Forms.Label()
        Me.rchKommentar = New System.Windows.Forms.RichTextBox()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdNeueMassnahme = New System.Windows.Forms.Button()
        Me.cmdDelMassnahme = New System.Windows.Forms.Button()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.cmdSaveMassnahme = New System.Windows.Forms.Button()
        Me.cboFilterWiesenabschnitt = New System.Windows.Forms.ComboBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.lblEnddatum = New System.Windows.Forms.Label()
        Me.dtEndDatum = New System.Windows.Forms.DateTimePicker()
        Me.lblWiesesorte = New System.Windows.Forms.Label()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conKopieren.SuspendLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDelete.SuspendLayout()
        Me.panMain.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(3, 69)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(118, 16)
        Me.lblDatum.TabIndex = 188
        Me.lblDatum.Text = "Beginn Erntegang:"
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'cmdShowDiaWiesen
        '
        Me.cmdShowDiaWiesen.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdShowDiaWiesen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowDiaWiesen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiaWiesen.Location = New System.Drawing.Point(445, 3)
        Me.cmdShowDiaWiesen.Name = "cmdShowDiaWiesen"
        Me.cmdShowDiaWiesen.Size = New System.Drawing.Size(82, 30)
        Me.cmdShowDiaWiesen.TabIndex = 223
        Me.cmdShowDiaWiesen.Text = "Auswahl"
        Me.cmdShowDiaWiesen.UseVisualStyleBackColor = True
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(125, 63)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(116, 26)
        Me.dtDatum.TabIndex = 187
        '
        'InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem
        '
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Name = "InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem"
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Size = New System.Drawing.Size(370, 22)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Text = "Eintrag ins aktuelle Wirtschaftsjahr kopieren"
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.ContextMenuStrip = Me.conKopieren
        Me.grdResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(6, 149)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 2
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(280, 463)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 229
        '
        'conKopieren
        '
        Me.conKopieren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem, Me.ToolStripSeparator1, Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem})
        Me.conKopieren.Name = "conKopieren"
        Me.conKopieren.Size = New System.Drawing.Size(371, 54)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(367, 6)
        '
        'AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem
        '
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Name = "AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem"
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Size = New System.Drawing.Size(370, 22)
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Text = "Alle Einträge ins aktuelle Wirtschaftsjahr kopieren"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(155, 59)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(85, 26)
        Me.cboWirtschaftsjahr.TabIndex = 245
        '
        'lblKommentar
        '
        Me.lblKommentar.AutoSize = True
        Me.lblKommentar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKommentar.Location = New System.Drawing.Point(3, 354)
        Me.lblKommentar.Name = "lblKommentar"
        Me.lblKommentar.Size = New System.Drawing.Size(89, 16)
        Me.lblKommentar.TabIndex = 204
        Me.lblKommentar.Text = "Anmerkung:"
        '
        'lblFilterWiesenabschnitt
        '
        Me.lblFilterWiesenabschnitt.AutoSize = True
        Me.lblFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterWiesenabschnitt.Location = New System.Drawing.Point(30, 11)
        Me.lblFilterWiesenabschnitt.Name = "lblFilterWiesenabschnitt"
        Me.lblFilterWiesenabschnitt.Size = New System.Drawing.Size(174, 16)
        Me.lblFilterWiesenabschnitt.TabIndex = 241
        Me.lblFilterWiesenabschnitt.Text = "Filter Wiesenabschnitte:"
        '
        'rchKommentar
        '
        Me.rchKommentar.Location = New System.Drawing.Point(3, 373)
        Me.rchKommentar.Name = "rchKommentar"
        Me.rchKommentar.Size = New System.Drawing.Size(237, 142)
        Me.rchKommentar.TabIndex = 203
        Me.rchKommentar.Text = ""
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(6, 90)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(280, 37)
        Me.cmdFind.TabIndex = 230
        Me.cmdFind.Text = "Suche Erntegänge"
        Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(879, 0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(57, 48)
        Me.cmdExit.TabIndex = 235
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(41, 64)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(114, 16)
        Me.lblWirtschaftsjahr.TabIndex = 246
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr:"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ContextMenuStrip = Me.conDelete
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(539, 131)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 2
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesen.Size = New System.Drawing.Size(391, 481)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 228
        '
        'conDelete
        '
        Me.conDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem})
        Me.conDelete.Name = "conDelete"
        Me.conDelete.Size = New System.Drawing.Size(352, 26)
        '
        'AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem
        '
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Name = "AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem"
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Size = New System.Drawing.Size(351, 22)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Text = "Alle Wiesenabschnitte aus der Tabelle löschen"
        '
        'cmdNeueMassnahme
        '
        Me.cmdNeueMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeueMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdNeueMassnahme.Image = CType(resources.GetObject("cmdNeueMassnahme.Image"), System.Drawing.Image)
        Me.cmdNeueMassnahme.Location = New System.Drawing.Point(457, 0)
        Me.cmdNeueMassnahme.Name = "cmdNeueMassnahme"
        Me.cmdNeueMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdNeueMassnahme.TabIndex = 238
        Me.cmdNeueMassnahme.Text = "Neuer Erntegang"
        Me.cmdNeueMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNeueMassnahme.UseVisualStyleBackColor = True
        '
        'cmdDelMassnahme
        '
        Me.cmdDelMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelMassnahme.Image = CType(resources.GetObject("cmdDelMassnahme.Image"), System.Drawing.Image)
        Me.cmdDelMassnahme.Location = New System.Drawing.Point(246, 0)
        Me.cmdDelMassnahme.Name = "cmdDelMassnahme"
        Me.cmdDelMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdDelMassnahme.TabIndex = 237
        Me.cmdDelMassnahme.Text = "Erntegang löschen"
        Me.cmdDelMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelMassnahme.UseVisualStyleBackColor = True
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(30, 130)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(163, 16)
        Me.lblResults.TabIndex = 234
        Me.lblResults.Text = "Auflistung Erntegänge:"
        '
        'cmdSaveMassnahme
        '
        Me.cmdSaveMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveMassnahme.Image = CType(resources.GetObject("cmdSaveMassnahme.Image"), System.Drawing.Image)
        Me.cmdSaveMassnahme.Location = New System.Drawing.Point(668, 0)
        Me.cmdSaveMassnahme.Name = "cmdSaveMassnahme"
        Me.cmdSaveMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdSaveMassnahme.TabIndex = 236
        Me.cmdSaveMassnahme.Text = "Erntegang speichern"
        Me.cmdSaveMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveMassnahme.UseVisualStyleBackColor = True
        '
        'cboFilterWiesenabschnitt
        '
        Me.cboFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterWiesenabschnitt.FormattingEnabled = True
        Me.cboFilterWiesenabschnitt.Location = New System.Drawing.Point(6, 33)
        Me.cboFilterWiesenabschnitt.Name = "cboFilterWiesenabschnitt"
        Me.cboFilterWiesenabschnitt.Size = New System.Drawing.Size(234, 23)
        Me.cboFilterWiesenabschnitt.TabIndex = 242
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(846, 72)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(31, 13)
        Me.lblCode.TabIndex = 239
        Me.lblCode.Text = "code"
        Me.lblCode.Visible = False
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.lblEnddatum)
        Me.panMain.Controls.Add(Me.dtEndDatum)
        Me.panMain.Controls.Add(Me.cmdShowDiaWiesen)
        Me.panMain.Controls.Add(Me.lblKommentar)
        Me.panMain.Controls.Add(Me.rchKommentar)
        Me.panMain.Controls.Add(Me.lblDatum)
        Me.panMain.Controls.Add(Me.dtDatum)
        Me.panMain.Controls.Add(Me.lblWiesesorte)
        Me.panMain.Controls.Add(Me.cmdAddRow)
        Me.panMain.Location = New System.Drawing.Point(292, 96)
        Me.panMain.MinimumSize = New System.Drawing.Size(650, 460)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(650, 526)
        Me.panMain.TabIndex = 243
        '
        'lblEnddatum
        '
        Me.lblEnddatum.AutoSize = True
        Me.lblEnddatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnddatum.Location = New System.Drawing.Point(3, 109)
        Me.lblEnddatum.Name = "lblEnddatum"
        Me.lblEnddatum.Size = New System.Drawing.Size(108, 16)
        Me.lblEnddatum.TabIndex = 225
        Me.lblEnddatum.Text = "Ende Erntegang:"
        '
        'dtEndDatum
        '
        Me.dtEndDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtEndDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEndDatum.Location = New System.Drawing.Point(125, 106)
        Me.dtEndDatum.Name = "dtEndDatum"
        Me.dtEndDatum.Size = New System.Drawing.Size(116, 26)
        Me.dtEndDatum.TabIndex = 224
        '
        'lblWiesesorte
        '
        Me.lblWiesesorte.AutoSize = True
        Me.lblWiesesorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesesorte.Location = New System.Drawing.Point(247, 13)
        Me.lblWiesesorte.Name = "lblWiesesorte"
        Me.lblWiesesorte.Size = New System.Drawing.Size(135, 16)
        Me.lblWiesesorte.TabIndex = 184
        Me.lblWiesesorte.Text = "Wiesenabschnitte:"
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.Location = New System.Drawing.Point(551, 3)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(87, 30)
        Me.cmdAddRow.TabIndex = 177
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(794, 72)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 240
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'frmErntegang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.lblFilterWiesenabschnitt)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.cmdNeueMassnahme)
        Me.Controls.Add(Me.cmdDelMassnahme)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.cmdSaveMassnahme)
        Me.Controls.Add(Me.cboFilterWiesenabschnitt)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.panMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErntegang"
        Me.Text = "Erntegänge"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conKopieren.ResumeLayout(False)
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDelete.ResumeLayout(False)
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdShowDiaWiesen As System.Windows.Forms.Button
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents conKopieren As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents lblKommentar As System.Windows.Forms.Label
    Friend WithEvents lblFilterWiesenabschnitt As System.Windows.Forms.Label
    Friend WithEvents rchKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents conDelete As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdNeueMassnahme As System.Windows.Forms.Button
    Friend WithEvents cmdDelMassnahme As System.Windows.Forms.Button
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents cmdSaveMassnahme As System.Windows.Forms.Button
    Friend WithEvents cboFilterWiesenabschnitt As System.Windows.Forms.ComboBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents lblWiesesorte As System.Windows.Forms.Label
    Friend WithEvents cmdAddRow As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents lblEnddatum As System.Windows.Forms.Label
    Friend WithEvents dtEndDatum As System.Windows.Forms.DateTimePicker
End Class
