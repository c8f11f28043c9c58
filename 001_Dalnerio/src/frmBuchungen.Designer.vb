Partial Class frmBuchungen
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBuchungen))
        Me.lblBuchungsjahr = New System.Windows.Forms.Label()
        Me.txtWirtschaftsjahr = New System.Windows.Forms.TextBox()
        Me.ctxWiesen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblWiesenabschnittecon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.StandardLadenWiesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.conCboStandard = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveStandardWiesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelStandardWiesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelTableWiesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddRowWiesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtBuchungsNr = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.panSearch = New System.Windows.Forms.Panel()
        Me.lblbis = New System.Windows.Forms.Label()
        Me.lblvon = New System.Windows.Forms.Label()
        Me.cmdDesignklein = New System.Windows.Forms.Button()
        Me.cmddesignpflvip = New System.Windows.Forms.Button()
        Me.NoKontroll = New System.Windows.Forms.CheckBox()
        Me.cmdDesignListe = New System.Windows.Forms.Button()
        Me.cboFilterWiesenab = New System.Windows.Forms.ComboBox()
        Me.cmddesignPFL = New System.Windows.Forms.Button()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.lblVonBis = New System.Windows.Forms.Label()
        Me.cmdDelBuchung = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.lblGesamtSuche = New System.Windows.Forms.Label()
        Me.lblFilterBetrieb = New System.Windows.Forms.Label()
        Me.lblFilterTaetigkeit = New System.Windows.Forms.Label()
        Me.lblFilterMaschine = New System.Windows.Forms.Label()
        Me.lblFilterPerson = New System.Windows.Forms.Label()
        Me.lblfilterMittel = New System.Windows.Forms.Label()
        Me.lblFilterWiesenabschnitt = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.cboFilterPerson = New System.Windows.Forms.ComboBox()
        Me.cboFilterMaschine = New System.Windows.Forms.ComboBox()
        Me.cboFilterMittel = New System.Windows.Forms.ComboBox()
        Me.cboFilterTaetigkeit = New System.Windows.Forms.ComboBox()
        Me.cboFilterBetrieb = New System.Windows.Forms.ComboBox()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.dtFilterVon = New System.Windows.Forms.DateTimePicker()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.contSuchenBuchung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.contIndexDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeinEinsatzgrundInBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeineGeräteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeineFlaecheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.inaktiveWAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.NurPlanungenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurBehandlungenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurArbeitsbuchungenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurErnteAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurDüngungenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurDispenserAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurHerbizidbehAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.LetzteAbgabe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.DoppelteWiesenabschnitteInBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungenMitKonzentration1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungenMitBienengefährlichenMittelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GlobalgapAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MehrAls2MaschinenProGAPBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportBuchungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportBuchungenAbgabeDatumVon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportBuchungenToolStripMenuItemVonDatum = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblGesamtKostennum = New System.Windows.Forms.Label()
        Me.lblgesamtKosten = New System.Windows.Forms.Label()
        Me.lblMinus = New System.Windows.Forms.Label()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblGesamthlKonz = New System.Windows.Forms.Label()
        Me.lblsummaterialnr = New System.Windows.Forms.Label()
        Me.lblsummittelnr = New System.Windows.Forms.Label()
        Me.lblsummaschinennr = New System.Windows.Forms.Label()
        Me.lblSumPersonennr = New System.Windows.Forms.Label()
        Me.docVermerk = New C1.Win.C1Command.C1DockingTab()
        Me.tabAllgemein = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdAutoHl = New System.Windows.Forms.Button()
        Me.lblVegetation = New System.Windows.Forms.Label()
        Me.cboVegetation = New System.Windows.Forms.ComboBox()
        Me.cmdStandardhlha = New System.Windows.Forms.Button()
        Me.chkGap = New System.Windows.Forms.CheckBox()
        Me.lblKonzentration = New System.Windows.Forms.Label()
        Me.cboKonzentration = New System.Windows.Forms.ComboBox()
        Me.cboBuchungsart = New System.Windows.Forms.ComboBox()
        Me.dtBuchungsDatum = New System.Windows.Forms.DateTimePicker()
        Me.lblBuchnungsDatum = New System.Windows.Forms.Label()
        Me.dtBuchungsUhrzeit = New System.Windows.Forms.DateTimePicker()
        Me.cmdShowDiaWiesen = New System.Windows.Forms.Button()
        Me.cboWitterung = New System.Windows.Forms.ComboBox()
        Me.lblWitterung = New System.Windows.Forms.Label()
        Me.lblAusbringung = New System.Windows.Forms.Label()
        Me.cboAusbringung = New System.Windows.Forms.ComboBox()
        Me.lblBuchungsart = New System.Windows.Forms.Label()
        Me.tabSprühvermerk = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtSpritzVermerk = New System.Windows.Forms.TextBox()
        Me.tabVermerk = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtVermerk = New System.Windows.Forms.TextBox()
        Me.conVermerk = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblVermerkCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.cboVermerk = New System.Windows.Forms.ToolStripComboBox()
        Me.cmdNeuberechnungHl = New System.Windows.Forms.Button()
        Me.chkHl = New System.Windows.Forms.CheckBox()
        Me.cmdAddMittelMaterial = New System.Windows.Forms.Button()
        Me.lblGesamtherbizidFlaeche = New System.Windows.Forms.Label()
        Me.cmdStandardPEMA = New System.Windows.Forms.Button()
        Me.lblGesamtFlaeche = New System.Windows.Forms.Label()
        Me.lblHl = New System.Windows.Forms.Label()
        Me.cmdShowDiaMittelMaterial = New System.Windows.Forms.Button()
        Me.cmdShowDiapersMasch = New System.Windows.Forms.Button()
        Me.lblGesamthl = New System.Windows.Forms.Label()
        Me.docMaterial = New C1.Win.C1Command.C1DockingTab()
        Me.tabMittel = New C1.Win.C1Command.C1DockingTabPage()
        Me.ctxMittel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblMittelcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadStandardMittel = New System.Windows.Forms.ToolStripMenuItem()
        Me.conCboMittelStandard = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveStandardMittel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelStandardMittel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelTabelMittel = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRowMittel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNeuberechnungHl = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNeuberechnungMenge = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdMittel = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabMaterial = New C1.Win.C1Command.C1DockingTabPage()
        Me.ctxMaterial = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadStandardMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.conCboMaterialStandard = New System.Windows.Forms.ToolStripComboBox()
        Me.SaveStandardMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelTableMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRowMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdMaterial = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docPersonen = New C1.Win.C1Command.C1DockingTab()
        Me.tabPersonen = New C1.Win.C1Command.C1DockingTabPage()
        Me.ctxPersonen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblPersonencon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadStandardPersonen = New System.Windows.Forms.ToolStripMenuItem()
        Me.conCboPersonenStandard = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveStandardPersonen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelStandardPersonen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelTablePersonen = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddrowPersonen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.StundensummeAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdPersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabMaschinen = New C1.Win.C1Command.C1DockingTabPage()
        Me.ctxMaschinen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblMaschinencon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadStandardMaschinen = New System.Windows.Forms.ToolStripMenuItem()
        Me.conCboMaschinenStandard = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveStandardMaschinen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelStandardMaschinen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelTableMaschinen = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRowMaschinen = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdMaschinen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.mnuBuchung = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BuchungLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.DruckenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArbeitsauftragKleinDruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PflanzenschutzanweisungDruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.AuflistungBuchungenAusdruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZuMittelSpringenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZuDatumSpringenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZuKonzentrationSpringenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchunslisteAktualisierenSortDatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungaktualisierenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterZurücksetzenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbowirkstoffe = New System.Windows.Forms.ToolStripComboBox()
        Me.NachWirkstoffeFilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbowirkstoffgruppen = New System.Windows.Forms.ToolStripComboBox()
        Me.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbowiesen = New System.Windows.Forms.ToolStripComboBox()
        Me.BuchungnachWiesenfiltern = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscboeinsatzgrund = New System.Windows.Forms.ToolStripComboBox()
        Me.Buchungenancheinsatzgruendenfiltern = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscboAusbringungsmethode = New System.Windows.Forms.ToolStripComboBox()
        Me.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxDosisHerbizdHaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxDosisPflProAnwendungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxDosisWirkstoffeHaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxDosisMittelhlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KarenzzeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZugelasseneMittelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WirkstoffeinsatzhäufigkeitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WirkstoffgruppeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StickstoffeinsatzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NährstoffmengeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MitteleinsatzhäufigkeitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KontrolleEinsatzgrundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeueBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PflanzenschutzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlattdüngungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HerbizidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DüngungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispenserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungsvorlagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VorlageErstellenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tconcbobuchungstandard = New System.Windows.Forms.ToolStripComboBox()
        Me.VorlageLadenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VorlageLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsZaehBluehErnteOeko = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsZaehlung = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlühbeginnEndeErntebeginnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÖkologischeMassnahmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErntegängeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.llPFL = New evrilix.ListLabel13.ListLabel()
        Me.LLSpritz = New evrilix.ListLabel13.ListLabel()
        Me.openfile = New System.Windows.Forms.OpenFileDialog()
        Me.ctxWiesen.SuspendLayout()
        Me.panSearch.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contSuchenBuchung.SuspendLayout()
        Me.panMain.SuspendLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.docVermerk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docVermerk.SuspendLayout()
        Me.tabAllgemein.SuspendLayout()
        Me.tabSprühvermerk.SuspendLayout()
        Me.tabVermerk.SuspendLayout()
        Me.conVermerk.SuspendLayout()
        CType(Me.docMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMaterial.SuspendLayout()
        Me.tabMittel.SuspendLayout()
        Me.ctxMittel.SuspendLayout()
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMaterial.SuspendLayout()
        Me.ctxMaterial.SuspendLayout()
        CType(Me.grdMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.docPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docPersonen.SuspendLayout()
        Me.tabPersonen.SuspendLayout()
        Me.ctxPersonen.SuspendLayout()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMaschinen.SuspendLayout()
        Me.ctxMaschinen.SuspendLayout()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuBuchung.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBuchungsjahr
        '
        Me.lblBuchungsjahr.AutoSize = True
        Me.lblBuchungsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchungsjahr.Location = New System.Drawing.Point(313, 35)
        Me.lblBuchungsjahr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBuchungsjahr.Name = "lblBuchungsjahr"
        Me.lblBuchungsjahr.Size = New System.Drawing.Size(66, 15)
        Me.lblBuchungsjahr.TabIndex = 0
        Me.lblBuchungsjahr.Text = "Jahr / Nr:"
        '
        'txtWirtschaftsjahr
        '
        Me.txtWirtschaftsjahr.Enabled = False
        Me.txtWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.txtWirtschaftsjahr.Location = New System.Drawing.Point(378, 31)
        Me.txtWirtschaftsjahr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtWirtschaftsjahr.MaxLength = 4
        Me.txtWirtschaftsjahr.Name = "txtWirtschaftsjahr"
        Me.txtWirtschaftsjahr.Size = New System.Drawing.Size(57, 24)
        Me.txtWirtschaftsjahr.TabIndex = 1
        Me.txtWirtschaftsjahr.Text = "2008"
        Me.txtWirtschaftsjahr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ctxWiesen
        '
        Me.ctxWiesen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ctxWiesen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxWiesen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblWiesenabschnittecon, Me.ToolStripSeparator15, Me.StandardLadenWiesen, Me.conCboStandard, Me.ToolStripMenuItem1, Me.SaveStandardWiesen, Me.ToolStripMenuItem2, Me.DelStandardWiesen, Me.ToolStripSeparator8, Me.DelTableWiesen, Me.ToolStripSeparator7, Me.AddRowWiesen, Me.ToolStripMenuItem4})
        Me.ctxWiesen.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ctxWiesen.MaximumSize = New System.Drawing.Size(220, 0)
        Me.ctxWiesen.Name = "ctxWiesen"
        Me.ctxWiesen.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ctxWiesen.ShowImageMargin = False
        Me.ctxWiesen.Size = New System.Drawing.Size(220, 200)
        '
        'lblWiesenabschnittecon
        '
        Me.lblWiesenabschnittecon.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblWiesenabschnittecon.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblWiesenabschnittecon.Name = "lblWiesenabschnittecon"
        Me.lblWiesenabschnittecon.Size = New System.Drawing.Size(235, 22)
        Me.lblWiesenabschnittecon.Text = "Menü Wiesenabschnitte"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(216, 6)
        '
        'StandardLadenWiesen
        '
        Me.StandardLadenWiesen.Name = "StandardLadenWiesen"
        Me.StandardLadenWiesen.Size = New System.Drawing.Size(235, 22)
        Me.StandardLadenWiesen.Text = "Standard laden"
        '
        'conCboStandard
        '
        Me.conCboStandard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conCboStandard.Name = "conCboStandard"
        Me.conCboStandard.Size = New System.Drawing.Size(200, 24)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(216, 6)
        '
        'SaveStandardWiesen
        '
        Me.SaveStandardWiesen.Name = "SaveStandardWiesen"
        Me.SaveStandardWiesen.Size = New System.Drawing.Size(235, 22)
        Me.SaveStandardWiesen.Text = "Als Standard speichern"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(216, 6)
        '
        'DelStandardWiesen
        '
        Me.DelStandardWiesen.Name = "DelStandardWiesen"
        Me.DelStandardWiesen.Size = New System.Drawing.Size(235, 22)
        Me.DelStandardWiesen.Text = "Standard löschen"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(216, 6)
        '
        'DelTableWiesen
        '
        Me.DelTableWiesen.Name = "DelTableWiesen"
        Me.DelTableWiesen.Size = New System.Drawing.Size(235, 22)
        Me.DelTableWiesen.Text = "Tabelle leeren"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(216, 6)
        '
        'AddRowWiesen
        '
        Me.AddRowWiesen.Name = "AddRowWiesen"
        Me.AddRowWiesen.Size = New System.Drawing.Size(235, 22)
        Me.AddRowWiesen.Text = "Leere Zeile einfügen"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(216, 6)
        '
        'txtBuchungsNr
        '
        Me.txtBuchungsNr.Enabled = False
        Me.txtBuchungsNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.txtBuchungsNr.Location = New System.Drawing.Point(450, 31)
        Me.txtBuchungsNr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtBuchungsNr.MaxLength = 4
        Me.txtBuchungsNr.Name = "txtBuchungsNr"
        Me.txtBuchungsNr.Size = New System.Drawing.Size(59, 24)
        Me.txtBuchungsNr.TabIndex = 9
        Me.txtBuchungsNr.Text = "0"
        Me.txtBuchungsNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(172, 76)
        Me.lblCode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(32, 13)
        Me.lblCode.TabIndex = 30
        Me.lblCode.Text = "Code"
        Me.lblCode.Visible = False
        '
        'panSearch
        '
        Me.panSearch.BackColor = System.Drawing.Color.Sienna
        Me.panSearch.Controls.Add(Me.lblbis)
        Me.panSearch.Controls.Add(Me.lblvon)
        Me.panSearch.Controls.Add(Me.cmdDesignklein)
        Me.panSearch.Controls.Add(Me.cmddesignpflvip)
        Me.panSearch.Controls.Add(Me.NoKontroll)
        Me.panSearch.Controls.Add(Me.cmdDesignListe)
        Me.panSearch.Controls.Add(Me.cboFilterWiesenab)
        Me.panSearch.Controls.Add(Me.cmddesignPFL)
        Me.panSearch.Controls.Add(Me.cmdDesign)
        Me.panSearch.Controls.Add(Me.lblVonBis)
        Me.panSearch.Controls.Add(Me.cmdDelBuchung)
        Me.panSearch.Controls.Add(Me.cmdFind)
        Me.panSearch.Controls.Add(Me.lblGesamtSuche)
        Me.panSearch.Controls.Add(Me.lblFilterBetrieb)
        Me.panSearch.Controls.Add(Me.lblFilterTaetigkeit)
        Me.panSearch.Controls.Add(Me.lblFilterMaschine)
        Me.panSearch.Controls.Add(Me.lblFilterPerson)
        Me.panSearch.Controls.Add(Me.lblfilterMittel)
        Me.panSearch.Controls.Add(Me.lblFilterWiesenabschnitt)
        Me.panSearch.Controls.Add(Me.lblFilter)
        Me.panSearch.Controls.Add(Me.cboFilterPerson)
        Me.panSearch.Controls.Add(Me.cboFilterMaschine)
        Me.panSearch.Controls.Add(Me.cboFilterMittel)
        Me.panSearch.Controls.Add(Me.cboFilterTaetigkeit)
        Me.panSearch.Controls.Add(Me.cboFilterBetrieb)
        Me.panSearch.Controls.Add(Me.picDelete)
        Me.panSearch.Controls.Add(Me.lblCode)
        Me.panSearch.Controls.Add(Me.dtFilterBis)
        Me.panSearch.Controls.Add(Me.dtFilterVon)
        Me.panSearch.Controls.Add(Me.grdResults)
        Me.panSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.panSearch.Location = New System.Drawing.Point(0, 0)
        Me.panSearch.Name = "panSearch"
        Me.panSearch.Size = New System.Drawing.Size(310, 656)
        Me.panSearch.TabIndex = 35
        '
        'lblbis
        '
        Me.lblbis.AutoSize = True
        Me.lblbis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblbis.Location = New System.Drawing.Point(170, 171)
        Me.lblbis.Name = "lblbis"
        Me.lblbis.Size = New System.Drawing.Size(24, 13)
        Me.lblbis.TabIndex = 153
        Me.lblbis.Text = "Bis"
        '
        'lblvon
        '
        Me.lblvon.AutoSize = True
        Me.lblvon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblvon.Location = New System.Drawing.Point(8, 171)
        Me.lblvon.Name = "lblvon"
        Me.lblvon.Size = New System.Drawing.Size(29, 13)
        Me.lblvon.TabIndex = 152
        Me.lblvon.Text = "Von"
        '
        'cmdDesignklein
        '
        Me.cmdDesignklein.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignklein.Location = New System.Drawing.Point(220, 2)
        Me.cmdDesignklein.Name = "cmdDesignklein"
        Me.cmdDesignklein.Size = New System.Drawing.Size(31, 22)
        Me.cmdDesignklein.TabIndex = 151
        Me.cmdDesignklein.Text = "D."
        Me.cmdDesignklein.UseVisualStyleBackColor = True
        Me.cmdDesignklein.Visible = False
        '
        'cmddesignpflvip
        '
        Me.cmddesignpflvip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmddesignpflvip.Location = New System.Drawing.Point(269, 27)
        Me.cmddesignpflvip.Name = "cmddesignpflvip"
        Me.cmddesignpflvip.Size = New System.Drawing.Size(31, 22)
        Me.cmddesignpflvip.TabIndex = 150
        Me.cmddesignpflvip.Text = "D."
        Me.cmddesignpflvip.UseVisualStyleBackColor = True
        Me.cmddesignpflvip.Visible = False
        '
        'NoKontroll
        '
        Me.NoKontroll.AutoSize = True
        Me.NoKontroll.Location = New System.Drawing.Point(3, 3)
        Me.NoKontroll.Name = "NoKontroll"
        Me.NoKontroll.Size = New System.Drawing.Size(220, 20)
        Me.NoKontroll.TabIndex = 149
        Me.NoKontroll.Text = "Keine Kontrollen beim Speichern"
        Me.NoKontroll.UseVisualStyleBackColor = True
        '
        'cmdDesignListe
        '
        Me.cmdDesignListe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignListe.Location = New System.Drawing.Point(7, 23)
        Me.cmdDesignListe.Name = "cmdDesignListe"
        Me.cmdDesignListe.Size = New System.Drawing.Size(31, 22)
        Me.cmdDesignListe.TabIndex = 146
        Me.cmdDesignListe.Text = "D."
        Me.cmdDesignListe.UseVisualStyleBackColor = True
        Me.cmdDesignListe.Visible = False
        '
        'cboFilterWiesenab
        '
        Me.cboFilterWiesenab.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterWiesenab.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterWiesenab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterWiesenab.DropDownWidth = 350
        Me.cboFilterWiesenab.FormattingEnabled = True
        Me.cboFilterWiesenab.Location = New System.Drawing.Point(165, 134)
        Me.cboFilterWiesenab.MaxDropDownItems = 20
        Me.cboFilterWiesenab.Name = "cboFilterWiesenab"
        Me.cboFilterWiesenab.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterWiesenab.TabIndex = 43
        '
        'cmddesignPFL
        '
        Me.cmddesignPFL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmddesignPFL.Location = New System.Drawing.Point(269, 3)
        Me.cmddesignPFL.Name = "cmddesignPFL"
        Me.cmddesignPFL.Size = New System.Drawing.Size(31, 22)
        Me.cmddesignPFL.TabIndex = 143
        Me.cmddesignPFL.Text = "D."
        Me.cmddesignPFL.UseVisualStyleBackColor = True
        Me.cmddesignPFL.Visible = False
        '
        'cmdDesign
        '
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(168, 24)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(31, 22)
        Me.cmdDesign.TabIndex = 142
        Me.cmdDesign.Text = "D."
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'lblVonBis
        '
        Me.lblVonBis.AutoSize = True
        Me.lblVonBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblVonBis.Location = New System.Drawing.Point(149, 166)
        Me.lblVonBis.Name = "lblVonBis"
        Me.lblVonBis.Size = New System.Drawing.Size(15, 20)
        Me.lblVonBis.TabIndex = 141
        Me.lblVonBis.Text = "-"
        '
        'cmdDelBuchung
        '
        Me.cmdDelBuchung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelBuchung.Image = CType(resources.GetObject("cmdDelBuchung.Image"), System.Drawing.Image)
        Me.cmdDelBuchung.Location = New System.Drawing.Point(158, 189)
        Me.cmdDelBuchung.Name = "cmdDelBuchung"
        Me.cmdDelBuchung.Size = New System.Drawing.Size(148, 36)
        Me.cmdDelBuchung.TabIndex = 138
        Me.cmdDelBuchung.Text = "Buchung löschen"
        Me.cmdDelBuchung.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdDelBuchung.UseVisualStyleBackColor = True
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(3, 189)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(151, 36)
        Me.cmdFind.TabIndex = 45
        Me.cmdFind.Text = "Buchungen filtern"
        Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'lblGesamtSuche
        '
        Me.lblGesamtSuche.AutoSize = True
        Me.lblGesamtSuche.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblGesamtSuche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblGesamtSuche.Location = New System.Drawing.Point(0, 640)
        Me.lblGesamtSuche.MinimumSize = New System.Drawing.Size(300, 0)
        Me.lblGesamtSuche.Name = "lblGesamtSuche"
        Me.lblGesamtSuche.Size = New System.Drawing.Size(300, 16)
        Me.lblGesamtSuche.TabIndex = 45
        Me.lblGesamtSuche.Text = "0 Buchungen vorhanden"
        Me.lblGesamtSuche.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilterBetrieb
        '
        Me.lblFilterBetrieb.AutoSize = True
        Me.lblFilterBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilterBetrieb.Location = New System.Drawing.Point(44, 33)
        Me.lblFilterBetrieb.Name = "lblFilterBetrieb"
        Me.lblFilterBetrieb.Size = New System.Drawing.Size(47, 13)
        Me.lblFilterBetrieb.TabIndex = 44
        Me.lblFilterBetrieb.Text = "Betrieb"
        '
        'lblFilterTaetigkeit
        '
        Me.lblFilterTaetigkeit.AutoSize = True
        Me.lblFilterTaetigkeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilterTaetigkeit.Location = New System.Drawing.Point(206, 77)
        Me.lblFilterTaetigkeit.Name = "lblFilterTaetigkeit"
        Me.lblFilterTaetigkeit.Size = New System.Drawing.Size(57, 13)
        Me.lblFilterTaetigkeit.TabIndex = 42
        Me.lblFilterTaetigkeit.Text = "Tätigkeit"
        '
        'lblFilterMaschine
        '
        Me.lblFilterMaschine.AutoSize = True
        Me.lblFilterMaschine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilterMaschine.Location = New System.Drawing.Point(202, 33)
        Me.lblFilterMaschine.Name = "lblFilterMaschine"
        Me.lblFilterMaschine.Size = New System.Drawing.Size(61, 13)
        Me.lblFilterMaschine.TabIndex = 41
        Me.lblFilterMaschine.Text = "Maschine"
        '
        'lblFilterPerson
        '
        Me.lblFilterPerson.AutoSize = True
        Me.lblFilterPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilterPerson.Location = New System.Drawing.Point(42, 120)
        Me.lblFilterPerson.Name = "lblFilterPerson"
        Me.lblFilterPerson.Size = New System.Drawing.Size(46, 13)
        Me.lblFilterPerson.TabIndex = 40
        Me.lblFilterPerson.Text = "Person"
        '
        'lblfilterMittel
        '
        Me.lblfilterMittel.AutoSize = True
        Me.lblfilterMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblfilterMittel.Location = New System.Drawing.Point(29, 77)
        Me.lblfilterMittel.Name = "lblfilterMittel"
        Me.lblfilterMittel.Size = New System.Drawing.Size(85, 13)
        Me.lblfilterMittel.TabIndex = 39
        Me.lblfilterMittel.Text = "Mittel/Dünger"
        '
        'lblFilterWiesenabschnitt
        '
        Me.lblFilterWiesenabschnitt.AutoSize = True
        Me.lblFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilterWiesenabschnitt.Location = New System.Drawing.Point(184, 120)
        Me.lblFilterWiesenabschnitt.Name = "lblFilterWiesenabschnitt"
        Me.lblFilterWiesenabschnitt.Size = New System.Drawing.Size(101, 13)
        Me.lblFilterWiesenabschnitt.TabIndex = 38
        Me.lblFilterWiesenabschnitt.Text = "Wiesenabschnitt"
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblFilter.Location = New System.Drawing.Point(124, 24)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(46, 18)
        Me.lblFilter.TabIndex = 37
        Me.lblFilter.Text = "Filter"
        '
        'cboFilterPerson
        '
        Me.cboFilterPerson.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterPerson.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterPerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterPerson.DropDownWidth = 200
        Me.cboFilterPerson.FormattingEnabled = True
        Me.cboFilterPerson.Location = New System.Drawing.Point(3, 134)
        Me.cboFilterPerson.Name = "cboFilterPerson"
        Me.cboFilterPerson.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterPerson.TabIndex = 36
        '
        'cboFilterMaschine
        '
        Me.cboFilterMaschine.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterMaschine.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterMaschine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterMaschine.DropDownWidth = 200
        Me.cboFilterMaschine.FormattingEnabled = True
        Me.cboFilterMaschine.Location = New System.Drawing.Point(165, 49)
        Me.cboFilterMaschine.Name = "cboFilterMaschine"
        Me.cboFilterMaschine.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterMaschine.TabIndex = 35
        '
        'cboFilterMittel
        '
        Me.cboFilterMittel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterMittel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterMittel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterMittel.DropDownWidth = 200
        Me.cboFilterMittel.FormattingEnabled = True
        Me.cboFilterMittel.Location = New System.Drawing.Point(3, 93)
        Me.cboFilterMittel.MaxDropDownItems = 20
        Me.cboFilterMittel.Name = "cboFilterMittel"
        Me.cboFilterMittel.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterMittel.TabIndex = 34
        '
        'cboFilterTaetigkeit
        '
        Me.cboFilterTaetigkeit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterTaetigkeit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterTaetigkeit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterTaetigkeit.DropDownWidth = 250
        Me.cboFilterTaetigkeit.FormattingEnabled = True
        Me.cboFilterTaetigkeit.Location = New System.Drawing.Point(165, 92)
        Me.cboFilterTaetigkeit.Name = "cboFilterTaetigkeit"
        Me.cboFilterTaetigkeit.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterTaetigkeit.TabIndex = 33
        '
        'cboFilterBetrieb
        '
        Me.cboFilterBetrieb.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFilterBetrieb.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilterBetrieb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterBetrieb.DropDownWidth = 250
        Me.cboFilterBetrieb.FormattingEnabled = True
        Me.cboFilterBetrieb.Location = New System.Drawing.Point(3, 49)
        Me.cboFilterBetrieb.Name = "cboFilterBetrieb"
        Me.cboFilterBetrieb.Size = New System.Drawing.Size(140, 24)
        Me.cboFilterBetrieb.TabIndex = 32
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(98, 27)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 26
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(205, 164)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(100, 24)
        Me.dtFilterBis.TabIndex = 3
        '
        'dtFilterVon
        '
        Me.dtFilterVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterVon.Location = New System.Drawing.Point(43, 164)
        Me.dtFilterVon.Name = "dtFilterVon"
        Me.dtFilterVon.Size = New System.Drawing.Size(100, 24)
        Me.dtFilterVon.TabIndex = 2
        '
        'grdResults
        '
        Me.grdResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.ContextMenuStrip = Me.contSuchenBuchung
        Me.grdResults.ExtendLastCol = True
        Me.grdResults.Location = New System.Drawing.Point(3, 226)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 1
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(305, 411)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 1
        '
        'contSuchenBuchung
        '
        Me.contSuchenBuchung.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.contSuchenBuchung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem, Me.ToolStripSeparator20, Me.contIndexDel, Me.KeinEinsatzgrundInBuchungToolStripMenuItem, Me.KeineGeräteToolStripMenuItem, Me.ToolStripMenuItem5, Me.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem, Me.KeineFlaecheToolStripMenuItem, Me.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem, Me.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem, Me.inaktiveWAB, Me.ToolStripSeparator21, Me.NurPlanungenAnzeigenToolStripMenuItem, Me.NurBehandlungenAnzeigenToolStripMenuItem, Me.NurArbeitsbuchungenAnzeigenToolStripMenuItem, Me.NurErnteAnzeigenToolStripMenuItem, Me.NurDüngungenAnzeigenToolStripMenuItem, Me.NurDispenserAnzeigenToolStripMenuItem, Me.NurHerbizidbehAnzeigenToolStripMenuItem, Me.ToolStripSeparator32, Me.LetzteAbgabe, Me.ToolStripSeparator23, Me.DoppelteWiesenabschnitteInBuchungToolStripMenuItem, Me.BuchungenMitKonzentration1ToolStripMenuItem, Me.BuchungenMitBienengefährlichenMittelToolStripMenuItem, Me.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem, Me.GlobalgapAktivierenToolStripMenuItem, Me.MehrAls2MaschinenProGAPBuchungToolStripMenuItem, Me.ToolStripSeparator27, Me.ImportBuchungenToolStripMenuItem, Me.ImportBuchungenAbgabeDatumVon, Me.ImportBuchungenToolStripMenuItemVonDatum})
        Me.contSuchenBuchung.Name = "contSuchenBuchung"
        Me.contSuchenBuchung.Size = New System.Drawing.Size(491, 650)
        '
        'AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem
        '
        Me.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem.Name = "AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem"
        Me.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem.Text = "Alle Buchungen des akt. Wirtschaftsjahres anzeigen"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(487, 6)
        '
        'contIndexDel
        '
        Me.contIndexDel.Name = "contIndexDel"
        Me.contIndexDel.Size = New System.Drawing.Size(490, 22)
        Me.contIndexDel.Text = "Ausgewählte Buchung löschen"
        '
        'KeinEinsatzgrundInBuchungToolStripMenuItem
        '
        Me.KeinEinsatzgrundInBuchungToolStripMenuItem.Name = "KeinEinsatzgrundInBuchungToolStripMenuItem"
        Me.KeinEinsatzgrundInBuchungToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.KeinEinsatzgrundInBuchungToolStripMenuItem.Text = "Kein Einsatzgrund in Buchung"
        '
        'KeineGeräteToolStripMenuItem
        '
        Me.KeineGeräteToolStripMenuItem.Name = "KeineGeräteToolStripMenuItem"
        Me.KeineGeräteToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.KeineGeräteToolStripMenuItem.Text = "Keine Geräte in Buchung"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(490, 22)
        Me.ToolStripMenuItem5.Text = "Nur Buchungen mit 0 hl anzeigen"
        '
        'NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem
        '
        Me.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem.Name = "NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem"
        Me.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem.Text = "Nur Buchungen mit 0 m² Herbizidfläche anzeigen"
        '
        'KeineFlaecheToolStripMenuItem
        '
        Me.KeineFlaecheToolStripMenuItem.Name = "KeineFlaecheToolStripMenuItem"
        Me.KeineFlaecheToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.KeineFlaecheToolStripMenuItem.Text = "Nur Buchungen mit 0 m² Fläche anzeigen"
        '
        'NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem
        '
        Me.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem.Name = "NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem"
        Me.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem.Text = "Nur Buchungen mit 0 Mittelmenge in Buchung"
        '
        'MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem
        '
        Me.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem.Name = "MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem"
        Me.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem.Text = "Mehrere Einsatzgründe pro Mittel/Blattdünger"
        '
        'inaktiveWAB
        '
        Me.inaktiveWAB.Name = "inaktiveWAB"
        Me.inaktiveWAB.Size = New System.Drawing.Size(490, 22)
        Me.inaktiveWAB.Text = "Buchungen mit inaktiven WAB"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(487, 6)
        '
        'NurPlanungenAnzeigenToolStripMenuItem
        '
        Me.NurPlanungenAnzeigenToolStripMenuItem.Name = "NurPlanungenAnzeigenToolStripMenuItem"
        Me.NurPlanungenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurPlanungenAnzeigenToolStripMenuItem.Text = "Nur Planungen anzeigen"
        '
        'NurBehandlungenAnzeigenToolStripMenuItem
        '
        Me.NurBehandlungenAnzeigenToolStripMenuItem.Name = "NurBehandlungenAnzeigenToolStripMenuItem"
        Me.NurBehandlungenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurBehandlungenAnzeigenToolStripMenuItem.Text = "Nur Behandlungen anzeigen"
        '
        'NurArbeitsbuchungenAnzeigenToolStripMenuItem
        '
        Me.NurArbeitsbuchungenAnzeigenToolStripMenuItem.Name = "NurArbeitsbuchungenAnzeigenToolStripMenuItem"
        Me.NurArbeitsbuchungenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurArbeitsbuchungenAnzeigenToolStripMenuItem.Text = "Nur Arbeitsbuchungen anzeigen"
        '
        'NurErnteAnzeigenToolStripMenuItem
        '
        Me.NurErnteAnzeigenToolStripMenuItem.Name = "NurErnteAnzeigenToolStripMenuItem"
        Me.NurErnteAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurErnteAnzeigenToolStripMenuItem.Text = "Nur Ernte anzeigen"
        '
        'NurDüngungenAnzeigenToolStripMenuItem
        '
        Me.NurDüngungenAnzeigenToolStripMenuItem.Name = "NurDüngungenAnzeigenToolStripMenuItem"
        Me.NurDüngungenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurDüngungenAnzeigenToolStripMenuItem.Text = "Nur Düngungen anzeigen"
        '
        'NurDispenserAnzeigenToolStripMenuItem
        '
        Me.NurDispenserAnzeigenToolStripMenuItem.Name = "NurDispenserAnzeigenToolStripMenuItem"
        Me.NurDispenserAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurDispenserAnzeigenToolStripMenuItem.Text = "Nur Dispenser anzeigen"
        '
        'NurHerbizidbehAnzeigenToolStripMenuItem
        '
        Me.NurHerbizidbehAnzeigenToolStripMenuItem.Name = "NurHerbizidbehAnzeigenToolStripMenuItem"
        Me.NurHerbizidbehAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.NurHerbizidbehAnzeigenToolStripMenuItem.Text = "Nur Herbizidbeh. anzeigen"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(487, 6)
        '
        'LetzteAbgabe
        '
        Me.LetzteAbgabe.Name = "LetzteAbgabe"
        Me.LetzteAbgabe.Size = New System.Drawing.Size(490, 22)
        Me.LetzteAbgabe.Text = "Alle Buchungen seit Abgabe anzeigen"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(487, 6)
        '
        'DoppelteWiesenabschnitteInBuchungToolStripMenuItem
        '
        Me.DoppelteWiesenabschnitteInBuchungToolStripMenuItem.Name = "DoppelteWiesenabschnitteInBuchungToolStripMenuItem"
        Me.DoppelteWiesenabschnitteInBuchungToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.DoppelteWiesenabschnitteInBuchungToolStripMenuItem.Text = "Doppelte Wiesenabschnitte in Buchung"
        '
        'BuchungenMitKonzentration1ToolStripMenuItem
        '
        Me.BuchungenMitKonzentration1ToolStripMenuItem.Name = "BuchungenMitKonzentration1ToolStripMenuItem"
        Me.BuchungenMitKonzentration1ToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.BuchungenMitKonzentration1ToolStripMenuItem.Text = "Buchungen mit Konzentration > 1"
        '
        'BuchungenMitBienengefährlichenMittelToolStripMenuItem
        '
        Me.BuchungenMitBienengefährlichenMittelToolStripMenuItem.Name = "BuchungenMitBienengefährlichenMittelToolStripMenuItem"
        Me.BuchungenMitBienengefährlichenMittelToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.BuchungenMitBienengefährlichenMittelToolStripMenuItem.Text = "Buchungen mit bienengefährlichen Mittel"
        '
        'BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem
        '
        Me.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem.Name = "BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem"
        Me.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem.Text = "Buchungen mit Flächenabweichungen zu den Stammdaten"
        '
        'GlobalgapAktivierenToolStripMenuItem
        '
        Me.GlobalgapAktivierenToolStripMenuItem.Name = "GlobalgapAktivierenToolStripMenuItem"
        Me.GlobalgapAktivierenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.GlobalgapAktivierenToolStripMenuItem.Text = "Gap für Agriosbuchungen aktivieren"
        '
        'MehrAls2MaschinenProGAPBuchungToolStripMenuItem
        '
        Me.MehrAls2MaschinenProGAPBuchungToolStripMenuItem.Name = "MehrAls2MaschinenProGAPBuchungToolStripMenuItem"
        Me.MehrAls2MaschinenProGAPBuchungToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.MehrAls2MaschinenProGAPBuchungToolStripMenuItem.Text = "Mehr als 2 Maschinen pro GAP Buchung"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(487, 6)
        '
        'ImportBuchungenToolStripMenuItem
        '
        Me.ImportBuchungenToolStripMenuItem.Name = "ImportBuchungenToolStripMenuItem"
        Me.ImportBuchungenToolStripMenuItem.Size = New System.Drawing.Size(490, 22)
        Me.ImportBuchungenToolStripMenuItem.Text = "Import Buchungen/Erntebeginne weitere Abgabe"
        '
        'ImportBuchungenAbgabeDatumVon
        '
        Me.ImportBuchungenAbgabeDatumVon.Name = "ImportBuchungenAbgabeDatumVon"
        Me.ImportBuchungenAbgabeDatumVon.Size = New System.Drawing.Size(490, 22)
        Me.ImportBuchungenAbgabeDatumVon.Text = "Import Buchungen/Erntebeginne weitere Abgabe VonDatum"
        '
        'ImportBuchungenToolStripMenuItemVonDatum
        '
        Me.ImportBuchungenToolStripMenuItemVonDatum.Name = "ImportBuchungenToolStripMenuItemVonDatum"
        Me.ImportBuchungenToolStripMenuItemVonDatum.Size = New System.Drawing.Size(490, 22)
        Me.ImportBuchungenToolStripMenuItemVonDatum.Text = "Import Buchungen VonDatum (VonDatum Ermittelungstartdate)"
        '
        'lblGesamtKostennum
        '
        Me.lblGesamtKostennum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGesamtKostennum.AutoSize = True
        Me.lblGesamtKostennum.BackColor = System.Drawing.Color.Transparent
        Me.lblGesamtKostennum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblGesamtKostennum.Location = New System.Drawing.Point(567, 10)
        Me.lblGesamtKostennum.MinimumSize = New System.Drawing.Size(80, 0)
        Me.lblGesamtKostennum.Name = "lblGesamtKostennum"
        Me.lblGesamtKostennum.Size = New System.Drawing.Size(80, 16)
        Me.lblGesamtKostennum.TabIndex = 65
        Me.lblGesamtKostennum.Text = "0,00"
        Me.lblGesamtKostennum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblgesamtKosten
        '
        Me.lblgesamtKosten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblgesamtKosten.AutoSize = True
        Me.lblgesamtKosten.BackColor = System.Drawing.Color.Transparent
        Me.lblgesamtKosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblgesamtKosten.Location = New System.Drawing.Point(478, 10)
        Me.lblgesamtKosten.Name = "lblgesamtKosten"
        Me.lblgesamtKosten.Size = New System.Drawing.Size(95, 16)
        Me.lblgesamtKosten.TabIndex = 64
        Me.lblgesamtKosten.Text = "Ges. Kosten:"
        '
        'lblMinus
        '
        Me.lblMinus.AutoSize = True
        Me.lblMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblMinus.Location = New System.Drawing.Point(434, 27)
        Me.lblMinus.Name = "lblMinus"
        Me.lblMinus.Size = New System.Drawing.Size(20, 25)
        Me.lblMinus.TabIndex = 39
        Me.lblMinus.Text = "-"
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.grdWiesen)
        Me.panMain.Controls.Add(Me.lblGesamthlKonz)
        Me.panMain.Controls.Add(Me.lblgesamtKosten)
        Me.panMain.Controls.Add(Me.lblGesamtKostennum)
        Me.panMain.Controls.Add(Me.lblsummaterialnr)
        Me.panMain.Controls.Add(Me.lblsummittelnr)
        Me.panMain.Controls.Add(Me.lblsummaschinennr)
        Me.panMain.Controls.Add(Me.lblSumPersonennr)
        Me.panMain.Controls.Add(Me.docVermerk)
        Me.panMain.Controls.Add(Me.cmdNeuberechnungHl)
        Me.panMain.Controls.Add(Me.chkHl)
        Me.panMain.Controls.Add(Me.cmdAddMittelMaterial)
        Me.panMain.Controls.Add(Me.lblGesamtherbizidFlaeche)
        Me.panMain.Controls.Add(Me.cmdStandardPEMA)
        Me.panMain.Controls.Add(Me.lblGesamtFlaeche)
        Me.panMain.Controls.Add(Me.lblHl)
        Me.panMain.Controls.Add(Me.cmdShowDiaMittelMaterial)
        Me.panMain.Controls.Add(Me.cmdShowDiapersMasch)
        Me.panMain.Controls.Add(Me.lblGesamthl)
        Me.panMain.Controls.Add(Me.docMaterial)
        Me.panMain.Controls.Add(Me.docPersonen)
        Me.panMain.Location = New System.Drawing.Point(312, 61)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(762, 595)
        Me.panMain.TabIndex = 40
        '
        'grdWiesen
        '
        Me.grdWiesen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ContextMenuStrip = Me.ctxWiesen
        Me.grdWiesen.ExtendLastCol = True
        Me.grdWiesen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesen.Location = New System.Drawing.Point(1, 111)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdWiesen.Size = New System.Drawing.Size(761, 192)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 156
        Me.grdWiesen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'lblGesamthlKonz
        '
        Me.lblGesamthlKonz.AutoSize = True
        Me.lblGesamthlKonz.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamthlKonz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamthlKonz.Location = New System.Drawing.Point(500, 310)
        Me.lblGesamthlKonz.MinimumSize = New System.Drawing.Size(68, 18)
        Me.lblGesamthlKonz.Name = "lblGesamthlKonz"
        Me.lblGesamthlKonz.Size = New System.Drawing.Size(68, 18)
        Me.lblGesamthlKonz.TabIndex = 157
        Me.lblGesamthlKonz.Text = "0,00"
        Me.lblGesamthlKonz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblGesamthlKonz.Visible = False
        '
        'lblsummaterialnr
        '
        Me.lblsummaterialnr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblsummaterialnr.AutoSize = True
        Me.lblsummaterialnr.Location = New System.Drawing.Point(729, 10)
        Me.lblsummaterialnr.Name = "lblsummaterialnr"
        Me.lblsummaterialnr.Size = New System.Drawing.Size(27, 16)
        Me.lblsummaterialnr.TabIndex = 154
        Me.lblsummaterialnr.Text = "Ma"
        Me.lblsummaterialnr.Visible = False
        '
        'lblsummittelnr
        '
        Me.lblsummittelnr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblsummittelnr.AutoSize = True
        Me.lblsummittelnr.Location = New System.Drawing.Point(701, 10)
        Me.lblsummittelnr.Name = "lblsummittelnr"
        Me.lblsummittelnr.Size = New System.Drawing.Size(22, 16)
        Me.lblsummittelnr.TabIndex = 153
        Me.lblsummittelnr.Text = "Mi"
        Me.lblsummittelnr.Visible = False
        '
        'lblsummaschinennr
        '
        Me.lblsummaschinennr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblsummaschinennr.AutoSize = True
        Me.lblsummaschinennr.Location = New System.Drawing.Point(676, 10)
        Me.lblsummaschinennr.Name = "lblsummaschinennr"
        Me.lblsummaschinennr.Size = New System.Drawing.Size(19, 16)
        Me.lblsummaschinennr.TabIndex = 152
        Me.lblsummaschinennr.Text = "M"
        Me.lblsummaschinennr.Visible = False
        '
        'lblSumPersonennr
        '
        Me.lblSumPersonennr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSumPersonennr.AutoSize = True
        Me.lblSumPersonennr.Location = New System.Drawing.Point(653, 10)
        Me.lblSumPersonennr.Name = "lblSumPersonennr"
        Me.lblSumPersonennr.Size = New System.Drawing.Size(17, 16)
        Me.lblSumPersonennr.TabIndex = 151
        Me.lblSumPersonennr.Text = "P"
        Me.lblSumPersonennr.Visible = False
        '
        'docVermerk
        '
        Me.docVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.docVermerk.Controls.Add(Me.tabAllgemein)
        Me.docVermerk.Controls.Add(Me.tabSprühvermerk)
        Me.docVermerk.Controls.Add(Me.tabVermerk)
        Me.docVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docVermerk.Location = New System.Drawing.Point(3, 3)
        Me.docVermerk.Name = "docVermerk"
        Me.docVermerk.Size = New System.Drawing.Size(759, 108)
        Me.docVermerk.TabIndex = 155
        Me.docVermerk.TabsSpacing = 5
        Me.docVermerk.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.docVermerk.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.docVermerk.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tabAllgemein
        '
        Me.tabAllgemein.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabAllgemein.Controls.Add(Me.cmdAutoHl)
        Me.tabAllgemein.Controls.Add(Me.lblVegetation)
        Me.tabAllgemein.Controls.Add(Me.cboVegetation)
        Me.tabAllgemein.Controls.Add(Me.cmdStandardhlha)
        Me.tabAllgemein.Controls.Add(Me.chkGap)
        Me.tabAllgemein.Controls.Add(Me.lblKonzentration)
        Me.tabAllgemein.Controls.Add(Me.cboKonzentration)
        Me.tabAllgemein.Controls.Add(Me.cboBuchungsart)
        Me.tabAllgemein.Controls.Add(Me.dtBuchungsDatum)
        Me.tabAllgemein.Controls.Add(Me.lblBuchnungsDatum)
        Me.tabAllgemein.Controls.Add(Me.dtBuchungsUhrzeit)
        Me.tabAllgemein.Controls.Add(Me.cmdShowDiaWiesen)
        Me.tabAllgemein.Controls.Add(Me.cboWitterung)
        Me.tabAllgemein.Controls.Add(Me.lblWitterung)
        Me.tabAllgemein.Controls.Add(Me.lblAusbringung)
        Me.tabAllgemein.Controls.Add(Me.cboAusbringung)
        Me.tabAllgemein.Controls.Add(Me.lblBuchungsart)
        Me.tabAllgemein.Location = New System.Drawing.Point(1, 26)
        Me.tabAllgemein.Name = "tabAllgemein"
        Me.tabAllgemein.Size = New System.Drawing.Size(757, 81)
        Me.tabAllgemein.TabIndex = 0
        Me.tabAllgemein.Text = "Allgemein"
        Me.tabAllgemein.Visible = False
        '
        'cmdAutoHl
        '
        Me.cmdAutoHl.BackColor = System.Drawing.Color.Bisque
        Me.cmdAutoHl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdAutoHl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAutoHl.Location = New System.Drawing.Point(390, 57)
        Me.cmdAutoHl.Name = "cmdAutoHl"
        Me.cmdAutoHl.Size = New System.Drawing.Size(60, 25)
        Me.cmdAutoHl.TabIndex = 160
        Me.cmdAutoHl.Text = "15hl"
        Me.cmdAutoHl.UseVisualStyleBackColor = False
        Me.cmdAutoHl.Visible = False
        '
        'lblVegetation
        '
        Me.lblVegetation.AutoSize = True
        Me.lblVegetation.BackColor = System.Drawing.Color.Transparent
        Me.lblVegetation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVegetation.Location = New System.Drawing.Point(225, 32)
        Me.lblVegetation.Name = "lblVegetation"
        Me.lblVegetation.Size = New System.Drawing.Size(76, 16)
        Me.lblVegetation.TabIndex = 159
        Me.lblVegetation.Text = "Vegetation:"
        '
        'cboVegetation
        '
        Me.cboVegetation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVegetation.DropDownWidth = 400
        Me.cboVegetation.FormattingEnabled = True
        Me.cboVegetation.Location = New System.Drawing.Point(322, 29)
        Me.cboVegetation.MaxDropDownItems = 20
        Me.cboVegetation.Name = "cboVegetation"
        Me.cboVegetation.Size = New System.Drawing.Size(58, 24)
        Me.cboVegetation.TabIndex = 158
        '
        'cmdStandardhlha
        '
        Me.cmdStandardhlha.BackColor = System.Drawing.Color.Bisque
        Me.cmdStandardhlha.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdStandardhlha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdStandardhlha.Location = New System.Drawing.Point(212, 57)
        Me.cmdStandardhlha.Name = "cmdStandardhlha"
        Me.cmdStandardhlha.Size = New System.Drawing.Size(172, 25)
        Me.cmdStandardhlha.TabIndex = 157
        Me.cmdStandardhlha.Text = "hl/Ha festlegen"
        Me.cmdStandardhlha.UseVisualStyleBackColor = False
        '
        'chkGap
        '
        Me.chkGap.AutoSize = True
        Me.chkGap.BackColor = System.Drawing.Color.Transparent
        Me.chkGap.Location = New System.Drawing.Point(282, 1)
        Me.chkGap.Name = "chkGap"
        Me.chkGap.Size = New System.Drawing.Size(102, 20)
        Me.chkGap.TabIndex = 151
        Me.chkGap.Text = "GlobalGap"
        Me.chkGap.UseVisualStyleBackColor = False
        '
        'lblKonzentration
        '
        Me.lblKonzentration.AutoSize = True
        Me.lblKonzentration.BackColor = System.Drawing.Color.Transparent
        Me.lblKonzentration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKonzentration.Location = New System.Drawing.Point(3, 32)
        Me.lblKonzentration.Name = "lblKonzentration"
        Me.lblKonzentration.Size = New System.Drawing.Size(91, 16)
        Me.lblKonzentration.TabIndex = 150
        Me.lblKonzentration.Text = "Konzentration:"
        '
        'cboKonzentration
        '
        Me.cboKonzentration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKonzentration.DropDownWidth = 50
        Me.cboKonzentration.FormattingEnabled = True
        Me.cboKonzentration.Location = New System.Drawing.Point(111, 29)
        Me.cboKonzentration.MaxDropDownItems = 20
        Me.cboKonzentration.Name = "cboKonzentration"
        Me.cboKonzentration.Size = New System.Drawing.Size(58, 24)
        Me.cboKonzentration.TabIndex = 146
        '
        'cboBuchungsart
        '
        Me.cboBuchungsart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBuchungsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cboBuchungsart.FormattingEnabled = True
        Me.cboBuchungsart.Location = New System.Drawing.Point(581, 1)
        Me.cboBuchungsart.Name = "cboBuchungsart"
        Me.cboBuchungsart.Size = New System.Drawing.Size(173, 24)
        Me.cboBuchungsart.TabIndex = 69
        '
        'dtBuchungsDatum
        '
        Me.dtBuchungsDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtBuchungsDatum.Location = New System.Drawing.Point(111, 3)
        Me.dtBuchungsDatum.Name = "dtBuchungsDatum"
        Me.dtBuchungsDatum.Size = New System.Drawing.Size(95, 22)
        Me.dtBuchungsDatum.TabIndex = 49
        '
        'lblBuchnungsDatum
        '
        Me.lblBuchnungsDatum.AutoSize = True
        Me.lblBuchnungsDatum.BackColor = System.Drawing.Color.Transparent
        Me.lblBuchnungsDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchnungsDatum.Location = New System.Drawing.Point(3, 6)
        Me.lblBuchnungsDatum.Name = "lblBuchnungsDatum"
        Me.lblBuchnungsDatum.Size = New System.Drawing.Size(107, 16)
        Me.lblBuchnungsDatum.TabIndex = 50
        Me.lblBuchnungsDatum.Text = "Buchungsdatum:"
        '
        'dtBuchungsUhrzeit
        '
        Me.dtBuchungsUhrzeit.CustomFormat = "HH:mm"
        Me.dtBuchungsUhrzeit.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtBuchungsUhrzeit.Location = New System.Drawing.Point(212, 3)
        Me.dtBuchungsUhrzeit.Name = "dtBuchungsUhrzeit"
        Me.dtBuchungsUhrzeit.ShowUpDown = True
        Me.dtBuchungsUhrzeit.Size = New System.Drawing.Size(64, 22)
        Me.dtBuchungsUhrzeit.TabIndex = 51
        '
        'cmdShowDiaWiesen
        '
        Me.cmdShowDiaWiesen.BackColor = System.Drawing.Color.Bisque
        Me.cmdShowDiaWiesen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdShowDiaWiesen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiaWiesen.Location = New System.Drawing.Point(-1, 56)
        Me.cmdShowDiaWiesen.Name = "cmdShowDiaWiesen"
        Me.cmdShowDiaWiesen.Size = New System.Drawing.Size(207, 25)
        Me.cmdShowDiaWiesen.TabIndex = 68
        Me.cmdShowDiaWiesen.Text = "Wiesenauswahlfenster öffnen"
        Me.cmdShowDiaWiesen.UseVisualStyleBackColor = False
        '
        'cboWitterung
        '
        Me.cboWitterung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWitterung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWitterung.DropDownWidth = 190
        Me.cboWitterung.FormattingEnabled = True
        Me.cboWitterung.Location = New System.Drawing.Point(581, 56)
        Me.cboWitterung.Name = "cboWitterung"
        Me.cboWitterung.Size = New System.Drawing.Size(173, 24)
        Me.cboWitterung.TabIndex = 53
        '
        'lblWitterung
        '
        Me.lblWitterung.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblWitterung.AutoSize = True
        Me.lblWitterung.BackColor = System.Drawing.Color.Transparent
        Me.lblWitterung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWitterung.Location = New System.Drawing.Point(478, 57)
        Me.lblWitterung.Name = "lblWitterung"
        Me.lblWitterung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWitterung.Size = New System.Drawing.Size(67, 16)
        Me.lblWitterung.TabIndex = 52
        Me.lblWitterung.Text = "Witterung:"
        '
        'lblAusbringung
        '
        Me.lblAusbringung.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblAusbringung.AutoSize = True
        Me.lblAusbringung.BackColor = System.Drawing.Color.Transparent
        Me.lblAusbringung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAusbringung.Location = New System.Drawing.Point(478, 27)
        Me.lblAusbringung.Name = "lblAusbringung"
        Me.lblAusbringung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAusbringung.Size = New System.Drawing.Size(86, 16)
        Me.lblAusbringung.TabIndex = 54
        Me.lblAusbringung.Text = "Ausbringung:"
        '
        'cboAusbringung
        '
        Me.cboAusbringung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAusbringung.DropDownHeight = 175
        Me.cboAusbringung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAusbringung.FormattingEnabled = True
        Me.cboAusbringung.IntegralHeight = False
        Me.cboAusbringung.Location = New System.Drawing.Point(581, 29)
        Me.cboAusbringung.Name = "cboAusbringung"
        Me.cboAusbringung.Size = New System.Drawing.Size(173, 24)
        Me.cboAusbringung.TabIndex = 55
        '
        'lblBuchungsart
        '
        Me.lblBuchungsart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblBuchungsart.AutoSize = True
        Me.lblBuchungsart.BackColor = System.Drawing.Color.Transparent
        Me.lblBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchungsart.Location = New System.Drawing.Point(478, 0)
        Me.lblBuchungsart.Name = "lblBuchungsart"
        Me.lblBuchungsart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBuchungsart.Size = New System.Drawing.Size(97, 16)
        Me.lblBuchungsart.TabIndex = 70
        Me.lblBuchungsart.Text = "Buchungsart:"
        '
        'tabSprühvermerk
        '
        Me.tabSprühvermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabSprühvermerk.Controls.Add(Me.txtSpritzVermerk)
        Me.tabSprühvermerk.Location = New System.Drawing.Point(1, 26)
        Me.tabSprühvermerk.Name = "tabSprühvermerk"
        Me.tabSprühvermerk.Size = New System.Drawing.Size(757, 81)
        Me.tabSprühvermerk.TabIndex = 2
        Me.tabSprühvermerk.Text = "Sprühvermerk"
        '
        'txtSpritzVermerk
        '
        Me.txtSpritzVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSpritzVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpritzVermerk.Location = New System.Drawing.Point(3, 5)
        Me.txtSpritzVermerk.MaxLength = 100
        Me.txtSpritzVermerk.Multiline = True
        Me.txtSpritzVermerk.Name = "txtSpritzVermerk"
        Me.txtSpritzVermerk.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSpritzVermerk.Size = New System.Drawing.Size(656, 71)
        Me.txtSpritzVermerk.TabIndex = 59
        '
        'tabVermerk
        '
        Me.tabVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabVermerk.Controls.Add(Me.txtVermerk)
        Me.tabVermerk.Location = New System.Drawing.Point(1, 26)
        Me.tabVermerk.Name = "tabVermerk"
        Me.tabVermerk.Size = New System.Drawing.Size(757, 81)
        Me.tabVermerk.TabIndex = 1
        Me.tabVermerk.Text = "Vermerk"
        '
        'txtVermerk
        '
        Me.txtVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVermerk.ContextMenuStrip = Me.conVermerk
        Me.txtVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVermerk.Location = New System.Drawing.Point(3, 5)
        Me.txtVermerk.MaxLength = 750
        Me.txtVermerk.Multiline = True
        Me.txtVermerk.Name = "txtVermerk"
        Me.txtVermerk.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVermerk.Size = New System.Drawing.Size(656, 71)
        Me.txtVermerk.TabIndex = 57
        '
        'conVermerk
        '
        Me.conVermerk.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblVermerkCon, Me.ToolStripSeparator19, Me.cboVermerk})
        Me.conVermerk.Name = "conVermerk"
        Me.conVermerk.Size = New System.Drawing.Size(286, 63)
        '
        'lblVermerkCon
        '
        Me.lblVermerkCon.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblVermerkCon.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblVermerkCon.Name = "lblVermerkCon"
        Me.lblVermerkCon.Size = New System.Drawing.Size(285, 22)
        Me.lblVermerkCon.Text = "Vermerkvorlage"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(282, 6)
        '
        'cboVermerk
        '
        Me.cboVermerk.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cboVermerk.Name = "cboVermerk"
        Me.cboVermerk.Size = New System.Drawing.Size(225, 27)
        '
        'cmdNeuberechnungHl
        '
        Me.cmdNeuberechnungHl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNeuberechnungHl.BackColor = System.Drawing.Color.Bisque
        Me.cmdNeuberechnungHl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdNeuberechnungHl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdNeuberechnungHl.Location = New System.Drawing.Point(546, 437)
        Me.cmdNeuberechnungHl.Name = "cmdNeuberechnungHl"
        Me.cmdNeuberechnungHl.Size = New System.Drawing.Size(101, 27)
        Me.cmdNeuberechnungHl.TabIndex = 150
        Me.cmdNeuberechnungHl.Text = "Neuberech./Hl"
        Me.cmdNeuberechnungHl.UseVisualStyleBackColor = False
        '
        'chkHl
        '
        Me.chkHl.AutoSize = True
        Me.chkHl.BackColor = System.Drawing.Color.Transparent
        Me.chkHl.Location = New System.Drawing.Point(362, 437)
        Me.chkHl.Name = "chkHl"
        Me.chkHl.Size = New System.Drawing.Size(55, 20)
        Me.chkHl.TabIndex = 2
        Me.chkHl.Text = "M./hl"
        Me.chkHl.UseVisualStyleBackColor = False
        '
        'cmdAddMittelMaterial
        '
        Me.cmdAddMittelMaterial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMittelMaterial.Image = CType(resources.GetObject("cmdAddMittelMaterial.Image"), System.Drawing.Image)
        Me.cmdAddMittelMaterial.Location = New System.Drawing.Point(656, 437)
        Me.cmdAddMittelMaterial.Name = "cmdAddMittelMaterial"
        Me.cmdAddMittelMaterial.Size = New System.Drawing.Size(47, 27)
        Me.cmdAddMittelMaterial.TabIndex = 148
        Me.cmdAddMittelMaterial.UseVisualStyleBackColor = True
        '
        'lblGesamtherbizidFlaeche
        '
        Me.lblGesamtherbizidFlaeche.AutoSize = True
        Me.lblGesamtherbizidFlaeche.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamtherbizidFlaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtherbizidFlaeche.Location = New System.Drawing.Point(344, 310)
        Me.lblGesamtherbizidFlaeche.MinimumSize = New System.Drawing.Size(80, 0)
        Me.lblGesamtherbizidFlaeche.Name = "lblGesamtherbizidFlaeche"
        Me.lblGesamtherbizidFlaeche.Size = New System.Drawing.Size(80, 18)
        Me.lblGesamtherbizidFlaeche.TabIndex = 74
        Me.lblGesamtherbizidFlaeche.Text = "0,00"
        Me.lblGesamtherbizidFlaeche.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdStandardPEMA
        '
        Me.cmdStandardPEMA.BackColor = System.Drawing.Color.Bisque
        Me.cmdStandardPEMA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdStandardPEMA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdStandardPEMA.Location = New System.Drawing.Point(430, 307)
        Me.cmdStandardPEMA.Name = "cmdStandardPEMA"
        Me.cmdStandardPEMA.Size = New System.Drawing.Size(69, 25)
        Me.cmdStandardPEMA.TabIndex = 67
        Me.cmdStandardPEMA.Text = "Standard"
        Me.cmdStandardPEMA.UseVisualStyleBackColor = False
        '
        'lblGesamtFlaeche
        '
        Me.lblGesamtFlaeche.AutoSize = True
        Me.lblGesamtFlaeche.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamtFlaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtFlaeche.Location = New System.Drawing.Point(253, 310)
        Me.lblGesamtFlaeche.MinimumSize = New System.Drawing.Size(80, 0)
        Me.lblGesamtFlaeche.Name = "lblGesamtFlaeche"
        Me.lblGesamtFlaeche.Size = New System.Drawing.Size(80, 18)
        Me.lblGesamtFlaeche.TabIndex = 72
        Me.lblGesamtFlaeche.Text = "0,00"
        Me.lblGesamtFlaeche.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHl
        '
        Me.lblHl.AutoSize = True
        Me.lblHl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHl.Location = New System.Drawing.Point(643, 310)
        Me.lblHl.Name = "lblHl"
        Me.lblHl.Size = New System.Drawing.Size(21, 18)
        Me.lblHl.TabIndex = 71
        Me.lblHl.Text = "hl"
        '
        'cmdShowDiaMittelMaterial
        '
        Me.cmdShowDiaMittelMaterial.BackColor = System.Drawing.Color.Bisque
        Me.cmdShowDiaMittelMaterial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdShowDiaMittelMaterial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiaMittelMaterial.Location = New System.Drawing.Point(175, 437)
        Me.cmdShowDiaMittelMaterial.Name = "cmdShowDiaMittelMaterial"
        Me.cmdShowDiaMittelMaterial.Size = New System.Drawing.Size(181, 27)
        Me.cmdShowDiaMittelMaterial.TabIndex = 67
        Me.cmdShowDiaMittelMaterial.Text = "Auswahlfenster"
        Me.cmdShowDiaMittelMaterial.UseVisualStyleBackColor = False
        '
        'cmdShowDiapersMasch
        '
        Me.cmdShowDiapersMasch.BackColor = System.Drawing.Color.Bisque
        Me.cmdShowDiapersMasch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdShowDiapersMasch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiapersMasch.Location = New System.Drawing.Point(158, 307)
        Me.cmdShowDiapersMasch.Name = "cmdShowDiapersMasch"
        Me.cmdShowDiapersMasch.Size = New System.Drawing.Size(82, 25)
        Me.cmdShowDiapersMasch.TabIndex = 66
        Me.cmdShowDiapersMasch.Text = "Auswahl"
        Me.cmdShowDiapersMasch.UseVisualStyleBackColor = False
        '
        'lblGesamthl
        '
        Me.lblGesamthl.AutoSize = True
        Me.lblGesamthl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamthl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamthl.Location = New System.Drawing.Point(572, 310)
        Me.lblGesamthl.MinimumSize = New System.Drawing.Size(70, 0)
        Me.lblGesamthl.Name = "lblGesamthl"
        Me.lblGesamthl.Size = New System.Drawing.Size(70, 18)
        Me.lblGesamthl.TabIndex = 63
        Me.lblGesamthl.Text = "0,00"
        Me.lblGesamthl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'docMaterial
        '
        Me.docMaterial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.docMaterial.Controls.Add(Me.tabMittel)
        Me.docMaterial.Controls.Add(Me.tabMaterial)
        Me.docMaterial.Location = New System.Drawing.Point(0, 440)
        Me.docMaterial.Name = "docMaterial"
        Me.docMaterial.SelectedIndex = 1
        Me.docMaterial.Size = New System.Drawing.Size(762, 152)
        Me.docMaterial.TabIndex = 61
        Me.docMaterial.TabsSpacing = -1
        Me.docMaterial.TabStyle = C1.Win.C1Command.TabStyleEnum.Classic
        Me.docMaterial.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
        Me.docMaterial.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Black
        '
        'tabMittel
        '
        Me.tabMittel.ContextMenuStrip = Me.ctxMittel
        Me.tabMittel.Controls.Add(Me.grdMittel)
        Me.tabMittel.Location = New System.Drawing.Point(2, 27)
        Me.tabMittel.Name = "tabMittel"
        Me.tabMittel.Size = New System.Drawing.Size(756, 121)
        Me.tabMittel.TabIndex = 0
        Me.tabMittel.Text = "Mittel/Dünger"
        '
        'ctxMittel
        '
        Me.ctxMittel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxMittel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMittelcon, Me.ToolStripSeparator18, Me.LoadStandardMittel, Me.conCboMittelStandard, Me.ToolStripSeparator13, Me.SaveStandardMittel, Me.ToolStripSeparator3, Me.DelStandardMittel, Me.ToolStripSeparator14, Me.DelTabelMittel, Me.AddRowMittel, Me.tsNeuberechnungHl, Me.tsNeuberechnungMenge})
        Me.ctxMittel.Name = "ctxMittel"
        Me.ctxMittel.Size = New System.Drawing.Size(279, 235)
        '
        'lblMittelcon
        '
        Me.lblMittelcon.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblMittelcon.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblMittelcon.Name = "lblMittelcon"
        Me.lblMittelcon.Size = New System.Drawing.Size(278, 22)
        Me.lblMittelcon.Text = "Menü Mittel/Dünger"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(275, 6)
        '
        'LoadStandardMittel
        '
        Me.LoadStandardMittel.Name = "LoadStandardMittel"
        Me.LoadStandardMittel.Size = New System.Drawing.Size(278, 22)
        Me.LoadStandardMittel.Text = "Standard laden"
        '
        'conCboMittelStandard
        '
        Me.conCboMittelStandard.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.conCboMittelStandard.Name = "conCboMittelStandard"
        Me.conCboMittelStandard.Size = New System.Drawing.Size(200, 27)
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(275, 6)
        '
        'SaveStandardMittel
        '
        Me.SaveStandardMittel.Name = "SaveStandardMittel"
        Me.SaveStandardMittel.Size = New System.Drawing.Size(278, 22)
        Me.SaveStandardMittel.Text = "Als Standard speichern"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(275, 6)
        '
        'DelStandardMittel
        '
        Me.DelStandardMittel.Name = "DelStandardMittel"
        Me.DelStandardMittel.Size = New System.Drawing.Size(278, 22)
        Me.DelStandardMittel.Text = "Standard löschen"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(275, 6)
        '
        'DelTabelMittel
        '
        Me.DelTabelMittel.Name = "DelTabelMittel"
        Me.DelTabelMittel.Size = New System.Drawing.Size(278, 22)
        Me.DelTabelMittel.Text = "Tabelle leeren"
        '
        'AddRowMittel
        '
        Me.AddRowMittel.Name = "AddRowMittel"
        Me.AddRowMittel.Size = New System.Drawing.Size(278, 22)
        Me.AddRowMittel.Text = "Leere Zeile einfügen"
        '
        'tsNeuberechnungHl
        '
        Me.tsNeuberechnungHl.Name = "tsNeuberechnungHl"
        Me.tsNeuberechnungHl.Size = New System.Drawing.Size(278, 22)
        Me.tsNeuberechnungHl.Text = "Neuberechnung nach Menge/hl"
        '
        'tsNeuberechnungMenge
        '
        Me.tsNeuberechnungMenge.Name = "tsNeuberechnungMenge"
        Me.tsNeuberechnungMenge.Size = New System.Drawing.Size(278, 22)
        Me.tsNeuberechnungMenge.Text = "Neuberechnung nach Menge"
        '
        'grdMittel
        '
        Me.grdMittel.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdMittel.AutoSearchDelay = 2.0R
        Me.grdMittel.ColumnInfo = resources.GetString("grdMittel.ColumnInfo")
        Me.grdMittel.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMittel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMittel.ExtendLastCol = True
        Me.grdMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.grdMittel.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMittel.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMittel.Location = New System.Drawing.Point(0, 0)
        Me.grdMittel.Name = "grdMittel"
        Me.grdMittel.Rows.Count = 1
        Me.grdMittel.Rows.DefaultSize = 19
        Me.grdMittel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdMittel.Size = New System.Drawing.Size(756, 121)
        Me.grdMittel.StyleInfo = resources.GetString("grdMittel.StyleInfo")
        Me.grdMittel.TabIndex = 14
        Me.grdMittel.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabMaterial
        '
        Me.tabMaterial.ContextMenuStrip = Me.ctxMaterial
        Me.tabMaterial.Controls.Add(Me.grdMaterial)
        Me.tabMaterial.Location = New System.Drawing.Point(2, 27)
        Me.tabMaterial.Name = "tabMaterial"
        Me.tabMaterial.Size = New System.Drawing.Size(756, 121)
        Me.tabMaterial.TabIndex = 1
        Me.tabMaterial.Text = "Material"
        '
        'ctxMaterial
        '
        Me.ctxMaterial.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxMaterial.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripSeparator5, Me.LoadStandardMaterial, Me.conCboMaterialStandard, Me.SaveStandardMaterial, Me.ToolStripSeparator4, Me.DelTableMaterial, Me.AddRowMaterial})
        Me.ctxMaterial.Name = "ctxMaterial"
        Me.ctxMaterial.Size = New System.Drawing.Size(261, 154)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStripMenuItem3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(260, 22)
        Me.ToolStripMenuItem3.Text = "Menü Material"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(257, 6)
        '
        'LoadStandardMaterial
        '
        Me.LoadStandardMaterial.Name = "LoadStandardMaterial"
        Me.LoadStandardMaterial.Size = New System.Drawing.Size(260, 22)
        Me.LoadStandardMaterial.Text = "Standard laden"
        '
        'conCboMaterialStandard
        '
        Me.conCboMaterialStandard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conCboMaterialStandard.Name = "conCboMaterialStandard"
        Me.conCboMaterialStandard.Size = New System.Drawing.Size(200, 24)
        '
        'SaveStandardMaterial
        '
        Me.SaveStandardMaterial.Name = "SaveStandardMaterial"
        Me.SaveStandardMaterial.Size = New System.Drawing.Size(260, 22)
        Me.SaveStandardMaterial.Text = "Als Standard speichern"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(257, 6)
        '
        'DelTableMaterial
        '
        Me.DelTableMaterial.Name = "DelTableMaterial"
        Me.DelTableMaterial.Size = New System.Drawing.Size(260, 22)
        Me.DelTableMaterial.Text = "Tabelle leeren"
        '
        'AddRowMaterial
        '
        Me.AddRowMaterial.Name = "AddRowMaterial"
        Me.AddRowMaterial.Size = New System.Drawing.Size(260, 22)
        Me.AddRowMaterial.Text = "Leere Zeile einfügen"
        '
        'grdMaterial
        '
        Me.grdMaterial.ColumnInfo = resources.GetString("grdMaterial.ColumnInfo")
        Me.grdMaterial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMaterial.ExtendLastCol = True
        Me.grdMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.grdMaterial.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterial.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterial.Location = New System.Drawing.Point(0, 0)
        Me.grdMaterial.Name = "grdMaterial"
        Me.grdMaterial.Rows.Count = 1
        Me.grdMaterial.Rows.DefaultSize = 19
        Me.grdMaterial.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdMaterial.Size = New System.Drawing.Size(756, 121)
        Me.grdMaterial.StyleInfo = resources.GetString("grdMaterial.StyleInfo")
        Me.grdMaterial.TabIndex = 18
        Me.grdMaterial.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'docPersonen
        '
        Me.docPersonen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.docPersonen.Controls.Add(Me.tabPersonen)
        Me.docPersonen.Controls.Add(Me.tabMaschinen)
        Me.docPersonen.Location = New System.Drawing.Point(0, 307)
        Me.docPersonen.Name = "docPersonen"
        Me.docPersonen.SelectedIndex = 2
        Me.docPersonen.Size = New System.Drawing.Size(762, 130)
        Me.docPersonen.TabIndex = 60
        Me.docPersonen.TabLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.docPersonen.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.SameSize
        Me.docPersonen.TabsSpacing = -1
        Me.docPersonen.TabStyle = C1.Win.C1Command.TabStyleEnum.Classic
        Me.docPersonen.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
        Me.docPersonen.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Black
        '
        'tabPersonen
        '
        Me.tabPersonen.ContextMenuStrip = Me.ctxPersonen
        Me.tabPersonen.Controls.Add(Me.grdPersonen)
        Me.tabPersonen.Location = New System.Drawing.Point(2, 27)
        Me.tabPersonen.Name = "tabPersonen"
        Me.tabPersonen.Size = New System.Drawing.Size(756, 99)
        Me.tabPersonen.TabIndex = 2
        Me.tabPersonen.Text = "Personen"
        '
        'ctxPersonen
        '
        Me.ctxPersonen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxPersonen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPersonencon, Me.ToolStripSeparator16, Me.LoadStandardPersonen, Me.conCboPersonenStandard, Me.ToolStripSeparator9, Me.SaveStandardPersonen, Me.ToolStripSeparator1, Me.DelStandardPersonen, Me.ToolStripSeparator10, Me.DelTablePersonen, Me.AddrowPersonen, Me.ToolStripSeparator22, Me.StundensummeAnzeigenToolStripMenuItem})
        Me.ctxPersonen.MaximumSize = New System.Drawing.Size(240, 0)
        Me.ctxPersonen.Name = "ctxPersonen"
        Me.ctxPersonen.Size = New System.Drawing.Size(240, 216)
        '
        'lblPersonencon
        '
        Me.lblPersonencon.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPersonencon.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblPersonencon.Name = "lblPersonencon"
        Me.lblPersonencon.Size = New System.Drawing.Size(260, 22)
        Me.lblPersonencon.Text = "Menü Personen"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(236, 6)
        '
        'LoadStandardPersonen
        '
        Me.LoadStandardPersonen.Name = "LoadStandardPersonen"
        Me.LoadStandardPersonen.Size = New System.Drawing.Size(260, 22)
        Me.LoadStandardPersonen.Text = "Standard laden"
        '
        'conCboPersonenStandard
        '
        Me.conCboPersonenStandard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conCboPersonenStandard.Name = "conCboPersonenStandard"
        Me.conCboPersonenStandard.Size = New System.Drawing.Size(200, 24)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(236, 6)
        '
        'SaveStandardPersonen
        '
        Me.SaveStandardPersonen.Name = "SaveStandardPersonen"
        Me.SaveStandardPersonen.Size = New System.Drawing.Size(260, 22)
        Me.SaveStandardPersonen.Text = "Als Standard speichern"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'DelStandardPersonen
        '
        Me.DelStandardPersonen.Name = "DelStandardPersonen"
        Me.DelStandardPersonen.Size = New System.Drawing.Size(260, 22)
        Me.DelStandardPersonen.Text = "Standard löschen"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(236, 6)
        '
        'DelTablePersonen
        '
        Me.DelTablePersonen.Name = "DelTablePersonen"
        Me.DelTablePersonen.Size = New System.Drawing.Size(260, 22)
        Me.DelTablePersonen.Text = "Tabelle leeren"
        '
        'AddrowPersonen
        '
        Me.AddrowPersonen.Name = "AddrowPersonen"
        Me.AddrowPersonen.Size = New System.Drawing.Size(260, 22)
        Me.AddrowPersonen.Text = "Leere Zeile einfügen"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(236, 6)
        '
        'StundensummeAnzeigenToolStripMenuItem
        '
        Me.StundensummeAnzeigenToolStripMenuItem.Name = "StundensummeAnzeigenToolStripMenuItem"
        Me.StundensummeAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.StundensummeAnzeigenToolStripMenuItem.Text = "Stundensumme anzeigen"
        '
        'grdPersonen
        '
        Me.grdPersonen.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdPersonen.ColumnInfo = resources.GetString("grdPersonen.ColumnInfo")
        Me.grdPersonen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPersonen.ExtendLastCol = True
        Me.grdPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.grdPersonen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdPersonen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdPersonen.Location = New System.Drawing.Point(0, 0)
        Me.grdPersonen.Name = "grdPersonen"
        Me.grdPersonen.Rows.Count = 1
        Me.grdPersonen.Rows.DefaultSize = 19
        Me.grdPersonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdPersonen.Size = New System.Drawing.Size(756, 99)
        Me.grdPersonen.StyleInfo = resources.GetString("grdPersonen.StyleInfo")
        Me.grdPersonen.TabIndex = 1
        Me.grdPersonen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'tabMaschinen
        '
        Me.tabMaschinen.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabMaschinen.ContextMenuStrip = Me.ctxMaschinen
        Me.tabMaschinen.Controls.Add(Me.grdMaschinen)
        Me.tabMaschinen.Location = New System.Drawing.Point(2, 27)
        Me.tabMaschinen.Name = "tabMaschinen"
        Me.tabMaschinen.Size = New System.Drawing.Size(756, 99)
        Me.tabMaschinen.TabIndex = 1
        Me.tabMaschinen.Text = "Maschinen"
        '
        'ctxMaschinen
        '
        Me.ctxMaschinen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxMaschinen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMaschinencon, Me.ToolStripSeparator17, Me.LoadStandardMaschinen, Me.conCboMaschinenStandard, Me.ToolStripSeparator12, Me.SaveStandardMaschinen, Me.ToolStripSeparator2, Me.DelStandardMaschinen, Me.ToolStripSeparator11, Me.DelTableMaschinen, Me.AddRowMaschinen})
        Me.ctxMaschinen.Name = "ctxMaschinen"
        Me.ctxMaschinen.Size = New System.Drawing.Size(261, 188)
        '
        'lblMaschinencon
        '
        Me.lblMaschinencon.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblMaschinencon.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblMaschinencon.Name = "lblMaschinencon"
        Me.lblMaschinencon.Size = New System.Drawing.Size(260, 22)
        Me.lblMaschinencon.Text = "Menü Maschinen"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(257, 6)
        '
        'LoadStandardMaschinen
        '
        Me.LoadStandardMaschinen.Name = "LoadStandardMaschinen"
        Me.LoadStandardMaschinen.Size = New System.Drawing.Size(260, 22)
        Me.LoadStandardMaschinen.Text = "Standard laden"
        '
        'conCboMaschinenStandard
        '
        Me.conCboMaschinenStandard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conCboMaschinenStandard.Name = "conCboMaschinenStandard"
        Me.conCboMaschinenStandard.Size = New System.Drawing.Size(200, 24)
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(257, 6)
        '
        'SaveStandardMaschinen
        '
        Me.SaveStandardMaschinen.Name = "SaveStandardMaschinen"
        Me.SaveStandardMaschinen.Size = New System.Drawing.Size(260, 22)
        Me.SaveStandardMaschinen.Text = "Als Standard speichern"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(257, 6)
        '
        'DelStandardMaschinen
        '
        Me.DelStandardMaschinen.Name = "DelStandardMaschinen"
        Me.DelStandardMaschinen.Size = New System.Drawing.Size(260, 22)
        Me.DelStandardMaschinen.Text = "Standard löschen"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(257, 6)
        '
        'DelTableMaschinen
        '
        Me.DelTableMaschinen.Name = "DelTableMaschinen"
        Me.DelTableMaschinen.Size = New System.Drawing.Size(260, 22)
        Me.DelTableMaschinen.Text = "Tabelle leeren"
        '
        'AddRowMaschinen
        '
        Me.AddRowMaschinen.Name = "AddRowMaschinen"
        Me.AddRowMaschinen.Size = New System.Drawing.Size(260, 22)
        Me.AddRowMaschinen.Text = "Leere Zeile einfügen"
        '
        'grdMaschinen
        '
        Me.grdMaschinen.ColumnInfo = resources.GetString("grdMaschinen.ColumnInfo")
        Me.grdMaschinen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMaschinen.ExtendLastCol = True
        Me.grdMaschinen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinen.Location = New System.Drawing.Point(0, 0)
        Me.grdMaschinen.Name = "grdMaschinen"
        Me.grdMaschinen.Rows.Count = 1
        Me.grdMaschinen.Rows.DefaultSize = 19
        Me.grdMaschinen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdMaschinen.Size = New System.Drawing.Size(756, 99)
        Me.grdMaschinen.StyleInfo = resources.GetString("grdMaschinen.StyleInfo")
        Me.grdMaschinen.TabIndex = 1
        Me.grdMaschinen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.PreviewZoom = 150
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.SysDefault
        '
        'mnuBuchung
        '
        Me.mnuBuchung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.FilterToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.NeueBuchungToolStripMenuItem, Me.BuchungsvorlagenToolStripMenuItem, Me.tsZaehBluehErnteOeko})
        Me.mnuBuchung.Location = New System.Drawing.Point(310, 0)
        Me.mnuBuchung.Name = "mnuBuchung"
        Me.mnuBuchung.Size = New System.Drawing.Size(764, 24)
        Me.mnuBuchung.Stretch = False
        Me.mnuBuchung.TabIndex = 143
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuToolStripMenuItem, Me.toolStripSeparator, Me.SpeichernToolStripMenuItem, Me.toolStripSeparator6, Me.BuchungLöschenToolStripMenuItem, Me.ToolStripSeparator25, Me.DruckenToolStripMenuItem1, Me.ArbeitsauftragKleinDruckenToolStripMenuItem, Me.toolStripSeparator24, Me.ToolStripMenuItem6, Me.PflanzenschutzanweisungDruckenToolStripMenuItem, Me.ToolStripSeparator26, Me.AuflistungBuchungenAusdruckenToolStripMenuItem, Me.ToolStripSeparator28, Me.ZuMittelSpringenToolStripMenuItem, Me.ZuDatumSpringenToolStripMenuItem, Me.ZuKonzentrationSpringenToolStripMenuItem, Me.BuchunslisteAktualisierenSortDatToolStripMenuItem, Me.BuchungaktualisierenToolStripMenuItem1, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.DateiToolStripMenuItem.Text = "&Datei"
        '
        'NeuToolStripMenuItem
        '
        Me.NeuToolStripMenuItem.Image = CType(resources.GetObject("NeuToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NeuToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NeuToolStripMenuItem.Name = "NeuToolStripMenuItem"
        Me.NeuToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NeuToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.NeuToolStripMenuItem.Text = "&Neue Buchung"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(328, 6)
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Image = CType(resources.GetObject("SpeichernToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SpeichernToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.SpeichernToolStripMenuItem.Text = "&Buchung Speichern"
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(328, 6)
        '
        'BuchungLöschenToolStripMenuItem
        '
        Me.BuchungLöschenToolStripMenuItem.Image = CType(resources.GetObject("BuchungLöschenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BuchungLöschenToolStripMenuItem.Name = "BuchungLöschenToolStripMenuItem"
        Me.BuchungLöschenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.BuchungLöschenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.BuchungLöschenToolStripMenuItem.Text = "Buchung löschen"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(328, 6)
        '
        'DruckenToolStripMenuItem1
        '
        Me.DruckenToolStripMenuItem1.Image = CType(resources.GetObject("DruckenToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DruckenToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DruckenToolStripMenuItem1.Name = "DruckenToolStripMenuItem1"
        Me.DruckenToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.DruckenToolStripMenuItem1.Size = New System.Drawing.Size(331, 22)
        Me.DruckenToolStripMenuItem1.Text = "&Arbeitsauftrag Drucken"
        '
        'ArbeitsauftragKleinDruckenToolStripMenuItem
        '
        Me.ArbeitsauftragKleinDruckenToolStripMenuItem.Name = "ArbeitsauftragKleinDruckenToolStripMenuItem"
        Me.ArbeitsauftragKleinDruckenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.ArbeitsauftragKleinDruckenToolStripMenuItem.Text = "Planung Drucken"
        '
        'toolStripSeparator24
        '
        Me.toolStripSeparator24.Name = "toolStripSeparator24"
        Me.toolStripSeparator24.Size = New System.Drawing.Size(328, 6)
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(331, 22)
        Me.ToolStripMenuItem6.Text = "Pflanzenschutzanweisung VOG Drucken"
        '
        'PflanzenschutzanweisungDruckenToolStripMenuItem
        '
        Me.PflanzenschutzanweisungDruckenToolStripMenuItem.Image = CType(resources.GetObject("PflanzenschutzanweisungDruckenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PflanzenschutzanweisungDruckenToolStripMenuItem.Name = "PflanzenschutzanweisungDruckenToolStripMenuItem"
        Me.PflanzenschutzanweisungDruckenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.PflanzenschutzanweisungDruckenToolStripMenuItem.Text = "Pflanzenschutzanweisung GARVIVO Drucken"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(328, 6)
        '
        'AuflistungBuchungenAusdruckenToolStripMenuItem
        '
        Me.AuflistungBuchungenAusdruckenToolStripMenuItem.Image = CType(resources.GetObject("AuflistungBuchungenAusdruckenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AuflistungBuchungenAusdruckenToolStripMenuItem.Name = "AuflistungBuchungenAusdruckenToolStripMenuItem"
        Me.AuflistungBuchungenAusdruckenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.AuflistungBuchungenAusdruckenToolStripMenuItem.Text = "Auflistung Buchungen ausdrucken"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(328, 6)
        '
        'ZuMittelSpringenToolStripMenuItem
        '
        Me.ZuMittelSpringenToolStripMenuItem.Name = "ZuMittelSpringenToolStripMenuItem"
        Me.ZuMittelSpringenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.ZuMittelSpringenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.ZuMittelSpringenToolStripMenuItem.Text = "Zu Mittel springen"
        '
        'ZuDatumSpringenToolStripMenuItem
        '
        Me.ZuDatumSpringenToolStripMenuItem.Name = "ZuDatumSpringenToolStripMenuItem"
        Me.ZuDatumSpringenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.ZuDatumSpringenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.ZuDatumSpringenToolStripMenuItem.Text = "Zu Datum springen"
        '
        'ZuKonzentrationSpringenToolStripMenuItem
        '
        Me.ZuKonzentrationSpringenToolStripMenuItem.Name = "ZuKonzentrationSpringenToolStripMenuItem"
        Me.ZuKonzentrationSpringenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.ZuKonzentrationSpringenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.ZuKonzentrationSpringenToolStripMenuItem.Text = "Zu Konzentration springen"
        '
        'BuchunslisteAktualisierenSortDatToolStripMenuItem
        '
        Me.BuchunslisteAktualisierenSortDatToolStripMenuItem.Name = "BuchunslisteAktualisierenSortDatToolStripMenuItem"
        Me.BuchunslisteAktualisierenSortDatToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.BuchunslisteAktualisierenSortDatToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.BuchunslisteAktualisierenSortDatToolStripMenuItem.Text = "Buchungsliste aktualisieren Sort. Dat."
        '
        'BuchungaktualisierenToolStripMenuItem1
        '
        Me.BuchungaktualisierenToolStripMenuItem1.Name = "BuchungaktualisierenToolStripMenuItem1"
        Me.BuchungaktualisierenToolStripMenuItem1.Size = New System.Drawing.Size(331, 22)
        Me.BuchungaktualisierenToolStripMenuItem1.Text = "Buchung aktualisieren"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Image = CType(resources.GetObject("BeendenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.BeendenToolStripMenuItem.Text = "&Schließen"
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilterZurücksetzenToolStripMenuItem1, Me.tscbowirkstoffe, Me.NachWirkstoffeFilToolStripMenuItem, Me.tscbowirkstoffgruppen, Me.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem, Me.tscbowiesen, Me.BuchungnachWiesenfiltern, Me.tscboeinsatzgrund, Me.Buchungenancheinsatzgruendenfiltern, Me.tscboAusbringungsmethode, Me.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem})
        Me.FilterToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.FilterToolStripMenuItem.Text = "Filter"
        '
        'FilterZurücksetzenToolStripMenuItem1
        '
        Me.FilterZurücksetzenToolStripMenuItem1.Name = "FilterZurücksetzenToolStripMenuItem1"
        Me.FilterZurücksetzenToolStripMenuItem1.Size = New System.Drawing.Size(334, 22)
        Me.FilterZurücksetzenToolStripMenuItem1.Text = "Filter zurücksetzen"
        '
        'tscbowirkstoffe
        '
        Me.tscbowirkstoffe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscbowirkstoffe.Name = "tscbowirkstoffe"
        Me.tscbowirkstoffe.Size = New System.Drawing.Size(175, 24)
        '
        'NachWirkstoffeFilToolStripMenuItem
        '
        Me.NachWirkstoffeFilToolStripMenuItem.Name = "NachWirkstoffeFilToolStripMenuItem"
        Me.NachWirkstoffeFilToolStripMenuItem.Size = New System.Drawing.Size(334, 22)
        Me.NachWirkstoffeFilToolStripMenuItem.Text = "Buchungen nach Wirkstoff filtern"
        '
        'tscbowirkstoffgruppen
        '
        Me.tscbowirkstoffgruppen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscbowirkstoffgruppen.Name = "tscbowirkstoffgruppen"
        Me.tscbowirkstoffgruppen.Size = New System.Drawing.Size(175, 24)
        '
        'BuchungenNachWirkstoffgruppenFilternToolStripMenuItem
        '
        Me.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.Name = "BuchungenNachWirkstoffgruppenFilternToolStripMenuItem"
        Me.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.Size = New System.Drawing.Size(334, 22)
        Me.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.Text = "Buchungen nach Wirkstoffgruppen filtern"
        '
        'tscbowiesen
        '
        Me.tscbowiesen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscbowiesen.Name = "tscbowiesen"
        Me.tscbowiesen.Size = New System.Drawing.Size(175, 24)
        '
        'BuchungnachWiesenfiltern
        '
        Me.BuchungnachWiesenfiltern.Name = "BuchungnachWiesenfiltern"
        Me.BuchungnachWiesenfiltern.Size = New System.Drawing.Size(334, 22)
        Me.BuchungnachWiesenfiltern.Text = "Buchungen nach Wiesen filtern"
        '
        'tscboeinsatzgrund
        '
        Me.tscboeinsatzgrund.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscboeinsatzgrund.Name = "tscboeinsatzgrund"
        Me.tscboeinsatzgrund.Size = New System.Drawing.Size(175, 24)
        '
        'Buchungenancheinsatzgruendenfiltern
        '
        Me.Buchungenancheinsatzgruendenfiltern.Name = "Buchungenancheinsatzgruendenfiltern"
        Me.Buchungenancheinsatzgruendenfiltern.Size = New System.Drawing.Size(334, 22)
        Me.Buchungenancheinsatzgruendenfiltern.Text = "Buchungen nach Einsatzgründen filtern"
        '
        'tscboAusbringungsmethode
        '
        Me.tscboAusbringungsmethode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscboAusbringungsmethode.Name = "tscboAusbringungsmethode"
        Me.tscboAusbringungsmethode.Size = New System.Drawing.Size(225, 24)
        '
        'BuchungenNachAusbringungsmethodeFilternToolStripMenuItem
        '
        Me.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.Name = "BuchungenNachAusbringungsmethodeFilternToolStripMenuItem"
        Me.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.Size = New System.Drawing.Size(334, 22)
        Me.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.Text = "Buchungen nach Ausbringungsmethode filtern"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionenToolStripMenuItem, Me.MaxDosisHerbizdHaToolStripMenuItem, Me.MaxDosisPflProAnwendungToolStripMenuItem, Me.MaxDosisWirkstoffeHaToolStripMenuItem, Me.MaxDosisMittelhlToolStripMenuItem, Me.KarenzzeitenToolStripMenuItem, Me.ZugelasseneMittelToolStripMenuItem, Me.WirkstoffeinsatzhäufigkeitToolStripMenuItem, Me.WirkstoffgruppeToolStripMenuItem, Me.StickstoffeinsatzToolStripMenuItem, Me.NährstoffmengeToolStripMenuItem, Me.MitteleinsatzhäufigkeitToolStripMenuItem, Me.KontrolleEinsatzgrundToolStripMenuItem, Me.TestToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.ExtrasToolStripMenuItem.Text = "Kontrollen"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.OptionenToolStripMenuItem.Text = "MaxDosis Pfl/Ha"
        '
        'MaxDosisHerbizdHaToolStripMenuItem
        '
        Me.MaxDosisHerbizdHaToolStripMenuItem.Name = "MaxDosisHerbizdHaToolStripMenuItem"
        Me.MaxDosisHerbizdHaToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.MaxDosisHerbizdHaToolStripMenuItem.Text = "MaxDosis Pfl pro Anwendung/Ha"
        '
        'MaxDosisPflProAnwendungToolStripMenuItem
        '
        Me.MaxDosisPflProAnwendungToolStripMenuItem.Name = "MaxDosisPflProAnwendungToolStripMenuItem"
        Me.MaxDosisPflProAnwendungToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.MaxDosisPflProAnwendungToolStripMenuItem.Text = "MaxDosis Herbizid/Ha"
        '
        'MaxDosisWirkstoffeHaToolStripMenuItem
        '
        Me.MaxDosisWirkstoffeHaToolStripMenuItem.Name = "MaxDosisWirkstoffeHaToolStripMenuItem"
        Me.MaxDosisWirkstoffeHaToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.MaxDosisWirkstoffeHaToolStripMenuItem.Text = "MaxDosis Wirkstoffe/Ha"
        '
        'MaxDosisMittelhlToolStripMenuItem
        '
        Me.MaxDosisMittelhlToolStripMenuItem.Name = "MaxDosisMittelhlToolStripMenuItem"
        Me.MaxDosisMittelhlToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.MaxDosisMittelhlToolStripMenuItem.Text = "MaxDosis Mittel/hl"
        '
        'KarenzzeitenToolStripMenuItem
        '
        Me.KarenzzeitenToolStripMenuItem.Name = "KarenzzeitenToolStripMenuItem"
        Me.KarenzzeitenToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.KarenzzeitenToolStripMenuItem.Text = "Karenzzeiten"
        '
        'ZugelasseneMittelToolStripMenuItem
        '
        Me.ZugelasseneMittelToolStripMenuItem.Name = "ZugelasseneMittelToolStripMenuItem"
        Me.ZugelasseneMittelToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.ZugelasseneMittelToolStripMenuItem.Text = "Zugelassene Mittel"
        '
        'WirkstoffeinsatzhäufigkeitToolStripMenuItem
        '
        Me.WirkstoffeinsatzhäufigkeitToolStripMenuItem.Name = "WirkstoffeinsatzhäufigkeitToolStripMenuItem"
        Me.WirkstoffeinsatzhäufigkeitToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.WirkstoffeinsatzhäufigkeitToolStripMenuItem.Text = "Wirkstoffkontrolle"
        '
        'WirkstoffgruppeToolStripMenuItem
        '
        Me.WirkstoffgruppeToolStripMenuItem.Name = "WirkstoffgruppeToolStripMenuItem"
        Me.WirkstoffgruppeToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.WirkstoffgruppeToolStripMenuItem.Text = "Kontrolle Wirkstoffgruppen"
        '
        'StickstoffeinsatzToolStripMenuItem
        '
        Me.StickstoffeinsatzToolStripMenuItem.Name = "StickstoffeinsatzToolStripMenuItem"
        Me.StickstoffeinsatzToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.StickstoffeinsatzToolStripMenuItem.Text = "Stickstoffeinsatz"
        '
        'NährstoffmengeToolStripMenuItem
        '
        Me.NährstoffmengeToolStripMenuItem.Name = "NährstoffmengeToolStripMenuItem"
        Me.NährstoffmengeToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.NährstoffmengeToolStripMenuItem.Text = "Nährstoffmenge"
        '
        'MitteleinsatzhäufigkeitToolStripMenuItem
        '
        Me.MitteleinsatzhäufigkeitToolStripMenuItem.Name = "MitteleinsatzhäufigkeitToolStripMenuItem"
        Me.MitteleinsatzhäufigkeitToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.MitteleinsatzhäufigkeitToolStripMenuItem.Text = "Mitteleinsatzhäufigkeit"
        Me.MitteleinsatzhäufigkeitToolStripMenuItem.Visible = False
        '
        'KontrolleEinsatzgrundToolStripMenuItem
        '
        Me.KontrolleEinsatzgrundToolStripMenuItem.Name = "KontrolleEinsatzgrundToolStripMenuItem"
        Me.KontrolleEinsatzgrundToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.KontrolleEinsatzgrundToolStripMenuItem.Text = "Kontrolle Einsatzgrund"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.TestToolStripMenuItem.Text = "Design Mittelzulassung"
        Me.TestToolStripMenuItem.Visible = False
        '
        'NeueBuchungToolStripMenuItem
        '
        Me.NeueBuchungToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PflanzenschutzToolStripMenuItem, Me.BlattdüngungToolStripMenuItem, Me.HerbizidToolStripMenuItem, Me.DüngungToolStripMenuItem, Me.DispenserToolStripMenuItem})
        Me.NeueBuchungToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NeueBuchungToolStripMenuItem.Name = "NeueBuchungToolStripMenuItem"
        Me.NeueBuchungToolStripMenuItem.Size = New System.Drawing.Size(98, 20)
        Me.NeueBuchungToolStripMenuItem.Text = "Neue Buchung"
        '
        'PflanzenschutzToolStripMenuItem
        '
        Me.PflanzenschutzToolStripMenuItem.Name = "PflanzenschutzToolStripMenuItem"
        Me.PflanzenschutzToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.PflanzenschutzToolStripMenuItem.Text = "Pflanzenschutz"
        '
        'BlattdüngungToolStripMenuItem
        '
        Me.BlattdüngungToolStripMenuItem.Name = "BlattdüngungToolStripMenuItem"
        Me.BlattdüngungToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.BlattdüngungToolStripMenuItem.Text = "Blattdüngung"
        '
        'HerbizidToolStripMenuItem
        '
        Me.HerbizidToolStripMenuItem.Name = "HerbizidToolStripMenuItem"
        Me.HerbizidToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.HerbizidToolStripMenuItem.Text = "Herbizid"
        '
        'DüngungToolStripMenuItem
        '
        Me.DüngungToolStripMenuItem.Name = "DüngungToolStripMenuItem"
        Me.DüngungToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DüngungToolStripMenuItem.Text = "Düngung"
        '
        'DispenserToolStripMenuItem
        '
        Me.DispenserToolStripMenuItem.Name = "DispenserToolStripMenuItem"
        Me.DispenserToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DispenserToolStripMenuItem.Text = "Dispenser"
        '
        'BuchungsvorlagenToolStripMenuItem
        '
        Me.BuchungsvorlagenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VorlageErstellenToolStripMenuItem, Me.tconcbobuchungstandard, Me.VorlageLadenToolStripMenuItem, Me.VorlageLöschenToolStripMenuItem})
        Me.BuchungsvorlagenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BuchungsvorlagenToolStripMenuItem.Name = "BuchungsvorlagenToolStripMenuItem"
        Me.BuchungsvorlagenToolStripMenuItem.Size = New System.Drawing.Size(123, 20)
        Me.BuchungsvorlagenToolStripMenuItem.Text = "Buchungsvorlagen"
        '
        'VorlageErstellenToolStripMenuItem
        '
        Me.VorlageErstellenToolStripMenuItem.Name = "VorlageErstellenToolStripMenuItem"
        Me.VorlageErstellenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.VorlageErstellenToolStripMenuItem.Text = "Vorlage erstellen"
        '
        'tconcbobuchungstandard
        '
        Me.tconcbobuchungstandard.Name = "tconcbobuchungstandard"
        Me.tconcbobuchungstandard.Size = New System.Drawing.Size(160, 23)
        '
        'VorlageLadenToolStripMenuItem
        '
        Me.VorlageLadenToolStripMenuItem.Name = "VorlageLadenToolStripMenuItem"
        Me.VorlageLadenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.VorlageLadenToolStripMenuItem.Text = "Vorlage laden"
        '
        'VorlageLöschenToolStripMenuItem
        '
        Me.VorlageLöschenToolStripMenuItem.Name = "VorlageLöschenToolStripMenuItem"
        Me.VorlageLöschenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.VorlageLöschenToolStripMenuItem.Text = "Vorlage löschen"
        '
        'tsZaehBluehErnteOeko
        '
        Me.tsZaehBluehErnteOeko.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsZaehlung, Me.BlühbeginnEndeErntebeginnToolStripMenuItem, Me.ÖkologischeMassnahmenToolStripMenuItem, Me.ErntegängeToolStripMenuItem, Me.ToolStripSeparator29, Me.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem, Me.AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem})
        Me.tsZaehBluehErnteOeko.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsZaehBluehErnteOeko.Name = "tsZaehBluehErnteOeko"
        Me.tsZaehBluehErnteOeko.Size = New System.Drawing.Size(227, 20)
        Me.tsZaehBluehErnteOeko.Text = "Zählung/Blüh-Ernte/Öko. Massnahm."
        '
        'tsZaehlung
        '
        Me.tsZaehlung.Name = "tsZaehlung"
        Me.tsZaehlung.Size = New System.Drawing.Size(357, 22)
        Me.tsZaehlung.Text = "Auszählungen"
        '
        'BlühbeginnEndeErntebeginnToolStripMenuItem
        '
        Me.BlühbeginnEndeErntebeginnToolStripMenuItem.Name = "BlühbeginnEndeErntebeginnToolStripMenuItem"
        Me.BlühbeginnEndeErntebeginnToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.BlühbeginnEndeErntebeginnToolStripMenuItem.Text = "Blühbeginn/Ende - Erntebeginn"
        '
        'ÖkologischeMassnahmenToolStripMenuItem
        '
        Me.ÖkologischeMassnahmenToolStripMenuItem.Name = "ÖkologischeMassnahmenToolStripMenuItem"
        Me.ÖkologischeMassnahmenToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.ÖkologischeMassnahmenToolStripMenuItem.Text = "Ökologische Massnahmen"
        '
        'ErntegängeToolStripMenuItem
        '
        Me.ErntegängeToolStripMenuItem.Name = "ErntegängeToolStripMenuItem"
        Me.ErntegängeToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.ErntegängeToolStripMenuItem.Text = "Erntegänge"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(354, 6)
        '
        'AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem
        '
        Me.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.Name = "AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem"
        Me.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.Text = "Auszählung für die aktuelle Buchung erstellen"
        '
        'AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem
        '
        Me.AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem.Name = "AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem"
        Me.AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem.Size = New System.Drawing.Size(357, 22)
        Me.AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem.Text = "Auszählung für die aktuelle Buchung erstellen VOG"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Navy
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(971, 24)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(103, 39)
        Me.cmdExit.TabIndex = 4
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.Navy
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(821, 24)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(147, 39)
        Me.cmdSave.TabIndex = 29
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.Color.Navy
        Me.cmdNew.Image = CType(resources.GetObject("cmdNew.Image"), System.Drawing.Image)
        Me.cmdNew.Location = New System.Drawing.Point(658, 24)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(161, 39)
        Me.cmdNew.TabIndex = 28
        Me.cmdNew.Text = "Neue Buchung"
        Me.cmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'llPFL
        '
        Me.llPFL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.llPFL.PreviewControl = Nothing
        Me.llPFL.PreviewZoom = 150
        Me.llPFL.Unit = evrilix.ListLabel13.LlUnits.SysDefault
        '
        'LLSpritz
        '
        Me.LLSpritz.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLSpritz.PreviewControl = Nothing
        Me.LLSpritz.PreviewZoom = 150
        Me.LLSpritz.Unit = evrilix.ListLabel13.LlUnits.SysDefault
        '
        'openfile
        '
        Me.openfile.FileName = "OpenFileDialog1"
        '
        'frmBuchungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(1074, 656)
        Me.Controls.Add(Me.txtBuchungsNr)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.mnuBuchung)
        Me.Controls.Add(Me.panSearch)
        Me.Controls.Add(Me.lblBuchungsjahr)
        Me.Controls.Add(Me.lblMinus)
        Me.Controls.Add(Me.txtWirtschaftsjahr)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.panMain)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuBuchung
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 642)
        Me.Name = "frmBuchungen"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Buchungen"
        Me.ctxWiesen.ResumeLayout(False)
        Me.panSearch.ResumeLayout(False)
        Me.panSearch.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contSuchenBuchung.ResumeLayout(False)
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.docVermerk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docVermerk.ResumeLayout(False)
        Me.tabAllgemein.ResumeLayout(False)
        Me.tabAllgemein.PerformLayout()
        Me.tabSprühvermerk.ResumeLayout(False)
        Me.tabSprühvermerk.PerformLayout()
        Me.tabVermerk.ResumeLayout(False)
        Me.tabVermerk.PerformLayout()
        Me.conVermerk.ResumeLayout(False)
        CType(Me.docMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMaterial.ResumeLayout(False)
        Me.tabMittel.ResumeLayout(False)
        Me.ctxMittel.ResumeLayout(False)
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMaterial.ResumeLayout(False)
        Me.ctxMaterial.ResumeLayout(False)
        CType(Me.grdMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.docPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docPersonen.ResumeLayout(False)
        Me.tabPersonen.ResumeLayout(False)
        Me.ctxPersonen.ResumeLayout(False)
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMaschinen.ResumeLayout(False)
        Me.ctxMaschinen.ResumeLayout(False)
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuBuchung.ResumeLayout(False)
        Me.mnuBuchung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
