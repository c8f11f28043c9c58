Partial Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBewaesserungDigital))
        Me.lblResults = New System.Windows.Forms.Label()
        Me.lblWiesesorte = New System.Windows.Forms.Label()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conKopieren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.EintragKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.lblArt = New System.Windows.Forms.Label()
        Me.cboArt = New System.Windows.Forms.ComboBox()
        Me.cboAnwender = New System.Windows.Forms.ComboBox()
        Me.lblAnwender = New System.Windows.Forms.Label()
        Me.cmdNeueBewaesserung = New System.Windows.Forms.Button()
        Me.cmdDelBewaesserung = New System.Windows.Forms.Button()
        Me.cmdSaveBewaesserung = New System.Windows.Forms.Button()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.txtMenge = New System.Windows.Forms.TextBox()
        Me.lblMenge = New System.Windows.Forms.Label()
        Me.panAssistent = New System.Windows.Forms.Panel()
        Me.lblAssistentMenge = New System.Windows.Forms.Label()
        Me.txtAssistentMenge = New System.Windows.Forms.TextBox()
        Me.chkAssistentFrostberegnung = New System.Windows.Forms.CheckBox()
        Me.lblAssistentFrostberegnung = New System.Windows.Forms.Label()
        Me.txtAssistentDauer = New System.Windows.Forms.TextBox()
        Me.lblAssitentDauer = New System.Windows.Forms.Label()
        Me.lblAssistentBewaesserungsart = New System.Windows.Forms.Label()
        Me.lblAssistentAnwender = New System.Windows.Forms.Label()
        Me.cboAssistentAnwender = New System.Windows.Forms.ComboBox()
        Me.cboAssistentBewaesserungsart = New System.Windows.Forms.ComboBox()
        Me.cmdAssistent = New System.Windows.Forms.Button()
        Me.lblFrequenz = New System.Windows.Forms.Label()
        Me.txtfrequenz = New System.Windows.Forms.TextBox()
        Me.lblBis = New System.Windows.Forms.Label()
        Me.lblVon = New System.Windows.Forms.Label()
        Me.dtBis = New System.Windows.Forms.DateTimePicker()
        Me.dtVon = New System.Windows.Forms.DateTimePicker()
        Me.lblAssistent = New System.Windows.Forms.Label()
        Me.chkFrostberegnung = New System.Windows.Forms.CheckBox()
        Me.lblFrostberegnung = New System.Windows.Forms.Label()
        Me.txtDauer = New System.Windows.Forms.TextBox()
        Me.lblDauer = New System.Windows.Forms.Label()
        Me.lblGesamtflaeche = New System.Windows.Forms.Label()
        Me.cmdShowDiaWiesen = New System.Windows.Forms.Button()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.cboFilterWiesenabschnitt = New System.Windows.Forms.ComboBox()
        Me.lblFilterWiesenabschnitt = New System.Windows.Forms.Label()
        Me.lblCountBewaesserungen = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cmdKontrolle = New System.Windows.Forms.Button()
        Me.cmdDownload = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdPrintAll = New System.Windows.Forms.Button()
        Me.lblGesamtAnzahl = New System.Windows.Forms.Label()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conKopieren.SuspendLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDelete.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        Me.panAssistent.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(27, 139)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(193, 16)
        Me.lblResults.TabIndex = 185
        Me.lblResults.Text = "Auflistung Bewässerungen:"
        '
        'lblWiesesorte
        '
        Me.lblWiesesorte.AutoSize = True
        Me.lblWiesesorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesesorte.Location = New System.Drawing.Point(4, 17)
        Me.lblWiesesorte.Name = "lblWiesesorte"
        Me.lblWiesesorte.Size = New System.Drawing.Size(135, 16)
        Me.lblWiesesorte.TabIndex = 184
        Me.lblWiesesorte.Text = "Wiesenabschnitte:"
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(12, 107)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(223, 29)
        Me.cmdFind.TabIndex = 180
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.ContextMenuStrip = Me.conKopieren
        Me.grdResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(8, 159)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 2
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdResults.Size = New System.Drawing.Size(228, 431)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 179
        '
        'conKopieren
        '
        Me.conKopieren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem, Me.ToolStripSeparator2, Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem, Me.ToolStripSeparator1, Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem, Me.ToolStripSeparator3, Me.EintragKopierenToolStripMenuItem, Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem})
        Me.conKopieren.Name = "conKopieren"
        Me.conKopieren.Size = New System.Drawing.Size(421, 132)
        '
        'InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem
        '
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Name = "InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem"
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Size = New System.Drawing.Size(420, 22)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Text = "Eintrag ins aktuelle Wirtschaftsjahr kopieren"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(417, 6)
        '
        'AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem
        '
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Name = "AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem"
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Size = New System.Drawing.Size(420, 22)
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Text = "Alle Einträge ins aktuelle Wirtschaftsjahr kopieren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(417, 6)
        '
        'AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem
        '
        Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Name = "AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem"
        Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Size = New System.Drawing.Size(420, 22)
        Me.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Text = "Alle Bewässerungen des aktuellen Wirtschaftsjahres löschen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(417, 6)
        '
        'EintragKopierenToolStripMenuItem
        '
        Me.EintragKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EintragKopierenToolStripMenuItem.Name = "EintragKopierenToolStripMenuItem"
        Me.EintragKopierenToolStripMenuItem.Size = New System.Drawing.Size(420, 22)
        Me.EintragKopierenToolStripMenuItem.Text = "Eintrag kopieren"
        '
        'AlleMarkiertenEinträgeLöschenToolStripMenuItem
        '
        Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem.Name = "AlleMarkiertenEinträgeLöschenToolStripMenuItem"
        Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem.Size = New System.Drawing.Size(420, 22)
        Me.AlleMarkiertenEinträgeLöschenToolStripMenuItem.Text = "Alle markierten Einträge löschen"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ContextMenuStrip = Me.conDelete
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(244, 140)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 2
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesen.Size = New System.Drawing.Size(688, 210)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 178
        '
        'conDelete
        '
        Me.conDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem})
        Me.conDelete.Name = "conDelete"
        Me.conDelete.Size = New System.Drawing.Size(341, 26)
        '
        'AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem
        '
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Name = "AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem"
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Text = "Alle Wiesenabschnitte aus der Tabelle löschen"
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.Location = New System.Drawing.Point(607, 3)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(87, 30)
        Me.cmdAddRow.TabIndex = 177
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(881, 9)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(57, 48)
        Me.cmdExit.TabIndex = 186
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(3, 248)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(61, 20)
        Me.lblDatum.TabIndex = 188
        Me.lblDatum.Text = "Datum:"
        '
        'lblArt
        '
        Me.lblArt.AutoSize = True
        Me.lblArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArt.Location = New System.Drawing.Point(4, 300)
        Me.lblArt.Name = "lblArt"
        Me.lblArt.Size = New System.Drawing.Size(137, 20)
        Me.lblArt.TabIndex = 189
        Me.lblArt.Text = "Bewässerungsart:"
        '
        'cboArt
        '
        Me.cboArt.DropDownWidth = 285
        Me.cboArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboArt.FormattingEnabled = True
        Me.cboArt.Location = New System.Drawing.Point(8, 323)
        Me.cboArt.Name = "cboArt"
        Me.cboArt.Size = New System.Drawing.Size(239, 28)
        Me.cboArt.TabIndex = 191
        '
        'cboAnwender
        '
        Me.cboAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnwender.FormattingEnabled = True
        Me.cboAnwender.Location = New System.Drawing.Point(8, 377)
        Me.cboAnwender.Name = "cboAnwender"
        Me.cboAnwender.Size = New System.Drawing.Size(239, 28)
        Me.cboAnwender.TabIndex = 194
        '
        'lblAnwender
        '
        Me.lblAnwender.AutoSize = True
        Me.lblAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnwender.Location = New System.Drawing.Point(4, 354)
        Me.lblAnwender.Name = "lblAnwender"
        Me.lblAnwender.Size = New System.Drawing.Size(85, 20)
        Me.lblAnwender.TabIndex = 193
        Me.lblAnwender.Text = "Anwender:"
        '
        'cmdNeueBewaesserung
        '
        Me.cmdNeueBewaesserung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeueBewaesserung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueBewaesserung.ForeColor = System.Drawing.Color.Navy
        Me.cmdNeueBewaesserung.Image = CType(resources.GetObject("cmdNeueBewaesserung.Image"), System.Drawing.Image)
        Me.cmdNeueBewaesserung.Location = New System.Drawing.Point(459, 9)
        Me.cmdNeueBewaesserung.Name = "cmdNeueBewaesserung"
        Me.cmdNeueBewaesserung.Size = New System.Drawing.Size(205, 48)
        Me.cmdNeueBewaesserung.TabIndex = 200
        Me.cmdNeueBewaesserung.Text = "Neue Bewässerung"
        Me.cmdNeueBewaesserung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNeueBewaesserung.UseVisualStyleBackColor = True
        '
        'cmdDelBewaesserung
        '
        Me.cmdDelBewaesserung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelBewaesserung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelBewaesserung.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelBewaesserung.Image = CType(resources.GetObject("cmdDelBewaesserung.Image"), System.Drawing.Image)
        Me.cmdDelBewaesserung.Location = New System.Drawing.Point(248, 9)
        Me.cmdDelBewaesserung.Name = "cmdDelBewaesserung"
        Me.cmdDelBewaesserung.Size = New System.Drawing.Size(205, 48)
        Me.cmdDelBewaesserung.TabIndex = 199
        Me.cmdDelBewaesserung.Text = "Bewässerung löschen"
        Me.cmdDelBewaesserung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelBewaesserung.UseVisualStyleBackColor = True
        '
        'cmdSaveBewaesserung
        '
        Me.cmdSaveBewaesserung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveBewaesserung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveBewaesserung.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveBewaesserung.Image = CType(resources.GetObject("cmdSaveBewaesserung.Image"), System.Drawing.Image)
        Me.cmdSaveBewaesserung.Location = New System.Drawing.Point(670, 9)
        Me.cmdSaveBewaesserung.Name = "cmdSaveBewaesserung"
        Me.cmdSaveBewaesserung.Size = New System.Drawing.Size(205, 48)
        Me.cmdSaveBewaesserung.TabIndex = 198
        Me.cmdSaveBewaesserung.Text = "Bewässerung speichern"
        Me.cmdSaveBewaesserung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveBewaesserung.UseVisualStyleBackColor = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(901, 86)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(31, 13)
        Me.lblCode.TabIndex = 201
        Me.lblCode.Text = "code"
        Me.lblCode.Visible = False
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(870, 84)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 202
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.lblGesamtAnzahl)
        Me.panMain.Controls.Add(Me.txtMenge)
        Me.panMain.Controls.Add(Me.lblMenge)
        Me.panMain.Controls.Add(Me.panAssistent)
        Me.panMain.Controls.Add(Me.chkFrostberegnung)
        Me.panMain.Controls.Add(Me.lblFrostberegnung)
        Me.panMain.Controls.Add(Me.txtDauer)
        Me.panMain.Controls.Add(Me.lblDauer)
        Me.panMain.Controls.Add(Me.lblGesamtflaeche)
        Me.panMain.Controls.Add(Me.cmdShowDiaWiesen)
        Me.panMain.Controls.Add(Me.cboAnwender)
        Me.panMain.Controls.Add(Me.cboArt)
        Me.panMain.Controls.Add(Me.lblDatum)
        Me.panMain.Controls.Add(Me.lblArt)
        Me.panMain.Controls.Add(Me.dtDatum)
        Me.panMain.Controls.Add(Me.lblAnwender)
        Me.panMain.Controls.Add(Me.lblWiesesorte)
        Me.panMain.Controls.Add(Me.cmdAddRow)
        Me.panMain.Location = New System.Drawing.Point(241, 105)
        Me.panMain.MinimumSize = New System.Drawing.Size(696, 460)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(697, 526)
        Me.panMain.TabIndex = 205
        '
        'txtMenge
        '
        Me.txtMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMenge.Location = New System.Drawing.Point(118, 409)
        Me.txtMenge.Name = "txtMenge"
        Me.txtMenge.Size = New System.Drawing.Size(129, 26)
        Me.txtMenge.TabIndex = 248
        '
        'lblMenge
        '
        Me.lblMenge.AutoSize = True
        Me.lblMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenge.Location = New System.Drawing.Point(4, 415)
        Me.lblMenge.Name = "lblMenge"
        Me.lblMenge.Size = New System.Drawing.Size(108, 20)
        Me.lblMenge.TabIndex = 247
        Me.lblMenge.Text = "Menge in mm:"
        '
        'panAssistent
        '
        Me.panAssistent.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.panAssistent.Controls.Add(Me.lblAssistentMenge)
        Me.panAssistent.Controls.Add(Me.txtAssistentMenge)
        Me.panAssistent.Controls.Add(Me.chkAssistentFrostberegnung)
        Me.panAssistent.Controls.Add(Me.lblAssistentFrostberegnung)
        Me.panAssistent.Controls.Add(Me.txtAssistentDauer)
        Me.panAssistent.Controls.Add(Me.lblAssitentDauer)
        Me.panAssistent.Controls.Add(Me.lblAssistentBewaesserungsart)
        Me.panAssistent.Controls.Add(Me.lblAssistentAnwender)
        Me.panAssistent.Controls.Add(Me.cboAssistentAnwender)
        Me.panAssistent.Controls.Add(Me.cboAssistentBewaesserungsart)
        Me.panAssistent.Controls.Add(Me.cmdAssistent)
        Me.panAssistent.Controls.Add(Me.lblFrequenz)
        Me.panAssistent.Controls.Add(Me.txtfrequenz)
        Me.panAssistent.Controls.Add(Me.lblBis)
        Me.panAssistent.Controls.Add(Me.lblVon)
        Me.panAssistent.Controls.Add(Me.dtBis)
        Me.panAssistent.Controls.Add(Me.dtVon)
        Me.panAssistent.Controls.Add(Me.lblAssistent)
        Me.panAssistent.Location = New System.Drawing.Point(263, 271)
        Me.panAssistent.Name = "panAssistent"
        Me.panAssistent.Size = New System.Drawing.Size(430, 240)
        Me.panAssistent.TabIndex = 246
        '
        'lblAssistentMenge
        '
        Me.lblAssistentMenge.AutoSize = True
        Me.lblAssistentMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistentMenge.Location = New System.Drawing.Point(255, 146)
        Me.lblAssistentMenge.Name = "lblAssistentMenge"
        Me.lblAssistentMenge.Size = New System.Drawing.Size(39, 20)
        Me.lblAssistentMenge.TabIndex = 247
        Me.lblAssistentMenge.Text = "mm:"
        '
        'txtAssistentMenge
        '
        Me.txtAssistentMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssistentMenge.Location = New System.Drawing.Point(306, 147)
        Me.txtAssistentMenge.Name = "txtAssistentMenge"
        Me.txtAssistentMenge.Size = New System.Drawing.Size(100, 26)
        Me.txtAssistentMenge.TabIndex = 246
        '
        'chkAssistentFrostberegnung
        '
        Me.chkAssistentFrostberegnung.AutoSize = True
        Me.chkAssistentFrostberegnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssistentFrostberegnung.Location = New System.Drawing.Point(149, 183)
        Me.chkAssistentFrostberegnung.Name = "chkAssistentFrostberegnung"
        Me.chkAssistentFrostberegnung.Size = New System.Drawing.Size(15, 14)
        Me.chkAssistentFrostberegnung.TabIndex = 245
        Me.chkAssistentFrostberegnung.UseVisualStyleBackColor = True
        '
        'lblAssistentFrostberegnung
        '
        Me.lblAssistentFrostberegnung.AutoSize = True
        Me.lblAssistentFrostberegnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistentFrostberegnung.Location = New System.Drawing.Point(5, 179)
        Me.lblAssistentFrostberegnung.Name = "lblAssistentFrostberegnung"
        Me.lblAssistentFrostberegnung.Size = New System.Drawing.Size(127, 20)
        Me.lblAssistentFrostberegnung.TabIndex = 244
        Me.lblAssistentFrostberegnung.Text = "Frostberegnung:"
        '
        'txtAssistentDauer
        '
        Me.txtAssistentDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssistentDauer.Location = New System.Drawing.Point(149, 146)
        Me.txtAssistentDauer.Name = "txtAssistentDauer"
        Me.txtAssistentDauer.Size = New System.Drawing.Size(100, 26)
        Me.txtAssistentDauer.TabIndex = 243
        '
        'lblAssitentDauer
        '
        Me.lblAssitentDauer.AutoSize = True
        Me.lblAssitentDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssitentDauer.Location = New System.Drawing.Point(6, 146)
        Me.lblAssitentDauer.Name = "lblAssitentDauer"
        Me.lblAssitentDauer.Size = New System.Drawing.Size(70, 20)
        Me.lblAssitentDauer.TabIndex = 242
        Me.lblAssitentDauer.Text = "Dauer/h:"
        '
        'lblAssistentBewaesserungsart
        '
        Me.lblAssistentBewaesserungsart.AutoSize = True
        Me.lblAssistentBewaesserungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistentBewaesserungsart.Location = New System.Drawing.Point(6, 79)
        Me.lblAssistentBewaesserungsart.Name = "lblAssistentBewaesserungsart"
        Me.lblAssistentBewaesserungsart.Size = New System.Drawing.Size(137, 20)
        Me.lblAssistentBewaesserungsart.TabIndex = 240
        Me.lblAssistentBewaesserungsart.Text = "Bewässerungsart:"
        '
        'lblAssistentAnwender
        '
        Me.lblAssistentAnwender.AutoSize = True
        Me.lblAssistentAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistentAnwender.Location = New System.Drawing.Point(6, 113)
        Me.lblAssistentAnwender.Name = "lblAssistentAnwender"
        Me.lblAssistentAnwender.Size = New System.Drawing.Size(85, 20)
        Me.lblAssistentAnwender.TabIndex = 239
        Me.lblAssistentAnwender.Text = "Anwender:"
        '
        'cboAssistentAnwender
        '
        Me.cboAssistentAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAssistentAnwender.FormattingEnabled = True
        Me.cboAssistentAnwender.Location = New System.Drawing.Point(149, 113)
        Me.cboAssistentAnwender.Name = "cboAssistentAnwender"
        Me.cboAssistentAnwender.Size = New System.Drawing.Size(257, 28)
        Me.cboAssistentAnwender.TabIndex = 238
        '
        'cboAssistentBewaesserungsart
        '
        Me.cboAssistentBewaesserungsart.DropDownWidth = 285
        Me.cboAssistentBewaesserungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAssistentBewaesserungsart.FormattingEnabled = True
        Me.cboAssistentBewaesserungsart.Location = New System.Drawing.Point(149, 79)
        Me.cboAssistentBewaesserungsart.Name = "cboAssistentBewaesserungsart"
        Me.cboAssistentBewaesserungsart.Size = New System.Drawing.Size(257, 28)
        Me.cboAssistentBewaesserungsart.TabIndex = 237
        '
        'cmdAssistent
        '
        Me.cmdAssistent.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAssistent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAssistent.ForeColor = System.Drawing.Color.Navy
        Me.cmdAssistent.Image = CType(resources.GetObject("cmdAssistent.Image"), System.Drawing.Image)
        Me.cmdAssistent.Location = New System.Drawing.Point(207, 183)
        Me.cmdAssistent.Name = "cmdAssistent"
        Me.cmdAssistent.Size = New System.Drawing.Size(208, 52)
        Me.cmdAssistent.TabIndex = 231
        Me.cmdAssistent.Text = "Assistent - Neue Bewässerungen"
        Me.cmdAssistent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAssistent.UseVisualStyleBackColor = True
        '
        'lblFrequenz
        '
        Me.lblFrequenz.AutoSize = True
        Me.lblFrequenz.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenz.Location = New System.Drawing.Point(249, 26)
        Me.lblFrequenz.Name = "lblFrequenz"
        Me.lblFrequenz.Size = New System.Drawing.Size(166, 20)
        Me.lblFrequenz.TabIndex = 236
        Me.lblFrequenz.Text = "Frequenz (alle x Tage)"
        '
        'txtfrequenz
        '
        Me.txtfrequenz.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfrequenz.Location = New System.Drawing.Point(253, 47)
        Me.txtfrequenz.Name = "txtfrequenz"
        Me.txtfrequenz.Size = New System.Drawing.Size(153, 26)
        Me.txtfrequenz.TabIndex = 235
        '
        'lblBis
        '
        Me.lblBis.AutoSize = True
        Me.lblBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBis.Location = New System.Drawing.Point(127, 24)
        Me.lblBis.Name = "lblBis"
        Me.lblBis.Size = New System.Drawing.Size(35, 20)
        Me.lblBis.TabIndex = 234
        Me.lblBis.Text = "Bis:"
        '
        'lblVon
        '
        Me.lblVon.AutoSize = True
        Me.lblVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVon.Location = New System.Drawing.Point(6, 26)
        Me.lblVon.Name = "lblVon"
        Me.lblVon.Size = New System.Drawing.Size(42, 20)
        Me.lblVon.TabIndex = 233
        Me.lblVon.Text = "Von:"
        '
        'dtBis
        '
        Me.dtBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtBis.Location = New System.Drawing.Point(131, 47)
        Me.dtBis.Name = "dtBis"
        Me.dtBis.Size = New System.Drawing.Size(116, 26)
        Me.dtBis.TabIndex = 232
        '
        'dtVon
        '
        Me.dtVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtVon.Location = New System.Drawing.Point(9, 47)
        Me.dtVon.Name = "dtVon"
        Me.dtVon.Size = New System.Drawing.Size(116, 26)
        Me.dtVon.TabIndex = 231
        '
        'lblAssistent
        '
        Me.lblAssistent.AutoSize = True
        Me.lblAssistent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistent.Location = New System.Drawing.Point(6, 3)
        Me.lblAssistent.Name = "lblAssistent"
        Me.lblAssistent.Size = New System.Drawing.Size(89, 20)
        Me.lblAssistent.TabIndex = 230
        Me.lblAssistent.Text = "Assistent:"
        '
        'chkFrostberegnung
        '
        Me.chkFrostberegnung.AutoSize = True
        Me.chkFrostberegnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFrostberegnung.Location = New System.Drawing.Point(137, 452)
        Me.chkFrostberegnung.Name = "chkFrostberegnung"
        Me.chkFrostberegnung.Size = New System.Drawing.Size(15, 14)
        Me.chkFrostberegnung.TabIndex = 229
        Me.chkFrostberegnung.UseVisualStyleBackColor = True
        '
        'lblFrostberegnung
        '
        Me.lblFrostberegnung.AutoSize = True
        Me.lblFrostberegnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrostberegnung.Location = New System.Drawing.Point(4, 448)
        Me.lblFrostberegnung.Name = "lblFrostberegnung"
        Me.lblFrostberegnung.Size = New System.Drawing.Size(127, 20)
        Me.lblFrostberegnung.TabIndex = 228
        Me.lblFrostberegnung.Text = "Frostberegnung:"
        '
        'txtDauer
        '
        Me.txtDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDauer.Location = New System.Drawing.Point(134, 271)
        Me.txtDauer.Name = "txtDauer"
        Me.txtDauer.Size = New System.Drawing.Size(100, 26)
        Me.txtDauer.TabIndex = 227
        '
        'lblDauer
        '
        Me.lblDauer.AutoSize = True
        Me.lblDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDauer.Location = New System.Drawing.Point(130, 248)
        Me.lblDauer.Name = "lblDauer"
        Me.lblDauer.Size = New System.Drawing.Size(70, 20)
        Me.lblDauer.TabIndex = 226
        Me.lblDauer.Text = "Dauer/h:"
        '
        'lblGesamtflaeche
        '
        Me.lblGesamtflaeche.AutoSize = True
        Me.lblGesamtflaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtflaeche.Location = New System.Drawing.Point(467, 251)
        Me.lblGesamtflaeche.Name = "lblGesamtflaeche"
        Me.lblGesamtflaeche.Size = New System.Drawing.Size(128, 15)
        Me.lblGesamtflaeche.TabIndex = 225
        Me.lblGesamtflaeche.Text = "Gesamtfläche 0 m²"
        '
        'cmdShowDiaWiesen
        '
        Me.cmdShowDiaWiesen.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdShowDiaWiesen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowDiaWiesen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiaWiesen.Location = New System.Drawing.Point(457, 3)
        Me.cmdShowDiaWiesen.Name = "cmdShowDiaWiesen"
        Me.cmdShowDiaWiesen.Size = New System.Drawing.Size(144, 30)
        Me.cmdShowDiaWiesen.TabIndex = 224
        Me.cmdShowDiaWiesen.Text = "Wiesenauswahl"
        Me.cmdShowDiaWiesen.UseVisualStyleBackColor = True
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(7, 271)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(116, 26)
        Me.dtDatum.TabIndex = 187
        '
        'cboFilterWiesenabschnitt
        '
        Me.cboFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterWiesenabschnitt.FormattingEnabled = True
        Me.cboFilterWiesenabschnitt.Location = New System.Drawing.Point(12, 28)
        Me.cboFilterWiesenabschnitt.Name = "cboFilterWiesenabschnitt"
        Me.cboFilterWiesenabschnitt.Size = New System.Drawing.Size(224, 23)
        Me.cboFilterWiesenabschnitt.TabIndex = 205
        '
        'lblFilterWiesenabschnitt
        '
        Me.lblFilterWiesenabschnitt.AutoSize = True
        Me.lblFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterWiesenabschnitt.Location = New System.Drawing.Point(32, 9)
        Me.lblFilterWiesenabschnitt.Name = "lblFilterWiesenabschnitt"
        Me.lblFilterWiesenabschnitt.Size = New System.Drawing.Size(174, 16)
        Me.lblFilterWiesenabschnitt.TabIndex = 205
        Me.lblFilterWiesenabschnitt.Text = "Filter Wiesenabschnitte:"
        '
        'lblCountBewaesserungen
        '
        Me.lblCountBewaesserungen.AutoSize = True
        Me.lblCountBewaesserungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountBewaesserungen.Location = New System.Drawing.Point(5, 601)
        Me.lblCountBewaesserungen.Name = "lblCountBewaesserungen"
        Me.lblCountBewaesserungen.Size = New System.Drawing.Size(207, 16)
        Me.lblCountBewaesserungen.TabIndex = 228
        Me.lblCountBewaesserungen.Text = "0 Bewässerungen vorhanden"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(151, 81)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(85, 26)
        Me.cboWirtschaftsjahr.TabIndex = 229
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(37, 86)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(114, 16)
        Me.lblWirtschaftsjahr.TabIndex = 230
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr:"
        '
        'cmdKontrolle
        '
        Me.cmdKontrolle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdKontrolle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKontrolle.ForeColor = System.Drawing.Color.Navy
        Me.cmdKontrolle.Location = New System.Drawing.Point(248, 63)
        Me.cmdKontrolle.Name = "cmdKontrolle"
        Me.cmdKontrolle.Size = New System.Drawing.Size(205, 39)
        Me.cmdKontrolle.TabIndex = 231
        Me.cmdKontrolle.Text = "Kontrolle"
        Me.cmdKontrolle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdKontrolle.UseVisualStyleBackColor = True
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownload.ForeColor = System.Drawing.Color.Navy
        Me.cmdDownload.Location = New System.Drawing.Point(459, 63)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(205, 39)
        Me.cmdDownload.TabIndex = 232
        Me.cmdDownload.Text = "Bewässerungsart herunterladen"
        Me.cmdDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDownload.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.Color.Navy
        Me.cmdPrint.Location = New System.Drawing.Point(670, 63)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(205, 39)
        Me.cmdPrint.TabIndex = 233
        Me.cmdPrint.Text = "Vorschau/Drucken"
        Me.cmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(900, 62)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(38, 21)
        Me.cmdDesign.TabIndex = 234
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdPrintAll
        '
        Me.cmdPrintAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrintAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintAll.ForeColor = System.Drawing.Color.Navy
        Me.cmdPrintAll.Location = New System.Drawing.Point(12, 52)
        Me.cmdPrintAll.Name = "cmdPrintAll"
        Me.cmdPrintAll.Size = New System.Drawing.Size(223, 27)
        Me.cmdPrintAll.TabIndex = 235
        Me.cmdPrintAll.Text = "Vorsch./Drucken Wirtschaftsjahr" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdPrintAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrintAll.UseVisualStyleBackColor = True
        '
        'lblGesamtAnzahl
        '
        Me.lblGesamtAnzahl.AutoSize = True
        Me.lblGesamtAnzahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtAnzahl.Location = New System.Drawing.Point(333, 251)
        Me.lblGesamtAnzahl.Name = "lblGesamtAnzahl"
        Me.lblGesamtAnzahl.Size = New System.Drawing.Size(50, 15)
        Me.lblGesamtAnzahl.TabIndex = 249
        Me.lblGesamtAnzahl.Text = "Anzahl"
        '
        'frmBewaesserungDigital
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.cmdPrintAll)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.cmdKontrolle)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.lblCountBewaesserungen)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.lblFilterWiesenabschnitt)
        Me.Controls.Add(Me.cboFilterWiesenabschnitt)
        Me.Controls.Add(Me.cmdNeueBewaesserung)
        Me.Controls.Add(Me.cmdDelBewaesserung)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdSaveBewaesserung)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.cmdFind)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBewaesserungDigital"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bewässerung - Digitales Spritzheft"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conKopieren.ResumeLayout(False)
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDelete.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        Me.panAssistent.ResumeLayout(False)
        Me.panAssistent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
