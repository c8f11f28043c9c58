Partial Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuszaehlungenDigital))
        Me.lblResults = New System.Windows.Forms.Label()
        Me.lblWiesesorte = New System.Windows.Forms.Label()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conKopieren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.lblArt = New System.Windows.Forms.Label()
        Me.lblMethode = New System.Windows.Forms.Label()
        Me.cboArt = New System.Windows.Forms.ComboBox()
        Me.cboMethode = New System.Windows.Forms.ComboBox()
        Me.cboAnwender = New System.Windows.Forms.ComboBox()
        Me.lblAnwender = New System.Windows.Forms.Label()
        Me.lblZaehlergebnisse = New System.Windows.Forms.Label()
        Me.grdAuszaehlung = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddAuszaehlung = New System.Windows.Forms.Button()
        Me.cmdNeueZaehlung = New System.Windows.Forms.Button()
        Me.cmdDelAuszaehlung = New System.Windows.Forms.Button()
        Me.cmdSaveAuszaehlung = New System.Windows.Forms.Button()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.rchKommentar = New System.Windows.Forms.RichTextBox()
        Me.lblKommentar = New System.Windows.Forms.Label()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.cmdVogAbgabeDatum = New System.Windows.Forms.Button()
        Me.cmdPrimaerschorf = New System.Windows.Forms.Button()
        Me.lblGezaehlteStunden = New System.Windows.Forms.Label()
        Me.lblZeitaufwand = New System.Windows.Forms.Label()
        Me.lblGesamtflaeche = New System.Windows.Forms.Label()
        Me.cmdShowDiaWiesen = New System.Windows.Forms.Button()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.grpPrimaerschorf = New System.Windows.Forms.GroupBox()
        Me.cbobetrieb = New System.Windows.Forms.ComboBox()
        Me.cboFilterWiesenabschnitt = New System.Windows.Forms.ComboBox()
        Me.lblFilterWiesenabschnitt = New System.Windows.Forms.Label()
        Me.lblCountZaehlungen = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cmdStundenzaehlung = New System.Windows.Forms.Button()
        Me.cmdAutomatisch = New System.Windows.Forms.Button()
        Me.cboAnwenderAuto = New System.Windows.Forms.ComboBox()
        Me.cmdUebersicht = New System.Windows.Forms.Button()
        Me.cmdAutomatischAusfuellenLetzteAbgabe = New System.Windows.Forms.Button()
        Me.dtWeitereAbgabe = New System.Windows.Forms.DateTimePicker()
        Me.lblLetzteAbgabe = New System.Windows.Forms.Label()
        Me.cboFilterBetrieb = New System.Windows.Forms.ComboBox()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conKopieren.SuspendLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDelete.SuspendLayout()
        CType(Me.grdAuszaehlung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        Me.grpPrimaerschorf.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(27, 146)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(179, 16)
        Me.lblResults.TabIndex = 185
        Me.lblResults.Text = "Auflistung Auszählungen:"
        '
        'lblWiesesorte
        '
        Me.lblWiesesorte.AutoSize = True
        Me.lblWiesesorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesesorte.Location = New System.Drawing.Point(301, 13)
        Me.lblWiesesorte.Name = "lblWiesesorte"
        Me.lblWiesesorte.Size = New System.Drawing.Size(135, 16)
        Me.lblWiesesorte.TabIndex = 184
        Me.lblWiesesorte.Text = "Wiesenabschnitte:"
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(207, 4)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(38, 21)
        Me.cmdDesign.TabIndex = 183
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(152, 112)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(86, 31)
        Me.cmdPrint.TabIndex = 182
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(8, 112)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(86, 31)
        Me.cmdPreview.TabIndex = 181
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(100, 112)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(44, 31)
        Me.cmdFind.TabIndex = 180
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.ContextMenuStrip = Me.conKopieren
        Me.grdResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(8, 165)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 2
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdResults.Size = New System.Drawing.Size(228, 425)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 179
        '
        'conKopieren
        '
        Me.conKopieren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem, Me.ToolStripSeparator2, Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem, Me.ToolStripSeparator1, Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem, Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem})
        Me.conKopieren.Name = "conKopieren"
        Me.conKopieren.Size = New System.Drawing.Size(410, 104)
        '
        'InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem
        '
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Name = "InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem"
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Size = New System.Drawing.Size(409, 22)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Text = "Eintrag ins aktuelle Wirtschaftsjahr kopieren"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(406, 6)
        '
        'AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem
        '
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Name = "AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem"
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Size = New System.Drawing.Size(409, 22)
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Text = "Alle Einträge ins aktuelle Wirtschaftsjahr kopieren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(406, 6)
        '
        'AlleMarkiertenAuszählungenLöschenToolStripMenuItem
        '
        Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem.Name = "AlleMarkiertenAuszählungenLöschenToolStripMenuItem"
        Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem.Size = New System.Drawing.Size(409, 22)
        Me.AlleMarkiertenAuszählungenLöschenToolStripMenuItem.Text = "Alle markierten Auszählungen löschen"
        '
        'AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem
        '
        Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Name = "AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem"
        Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Size = New System.Drawing.Size(409, 22)
        Me.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Text = "Alle Auszählungen des aktuellen Wirtschaftsjahres löschen"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ContextMenuStrip = Me.conDelete
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(545, 140)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 2
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesen.Size = New System.Drawing.Size(387, 210)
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
        Me.cmdExit.Location = New System.Drawing.Point(881, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(57, 48)
        Me.cmdExit.TabIndex = 186
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(3, 60)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(61, 20)
        Me.lblDatum.TabIndex = 188
        Me.lblDatum.Text = "Datum:"
        '
        'lblArt
        '
        Me.lblArt.AutoSize = True
        Me.lblArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArt.Location = New System.Drawing.Point(3, 88)
        Me.lblArt.Name = "lblArt"
        Me.lblArt.Size = New System.Drawing.Size(89, 20)
        Me.lblArt.TabIndex = 189
        Me.lblArt.Text = "Auszählart:"
        '
        'lblMethode
        '
        Me.lblMethode.AutoSize = True
        Me.lblMethode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethode.Location = New System.Drawing.Point(3, 117)
        Me.lblMethode.Name = "lblMethode"
        Me.lblMethode.Size = New System.Drawing.Size(107, 20)
        Me.lblMethode.TabIndex = 190
        Me.lblMethode.Text = "Zählmethode:"
        '
        'cboArt
        '
        Me.cboArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboArt.FormattingEnabled = True
        Me.cboArt.Location = New System.Drawing.Point(111, 84)
        Me.cboArt.Name = "cboArt"
        Me.cboArt.Size = New System.Drawing.Size(187, 28)
        Me.cboArt.TabIndex = 191
        '
        'cboMethode
        '
        Me.cboMethode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethode.FormattingEnabled = True
        Me.cboMethode.Location = New System.Drawing.Point(111, 114)
        Me.cboMethode.Name = "cboMethode"
        Me.cboMethode.Size = New System.Drawing.Size(187, 28)
        Me.cboMethode.TabIndex = 192
        '
        'cboAnwender
        '
        Me.cboAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnwender.FormattingEnabled = True
        Me.cboAnwender.Location = New System.Drawing.Point(111, 145)
        Me.cboAnwender.Name = "cboAnwender"
        Me.cboAnwender.Size = New System.Drawing.Size(187, 28)
        Me.cboAnwender.TabIndex = 194
        '
        'lblAnwender
        '
        Me.lblAnwender.AutoSize = True
        Me.lblAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnwender.Location = New System.Drawing.Point(3, 149)
        Me.lblAnwender.Name = "lblAnwender"
        Me.lblAnwender.Size = New System.Drawing.Size(85, 20)
        Me.lblAnwender.TabIndex = 193
        Me.lblAnwender.Text = "Anwender:"
        '
        'lblZaehlergebnisse
        '
        Me.lblZaehlergebnisse.AutoSize = True
        Me.lblZaehlergebnisse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZaehlergebnisse.Location = New System.Drawing.Point(4, 268)
        Me.lblZaehlergebnisse.Name = "lblZaehlergebnisse"
        Me.lblZaehlergebnisse.Size = New System.Drawing.Size(120, 16)
        Me.lblZaehlergebnisse.TabIndex = 197
        Me.lblZaehlergebnisse.Text = "Zählergebnisse:"
        '
        'grdAuszaehlung
        '
        Me.grdAuszaehlung.ColumnInfo = resources.GetString("grdAuszaehlung.ColumnInfo")
        Me.grdAuszaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdAuszaehlung.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdAuszaehlung.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdAuszaehlung.Location = New System.Drawing.Point(248, 392)
        Me.grdAuszaehlung.Name = "grdAuszaehlung"
        Me.grdAuszaehlung.Rows.Count = 2
        Me.grdAuszaehlung.Rows.DefaultSize = 19
        Me.grdAuszaehlung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdAuszaehlung.Size = New System.Drawing.Size(681, 229)
        Me.grdAuszaehlung.StyleInfo = resources.GetString("grdAuszaehlung.StyleInfo")
        Me.grdAuszaehlung.TabIndex = 196
        '
        'cmdAddAuszaehlung
        '
        Me.cmdAddAuszaehlung.Image = CType(resources.GetObject("cmdAddAuszaehlung.Image"), System.Drawing.Image)
        Me.cmdAddAuszaehlung.Location = New System.Drawing.Point(607, 251)
        Me.cmdAddAuszaehlung.Name = "cmdAddAuszaehlung"
        Me.cmdAddAuszaehlung.Size = New System.Drawing.Size(87, 30)
        Me.cmdAddAuszaehlung.TabIndex = 195
        Me.cmdAddAuszaehlung.UseVisualStyleBackColor = True
        '
        'cmdNeueZaehlung
        '
        Me.cmdNeueZaehlung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeueZaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueZaehlung.ForeColor = System.Drawing.Color.Navy
        Me.cmdNeueZaehlung.Image = CType(resources.GetObject("cmdNeueZaehlung.Image"), System.Drawing.Image)
        Me.cmdNeueZaehlung.Location = New System.Drawing.Point(459, 4)
        Me.cmdNeueZaehlung.Name = "cmdNeueZaehlung"
        Me.cmdNeueZaehlung.Size = New System.Drawing.Size(205, 42)
        Me.cmdNeueZaehlung.TabIndex = 200
        Me.cmdNeueZaehlung.Text = "Neue Auszählung"
        Me.cmdNeueZaehlung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNeueZaehlung.UseVisualStyleBackColor = True
        '
        'cmdDelAuszaehlung
        '
        Me.cmdDelAuszaehlung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelAuszaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelAuszaehlung.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelAuszaehlung.Image = CType(resources.GetObject("cmdDelAuszaehlung.Image"), System.Drawing.Image)
        Me.cmdDelAuszaehlung.Location = New System.Drawing.Point(248, 4)
        Me.cmdDelAuszaehlung.Name = "cmdDelAuszaehlung"
        Me.cmdDelAuszaehlung.Size = New System.Drawing.Size(205, 42)
        Me.cmdDelAuszaehlung.TabIndex = 199
        Me.cmdDelAuszaehlung.Text = "Auszählung löschen"
        Me.cmdDelAuszaehlung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelAuszaehlung.UseVisualStyleBackColor = True
        '
        'cmdSaveAuszaehlung
        '
        Me.cmdSaveAuszaehlung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveAuszaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAuszaehlung.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveAuszaehlung.Image = CType(resources.GetObject("cmdSaveAuszaehlung.Image"), System.Drawing.Image)
        Me.cmdSaveAuszaehlung.Location = New System.Drawing.Point(670, 4)
        Me.cmdSaveAuszaehlung.Name = "cmdSaveAuszaehlung"
        Me.cmdSaveAuszaehlung.Size = New System.Drawing.Size(205, 42)
        Me.cmdSaveAuszaehlung.TabIndex = 198
        Me.cmdSaveAuszaehlung.Text = "Auszählung speichern"
        Me.cmdSaveAuszaehlung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAuszaehlung.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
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
        'rchKommentar
        '
        Me.rchKommentar.Location = New System.Drawing.Point(7, 199)
        Me.rchKommentar.Name = "rchKommentar"
        Me.rchKommentar.Size = New System.Drawing.Size(291, 46)
        Me.rchKommentar.TabIndex = 203
        Me.rchKommentar.Text = ""
        '
        'lblKommentar
        '
        Me.lblKommentar.AutoSize = True
        Me.lblKommentar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKommentar.Location = New System.Drawing.Point(4, 179)
        Me.lblKommentar.Name = "lblKommentar"
        Me.lblKommentar.Size = New System.Drawing.Size(89, 16)
        Me.lblKommentar.TabIndex = 204
        Me.lblKommentar.Text = "Kommentar:"
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.cmdVogAbgabeDatum)
        Me.panMain.Controls.Add(Me.lblGezaehlteStunden)
        Me.panMain.Controls.Add(Me.lblZeitaufwand)
        Me.panMain.Controls.Add(Me.lblGesamtflaeche)
        Me.panMain.Controls.Add(Me.cmdShowDiaWiesen)
        Me.panMain.Controls.Add(Me.cmdAddAuszaehlung)
        Me.panMain.Controls.Add(Me.lblKommentar)
        Me.panMain.Controls.Add(Me.lblZaehlergebnisse)
        Me.panMain.Controls.Add(Me.rchKommentar)
        Me.panMain.Controls.Add(Me.cboMethode)
        Me.panMain.Controls.Add(Me.cboAnwender)
        Me.panMain.Controls.Add(Me.cboArt)
        Me.panMain.Controls.Add(Me.lblMethode)
        Me.panMain.Controls.Add(Me.lblDatum)
        Me.panMain.Controls.Add(Me.lblArt)
        Me.panMain.Controls.Add(Me.dtDatum)
        Me.panMain.Controls.Add(Me.lblAnwender)
        Me.panMain.Controls.Add(Me.lblWiesesorte)
        Me.panMain.Controls.Add(Me.cmdAddRow)
        Me.panMain.Controls.Add(Me.grpPrimaerschorf)
        Me.panMain.Location = New System.Drawing.Point(241, 105)
        Me.panMain.MinimumSize = New System.Drawing.Size(696, 460)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(697, 526)
        Me.panMain.TabIndex = 205
        '
        'cmdVogAbgabeDatum
        '
        Me.cmdVogAbgabeDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVogAbgabeDatum.Location = New System.Drawing.Point(130, 245)
        Me.cmdVogAbgabeDatum.Name = "cmdVogAbgabeDatum"
        Me.cmdVogAbgabeDatum.Size = New System.Drawing.Size(168, 36)
        Me.cmdVogAbgabeDatum.TabIndex = 314
        Me.cmdVogAbgabeDatum.Text = "Einstellen Vog Abgabedatum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdVogAbgabeDatum.UseVisualStyleBackColor = True
        Me.cmdVogAbgabeDatum.Visible = False
        '
        'cmdPrimaerschorf
        '
        Me.cmdPrimaerschorf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimaerschorf.Location = New System.Drawing.Point(466, 47)
        Me.cmdPrimaerschorf.Name = "cmdPrimaerschorf"
        Me.cmdPrimaerschorf.Size = New System.Drawing.Size(103, 55)
        Me.cmdPrimaerschorf.TabIndex = 314
        Me.cmdPrimaerschorf.Text = "Automatisch Ausfüllen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Primärschorf"
        Me.cmdPrimaerschorf.UseVisualStyleBackColor = True
        '
        'lblGezaehlteStunden
        '
        Me.lblGezaehlteStunden.AutoSize = True
        Me.lblGezaehlteStunden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGezaehlteStunden.Location = New System.Drawing.Point(307, 269)
        Me.lblGezaehlteStunden.Name = "lblGezaehlteStunden"
        Me.lblGezaehlteStunden.Size = New System.Drawing.Size(131, 15)
        Me.lblGezaehlteStunden.TabIndex = 227
        Me.lblGezaehlteStunden.Text = "Gesamtstunden 0 h"
        '
        'lblZeitaufwand
        '
        Me.lblZeitaufwand.AutoSize = True
        Me.lblZeitaufwand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitaufwand.Location = New System.Drawing.Point(4, 249)
        Me.lblZeitaufwand.Name = "lblZeitaufwand"
        Me.lblZeitaufwand.Size = New System.Drawing.Size(0, 15)
        Me.lblZeitaufwand.TabIndex = 226
        '
        'lblGesamtflaeche
        '
        Me.lblGesamtflaeche.AutoSize = True
        Me.lblGesamtflaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtflaeche.Location = New System.Drawing.Point(307, 248)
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
        Me.dtDatum.Location = New System.Drawing.Point(111, 56)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(101, 26)
        Me.dtDatum.TabIndex = 187
        '
        'grpPrimaerschorf
        '
        Me.grpPrimaerschorf.Controls.Add(Me.cmdStundenzaehlung)
        Me.grpPrimaerschorf.Location = New System.Drawing.Point(3, 0)
        Me.grpPrimaerschorf.Name = "grpPrimaerschorf"
        Me.grpPrimaerschorf.Size = New System.Drawing.Size(295, 50)
        Me.grpPrimaerschorf.TabIndex = 315
        Me.grpPrimaerschorf.TabStop = False
        '
        'cbobetrieb
        '
        Me.cbobetrieb.DropDownWidth = 350
        Me.cbobetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbobetrieb.FormattingEnabled = True
        Me.cbobetrieb.Location = New System.Drawing.Point(670, 78)
        Me.cbobetrieb.Name = "cbobetrieb"
        Me.cbobetrieb.Size = New System.Drawing.Size(187, 28)
        Me.cbobetrieb.TabIndex = 314
        '
        'cboFilterWiesenabschnitt
        '
        Me.cboFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterWiesenabschnitt.FormattingEnabled = True
        Me.cboFilterWiesenabschnitt.Location = New System.Drawing.Point(12, 31)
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
        Me.lblFilterWiesenabschnitt.Size = New System.Drawing.Size(189, 16)
        Me.lblFilterWiesenabschnitt.TabIndex = 205
        Me.lblFilterWiesenabschnitt.Text = "Filter Wiesenab./Betriebe:"
        '
        'lblCountZaehlungen
        '
        Me.lblCountZaehlungen.AutoSize = True
        Me.lblCountZaehlungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountZaehlungen.Location = New System.Drawing.Point(5, 601)
        Me.lblCountZaehlungen.Name = "lblCountZaehlungen"
        Me.lblCountZaehlungen.Size = New System.Drawing.Size(193, 16)
        Me.lblCountZaehlungen.TabIndex = 228
        Me.lblCountZaehlungen.Text = "0 Auszählungen vorhanden"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(151, 84)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(85, 26)
        Me.cboWirtschaftsjahr.TabIndex = 229
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(32, 86)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(114, 16)
        Me.lblWirtschaftsjahr.TabIndex = 230
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr:"
        '
        'cmdStundenzaehlung
        '
        Me.cmdStundenzaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStundenzaehlung.Location = New System.Drawing.Point(6, 5)
        Me.cmdStundenzaehlung.Name = "cmdStundenzaehlung"
        Me.cmdStundenzaehlung.Size = New System.Drawing.Size(203, 39)
        Me.cmdStundenzaehlung.TabIndex = 310
        Me.cmdStundenzaehlung.Text = "Kontrolle 8 h/Ha"
        Me.cmdStundenzaehlung.UseVisualStyleBackColor = True
        '
        'cmdAutomatisch
        '
        Me.cmdAutomatisch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutomatisch.Location = New System.Drawing.Point(570, 47)
        Me.cmdAutomatisch.Name = "cmdAutomatisch"
        Me.cmdAutomatisch.Size = New System.Drawing.Size(94, 55)
        Me.cmdAutomatisch.TabIndex = 311
        Me.cmdAutomatisch.Text = "Automatisch" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausfüllen"
        Me.cmdAutomatisch.UseVisualStyleBackColor = True
        '
        'cboAnwenderAuto
        '
        Me.cboAnwenderAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnwenderAuto.FormattingEnabled = True
        Me.cboAnwenderAuto.Location = New System.Drawing.Point(670, 47)
        Me.cboAnwenderAuto.Name = "cboAnwenderAuto"
        Me.cboAnwenderAuto.Size = New System.Drawing.Size(187, 28)
        Me.cboAnwenderAuto.TabIndex = 228
        '
        'cmdUebersicht
        '
        Me.cmdUebersicht.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUebersicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUebersicht.Location = New System.Drawing.Point(869, 59)
        Me.cmdUebersicht.Name = "cmdUebersicht"
        Me.cmdUebersicht.Size = New System.Drawing.Size(69, 22)
        Me.cmdUebersicht.TabIndex = 312
        Me.cmdUebersicht.Text = "Übersicht"
        Me.cmdUebersicht.UseVisualStyleBackColor = True
        '
        'cmdAutomatischAusfuellenLetzteAbgabe
        '
        Me.cmdAutomatischAusfuellenLetzteAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutomatischAusfuellenLetzteAbgabe.Location = New System.Drawing.Point(248, 47)
        Me.cmdAutomatischAusfuellenLetzteAbgabe.Name = "cmdAutomatischAusfuellenLetzteAbgabe"
        Me.cmdAutomatischAusfuellenLetzteAbgabe.Size = New System.Drawing.Size(106, 57)
        Me.cmdAutomatischAusfuellenLetzteAbgabe.TabIndex = 313
        Me.cmdAutomatischAusfuellenLetzteAbgabe.Text = "Automatisch" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausfüllen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "letzte Abgabe"
        Me.cmdAutomatischAusfuellenLetzteAbgabe.UseVisualStyleBackColor = True
        '
        'dtWeitereAbgabe
        '
        Me.dtWeitereAbgabe.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtWeitereAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtWeitereAbgabe.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtWeitereAbgabe.Location = New System.Drawing.Point(360, 76)
        Me.dtWeitereAbgabe.Name = "dtWeitereAbgabe"
        Me.dtWeitereAbgabe.Size = New System.Drawing.Size(100, 26)
        Me.dtWeitereAbgabe.TabIndex = 316
        '
        'lblLetzteAbgabe
        '
        Me.lblLetzteAbgabe.AutoSize = True
        Me.lblLetzteAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLetzteAbgabe.Location = New System.Drawing.Point(365, 53)
        Me.lblLetzteAbgabe.Name = "lblLetzteAbgabe"
        Me.lblLetzteAbgabe.Size = New System.Drawing.Size(88, 15)
        Me.lblLetzteAbgabe.TabIndex = 316
        Me.lblLetzteAbgabe.Text = "Letzte Abgabe:"
        '
        'cboFilterBetrieb
        '
        Me.cboFilterBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterBetrieb.FormattingEnabled = True
        Me.cboFilterBetrieb.Location = New System.Drawing.Point(12, 55)
        Me.cboFilterBetrieb.Name = "cboFilterBetrieb"
        Me.cboFilterBetrieb.Size = New System.Drawing.Size(224, 23)
        Me.cboFilterBetrieb.TabIndex = 317
        '
        'frmAuszaehlungenDigital
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.cboFilterBetrieb)
        Me.Controls.Add(Me.cbobetrieb)
        Me.Controls.Add(Me.cmdPrimaerschorf)
        Me.Controls.Add(Me.lblLetzteAbgabe)
        Me.Controls.Add(Me.dtWeitereAbgabe)
        Me.Controls.Add(Me.cmdAutomatischAusfuellenLetzteAbgabe)
        Me.Controls.Add(Me.cmdUebersicht)
        Me.Controls.Add(Me.cboAnwenderAuto)
        Me.Controls.Add(Me.cmdAutomatisch)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.lblCountZaehlungen)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.grdAuszaehlung)
        Me.Controls.Add(Me.lblFilterWiesenabschnitt)
        Me.Controls.Add(Me.cboFilterWiesenabschnitt)
        Me.Controls.Add(Me.cmdNeueZaehlung)
        Me.Controls.Add(Me.cmdDelAuszaehlung)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdSaveAuszaehlung)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.cmdFind)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuszaehlungenDigital"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auszählungen - Digitales Spritzheft"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conKopieren.ResumeLayout(False)
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDelete.ResumeLayout(False)
        CType(Me.grdAuszaehlung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        Me.grpPrimaerschorf.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
