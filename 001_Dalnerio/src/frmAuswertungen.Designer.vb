Partial Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuswertungen))
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.tabMain = New C1.Win.C1Command.C1DockingTab()
        Me.docPersonen = New C1.Win.C1Command.C1DockingTabPage()
        Me.chkPersonenErnte = New System.Windows.Forms.CheckBox()
        Me.grpPersonenAuswertung = New System.Windows.Forms.GroupBox()
        Me.radWiesenabPersonen = New System.Windows.Forms.RadioButton()
        Me.radTatigkeitenPersonen = New System.Windows.Forms.RadioButton()
        Me.radPersonenPersonen = New System.Windows.Forms.RadioButton()
        Me.radWiesenPersonen = New System.Windows.Forms.RadioButton()
        Me.cmdDesignPersonGrafik = New System.Windows.Forms.Button()
        Me.cmdPersonGrafik = New System.Windows.Forms.Button()
        Me.lblTaetigkeiten = New System.Windows.Forms.Label()
        Me.grdTaetigkeit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblWiesen = New System.Windows.Forms.Label()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblWiesenabschnitte = New System.Windows.Forms.Label()
        Me.grdWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblPersonen = New System.Windows.Forms.Label()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.grdPersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docMaschinen = New C1.Win.C1Command.C1DockingTabPage()
        Me.grpMaschinenAuswertung = New System.Windows.Forms.GroupBox()
        Me.radWiesenabMaschinen = New System.Windows.Forms.RadioButton()
        Me.radMaschinenMaschinen = New System.Windows.Forms.RadioButton()
        Me.radWiesenMaschinen = New System.Windows.Forms.RadioButton()
        Me.cmdDesignMaschinenGrafik = New System.Windows.Forms.Button()
        Me.cmdMaschinenGrafik = New System.Windows.Forms.Button()
        Me.lblMaschinenWiesen = New System.Windows.Forms.Label()
        Me.grdMaschinenWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMaschinenWiesenabschnitte = New System.Windows.Forms.Label()
        Me.grdMaschinenWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMaschinen = New System.Windows.Forms.Label()
        Me.cmdMaschinenDesign = New System.Windows.Forms.Button()
        Me.cmdMaschinenPrint = New System.Windows.Forms.Button()
        Me.cmdMaschinenPreview = New System.Windows.Forms.Button()
        Me.grdMaschinen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docMittel = New C1.Win.C1Command.C1DockingTabPage()
        Me.grpMittelAuswertung = New System.Windows.Forms.GroupBox()
        Me.radMittelartMittel = New System.Windows.Forms.RadioButton()
        Me.radWiesenabMittel = New System.Windows.Forms.RadioButton()
        Me.radMittelMittel = New System.Windows.Forms.RadioButton()
        Me.radWiesenMittel = New System.Windows.Forms.RadioButton()
        Me.cmdDesignMittelGrafik = New System.Windows.Forms.Button()
        Me.cmdMittelGrafik = New System.Windows.Forms.Button()
        Me.lblMittelart = New System.Windows.Forms.Label()
        Me.grdMittelart = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMittelWiesen = New System.Windows.Forms.Label()
        Me.grdMittelWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMittelWiesenabschnitt = New System.Windows.Forms.Label()
        Me.grdMittelWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMittel = New System.Windows.Forms.Label()
        Me.cmdMittelDesign = New System.Windows.Forms.Button()
        Me.cmdMittelPrint = New System.Windows.Forms.Button()
        Me.cmdMittelPreview = New System.Windows.Forms.Button()
        Me.grdMittel = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docLieferscheine = New C1.Win.C1Command.C1DockingTabPage()
        Me.grpFilterLieferschein = New System.Windows.Forms.GroupBox()
        Me.radLFKeine = New System.Windows.Forms.RadioButton()
        Me.radLFWiesen = New System.Windows.Forms.RadioButton()
        Me.radLFSorten = New System.Windows.Forms.RadioButton()
        Me.cmdSelectAllSorten = New System.Windows.Forms.Button()
        Me.cmdDelMarkSorten = New System.Windows.Forms.Button()
        Me.lblLFFilter = New System.Windows.Forms.Label()
        Me.cboLFFilterKultur = New System.Windows.Forms.ComboBox()
        Me.lblQualitaet = New System.Windows.Forms.Label()
        Me.grdLieferscheineQuali = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdLFDesignGrafik = New System.Windows.Forms.Button()
        Me.cmdPreviewPrintGrafik = New System.Windows.Forms.Button()
        Me.cmdLieferscheinDesign = New System.Windows.Forms.Button()
        Me.cmdLieferscheinPreview = New System.Windows.Forms.Button()
        Me.lblLieferscheineSorten = New System.Windows.Forms.Label()
        Me.grdLieferscheineSorten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblLieferscheineWiesen = New System.Windows.Forms.Label()
        Me.grdLieferscheineWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblLieferscheineWiesenab = New System.Windows.Forms.Label()
        Me.grdLieferscheineWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docVersteigerung = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblVersteigerungVermerk = New System.Windows.Forms.Label()
        Me.grdVersteigerungVermerk = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVersteigerungVerpackung = New System.Windows.Forms.Label()
        Me.grdVersteigerungVerpackung = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVersteigerungGroesse = New System.Windows.Forms.Label()
        Me.grdVersteigerungGroessen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVersteigerungQualitaet = New System.Windows.Forms.Label()
        Me.grdVersteigerungQualitaet = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdVersteigerungDesignGrafik = New System.Windows.Forms.Button()
        Me.cmdVersteigerungGrafik = New System.Windows.Forms.Button()
        Me.cmdVersteigerungDesign = New System.Windows.Forms.Button()
        Me.cmdVersteigerungPrint = New System.Windows.Forms.Button()
        Me.cmdPreviewVersteigerung = New System.Windows.Forms.Button()
        Me.lblVersteigerungSorten = New System.Windows.Forms.Label()
        Me.grdVersteigerungSorten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVersteigerungWiesen = New System.Windows.Forms.Label()
        Me.grdVersteigerungWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVersteigerungWiesenab = New System.Windows.Forms.Label()
        Me.grdVersteigerungWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docKomplett = New C1.Win.C1Command.C1DockingTabPage()
        Me.GrpKomplettDetail = New System.Windows.Forms.GroupBox()
        Me.radKomplettTaetigkeit = New System.Windows.Forms.RadioButton()
        Me.radKomplettKein = New System.Windows.Forms.RadioButton()
        Me.lblKomplettMaterial = New System.Windows.Forms.Label()
        Me.grdKomplettMaterial = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chkMaterialKomplett = New System.Windows.Forms.CheckBox()
        Me.lblKomplettanzeige = New System.Windows.Forms.Label()
        Me.chkMittelkomplett = New System.Windows.Forms.CheckBox()
        Me.chkMaschinenkomplett = New System.Windows.Forms.CheckBox()
        Me.chkpersonenkomplett = New System.Windows.Forms.CheckBox()
        Me.grpKomplettAuswertung = New System.Windows.Forms.GroupBox()
        Me.radWiesenabKomplett = New System.Windows.Forms.RadioButton()
        Me.radWiesenKomplett = New System.Windows.Forms.RadioButton()
        Me.cmdKomplettDesign = New System.Windows.Forms.Button()
        Me.cmdKomplettPrint = New System.Windows.Forms.Button()
        Me.cmdKomplettPreview = New System.Windows.Forms.Button()
        Me.lblKomplettMittel = New System.Windows.Forms.Label()
        Me.grdKomplettMittel = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKomplettMaschinen = New System.Windows.Forms.Label()
        Me.grdKomplettMaschinen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKomplettWiesen = New System.Windows.Forms.Label()
        Me.grdKomplettWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKomplettWiesenab = New System.Windows.Forms.Label()
        Me.grdKomplettWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKomplettPersonen = New System.Windows.Forms.Label()
        Me.grdKomplettPersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docKostenrechnung = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdKostenPrint = New System.Windows.Forms.Button()
        Me.grpUnterKostenrechnung = New System.Windows.Forms.GroupBox()
        Me.radKostenWiesenKeine = New System.Windows.Forms.RadioButton()
        Me.radKostenWiesenWiesenSorten = New System.Windows.Forms.RadioButton()
        Me.radKostenWiesenWiesen = New System.Windows.Forms.RadioButton()
        Me.cmdKostenDesign = New System.Windows.Forms.Button()
        Me.cmdKostenPreview = New System.Windows.Forms.Button()
        Me.grpKostenrechnung = New System.Windows.Forms.GroupBox()
        Me.radKostenBetriebe = New System.Windows.Forms.RadioButton()
        Me.radKostenWiesenab = New System.Windows.Forms.RadioButton()
        Me.radKostenWiesen = New System.Windows.Forms.RadioButton()
        Me.lblKostenWiesen = New System.Windows.Forms.Label()
        Me.grdKostenWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKostenWiesenab = New System.Windows.Forms.Label()
        Me.grdKostenWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKostenBetriebe = New System.Windows.Forms.Label()
        Me.grdKostenBetriebe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docEndabrechnung = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdEndAbDesign = New System.Windows.Forms.Button()
        Me.cmdEndAbPreview = New System.Windows.Forms.Button()
        Me.grpEndabrechnung = New System.Windows.Forms.GroupBox()
        Me.radEndAbWiesenab = New System.Windows.Forms.RadioButton()
        Me.radEndAbWiesen = New System.Windows.Forms.RadioButton()
        Me.lblEndAbWiesen = New System.Windows.Forms.Label()
        Me.grdEndAbWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblEndAbWiesenab = New System.Windows.Forms.Label()
        Me.grdEndAbWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblEndAbKlass = New System.Windows.Forms.Label()
        Me.grdEndAbKlass = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docErnte = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdErnteDesign = New System.Windows.Forms.Button()
        Me.cmdErntePrintPreview = New System.Windows.Forms.Button()
        Me.lblErntePersonen = New System.Windows.Forms.Label()
        Me.grdErntePersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdErnteMarkAll = New System.Windows.Forms.Button()
        Me.cmdErnteMarkdelete = New System.Windows.Forms.Button()
        Me.lblErnteSorten = New System.Windows.Forms.Label()
        Me.grdErnteSorten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblErnteWiesen = New System.Windows.Forms.Label()
        Me.grdErnteWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblErnteWiesenab = New System.Windows.Forms.Label()
        Me.grdErnteWiesenab = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.grpTermine = New System.Windows.Forms.GroupBox()
        Me.lblBindestrich = New System.Windows.Forms.Label()
        Me.radHeute = New System.Windows.Forms.RadioButton()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.rad2Wochen = New System.Windows.Forms.RadioButton()
        Me.dtFilterVon = New System.Windows.Forms.DateTimePicker()
        Me.radMonat = New System.Windows.Forms.RadioButton()
        Me.radWoche = New System.Windows.Forms.RadioButton()
        Me.radJahr = New System.Windows.Forms.RadioButton()
        Me.chknormal = New System.Windows.Forms.CheckBox()
        Me.chkalternativ = New System.Windows.Forms.CheckBox()
        Me.chkDetail = New System.Windows.Forms.CheckBox()
        Me.cboWirtschaftsjahr2 = New System.Windows.Forms.ComboBox()
        Me.lblTrennWirtschaftsjahr = New System.Windows.Forms.Label()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.docPersonen.SuspendLayout()
        Me.grpPersonenAuswertung.SuspendLayout()
        CType(Me.grdTaetigkeit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMaschinen.SuspendLayout()
        Me.grpMaschinenAuswertung.SuspendLayout()
        CType(Me.grdMaschinenWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMaschinenWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMittel.SuspendLayout()
        Me.grpMittelAuswertung.SuspendLayout()
        CType(Me.grdMittelart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMittelWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMittelWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docLieferscheine.SuspendLayout()
        Me.grpFilterLieferschein.SuspendLayout()
        CType(Me.grdLieferscheineQuali, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdLieferscheineSorten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdLieferscheineWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdLieferscheineWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docVersteigerung.SuspendLayout()
        CType(Me.grdVersteigerungVermerk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungVerpackung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungGroessen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungQualitaet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungSorten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVersteigerungWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docKomplett.SuspendLayout()
        Me.GrpKomplettDetail.SuspendLayout()
        CType(Me.grdKomplettMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKomplettAuswertung.SuspendLayout()
        CType(Me.grdKomplettMittel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKomplettMaschinen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKomplettWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKomplettWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKomplettPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docKostenrechnung.SuspendLayout()
        Me.grpUnterKostenrechnung.SuspendLayout()
        Me.grpKostenrechnung.SuspendLayout()
        CType(Me.grdKostenWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKostenWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKostenBetriebe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docEndabrechnung.SuspendLayout()
        Me.grpEndabrechnung.SuspendLayout()
        CType(Me.grdEndAbWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdEndAbWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdEndAbKlass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docErnte.SuspendLayout()
        CType(Me.grdErntePersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdErnteSorten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdErnteWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdErnteWiesenab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTermine.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(851, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(86, 48)
        Me.cmdExit.TabIndex = 187
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.docPersonen)
        Me.tabMain.Controls.Add(Me.docMaschinen)
        Me.tabMain.Controls.Add(Me.docMittel)
        Me.tabMain.Controls.Add(Me.docLieferscheine)
        Me.tabMain.Controls.Add(Me.docVersteigerung)
        Me.tabMain.Controls.Add(Me.docKomplett)
        Me.tabMain.Controls.Add(Me.docKostenrechnung)
        Me.tabMain.Controls.Add(Me.docEndabrechnung)
        Me.tabMain.Controls.Add(Me.docErnte)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 77)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 8
        Me.tabMain.Size = New System.Drawing.Size(940, 534)
        Me.tabMain.TabIndex = 188
        Me.tabMain.TabsSpacing = -1
        Me.tabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Classic
        Me.tabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
        Me.tabMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Silver
        '
        'docPersonen
        '
        Me.docPersonen.Controls.Add(Me.chkPersonenErnte)
        Me.docPersonen.Controls.Add(Me.grpPersonenAuswertung)
        Me.docPersonen.Controls.Add(Me.cmdDesignPersonGrafik)
        Me.docPersonen.Controls.Add(Me.cmdPersonGrafik)
        Me.docPersonen.Controls.Add(Me.lblTaetigkeiten)
        Me.docPersonen.Controls.Add(Me.grdTaetigkeit)
        Me.docPersonen.Controls.Add(Me.lblWiesen)
        Me.docPersonen.Controls.Add(Me.grdWiesen)
        Me.docPersonen.Controls.Add(Me.lblWiesenabschnitte)
        Me.docPersonen.Controls.Add(Me.grdWiesenabschnitte)
        Me.docPersonen.Controls.Add(Me.lblPersonen)
        Me.docPersonen.Controls.Add(Me.cmdDesign)
        Me.docPersonen.Controls.Add(Me.cmdPrint)
        Me.docPersonen.Controls.Add(Me.cmdPreview)
        Me.docPersonen.Controls.Add(Me.grdPersonen)
        Me.docPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docPersonen.Location = New System.Drawing.Point(2, 27)
        Me.docPersonen.Name = "docPersonen"
        Me.docPersonen.Size = New System.Drawing.Size(934, 503)
        Me.docPersonen.TabIndex = 0
        Me.docPersonen.Text = "Personen"
        '
        'chkPersonenErnte
        '
        Me.chkPersonenErnte.AutoSize = True
        Me.chkPersonenErnte.Location = New System.Drawing.Point(438, 45)
        Me.chkPersonenErnte.Name = "chkPersonenErnte"
        Me.chkPersonenErnte.Size = New System.Drawing.Size(58, 20)
        Me.chkPersonenErnte.TabIndex = 277
        Me.chkPersonenErnte.Text = "Ernte"
        Me.chkPersonenErnte.UseVisualStyleBackColor = True
        '
        'grpPersonenAuswertung
        '
        Me.grpPersonenAuswertung.Controls.Add(Me.radWiesenabPersonen)
        Me.grpPersonenAuswertung.Controls.Add(Me.radTatigkeitenPersonen)
        Me.grpPersonenAuswertung.Controls.Add(Me.radPersonenPersonen)
        Me.grpPersonenAuswertung.Controls.Add(Me.radWiesenPersonen)
        Me.grpPersonenAuswertung.Location = New System.Drawing.Point(3, 10)
        Me.grpPersonenAuswertung.Name = "grpPersonenAuswertung"
        Me.grpPersonenAuswertung.Size = New System.Drawing.Size(429, 61)
        Me.grpPersonenAuswertung.TabIndex = 276
        Me.grpPersonenAuswertung.TabStop = False
        Me.grpPersonenAuswertung.Text = "Gruppierung:"
        '
        'radWiesenabPersonen
        '
        Me.radWiesenabPersonen.AutoSize = True
        Me.radWiesenabPersonen.Location = New System.Drawing.Point(7, 35)
        Me.radWiesenabPersonen.Name = "radWiesenabPersonen"
        Me.radWiesenabPersonen.Size = New System.Drawing.Size(133, 20)
        Me.radWiesenabPersonen.TabIndex = 3
        Me.radWiesenabPersonen.TabStop = True
        Me.radWiesenabPersonen.Text = "Wiesenabschnitte"
        Me.radWiesenabPersonen.UseVisualStyleBackColor = True
        '
        'radTatigkeitenPersonen
        '
        Me.radTatigkeitenPersonen.AutoSize = True
        Me.radTatigkeitenPersonen.Location = New System.Drawing.Point(320, 35)
        Me.radTatigkeitenPersonen.Name = "radTatigkeitenPersonen"
        Me.radTatigkeitenPersonen.Size = New System.Drawing.Size(93, 20)
        Me.radTatigkeitenPersonen.TabIndex = 2
        Me.radTatigkeitenPersonen.TabStop = True
        Me.radTatigkeitenPersonen.Text = "Tätigkeiten"
        Me.radTatigkeitenPersonen.UseVisualStyleBackColor = True
        '
        'radPersonenPersonen
        '
        Me.radPersonenPersonen.AutoSize = True
        Me.radPersonenPersonen.Location = New System.Drawing.Point(230, 35)
        Me.radPersonenPersonen.Name = "radPersonenPersonen"
        Me.radPersonenPersonen.Size = New System.Drawing.Size(84, 20)
        Me.radPersonenPersonen.TabIndex = 1
        Me.radPersonenPersonen.TabStop = True
        Me.radPersonenPersonen.Text = "Personen"
        Me.radPersonenPersonen.UseVisualStyleBackColor = True
        '
        'radWiesenPersonen
        '
        Me.radWiesenPersonen.AutoSize = True
        Me.radWiesenPersonen.Location = New System.Drawing.Point(152, 35)
        Me.radWiesenPersonen.Name = "radWiesenPersonen"
        Me.radWiesenPersonen.Size = New System.Drawing.Size(72, 20)
        Me.radWiesenPersonen.TabIndex = 0
        Me.radWiesenPersonen.TabStop = True
        Me.radWiesenPersonen.Text = "Wiesen"
        Me.radWiesenPersonen.UseVisualStyleBackColor = True
        '
        'cmdDesignPersonGrafik
        '
        Me.cmdDesignPersonGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignPersonGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignPersonGrafik.Location = New System.Drawing.Point(551, 46)
        Me.cmdDesignPersonGrafik.Name = "cmdDesignPersonGrafik"
        Me.cmdDesignPersonGrafik.Size = New System.Drawing.Size(57, 25)
        Me.cmdDesignPersonGrafik.TabIndex = 275
        Me.cmdDesignPersonGrafik.Text = "D.G."
        Me.cmdDesignPersonGrafik.UseVisualStyleBackColor = True
        Me.cmdDesignPersonGrafik.Visible = False
        '
        'cmdPersonGrafik
        '
        Me.cmdPersonGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPersonGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPersonGrafik.Location = New System.Drawing.Point(551, 3)
        Me.cmdPersonGrafik.Name = "cmdPersonGrafik"
        Me.cmdPersonGrafik.Size = New System.Drawing.Size(167, 37)
        Me.cmdPersonGrafik.TabIndex = 274
        Me.cmdPersonGrafik.Text = "Grafische Auswertung"
        Me.cmdPersonGrafik.UseVisualStyleBackColor = True
        '
        'lblTaetigkeiten
        '
        Me.lblTaetigkeiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTaetigkeiten.AutoSize = True
        Me.lblTaetigkeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaetigkeiten.Location = New System.Drawing.Point(723, 74)
        Me.lblTaetigkeiten.Name = "lblTaetigkeiten"
        Me.lblTaetigkeiten.Size = New System.Drawing.Size(161, 16)
        Me.lblTaetigkeiten.TabIndex = 273
        Me.lblTaetigkeiten.Text = "Auflistung Tätigkeiten:"
        '
        'grdTaetigkeit
        '
        Me.grdTaetigkeit.ColumnInfo = resources.GetString("grdTaetigkeit.ColumnInfo")
        Me.grdTaetigkeit.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdTaetigkeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTaetigkeit.Location = New System.Drawing.Point(724, 93)
        Me.grdTaetigkeit.Name = "grdTaetigkeit"
        Me.grdTaetigkeit.Rows.Count = 2
        Me.grdTaetigkeit.Rows.DefaultSize = 19
        Me.grdTaetigkeit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdTaetigkeit.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdTaetigkeit.Size = New System.Drawing.Size(209, 411)
        Me.grdTaetigkeit.StyleInfo = resources.GetString("grdTaetigkeit.StyleInfo")
        Me.grdTaetigkeit.TabIndex = 272
        '
        'lblWiesen
        '
        Me.lblWiesen.AutoSize = True
        Me.lblWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesen.Location = New System.Drawing.Point(500, 74)
        Me.lblWiesen.Name = "lblWiesen"
        Me.lblWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblWiesen.TabIndex = 271
        Me.lblWiesen.Text = "Auflistung Wiesen:"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(503, 93)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 2
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 270
        '
        'lblWiesenabschnitte
        '
        Me.lblWiesenabschnitte.AutoSize = True
        Me.lblWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesenabschnitte.Location = New System.Drawing.Point(226, 74)
        Me.lblWiesenabschnitte.Name = "lblWiesenabschnitte"
        Me.lblWiesenabschnitte.Size = New System.Drawing.Size(206, 16)
        Me.lblWiesenabschnitte.TabIndex = 269
        Me.lblWiesenabschnitte.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdWiesenabschnitte
        '
        Me.grdWiesenabschnitte.ColumnInfo = resources.GetString("grdWiesenabschnitte.ColumnInfo")
        Me.grdWiesenabschnitte.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesenabschnitte.Location = New System.Drawing.Point(229, 93)
        Me.grdWiesenabschnitte.Name = "grdWiesenabschnitte"
        Me.grdWiesenabschnitte.Rows.Count = 2
        Me.grdWiesenabschnitte.Rows.DefaultSize = 19
        Me.grdWiesenabschnitte.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesenabschnitte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesenabschnitte.Size = New System.Drawing.Size(268, 412)
        Me.grdWiesenabschnitte.StyleInfo = resources.GetString("grdWiesenabschnitte.StyleInfo")
        Me.grdWiesenabschnitte.TabIndex = 268
        '
        'lblPersonen
        '
        Me.lblPersonen.AutoSize = True
        Me.lblPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPersonen.Location = New System.Drawing.Point(8, 74)
        Me.lblPersonen.Name = "lblPersonen"
        Me.lblPersonen.Size = New System.Drawing.Size(149, 16)
        Me.lblPersonen.TabIndex = 267
        Me.lblPersonen.Text = "Auflistung Personen:"
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(735, 46)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(34, 25)
        Me.cmdDesign.TabIndex = 266
        Me.cmdDesign.Text = "D."
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(838, 3)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdPrint.TabIndex = 265
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(735, 3)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdPreview.TabIndex = 264
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'grdPersonen
        '
        Me.grdPersonen.ColumnInfo = resources.GetString("grdPersonen.ColumnInfo")
        Me.grdPersonen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonen.Location = New System.Drawing.Point(3, 93)
        Me.grdPersonen.Name = "grdPersonen"
        Me.grdPersonen.Rows.Count = 2
        Me.grdPersonen.Rows.DefaultSize = 19
        Me.grdPersonen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdPersonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdPersonen.Size = New System.Drawing.Size(220, 412)
        Me.grdPersonen.StyleInfo = resources.GetString("grdPersonen.StyleInfo")
        Me.grdPersonen.TabIndex = 262
        '
        'docMaschinen
        '
        Me.docMaschinen.Controls.Add(Me.grpMaschinenAuswertung)
        Me.docMaschinen.Controls.Add(Me.cmdDesignMaschinenGrafik)
        Me.docMaschinen.Controls.Add(Me.cmdMaschinenGrafik)
        Me.docMaschinen.Controls.Add(Me.lblMaschinenWiesen)
        Me.docMaschinen.Controls.Add(Me.grdMaschinenWiesen)
        Me.docMaschinen.Controls.Add(Me.lblMaschinenWiesenabschnitte)
        Me.docMaschinen.Controls.Add(Me.grdMaschinenWiesenabschnitte)
        Me.docMaschinen.Controls.Add(Me.lblMaschinen)
        Me.docMaschinen.Controls.Add(Me.cmdMaschinenDesign)
        Me.docMaschinen.Controls.Add(Me.cmdMaschinenPrint)
        Me.docMaschinen.Controls.Add(Me.cmdMaschinenPreview)
        Me.docMaschinen.Controls.Add(Me.grdMaschinen)
        Me.docMaschinen.Location = New System.Drawing.Point(2, 27)
        Me.docMaschinen.Name = "docMaschinen"
        Me.docMaschinen.Size = New System.Drawing.Size(934, 503)
        Me.docMaschinen.TabIndex = 1
        Me.docMaschinen.Text = "Maschinen"
        '
        'grpMaschinenAuswertung
        '
        Me.grpMaschinenAuswertung.Controls.Add(Me.radWiesenabMaschinen)
        Me.grpMaschinenAuswertung.Controls.Add(Me.radMaschinenMaschinen)
        Me.grpMaschinenAuswertung.Controls.Add(Me.radWiesenMaschinen)
        Me.grpMaschinenAuswertung.Location = New System.Drawing.Point(3, 10)
        Me.grpMaschinenAuswertung.Name = "grpMaschinenAuswertung"
        Me.grpMaschinenAuswertung.Size = New System.Drawing.Size(494, 61)
        Me.grpMaschinenAuswertung.TabIndex = 285
        Me.grpMaschinenAuswertung.TabStop = False
        Me.grpMaschinenAuswertung.Text = "Gruppierung:"
        '
        'radWiesenabMaschinen
        '
        Me.radWiesenabMaschinen.AutoSize = True
        Me.radWiesenabMaschinen.Location = New System.Drawing.Point(7, 35)
        Me.radWiesenabMaschinen.Name = "radWiesenabMaschinen"
        Me.radWiesenabMaschinen.Size = New System.Drawing.Size(133, 20)
        Me.radWiesenabMaschinen.TabIndex = 3
        Me.radWiesenabMaschinen.TabStop = True
        Me.radWiesenabMaschinen.Text = "Wiesenabschnitte"
        Me.radWiesenabMaschinen.UseVisualStyleBackColor = True
        '
        'radMaschinenMaschinen
        '
        Me.radMaschinenMaschinen.AutoSize = True
        Me.radMaschinenMaschinen.Location = New System.Drawing.Point(230, 35)
        Me.radMaschinenMaschinen.Name = "radMaschinenMaschinen"
        Me.radMaschinenMaschinen.Size = New System.Drawing.Size(91, 20)
        Me.radMaschinenMaschinen.TabIndex = 1
        Me.radMaschinenMaschinen.TabStop = True
        Me.radMaschinenMaschinen.Text = "Maschinen"
        Me.radMaschinenMaschinen.UseVisualStyleBackColor = True
        '
        'radWiesenMaschinen
        '
        Me.radWiesenMaschinen.AutoSize = True
        Me.radWiesenMaschinen.Location = New System.Drawing.Point(152, 35)
        Me.radWiesenMaschinen.Name = "radWiesenMaschinen"
        Me.radWiesenMaschinen.Size = New System.Drawing.Size(72, 20)
        Me.radWiesenMaschinen.TabIndex = 0
        Me.radWiesenMaschinen.TabStop = True
        Me.radWiesenMaschinen.Text = "Wiesen"
        Me.radWiesenMaschinen.UseVisualStyleBackColor = True
        '
        'cmdDesignMaschinenGrafik
        '
        Me.cmdDesignMaschinenGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignMaschinenGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMaschinenGrafik.Location = New System.Drawing.Point(551, 46)
        Me.cmdDesignMaschinenGrafik.Name = "cmdDesignMaschinenGrafik"
        Me.cmdDesignMaschinenGrafik.Size = New System.Drawing.Size(57, 24)
        Me.cmdDesignMaschinenGrafik.TabIndex = 284
        Me.cmdDesignMaschinenGrafik.Text = "D.G."
        Me.cmdDesignMaschinenGrafik.UseVisualStyleBackColor = True
        Me.cmdDesignMaschinenGrafik.Visible = False
        '
        'cmdMaschinenGrafik
        '
        Me.cmdMaschinenGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMaschinenGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaschinenGrafik.Location = New System.Drawing.Point(551, 3)
        Me.cmdMaschinenGrafik.Name = "cmdMaschinenGrafik"
        Me.cmdMaschinenGrafik.Size = New System.Drawing.Size(167, 37)
        Me.cmdMaschinenGrafik.TabIndex = 283
        Me.cmdMaschinenGrafik.Text = "Grafische Auswertung"
        Me.cmdMaschinenGrafik.UseVisualStyleBackColor = True
        '
        'lblMaschinenWiesen
        '
        Me.lblMaschinenWiesen.AutoSize = True
        Me.lblMaschinenWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaschinenWiesen.Location = New System.Drawing.Point(500, 74)
        Me.lblMaschinenWiesen.Name = "lblMaschinenWiesen"
        Me.lblMaschinenWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblMaschinenWiesen.TabIndex = 282
        Me.lblMaschinenWiesen.Text = "Auflistung Wiesen:"
        '
        'grdMaschinenWiesen
        '
        Me.grdMaschinenWiesen.ColumnInfo = resources.GetString("grdMaschinenWiesen.ColumnInfo")
        Me.grdMaschinenWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMaschinenWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinenWiesen.Location = New System.Drawing.Point(503, 93)
        Me.grdMaschinenWiesen.Name = "grdMaschinenWiesen"
        Me.grdMaschinenWiesen.Rows.Count = 2
        Me.grdMaschinenWiesen.Rows.DefaultSize = 19
        Me.grdMaschinenWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMaschinenWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMaschinenWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdMaschinenWiesen.StyleInfo = resources.GetString("grdMaschinenWiesen.StyleInfo")
        Me.grdMaschinenWiesen.TabIndex = 281
        '
        'lblMaschinenWiesenabschnitte
        '
        Me.lblMaschinenWiesenabschnitte.AutoSize = True
        Me.lblMaschinenWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaschinenWiesenabschnitte.Location = New System.Drawing.Point(226, 74)
        Me.lblMaschinenWiesenabschnitte.Name = "lblMaschinenWiesenabschnitte"
        Me.lblMaschinenWiesenabschnitte.Size = New System.Drawing.Size(206, 16)
        Me.lblMaschinenWiesenabschnitte.TabIndex = 280
        Me.lblMaschinenWiesenabschnitte.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdMaschinenWiesenabschnitte
        '
        Me.grdMaschinenWiesenabschnitte.ColumnInfo = resources.GetString("grdMaschinenWiesenabschnitte.ColumnInfo")
        Me.grdMaschinenWiesenabschnitte.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMaschinenWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinenWiesenabschnitte.Location = New System.Drawing.Point(229, 93)
        Me.grdMaschinenWiesenabschnitte.Name = "grdMaschinenWiesenabschnitte"
        Me.grdMaschinenWiesenabschnitte.Rows.Count = 2
        Me.grdMaschinenWiesenabschnitte.Rows.DefaultSize = 19
        Me.grdMaschinenWiesenabschnitte.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMaschinenWiesenabschnitte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMaschinenWiesenabschnitte.Size = New System.Drawing.Size(268, 412)
        Me.grdMaschinenWiesenabschnitte.StyleInfo = resources.GetString("grdMaschinenWiesenabschnitte.StyleInfo")
        Me.grdMaschinenWiesenabschnitte.TabIndex = 279
        '
        'lblMaschinen
        '
        Me.lblMaschinen.AutoSize = True
        Me.lblMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaschinen.Location = New System.Drawing.Point(8, 74)
        Me.lblMaschinen.Name = "lblMaschinen"
        Me.lblMaschinen.Size = New System.Drawing.Size(157, 16)
        Me.lblMaschinen.TabIndex = 278
        Me.lblMaschinen.Text = "Auflistung Maschinen:"
        '
        'cmdMaschinenDesign
        '
        Me.cmdMaschinenDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMaschinenDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaschinenDesign.Location = New System.Drawing.Point(735, 46)
        Me.cmdMaschinenDesign.Name = "cmdMaschinenDesign"
        Me.cmdMaschinenDesign.Size = New System.Drawing.Size(34, 24)
        Me.cmdMaschinenDesign.TabIndex = 277
        Me.cmdMaschinenDesign.Text = "D."
        Me.cmdMaschinenDesign.UseVisualStyleBackColor = True
        Me.cmdMaschinenDesign.Visible = False
        '
        'cmdMaschinenPrint
        '
        Me.cmdMaschinenPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMaschinenPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaschinenPrint.Location = New System.Drawing.Point(827, 2)
        Me.cmdMaschinenPrint.Name = "cmdMaschinenPrint"
        Me.cmdMaschinenPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdMaschinenPrint.TabIndex = 276
        Me.cmdMaschinenPrint.Text = "Drucken"
        Me.cmdMaschinenPrint.UseVisualStyleBackColor = True
        '
        'cmdMaschinenPreview
        '
        Me.cmdMaschinenPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMaschinenPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaschinenPreview.Location = New System.Drawing.Point(735, 2)
        Me.cmdMaschinenPreview.Name = "cmdMaschinenPreview"
        Me.cmdMaschinenPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdMaschinenPreview.TabIndex = 275
        Me.cmdMaschinenPreview.Text = "Vorschau"
        Me.cmdMaschinenPreview.UseVisualStyleBackColor = True
        '
        'grdMaschinen
        '
        Me.grdMaschinen.ColumnInfo = resources.GetString("grdMaschinen.ColumnInfo")
        Me.grdMaschinen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinen.Location = New System.Drawing.Point(3, 93)
        Me.grdMaschinen.Name = "grdMaschinen"
        Me.grdMaschinen.Rows.Count = 2
        Me.grdMaschinen.Rows.DefaultSize = 19
        Me.grdMaschinen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMaschinen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMaschinen.Size = New System.Drawing.Size(220, 412)
        Me.grdMaschinen.StyleInfo = resources.GetString("grdMaschinen.StyleInfo")
        Me.grdMaschinen.TabIndex = 274
        '
        'docMittel
        '
        Me.docMittel.Controls.Add(Me.grpMittelAuswertung)
        Me.docMittel.Controls.Add(Me.cmdDesignMittelGrafik)
        Me.docMittel.Controls.Add(Me.cmdMittelGrafik)
        Me.docMittel.Controls.Add(Me.lblMittelart)
        Me.docMittel.Controls.Add(Me.grdMittelart)
        Me.docMittel.Controls.Add(Me.lblMittelWiesen)
        Me.docMittel.Controls.Add(Me.grdMittelWiesen)
        Me.docMittel.Controls.Add(Me.lblMittelWiesenabschnitt)
        Me.docMittel.Controls.Add(Me.grdMittelWiesenabschnitte)
        Me.docMittel.Controls.Add(Me.lblMittel)
        Me.docMittel.Controls.Add(Me.cmdMittelDesign)
        Me.docMittel.Controls.Add(Me.cmdMittelPrint)
        Me.docMittel.Controls.Add(Me.cmdMittelPreview)
        Me.docMittel.Controls.Add(Me.grdMittel)
        Me.docMittel.Location = New System.Drawing.Point(2, 27)
        Me.docMittel.Name = "docMittel"
        Me.docMittel.Size = New System.Drawing.Size(934, 503)
        Me.docMittel.TabIndex = 2
        Me.docMittel.Text = "Mittel"
        '
        'grpMittelAuswertung
        '
        Me.grpMittelAuswertung.Controls.Add(Me.radMittelartMittel)
        Me.grpMittelAuswertung.Controls.Add(Me.radWiesenabMittel)
        Me.grpMittelAuswertung.Controls.Add(Me.radMittelMittel)
        Me.grpMittelAuswertung.Controls.Add(Me.radWiesenMittel)
        Me.grpMittelAuswertung.Location = New System.Drawing.Point(3, 10)
        Me.grpMittelAuswertung.Name = "grpMittelAuswertung"
        Me.grpMittelAuswertung.Size = New System.Drawing.Size(494, 61)
        Me.grpMittelAuswertung.TabIndex = 287
        Me.grpMittelAuswertung.TabStop = False
        Me.grpMittelAuswertung.Text = "Gruppierung:"
        '
        'radMittelartMittel
        '
        Me.radMittelartMittel.AutoSize = True
        Me.radMittelartMittel.Location = New System.Drawing.Point(293, 35)
        Me.radMittelartMittel.Name = "radMittelartMittel"
        Me.radMittelartMittel.Size = New System.Drawing.Size(72, 20)
        Me.radMittelartMittel.TabIndex = 4
        Me.radMittelartMittel.TabStop = True
        Me.radMittelartMittel.Text = "Mittelart"
        Me.radMittelartMittel.UseVisualStyleBackColor = True
        '
        'radWiesenabMittel
        '
        Me.radWiesenabMittel.AutoSize = True
        Me.radWiesenabMittel.Location = New System.Drawing.Point(7, 35)
        Me.radWiesenabMittel.Name = "radWiesenabMittel"
        Me.radWiesenabMittel.Size = New System.Drawing.Size(133, 20)
        Me.radWiesenabMittel.TabIndex = 3
        Me.radWiesenabMittel.TabStop = True
        Me.radWiesenabMittel.Text = "Wiesenabschnitte"
        Me.radWiesenabMittel.UseVisualStyleBackColor = True
        '
        'radMittelMittel
        '
        Me.radMittelMittel.AutoSize = True
        Me.radMittelMittel.Location = New System.Drawing.Point(230, 35)
        Me.radMittelMittel.Name = "radMittelMittel"
        Me.radMittelMittel.Size = New System.Drawing.Size(57, 20)
        Me.radMittelMittel.TabIndex = 1
        Me.radMittelMittel.TabStop = True
        Me.radMittelMittel.Text = "Mittel"
        Me.radMittelMittel.UseVisualStyleBackColor = True
        '
        'radWiesenMittel
        '
        Me.radWiesenMittel.AutoSize = True
        Me.radWiesenMittel.Location = New System.Drawing.Point(152, 35)
        Me.radWiesenMittel.Name = "radWiesenMittel"
        Me.radWiesenMittel.Size = New System.Drawing.Size(72, 20)
        Me.radWiesenMittel.TabIndex = 0
        Me.radWiesenMittel.TabStop = True
        Me.radWiesenMittel.Text = "Wiesen"
        Me.radWiesenMittel.UseVisualStyleBackColor = True
        '
        'cmdDesignMittelGrafik
        '
        Me.cmdDesignMittelGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignMittelGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMittelGrafik.Location = New System.Drawing.Point(551, 44)
        Me.cmdDesignMittelGrafik.Name = "cmdDesignMittelGrafik"
        Me.cmdDesignMittelGrafik.Size = New System.Drawing.Size(57, 23)
        Me.cmdDesignMittelGrafik.TabIndex = 286
        Me.cmdDesignMittelGrafik.Text = "D.G."
        Me.cmdDesignMittelGrafik.UseVisualStyleBackColor = True
        Me.cmdDesignMittelGrafik.Visible = False
        '
        'cmdMittelGrafik
        '
        Me.cmdMittelGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMittelGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMittelGrafik.Location = New System.Drawing.Point(551, 3)
        Me.cmdMittelGrafik.Name = "cmdMittelGrafik"
        Me.cmdMittelGrafik.Size = New System.Drawing.Size(167, 37)
        Me.cmdMittelGrafik.TabIndex = 285
        Me.cmdMittelGrafik.Text = "Grafische Auswertung"
        Me.cmdMittelGrafik.UseVisualStyleBackColor = True
        '
        'lblMittelart
        '
        Me.lblMittelart.AutoSize = True
        Me.lblMittelart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelart.Location = New System.Drawing.Point(721, 74)
        Me.lblMittelart.Name = "lblMittelart"
        Me.lblMittelart.Size = New System.Drawing.Size(138, 16)
        Me.lblMittelart.TabIndex = 284
        Me.lblMittelart.Text = "Auflistung Mittelart:"
        '
        'grdMittelart
        '
        Me.grdMittelart.ColumnInfo = resources.GetString("grdMittelart.ColumnInfo")
        Me.grdMittelart.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMittelart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittelart.Location = New System.Drawing.Point(724, 93)
        Me.grdMittelart.Name = "grdMittelart"
        Me.grdMittelart.Rows.Count = 2
        Me.grdMittelart.Rows.DefaultSize = 19
        Me.grdMittelart.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMittelart.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMittelart.Size = New System.Drawing.Size(209, 412)
        Me.grdMittelart.StyleInfo = resources.GetString("grdMittelart.StyleInfo")
        Me.grdMittelart.TabIndex = 283
        '
        'lblMittelWiesen
        '
        Me.lblMittelWiesen.AutoSize = True
        Me.lblMittelWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelWiesen.Location = New System.Drawing.Point(500, 74)
        Me.lblMittelWiesen.Name = "lblMittelWiesen"
        Me.lblMittelWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblMittelWiesen.TabIndex = 282
        Me.lblMittelWiesen.Text = "Auflistung Wiesen:"
        '
        'grdMittelWiesen
        '
        Me.grdMittelWiesen.ColumnInfo = resources.GetString("grdMittelWiesen.ColumnInfo")
        Me.grdMittelWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMittelWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittelWiesen.Location = New System.Drawing.Point(503, 93)
        Me.grdMittelWiesen.Name = "grdMittelWiesen"
        Me.grdMittelWiesen.Rows.Count = 2
        Me.grdMittelWiesen.Rows.DefaultSize = 19
        Me.grdMittelWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMittelWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMittelWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdMittelWiesen.StyleInfo = resources.GetString("grdMittelWiesen.StyleInfo")
        Me.grdMittelWiesen.TabIndex = 281
        '
        'lblMittelWiesenabschnitt
        '
        Me.lblMittelWiesenabschnitt.AutoSize = True
        Me.lblMittelWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelWiesenabschnitt.Location = New System.Drawing.Point(226, 74)
        Me.lblMittelWiesenabschnitt.Name = "lblMittelWiesenabschnitt"
        Me.lblMittelWiesenabschnitt.Size = New System.Drawing.Size(206, 16)
        Me.lblMittelWiesenabschnitt.TabIndex = 280
        Me.lblMittelWiesenabschnitt.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdMittelWiesenabschnitte
        '
        Me.grdMittelWiesenabschnitte.ColumnInfo = resources.GetString("grdMittelWiesenabschnitte.ColumnInfo")
        Me.grdMittelWiesenabschnitte.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMittelWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittelWiesenabschnitte.Location = New System.Drawing.Point(229, 93)
        Me.grdMittelWiesenabschnitte.Name = "grdMittelWiesenabschnitte"
        Me.grdMittelWiesenabschnitte.Rows.Count = 2
        Me.grdMittelWiesenabschnitte.Rows.DefaultSize = 19
        Me.grdMittelWiesenabschnitte.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMittelWiesenabschnitte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMittelWiesenabschnitte.Size = New System.Drawing.Size(268, 412)
        Me.grdMittelWiesenabschnitte.StyleInfo = resources.GetString("grdMittelWiesenabschnitte.StyleInfo")
        Me.grdMittelWiesenabschnitte.TabIndex = 279
        '
        'lblMittel
        '
        Me.lblMittel.AutoSize = True
        Me.lblMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittel.Location = New System.Drawing.Point(8, 74)
        Me.lblMittel.Name = "lblMittel"
        Me.lblMittel.Size = New System.Drawing.Size(120, 16)
        Me.lblMittel.TabIndex = 278
        Me.lblMittel.Text = "Auflistung Mittel:"
        '
        'cmdMittelDesign
        '
        Me.cmdMittelDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMittelDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMittelDesign.Location = New System.Drawing.Point(735, 44)
        Me.cmdMittelDesign.Name = "cmdMittelDesign"
        Me.cmdMittelDesign.Size = New System.Drawing.Size(34, 23)
        Me.cmdMittelDesign.TabIndex = 277
        Me.cmdMittelDesign.Text = "D."
        Me.cmdMittelDesign.UseVisualStyleBackColor = True
        Me.cmdMittelDesign.Visible = False
        '
        'cmdMittelPrint
        '
        Me.cmdMittelPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMittelPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMittelPrint.Location = New System.Drawing.Point(838, 2)
        Me.cmdMittelPrint.Name = "cmdMittelPrint"
        Me.cmdMittelPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdMittelPrint.TabIndex = 276
        Me.cmdMittelPrint.Text = "Drucken"
        Me.cmdMittelPrint.UseVisualStyleBackColor = True
        '
        'cmdMittelPreview
        '
        Me.cmdMittelPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMittelPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMittelPreview.Location = New System.Drawing.Point(735, 2)
        Me.cmdMittelPreview.Name = "cmdMittelPreview"
        Me.cmdMittelPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdMittelPreview.TabIndex = 275
        Me.cmdMittelPreview.Text = "Vorschau"
        Me.cmdMittelPreview.UseVisualStyleBackColor = True
        '
        'grdMittel
        '
        Me.grdMittel.ColumnInfo = resources.GetString("grdMittel.ColumnInfo")
        Me.grdMittel.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittel.Location = New System.Drawing.Point(3, 93)
        Me.grdMittel.Name = "grdMittel"
        Me.grdMittel.Rows.Count = 2
        Me.grdMittel.Rows.DefaultSize = 19
        Me.grdMittel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMittel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMittel.Size = New System.Drawing.Size(220, 412)
        Me.grdMittel.StyleInfo = resources.GetString("grdMittel.StyleInfo")
        Me.grdMittel.TabIndex = 274
        '
        'docLieferscheine
        '
        Me.docLieferscheine.Controls.Add(Me.grpFilterLieferschein)
        Me.docLieferscheine.Controls.Add(Me.cmdSelectAllSorten)
        Me.docLieferscheine.Controls.Add(Me.cmdDelMarkSorten)
        Me.docLieferscheine.Controls.Add(Me.lblLFFilter)
        Me.docLieferscheine.Controls.Add(Me.cboLFFilterKultur)
        Me.docLieferscheine.Controls.Add(Me.lblQualitaet)
        Me.docLieferscheine.Controls.Add(Me.grdLieferscheineQuali)
        Me.docLieferscheine.Controls.Add(Me.cmdLFDesignGrafik)
        Me.docLieferscheine.Controls.Add(Me.cmdPreviewPrintGrafik)
        Me.docLieferscheine.Controls.Add(Me.cmdLieferscheinDesign)
        Me.docLieferscheine.Controls.Add(Me.cmdLieferscheinPreview)
        Me.docLieferscheine.Controls.Add(Me.lblLieferscheineSorten)
        Me.docLieferscheine.Controls.Add(Me.grdLieferscheineSorten)
        Me.docLieferscheine.Controls.Add(Me.lblLieferscheineWiesen)
        Me.docLieferscheine.Controls.Add(Me.grdLieferscheineWiesen)
        Me.docLieferscheine.Controls.Add(Me.lblLieferscheineWiesenab)
        Me.docLieferscheine.Controls.Add(Me.grdLieferscheineWiesenab)
        Me.docLieferscheine.Location = New System.Drawing.Point(2, 27)
        Me.docLieferscheine.Name = "docLieferscheine"
        Me.docLieferscheine.Size = New System.Drawing.Size(934, 503)
        Me.docLieferscheine.TabIndex = 3
        Me.docLieferscheine.Text = "Lieferscheine"
        '
        'grpFilterLieferschein
        '
        Me.grpFilterLieferschein.Controls.Add(Me.radLFKeine)
        Me.grpFilterLieferschein.Controls.Add(Me.radLFWiesen)
        Me.grpFilterLieferschein.Controls.Add(Me.radLFSorten)
        Me.grpFilterLieferschein.Location = New System.Drawing.Point(725, 163)
        Me.grpFilterLieferschein.Name = "grpFilterLieferschein"
        Me.grpFilterLieferschein.Size = New System.Drawing.Size(200, 100)
        Me.grpFilterLieferschein.TabIndex = 309
        Me.grpFilterLieferschein.TabStop = False
        Me.grpFilterLieferschein.Text = "Gruppierung:"
        '
        'radLFKeine
        '
        Me.radLFKeine.AutoSize = True
        Me.radLFKeine.Location = New System.Drawing.Point(6, 21)
        Me.radLFKeine.Name = "radLFKeine"
        Me.radLFKeine.Size = New System.Drawing.Size(60, 20)
        Me.radLFKeine.TabIndex = 2
        Me.radLFKeine.TabStop = True
        Me.radLFKeine.Text = "Keine"
        Me.radLFKeine.UseVisualStyleBackColor = True
        '
        'radLFWiesen
        '
        Me.radLFWiesen.AutoSize = True
        Me.radLFWiesen.Location = New System.Drawing.Point(6, 74)
        Me.radLFWiesen.Name = "radLFWiesen"
        Me.radLFWiesen.Size = New System.Drawing.Size(72, 20)
        Me.radLFWiesen.TabIndex = 1
        Me.radLFWiesen.TabStop = True
        Me.radLFWiesen.Text = "Wiesen"
        Me.radLFWiesen.UseVisualStyleBackColor = True
        '
        'radLFSorten
        '
        Me.radLFSorten.AutoSize = True
        Me.radLFSorten.Location = New System.Drawing.Point(6, 48)
        Me.radLFSorten.Name = "radLFSorten"
        Me.radLFSorten.Size = New System.Drawing.Size(65, 20)
        Me.radLFSorten.TabIndex = 0
        Me.radLFSorten.TabStop = True
        Me.radLFSorten.Text = "Sorten"
        Me.radLFSorten.UseVisualStyleBackColor = True
        '
        'cmdSelectAllSorten
        '
        Me.cmdSelectAllSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAllSorten.Location = New System.Drawing.Point(520, 0)
        Me.cmdSelectAllSorten.Name = "cmdSelectAllSorten"
        Me.cmdSelectAllSorten.Size = New System.Drawing.Size(148, 24)
        Me.cmdSelectAllSorten.TabIndex = 308
        Me.cmdSelectAllSorten.Text = "Alles markieren"
        Me.cmdSelectAllSorten.UseVisualStyleBackColor = True
        '
        'cmdDelMarkSorten
        '
        Me.cmdDelMarkSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelMarkSorten.Location = New System.Drawing.Point(520, 23)
        Me.cmdDelMarkSorten.Name = "cmdDelMarkSorten"
        Me.cmdDelMarkSorten.Size = New System.Drawing.Size(148, 23)
        Me.cmdDelMarkSorten.TabIndex = 307
        Me.cmdDelMarkSorten.Text = "Markierung löschen"
        Me.cmdDelMarkSorten.UseVisualStyleBackColor = True
        '
        'lblLFFilter
        '
        Me.lblLFFilter.AutoSize = True
        Me.lblLFFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLFFilter.Location = New System.Drawing.Point(722, 114)
        Me.lblLFFilter.Name = "lblLFFilter"
        Me.lblLFFilter.Size = New System.Drawing.Size(47, 16)
        Me.lblLFFilter.TabIndex = 306
        Me.lblLFFilter.Text = "Filter:"
        '
        'cboLFFilterKultur
        '
        Me.cboLFFilterKultur.FormattingEnabled = True
        Me.cboLFFilterKultur.Location = New System.Drawing.Point(725, 133)
        Me.cboLFFilterKultur.Name = "cboLFFilterKultur"
        Me.cboLFFilterKultur.Size = New System.Drawing.Size(200, 24)
        Me.cboLFFilterKultur.TabIndex = 305
        '
        'lblQualitaet
        '
        Me.lblQualitaet.AutoSize = True
        Me.lblQualitaet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualitaet.Location = New System.Drawing.Point(716, 292)
        Me.lblQualitaet.Name = "lblQualitaet"
        Me.lblQualitaet.Size = New System.Drawing.Size(153, 16)
        Me.lblQualitaet.TabIndex = 295
        Me.lblQualitaet.Text = "Auflistung Qualitäten:"
        '
        'grdLieferscheineQuali
        '
        Me.grdLieferscheineQuali.ColumnInfo = resources.GetString("grdLieferscheineQuali.ColumnInfo")
        Me.grdLieferscheineQuali.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdLieferscheineQuali.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdLieferscheineQuali.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdLieferscheineQuali.Location = New System.Drawing.Point(716, 311)
        Me.grdLieferscheineQuali.Name = "grdLieferscheineQuali"
        Me.grdLieferscheineQuali.Rows.Count = 2
        Me.grdLieferscheineQuali.Rows.DefaultSize = 19
        Me.grdLieferscheineQuali.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdLieferscheineQuali.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdLieferscheineQuali.Size = New System.Drawing.Size(192, 192)
        Me.grdLieferscheineQuali.StyleInfo = resources.GetString("grdLieferscheineQuali.StyleInfo")
        Me.grdLieferscheineQuali.TabIndex = 294
        '
        'cmdLFDesignGrafik
        '
        Me.cmdLFDesignGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLFDesignGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLFDesignGrafik.Location = New System.Drawing.Point(720, 60)
        Me.cmdLFDesignGrafik.Name = "cmdLFDesignGrafik"
        Me.cmdLFDesignGrafik.Size = New System.Drawing.Size(24, 37)
        Me.cmdLFDesignGrafik.TabIndex = 293
        Me.cmdLFDesignGrafik.Text = "D."
        Me.cmdLFDesignGrafik.UseVisualStyleBackColor = True
        Me.cmdLFDesignGrafik.Visible = False
        '
        'cmdPreviewPrintGrafik
        '
        Me.cmdPreviewPrintGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewPrintGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewPrintGrafik.Location = New System.Drawing.Point(750, 58)
        Me.cmdPreviewPrintGrafik.Name = "cmdPreviewPrintGrafik"
        Me.cmdPreviewPrintGrafik.Size = New System.Drawing.Size(169, 53)
        Me.cmdPreviewPrintGrafik.TabIndex = 292
        Me.cmdPreviewPrintGrafik.Text = "Vorschau/Drucken Grafik"
        Me.cmdPreviewPrintGrafik.UseVisualStyleBackColor = True
        '
        'cmdLieferscheinDesign
        '
        Me.cmdLieferscheinDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLieferscheinDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLieferscheinDesign.Location = New System.Drawing.Point(720, 3)
        Me.cmdLieferscheinDesign.Name = "cmdLieferscheinDesign"
        Me.cmdLieferscheinDesign.Size = New System.Drawing.Size(25, 37)
        Me.cmdLieferscheinDesign.TabIndex = 291
        Me.cmdLieferscheinDesign.Text = "D."
        Me.cmdLieferscheinDesign.UseVisualStyleBackColor = True
        Me.cmdLieferscheinDesign.Visible = False
        '
        'cmdLieferscheinPreview
        '
        Me.cmdLieferscheinPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLieferscheinPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLieferscheinPreview.Location = New System.Drawing.Point(750, 3)
        Me.cmdLieferscheinPreview.Name = "cmdLieferscheinPreview"
        Me.cmdLieferscheinPreview.Size = New System.Drawing.Size(169, 53)
        Me.cmdLieferscheinPreview.TabIndex = 289
        Me.cmdLieferscheinPreview.Text = "Vorschau/Drucken" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Textbasiert"
        Me.cmdLieferscheinPreview.UseVisualStyleBackColor = True
        '
        'lblLieferscheineSorten
        '
        Me.lblLieferscheineSorten.AutoSize = True
        Me.lblLieferscheineSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLieferscheineSorten.Location = New System.Drawing.Point(492, 46)
        Me.lblLieferscheineSorten.Name = "lblLieferscheineSorten"
        Me.lblLieferscheineSorten.Size = New System.Drawing.Size(128, 16)
        Me.lblLieferscheineSorten.TabIndex = 288
        Me.lblLieferscheineSorten.Text = "Auflistung Sorten:"
        '
        'grdLieferscheineSorten
        '
        Me.grdLieferscheineSorten.ColumnInfo = resources.GetString("grdLieferscheineSorten.ColumnInfo")
        Me.grdLieferscheineSorten.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdLieferscheineSorten.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdLieferscheineSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdLieferscheineSorten.Location = New System.Drawing.Point(495, 65)
        Me.grdLieferscheineSorten.Name = "grdLieferscheineSorten"
        Me.grdLieferscheineSorten.Rows.Count = 2
        Me.grdLieferscheineSorten.Rows.DefaultSize = 19
        Me.grdLieferscheineSorten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdLieferscheineSorten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdLieferscheineSorten.Size = New System.Drawing.Size(215, 443)
        Me.grdLieferscheineSorten.StyleInfo = resources.GetString("grdLieferscheineSorten.StyleInfo")
        Me.grdLieferscheineSorten.TabIndex = 287
        '
        'lblLieferscheineWiesen
        '
        Me.lblLieferscheineWiesen.AutoSize = True
        Me.lblLieferscheineWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLieferscheineWiesen.Location = New System.Drawing.Point(271, 46)
        Me.lblLieferscheineWiesen.Name = "lblLieferscheineWiesen"
        Me.lblLieferscheineWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblLieferscheineWiesen.TabIndex = 286
        Me.lblLieferscheineWiesen.Text = "Auflistung Wiesen:"
        '
        'grdLieferscheineWiesen
        '
        Me.grdLieferscheineWiesen.ColumnInfo = resources.GetString("grdLieferscheineWiesen.ColumnInfo")
        Me.grdLieferscheineWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdLieferscheineWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdLieferscheineWiesen.Location = New System.Drawing.Point(274, 65)
        Me.grdLieferscheineWiesen.Name = "grdLieferscheineWiesen"
        Me.grdLieferscheineWiesen.Rows.Count = 2
        Me.grdLieferscheineWiesen.Rows.DefaultSize = 19
        Me.grdLieferscheineWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdLieferscheineWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdLieferscheineWiesen.Size = New System.Drawing.Size(215, 443)
        Me.grdLieferscheineWiesen.StyleInfo = resources.GetString("grdLieferscheineWiesen.StyleInfo")
        Me.grdLieferscheineWiesen.TabIndex = 285
        '
        'lblLieferscheineWiesenab
        '
        Me.lblLieferscheineWiesenab.AutoSize = True
        Me.lblLieferscheineWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLieferscheineWiesenab.Location = New System.Drawing.Point(-3, 46)
        Me.lblLieferscheineWiesenab.Name = "lblLieferscheineWiesenab"
        Me.lblLieferscheineWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblLieferscheineWiesenab.TabIndex = 284
        Me.lblLieferscheineWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdLieferscheineWiesenab
        '
        Me.grdLieferscheineWiesenab.ColumnInfo = resources.GetString("grdLieferscheineWiesenab.ColumnInfo")
        Me.grdLieferscheineWiesenab.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdLieferscheineWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdLieferscheineWiesenab.Location = New System.Drawing.Point(0, 65)
        Me.grdLieferscheineWiesenab.Name = "grdLieferscheineWiesenab"
        Me.grdLieferscheineWiesenab.Rows.Count = 2
        Me.grdLieferscheineWiesenab.Rows.DefaultSize = 19
        Me.grdLieferscheineWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdLieferscheineWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdLieferscheineWiesenab.Size = New System.Drawing.Size(268, 443)
        Me.grdLieferscheineWiesenab.StyleInfo = resources.GetString("grdLieferscheineWiesenab.StyleInfo")
        Me.grdLieferscheineWiesenab.TabIndex = 283
        '
        'docVersteigerung
        '
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungVermerk)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungVermerk)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungVerpackung)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungVerpackung)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungGroesse)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungGroessen)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungQualitaet)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungQualitaet)
        Me.docVersteigerung.Controls.Add(Me.cmdVersteigerungDesignGrafik)
        Me.docVersteigerung.Controls.Add(Me.cmdVersteigerungGrafik)
        Me.docVersteigerung.Controls.Add(Me.cmdVersteigerungDesign)
        Me.docVersteigerung.Controls.Add(Me.cmdVersteigerungPrint)
        Me.docVersteigerung.Controls.Add(Me.cmdPreviewVersteigerung)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungSorten)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungSorten)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungWiesen)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungWiesen)
        Me.docVersteigerung.Controls.Add(Me.lblVersteigerungWiesenab)
        Me.docVersteigerung.Controls.Add(Me.grdVersteigerungWiesenab)
        Me.docVersteigerung.Location = New System.Drawing.Point(2, 27)
        Me.docVersteigerung.Name = "docVersteigerung"
        Me.docVersteigerung.Size = New System.Drawing.Size(934, 503)
        Me.docVersteigerung.TabIndex = 4
        Me.docVersteigerung.Text = "Versteigerung"
        '
        'lblVersteigerungVermerk
        '
        Me.lblVersteigerungVermerk.AutoSize = True
        Me.lblVersteigerungVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungVermerk.Location = New System.Drawing.Point(717, 102)
        Me.lblVersteigerungVermerk.Name = "lblVersteigerungVermerk"
        Me.lblVersteigerungVermerk.Size = New System.Drawing.Size(141, 16)
        Me.lblVersteigerungVermerk.TabIndex = 314
        Me.lblVersteigerungVermerk.Text = "Auflistung Vermerk:"
        '
        'grdVersteigerungVermerk
        '
        Me.grdVersteigerungVermerk.ColumnInfo = resources.GetString("grdVersteigerungVermerk.ColumnInfo")
        Me.grdVersteigerungVermerk.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVersteigerungVermerk.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungVermerk.Location = New System.Drawing.Point(715, 121)
        Me.grdVersteigerungVermerk.Name = "grdVersteigerungVermerk"
        Me.grdVersteigerungVermerk.Rows.Count = 2
        Me.grdVersteigerungVermerk.Rows.DefaultSize = 19
        Me.grdVersteigerungVermerk.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungVermerk.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungVermerk.Size = New System.Drawing.Size(192, 123)
        Me.grdVersteigerungVermerk.StyleInfo = resources.GetString("grdVersteigerungVermerk.StyleInfo")
        Me.grdVersteigerungVermerk.TabIndex = 313
        '
        'lblVersteigerungVerpackung
        '
        Me.lblVersteigerungVerpackung.AutoSize = True
        Me.lblVersteigerungVerpackung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungVerpackung.Location = New System.Drawing.Point(491, 247)
        Me.lblVersteigerungVerpackung.Name = "lblVersteigerungVerpackung"
        Me.lblVersteigerungVerpackung.Size = New System.Drawing.Size(183, 16)
        Me.lblVersteigerungVerpackung.TabIndex = 312
        Me.lblVersteigerungVerpackung.Text = "Auflistung Verpackungen:"
        '
        'grdVersteigerungVerpackung
        '
        Me.grdVersteigerungVerpackung.ColumnInfo = resources.GetString("grdVersteigerungVerpackung.ColumnInfo")
        Me.grdVersteigerungVerpackung.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVersteigerungVerpackung.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungVerpackung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungVerpackung.Location = New System.Drawing.Point(494, 266)
        Me.grdVersteigerungVerpackung.Name = "grdVersteigerungVerpackung"
        Me.grdVersteigerungVerpackung.Rows.Count = 2
        Me.grdVersteigerungVerpackung.Rows.DefaultSize = 19
        Me.grdVersteigerungVerpackung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungVerpackung.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungVerpackung.Size = New System.Drawing.Size(215, 234)
        Me.grdVersteigerungVerpackung.StyleInfo = resources.GetString("grdVersteigerungVerpackung.StyleInfo")
        Me.grdVersteigerungVerpackung.TabIndex = 311
        '
        'lblVersteigerungGroesse
        '
        Me.lblVersteigerungGroesse.AutoSize = True
        Me.lblVersteigerungGroesse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungGroesse.Location = New System.Drawing.Point(270, 247)
        Me.lblVersteigerungGroesse.Name = "lblVersteigerungGroesse"
        Me.lblVersteigerungGroesse.Size = New System.Drawing.Size(141, 16)
        Me.lblVersteigerungGroesse.TabIndex = 310
        Me.lblVersteigerungGroesse.Text = "Auflistung Grössen:"
        '
        'grdVersteigerungGroessen
        '
        Me.grdVersteigerungGroessen.ColumnInfo = resources.GetString("grdVersteigerungGroessen.ColumnInfo")
        Me.grdVersteigerungGroessen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVersteigerungGroessen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungGroessen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungGroessen.Location = New System.Drawing.Point(273, 266)
        Me.grdVersteigerungGroessen.Name = "grdVersteigerungGroessen"
        Me.grdVersteigerungGroessen.Rows.Count = 2
        Me.grdVersteigerungGroessen.Rows.DefaultSize = 19
        Me.grdVersteigerungGroessen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungGroessen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungGroessen.Size = New System.Drawing.Size(215, 234)
        Me.grdVersteigerungGroessen.StyleInfo = resources.GetString("grdVersteigerungGroessen.StyleInfo")
        Me.grdVersteigerungGroessen.TabIndex = 309
        '
        'lblVersteigerungQualitaet
        '
        Me.lblVersteigerungQualitaet.AutoSize = True
        Me.lblVersteigerungQualitaet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungQualitaet.Location = New System.Drawing.Point(717, 247)
        Me.lblVersteigerungQualitaet.Name = "lblVersteigerungQualitaet"
        Me.lblVersteigerungQualitaet.Size = New System.Drawing.Size(153, 16)
        Me.lblVersteigerungQualitaet.TabIndex = 308
        Me.lblVersteigerungQualitaet.Text = "Auflistung Qualitäten:"
        '
        'grdVersteigerungQualitaet
        '
        Me.grdVersteigerungQualitaet.ColumnInfo = resources.GetString("grdVersteigerungQualitaet.ColumnInfo")
        Me.grdVersteigerungQualitaet.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVersteigerungQualitaet.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungQualitaet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungQualitaet.Location = New System.Drawing.Point(715, 266)
        Me.grdVersteigerungQualitaet.Name = "grdVersteigerungQualitaet"
        Me.grdVersteigerungQualitaet.Rows.Count = 2
        Me.grdVersteigerungQualitaet.Rows.DefaultSize = 19
        Me.grdVersteigerungQualitaet.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungQualitaet.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungQualitaet.Size = New System.Drawing.Size(192, 235)
        Me.grdVersteigerungQualitaet.StyleInfo = resources.GetString("grdVersteigerungQualitaet.StyleInfo")
        Me.grdVersteigerungQualitaet.TabIndex = 307
        '
        'cmdVersteigerungDesignGrafik
        '
        Me.cmdVersteigerungDesignGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVersteigerungDesignGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVersteigerungDesignGrafik.Location = New System.Drawing.Point(720, 60)
        Me.cmdVersteigerungDesignGrafik.Name = "cmdVersteigerungDesignGrafik"
        Me.cmdVersteigerungDesignGrafik.Size = New System.Drawing.Size(24, 37)
        Me.cmdVersteigerungDesignGrafik.TabIndex = 306
        Me.cmdVersteigerungDesignGrafik.Text = "D."
        Me.cmdVersteigerungDesignGrafik.UseVisualStyleBackColor = True
        Me.cmdVersteigerungDesignGrafik.Visible = False
        '
        'cmdVersteigerungGrafik
        '
        Me.cmdVersteigerungGrafik.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVersteigerungGrafik.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVersteigerungGrafik.Location = New System.Drawing.Point(750, 46)
        Me.cmdVersteigerungGrafik.Name = "cmdVersteigerungGrafik"
        Me.cmdVersteigerungGrafik.Size = New System.Drawing.Size(169, 53)
        Me.cmdVersteigerungGrafik.TabIndex = 305
        Me.cmdVersteigerungGrafik.Text = "Vorschau/Drucken Grafik"
        Me.cmdVersteigerungGrafik.UseVisualStyleBackColor = True
        '
        'cmdVersteigerungDesign
        '
        Me.cmdVersteigerungDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVersteigerungDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVersteigerungDesign.Location = New System.Drawing.Point(720, 3)
        Me.cmdVersteigerungDesign.Name = "cmdVersteigerungDesign"
        Me.cmdVersteigerungDesign.Size = New System.Drawing.Size(25, 37)
        Me.cmdVersteigerungDesign.TabIndex = 304
        Me.cmdVersteigerungDesign.Text = "D."
        Me.cmdVersteigerungDesign.UseVisualStyleBackColor = True
        Me.cmdVersteigerungDesign.Visible = False
        '
        'cmdVersteigerungPrint
        '
        Me.cmdVersteigerungPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVersteigerungPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVersteigerungPrint.Location = New System.Drawing.Point(836, 3)
        Me.cmdVersteigerungPrint.Name = "cmdVersteigerungPrint"
        Me.cmdVersteigerungPrint.Size = New System.Drawing.Size(82, 37)
        Me.cmdVersteigerungPrint.TabIndex = 303
        Me.cmdVersteigerungPrint.Text = "Drucken"
        Me.cmdVersteigerungPrint.UseVisualStyleBackColor = True
        '
        'cmdPreviewVersteigerung
        '
        Me.cmdPreviewVersteigerung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewVersteigerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewVersteigerung.Location = New System.Drawing.Point(750, 3)
        Me.cmdPreviewVersteigerung.Name = "cmdPreviewVersteigerung"
        Me.cmdPreviewVersteigerung.Size = New System.Drawing.Size(82, 37)
        Me.cmdPreviewVersteigerung.TabIndex = 302
        Me.cmdPreviewVersteigerung.Text = "Vorschau"
        Me.cmdPreviewVersteigerung.UseVisualStyleBackColor = True
        '
        'lblVersteigerungSorten
        '
        Me.lblVersteigerungSorten.AutoSize = True
        Me.lblVersteigerungSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungSorten.Location = New System.Drawing.Point(491, 39)
        Me.lblVersteigerungSorten.Name = "lblVersteigerungSorten"
        Me.lblVersteigerungSorten.Size = New System.Drawing.Size(128, 16)
        Me.lblVersteigerungSorten.TabIndex = 301
        Me.lblVersteigerungSorten.Text = "Auflistung Sorten:"
        '
        'grdVersteigerungSorten
        '
        Me.grdVersteigerungSorten.ColumnInfo = resources.GetString("grdVersteigerungSorten.ColumnInfo")
        Me.grdVersteigerungSorten.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVersteigerungSorten.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungSorten.Location = New System.Drawing.Point(494, 58)
        Me.grdVersteigerungSorten.Name = "grdVersteigerungSorten"
        Me.grdVersteigerungSorten.Rows.Count = 2
        Me.grdVersteigerungSorten.Rows.DefaultSize = 19
        Me.grdVersteigerungSorten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungSorten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungSorten.Size = New System.Drawing.Size(215, 186)
        Me.grdVersteigerungSorten.StyleInfo = resources.GetString("grdVersteigerungSorten.StyleInfo")
        Me.grdVersteigerungSorten.TabIndex = 300
        '
        'lblVersteigerungWiesen
        '
        Me.lblVersteigerungWiesen.AutoSize = True
        Me.lblVersteigerungWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungWiesen.Location = New System.Drawing.Point(270, 39)
        Me.lblVersteigerungWiesen.Name = "lblVersteigerungWiesen"
        Me.lblVersteigerungWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblVersteigerungWiesen.TabIndex = 299
        Me.lblVersteigerungWiesen.Text = "Auflistung Wiesen:"
        '
        'grdVersteigerungWiesen
        '
        Me.grdVersteigerungWiesen.ColumnInfo = resources.GetString("grdVersteigerungWiesen.ColumnInfo")
        Me.grdVersteigerungWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungWiesen.Location = New System.Drawing.Point(273, 58)
        Me.grdVersteigerungWiesen.Name = "grdVersteigerungWiesen"
        Me.grdVersteigerungWiesen.Rows.Count = 2
        Me.grdVersteigerungWiesen.Rows.DefaultSize = 19
        Me.grdVersteigerungWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungWiesen.Size = New System.Drawing.Size(215, 186)
        Me.grdVersteigerungWiesen.StyleInfo = resources.GetString("grdVersteigerungWiesen.StyleInfo")
        Me.grdVersteigerungWiesen.TabIndex = 298
        '
        'lblVersteigerungWiesenab
        '
        Me.lblVersteigerungWiesenab.AutoSize = True
        Me.lblVersteigerungWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersteigerungWiesenab.Location = New System.Drawing.Point(1, 39)
        Me.lblVersteigerungWiesenab.Name = "lblVersteigerungWiesenab"
        Me.lblVersteigerungWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblVersteigerungWiesenab.TabIndex = 297
        Me.lblVersteigerungWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdVersteigerungWiesenab
        '
        Me.grdVersteigerungWiesenab.ColumnInfo = resources.GetString("grdVersteigerungWiesenab.ColumnInfo")
        Me.grdVersteigerungWiesenab.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdVersteigerungWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersteigerungWiesenab.Location = New System.Drawing.Point(-1, 58)
        Me.grdVersteigerungWiesenab.Name = "grdVersteigerungWiesenab"
        Me.grdVersteigerungWiesenab.Rows.Count = 2
        Me.grdVersteigerungWiesenab.Rows.DefaultSize = 19
        Me.grdVersteigerungWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdVersteigerungWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVersteigerungWiesenab.Size = New System.Drawing.Size(268, 443)
        Me.grdVersteigerungWiesenab.StyleInfo = resources.GetString("grdVersteigerungWiesenab.StyleInfo")
        Me.grdVersteigerungWiesenab.TabIndex = 296
        '
        'docKomplett
        '
        Me.docKomplett.Controls.Add(Me.GrpKomplettDetail)
        Me.docKomplett.Controls.Add(Me.lblKomplettMaterial)
        Me.docKomplett.Controls.Add(Me.grdKomplettMaterial)
        Me.docKomplett.Controls.Add(Me.chkMaterialKomplett)
        Me.docKomplett.Controls.Add(Me.lblKomplettanzeige)
        Me.docKomplett.Controls.Add(Me.chkMittelkomplett)
        Me.docKomplett.Controls.Add(Me.chkMaschinenkomplett)
        Me.docKomplett.Controls.Add(Me.chkpersonenkomplett)
        Me.docKomplett.Controls.Add(Me.grpKomplettAuswertung)
        Me.docKomplett.Controls.Add(Me.cmdKomplettDesign)
        Me.docKomplett.Controls.Add(Me.cmdKomplettPrint)
        Me.docKomplett.Controls.Add(Me.cmdKomplettPreview)
        Me.docKomplett.Controls.Add(Me.lblKomplettMittel)
        Me.docKomplett.Controls.Add(Me.grdKomplettMittel)
        Me.docKomplett.Controls.Add(Me.lblKomplettMaschinen)
        Me.docKomplett.Controls.Add(Me.grdKomplettMaschinen)
        Me.docKomplett.Controls.Add(Me.lblKomplettWiesen)
        Me.docKomplett.Controls.Add(Me.grdKomplettWiesen)
        Me.docKomplett.Controls.Add(Me.lblKomplettWiesenab)
        Me.docKomplett.Controls.Add(Me.grdKomplettWiesenab)
        Me.docKomplett.Controls.Add(Me.lblKomplettPersonen)
        Me.docKomplett.Controls.Add(Me.grdKomplettPersonen)
        Me.docKomplett.Location = New System.Drawing.Point(2, 27)
        Me.docKomplett.Name = "docKomplett"
        Me.docKomplett.Size = New System.Drawing.Size(934, 503)
        Me.docKomplett.TabIndex = 5
        Me.docKomplett.Text = "Komplettauswertung"
        '
        'GrpKomplettDetail
        '
        Me.GrpKomplettDetail.Controls.Add(Me.radKomplettTaetigkeit)
        Me.GrpKomplettDetail.Controls.Add(Me.radKomplettKein)
        Me.GrpKomplettDetail.Location = New System.Drawing.Point(238, 3)
        Me.GrpKomplettDetail.Name = "GrpKomplettDetail"
        Me.GrpKomplettDetail.Size = New System.Drawing.Size(251, 61)
        Me.GrpKomplettDetail.TabIndex = 289
        Me.GrpKomplettDetail.TabStop = False
        Me.GrpKomplettDetail.Text = "Gruppierung:"
        '
        'radKomplettTaetigkeit
        '
        Me.radKomplettTaetigkeit.AutoSize = True
        Me.radKomplettTaetigkeit.Location = New System.Drawing.Point(75, 35)
        Me.radKomplettTaetigkeit.Name = "radKomplettTaetigkeit"
        Me.radKomplettTaetigkeit.Size = New System.Drawing.Size(175, 20)
        Me.radKomplettTaetigkeit.TabIndex = 3
        Me.radKomplettTaetigkeit.TabStop = True
        Me.radKomplettTaetigkeit.Text = "Tätigkeit/Maschine/Mittel"
        Me.radKomplettTaetigkeit.UseVisualStyleBackColor = True
        '
        'radKomplettKein
        '
        Me.radKomplettKein.AutoSize = True
        Me.radKomplettKein.Location = New System.Drawing.Point(9, 35)
        Me.radKomplettKein.Name = "radKomplettKein"
        Me.radKomplettKein.Size = New System.Drawing.Size(60, 20)
        Me.radKomplettKein.TabIndex = 0
        Me.radKomplettKein.TabStop = True
        Me.radKomplettKein.Text = "Keine"
        Me.radKomplettKein.UseVisualStyleBackColor = True
        '
        'lblKomplettMaterial
        '
        Me.lblKomplettMaterial.AutoSize = True
        Me.lblKomplettMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettMaterial.Location = New System.Drawing.Point(440, 289)
        Me.lblKomplettMaterial.Name = "lblKomplettMaterial"
        Me.lblKomplettMaterial.Size = New System.Drawing.Size(139, 16)
        Me.lblKomplettMaterial.TabIndex = 295
        Me.lblKomplettMaterial.Text = "Auflistung Material:"
        '
        'grdKomplettMaterial
        '
        Me.grdKomplettMaterial.ColumnInfo = resources.GetString("grdKomplettMaterial.ColumnInfo")
        Me.grdKomplettMaterial.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettMaterial.Location = New System.Drawing.Point(440, 308)
        Me.grdKomplettMaterial.Name = "grdKomplettMaterial"
        Me.grdKomplettMaterial.Rows.Count = 2
        Me.grdKomplettMaterial.Rows.DefaultSize = 19
        Me.grdKomplettMaterial.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettMaterial.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettMaterial.Size = New System.Drawing.Size(220, 195)
        Me.grdKomplettMaterial.StyleInfo = resources.GetString("grdKomplettMaterial.StyleInfo")
        Me.grdKomplettMaterial.TabIndex = 294
        '
        'chkMaterialKomplett
        '
        Me.chkMaterialKomplett.AutoSize = True
        Me.chkMaterialKomplett.Location = New System.Drawing.Point(746, 39)
        Me.chkMaterialKomplett.Name = "chkMaterialKomplett"
        Me.chkMaterialKomplett.Size = New System.Drawing.Size(75, 20)
        Me.chkMaterialKomplett.TabIndex = 293
        Me.chkMaterialKomplett.Text = "Material"
        Me.chkMaterialKomplett.UseVisualStyleBackColor = True
        '
        'lblKomplettanzeige
        '
        Me.lblKomplettanzeige.AutoSize = True
        Me.lblKomplettanzeige.Location = New System.Drawing.Point(492, 20)
        Me.lblKomplettanzeige.Name = "lblKomplettanzeige"
        Me.lblKomplettanzeige.Size = New System.Drawing.Size(303, 16)
        Me.lblKomplettanzeige.TabIndex = 292
        Me.lblKomplettanzeige.Text = "Bitte wählen Sie die anzuzeigenden Bereiche aus:"
        '
        'chkMittelkomplett
        '
        Me.chkMittelkomplett.AutoSize = True
        Me.chkMittelkomplett.Location = New System.Drawing.Point(682, 39)
        Me.chkMittelkomplett.Name = "chkMittelkomplett"
        Me.chkMittelkomplett.Size = New System.Drawing.Size(58, 20)
        Me.chkMittelkomplett.TabIndex = 291
        Me.chkMittelkomplett.Text = "Mittel"
        Me.chkMittelkomplett.UseVisualStyleBackColor = True
        '
        'chkMaschinenkomplett
        '
        Me.chkMaschinenkomplett.AutoSize = True
        Me.chkMaschinenkomplett.Location = New System.Drawing.Point(584, 39)
        Me.chkMaschinenkomplett.Name = "chkMaschinenkomplett"
        Me.chkMaschinenkomplett.Size = New System.Drawing.Size(92, 20)
        Me.chkMaschinenkomplett.TabIndex = 290
        Me.chkMaschinenkomplett.Text = "Maschinen"
        Me.chkMaschinenkomplett.UseVisualStyleBackColor = True
        '
        'chkpersonenkomplett
        '
        Me.chkpersonenkomplett.AutoSize = True
        Me.chkpersonenkomplett.Location = New System.Drawing.Point(495, 39)
        Me.chkpersonenkomplett.Name = "chkpersonenkomplett"
        Me.chkpersonenkomplett.Size = New System.Drawing.Size(85, 20)
        Me.chkpersonenkomplett.TabIndex = 289
        Me.chkpersonenkomplett.Text = "Personen"
        Me.chkpersonenkomplett.UseVisualStyleBackColor = True
        '
        'grpKomplettAuswertung
        '
        Me.grpKomplettAuswertung.Controls.Add(Me.radWiesenabKomplett)
        Me.grpKomplettAuswertung.Controls.Add(Me.radWiesenKomplett)
        Me.grpKomplettAuswertung.Location = New System.Drawing.Point(3, 3)
        Me.grpKomplettAuswertung.Name = "grpKomplettAuswertung"
        Me.grpKomplettAuswertung.Size = New System.Drawing.Size(229, 61)
        Me.grpKomplettAuswertung.TabIndex = 288
        Me.grpKomplettAuswertung.TabStop = False
        Me.grpKomplettAuswertung.Text = "Gruppierung:"
        '
        'radWiesenabKomplett
        '
        Me.radWiesenabKomplett.AutoSize = True
        Me.radWiesenabKomplett.Location = New System.Drawing.Point(7, 35)
        Me.radWiesenabKomplett.Name = "radWiesenabKomplett"
        Me.radWiesenabKomplett.Size = New System.Drawing.Size(133, 20)
        Me.radWiesenabKomplett.TabIndex = 3
        Me.radWiesenabKomplett.TabStop = True
        Me.radWiesenabKomplett.Text = "Wiesenabschnitte"
        Me.radWiesenabKomplett.UseVisualStyleBackColor = True
        '
        'radWiesenKomplett
        '
        Me.radWiesenKomplett.AutoSize = True
        Me.radWiesenKomplett.Location = New System.Drawing.Point(152, 35)
        Me.radWiesenKomplett.Name = "radWiesenKomplett"
        Me.radWiesenKomplett.Size = New System.Drawing.Size(72, 20)
        Me.radWiesenKomplett.TabIndex = 0
        Me.radWiesenKomplett.TabStop = True
        Me.radWiesenKomplett.Text = "Wiesen"
        Me.radWiesenKomplett.UseVisualStyleBackColor = True
        '
        'cmdKomplettDesign
        '
        Me.cmdKomplettDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKomplettDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKomplettDesign.Location = New System.Drawing.Point(894, 91)
        Me.cmdKomplettDesign.Name = "cmdKomplettDesign"
        Me.cmdKomplettDesign.Size = New System.Drawing.Size(34, 25)
        Me.cmdKomplettDesign.TabIndex = 285
        Me.cmdKomplettDesign.Text = "D."
        Me.cmdKomplettDesign.UseVisualStyleBackColor = True
        Me.cmdKomplettDesign.Visible = False
        '
        'cmdKomplettPrint
        '
        Me.cmdKomplettPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKomplettPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKomplettPrint.Location = New System.Drawing.Point(842, 10)
        Me.cmdKomplettPrint.Name = "cmdKomplettPrint"
        Me.cmdKomplettPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdKomplettPrint.TabIndex = 284
        Me.cmdKomplettPrint.Text = "Drucken"
        Me.cmdKomplettPrint.UseVisualStyleBackColor = True
        '
        'cmdKomplettPreview
        '
        Me.cmdKomplettPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKomplettPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKomplettPreview.Location = New System.Drawing.Point(842, 48)
        Me.cmdKomplettPreview.Name = "cmdKomplettPreview"
        Me.cmdKomplettPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdKomplettPreview.TabIndex = 283
        Me.cmdKomplettPreview.Text = "Vorschau"
        Me.cmdKomplettPreview.UseVisualStyleBackColor = True
        '
        'lblKomplettMittel
        '
        Me.lblKomplettMittel.AutoSize = True
        Me.lblKomplettMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettMittel.Location = New System.Drawing.Point(662, 72)
        Me.lblKomplettMittel.Name = "lblKomplettMittel"
        Me.lblKomplettMittel.Size = New System.Drawing.Size(120, 16)
        Me.lblKomplettMittel.TabIndex = 282
        Me.lblKomplettMittel.Text = "Auflistung Mittel:"
        '
        'grdKomplettMittel
        '
        Me.grdKomplettMittel.ColumnInfo = resources.GetString("grdKomplettMittel.ColumnInfo")
        Me.grdKomplettMittel.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettMittel.Location = New System.Drawing.Point(662, 91)
        Me.grdKomplettMittel.Name = "grdKomplettMittel"
        Me.grdKomplettMittel.Rows.Count = 2
        Me.grdKomplettMittel.Rows.DefaultSize = 19
        Me.grdKomplettMittel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettMittel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettMittel.Size = New System.Drawing.Size(220, 195)
        Me.grdKomplettMittel.StyleInfo = resources.GetString("grdKomplettMittel.StyleInfo")
        Me.grdKomplettMittel.TabIndex = 281
        '
        'lblKomplettMaschinen
        '
        Me.lblKomplettMaschinen.AutoSize = True
        Me.lblKomplettMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettMaschinen.Location = New System.Drawing.Point(662, 289)
        Me.lblKomplettMaschinen.Name = "lblKomplettMaschinen"
        Me.lblKomplettMaschinen.Size = New System.Drawing.Size(157, 16)
        Me.lblKomplettMaschinen.TabIndex = 280
        Me.lblKomplettMaschinen.Text = "Auflistung Maschinen:"
        '
        'grdKomplettMaschinen
        '
        Me.grdKomplettMaschinen.ColumnInfo = resources.GetString("grdKomplettMaschinen.ColumnInfo")
        Me.grdKomplettMaschinen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettMaschinen.Location = New System.Drawing.Point(662, 308)
        Me.grdKomplettMaschinen.Name = "grdKomplettMaschinen"
        Me.grdKomplettMaschinen.Rows.Count = 2
        Me.grdKomplettMaschinen.Rows.DefaultSize = 19
        Me.grdKomplettMaschinen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettMaschinen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettMaschinen.Size = New System.Drawing.Size(220, 195)
        Me.grdKomplettMaschinen.StyleInfo = resources.GetString("grdKomplettMaschinen.StyleInfo")
        Me.grdKomplettMaschinen.TabIndex = 279
        '
        'lblKomplettWiesen
        '
        Me.lblKomplettWiesen.AutoSize = True
        Me.lblKomplettWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettWiesen.Location = New System.Drawing.Point(220, 72)
        Me.lblKomplettWiesen.Name = "lblKomplettWiesen"
        Me.lblKomplettWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblKomplettWiesen.TabIndex = 277
        Me.lblKomplettWiesen.Text = "Auflistung Wiesen:"
        '
        'grdKomplettWiesen
        '
        Me.grdKomplettWiesen.ColumnInfo = resources.GetString("grdKomplettWiesen.ColumnInfo")
        Me.grdKomplettWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettWiesen.Location = New System.Drawing.Point(223, 91)
        Me.grdKomplettWiesen.Name = "grdKomplettWiesen"
        Me.grdKomplettWiesen.Rows.Count = 2
        Me.grdKomplettWiesen.Rows.DefaultSize = 19
        Me.grdKomplettWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdKomplettWiesen.StyleInfo = resources.GetString("grdKomplettWiesen.StyleInfo")
        Me.grdKomplettWiesen.TabIndex = 276
        '
        'lblKomplettWiesenab
        '
        Me.lblKomplettWiesenab.AutoSize = True
        Me.lblKomplettWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettWiesenab.Location = New System.Drawing.Point(0, 72)
        Me.lblKomplettWiesenab.Name = "lblKomplettWiesenab"
        Me.lblKomplettWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblKomplettWiesenab.TabIndex = 275
        Me.lblKomplettWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdKomplettWiesenab
        '
        Me.grdKomplettWiesenab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdKomplettWiesenab.ColumnInfo = resources.GetString("grdKomplettWiesenab.ColumnInfo")
        Me.grdKomplettWiesenab.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettWiesenab.Location = New System.Drawing.Point(3, 91)
        Me.grdKomplettWiesenab.Name = "grdKomplettWiesenab"
        Me.grdKomplettWiesenab.Rows.Count = 2
        Me.grdKomplettWiesenab.Rows.DefaultSize = 19
        Me.grdKomplettWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettWiesenab.Size = New System.Drawing.Size(219, 412)
        Me.grdKomplettWiesenab.StyleInfo = resources.GetString("grdKomplettWiesenab.StyleInfo")
        Me.grdKomplettWiesenab.TabIndex = 274
        '
        'lblKomplettPersonen
        '
        Me.lblKomplettPersonen.AutoSize = True
        Me.lblKomplettPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomplettPersonen.Location = New System.Drawing.Point(440, 72)
        Me.lblKomplettPersonen.Name = "lblKomplettPersonen"
        Me.lblKomplettPersonen.Size = New System.Drawing.Size(149, 16)
        Me.lblKomplettPersonen.TabIndex = 273
        Me.lblKomplettPersonen.Text = "Auflistung Personen:"
        '
        'grdKomplettPersonen
        '
        Me.grdKomplettPersonen.ColumnInfo = resources.GetString("grdKomplettPersonen.ColumnInfo")
        Me.grdKomplettPersonen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdKomplettPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKomplettPersonen.Location = New System.Drawing.Point(440, 91)
        Me.grdKomplettPersonen.Name = "grdKomplettPersonen"
        Me.grdKomplettPersonen.Rows.Count = 2
        Me.grdKomplettPersonen.Rows.DefaultSize = 19
        Me.grdKomplettPersonen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKomplettPersonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKomplettPersonen.Size = New System.Drawing.Size(220, 195)
        Me.grdKomplettPersonen.StyleInfo = resources.GetString("grdKomplettPersonen.StyleInfo")
        Me.grdKomplettPersonen.TabIndex = 272
        '
        'docKostenrechnung
        '
        Me.docKostenrechnung.Controls.Add(Me.cmdKostenPrint)
        Me.docKostenrechnung.Controls.Add(Me.grpUnterKostenrechnung)
        Me.docKostenrechnung.Controls.Add(Me.cmdKostenDesign)
        Me.docKostenrechnung.Controls.Add(Me.cmdKostenPreview)
        Me.docKostenrechnung.Controls.Add(Me.grpKostenrechnung)
        Me.docKostenrechnung.Controls.Add(Me.lblKostenWiesen)
        Me.docKostenrechnung.Controls.Add(Me.grdKostenWiesen)
        Me.docKostenrechnung.Controls.Add(Me.lblKostenWiesenab)
        Me.docKostenrechnung.Controls.Add(Me.grdKostenWiesenab)
        Me.docKostenrechnung.Controls.Add(Me.lblKostenBetriebe)
        Me.docKostenrechnung.Controls.Add(Me.grdKostenBetriebe)
        Me.docKostenrechnung.Location = New System.Drawing.Point(2, 27)
        Me.docKostenrechnung.Name = "docKostenrechnung"
        Me.docKostenrechnung.Size = New System.Drawing.Size(934, 503)
        Me.docKostenrechnung.TabIndex = 6
        Me.docKostenrechnung.Text = "Kostenrechnung"
        Me.docKostenrechnung.Visible = False
        '
        'cmdKostenPrint
        '
        Me.cmdKostenPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKostenPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKostenPrint.Location = New System.Drawing.Point(677, 48)
        Me.cmdKostenPrint.Name = "cmdKostenPrint"
        Me.cmdKostenPrint.Size = New System.Drawing.Size(185, 37)
        Me.cmdKostenPrint.TabIndex = 293
        Me.cmdKostenPrint.Text = "Drucken"
        Me.cmdKostenPrint.UseVisualStyleBackColor = True
        '
        'grpUnterKostenrechnung
        '
        Me.grpUnterKostenrechnung.Controls.Add(Me.radKostenWiesenKeine)
        Me.grpUnterKostenrechnung.Controls.Add(Me.radKostenWiesenWiesenSorten)
        Me.grpUnterKostenrechnung.Controls.Add(Me.radKostenWiesenWiesen)
        Me.grpUnterKostenrechnung.Location = New System.Drawing.Point(334, 3)
        Me.grpUnterKostenrechnung.Name = "grpUnterKostenrechnung"
        Me.grpUnterKostenrechnung.Size = New System.Drawing.Size(326, 61)
        Me.grpUnterKostenrechnung.TabIndex = 290
        Me.grpUnterKostenrechnung.TabStop = False
        Me.grpUnterKostenrechnung.Text = "Untergruppierung:"
        Me.grpUnterKostenrechnung.Visible = False
        '
        'radKostenWiesenKeine
        '
        Me.radKostenWiesenKeine.AutoSize = True
        Me.radKostenWiesenKeine.Location = New System.Drawing.Point(6, 35)
        Me.radKostenWiesenKeine.Name = "radKostenWiesenKeine"
        Me.radKostenWiesenKeine.Size = New System.Drawing.Size(60, 20)
        Me.radKostenWiesenKeine.TabIndex = 5
        Me.radKostenWiesenKeine.TabStop = True
        Me.radKostenWiesenKeine.Text = "Keine"
        Me.radKostenWiesenKeine.UseVisualStyleBackColor = True
        '
        'radKostenWiesenWiesenSorten
        '
        Me.radKostenWiesenWiesenSorten.AutoSize = True
        Me.radKostenWiesenWiesenSorten.Location = New System.Drawing.Point(187, 35)
        Me.radKostenWiesenWiesenSorten.Name = "radKostenWiesenWiesenSorten"
        Me.radKostenWiesenWiesenSorten.Size = New System.Drawing.Size(115, 20)
        Me.radKostenWiesenWiesenSorten.TabIndex = 4
        Me.radKostenWiesenWiesenSorten.TabStop = True
        Me.radKostenWiesenWiesenSorten.Text = "Wiesen/Sorten"
        Me.radKostenWiesenWiesenSorten.UseVisualStyleBackColor = True
        '
        'radKostenWiesenWiesen
        '
        Me.radKostenWiesenWiesen.AutoSize = True
        Me.radKostenWiesenWiesen.Location = New System.Drawing.Point(93, 35)
        Me.radKostenWiesenWiesen.Name = "radKostenWiesenWiesen"
        Me.radKostenWiesenWiesen.Size = New System.Drawing.Size(72, 20)
        Me.radKostenWiesenWiesen.TabIndex = 3
        Me.radKostenWiesenWiesen.TabStop = True
        Me.radKostenWiesenWiesen.Text = "Wiesen"
        Me.radKostenWiesenWiesen.UseVisualStyleBackColor = True
        '
        'cmdKostenDesign
        '
        Me.cmdKostenDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKostenDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKostenDesign.Location = New System.Drawing.Point(879, 15)
        Me.cmdKostenDesign.Name = "cmdKostenDesign"
        Me.cmdKostenDesign.Size = New System.Drawing.Size(34, 25)
        Me.cmdKostenDesign.TabIndex = 292
        Me.cmdKostenDesign.Text = "D."
        Me.cmdKostenDesign.UseVisualStyleBackColor = True
        Me.cmdKostenDesign.Visible = False
        '
        'cmdKostenPreview
        '
        Me.cmdKostenPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKostenPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKostenPreview.Location = New System.Drawing.Point(677, 3)
        Me.cmdKostenPreview.Name = "cmdKostenPreview"
        Me.cmdKostenPreview.Size = New System.Drawing.Size(185, 37)
        Me.cmdKostenPreview.TabIndex = 290
        Me.cmdKostenPreview.Text = "Vorschau"
        Me.cmdKostenPreview.UseVisualStyleBackColor = True
        '
        'grpKostenrechnung
        '
        Me.grpKostenrechnung.Controls.Add(Me.radKostenBetriebe)
        Me.grpKostenrechnung.Controls.Add(Me.radKostenWiesenab)
        Me.grpKostenrechnung.Controls.Add(Me.radKostenWiesen)
        Me.grpKostenrechnung.Location = New System.Drawing.Point(3, 3)
        Me.grpKostenrechnung.Name = "grpKostenrechnung"
        Me.grpKostenrechnung.Size = New System.Drawing.Size(325, 61)
        Me.grpKostenrechnung.TabIndex = 289
        Me.grpKostenrechnung.TabStop = False
        Me.grpKostenrechnung.Text = "Gruppierung:"
        '
        'radKostenBetriebe
        '
        Me.radKostenBetriebe.AutoSize = True
        Me.radKostenBetriebe.Location = New System.Drawing.Point(230, 35)
        Me.radKostenBetriebe.Name = "radKostenBetriebe"
        Me.radKostenBetriebe.Size = New System.Drawing.Size(77, 20)
        Me.radKostenBetriebe.TabIndex = 4
        Me.radKostenBetriebe.TabStop = True
        Me.radKostenBetriebe.Text = "Betriebe"
        Me.radKostenBetriebe.UseVisualStyleBackColor = True
        '
        'radKostenWiesenab
        '
        Me.radKostenWiesenab.AutoSize = True
        Me.radKostenWiesenab.Location = New System.Drawing.Point(7, 35)
        Me.radKostenWiesenab.Name = "radKostenWiesenab"
        Me.radKostenWiesenab.Size = New System.Drawing.Size(133, 20)
        Me.radKostenWiesenab.TabIndex = 3
        Me.radKostenWiesenab.TabStop = True
        Me.radKostenWiesenab.Text = "Wiesenabschnitte"
        Me.radKostenWiesenab.UseVisualStyleBackColor = True
        '
        'radKostenWiesen
        '
        Me.radKostenWiesen.AutoSize = True
        Me.radKostenWiesen.Location = New System.Drawing.Point(152, 35)
        Me.radKostenWiesen.Name = "radKostenWiesen"
        Me.radKostenWiesen.Size = New System.Drawing.Size(72, 20)
        Me.radKostenWiesen.TabIndex = 0
        Me.radKostenWiesen.TabStop = True
        Me.radKostenWiesen.Text = "Wiesen"
        Me.radKostenWiesen.UseVisualStyleBackColor = True
        '
        'lblKostenWiesen
        '
        Me.lblKostenWiesen.AutoSize = True
        Me.lblKostenWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKostenWiesen.Location = New System.Drawing.Point(219, 69)
        Me.lblKostenWiesen.Name = "lblKostenWiesen"
        Me.lblKostenWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblKostenWiesen.TabIndex = 283
        Me.lblKostenWiesen.Text = "Auflistung Wiesen:"
        '
        'grdKostenWiesen
        '
        Me.grdKostenWiesen.ColumnInfo = resources.GetString("grdKostenWiesen.ColumnInfo")
        Me.grdKostenWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKostenWiesen.Location = New System.Drawing.Point(222, 88)
        Me.grdKostenWiesen.Name = "grdKostenWiesen"
        Me.grdKostenWiesen.Rows.Count = 2
        Me.grdKostenWiesen.Rows.DefaultSize = 19
        Me.grdKostenWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKostenWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKostenWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdKostenWiesen.StyleInfo = resources.GetString("grdKostenWiesen.StyleInfo")
        Me.grdKostenWiesen.TabIndex = 282
        '
        'lblKostenWiesenab
        '
        Me.lblKostenWiesenab.AutoSize = True
        Me.lblKostenWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKostenWiesenab.Location = New System.Drawing.Point(-1, 69)
        Me.lblKostenWiesenab.Name = "lblKostenWiesenab"
        Me.lblKostenWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblKostenWiesenab.TabIndex = 281
        Me.lblKostenWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdKostenWiesenab
        '
        Me.grdKostenWiesenab.ColumnInfo = resources.GetString("grdKostenWiesenab.ColumnInfo")
        Me.grdKostenWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKostenWiesenab.Location = New System.Drawing.Point(2, 88)
        Me.grdKostenWiesenab.Name = "grdKostenWiesenab"
        Me.grdKostenWiesenab.Rows.Count = 2
        Me.grdKostenWiesenab.Rows.DefaultSize = 19
        Me.grdKostenWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKostenWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKostenWiesenab.Size = New System.Drawing.Size(219, 412)
        Me.grdKostenWiesenab.StyleInfo = resources.GetString("grdKostenWiesenab.StyleInfo")
        Me.grdKostenWiesenab.TabIndex = 280
        '
        'lblKostenBetriebe
        '
        Me.lblKostenBetriebe.AutoSize = True
        Me.lblKostenBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKostenBetriebe.Location = New System.Drawing.Point(439, 69)
        Me.lblKostenBetriebe.Name = "lblKostenBetriebe"
        Me.lblKostenBetriebe.Size = New System.Drawing.Size(142, 16)
        Me.lblKostenBetriebe.TabIndex = 279
        Me.lblKostenBetriebe.Text = "Auflistung Betriebe:"
        '
        'grdKostenBetriebe
        '
        Me.grdKostenBetriebe.ColumnInfo = resources.GetString("grdKostenBetriebe.ColumnInfo")
        Me.grdKostenBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKostenBetriebe.Location = New System.Drawing.Point(439, 88)
        Me.grdKostenBetriebe.Name = "grdKostenBetriebe"
        Me.grdKostenBetriebe.Rows.Count = 2
        Me.grdKostenBetriebe.Rows.DefaultSize = 19
        Me.grdKostenBetriebe.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdKostenBetriebe.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdKostenBetriebe.Size = New System.Drawing.Size(221, 412)
        Me.grdKostenBetriebe.StyleInfo = resources.GetString("grdKostenBetriebe.StyleInfo")
        Me.grdKostenBetriebe.TabIndex = 278
        '
        'docEndabrechnung
        '
        Me.docEndabrechnung.Controls.Add(Me.cmdEndAbDesign)
        Me.docEndabrechnung.Controls.Add(Me.cmdEndAbPreview)
        Me.docEndabrechnung.Controls.Add(Me.grpEndabrechnung)
        Me.docEndabrechnung.Controls.Add(Me.lblEndAbWiesen)
        Me.docEndabrechnung.Controls.Add(Me.grdEndAbWiesen)
        Me.docEndabrechnung.Controls.Add(Me.lblEndAbWiesenab)
        Me.docEndabrechnung.Controls.Add(Me.grdEndAbWiesenab)
        Me.docEndabrechnung.Controls.Add(Me.lblEndAbKlass)
        Me.docEndabrechnung.Controls.Add(Me.grdEndAbKlass)
        Me.docEndabrechnung.Location = New System.Drawing.Point(2, 27)
        Me.docEndabrechnung.Name = "docEndabrechnung"
        Me.docEndabrechnung.Size = New System.Drawing.Size(934, 503)
        Me.docEndabrechnung.TabIndex = 7
        Me.docEndabrechnung.Text = "Endabrechnung"
        '
        'cmdEndAbDesign
        '
        Me.cmdEndAbDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEndAbDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEndAbDesign.Location = New System.Drawing.Point(663, 48)
        Me.cmdEndAbDesign.Name = "cmdEndAbDesign"
        Me.cmdEndAbDesign.Size = New System.Drawing.Size(34, 25)
        Me.cmdEndAbDesign.TabIndex = 302
        Me.cmdEndAbDesign.Text = "D."
        Me.cmdEndAbDesign.UseVisualStyleBackColor = True
        Me.cmdEndAbDesign.Visible = False
        '
        'cmdEndAbPreview
        '
        Me.cmdEndAbPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEndAbPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEndAbPreview.Location = New System.Drawing.Point(663, 5)
        Me.cmdEndAbPreview.Name = "cmdEndAbPreview"
        Me.cmdEndAbPreview.Size = New System.Drawing.Size(185, 37)
        Me.cmdEndAbPreview.TabIndex = 300
        Me.cmdEndAbPreview.Text = "Vorschau/Drucken"
        Me.cmdEndAbPreview.UseVisualStyleBackColor = True
        '
        'grpEndabrechnung
        '
        Me.grpEndabrechnung.Controls.Add(Me.radEndAbWiesenab)
        Me.grpEndabrechnung.Controls.Add(Me.radEndAbWiesen)
        Me.grpEndabrechnung.Location = New System.Drawing.Point(3, 3)
        Me.grpEndabrechnung.Name = "grpEndabrechnung"
        Me.grpEndabrechnung.Size = New System.Drawing.Size(254, 61)
        Me.grpEndabrechnung.TabIndex = 299
        Me.grpEndabrechnung.TabStop = False
        Me.grpEndabrechnung.Text = "Gruppierung:"
        '
        'radEndAbWiesenab
        '
        Me.radEndAbWiesenab.AutoSize = True
        Me.radEndAbWiesenab.Location = New System.Drawing.Point(7, 35)
        Me.radEndAbWiesenab.Name = "radEndAbWiesenab"
        Me.radEndAbWiesenab.Size = New System.Drawing.Size(133, 20)
        Me.radEndAbWiesenab.TabIndex = 3
        Me.radEndAbWiesenab.TabStop = True
        Me.radEndAbWiesenab.Text = "Wiesenabschnitte"
        Me.radEndAbWiesenab.UseVisualStyleBackColor = True
        '
        'radEndAbWiesen
        '
        Me.radEndAbWiesen.AutoSize = True
        Me.radEndAbWiesen.Location = New System.Drawing.Point(152, 35)
        Me.radEndAbWiesen.Name = "radEndAbWiesen"
        Me.radEndAbWiesen.Size = New System.Drawing.Size(72, 20)
        Me.radEndAbWiesen.TabIndex = 0
        Me.radEndAbWiesen.TabStop = True
        Me.radEndAbWiesen.Text = "Wiesen"
        Me.radEndAbWiesen.UseVisualStyleBackColor = True
        '
        'lblEndAbWiesen
        '
        Me.lblEndAbWiesen.AutoSize = True
        Me.lblEndAbWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndAbWiesen.Location = New System.Drawing.Point(219, 69)
        Me.lblEndAbWiesen.Name = "lblEndAbWiesen"
        Me.lblEndAbWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblEndAbWiesen.TabIndex = 298
        Me.lblEndAbWiesen.Text = "Auflistung Wiesen:"
        '
        'grdEndAbWiesen
        '
        Me.grdEndAbWiesen.ColumnInfo = resources.GetString("grdEndAbWiesen.ColumnInfo")
        Me.grdEndAbWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdEndAbWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEndAbWiesen.Location = New System.Drawing.Point(222, 88)
        Me.grdEndAbWiesen.Name = "grdEndAbWiesen"
        Me.grdEndAbWiesen.Rows.Count = 2
        Me.grdEndAbWiesen.Rows.DefaultSize = 19
        Me.grdEndAbWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdEndAbWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdEndAbWiesen.Size = New System.Drawing.Size(215, 412)
        Me.grdEndAbWiesen.StyleInfo = resources.GetString("grdEndAbWiesen.StyleInfo")
        Me.grdEndAbWiesen.TabIndex = 297
        '
        'lblEndAbWiesenab
        '
        Me.lblEndAbWiesenab.AutoSize = True
        Me.lblEndAbWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndAbWiesenab.Location = New System.Drawing.Point(-1, 69)
        Me.lblEndAbWiesenab.Name = "lblEndAbWiesenab"
        Me.lblEndAbWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblEndAbWiesenab.TabIndex = 296
        Me.lblEndAbWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdEndAbWiesenab
        '
        Me.grdEndAbWiesenab.ColumnInfo = resources.GetString("grdEndAbWiesenab.ColumnInfo")
        Me.grdEndAbWiesenab.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdEndAbWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEndAbWiesenab.Location = New System.Drawing.Point(2, 88)
        Me.grdEndAbWiesenab.Name = "grdEndAbWiesenab"
        Me.grdEndAbWiesenab.Rows.Count = 2
        Me.grdEndAbWiesenab.Rows.DefaultSize = 19
        Me.grdEndAbWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdEndAbWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdEndAbWiesenab.Size = New System.Drawing.Size(219, 412)
        Me.grdEndAbWiesenab.StyleInfo = resources.GetString("grdEndAbWiesenab.StyleInfo")
        Me.grdEndAbWiesenab.TabIndex = 295
        '
        'lblEndAbKlass
        '
        Me.lblEndAbKlass.AutoSize = True
        Me.lblEndAbKlass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndAbKlass.Location = New System.Drawing.Point(439, 69)
        Me.lblEndAbKlass.Name = "lblEndAbKlass"
        Me.lblEndAbKlass.Size = New System.Drawing.Size(200, 16)
        Me.lblEndAbKlass.TabIndex = 294
        Me.lblEndAbKlass.Text = "Auflistung Klassifizierungen:"
        '
        'grdEndAbKlass
        '
        Me.grdEndAbKlass.ColumnInfo = resources.GetString("grdEndAbKlass.ColumnInfo")
        Me.grdEndAbKlass.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdEndAbKlass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEndAbKlass.Location = New System.Drawing.Point(439, 88)
        Me.grdEndAbKlass.Name = "grdEndAbKlass"
        Me.grdEndAbKlass.Rows.Count = 2
        Me.grdEndAbKlass.Rows.DefaultSize = 19
        Me.grdEndAbKlass.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdEndAbKlass.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdEndAbKlass.Size = New System.Drawing.Size(221, 412)
        Me.grdEndAbKlass.StyleInfo = resources.GetString("grdEndAbKlass.StyleInfo")
        Me.grdEndAbKlass.TabIndex = 293
        '
        'docErnte
        '
        Me.docErnte.Controls.Add(Me.cmdErnteDesign)
        Me.docErnte.Controls.Add(Me.cmdErntePrintPreview)
        Me.docErnte.Controls.Add(Me.lblErntePersonen)
        Me.docErnte.Controls.Add(Me.grdErntePersonen)
        Me.docErnte.Controls.Add(Me.cmdErnteMarkAll)
        Me.docErnte.Controls.Add(Me.cmdErnteMarkdelete)
        Me.docErnte.Controls.Add(Me.lblErnteSorten)
        Me.docErnte.Controls.Add(Me.grdErnteSorten)
        Me.docErnte.Controls.Add(Me.lblErnteWiesen)
        Me.docErnte.Controls.Add(Me.grdErnteWiesen)
        Me.docErnte.Controls.Add(Me.lblErnteWiesenab)
        Me.docErnte.Controls.Add(Me.grdErnteWiesenab)
        Me.docErnte.Location = New System.Drawing.Point(2, 27)
        Me.docErnte.Name = "docErnte"
        Me.docErnte.Size = New System.Drawing.Size(934, 503)
        Me.docErnte.TabIndex = 8
        Me.docErnte.Text = "Ernte"
        '
        'cmdErnteDesign
        '
        Me.cmdErnteDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdErnteDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdErnteDesign.Location = New System.Drawing.Point(894, 84)
        Me.cmdErnteDesign.Name = "cmdErnteDesign"
        Me.cmdErnteDesign.Size = New System.Drawing.Size(34, 25)
        Me.cmdErnteDesign.TabIndex = 321
        Me.cmdErnteDesign.Text = "D."
        Me.cmdErnteDesign.UseVisualStyleBackColor = True
        Me.cmdErnteDesign.Visible = False
        '
        'cmdErntePrintPreview
        '
        Me.cmdErntePrintPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdErntePrintPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdErntePrintPreview.Location = New System.Drawing.Point(842, 3)
        Me.cmdErntePrintPreview.Name = "cmdErntePrintPreview"
        Me.cmdErntePrintPreview.Size = New System.Drawing.Size(86, 75)
        Me.cmdErntePrintPreview.TabIndex = 319
        Me.cmdErntePrintPreview.Text = "VorschauDrucken"
        Me.cmdErntePrintPreview.UseVisualStyleBackColor = True
        '
        'lblErntePersonen
        '
        Me.lblErntePersonen.AutoSize = True
        Me.lblErntePersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErntePersonen.Location = New System.Drawing.Point(493, 268)
        Me.lblErntePersonen.Name = "lblErntePersonen"
        Me.lblErntePersonen.Size = New System.Drawing.Size(149, 16)
        Me.lblErntePersonen.TabIndex = 318
        Me.lblErntePersonen.Text = "Auflistung Personen:"
        '
        'grdErntePersonen
        '
        Me.grdErntePersonen.ColumnInfo = resources.GetString("grdErntePersonen.ColumnInfo")
        Me.grdErntePersonen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdErntePersonen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdErntePersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErntePersonen.Location = New System.Drawing.Point(496, 287)
        Me.grdErntePersonen.Name = "grdErntePersonen"
        Me.grdErntePersonen.Rows.Count = 2
        Me.grdErntePersonen.Rows.DefaultSize = 19
        Me.grdErntePersonen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdErntePersonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdErntePersonen.Size = New System.Drawing.Size(215, 219)
        Me.grdErntePersonen.StyleInfo = resources.GetString("grdErntePersonen.StyleInfo")
        Me.grdErntePersonen.TabIndex = 317
        '
        'cmdErnteMarkAll
        '
        Me.cmdErnteMarkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdErnteMarkAll.Location = New System.Drawing.Point(521, 0)
        Me.cmdErnteMarkAll.Name = "cmdErnteMarkAll"
        Me.cmdErnteMarkAll.Size = New System.Drawing.Size(148, 24)
        Me.cmdErnteMarkAll.TabIndex = 316
        Me.cmdErnteMarkAll.Text = "Alles markieren"
        Me.cmdErnteMarkAll.UseVisualStyleBackColor = True
        '
        'cmdErnteMarkdelete
        '
        Me.cmdErnteMarkdelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdErnteMarkdelete.Location = New System.Drawing.Point(521, 23)
        Me.cmdErnteMarkdelete.Name = "cmdErnteMarkdelete"
        Me.cmdErnteMarkdelete.Size = New System.Drawing.Size(148, 23)
        Me.cmdErnteMarkdelete.TabIndex = 315
        Me.cmdErnteMarkdelete.Text = "Markierung löschen"
        Me.cmdErnteMarkdelete.UseVisualStyleBackColor = True
        '
        'lblErnteSorten
        '
        Me.lblErnteSorten.AutoSize = True
        Me.lblErnteSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErnteSorten.Location = New System.Drawing.Point(493, 46)
        Me.lblErnteSorten.Name = "lblErnteSorten"
        Me.lblErnteSorten.Size = New System.Drawing.Size(128, 16)
        Me.lblErnteSorten.TabIndex = 314
        Me.lblErnteSorten.Text = "Auflistung Sorten:"
        '
        'grdErnteSorten
        '
        Me.grdErnteSorten.ColumnInfo = resources.GetString("grdErnteSorten.ColumnInfo")
        Me.grdErnteSorten.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdErnteSorten.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdErnteSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErnteSorten.Location = New System.Drawing.Point(496, 65)
        Me.grdErnteSorten.Name = "grdErnteSorten"
        Me.grdErnteSorten.Rows.Count = 2
        Me.grdErnteSorten.Rows.DefaultSize = 19
        Me.grdErnteSorten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdErnteSorten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdErnteSorten.Size = New System.Drawing.Size(215, 200)
        Me.grdErnteSorten.StyleInfo = resources.GetString("grdErnteSorten.StyleInfo")
        Me.grdErnteSorten.TabIndex = 313
        '
        'lblErnteWiesen
        '
        Me.lblErnteWiesen.AutoSize = True
        Me.lblErnteWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErnteWiesen.Location = New System.Drawing.Point(272, 46)
        Me.lblErnteWiesen.Name = "lblErnteWiesen"
        Me.lblErnteWiesen.Size = New System.Drawing.Size(135, 16)
        Me.lblErnteWiesen.TabIndex = 312
        Me.lblErnteWiesen.Text = "Auflistung Wiesen:"
        '
        'grdErnteWiesen
        '
        Me.grdErnteWiesen.ColumnInfo = resources.GetString("grdErnteWiesen.ColumnInfo")
        Me.grdErnteWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdErnteWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErnteWiesen.Location = New System.Drawing.Point(275, 65)
        Me.grdErnteWiesen.Name = "grdErnteWiesen"
        Me.grdErnteWiesen.Rows.Count = 2
        Me.grdErnteWiesen.Rows.DefaultSize = 19
        Me.grdErnteWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdErnteWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdErnteWiesen.Size = New System.Drawing.Size(215, 443)
        Me.grdErnteWiesen.StyleInfo = resources.GetString("grdErnteWiesen.StyleInfo")
        Me.grdErnteWiesen.TabIndex = 311
        '
        'lblErnteWiesenab
        '
        Me.lblErnteWiesenab.AutoSize = True
        Me.lblErnteWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErnteWiesenab.Location = New System.Drawing.Point(3, 46)
        Me.lblErnteWiesenab.Name = "lblErnteWiesenab"
        Me.lblErnteWiesenab.Size = New System.Drawing.Size(206, 16)
        Me.lblErnteWiesenab.TabIndex = 310
        Me.lblErnteWiesenab.Text = "Auflistung Wiesenabschnitte:"
        '
        'grdErnteWiesenab
        '
        Me.grdErnteWiesenab.ColumnInfo = resources.GetString("grdErnteWiesenab.ColumnInfo")
        Me.grdErnteWiesenab.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdErnteWiesenab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErnteWiesenab.Location = New System.Drawing.Point(1, 65)
        Me.grdErnteWiesenab.Name = "grdErnteWiesenab"
        Me.grdErnteWiesenab.Rows.Count = 2
        Me.grdErnteWiesenab.Rows.DefaultSize = 19
        Me.grdErnteWiesenab.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdErnteWiesenab.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdErnteWiesenab.Size = New System.Drawing.Size(268, 443)
        Me.grdErnteWiesenab.StyleInfo = resources.GetString("grdErnteWiesenab.StyleInfo")
        Me.grdErnteWiesenab.TabIndex = 309
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(11, 2)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(130, 20)
        Me.lblWirtschaftsjahr.TabIndex = 190
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(2, 26)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(79, 26)
        Me.cboWirtschaftsjahr.TabIndex = 189
        '
        'grpTermine
        '
        Me.grpTermine.Controls.Add(Me.lblBindestrich)
        Me.grpTermine.Controls.Add(Me.radHeute)
        Me.grpTermine.Controls.Add(Me.dtFilterBis)
        Me.grpTermine.Controls.Add(Me.rad2Wochen)
        Me.grpTermine.Controls.Add(Me.dtFilterVon)
        Me.grpTermine.Controls.Add(Me.radMonat)
        Me.grpTermine.Controls.Add(Me.radWoche)
        Me.grpTermine.Controls.Add(Me.radJahr)
        Me.grpTermine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTermine.Location = New System.Drawing.Point(181, 2)
        Me.grpTermine.Name = "grpTermine"
        Me.grpTermine.Size = New System.Drawing.Size(415, 74)
        Me.grpTermine.TabIndex = 277
        Me.grpTermine.TabStop = False
        Me.grpTermine.Text = "Drucktermine"
        '
        'lblBindestrich
        '
        Me.lblBindestrich.AutoSize = True
        Me.lblBindestrich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBindestrich.Location = New System.Drawing.Point(200, 49)
        Me.lblBindestrich.Name = "lblBindestrich"
        Me.lblBindestrich.Size = New System.Drawing.Size(15, 20)
        Me.lblBindestrich.TabIndex = 277
        Me.lblBindestrich.Text = "-"
        '
        'radHeute
        '
        Me.radHeute.AutoSize = True
        Me.radHeute.Location = New System.Drawing.Point(342, 21)
        Me.radHeute.Name = "radHeute"
        Me.radHeute.Size = New System.Drawing.Size(67, 20)
        Me.radHeute.TabIndex = 4
        Me.radHeute.TabStop = True
        Me.radHeute.Text = "Heute"
        Me.radHeute.UseVisualStyleBackColor = True
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(221, 47)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(99, 22)
        Me.dtFilterBis.TabIndex = 275
        '
        'rad2Wochen
        '
        Me.rad2Wochen.AutoSize = True
        Me.rad2Wochen.Location = New System.Drawing.Point(142, 21)
        Me.rad2Wochen.Name = "rad2Wochen"
        Me.rad2Wochen.Size = New System.Drawing.Size(98, 20)
        Me.rad2Wochen.TabIndex = 3
        Me.rad2Wochen.TabStop = True
        Me.rad2Wochen.Text = "2. Wochen"
        Me.rad2Wochen.UseVisualStyleBackColor = True
        '
        'dtFilterVon
        '
        Me.dtFilterVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterVon.Location = New System.Drawing.Point(84, 47)
        Me.dtFilterVon.Name = "dtFilterVon"
        Me.dtFilterVon.Size = New System.Drawing.Size(99, 22)
        Me.dtFilterVon.TabIndex = 274
        '
        'radMonat
        '
        Me.radMonat.AutoSize = True
        Me.radMonat.Location = New System.Drawing.Point(68, 21)
        Me.radMonat.Name = "radMonat"
        Me.radMonat.Size = New System.Drawing.Size(68, 20)
        Me.radMonat.TabIndex = 2
        Me.radMonat.TabStop = True
        Me.radMonat.Text = "Monat"
        Me.radMonat.UseVisualStyleBackColor = True
        '
        'radWoche
        '
        Me.radWoche.AutoSize = True
        Me.radWoche.Location = New System.Drawing.Point(256, 21)
        Me.radWoche.Name = "radWoche"
        Me.radWoche.Size = New System.Drawing.Size(74, 20)
        Me.radWoche.TabIndex = 1
        Me.radWoche.TabStop = True
        Me.radWoche.Text = "Woche"
        Me.radWoche.UseVisualStyleBackColor = True
        '
        'radJahr
        '
        Me.radJahr.AutoSize = True
        Me.radJahr.Location = New System.Drawing.Point(6, 21)
        Me.radJahr.Name = "radJahr"
        Me.radJahr.Size = New System.Drawing.Size(56, 20)
        Me.radJahr.TabIndex = 0
        Me.radJahr.TabStop = True
        Me.radJahr.Text = "Jahr"
        Me.radJahr.UseVisualStyleBackColor = True
        '
        'chknormal
        '
        Me.chknormal.AutoSize = True
        Me.chknormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chknormal.Location = New System.Drawing.Point(602, 7)
        Me.chknormal.Name = "chknormal"
        Me.chknormal.Size = New System.Drawing.Size(228, 19)
        Me.chknormal.TabIndex = 278
        Me.chknormal.Text = "Normallohn/Kosten ausblenden"
        Me.chknormal.UseVisualStyleBackColor = True
        '
        'chkalternativ
        '
        Me.chkalternativ.AutoSize = True
        Me.chkalternativ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkalternativ.Location = New System.Drawing.Point(602, 30)
        Me.chkalternativ.Name = "chkalternativ"
        Me.chkalternativ.Size = New System.Drawing.Size(240, 19)
        Me.chkalternativ.TabIndex = 279
        Me.chkalternativ.Text = "Alternativlohn/Kosten ausblenden"
        Me.chkalternativ.UseVisualStyleBackColor = True
        '
        'chkDetail
        '
        Me.chkDetail.AutoSize = True
        Me.chkDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDetail.Location = New System.Drawing.Point(602, 56)
        Me.chkDetail.Name = "chkDetail"
        Me.chkDetail.Size = New System.Drawing.Size(134, 19)
        Me.chkDetail.TabIndex = 280
        Me.chkDetail.Text = "Details anzeigen"
        Me.chkDetail.UseVisualStyleBackColor = True
        '
        'cboWirtschaftsjahr2
        '
        Me.cboWirtschaftsjahr2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr2.FormattingEnabled = True
        Me.cboWirtschaftsjahr2.Location = New System.Drawing.Point(96, 26)
        Me.cboWirtschaftsjahr2.Name = "cboWirtschaftsjahr2"
        Me.cboWirtschaftsjahr2.Size = New System.Drawing.Size(79, 26)
        Me.cboWirtschaftsjahr2.TabIndex = 281
        '
        'lblTrennWirtschaftsjahr
        '
        Me.lblTrennWirtschaftsjahr.AutoSize = True
        Me.lblTrennWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrennWirtschaftsjahr.Location = New System.Drawing.Point(82, 29)
        Me.lblTrennWirtschaftsjahr.Name = "lblTrennWirtschaftsjahr"
        Me.lblTrennWirtschaftsjahr.Size = New System.Drawing.Size(15, 20)
        Me.lblTrennWirtschaftsjahr.TabIndex = 303
        Me.lblTrennWirtschaftsjahr.Text = "-"
        '
        'frmAuswertungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 611)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.cboWirtschaftsjahr2)
        Me.Controls.Add(Me.lblTrennWirtschaftsjahr)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.chkDetail)
        Me.Controls.Add(Me.chkalternativ)
        Me.Controls.Add(Me.chknormal)
        Me.Controls.Add(Me.grpTermine)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 645)
        Me.Name = "frmAuswertungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswertungen"
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.docPersonen.ResumeLayout(False)
        Me.docPersonen.PerformLayout()
        Me.grpPersonenAuswertung.ResumeLayout(False)
        Me.grpPersonenAuswertung.PerformLayout()
        CType(Me.grdTaetigkeit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMaschinen.ResumeLayout(False)
        Me.docMaschinen.PerformLayout()
        Me.grpMaschinenAuswertung.ResumeLayout(False)
        Me.grpMaschinenAuswertung.PerformLayout()
        CType(Me.grdMaschinenWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMaschinenWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMittel.ResumeLayout(False)
        Me.docMittel.PerformLayout()
        Me.grpMittelAuswertung.ResumeLayout(False)
        Me.grpMittelAuswertung.PerformLayout()
        CType(Me.grdMittelart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMittelWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMittelWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docLieferscheine.ResumeLayout(False)
        Me.docLieferscheine.PerformLayout()
        Me.grpFilterLieferschein.ResumeLayout(False)
        Me.grpFilterLieferschein.PerformLayout()
        CType(Me.grdLieferscheineQuali, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdLieferscheineSorten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdLieferscheineWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdLieferscheineWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docVersteigerung.ResumeLayout(False)
        Me.docVersteigerung.PerformLayout()
        CType(Me.grdVersteigerungVermerk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungVerpackung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungGroessen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungQualitaet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungSorten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVersteigerungWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docKomplett.ResumeLayout(False)
        Me.docKomplett.PerformLayout()
        Me.GrpKomplettDetail.ResumeLayout(False)
        Me.GrpKomplettDetail.PerformLayout()
        CType(Me.grdKomplettMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKomplettAuswertung.ResumeLayout(False)
        Me.grpKomplettAuswertung.PerformLayout()
        CType(Me.grdKomplettMittel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKomplettMaschinen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKomplettWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKomplettWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKomplettPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docKostenrechnung.ResumeLayout(False)
        Me.docKostenrechnung.PerformLayout()
        Me.grpUnterKostenrechnung.ResumeLayout(False)
        Me.grpUnterKostenrechnung.PerformLayout()
        Me.grpKostenrechnung.ResumeLayout(False)
        Me.grpKostenrechnung.PerformLayout()
        CType(Me.grdKostenWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKostenWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKostenBetriebe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docEndabrechnung.ResumeLayout(False)
        Me.docEndabrechnung.PerformLayout()
        Me.grpEndabrechnung.ResumeLayout(False)
        Me.grpEndabrechnung.PerformLayout()
        CType(Me.grdEndAbWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdEndAbWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdEndAbKlass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docErnte.ResumeLayout(False)
        Me.docErnte.PerformLayout()
        CType(Me.grdErntePersonen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdErnteSorten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdErnteWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdErnteWiesenab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTermine.ResumeLayout(False)
        Me.grpTermine.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
