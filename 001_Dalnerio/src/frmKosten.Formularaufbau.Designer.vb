Partial Class frmKosten
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKosten))
        Me.tabMain = New C1.Win.C1Command.C1DockingTab()
        Me.docPersonen = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelPersonen = New System.Windows.Forms.Button()
        Me.cmdCopyPersonen = New System.Windows.Forms.Button()
        Me.cmdStammdatenPersonen = New System.Windows.Forms.Button()
        Me.cmdAlternativlohn = New System.Windows.Forms.Button()
        Me.txtAlternativlohn = New System.Windows.Forms.TextBox()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdAddPersonen = New System.Windows.Forms.Button()
        Me.grdPersonenkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docMaschinen = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelMaschinen = New System.Windows.Forms.Button()
        Me.cmdCopyMaschinen = New System.Windows.Forms.Button()
        Me.cmdStammdatenMaschinen = New System.Windows.Forms.Button()
        Me.cmdAddMaschinen = New System.Windows.Forms.Button()
        Me.grdMaschinenkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docMittel = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdInsertKosten = New System.Windows.Forms.Button()
        Me.cmdDelMittel = New System.Windows.Forms.Button()
        Me.cmdCopyMittel = New System.Windows.Forms.Button()
        Me.cmdStammdatenMittel = New System.Windows.Forms.Button()
        Me.cmdAddMittel = New System.Windows.Forms.Button()
        Me.grdMittelkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docMaterial = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdInsertKostenMaterial = New System.Windows.Forms.Button()
        Me.cmdDelMaterial = New System.Windows.Forms.Button()
        Me.cmdCopyMaterial = New System.Windows.Forms.Button()
        Me.cmdStammdatenMaterial = New System.Windows.Forms.Button()
        Me.cmdAddMaterial = New System.Windows.Forms.Button()
        Me.grdMaterialkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docBetriebskosten = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelBetrieb = New System.Windows.Forms.Button()
        Me.cmdAddBetrieb = New System.Windows.Forms.Button()
        Me.grdBetriebskosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docWiesenkosten = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelWiesen = New System.Windows.Forms.Button()
        Me.cmdAddWiesen = New System.Windows.Forms.Button()
        Me.grdWiesenkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docWiesenab = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelWiesenab = New System.Windows.Forms.Button()
        Me.cmdAddWiesenab = New System.Windows.Forms.Button()
        Me.grdWiesenabkosten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docKategorie = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdAddKategorie = New System.Windows.Forms.Button()
        Me.grdKategorie = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docVersteigerung = New C1.Win.C1Command.C1DockingTabPage()
        Me.grdVersteigerung = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdDelVersteigerung = New System.Windows.Forms.Button()
        Me.cmdAddVersteigerung = New System.Windows.Forms.Button()
        Me.docKategorienVersteigerung = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdAddKategorieVersteigerung = New System.Windows.Forms.Button()
        Me.grdKategorieVersteigerung = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.docPersonen.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPersonenkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMaschinen.SuspendLayout()
        CType(Me.grdMaschinenkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMittel.SuspendLayout()
        CType(Me.grdMittelkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMaterial.SuspendLayout()
        CType(Me.grdMaterialkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docBetriebskosten.SuspendLayout()
        CType(Me.grdBetriebskosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docWiesenkosten.SuspendLayout()
        CType(Me.grdWiesenkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docWiesenab.SuspendLayout()
        CType(Me.grdWiesenabkosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docKategorie.SuspendLayout()
        CType(Me.grdKategorie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docVersteigerung.SuspendLayout()
        CType(Me.grdVersteigerung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docKategorienVersteigerung.SuspendLayout()
        CType(Me.grdKategorieVersteigerung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.docPersonen)
        Me.tabMain.Controls.Add(Me.docMaschinen)
        Me.tabMain.Controls.Add(Me.docMittel)
        Me.tabMain.Controls.Add(Me.docMaterial)
        Me.tabMain.Controls.Add(Me.docBetriebskosten)
        Me.tabMain.Controls.Add(Me.docWiesenkosten)
        Me.tabMain.Controls.Add(Me.docWiesenab)
        Me.tabMain.Controls.Add(Me.docKategorie)
        Me.tabMain.Controls.Add(Me.docVersteigerung)
        Me.tabMain.Controls.Add(Me.docKategorienVersteigerung)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(2, 52)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 9
        Me.tabMain.Size = New System.Drawing.Size(934, 455)
        Me.tabMain.TabIndex = 0
        Me.tabMain.TabsSpacing = -1
        Me.tabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Style1
        Me.tabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2016Colorful
        Me.tabMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2016Colorful
        '
        'docPersonen
        '
        Me.docPersonen.Controls.Add(Me.cmdDelPersonen)
        Me.docPersonen.Controls.Add(Me.cmdCopyPersonen)
        Me.docPersonen.Controls.Add(Me.cmdStammdatenPersonen)
        Me.docPersonen.Controls.Add(Me.cmdAlternativlohn)
        Me.docPersonen.Controls.Add(Me.txtAlternativlohn)
        Me.docPersonen.Controls.Add(Me.picDelete)
        Me.docPersonen.Controls.Add(Me.cmdAddPersonen)
        Me.docPersonen.Controls.Add(Me.grdPersonenkosten)
        Me.docPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docPersonen.Location = New System.Drawing.Point(2, 27)
        Me.docPersonen.Name = "docPersonen"
        Me.docPersonen.Size = New System.Drawing.Size(928, 424)
        Me.docPersonen.TabIndex = 0
        Me.docPersonen.Text = "Personenkosten"
        '
        'cmdDelPersonen
        '
        Me.cmdDelPersonen.Location = New System.Drawing.Point(591, 254)
        Me.cmdDelPersonen.Name = "cmdDelPersonen"
        Me.cmdDelPersonen.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelPersonen.TabIndex = 139
        Me.cmdDelPersonen.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelPersonen.UseVisualStyleBackColor = True
        '
        'cmdCopyPersonen
        '
        Me.cmdCopyPersonen.Location = New System.Drawing.Point(591, 181)
        Me.cmdCopyPersonen.Name = "cmdCopyPersonen"
        Me.cmdCopyPersonen.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyPersonen.TabIndex = 136
        Me.cmdCopyPersonen.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyPersonen.UseVisualStyleBackColor = True
        '
        'cmdStammdatenPersonen
        '
        Me.cmdStammdatenPersonen.Location = New System.Drawing.Point(591, 125)
        Me.cmdStammdatenPersonen.Name = "cmdStammdatenPersonen"
        Me.cmdStammdatenPersonen.Size = New System.Drawing.Size(110, 50)
        Me.cmdStammdatenPersonen.TabIndex = 135
        Me.cmdStammdatenPersonen.Text = "Stammdaten übernehmen"
        Me.cmdStammdatenPersonen.UseVisualStyleBackColor = True
        '
        'cmdAlternativlohn
        '
        Me.cmdAlternativlohn.Location = New System.Drawing.Point(591, 87)
        Me.cmdAlternativlohn.Name = "cmdAlternativlohn"
        Me.cmdAlternativlohn.Size = New System.Drawing.Size(110, 32)
        Me.cmdAlternativlohn.TabIndex = 134
        Me.cmdAlternativlohn.Text = "Alternativlohn"
        Me.cmdAlternativlohn.UseVisualStyleBackColor = True
        '
        'txtAlternativlohn
        '
        Me.txtAlternativlohn.Location = New System.Drawing.Point(591, 54)
        Me.txtAlternativlohn.Name = "txtAlternativlohn"
        Me.txtAlternativlohn.Size = New System.Drawing.Size(110, 22)
        Me.txtAlternativlohn.TabIndex = 133
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(617, 327)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 132
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdAddPersonen
        '
        Me.cmdAddPersonen.Image = CType(resources.GetObject("cmdAddPersonen.Image"), System.Drawing.Image)
        Me.cmdAddPersonen.Location = New System.Drawing.Point(648, 11)
        Me.cmdAddPersonen.Name = "cmdAddPersonen"
        Me.cmdAddPersonen.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddPersonen.TabIndex = 131
        Me.cmdAddPersonen.UseVisualStyleBackColor = True
        '
        'grdPersonenkosten
        '
        Me.grdPersonenkosten.ColumnInfo = resources.GetString("grdPersonenkosten.ColumnInfo")
        Me.grdPersonenkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonenkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdPersonenkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdPersonenkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdPersonenkosten.Name = "grdPersonenkosten"
        Me.grdPersonenkosten.Rows.Count = 1
        Me.grdPersonenkosten.Rows.DefaultSize = 23
        Me.grdPersonenkosten.Size = New System.Drawing.Size(525, 407)
        Me.grdPersonenkosten.StyleInfo = resources.GetString("grdPersonenkosten.StyleInfo")
        Me.grdPersonenkosten.TabIndex = 130
        '
        'docMaschinen
        '
        Me.docMaschinen.Controls.Add(Me.cmdDelMaschinen)
        Me.docMaschinen.Controls.Add(Me.cmdCopyMaschinen)
        Me.docMaschinen.Controls.Add(Me.cmdStammdatenMaschinen)
        Me.docMaschinen.Controls.Add(Me.cmdAddMaschinen)
        Me.docMaschinen.Controls.Add(Me.grdMaschinenkosten)
        Me.docMaschinen.Location = New System.Drawing.Point(2, 27)
        Me.docMaschinen.Name = "docMaschinen"
        Me.docMaschinen.Size = New System.Drawing.Size(928, 424)
        Me.docMaschinen.TabIndex = 1
        Me.docMaschinen.Text = "Maschinenkosten"
        '
        'cmdDelMaschinen
        '
        Me.cmdDelMaschinen.Location = New System.Drawing.Point(591, 255)
        Me.cmdDelMaschinen.Name = "cmdDelMaschinen"
        Me.cmdDelMaschinen.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelMaschinen.TabIndex = 138
        Me.cmdDelMaschinen.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelMaschinen.UseVisualStyleBackColor = True
        '
        'cmdCopyMaschinen
        '
        Me.cmdCopyMaschinen.Location = New System.Drawing.Point(591, 182)
        Me.cmdCopyMaschinen.Name = "cmdCopyMaschinen"
        Me.cmdCopyMaschinen.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyMaschinen.TabIndex = 137
        Me.cmdCopyMaschinen.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyMaschinen.UseVisualStyleBackColor = True
        '
        'cmdStammdatenMaschinen
        '
        Me.cmdStammdatenMaschinen.Location = New System.Drawing.Point(591, 126)
        Me.cmdStammdatenMaschinen.Name = "cmdStammdatenMaschinen"
        Me.cmdStammdatenMaschinen.Size = New System.Drawing.Size(110, 50)
        Me.cmdStammdatenMaschinen.TabIndex = 136
        Me.cmdStammdatenMaschinen.Text = "Stammdaten übernehmen"
        Me.cmdStammdatenMaschinen.UseVisualStyleBackColor = True
        '
        'cmdAddMaschinen
        '
        Me.cmdAddMaschinen.Image = CType(resources.GetObject("cmdAddMaschinen.Image"), System.Drawing.Image)
        Me.cmdAddMaschinen.Location = New System.Drawing.Point(648, 13)
        Me.cmdAddMaschinen.Name = "cmdAddMaschinen"
        Me.cmdAddMaschinen.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddMaschinen.TabIndex = 131
        Me.cmdAddMaschinen.UseVisualStyleBackColor = True
        '
        'grdMaschinenkosten
        '
        Me.grdMaschinenkosten.ColumnInfo = resources.GetString("grdMaschinenkosten.ColumnInfo")
        Me.grdMaschinenkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinenkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinenkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinenkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdMaschinenkosten.Name = "grdMaschinenkosten"
        Me.grdMaschinenkosten.Rows.Count = 1
        Me.grdMaschinenkosten.Rows.DefaultSize = 23
        Me.grdMaschinenkosten.Size = New System.Drawing.Size(523, 408)
        Me.grdMaschinenkosten.StyleInfo = resources.GetString("grdMaschinenkosten.StyleInfo")
        Me.grdMaschinenkosten.TabIndex = 130
        '
        'docMittel
        '
        Me.docMittel.Controls.Add(Me.cmdInsertKosten)
        Me.docMittel.Controls.Add(Me.cmdDelMittel)
        Me.docMittel.Controls.Add(Me.cmdCopyMittel)
        Me.docMittel.Controls.Add(Me.cmdStammdatenMittel)
        Me.docMittel.Controls.Add(Me.cmdAddMittel)
        Me.docMittel.Controls.Add(Me.grdMittelkosten)
        Me.docMittel.Location = New System.Drawing.Point(2, 27)
        Me.docMittel.Name = "docMittel"
        Me.docMittel.Size = New System.Drawing.Size(928, 424)
        Me.docMittel.TabIndex = 2
        Me.docMittel.Text = "Mittel-/Düngerkosten"
        '
        'cmdInsertKosten
        '
        Me.cmdInsertKosten.Location = New System.Drawing.Point(643, 73)
        Me.cmdInsertKosten.Name = "cmdInsertKosten"
        Me.cmdInsertKosten.Size = New System.Drawing.Size(110, 67)
        Me.cmdInsertKosten.TabIndex = 142
        Me.cmdInsertKosten.Text = "Kosten von Wareneinkauf übernehmen"
        Me.cmdInsertKosten.UseVisualStyleBackColor = True
        '
        'cmdDelMittel
        '
        Me.cmdDelMittel.Location = New System.Drawing.Point(643, 275)
        Me.cmdDelMittel.Name = "cmdDelMittel"
        Me.cmdDelMittel.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelMittel.TabIndex = 141
        Me.cmdDelMittel.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelMittel.UseVisualStyleBackColor = True
        '
        'cmdCopyMittel
        '
        Me.cmdCopyMittel.Location = New System.Drawing.Point(643, 202)
        Me.cmdCopyMittel.Name = "cmdCopyMittel"
        Me.cmdCopyMittel.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyMittel.TabIndex = 140
        Me.cmdCopyMittel.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyMittel.UseVisualStyleBackColor = True
        '
        'cmdStammdatenMittel
        '
        Me.cmdStammdatenMittel.Location = New System.Drawing.Point(643, 146)
        Me.cmdStammdatenMittel.Name = "cmdStammdatenMittel"
        Me.cmdStammdatenMittel.Size = New System.Drawing.Size(110, 50)
        Me.cmdStammdatenMittel.TabIndex = 139
        Me.cmdStammdatenMittel.Text = "Stammdaten übernehmen"
        Me.cmdStammdatenMittel.UseVisualStyleBackColor = True
        '
        'cmdAddMittel
        '
        Me.cmdAddMittel.Image = CType(resources.GetObject("cmdAddMittel.Image"), System.Drawing.Image)
        Me.cmdAddMittel.Location = New System.Drawing.Point(700, 13)
        Me.cmdAddMittel.Name = "cmdAddMittel"
        Me.cmdAddMittel.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddMittel.TabIndex = 131
        Me.cmdAddMittel.UseVisualStyleBackColor = True
        '
        'grdMittelkosten
        '
        Me.grdMittelkosten.ColumnInfo = resources.GetString("grdMittelkosten.ColumnInfo")
        Me.grdMittelkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittelkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMittelkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMittelkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdMittelkosten.Name = "grdMittelkosten"
        Me.grdMittelkosten.Rows.Count = 1
        Me.grdMittelkosten.Rows.DefaultSize = 23
        Me.grdMittelkosten.Size = New System.Drawing.Size(629, 407)
        Me.grdMittelkosten.StyleInfo = resources.GetString("grdMittelkosten.StyleInfo")
        Me.grdMittelkosten.TabIndex = 130
        '
        'docMaterial
        '
        Me.docMaterial.Controls.Add(Me.cmdInsertKostenMaterial)
        Me.docMaterial.Controls.Add(Me.cmdDelMaterial)
        Me.docMaterial.Controls.Add(Me.cmdCopyMaterial)
        Me.docMaterial.Controls.Add(Me.cmdStammdatenMaterial)
        Me.docMaterial.Controls.Add(Me.cmdAddMaterial)
        Me.docMaterial.Controls.Add(Me.grdMaterialkosten)
        Me.docMaterial.Location = New System.Drawing.Point(2, 27)
        Me.docMaterial.Name = "docMaterial"
        Me.docMaterial.Size = New System.Drawing.Size(928, 424)
        Me.docMaterial.TabIndex = 3
        Me.docMaterial.Text = "Materialkosten"
        '
        'cmdInsertKostenMaterial
        '
        Me.cmdInsertKostenMaterial.Location = New System.Drawing.Point(643, 73)
        Me.cmdInsertKostenMaterial.Name = "cmdInsertKostenMaterial"
        Me.cmdInsertKostenMaterial.Size = New System.Drawing.Size(110, 67)
        Me.cmdInsertKostenMaterial.TabIndex = 147
        Me.cmdInsertKostenMaterial.Text = "Kosten von Wareneinkauf übernehmen"
        Me.cmdInsertKostenMaterial.UseVisualStyleBackColor = True
        '
        'cmdDelMaterial
        '
        Me.cmdDelMaterial.Location = New System.Drawing.Point(642, 275)
        Me.cmdDelMaterial.Name = "cmdDelMaterial"
        Me.cmdDelMaterial.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelMaterial.TabIndex = 146
        Me.cmdDelMaterial.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelMaterial.UseVisualStyleBackColor = True
        '
        'cmdCopyMaterial
        '
        Me.cmdCopyMaterial.Location = New System.Drawing.Point(643, 202)
        Me.cmdCopyMaterial.Name = "cmdCopyMaterial"
        Me.cmdCopyMaterial.Size = New System.Drawing.Size(110, 67)
        Me.cmdCopyMaterial.TabIndex = 145
        Me.cmdCopyMaterial.Text = "Daten vom letzten Jahr übernehmen"
        Me.cmdCopyMaterial.UseVisualStyleBackColor = True
        '
        'cmdStammdatenMaterial
        '
        Me.cmdStammdatenMaterial.Location = New System.Drawing.Point(643, 146)
        Me.cmdStammdatenMaterial.Name = "cmdStammdatenMaterial"
        Me.cmdStammdatenMaterial.Size = New System.Drawing.Size(110, 50)
        Me.cmdStammdatenMaterial.TabIndex = 144
        Me.cmdStammdatenMaterial.Text = "Stammdaten übernehmen"
        Me.cmdStammdatenMaterial.UseVisualStyleBackColor = True
        '
        'cmdAddMaterial
        '
        Me.cmdAddMaterial.Image = CType(resources.GetObject("cmdAddMaterial.Image"), System.Drawing.Image)
        Me.cmdAddMaterial.Location = New System.Drawing.Point(700, 13)
        Me.cmdAddMaterial.Name = "cmdAddMaterial"
        Me.cmdAddMaterial.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddMaterial.TabIndex = 143
        Me.cmdAddMaterial.UseVisualStyleBackColor = True
        '
        'grdMaterialkosten
        '
        Me.grdMaterialkosten.ColumnInfo = resources.GetString("grdMaterialkosten.ColumnInfo")
        Me.grdMaterialkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaterialkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterialkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterialkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdMaterialkosten.Name = "grdMaterialkosten"
        Me.grdMaterialkosten.Rows.Count = 1
        Me.grdMaterialkosten.Rows.DefaultSize = 23
        Me.grdMaterialkosten.Size = New System.Drawing.Size(629, 407)
        Me.grdMaterialkosten.StyleInfo = resources.GetString("grdMaterialkosten.StyleInfo")
        Me.grdMaterialkosten.TabIndex = 142
        '
        'docBetriebskosten
        '
        Me.docBetriebskosten.Controls.Add(Me.cmdDelBetrieb)
        Me.docBetriebskosten.Controls.Add(Me.cmdAddBetrieb)
        Me.docBetriebskosten.Controls.Add(Me.grdBetriebskosten)
        Me.docBetriebskosten.Location = New System.Drawing.Point(2, 27)
        Me.docBetriebskosten.Name = "docBetriebskosten"
        Me.docBetriebskosten.Size = New System.Drawing.Size(928, 424)
        Me.docBetriebskosten.TabIndex = 4
        Me.docBetriebskosten.Text = "Betriebskosten"
        '
        'cmdDelBetrieb
        '
        Me.cmdDelBetrieb.Location = New System.Drawing.Point(814, 351)
        Me.cmdDelBetrieb.Name = "cmdDelBetrieb"
        Me.cmdDelBetrieb.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelBetrieb.TabIndex = 149
        Me.cmdDelBetrieb.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelBetrieb.UseVisualStyleBackColor = True
        '
        'cmdAddBetrieb
        '
        Me.cmdAddBetrieb.Image = CType(resources.GetObject("cmdAddBetrieb.Image"), System.Drawing.Image)
        Me.cmdAddBetrieb.Location = New System.Drawing.Point(814, 6)
        Me.cmdAddBetrieb.Name = "cmdAddBetrieb"
        Me.cmdAddBetrieb.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddBetrieb.TabIndex = 148
        Me.cmdAddBetrieb.UseVisualStyleBackColor = True
        '
        'grdBetriebskosten
        '
        Me.grdBetriebskosten.ColumnInfo = resources.GetString("grdBetriebskosten.ColumnInfo")
        Me.grdBetriebskosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBetriebskosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdBetriebskosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdBetriebskosten.Location = New System.Drawing.Point(8, 6)
        Me.grdBetriebskosten.Name = "grdBetriebskosten"
        Me.grdBetriebskosten.Rows.Count = 1
        Me.grdBetriebskosten.Rows.DefaultSize = 23
        Me.grdBetriebskosten.Size = New System.Drawing.Size(800, 412)
        Me.grdBetriebskosten.StyleInfo = resources.GetString("grdBetriebskosten.StyleInfo")
        Me.grdBetriebskosten.TabIndex = 147
        '
        'docWiesenkosten
        '
        Me.docWiesenkosten.Controls.Add(Me.cmdDelWiesen)
        Me.docWiesenkosten.Controls.Add(Me.cmdAddWiesen)
        Me.docWiesenkosten.Controls.Add(Me.grdWiesenkosten)
        Me.docWiesenkosten.Location = New System.Drawing.Point(2, 27)
        Me.docWiesenkosten.Name = "docWiesenkosten"
        Me.docWiesenkosten.Size = New System.Drawing.Size(928, 424)
        Me.docWiesenkosten.TabIndex = 5
        Me.docWiesenkosten.Text = "Wiesenkosten"
        '
        'cmdDelWiesen
        '
        Me.cmdDelWiesen.Location = New System.Drawing.Point(812, 351)
        Me.cmdDelWiesen.Name = "cmdDelWiesen"
        Me.cmdDelWiesen.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelWiesen.TabIndex = 152
        Me.cmdDelWiesen.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelWiesen.UseVisualStyleBackColor = True
        '
        'cmdAddWiesen
        '
        Me.cmdAddWiesen.Image = CType(resources.GetObject("cmdAddWiesen.Image"), System.Drawing.Image)
        Me.cmdAddWiesen.Location = New System.Drawing.Point(812, 6)
        Me.cmdAddWiesen.Name = "cmdAddWiesen"
        Me.cmdAddWiesen.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddWiesen.TabIndex = 151
        Me.cmdAddWiesen.UseVisualStyleBackColor = True
        '
        'grdWiesenkosten
        '
        Me.grdWiesenkosten.ColumnInfo = resources.GetString("grdWiesenkosten.ColumnInfo")
        Me.grdWiesenkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesenkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesenkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesenkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdWiesenkosten.Name = "grdWiesenkosten"
        Me.grdWiesenkosten.Rows.Count = 1
        Me.grdWiesenkosten.Rows.DefaultSize = 23
        Me.grdWiesenkosten.Size = New System.Drawing.Size(800, 412)
        Me.grdWiesenkosten.StyleInfo = resources.GetString("grdWiesenkosten.StyleInfo")
        Me.grdWiesenkosten.TabIndex = 150
        '
        'docWiesenab
        '
        Me.docWiesenab.Controls.Add(Me.cmdDelWiesenab)
        Me.docWiesenab.Controls.Add(Me.cmdAddWiesenab)
        Me.docWiesenab.Controls.Add(Me.grdWiesenabkosten)
        Me.docWiesenab.Location = New System.Drawing.Point(2, 27)
        Me.docWiesenab.Name = "docWiesenab"
        Me.docWiesenab.Size = New System.Drawing.Size(928, 424)
        Me.docWiesenab.TabIndex = 6
        Me.docWiesenab.Text = "Wiesenabschnittskosten"
        '
        'cmdDelWiesenab
        '
        Me.cmdDelWiesenab.Location = New System.Drawing.Point(812, 351)
        Me.cmdDelWiesenab.Name = "cmdDelWiesenab"
        Me.cmdDelWiesenab.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelWiesenab.TabIndex = 152
        Me.cmdDelWiesenab.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelWiesenab.UseVisualStyleBackColor = True
        '
        'cmdAddWiesenab
        '
        Me.cmdAddWiesenab.Image = CType(resources.GetObject("cmdAddWiesenab.Image"), System.Drawing.Image)
        Me.cmdAddWiesenab.Location = New System.Drawing.Point(812, 6)
        Me.cmdAddWiesenab.Name = "cmdAddWiesenab"
        Me.cmdAddWiesenab.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddWiesenab.TabIndex = 151
        Me.cmdAddWiesenab.UseVisualStyleBackColor = True
        '
        'grdWiesenabkosten
        '
        Me.grdWiesenabkosten.ColumnInfo = resources.GetString("grdWiesenabkosten.ColumnInfo")
        Me.grdWiesenabkosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesenabkosten.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesenabkosten.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesenabkosten.Location = New System.Drawing.Point(8, 6)
        Me.grdWiesenabkosten.Name = "grdWiesenabkosten"
        Me.grdWiesenabkosten.Rows.Count = 1
        Me.grdWiesenabkosten.Rows.DefaultSize = 23
        Me.grdWiesenabkosten.Size = New System.Drawing.Size(800, 412)
        Me.grdWiesenabkosten.StyleInfo = resources.GetString("grdWiesenabkosten.StyleInfo")
        Me.grdWiesenabkosten.TabIndex = 150
        '
        'docKategorie
        '
        Me.docKategorie.Controls.Add(Me.cmdAddKategorie)
        Me.docKategorie.Controls.Add(Me.grdKategorie)
        Me.docKategorie.Location = New System.Drawing.Point(2, 27)
        Me.docKategorie.Name = "docKategorie"
        Me.docKategorie.Size = New System.Drawing.Size(928, 424)
        Me.docKategorie.TabIndex = 7
        Me.docKategorie.Text = "Betriebskostenkategorien"
        '
        'cmdAddKategorie
        '
        Me.cmdAddKategorie.Image = CType(resources.GetObject("cmdAddKategorie.Image"), System.Drawing.Image)
        Me.cmdAddKategorie.Location = New System.Drawing.Point(431, 6)
        Me.cmdAddKategorie.Name = "cmdAddKategorie"
        Me.cmdAddKategorie.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddKategorie.TabIndex = 141
        Me.cmdAddKategorie.UseVisualStyleBackColor = True
        '
        'grdKategorie
        '
        Me.grdKategorie.ColumnInfo = resources.GetString("grdKategorie.ColumnInfo")
        Me.grdKategorie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKategorie.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdKategorie.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdKategorie.Location = New System.Drawing.Point(8, 6)
        Me.grdKategorie.Name = "grdKategorie"
        Me.grdKategorie.Rows.Count = 1
        Me.grdKategorie.Rows.DefaultSize = 23
        Me.grdKategorie.Size = New System.Drawing.Size(397, 407)
        Me.grdKategorie.StyleInfo = resources.GetString("grdKategorie.StyleInfo")
        Me.grdKategorie.TabIndex = 140
        '
        'docVersteigerung
        '
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerung)
        Me.docVersteigerung.Controls.Add(Me.cmdDelVersteigerung)
        Me.docVersteigerung.Controls.Add(Me.cmdAddVersteigerung)
        Me.docVersteigerung.Location = New System.Drawing.Point(2, 27)
        Me.docVersteigerung.Name = "docVersteigerung"
        Me.docVersteigerung.Size = New System.Drawing.Size(928, 424)
        Me.docVersteigerung.TabIndex = 8
        Me.docVersteigerung.Text = "Versteigerungskosten"
        '
        'grdVersteigerung
        '
        Me.grdVersteigerung.ColumnInfo = resources.GetString("grdVersteigerung.ColumnInfo")
        Me.grdVersteigerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerung.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdVersteigerung.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdVersteigerung.Location = New System.Drawing.Point(3, 6)
        Me.grdVersteigerung.Name = "grdVersteigerung"
        Me.grdVersteigerung.Rows.Count = 1
        Me.grdVersteigerung.Rows.DefaultSize = 23
        Me.grdVersteigerung.Size = New System.Drawing.Size(800, 412)
        Me.grdVersteigerung.StyleInfo = resources.GetString("grdVersteigerung.StyleInfo")
        Me.grdVersteigerung.TabIndex = 153
        '
        'cmdDelVersteigerung
        '
        Me.cmdDelVersteigerung.Location = New System.Drawing.Point(812, 351)
        Me.cmdDelVersteigerung.Name = "cmdDelVersteigerung"
        Me.cmdDelVersteigerung.Size = New System.Drawing.Size(110, 67)
        Me.cmdDelVersteigerung.TabIndex = 152
        Me.cmdDelVersteigerung.Text = "Daten vom aktuellen Jahr löschen"
        Me.cmdDelVersteigerung.UseVisualStyleBackColor = True
        '
        'cmdAddVersteigerung
        '
        Me.cmdAddVersteigerung.Image = CType(resources.GetObject("cmdAddVersteigerung.Image"), System.Drawing.Image)
        Me.cmdAddVersteigerung.Location = New System.Drawing.Point(812, 6)
        Me.cmdAddVersteigerung.Name = "cmdAddVersteigerung"
        Me.cmdAddVersteigerung.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddVersteigerung.TabIndex = 151
        Me.cmdAddVersteigerung.UseVisualStyleBackColor = True
        '
        'docKategorienVersteigerung
        '
        Me.docKategorienVersteigerung.Controls.Add(Me.cmdAddKategorieVersteigerung)
        Me.docKategorienVersteigerung.Controls.Add(Me.grdKategorieVersteigerung)
        Me.docKategorienVersteigerung.Location = New System.Drawing.Point(2, 27)
        Me.docKategorienVersteigerung.Name = "docKategorienVersteigerung"
        Me.docKategorienVersteigerung.Size = New System.Drawing.Size(928, 424)
        Me.docKategorienVersteigerung.TabIndex = 9
        Me.docKategorienVersteigerung.Text = "Kategorien Versteigerung"
        '
        'cmdAddKategorieVersteigerung
        '
        Me.cmdAddKategorieVersteigerung.Image = CType(resources.GetObject("cmdAddKategorieVersteigerung.Image"), System.Drawing.Image)
        Me.cmdAddKategorieVersteigerung.Location = New System.Drawing.Point(431, 3)
        Me.cmdAddKategorieVersteigerung.Name = "cmdAddKategorieVersteigerung"
        Me.cmdAddKategorieVersteigerung.Size = New System.Drawing.Size(53, 39)
        Me.cmdAddKategorieVersteigerung.TabIndex = 143
        Me.cmdAddKategorieVersteigerung.UseVisualStyleBackColor = True
        '
        'grdKategorieVersteigerung
        '
        Me.grdKategorieVersteigerung.ColumnInfo = resources.GetString("grdKategorieVersteigerung.ColumnInfo")
        Me.grdKategorieVersteigerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKategorieVersteigerung.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdKategorieVersteigerung.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdKategorieVersteigerung.Location = New System.Drawing.Point(8, 3)
        Me.grdKategorieVersteigerung.Name = "grdKategorieVersteigerung"
        Me.grdKategorieVersteigerung.Rows.Count = 1
        Me.grdKategorieVersteigerung.Rows.DefaultSize = 23
        Me.grdKategorieVersteigerung.Size = New System.Drawing.Size(397, 407)
        Me.grdKategorieVersteigerung.StyleInfo = resources.GetString("grdKategorieVersteigerung.StyleInfo")
        Me.grdKategorieVersteigerung.TabIndex = 142
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(848, 7)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(88, 39)
        Me.cmdExit.TabIndex = 128
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(712, 8)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(130, 38)
        Me.cmdRefresh.TabIndex = 133
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'frmKosten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(940, 511)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKosten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kosten"
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.docPersonen.ResumeLayout(False)
        Me.docPersonen.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPersonenkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMaschinen.ResumeLayout(False)
        CType(Me.grdMaschinenkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMittel.ResumeLayout(False)
        CType(Me.grdMittelkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMaterial.ResumeLayout(False)
        CType(Me.grdMaterialkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docBetriebskosten.ResumeLayout(False)
        CType(Me.grdBetriebskosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docWiesenkosten.ResumeLayout(False)
        CType(Me.grdWiesenkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docWiesenab.ResumeLayout(False)
        CType(Me.grdWiesenabkosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docKategorie.ResumeLayout(False)
        CType(Me.grdKategorie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docVersteigerung.ResumeLayout(False)
        CType(Me.grdVersteigerung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docKategorienVersteigerung.ResumeLayout(False)
        CType(Me.grdKategorieVersteigerung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
 
End Class
