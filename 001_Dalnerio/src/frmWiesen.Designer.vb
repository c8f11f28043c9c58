Partial Class frmWiesen
	Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If DalnerioMod.fForms.Contains("frmWiesen") Then DalnerioMod.fForms.Remove("frmWiesen")
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWiesen))
        Me.cmdGetKatasterdaten = New System.Windows.Forms.Button()
        Me.lblBetriebsauswahl = New System.Windows.Forms.Label()
        Me.cboDwlBetrieb = New System.Windows.Forms.ComboBox()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabParzellen = New System.Windows.Forms.TabPage()
        Me.cmdAddParzellen = New System.Windows.Forms.Button()
        Me.cmdImportGrundparzellen = New System.Windows.Forms.Button()
        Me.grdParzellen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblgrundparzellenanzahl = New System.Windows.Forms.Label()
        Me.lblgrundparzellenanzahlcount = New System.Windows.Forms.Label()
        Me.lblGesFlaeche_Parzellen = New System.Windows.Forms.Label()
        Me.lblGesFlacheNum_Parzellen = New System.Windows.Forms.Label()
        Me.tabWiesen = New System.Windows.Forms.TabPage()
        Me.lblSucheWiese = New System.Windows.Forms.Label()
        Me.txtSucheWiese = New System.Windows.Forms.TextBox()
        Me.cmdFindWiese = New System.Windows.Forms.Button()
        Me.chkAktivWiesenAnzeigen = New System.Windows.Forms.CheckBox()
        Me.grdWiesenSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblWiesenanzahl = New System.Windows.Forms.Label()
        Me.lblWiesenanzahlcount = New System.Windows.Forms.Label()
        Me.lblWiesenGesamt = New System.Windows.Forms.Label()
        Me.lblWiesenflaeche = New System.Windows.Forms.Label()
        Me.cmdAddWiesen = New System.Windows.Forms.Button()
        Me.cmdSaveWiese = New System.Windows.Forms.Button()
        Me.cmbDelWiesen = New System.Windows.Forms.Button()
        Me.lblWiesencode = New System.Windows.Forms.Label()
        Me.lblGrundNr = New System.Windows.Forms.Label()
        Me.txtWiesenCode = New System.Windows.Forms.TextBox()
        Me.lblWiesenname = New System.Windows.Forms.Label()
        Me.txtWiesenname = New System.Windows.Forms.TextBox()
        Me.lblflaeche = New System.Windows.Forms.Label()
        Me.txtFlaechewiesen = New System.Windows.Forms.TextBox()
        Me.lblmWiesen = New System.Windows.Forms.Label()
        Me.lblWiesenParzellen = New System.Windows.Forms.Label()
        Me.txtParzellen = New System.Windows.Forms.TextBox()
        Me.lblKatasterGemeinde = New System.Windows.Forms.Label()
        Me.txtKatasterGemeinde = New System.Windows.Forms.TextBox()
        Me.lblwiesenmuem = New System.Windows.Forms.Label()
        Me.txtmeter_ueber_meer = New System.Windows.Forms.TextBox()
        Me.lblaktivwiesen = New System.Windows.Forms.Label()
        Me.chkAktivwiesen = New System.Windows.Forms.CheckBox()
        Me.lblWiesenzuordnung = New System.Windows.Forms.Label()
        Me.cboWiesenzuordnung = New System.Windows.Forms.ComboBox()
        Me.cmdWiesenAdd = New System.Windows.Forms.Button()
        Me.cmdWiesenImport = New System.Windows.Forms.Button()
        Me.cmdWieseAkt = New System.Windows.Forms.Button()
        Me.tabAbschnitte = New System.Windows.Forms.TabPage()
        Me.lblSucheWiesenabschnitt = New System.Windows.Forms.Label()
        Me.txtSucheWiesenabschnitt = New System.Windows.Forms.TextBox()
        Me.cmdSucheWiesenabschnitt = New System.Windows.Forms.Button()
        Me.chkAktivAnzeigen = New System.Windows.Forms.CheckBox()
        Me.cmdRefreshWiesenabCbo = New System.Windows.Forms.Button()
        Me.grdWiesenabschnittSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblwiesenabanzahl = New System.Windows.Forms.Label()
        Me.lblwiesenabanzahlcount = New System.Windows.Forms.Label()
        Me.lblVerwendeteFlaeche = New System.Windows.Forms.Label()
        Me.lblverwendeteflaechezahl = New System.Windows.Forms.Label()
        Me.lblflaecheWiesenabschnitte = New System.Windows.Forms.Label()
        Me.lblGesflaecheWiesenabschnitt_Num = New System.Windows.Forms.Label()
        Me.lblGesamtlwflaeche = New System.Windows.Forms.Label()
        Me.lbllwgesamtfl = New System.Windows.Forms.Label()
        Me.cmdAddAbschnitte = New System.Windows.Forms.Button()
        Me.cmdSaveWiesenabschnitt = New System.Windows.Forms.Button()
        Me.cmbDelWiesenabschnitt = New System.Windows.Forms.Button()
        Me.lblWiesenabschnittCode = New System.Windows.Forms.Label()
        Me.tabWiesen_parzellen = New C1.Win.C1Command.C1DockingTab()
        Me.docStandard = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblWiesenabZuordnung = New System.Windows.Forms.Label()
        Me.cboWiesenabZuordnung = New System.Windows.Forms.ComboBox()
        Me.cmdWiesenabAdd = New System.Windows.Forms.Button()
        Me.lblbetrieb = New System.Windows.Forms.Label()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblwiese = New System.Windows.Forms.Label()
        Me.cboWiese = New System.Windows.Forms.ComboBox()
        Me.lblKultur = New System.Windows.Forms.Label()
        Me.cboKultur = New System.Windows.Forms.ComboBox()
        Me.lblSorte = New System.Windows.Forms.Label()
        Me.cboSorte = New System.Windows.Forms.ComboBox()
        Me.lblSorteKlon = New System.Windows.Forms.Label()
        Me.cboSorteKlon = New System.Windows.Forms.ComboBox()
        Me.lblPflanzdatum = New System.Windows.Forms.Label()
        Me.txtpflanzdatum = New System.Windows.Forms.TextBox()
        Me.lblmuem = New System.Windows.Forms.Label()
        Me.txtmuem = New System.Windows.Forms.TextBox()
        Me.lblAktiv = New System.Windows.Forms.Label()
        Me.chkAktiv = New System.Windows.Forms.CheckBox()
        Me.lblGap = New System.Windows.Forms.Label()
        Me.chkGap = New System.Windows.Forms.CheckBox()
        Me.lblPilzresistent = New System.Windows.Forms.Label()
        Me.chkPilzresistent = New System.Windows.Forms.CheckBox()
        Me.cmdWiesenabschnitteImport = New System.Windows.Forms.Button()
        Me.cmdHlAustauschBuchung = New System.Windows.Forms.Button()
        Me.cmdDelAll = New System.Windows.Forms.Button()
        Me.lblnettoflaeche = New System.Windows.Forms.Label()
        Me.txtnettoflaeche = New System.Windows.Forms.TextBox()
        Me.lblm1 = New System.Windows.Forms.Label()
        Me.chkMarkflaeche = New System.Windows.Forms.CheckBox()
        Me.txtBruttoflaeche = New System.Windows.Forms.TextBox()
        Me.lblherbizidflaeche = New System.Windows.Forms.Label()
        Me.txtHerbizidflaeche = New System.Windows.Forms.TextBox()
        Me.lblm2 = New System.Windows.Forms.Label()
        Me.lblHerbizidstreifen = New System.Windows.Forms.Label()
        Me.txtHerbizidstreifen = New System.Windows.Forms.TextBox()
        Me.lbl_m_herbizdstreifen = New System.Windows.Forms.Label()
        Me.lblHerbizidProzentsatz = New System.Windows.Forms.Label()
        Me.txtHerbizidProzent = New System.Windows.Forms.TextBox()
        Me.lblWassermenge = New System.Windows.Forms.Label()
        Me.txtwassermenge = New System.Windows.Forms.TextBox()
        Me.lblBruehe = New System.Windows.Forms.Label()
        Me.txtbrueheHa = New System.Windows.Forms.TextBox()
        Me.lblHerbizidwassermenge = New System.Windows.Forms.Label()
        Me.txtherbizidwassermenge = New System.Windows.Forms.TextBox()
        Me.lblBrueheherbizid = New System.Windows.Forms.Label()
        Me.txtherbizidbrueheHa = New System.Windows.Forms.TextBox()
        Me.cmdCalcHerbizidflaeche = New System.Windows.Forms.Button()
        Me.cmdCalcWassermenge = New System.Windows.Forms.Button()
        Me.cmdCalcHebizidwassermenge = New System.Windows.Forms.Button()
        Me.cmdCalcAllWassermenge = New System.Windows.Forms.Button()
        Me.cmdCalcAllHerbizidwassermenge = New System.Windows.Forms.Button()
        Me.docDetails = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblPflanzmenge = New System.Windows.Forms.Label()
        Me.txtAnzahlPflanzen = New System.Windows.Forms.TextBox()
        Me.lblPflanzabstand = New System.Windows.Forms.Label()
        Me.txtPflanzabstand = New System.Windows.Forms.TextBox()
        Me.lblmpflanzabstand = New System.Windows.Forms.Label()
        Me.lblReihenabstand = New System.Windows.Forms.Label()
        Me.txtReihenabstand = New System.Windows.Forms.TextBox()
        Me.lblmreihenabstand = New System.Windows.Forms.Label()
        Me.lblMfr = New System.Windows.Forms.Label()
        Me.lblAnzahl_Reihen = New System.Windows.Forms.Label()
        Me.txtAnzahlReihen = New System.Windows.Forms.TextBox()
        Me.lblmAnzahlmfr = New System.Windows.Forms.Label()
        Me.lblZwischenReihen = New System.Windows.Forms.Label()
        Me.txtAbstand_mfr = New System.Windows.Forms.TextBox()
        Me.lblmAbstandmfr = New System.Windows.Forms.Label()
        Me.lblBaumhoehe = New System.Windows.Forms.Label()
        Me.txtBaumhoehe = New System.Windows.Forms.TextBox()
        Me.lblmbaumhoehe = New System.Windows.Forms.Label()
        Me.cmdBerechnungBaumhoehe = New System.Windows.Forms.Button()
        Me.lblErmittelteflaeche = New System.Windows.Forms.Label()
        Me.txtermittelteflaeche = New System.Windows.Forms.TextBox()
        Me.lblermittelteflaechem = New System.Windows.Forms.Label()
        Me.cmdErmittelteflaeche = New System.Windows.Forms.Button()
        Me.lblUnterlage = New System.Windows.Forms.Label()
        Me.cboUnterlage = New System.Windows.Forms.ComboBox()
        Me.lblPflanzsystem = New System.Windows.Forms.Label()
        Me.cboPflanzsystem = New System.Windows.Forms.ComboBox()
        Me.lblBewaesserung = New System.Windows.Forms.Label()
        Me.cboBewaesserung = New System.Windows.Forms.ComboBox()
        Me.grdVegetation = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.docPflAnweisung = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblGang = New System.Windows.Forms.Label()
        Me.txtgang = New System.Windows.Forms.TextBox()
        Me.lblKmh = New System.Windows.Forms.Label()
        Me.txtkmh = New System.Windows.Forms.TextBox()
        Me.lblk = New System.Windows.Forms.Label()
        Me.lblDruck = New System.Windows.Forms.Label()
        Me.txtDruck = New System.Windows.Forms.TextBox()
        Me.lblAnzahlDuesen = New System.Windows.Forms.Label()
        Me.txtAnzahlDuesen = New System.Windows.Forms.TextBox()
        Me.lblDuesenart = New System.Windows.Forms.Label()
        Me.txtDuesenart = New System.Windows.Forms.TextBox()
        Me.btnPlan = New System.Windows.Forms.Button()
        Me.txtPfad = New System.Windows.Forms.TextBox()
        Me.docNotizen = New C1.Win.C1Command.C1DockingTabPage()
        Me.rchNotizenWiesenAb = New System.Windows.Forms.RichTextBox()
        Me.tabOnlineSenden = New System.Windows.Forms.TabPage()
        Me.docMainDigital = New C1.Win.C1Command.C1DockingTab()
        Me.tabSenden = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblWiesenabschnittauswahl = New System.Windows.Forms.Label()
        Me.cmdRefreshWiesenabschnitte = New System.Windows.Forms.Button()
        Me.cmdFilterUploadWABBetrieb = New System.Windows.Forms.Button()
        Me.cmdMarkierenSenden = New System.Windows.Forms.Button()
        Me.cmdDelMarkierenSenden = New System.Windows.Forms.Button()
        Me.cmdSendWiesenabschnitt = New System.Windows.Forms.Button()
        Me.chkNachreichung = New System.Windows.Forms.CheckBox()
        Me.grdUploadWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblUploadWab = New System.Windows.Forms.Label()
        Me.lblErntemenge = New System.Windows.Forms.Label()
        Me.lblVegSendeErklaerung = New System.Windows.Forms.Label()
        Me.tabEmpfangen = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdGetWiesenabschnitte = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.lblGesendete = New System.Windows.Forms.Label()
        Me.grdWiesenabschnitteSenden = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblCountGesendete = New System.Windows.Forms.Label()
        Me.tabVergleich = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblRealTab = New System.Windows.Forms.Label()
        Me.cmdRealTabRefresh = New System.Windows.Forms.Button()
        Me.cmdRealTabRefreshBetriebsleiter = New System.Windows.Forms.Button()
        Me.cmdVergleichRevers = New System.Windows.Forms.Button()
        Me.grdVergleichReal = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblRealWiesenabAnzahl = New System.Windows.Forms.Label()
        Me.lblVergleichRealFl = New System.Windows.Forms.Label()
        Me.cmdDeactivate = New System.Windows.Forms.Button()
        Me.cmdWiesenabschnitteAkt = New System.Windows.Forms.Button()
        Me.cmdChangeWABReferenz = New System.Windows.Forms.Button()
        Me.lblDwnTab = New System.Windows.Forms.Label()
        Me.cmdDwnStandRefresh = New System.Windows.Forms.Button()
        Me.cmdDwnStandohneWiese = New System.Windows.Forms.Button()
        Me.cmdVergleichSelectAll = New System.Windows.Forms.Button()
        Me.grdVergleichDownload = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblDwnWiesenabAnzahl = New System.Windows.Forms.Label()
        Me.lblVergleichDownloadFl = New System.Windows.Forms.Label()
        Me.cmdAddWiesenabschnitte = New System.Windows.Forms.Button()
        Me.lblGegenuebererklaerung = New System.Windows.Forms.Label()
        Me.tabDrucken = New System.Windows.Forms.TabPage()
        Me.cboDruckenKulturfilter = New System.Windows.Forms.ComboBox()
        Me.cmdDruck = New System.Windows.Forms.Button()
        Me.cmdDruckWassermengen = New System.Windows.Forms.Button()
        Me.cmdCalcHfl = New System.Windows.Forms.Button()
        Me.cmdClacHlnachBaumhoehe = New System.Windows.Forms.Button()
        Me.cmdChangeFLBuchung = New System.Windows.Forms.Button()
        Me.lblWiesenabAlt = New System.Windows.Forms.Label()
        Me.cboWiesenabAlt = New System.Windows.Forms.ComboBox()
        Me.lblWiesenabNeu = New System.Windows.Forms.Label()
        Me.cboWiesenabNeu = New System.Windows.Forms.ComboBox()
        Me.lblStartdatum = New System.Windows.Forms.Label()
        Me.dtStartdatum = New System.Windows.Forms.DateTimePicker()
        Me.lblEnddatum = New System.Windows.Forms.Label()
        Me.dtEnddatum = New System.Windows.Forms.DateTimePicker()
        Me.cmdAustauschWA = New System.Windows.Forms.Button()
        Me.cmdCodeWiesenabAltNeu = New System.Windows.Forms.Button()
        Me.conDrucken = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsDesign = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsDesignBruehe = New System.Windows.Forms.ToolStripMenuItem()
        Me.conFilterWiesenab = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleWiesenabschnitteAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurNeuanlagenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiesenabschnitteMit0MMeereshöheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcboWiesen = New System.Windows.Forms.ToolStripComboBox()
        Me.BetriebsfilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcboBetriebsfilter = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcbokulturen = New System.Windows.Forms.ToolStripComboBox()
        Me.SortenfilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcbosorten = New System.Windows.Forms.ToolStripComboBox()
        Me.MehrfachauswahlAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GAPFürAlleAktivierenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.conVegetationSenden = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.WiesenabschnitteMitErnteMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeineErnteFlagEntfernenUndSchickenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.conWiesenabvergleich = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuWiesenabAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiesenabschnittAusListeLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BearbeitenZulassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.conVergleichbearbeiten = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterNachBetriebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscboWiesenvergleich = New System.Windows.Forms.ToolStripComboBox()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.tabMain.SuspendLayout()
        Me.tabParzellen.SuspendLayout()
        Me.tabWiesen.SuspendLayout()
        Me.tabAbschnitte.SuspendLayout()
        Me.tabWiesen_parzellen.SuspendLayout()
        Me.docStandard.SuspendLayout()
        Me.docDetails.SuspendLayout()
        Me.docPflAnweisung.SuspendLayout()
        Me.docNotizen.SuspendLayout()
        Me.tabOnlineSenden.SuspendLayout()
        Me.docMainDigital.SuspendLayout()
        Me.tabSenden.SuspendLayout()
        Me.tabEmpfangen.SuspendLayout()
        Me.tabVergleich.SuspendLayout()
        Me.tabDrucken.SuspendLayout()
        Me.conDrucken.SuspendLayout()
        Me.conFilterWiesenab.SuspendLayout()
        Me.conVegetationSenden.SuspendLayout()
        Me.conWiesenabvergleich.SuspendLayout()
        Me.conVergleichbearbeiten.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdParzellen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesenSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesenabschnittSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVegetation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdUploadWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesenabschnitteSenden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVergleichReal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVergleichDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGetKatasterdaten
        '
        Me.cmdGetKatasterdaten.Location = New System.Drawing.Point(5, 5)
        Me.cmdGetKatasterdaten.Name = "cmdGetKatasterdaten"
        Me.cmdGetKatasterdaten.Size = New System.Drawing.Size(230, 36)
        Me.cmdGetKatasterdaten.TabIndex = 1
        Me.cmdGetKatasterdaten.Text = "Katasterdaten herunterladen"
        Me.cmdGetKatasterdaten.UseVisualStyleBackColor = True
        '
        'lblBetriebsauswahl
        '
        Me.lblBetriebsauswahl.AutoSize = True
        Me.lblBetriebsauswahl.Location = New System.Drawing.Point(248, 16)
        Me.lblBetriebsauswahl.Name = "lblBetriebsauswahl"
        Me.lblBetriebsauswahl.TabIndex = 2
        Me.lblBetriebsauswahl.Text = "Betrieb:"
        '
        'cboDwlBetrieb
        '
        Me.cboDwlBetrieb.Location = New System.Drawing.Point(300, 12)
        Me.cboDwlBetrieb.Name = "cboDwlBetrieb"
        Me.cboDwlBetrieb.Size = New System.Drawing.Size(280, 21)
        Me.cboDwlBetrieb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDwlBetrieb.FormattingEnabled = True
        Me.cboDwlBetrieb.TabIndex = 3
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(600, 12)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 4
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(1104, 5)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(90, 36)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tabParzellen)
        Me.tabMain.Controls.Add(Me.tabWiesen)
        Me.tabMain.Controls.Add(Me.tabAbschnitte)
        Me.tabMain.Controls.Add(Me.tabOnlineSenden)
        Me.tabMain.Controls.Add(Me.tabDrucken)
        Me.tabMain.Location = New System.Drawing.Point(3, 47)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1194, 680)
        Me.tabMain.TabIndex = 6
        '
        'tabParzellen
        '
        Me.tabParzellen.Controls.Add(Me.lblGesFlacheNum_Parzellen)
        Me.tabParzellen.Controls.Add(Me.lblGesFlaeche_Parzellen)
        Me.tabParzellen.Controls.Add(Me.lblgrundparzellenanzahlcount)
        Me.tabParzellen.Controls.Add(Me.lblgrundparzellenanzahl)
        Me.tabParzellen.Controls.Add(Me.grdParzellen)
        Me.tabParzellen.Controls.Add(Me.cmdImportGrundparzellen)
        Me.tabParzellen.Controls.Add(Me.cmdAddParzellen)
        Me.tabParzellen.Location = New System.Drawing.Point(4, 22)
        Me.tabParzellen.Name = "tabParzellen"
        Me.tabParzellen.Size = New System.Drawing.Size(1186, 654)
        Me.tabParzellen.Text = "Grundparzellen"
        Me.tabParzellen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabParzellen.UseVisualStyleBackColor = True
        '
        'cmdAddParzellen
        '
        Me.cmdAddParzellen.Location = New System.Drawing.Point(6, 6)
        Me.cmdAddParzellen.Name = "cmdAddParzellen"
        Me.cmdAddParzellen.Size = New System.Drawing.Size(200, 30)
        Me.cmdAddParzellen.TabIndex = 7
        Me.cmdAddParzellen.Text = "Neue Grundparzelle"
        Me.cmdAddParzellen.UseVisualStyleBackColor = True
        '
        'cmdImportGrundparzellen
        '
        Me.cmdImportGrundparzellen.Location = New System.Drawing.Point(212, 6)
        Me.cmdImportGrundparzellen.Name = "cmdImportGrundparzellen"
        Me.cmdImportGrundparzellen.Size = New System.Drawing.Size(220, 30)
        Me.cmdImportGrundparzellen.TabIndex = 8
        Me.cmdImportGrundparzellen.Text = "Grundparzellen importieren"
        Me.cmdImportGrundparzellen.UseVisualStyleBackColor = True
        '
        'grdParzellen
        '
        Me.grdParzellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdParzellen.ColumnInfo = resources.GetString("grdParzellen.ColumnInfo")
        Me.grdParzellen.ExtendLastCol = True
        Me.grdParzellen.Location = New System.Drawing.Point(6, 42)
        Me.grdParzellen.Name = "grdParzellen"
        Me.grdParzellen.Rows.Count = 1
        Me.grdParzellen.Rows.DefaultSize = 19
        Me.grdParzellen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdParzellen.Size = New System.Drawing.Size(760, 600)
        Me.grdParzellen.StyleInfo = resources.GetString("grdParzellen.StyleInfo")
        Me.grdParzellen.TabIndex = 9
        '
        'lblgrundparzellenanzahl
        '
        Me.lblgrundparzellenanzahl.AutoSize = True
        Me.lblgrundparzellenanzahl.Location = New System.Drawing.Point(780, 48)
        Me.lblgrundparzellenanzahl.Name = "lblgrundparzellenanzahl"
        Me.lblgrundparzellenanzahl.TabIndex = 10
        Me.lblgrundparzellenanzahl.Text = "Anzahl Grundparzellen:"
        '
        'lblgrundparzellenanzahlcount
        '
        Me.lblgrundparzellenanzahlcount.AutoSize = True
        Me.lblgrundparzellenanzahlcount.Location = New System.Drawing.Point(960, 48)
        Me.lblgrundparzellenanzahlcount.Name = "lblgrundparzellenanzahlcount"
        Me.lblgrundparzellenanzahlcount.TabIndex = 11
        Me.lblgrundparzellenanzahlcount.Text = "0"
        '
        'lblGesFlaeche_Parzellen
        '
        Me.lblGesFlaeche_Parzellen.AutoSize = True
        Me.lblGesFlaeche_Parzellen.Location = New System.Drawing.Point(780, 72)
        Me.lblGesFlaeche_Parzellen.Name = "lblGesFlaeche_Parzellen"
        Me.lblGesFlaeche_Parzellen.TabIndex = 12
        Me.lblGesFlaeche_Parzellen.Text = "Gesamtfläche Grundparzellen m²:"
        '
        'lblGesFlacheNum_Parzellen
        '
        Me.lblGesFlacheNum_Parzellen.AutoSize = True
        Me.lblGesFlacheNum_Parzellen.Location = New System.Drawing.Point(960, 72)
        Me.lblGesFlacheNum_Parzellen.Name = "lblGesFlacheNum_Parzellen"
        Me.lblGesFlacheNum_Parzellen.TabIndex = 13
        Me.lblGesFlacheNum_Parzellen.Text = "0,00"
        '
        'tabWiesen
        '
        Me.tabWiesen.Controls.Add(Me.cmdWieseAkt)
        Me.tabWiesen.Controls.Add(Me.cmdWiesenImport)
        Me.tabWiesen.Controls.Add(Me.cmdWiesenAdd)
        Me.tabWiesen.Controls.Add(Me.cboWiesenzuordnung)
        Me.tabWiesen.Controls.Add(Me.lblWiesenzuordnung)
        Me.tabWiesen.Controls.Add(Me.chkAktivwiesen)
        Me.tabWiesen.Controls.Add(Me.lblaktivwiesen)
        Me.tabWiesen.Controls.Add(Me.txtmeter_ueber_meer)
        Me.tabWiesen.Controls.Add(Me.lblwiesenmuem)
        Me.tabWiesen.Controls.Add(Me.txtKatasterGemeinde)
        Me.tabWiesen.Controls.Add(Me.lblKatasterGemeinde)
        Me.tabWiesen.Controls.Add(Me.txtParzellen)
        Me.tabWiesen.Controls.Add(Me.lblWiesenParzellen)
        Me.tabWiesen.Controls.Add(Me.lblmWiesen)
        Me.tabWiesen.Controls.Add(Me.txtFlaechewiesen)
        Me.tabWiesen.Controls.Add(Me.lblflaeche)
        Me.tabWiesen.Controls.Add(Me.txtWiesenname)
        Me.tabWiesen.Controls.Add(Me.lblWiesenname)
        Me.tabWiesen.Controls.Add(Me.txtWiesenCode)
        Me.tabWiesen.Controls.Add(Me.lblGrundNr)
        Me.tabWiesen.Controls.Add(Me.lblWiesencode)
        Me.tabWiesen.Controls.Add(Me.cmbDelWiesen)
        Me.tabWiesen.Controls.Add(Me.cmdSaveWiese)
        Me.tabWiesen.Controls.Add(Me.cmdAddWiesen)
        Me.tabWiesen.Controls.Add(Me.lblWiesenflaeche)
        Me.tabWiesen.Controls.Add(Me.lblWiesenGesamt)
        Me.tabWiesen.Controls.Add(Me.lblWiesenanzahlcount)
        Me.tabWiesen.Controls.Add(Me.lblWiesenanzahl)
        Me.tabWiesen.Controls.Add(Me.grdWiesenSuche)
        Me.tabWiesen.Controls.Add(Me.chkAktivWiesenAnzeigen)
        Me.tabWiesen.Controls.Add(Me.cmdFindWiese)
        Me.tabWiesen.Controls.Add(Me.txtSucheWiese)
        Me.tabWiesen.Controls.Add(Me.lblSucheWiese)
        Me.tabWiesen.Location = New System.Drawing.Point(4, 22)
        Me.tabWiesen.Name = "tabWiesen"
        Me.tabWiesen.Size = New System.Drawing.Size(1186, 654)
        Me.tabWiesen.Text = "Wiesen"
        Me.tabWiesen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWiesen.UseVisualStyleBackColor = True
        '
        'lblSucheWiese
        '
        Me.lblSucheWiese.AutoSize = True
        Me.lblSucheWiese.Location = New System.Drawing.Point(6, 12)
        Me.lblSucheWiese.Name = "lblSucheWiese"
        Me.lblSucheWiese.TabIndex = 14
        Me.lblSucheWiese.Text = "Suche Wiese:"
        '
        'txtSucheWiese
        '
        Me.txtSucheWiese.Location = New System.Drawing.Point(90, 9)
        Me.txtSucheWiese.Name = "txtSucheWiese"
        Me.txtSucheWiese.Size = New System.Drawing.Size(210, 20)
        Me.txtSucheWiese.TabIndex = 15
        '
        'cmdFindWiese
        '
        Me.cmdFindWiese.Location = New System.Drawing.Point(306, 6)
        Me.cmdFindWiese.Name = "cmdFindWiese"
        Me.cmdFindWiese.Size = New System.Drawing.Size(90, 26)
        Me.cmdFindWiese.TabIndex = 16
        Me.cmdFindWiese.Text = "Suchen"
        Me.cmdFindWiese.UseVisualStyleBackColor = True
        '
        'chkAktivWiesenAnzeigen
        '
        Me.chkAktivWiesenAnzeigen.Location = New System.Drawing.Point(8, 38)
        Me.chkAktivWiesenAnzeigen.Name = "chkAktivWiesenAnzeigen"
        Me.chkAktivWiesenAnzeigen.Size = New System.Drawing.Size(200, 17)
        Me.chkAktivWiesenAnzeigen.TabIndex = 17
        Me.chkAktivWiesenAnzeigen.Text = "Nur aktive Wiesen anzeigen"
        Me.chkAktivWiesenAnzeigen.UseVisualStyleBackColor = True
        '
        'grdWiesenSuche
        '
        Me.grdWiesenSuche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdWiesenSuche.ColumnInfo = resources.GetString("grdWiesenSuche.ColumnInfo")
        Me.grdWiesenSuche.ExtendLastCol = True
        Me.grdWiesenSuche.Location = New System.Drawing.Point(6, 62)
        Me.grdWiesenSuche.Name = "grdWiesenSuche"
        Me.grdWiesenSuche.Rows.Count = 1
        Me.grdWiesenSuche.Rows.DefaultSize = 19
        Me.grdWiesenSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWiesenSuche.Size = New System.Drawing.Size(420, 540)
        Me.grdWiesenSuche.StyleInfo = resources.GetString("grdWiesenSuche.StyleInfo")
        Me.grdWiesenSuche.TabIndex = 18
        '
        'lblWiesenanzahl
        '
        Me.lblWiesenanzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWiesenanzahl.AutoSize = True
        Me.lblWiesenanzahl.Location = New System.Drawing.Point(6, 612)
        Me.lblWiesenanzahl.Name = "lblWiesenanzahl"
        Me.lblWiesenanzahl.TabIndex = 19
        Me.lblWiesenanzahl.Text = "Anzahl Wiesen:"
        '
        'lblWiesenanzahlcount
        '
        Me.lblWiesenanzahlcount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWiesenanzahlcount.AutoSize = True
        Me.lblWiesenanzahlcount.Location = New System.Drawing.Point(100, 612)
        Me.lblWiesenanzahlcount.Name = "lblWiesenanzahlcount"
        Me.lblWiesenanzahlcount.TabIndex = 20
        Me.lblWiesenanzahlcount.Text = "0"
        '
        'lblWiesenGesamt
        '
        Me.lblWiesenGesamt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWiesenGesamt.AutoSize = True
        Me.lblWiesenGesamt.Location = New System.Drawing.Point(180, 612)
        Me.lblWiesenGesamt.Name = "lblWiesenGesamt"
        Me.lblWiesenGesamt.TabIndex = 21
        Me.lblWiesenGesamt.Text = "Gesamtfläche m²:"
        '
        'lblWiesenflaeche
        '
        Me.lblWiesenflaeche.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWiesenflaeche.AutoSize = True
        Me.lblWiesenflaeche.Location = New System.Drawing.Point(290, 612)
        Me.lblWiesenflaeche.Name = "lblWiesenflaeche"
        Me.lblWiesenflaeche.TabIndex = 22
        Me.lblWiesenflaeche.Text = "0,00"
        '
        'cmdAddWiesen
        '
        Me.cmdAddWiesen.Location = New System.Drawing.Point(440, 6)
        Me.cmdAddWiesen.Name = "cmdAddWiesen"
        Me.cmdAddWiesen.Size = New System.Drawing.Size(160, 30)
        Me.cmdAddWiesen.TabIndex = 23
        Me.cmdAddWiesen.Text = "Neue Wiese"
        Me.cmdAddWiesen.UseVisualStyleBackColor = True
        '
        'cmdSaveWiese
        '
        Me.cmdSaveWiese.Location = New System.Drawing.Point(606, 6)
        Me.cmdSaveWiese.Name = "cmdSaveWiese"
        Me.cmdSaveWiese.Size = New System.Drawing.Size(160, 30)
        Me.cmdSaveWiese.TabIndex = 24
        Me.cmdSaveWiese.Text = "Wiese speichern"
        Me.cmdSaveWiese.UseVisualStyleBackColor = True
        '
        'cmbDelWiesen
        '
        Me.cmbDelWiesen.Location = New System.Drawing.Point(772, 6)
        Me.cmbDelWiesen.Name = "cmbDelWiesen"
        Me.cmbDelWiesen.Size = New System.Drawing.Size(160, 30)
        Me.cmbDelWiesen.TabIndex = 25
        Me.cmbDelWiesen.Text = "Wiese löschen"
        Me.cmbDelWiesen.UseVisualStyleBackColor = True
        '
        'lblWiesencode
        '
        Me.lblWiesencode.AutoSize = True
        Me.lblWiesencode.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesencode.ForeColor = System.Drawing.Color.Gray
        Me.lblWiesencode.Location = New System.Drawing.Point(440, 42)
        Me.lblWiesencode.Name = "lblWiesencode"
        Me.lblWiesencode.TabIndex = 26
        Me.lblWiesencode.Text = ""
        '
        'lblGrundNr
        '
        Me.lblGrundNr.AutoSize = True
        Me.lblGrundNr.Location = New System.Drawing.Point(440, 69)
        Me.lblGrundNr.Name = "lblGrundNr"
        Me.lblGrundNr.TabIndex = 27
        Me.lblGrundNr.Text = "Grundstücksnr.:"
        '
        'txtWiesenCode
        '
        Me.txtWiesenCode.Location = New System.Drawing.Point(600, 66)
        Me.txtWiesenCode.Name = "txtWiesenCode"
        Me.txtWiesenCode.Size = New System.Drawing.Size(200, 20)
        Me.txtWiesenCode.TabIndex = 28
        '
        'lblWiesenname
        '
        Me.lblWiesenname.AutoSize = True
        Me.lblWiesenname.Location = New System.Drawing.Point(440, 97)
        Me.lblWiesenname.Name = "lblWiesenname"
        Me.lblWiesenname.TabIndex = 29
        Me.lblWiesenname.Text = "Wiesenname:"
        '
        'txtWiesenname
        '
        Me.txtWiesenname.Location = New System.Drawing.Point(600, 94)
        Me.txtWiesenname.Name = "txtWiesenname"
        Me.txtWiesenname.Size = New System.Drawing.Size(320, 20)
        Me.txtWiesenname.TabIndex = 30
        '
        'lblflaeche
        '
        Me.lblflaeche.AutoSize = True
        Me.lblflaeche.Location = New System.Drawing.Point(440, 125)
        Me.lblflaeche.Name = "lblflaeche"
        Me.lblflaeche.TabIndex = 31
        Me.lblflaeche.Text = "Gesamtfläche:"
        '
        'txtFlaechewiesen
        '
        Me.txtFlaechewiesen.Location = New System.Drawing.Point(600, 122)
        Me.txtFlaechewiesen.Name = "txtFlaechewiesen"
        Me.txtFlaechewiesen.Size = New System.Drawing.Size(120, 20)
        Me.txtFlaechewiesen.TabIndex = 32
        '
        'lblmWiesen
        '
        Me.lblmWiesen.AutoSize = True
        Me.lblmWiesen.Location = New System.Drawing.Point(726, 125)
        Me.lblmWiesen.Name = "lblmWiesen"
        Me.lblmWiesen.TabIndex = 33
        Me.lblmWiesen.Text = "m²"
        '
        'lblWiesenParzellen
        '
        Me.lblWiesenParzellen.AutoSize = True
        Me.lblWiesenParzellen.Location = New System.Drawing.Point(440, 153)
        Me.lblWiesenParzellen.Name = "lblWiesenParzellen"
        Me.lblWiesenParzellen.TabIndex = 34
        Me.lblWiesenParzellen.Text = "Parzellen:"
        '
        'txtParzellen
        '
        Me.txtParzellen.Location = New System.Drawing.Point(600, 150)
        Me.txtParzellen.Name = "txtParzellen"
        Me.txtParzellen.Size = New System.Drawing.Size(320, 20)
        Me.txtParzellen.TabIndex = 35
        '
        'lblKatasterGemeinde
        '
        Me.lblKatasterGemeinde.AutoSize = True
        Me.lblKatasterGemeinde.Location = New System.Drawing.Point(440, 181)
        Me.lblKatasterGemeinde.Name = "lblKatasterGemeinde"
        Me.lblKatasterGemeinde.TabIndex = 36
        Me.lblKatasterGemeinde.Text = "Katastralgemeinde:"
        '
        'txtKatasterGemeinde
        '
        Me.txtKatasterGemeinde.Location = New System.Drawing.Point(600, 178)
        Me.txtKatasterGemeinde.Name = "txtKatasterGemeinde"
        Me.txtKatasterGemeinde.Size = New System.Drawing.Size(320, 20)
        Me.txtKatasterGemeinde.TabIndex = 37
        '
        'lblwiesenmuem
        '
        Me.lblwiesenmuem.AutoSize = True
        Me.lblwiesenmuem.Location = New System.Drawing.Point(440, 209)
        Me.lblwiesenmuem.Name = "lblwiesenmuem"
        Me.lblwiesenmuem.TabIndex = 38
        Me.lblwiesenmuem.Text = "Meereshöhe (m ü. M.):"
        '
        'txtmeter_ueber_meer
        '
        Me.txtmeter_ueber_meer.Location = New System.Drawing.Point(600, 206)
        Me.txtmeter_ueber_meer.Name = "txtmeter_ueber_meer"
        Me.txtmeter_ueber_meer.Size = New System.Drawing.Size(80, 20)
        Me.txtmeter_ueber_meer.TabIndex = 39
        '
        'lblaktivwiesen
        '
        Me.lblaktivwiesen.AutoSize = True
        Me.lblaktivwiesen.Location = New System.Drawing.Point(440, 235)
        Me.lblaktivwiesen.Name = "lblaktivwiesen"
        Me.lblaktivwiesen.TabIndex = 40
        Me.lblaktivwiesen.Text = "Aktiv:"
        '
        'chkAktivwiesen
        '
        Me.chkAktivwiesen.Location = New System.Drawing.Point(600, 234)
        Me.chkAktivwiesen.Name = "chkAktivwiesen"
        Me.chkAktivwiesen.Size = New System.Drawing.Size(20, 17)
        Me.chkAktivwiesen.TabIndex = 41
        Me.chkAktivwiesen.Text = ""
        Me.chkAktivwiesen.UseVisualStyleBackColor = True
        '
        'lblWiesenzuordnung
        '
        Me.lblWiesenzuordnung.AutoSize = True
        Me.lblWiesenzuordnung.Location = New System.Drawing.Point(440, 265)
        Me.lblWiesenzuordnung.Name = "lblWiesenzuordnung"
        Me.lblWiesenzuordnung.TabIndex = 42
        Me.lblWiesenzuordnung.Text = "Wiese laut Katasterdaten:"
        '
        'cboWiesenzuordnung
        '
        Me.cboWiesenzuordnung.Location = New System.Drawing.Point(600, 262)
        Me.cboWiesenzuordnung.Name = "cboWiesenzuordnung"
        Me.cboWiesenzuordnung.Size = New System.Drawing.Size(320, 21)
        Me.cboWiesenzuordnung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesenzuordnung.FormattingEnabled = True
        Me.cboWiesenzuordnung.TabIndex = 43
        '
        'cmdWiesenAdd
        '
        Me.cmdWiesenAdd.Location = New System.Drawing.Point(600, 302)
        Me.cmdWiesenAdd.Name = "cmdWiesenAdd"
        Me.cmdWiesenAdd.Size = New System.Drawing.Size(320, 30)
        Me.cmdWiesenAdd.TabIndex = 44
        Me.cmdWiesenAdd.Text = "Neue Wiesen aus den Katasterdaten hinzufügen"
        Me.cmdWiesenAdd.UseVisualStyleBackColor = True
        '
        'cmdWiesenImport
        '
        Me.cmdWiesenImport.Location = New System.Drawing.Point(600, 338)
        Me.cmdWiesenImport.Name = "cmdWiesenImport"
        Me.cmdWiesenImport.Size = New System.Drawing.Size(157, 30)
        Me.cmdWiesenImport.TabIndex = 45
        Me.cmdWiesenImport.Text = "Wiesen importieren"
        Me.cmdWiesenImport.UseVisualStyleBackColor = True
        Me.cmdWiesenImport.Visible = False
        '
        'cmdWieseAkt
        '
        Me.cmdWieseAkt.Location = New System.Drawing.Point(763, 338)
        Me.cmdWieseAkt.Name = "cmdWieseAkt"
        Me.cmdWieseAkt.Size = New System.Drawing.Size(157, 30)
        Me.cmdWieseAkt.TabIndex = 46
        Me.cmdWieseAkt.Text = "Wiesen aktualisieren"
        Me.cmdWieseAkt.UseVisualStyleBackColor = True
        Me.cmdWieseAkt.Visible = False
        '
        'tabAbschnitte
        '
        Me.tabAbschnitte.Controls.Add(Me.tabWiesen_parzellen)
        Me.tabAbschnitte.Controls.Add(Me.lblWiesenabschnittCode)
        Me.tabAbschnitte.Controls.Add(Me.cmbDelWiesenabschnitt)
        Me.tabAbschnitte.Controls.Add(Me.cmdSaveWiesenabschnitt)
        Me.tabAbschnitte.Controls.Add(Me.cmdAddAbschnitte)
        Me.tabAbschnitte.Controls.Add(Me.lbllwgesamtfl)
        Me.tabAbschnitte.Controls.Add(Me.lblGesamtlwflaeche)
        Me.tabAbschnitte.Controls.Add(Me.lblGesflaecheWiesenabschnitt_Num)
        Me.tabAbschnitte.Controls.Add(Me.lblflaecheWiesenabschnitte)
        Me.tabAbschnitte.Controls.Add(Me.lblverwendeteflaechezahl)
        Me.tabAbschnitte.Controls.Add(Me.lblVerwendeteFlaeche)
        Me.tabAbschnitte.Controls.Add(Me.lblwiesenabanzahlcount)
        Me.tabAbschnitte.Controls.Add(Me.lblwiesenabanzahl)
        Me.tabAbschnitte.Controls.Add(Me.grdWiesenabschnittSuche)
        Me.tabAbschnitte.Controls.Add(Me.cmdRefreshWiesenabCbo)
        Me.tabAbschnitte.Controls.Add(Me.chkAktivAnzeigen)
        Me.tabAbschnitte.Controls.Add(Me.cmdSucheWiesenabschnitt)
        Me.tabAbschnitte.Controls.Add(Me.txtSucheWiesenabschnitt)
        Me.tabAbschnitte.Controls.Add(Me.lblSucheWiesenabschnitt)
        Me.tabAbschnitte.Location = New System.Drawing.Point(4, 22)
        Me.tabAbschnitte.Name = "tabAbschnitte"
        Me.tabAbschnitte.Size = New System.Drawing.Size(1186, 654)
        Me.tabAbschnitte.Text = "Wiesenabschnitte"
        Me.tabAbschnitte.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAbschnitte.UseVisualStyleBackColor = True
        '
        'lblSucheWiesenabschnitt
        '
        Me.lblSucheWiesenabschnitt.AutoSize = True
        Me.lblSucheWiesenabschnitt.Location = New System.Drawing.Point(6, 12)
        Me.lblSucheWiesenabschnitt.Name = "lblSucheWiesenabschnitt"
        Me.lblSucheWiesenabschnitt.TabIndex = 47
        Me.lblSucheWiesenabschnitt.Text = "Suche Wiese:"
        '
        'txtSucheWiesenabschnitt
        '
        Me.txtSucheWiesenabschnitt.Location = New System.Drawing.Point(90, 9)
        Me.txtSucheWiesenabschnitt.Name = "txtSucheWiesenabschnitt"
        Me.txtSucheWiesenabschnitt.Size = New System.Drawing.Size(190, 20)
        Me.txtSucheWiesenabschnitt.TabIndex = 48
        '
        'cmdSucheWiesenabschnitt
        '
        Me.cmdSucheWiesenabschnitt.Location = New System.Drawing.Point(286, 6)
        Me.cmdSucheWiesenabschnitt.Name = "cmdSucheWiesenabschnitt"
        Me.cmdSucheWiesenabschnitt.Size = New System.Drawing.Size(90, 26)
        Me.cmdSucheWiesenabschnitt.TabIndex = 49
        Me.cmdSucheWiesenabschnitt.Text = "Suchen"
        Me.cmdSucheWiesenabschnitt.UseVisualStyleBackColor = True
        '
        'chkAktivAnzeigen
        '
        Me.chkAktivAnzeigen.Location = New System.Drawing.Point(8, 40)
        Me.chkAktivAnzeigen.Name = "chkAktivAnzeigen"
        Me.chkAktivAnzeigen.Size = New System.Drawing.Size(150, 17)
        Me.chkAktivAnzeigen.TabIndex = 50
        Me.chkAktivAnzeigen.Text = "Nur aktive anzeigen"
        Me.chkAktivAnzeigen.UseVisualStyleBackColor = True
        '
        'cmdRefreshWiesenabCbo
        '
        Me.cmdRefreshWiesenabCbo.Location = New System.Drawing.Point(196, 35)
        Me.cmdRefreshWiesenabCbo.Name = "cmdRefreshWiesenabCbo"
        Me.cmdRefreshWiesenabCbo.Size = New System.Drawing.Size(180, 26)
        Me.cmdRefreshWiesenabCbo.TabIndex = 51
        Me.cmdRefreshWiesenabCbo.Text = "Auswahllisten aktualisieren"
        Me.cmdRefreshWiesenabCbo.UseVisualStyleBackColor = True
        '
        'grdWiesenabschnittSuche
        '
        Me.grdWiesenabschnittSuche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdWiesenabschnittSuche.ContextMenuStrip = Me.conFilterWiesenab
        Me.grdWiesenabschnittSuche.ColumnInfo = resources.GetString("grdWiesenabschnittSuche.ColumnInfo")
        Me.grdWiesenabschnittSuche.ExtendLastCol = True
        Me.grdWiesenabschnittSuche.Location = New System.Drawing.Point(6, 66)
        Me.grdWiesenabschnittSuche.Name = "grdWiesenabschnittSuche"
        Me.grdWiesenabschnittSuche.Rows.Count = 1
        Me.grdWiesenabschnittSuche.Rows.DefaultSize = 19
        Me.grdWiesenabschnittSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWiesenabschnittSuche.Size = New System.Drawing.Size(420, 470)
        Me.grdWiesenabschnittSuche.StyleInfo = resources.GetString("grdWiesenabschnittSuche.StyleInfo")
        Me.grdWiesenabschnittSuche.TabIndex = 52
        '
        'lblwiesenabanzahl
        '
        Me.lblwiesenabanzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblwiesenabanzahl.AutoSize = True
        Me.lblwiesenabanzahl.Location = New System.Drawing.Point(6, 544)
        Me.lblwiesenabanzahl.Name = "lblwiesenabanzahl"
        Me.lblwiesenabanzahl.TabIndex = 53
        Me.lblwiesenabanzahl.Text = "Anzahl Wiesenabschnitte:"
        '
        'lblwiesenabanzahlcount
        '
        Me.lblwiesenabanzahlcount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblwiesenabanzahlcount.AutoSize = True
        Me.lblwiesenabanzahlcount.Location = New System.Drawing.Point(170, 544)
        Me.lblwiesenabanzahlcount.Name = "lblwiesenabanzahlcount"
        Me.lblwiesenabanzahlcount.TabIndex = 54
        Me.lblwiesenabanzahlcount.Text = "0"
        '
        'lblVerwendeteFlaeche
        '
        Me.lblVerwendeteFlaeche.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVerwendeteFlaeche.AutoSize = True
        Me.lblVerwendeteFlaeche.Location = New System.Drawing.Point(6, 566)
        Me.lblVerwendeteFlaeche.Name = "lblVerwendeteFlaeche"
        Me.lblVerwendeteFlaeche.TabIndex = 55
        Me.lblVerwendeteFlaeche.Text = "Fläche der Liste m²:"
        '
        'lblverwendeteflaechezahl
        '
        Me.lblverwendeteflaechezahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblverwendeteflaechezahl.AutoSize = True
        Me.lblverwendeteflaechezahl.Location = New System.Drawing.Point(170, 566)
        Me.lblverwendeteflaechezahl.Name = "lblverwendeteflaechezahl"
        Me.lblverwendeteflaechezahl.TabIndex = 56
        Me.lblverwendeteflaechezahl.Text = "0,00"
        '
        'lblflaecheWiesenabschnitte
        '
        Me.lblflaecheWiesenabschnitte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblflaecheWiesenabschnitte.AutoSize = True
        Me.lblflaecheWiesenabschnitte.Location = New System.Drawing.Point(6, 588)
        Me.lblflaecheWiesenabschnitte.Name = "lblflaecheWiesenabschnitte"
        Me.lblflaecheWiesenabschnitte.TabIndex = 57
        Me.lblflaecheWiesenabschnitte.Text = "Nettofläche gesamt m²:"
        '
        'lblGesflaecheWiesenabschnitt_Num
        '
        Me.lblGesflaecheWiesenabschnitt_Num.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGesflaecheWiesenabschnitt_Num.AutoSize = True
        Me.lblGesflaecheWiesenabschnitt_Num.Location = New System.Drawing.Point(170, 588)
        Me.lblGesflaecheWiesenabschnitt_Num.Name = "lblGesflaecheWiesenabschnitt_Num"
        Me.lblGesflaecheWiesenabschnitt_Num.TabIndex = 58
        Me.lblGesflaecheWiesenabschnitt_Num.Text = "0,00"
        '
        'lblGesamtlwflaeche
        '
        Me.lblGesamtlwflaeche.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGesamtlwflaeche.AutoSize = True
        Me.lblGesamtlwflaeche.Location = New System.Drawing.Point(6, 610)
        Me.lblGesamtlwflaeche.Name = "lblGesamtlwflaeche"
        Me.lblGesamtlwflaeche.TabIndex = 59
        Me.lblGesamtlwflaeche.Text = "Bruttofläche gesamt m²:"
        '
        'lbllwgesamtfl
        '
        Me.lbllwgesamtfl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbllwgesamtfl.AutoSize = True
        Me.lbllwgesamtfl.Location = New System.Drawing.Point(170, 610)
        Me.lbllwgesamtfl.Name = "lbllwgesamtfl"
        Me.lbllwgesamtfl.TabIndex = 60
        Me.lbllwgesamtfl.Text = "0,00"
        '
        'cmdAddAbschnitte
        '
        Me.cmdAddAbschnitte.Location = New System.Drawing.Point(440, 6)
        Me.cmdAddAbschnitte.Name = "cmdAddAbschnitte"
        Me.cmdAddAbschnitte.Size = New System.Drawing.Size(180, 30)
        Me.cmdAddAbschnitte.TabIndex = 61
        Me.cmdAddAbschnitte.Text = "Neuer Wiesenabschnitt"
        Me.cmdAddAbschnitte.UseVisualStyleBackColor = True
        '
        'cmdSaveWiesenabschnitt
        '
        Me.cmdSaveWiesenabschnitt.Location = New System.Drawing.Point(626, 6)
        Me.cmdSaveWiesenabschnitt.Name = "cmdSaveWiesenabschnitt"
        Me.cmdSaveWiesenabschnitt.Size = New System.Drawing.Size(200, 30)
        Me.cmdSaveWiesenabschnitt.TabIndex = 62
        Me.cmdSaveWiesenabschnitt.Text = "Wiesenabschnitt speichern"
        Me.cmdSaveWiesenabschnitt.UseVisualStyleBackColor = True
        '
        'cmbDelWiesenabschnitt
        '
        Me.cmbDelWiesenabschnitt.Location = New System.Drawing.Point(832, 6)
        Me.cmbDelWiesenabschnitt.Name = "cmbDelWiesenabschnitt"
        Me.cmbDelWiesenabschnitt.Size = New System.Drawing.Size(200, 30)
        Me.cmbDelWiesenabschnitt.TabIndex = 63
        Me.cmbDelWiesenabschnitt.Text = "Wiesenabschnitt löschen"
        Me.cmbDelWiesenabschnitt.UseVisualStyleBackColor = True
        '
        'lblWiesenabschnittCode
        '
        Me.lblWiesenabschnittCode.AutoSize = True
        Me.lblWiesenabschnittCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesenabschnittCode.ForeColor = System.Drawing.Color.Gray
        Me.lblWiesenabschnittCode.Location = New System.Drawing.Point(440, 42)
        Me.lblWiesenabschnittCode.Name = "lblWiesenabschnittCode"
        Me.lblWiesenabschnittCode.TabIndex = 64
        Me.lblWiesenabschnittCode.Text = ""
        '
        'tabWiesen_parzellen
        '
        Me.tabWiesen_parzellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabWiesen_parzellen.Controls.Add(Me.docStandard)
        Me.tabWiesen_parzellen.Controls.Add(Me.docDetails)
        Me.tabWiesen_parzellen.Controls.Add(Me.docPflAnweisung)
        Me.tabWiesen_parzellen.Controls.Add(Me.docNotizen)
        Me.tabWiesen_parzellen.Location = New System.Drawing.Point(440, 62)
        Me.tabWiesen_parzellen.Name = "tabWiesen_parzellen"
        Me.tabWiesen_parzellen.SelectedIndex = 0
        Me.tabWiesen_parzellen.Size = New System.Drawing.Size(740, 586)
        Me.tabWiesen_parzellen.TabIndex = 65
        '
        'docStandard
        '
        Me.docStandard.Controls.Add(Me.cmdCalcAllHerbizidwassermenge)
        Me.docStandard.Controls.Add(Me.cmdCalcAllWassermenge)
        Me.docStandard.Controls.Add(Me.cmdCalcHebizidwassermenge)
        Me.docStandard.Controls.Add(Me.cmdCalcWassermenge)
        Me.docStandard.Controls.Add(Me.cmdCalcHerbizidflaeche)
        Me.docStandard.Controls.Add(Me.txtherbizidbrueheHa)
        Me.docStandard.Controls.Add(Me.lblBrueheherbizid)
        Me.docStandard.Controls.Add(Me.txtherbizidwassermenge)
        Me.docStandard.Controls.Add(Me.lblHerbizidwassermenge)
        Me.docStandard.Controls.Add(Me.txtbrueheHa)
        Me.docStandard.Controls.Add(Me.lblBruehe)
        Me.docStandard.Controls.Add(Me.txtwassermenge)
        Me.docStandard.Controls.Add(Me.lblWassermenge)
        Me.docStandard.Controls.Add(Me.txtHerbizidProzent)
        Me.docStandard.Controls.Add(Me.lblHerbizidProzentsatz)
        Me.docStandard.Controls.Add(Me.lbl_m_herbizdstreifen)
        Me.docStandard.Controls.Add(Me.txtHerbizidstreifen)
        Me.docStandard.Controls.Add(Me.lblHerbizidstreifen)
        Me.docStandard.Controls.Add(Me.lblm2)
        Me.docStandard.Controls.Add(Me.txtHerbizidflaeche)
        Me.docStandard.Controls.Add(Me.lblherbizidflaeche)
        Me.docStandard.Controls.Add(Me.txtBruttoflaeche)
        Me.docStandard.Controls.Add(Me.chkMarkflaeche)
        Me.docStandard.Controls.Add(Me.lblm1)
        Me.docStandard.Controls.Add(Me.txtnettoflaeche)
        Me.docStandard.Controls.Add(Me.lblnettoflaeche)
        Me.docStandard.Controls.Add(Me.cmdDelAll)
        Me.docStandard.Controls.Add(Me.cmdHlAustauschBuchung)
        Me.docStandard.Controls.Add(Me.cmdWiesenabschnitteImport)
        Me.docStandard.Controls.Add(Me.chkPilzresistent)
        Me.docStandard.Controls.Add(Me.lblPilzresistent)
        Me.docStandard.Controls.Add(Me.chkGap)
        Me.docStandard.Controls.Add(Me.lblGap)
        Me.docStandard.Controls.Add(Me.chkAktiv)
        Me.docStandard.Controls.Add(Me.lblAktiv)
        Me.docStandard.Controls.Add(Me.txtmuem)
        Me.docStandard.Controls.Add(Me.lblmuem)
        Me.docStandard.Controls.Add(Me.txtpflanzdatum)
        Me.docStandard.Controls.Add(Me.lblPflanzdatum)
        Me.docStandard.Controls.Add(Me.cboSorteKlon)
        Me.docStandard.Controls.Add(Me.lblSorteKlon)
        Me.docStandard.Controls.Add(Me.cboSorte)
        Me.docStandard.Controls.Add(Me.lblSorte)
        Me.docStandard.Controls.Add(Me.cboKultur)
        Me.docStandard.Controls.Add(Me.lblKultur)
        Me.docStandard.Controls.Add(Me.cboWiese)
        Me.docStandard.Controls.Add(Me.lblwiese)
        Me.docStandard.Controls.Add(Me.cboBetrieb)
        Me.docStandard.Controls.Add(Me.lblbetrieb)
        Me.docStandard.Controls.Add(Me.cmdWiesenabAdd)
        Me.docStandard.Controls.Add(Me.cboWiesenabZuordnung)
        Me.docStandard.Controls.Add(Me.lblWiesenabZuordnung)
        Me.docStandard.Controls.Add(Me.txtCode)
        Me.docStandard.Controls.Add(Me.lblCode)
        Me.docStandard.Location = New System.Drawing.Point(1, 24)
        Me.docStandard.Name = "docStandard"
        Me.docStandard.Size = New System.Drawing.Size(738, 561)
        Me.docStandard.CaptionText = "Stammdaten"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(8, 13)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.TabIndex = 66
        Me.lblCode.Text = "Verbandcode:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(150, 10)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(120, 20)
        Me.txtCode.TabIndex = 67
        '
        'lblWiesenabZuordnung
        '
        Me.lblWiesenabZuordnung.AutoSize = True
        Me.lblWiesenabZuordnung.Location = New System.Drawing.Point(8, 41)
        Me.lblWiesenabZuordnung.Name = "lblWiesenabZuordnung"
        Me.lblWiesenabZuordnung.TabIndex = 68
        Me.lblWiesenabZuordnung.Text = "Abschnitt laut Katasterdaten:"
        '
        'cboWiesenabZuordnung
        '
        Me.cboWiesenabZuordnung.Location = New System.Drawing.Point(150, 38)
        Me.cboWiesenabZuordnung.Name = "cboWiesenabZuordnung"
        Me.cboWiesenabZuordnung.Size = New System.Drawing.Size(470, 21)
        Me.cboWiesenabZuordnung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesenabZuordnung.FormattingEnabled = True
        Me.cboWiesenabZuordnung.TabIndex = 69
        '
        'cmdWiesenabAdd
        '
        Me.cmdWiesenabAdd.Location = New System.Drawing.Point(626, 36)
        Me.cmdWiesenabAdd.Name = "cmdWiesenabAdd"
        Me.cmdWiesenabAdd.Size = New System.Drawing.Size(100, 25)
        Me.cmdWiesenabAdd.TabIndex = 70
        Me.cmdWiesenabAdd.Text = "Übernehmen"
        Me.cmdWiesenabAdd.UseVisualStyleBackColor = True
        '
        'lblbetrieb
        '
        Me.lblbetrieb.AutoSize = True
        Me.lblbetrieb.Location = New System.Drawing.Point(8, 73)
        Me.lblbetrieb.Name = "lblbetrieb"
        Me.lblbetrieb.TabIndex = 71
        Me.lblbetrieb.Text = "Betrieb:"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Location = New System.Drawing.Point(150, 70)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(210, 21)
        Me.cboBetrieb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.TabIndex = 72
        '
        'lblwiese
        '
        Me.lblwiese.AutoSize = True
        Me.lblwiese.Location = New System.Drawing.Point(8, 101)
        Me.lblwiese.Name = "lblwiese"
        Me.lblwiese.TabIndex = 73
        Me.lblwiese.Text = "Wiese:"
        '
        'cboWiese
        '
        Me.cboWiese.Location = New System.Drawing.Point(150, 98)
        Me.cboWiese.Name = "cboWiese"
        Me.cboWiese.Size = New System.Drawing.Size(210, 21)
        Me.cboWiese.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiese.FormattingEnabled = True
        Me.cboWiese.TabIndex = 74
        '
        'lblKultur
        '
        Me.lblKultur.AutoSize = True
        Me.lblKultur.Location = New System.Drawing.Point(8, 129)
        Me.lblKultur.Name = "lblKultur"
        Me.lblKultur.TabIndex = 75
        Me.lblKultur.Text = "Kultur:"
        '
        'cboKultur
        '
        Me.cboKultur.Location = New System.Drawing.Point(150, 126)
        Me.cboKultur.Name = "cboKultur"
        Me.cboKultur.Size = New System.Drawing.Size(210, 21)
        Me.cboKultur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKultur.FormattingEnabled = True
        Me.cboKultur.TabIndex = 76
        '
        'lblSorte
        '
        Me.lblSorte.AutoSize = True
        Me.lblSorte.Location = New System.Drawing.Point(8, 157)
        Me.lblSorte.Name = "lblSorte"
        Me.lblSorte.TabIndex = 77
        Me.lblSorte.Text = "Sorte:"
        '
        'cboSorte
        '
        Me.cboSorte.Location = New System.Drawing.Point(150, 154)
        Me.cboSorte.Name = "cboSorte"
        Me.cboSorte.Size = New System.Drawing.Size(210, 21)
        Me.cboSorte.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorte.FormattingEnabled = True
        Me.cboSorte.TabIndex = 78
        '
        'lblSorteKlon
        '
        Me.lblSorteKlon.AutoSize = True
        Me.lblSorteKlon.Location = New System.Drawing.Point(8, 185)
        Me.lblSorteKlon.Name = "lblSorteKlon"
        Me.lblSorteKlon.TabIndex = 79
        Me.lblSorteKlon.Text = "Klon:"
        '
        'cboSorteKlon
        '
        Me.cboSorteKlon.Location = New System.Drawing.Point(150, 182)
        Me.cboSorteKlon.Name = "cboSorteKlon"
        Me.cboSorteKlon.Size = New System.Drawing.Size(210, 21)
        Me.cboSorteKlon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorteKlon.FormattingEnabled = True
        Me.cboSorteKlon.TabIndex = 80
        '
        'lblPflanzdatum
        '
        Me.lblPflanzdatum.AutoSize = True
        Me.lblPflanzdatum.Location = New System.Drawing.Point(8, 213)
        Me.lblPflanzdatum.Name = "lblPflanzdatum"
        Me.lblPflanzdatum.TabIndex = 81
        Me.lblPflanzdatum.Text = "Pflanzjahr:"
        '
        'txtpflanzdatum
        '
        Me.txtpflanzdatum.Location = New System.Drawing.Point(150, 210)
        Me.txtpflanzdatum.Name = "txtpflanzdatum"
        Me.txtpflanzdatum.Size = New System.Drawing.Size(80, 20)
        Me.txtpflanzdatum.TabIndex = 82
        '
        'lblmuem
        '
        Me.lblmuem.AutoSize = True
        Me.lblmuem.Location = New System.Drawing.Point(8, 241)
        Me.lblmuem.Name = "lblmuem"
        Me.lblmuem.TabIndex = 83
        Me.lblmuem.Text = "Meereshöhe (m ü. M.):"
        '
        'txtmuem
        '
        Me.txtmuem.Location = New System.Drawing.Point(150, 238)
        Me.txtmuem.Name = "txtmuem"
        Me.txtmuem.Size = New System.Drawing.Size(80, 20)
        Me.txtmuem.TabIndex = 84
        '
        'lblAktiv
        '
        Me.lblAktiv.AutoSize = True
        Me.lblAktiv.Location = New System.Drawing.Point(8, 267)
        Me.lblAktiv.Name = "lblAktiv"
        Me.lblAktiv.TabIndex = 85
        Me.lblAktiv.Text = "Aktiv:"
        '
        'chkAktiv
        '
        Me.chkAktiv.Location = New System.Drawing.Point(150, 266)
        Me.chkAktiv.Name = "chkAktiv"
        Me.chkAktiv.Size = New System.Drawing.Size(20, 17)
        Me.chkAktiv.TabIndex = 86
        Me.chkAktiv.Text = ""
        Me.chkAktiv.UseVisualStyleBackColor = True
        '
        'lblGap
        '
        Me.lblGap.AutoSize = True
        Me.lblGap.Location = New System.Drawing.Point(8, 291)
        Me.lblGap.Name = "lblGap"
        Me.lblGap.TabIndex = 87
        Me.lblGap.Text = "GlobalGAP:"
        '
        'chkGap
        '
        Me.chkGap.Location = New System.Drawing.Point(150, 290)
        Me.chkGap.Name = "chkGap"
        Me.chkGap.Size = New System.Drawing.Size(20, 17)
        Me.chkGap.TabIndex = 88
        Me.chkGap.Text = ""
        Me.chkGap.UseVisualStyleBackColor = True
        '
        'lblPilzresistent
        '
        Me.lblPilzresistent.AutoSize = True
        Me.lblPilzresistent.Location = New System.Drawing.Point(8, 315)
        Me.lblPilzresistent.Name = "lblPilzresistent"
        Me.lblPilzresistent.TabIndex = 89
        Me.lblPilzresistent.Text = "Pilzresistent:"
        '
        'chkPilzresistent
        '
        Me.chkPilzresistent.Location = New System.Drawing.Point(150, 314)
        Me.chkPilzresistent.Name = "chkPilzresistent"
        Me.chkPilzresistent.Size = New System.Drawing.Size(20, 17)
        Me.chkPilzresistent.TabIndex = 90
        Me.chkPilzresistent.Text = ""
        Me.chkPilzresistent.UseVisualStyleBackColor = True
        '
        'cmdWiesenabschnitteImport
        '
        Me.cmdWiesenabschnitteImport.Location = New System.Drawing.Point(8, 348)
        Me.cmdWiesenabschnitteImport.Name = "cmdWiesenabschnitteImport"
        Me.cmdWiesenabschnitteImport.Size = New System.Drawing.Size(220, 28)
        Me.cmdWiesenabschnitteImport.TabIndex = 91
        Me.cmdWiesenabschnitteImport.Text = "Wiesenabschnitte importieren"
        Me.cmdWiesenabschnitteImport.UseVisualStyleBackColor = True
        Me.cmdWiesenabschnitteImport.Visible = False
        '
        'cmdHlAustauschBuchung
        '
        Me.cmdHlAustauschBuchung.Location = New System.Drawing.Point(8, 380)
        Me.cmdHlAustauschBuchung.Name = "cmdHlAustauschBuchung"
        Me.cmdHlAustauschBuchung.Size = New System.Drawing.Size(220, 28)
        Me.cmdHlAustauschBuchung.TabIndex = 92
        Me.cmdHlAustauschBuchung.Text = "Hl in den Buchungen anpassen"
        Me.cmdHlAustauschBuchung.UseVisualStyleBackColor = True
        Me.cmdHlAustauschBuchung.Visible = False
        '
        'cmdDelAll
        '
        Me.cmdDelAll.Location = New System.Drawing.Point(8, 412)
        Me.cmdDelAll.Name = "cmdDelAll"
        Me.cmdDelAll.Size = New System.Drawing.Size(220, 28)
        Me.cmdDelAll.TabIndex = 93
        Me.cmdDelAll.Text = "Alle Katasterdaten löschen"
        Me.cmdDelAll.UseVisualStyleBackColor = True
        Me.cmdDelAll.Visible = False
        '
        'lblnettoflaeche
        '
        Me.lblnettoflaeche.AutoSize = True
        Me.lblnettoflaeche.Location = New System.Drawing.Point(390, 73)
        Me.lblnettoflaeche.Name = "lblnettoflaeche"
        Me.lblnettoflaeche.TabIndex = 94
        Me.lblnettoflaeche.Text = "Nettofläche:"
        '
        'txtnettoflaeche
        '
        Me.txtnettoflaeche.Location = New System.Drawing.Point(560, 70)
        Me.txtnettoflaeche.Name = "txtnettoflaeche"
        Me.txtnettoflaeche.Size = New System.Drawing.Size(100, 20)
        Me.txtnettoflaeche.TabIndex = 95
        '
        'lblm1
        '
        Me.lblm1.AutoSize = True
        Me.lblm1.Location = New System.Drawing.Point(666, 73)
        Me.lblm1.Name = "lblm1"
        Me.lblm1.TabIndex = 96
        Me.lblm1.Text = "m²"
        '
        'chkMarkflaeche
        '
        Me.chkMarkflaeche.Location = New System.Drawing.Point(390, 99)
        Me.chkMarkflaeche.Name = "chkMarkflaeche"
        Me.chkMarkflaeche.Size = New System.Drawing.Size(165, 17)
        Me.chkMarkflaeche.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMarkflaeche.TabIndex = 97
        Me.chkMarkflaeche.Text = "Bruttofläche verwenden:"
        Me.chkMarkflaeche.UseVisualStyleBackColor = True
        '
        'txtBruttoflaeche
        '
        Me.txtBruttoflaeche.Location = New System.Drawing.Point(560, 98)
        Me.txtBruttoflaeche.Name = "txtBruttoflaeche"
        Me.txtBruttoflaeche.Size = New System.Drawing.Size(100, 20)
        Me.txtBruttoflaeche.TabIndex = 98
        '
        'lblherbizidflaeche
        '
        Me.lblherbizidflaeche.AutoSize = True
        Me.lblherbizidflaeche.Location = New System.Drawing.Point(390, 129)
        Me.lblherbizidflaeche.Name = "lblherbizidflaeche"
        Me.lblherbizidflaeche.TabIndex = 99
        Me.lblherbizidflaeche.Text = "Herbizidfläche:"
        '
        'txtHerbizidflaeche
        '
        Me.txtHerbizidflaeche.Location = New System.Drawing.Point(560, 126)
        Me.txtHerbizidflaeche.Name = "txtHerbizidflaeche"
        Me.txtHerbizidflaeche.Size = New System.Drawing.Size(100, 20)
        Me.txtHerbizidflaeche.TabIndex = 100
        '
        'lblm2
        '
        Me.lblm2.AutoSize = True
        Me.lblm2.Location = New System.Drawing.Point(666, 129)
        Me.lblm2.Name = "lblm2"
        Me.lblm2.TabIndex = 101
        Me.lblm2.Text = "m²"
        '
        'lblHerbizidstreifen
        '
        Me.lblHerbizidstreifen.AutoSize = True
        Me.lblHerbizidstreifen.Location = New System.Drawing.Point(390, 157)
        Me.lblHerbizidstreifen.Name = "lblHerbizidstreifen"
        Me.lblHerbizidstreifen.TabIndex = 102
        Me.lblHerbizidstreifen.Text = "Herbizidstreifen:"
        '
        'txtHerbizidstreifen
        '
        Me.txtHerbizidstreifen.Location = New System.Drawing.Point(560, 154)
        Me.txtHerbizidstreifen.Name = "txtHerbizidstreifen"
        Me.txtHerbizidstreifen.Size = New System.Drawing.Size(100, 20)
        Me.txtHerbizidstreifen.TabIndex = 103
        '
        'lbl_m_herbizdstreifen
        '
        Me.lbl_m_herbizdstreifen.AutoSize = True
        Me.lbl_m_herbizdstreifen.Location = New System.Drawing.Point(666, 157)
        Me.lbl_m_herbizdstreifen.Name = "lbl_m_herbizdstreifen"
        Me.lbl_m_herbizdstreifen.TabIndex = 104
        Me.lbl_m_herbizdstreifen.Text = "m"
        '
        'lblHerbizidProzentsatz
        '
        Me.lblHerbizidProzentsatz.AutoSize = True
        Me.lblHerbizidProzentsatz.Location = New System.Drawing.Point(390, 185)
        Me.lblHerbizidProzentsatz.Name = "lblHerbizidProzentsatz"
        Me.lblHerbizidProzentsatz.TabIndex = 105
        Me.lblHerbizidProzentsatz.Text = "Herbizidanteil %:"
        '
        'txtHerbizidProzent
        '
        Me.txtHerbizidProzent.Location = New System.Drawing.Point(560, 182)
        Me.txtHerbizidProzent.Name = "txtHerbizidProzent"
        Me.txtHerbizidProzent.Size = New System.Drawing.Size(100, 20)
        Me.txtHerbizidProzent.TabIndex = 106
        '
        'lblWassermenge
        '
        Me.lblWassermenge.AutoSize = True
        Me.lblWassermenge.Location = New System.Drawing.Point(390, 213)
        Me.lblWassermenge.Name = "lblWassermenge"
        Me.lblWassermenge.TabIndex = 107
        Me.lblWassermenge.Text = "Brühmenge hl:"
        '
        'txtwassermenge
        '
        Me.txtwassermenge.Location = New System.Drawing.Point(560, 210)
        Me.txtwassermenge.Name = "txtwassermenge"
        Me.txtwassermenge.Size = New System.Drawing.Size(100, 20)
        Me.txtwassermenge.TabIndex = 108
        '
        'lblBruehe
        '
        Me.lblBruehe.AutoSize = True
        Me.lblBruehe.Location = New System.Drawing.Point(390, 241)
        Me.lblBruehe.Name = "lblBruehe"
        Me.lblBruehe.TabIndex = 109
        Me.lblBruehe.Text = "Brühmenge hl/ha:"
        '
        'txtbrueheHa
        '
        Me.txtbrueheHa.Location = New System.Drawing.Point(560, 238)
        Me.txtbrueheHa.Name = "txtbrueheHa"
        Me.txtbrueheHa.Size = New System.Drawing.Size(100, 20)
        Me.txtbrueheHa.TabIndex = 110
        '
        'lblHerbizidwassermenge
        '
        Me.lblHerbizidwassermenge.AutoSize = True
        Me.lblHerbizidwassermenge.Location = New System.Drawing.Point(390, 269)
        Me.lblHerbizidwassermenge.Name = "lblHerbizidwassermenge"
        Me.lblHerbizidwassermenge.TabIndex = 111
        Me.lblHerbizidwassermenge.Text = "Herbizidbrühe hl:"
        '
        'txtherbizidwassermenge
        '
        Me.txtherbizidwassermenge.Location = New System.Drawing.Point(560, 266)
        Me.txtherbizidwassermenge.Name = "txtherbizidwassermenge"
        Me.txtherbizidwassermenge.Size = New System.Drawing.Size(100, 20)
        Me.txtherbizidwassermenge.TabIndex = 112
        '
        'lblBrueheherbizid
        '
        Me.lblBrueheherbizid.AutoSize = True
        Me.lblBrueheherbizid.Location = New System.Drawing.Point(390, 297)
        Me.lblBrueheherbizid.Name = "lblBrueheherbizid"
        Me.lblBrueheherbizid.TabIndex = 113
        Me.lblBrueheherbizid.Text = "Herbizidbrühe hl/ha:"
        '
        'txtherbizidbrueheHa
        '
        Me.txtherbizidbrueheHa.Location = New System.Drawing.Point(560, 294)
        Me.txtherbizidbrueheHa.Name = "txtherbizidbrueheHa"
        Me.txtherbizidbrueheHa.Size = New System.Drawing.Size(100, 20)
        Me.txtherbizidbrueheHa.TabIndex = 114
        '
        'cmdCalcHerbizidflaeche
        '
        Me.cmdCalcHerbizidflaeche.Location = New System.Drawing.Point(666, 182)
        Me.cmdCalcHerbizidflaeche.Name = "cmdCalcHerbizidflaeche"
        Me.cmdCalcHerbizidflaeche.Size = New System.Drawing.Size(66, 24)
        Me.cmdCalcHerbizidflaeche.TabIndex = 115
        Me.cmdCalcHerbizidflaeche.Text = "Rechnen"
        Me.cmdCalcHerbizidflaeche.UseVisualStyleBackColor = True
        '
        'cmdCalcWassermenge
        '
        Me.cmdCalcWassermenge.Location = New System.Drawing.Point(666, 210)
        Me.cmdCalcWassermenge.Name = "cmdCalcWassermenge"
        Me.cmdCalcWassermenge.Size = New System.Drawing.Size(66, 24)
        Me.cmdCalcWassermenge.TabIndex = 116
        Me.cmdCalcWassermenge.Text = "Rechnen"
        Me.cmdCalcWassermenge.UseVisualStyleBackColor = True
        '
        'cmdCalcHebizidwassermenge
        '
        Me.cmdCalcHebizidwassermenge.Location = New System.Drawing.Point(666, 266)
        Me.cmdCalcHebizidwassermenge.Name = "cmdCalcHebizidwassermenge"
        Me.cmdCalcHebizidwassermenge.Size = New System.Drawing.Size(66, 24)
        Me.cmdCalcHebizidwassermenge.TabIndex = 117
        Me.cmdCalcHebizidwassermenge.Text = "Rechnen"
        Me.cmdCalcHebizidwassermenge.UseVisualStyleBackColor = True
        '
        'cmdCalcAllWassermenge
        '
        Me.cmdCalcAllWassermenge.Location = New System.Drawing.Point(390, 330)
        Me.cmdCalcAllWassermenge.Name = "cmdCalcAllWassermenge"
        Me.cmdCalcAllWassermenge.Size = New System.Drawing.Size(342, 28)
        Me.cmdCalcAllWassermenge.TabIndex = 118
        Me.cmdCalcAllWassermenge.Text = "Brühmenge für alle Wiesenabschnitte berechnen"
        Me.cmdCalcAllWassermenge.UseVisualStyleBackColor = True
        '
        'cmdCalcAllHerbizidwassermenge
        '
        Me.cmdCalcAllHerbizidwassermenge.Location = New System.Drawing.Point(390, 362)
        Me.cmdCalcAllHerbizidwassermenge.Name = "cmdCalcAllHerbizidwassermenge"
        Me.cmdCalcAllHerbizidwassermenge.Size = New System.Drawing.Size(342, 28)
        Me.cmdCalcAllHerbizidwassermenge.TabIndex = 119
        Me.cmdCalcAllHerbizidwassermenge.Text = "Herbizidbrühe für alle Wiesenabschnitte berechnen"
        Me.cmdCalcAllHerbizidwassermenge.UseVisualStyleBackColor = True
        '
        'docDetails
        '
        Me.docDetails.Controls.Add(Me.grdVegetation)
        Me.docDetails.Controls.Add(Me.cboBewaesserung)
        Me.docDetails.Controls.Add(Me.lblBewaesserung)
        Me.docDetails.Controls.Add(Me.cboPflanzsystem)
        Me.docDetails.Controls.Add(Me.lblPflanzsystem)
        Me.docDetails.Controls.Add(Me.cboUnterlage)
        Me.docDetails.Controls.Add(Me.lblUnterlage)
        Me.docDetails.Controls.Add(Me.cmdErmittelteflaeche)
        Me.docDetails.Controls.Add(Me.lblermittelteflaechem)
        Me.docDetails.Controls.Add(Me.txtermittelteflaeche)
        Me.docDetails.Controls.Add(Me.lblErmittelteflaeche)
        Me.docDetails.Controls.Add(Me.cmdBerechnungBaumhoehe)
        Me.docDetails.Controls.Add(Me.lblmbaumhoehe)
        Me.docDetails.Controls.Add(Me.txtBaumhoehe)
        Me.docDetails.Controls.Add(Me.lblBaumhoehe)
        Me.docDetails.Controls.Add(Me.lblmAbstandmfr)
        Me.docDetails.Controls.Add(Me.txtAbstand_mfr)
        Me.docDetails.Controls.Add(Me.lblZwischenReihen)
        Me.docDetails.Controls.Add(Me.lblmAnzahlmfr)
        Me.docDetails.Controls.Add(Me.txtAnzahlReihen)
        Me.docDetails.Controls.Add(Me.lblAnzahl_Reihen)
        Me.docDetails.Controls.Add(Me.lblMfr)
        Me.docDetails.Controls.Add(Me.lblmreihenabstand)
        Me.docDetails.Controls.Add(Me.txtReihenabstand)
        Me.docDetails.Controls.Add(Me.lblReihenabstand)
        Me.docDetails.Controls.Add(Me.lblmpflanzabstand)
        Me.docDetails.Controls.Add(Me.txtPflanzabstand)
        Me.docDetails.Controls.Add(Me.lblPflanzabstand)
        Me.docDetails.Controls.Add(Me.txtAnzahlPflanzen)
        Me.docDetails.Controls.Add(Me.lblPflanzmenge)
        Me.docDetails.Location = New System.Drawing.Point(1, 24)
        Me.docDetails.Name = "docDetails"
        Me.docDetails.Size = New System.Drawing.Size(738, 561)
        Me.docDetails.CaptionText = "Pflanzung"
        '
        'lblPflanzmenge
        '
        Me.lblPflanzmenge.AutoSize = True
        Me.lblPflanzmenge.Location = New System.Drawing.Point(8, 15)
        Me.lblPflanzmenge.Name = "lblPflanzmenge"
        Me.lblPflanzmenge.TabIndex = 120
        Me.lblPflanzmenge.Text = "Anzahl Pflanzen:"
        '
        'txtAnzahlPflanzen
        '
        Me.txtAnzahlPflanzen.Location = New System.Drawing.Point(190, 12)
        Me.txtAnzahlPflanzen.Name = "txtAnzahlPflanzen"
        Me.txtAnzahlPflanzen.Size = New System.Drawing.Size(100, 20)
        Me.txtAnzahlPflanzen.TabIndex = 121
        '
        'lblPflanzabstand
        '
        Me.lblPflanzabstand.AutoSize = True
        Me.lblPflanzabstand.Location = New System.Drawing.Point(8, 43)
        Me.lblPflanzabstand.Name = "lblPflanzabstand"
        Me.lblPflanzabstand.TabIndex = 122
        Me.lblPflanzabstand.Text = "Pflanzabstand:"
        '
        'txtPflanzabstand
        '
        Me.txtPflanzabstand.Location = New System.Drawing.Point(190, 40)
        Me.txtPflanzabstand.Name = "txtPflanzabstand"
        Me.txtPflanzabstand.Size = New System.Drawing.Size(100, 20)
        Me.txtPflanzabstand.TabIndex = 123
        '
        'lblmpflanzabstand
        '
        Me.lblmpflanzabstand.AutoSize = True
        Me.lblmpflanzabstand.Location = New System.Drawing.Point(296, 43)
        Me.lblmpflanzabstand.Name = "lblmpflanzabstand"
        Me.lblmpflanzabstand.TabIndex = 124
        Me.lblmpflanzabstand.Text = "m"
        '
        'lblReihenabstand
        '
        Me.lblReihenabstand.AutoSize = True
        Me.lblReihenabstand.Location = New System.Drawing.Point(8, 71)
        Me.lblReihenabstand.Name = "lblReihenabstand"
        Me.lblReihenabstand.TabIndex = 125
        Me.lblReihenabstand.Text = "Reihenabstand:"
        '
        'txtReihenabstand
        '
        Me.txtReihenabstand.Location = New System.Drawing.Point(190, 68)
        Me.txtReihenabstand.Name = "txtReihenabstand"
        Me.txtReihenabstand.Size = New System.Drawing.Size(100, 20)
        Me.txtReihenabstand.TabIndex = 126
        '
        'lblmreihenabstand
        '
        Me.lblmreihenabstand.AutoSize = True
        Me.lblmreihenabstand.Location = New System.Drawing.Point(296, 71)
        Me.lblmreihenabstand.Name = "lblmreihenabstand"
        Me.lblmreihenabstand.TabIndex = 127
        Me.lblmreihenabstand.Text = "m"
        '
        'lblMfr
        '
        Me.lblMfr.AutoSize = True
        Me.lblMfr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMfr.Location = New System.Drawing.Point(8, 99)
        Me.lblMfr.Name = "lblMfr"
        Me.lblMfr.TabIndex = 128
        Me.lblMfr.Text = "Mehrfachreihe (MFR)"
        '
        'lblAnzahl_Reihen
        '
        Me.lblAnzahl_Reihen.AutoSize = True
        Me.lblAnzahl_Reihen.Location = New System.Drawing.Point(8, 123)
        Me.lblAnzahl_Reihen.Name = "lblAnzahl_Reihen"
        Me.lblAnzahl_Reihen.TabIndex = 129
        Me.lblAnzahl_Reihen.Text = "Reihen je Mehrfachreihe:"
        '
        'txtAnzahlReihen
        '
        Me.txtAnzahlReihen.Location = New System.Drawing.Point(190, 120)
        Me.txtAnzahlReihen.Name = "txtAnzahlReihen"
        Me.txtAnzahlReihen.Size = New System.Drawing.Size(100, 20)
        Me.txtAnzahlReihen.TabIndex = 130
        '
        'lblmAnzahlmfr
        '
        Me.lblmAnzahlmfr.AutoSize = True
        Me.lblmAnzahlmfr.Location = New System.Drawing.Point(296, 123)
        Me.lblmAnzahlmfr.Name = "lblmAnzahlmfr"
        Me.lblmAnzahlmfr.TabIndex = 131
        Me.lblmAnzahlmfr.Text = "Reihen"
        '
        'lblZwischenReihen
        '
        Me.lblZwischenReihen.AutoSize = True
        Me.lblZwischenReihen.Location = New System.Drawing.Point(8, 151)
        Me.lblZwischenReihen.Name = "lblZwischenReihen"
        Me.lblZwischenReihen.TabIndex = 132
        Me.lblZwischenReihen.Text = "Abstand zwischen den Reihen:"
        '
        'txtAbstand_mfr
        '
        Me.txtAbstand_mfr.Location = New System.Drawing.Point(190, 148)
        Me.txtAbstand_mfr.Name = "txtAbstand_mfr"
        Me.txtAbstand_mfr.Size = New System.Drawing.Size(100, 20)
        Me.txtAbstand_mfr.TabIndex = 133
        '
        'lblmAbstandmfr
        '
        Me.lblmAbstandmfr.AutoSize = True
        Me.lblmAbstandmfr.Location = New System.Drawing.Point(296, 151)
        Me.lblmAbstandmfr.Name = "lblmAbstandmfr"
        Me.lblmAbstandmfr.TabIndex = 134
        Me.lblmAbstandmfr.Text = "m"
        '
        'lblBaumhoehe
        '
        Me.lblBaumhoehe.AutoSize = True
        Me.lblBaumhoehe.Location = New System.Drawing.Point(8, 187)
        Me.lblBaumhoehe.Name = "lblBaumhoehe"
        Me.lblBaumhoehe.TabIndex = 135
        Me.lblBaumhoehe.Text = "Baumhöhe:"
        '
        'txtBaumhoehe
        '
        Me.txtBaumhoehe.Location = New System.Drawing.Point(190, 184)
        Me.txtBaumhoehe.Name = "txtBaumhoehe"
        Me.txtBaumhoehe.Size = New System.Drawing.Size(100, 20)
        Me.txtBaumhoehe.TabIndex = 136
        '
        'lblmbaumhoehe
        '
        Me.lblmbaumhoehe.AutoSize = True
        Me.lblmbaumhoehe.Location = New System.Drawing.Point(296, 187)
        Me.lblmbaumhoehe.Name = "lblmbaumhoehe"
        Me.lblmbaumhoehe.TabIndex = 137
        Me.lblmbaumhoehe.Text = "m"
        '
        'cmdBerechnungBaumhoehe
        '
        Me.cmdBerechnungBaumhoehe.Location = New System.Drawing.Point(330, 181)
        Me.cmdBerechnungBaumhoehe.Name = "cmdBerechnungBaumhoehe"
        Me.cmdBerechnungBaumhoehe.Size = New System.Drawing.Size(260, 26)
        Me.cmdBerechnungBaumhoehe.TabIndex = 138
        Me.cmdBerechnungBaumhoehe.Text = "Brühmenge nach Baumhöhe berechnen"
        Me.cmdBerechnungBaumhoehe.UseVisualStyleBackColor = True
        '
        'lblErmittelteflaeche
        '
        Me.lblErmittelteflaeche.AutoSize = True
        Me.lblErmittelteflaeche.Location = New System.Drawing.Point(8, 217)
        Me.lblErmittelteflaeche.Name = "lblErmittelteflaeche"
        Me.lblErmittelteflaeche.TabIndex = 139
        Me.lblErmittelteflaeche.Text = "Ermittelte Nettofläche:"
        '
        'txtermittelteflaeche
        '
        Me.txtermittelteflaeche.Location = New System.Drawing.Point(190, 214)
        Me.txtermittelteflaeche.Name = "txtermittelteflaeche"
        Me.txtermittelteflaeche.Size = New System.Drawing.Size(100, 20)
        Me.txtermittelteflaeche.TabIndex = 140
        '
        'lblermittelteflaechem
        '
        Me.lblermittelteflaechem.AutoSize = True
        Me.lblermittelteflaechem.Location = New System.Drawing.Point(296, 217)
        Me.lblermittelteflaechem.Name = "lblermittelteflaechem"
        Me.lblermittelteflaechem.TabIndex = 141
        Me.lblermittelteflaechem.Text = "m²"
        '
        'cmdErmittelteflaeche
        '
        Me.cmdErmittelteflaeche.Location = New System.Drawing.Point(330, 211)
        Me.cmdErmittelteflaeche.Name = "cmdErmittelteflaeche"
        Me.cmdErmittelteflaeche.Size = New System.Drawing.Size(260, 26)
        Me.cmdErmittelteflaeche.TabIndex = 142
        Me.cmdErmittelteflaeche.Text = "Fläche aus der Pflanzung ermitteln"
        Me.cmdErmittelteflaeche.UseVisualStyleBackColor = True
        '
        'lblUnterlage
        '
        Me.lblUnterlage.AutoSize = True
        Me.lblUnterlage.Location = New System.Drawing.Point(8, 253)
        Me.lblUnterlage.Name = "lblUnterlage"
        Me.lblUnterlage.TabIndex = 143
        Me.lblUnterlage.Text = "Unterlage:"
        '
        'cboUnterlage
        '
        Me.cboUnterlage.Location = New System.Drawing.Point(190, 250)
        Me.cboUnterlage.Name = "cboUnterlage"
        Me.cboUnterlage.Size = New System.Drawing.Size(260, 21)
        Me.cboUnterlage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnterlage.FormattingEnabled = True
        Me.cboUnterlage.TabIndex = 144
        '
        'lblPflanzsystem
        '
        Me.lblPflanzsystem.AutoSize = True
        Me.lblPflanzsystem.Location = New System.Drawing.Point(8, 281)
        Me.lblPflanzsystem.Name = "lblPflanzsystem"
        Me.lblPflanzsystem.TabIndex = 145
        Me.lblPflanzsystem.Text = "Pflanzsystem:"
        '
        'cboPflanzsystem
        '
        Me.cboPflanzsystem.Location = New System.Drawing.Point(190, 278)
        Me.cboPflanzsystem.Name = "cboPflanzsystem"
        Me.cboPflanzsystem.Size = New System.Drawing.Size(260, 21)
        Me.cboPflanzsystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPflanzsystem.FormattingEnabled = True
        Me.cboPflanzsystem.TabIndex = 146
        '
        'lblBewaesserung
        '
        Me.lblBewaesserung.AutoSize = True
        Me.lblBewaesserung.Location = New System.Drawing.Point(8, 309)
        Me.lblBewaesserung.Name = "lblBewaesserung"
        Me.lblBewaesserung.TabIndex = 147
        Me.lblBewaesserung.Text = "Bewässerung:"
        '
        'cboBewaesserung
        '
        Me.cboBewaesserung.Location = New System.Drawing.Point(190, 306)
        Me.cboBewaesserung.Name = "cboBewaesserung"
        Me.cboBewaesserung.Size = New System.Drawing.Size(260, 21)
        Me.cboBewaesserung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBewaesserung.FormattingEnabled = True
        Me.cboBewaesserung.TabIndex = 148
        '
        'grdVegetation
        '
        Me.grdVegetation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdVegetation.ColumnInfo = resources.GetString("grdVegetation.ColumnInfo")
        Me.grdVegetation.AllowEditing = False
        Me.grdVegetation.ExtendLastCol = True
        Me.grdVegetation.Location = New System.Drawing.Point(8, 342)
        Me.grdVegetation.Name = "grdVegetation"
        Me.grdVegetation.Rows.Count = 1
        Me.grdVegetation.Rows.DefaultSize = 19
        Me.grdVegetation.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdVegetation.Size = New System.Drawing.Size(720, 209)
        Me.grdVegetation.StyleInfo = resources.GetString("grdVegetation.StyleInfo")
        Me.grdVegetation.TabIndex = 149
        '
        'docPflAnweisung
        '
        Me.docPflAnweisung.Controls.Add(Me.txtPfad)
        Me.docPflAnweisung.Controls.Add(Me.btnPlan)
        Me.docPflAnweisung.Controls.Add(Me.txtDuesenart)
        Me.docPflAnweisung.Controls.Add(Me.lblDuesenart)
        Me.docPflAnweisung.Controls.Add(Me.txtAnzahlDuesen)
        Me.docPflAnweisung.Controls.Add(Me.lblAnzahlDuesen)
        Me.docPflAnweisung.Controls.Add(Me.txtDruck)
        Me.docPflAnweisung.Controls.Add(Me.lblDruck)
        Me.docPflAnweisung.Controls.Add(Me.lblk)
        Me.docPflAnweisung.Controls.Add(Me.txtkmh)
        Me.docPflAnweisung.Controls.Add(Me.lblKmh)
        Me.docPflAnweisung.Controls.Add(Me.txtgang)
        Me.docPflAnweisung.Controls.Add(Me.lblGang)
        Me.docPflAnweisung.Location = New System.Drawing.Point(1, 24)
        Me.docPflAnweisung.Name = "docPflAnweisung"
        Me.docPflAnweisung.Size = New System.Drawing.Size(738, 561)
        Me.docPflAnweisung.CaptionText = "Pflanzenschutzanweisung"
        '
        'lblGang
        '
        Me.lblGang.AutoSize = True
        Me.lblGang.Location = New System.Drawing.Point(8, 15)
        Me.lblGang.Name = "lblGang"
        Me.lblGang.TabIndex = 150
        Me.lblGang.Text = "Gang:"
        '
        'txtgang
        '
        Me.txtgang.Location = New System.Drawing.Point(150, 12)
        Me.txtgang.Name = "txtgang"
        Me.txtgang.Size = New System.Drawing.Size(100, 20)
        Me.txtgang.TabIndex = 151
        '
        'lblKmh
        '
        Me.lblKmh.AutoSize = True
        Me.lblKmh.Location = New System.Drawing.Point(8, 43)
        Me.lblKmh.Name = "lblKmh"
        Me.lblKmh.TabIndex = 152
        Me.lblKmh.Text = "Geschwindigkeit:"
        '
        'txtkmh
        '
        Me.txtkmh.Location = New System.Drawing.Point(150, 40)
        Me.txtkmh.Name = "txtkmh"
        Me.txtkmh.Size = New System.Drawing.Size(100, 20)
        Me.txtkmh.TabIndex = 153
        '
        'lblk
        '
        Me.lblk.AutoSize = True
        Me.lblk.Location = New System.Drawing.Point(256, 43)
        Me.lblk.Name = "lblk"
        Me.lblk.TabIndex = 154
        Me.lblk.Text = "km/h"
        '
        'lblDruck
        '
        Me.lblDruck.AutoSize = True
        Me.lblDruck.Location = New System.Drawing.Point(8, 71)
        Me.lblDruck.Name = "lblDruck"
        Me.lblDruck.TabIndex = 155
        Me.lblDruck.Text = "Druck (bar):"
        '
        'txtDruck
        '
        Me.txtDruck.Location = New System.Drawing.Point(150, 68)
        Me.txtDruck.Name = "txtDruck"
        Me.txtDruck.Size = New System.Drawing.Size(100, 20)
        Me.txtDruck.TabIndex = 156
        '
        'lblAnzahlDuesen
        '
        Me.lblAnzahlDuesen.AutoSize = True
        Me.lblAnzahlDuesen.Location = New System.Drawing.Point(8, 99)
        Me.lblAnzahlDuesen.Name = "lblAnzahlDuesen"
        Me.lblAnzahlDuesen.TabIndex = 157
        Me.lblAnzahlDuesen.Text = "Anzahl Düsen:"
        '
        'txtAnzahlDuesen
        '
        Me.txtAnzahlDuesen.Location = New System.Drawing.Point(150, 96)
        Me.txtAnzahlDuesen.Name = "txtAnzahlDuesen"
        Me.txtAnzahlDuesen.Size = New System.Drawing.Size(100, 20)
        Me.txtAnzahlDuesen.TabIndex = 158
        '
        'lblDuesenart
        '
        Me.lblDuesenart.AutoSize = True
        Me.lblDuesenart.Location = New System.Drawing.Point(8, 127)
        Me.lblDuesenart.Name = "lblDuesenart"
        Me.lblDuesenart.TabIndex = 159
        Me.lblDuesenart.Text = "Düsenart:"
        '
        'txtDuesenart
        '
        Me.txtDuesenart.Location = New System.Drawing.Point(150, 124)
        Me.txtDuesenart.Name = "txtDuesenart"
        Me.txtDuesenart.Size = New System.Drawing.Size(300, 20)
        Me.txtDuesenart.TabIndex = 160
        '
        'btnPlan
        '
        Me.btnPlan.Location = New System.Drawing.Point(8, 152)
        Me.btnPlan.Name = "btnPlan"
        Me.btnPlan.Size = New System.Drawing.Size(130, 24)
        Me.btnPlan.TabIndex = 161
        Me.btnPlan.Text = "Plan"
        Me.btnPlan.UseVisualStyleBackColor = True
        '
        'txtPfad
        '
        Me.txtPfad.Location = New System.Drawing.Point(150, 154)
        Me.txtPfad.Name = "txtPfad"
        Me.txtPfad.Size = New System.Drawing.Size(560, 20)
        Me.txtPfad.TabIndex = 162
        '
        'docNotizen
        '
        Me.docNotizen.Controls.Add(Me.rchNotizenWiesenAb)
        Me.docNotizen.Location = New System.Drawing.Point(1, 24)
        Me.docNotizen.Name = "docNotizen"
        Me.docNotizen.Size = New System.Drawing.Size(738, 561)
        Me.docNotizen.CaptionText = "Notizen"
        '
        'rchNotizenWiesenAb
        '
        Me.rchNotizenWiesenAb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rchNotizenWiesenAb.Name = "rchNotizenWiesenAb"
        Me.rchNotizenWiesenAb.TabIndex = 163
        Me.rchNotizenWiesenAb.Text = ""
        '
        'tabOnlineSenden
        '
        Me.tabOnlineSenden.Controls.Add(Me.docMainDigital)
        Me.tabOnlineSenden.Location = New System.Drawing.Point(4, 22)
        Me.tabOnlineSenden.Name = "tabOnlineSenden"
        Me.tabOnlineSenden.Size = New System.Drawing.Size(1186, 654)
        Me.tabOnlineSenden.Text = "Digitales Spritzheft"
        Me.tabOnlineSenden.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnlineSenden.UseVisualStyleBackColor = True
        '
        'docMainDigital
        '
        Me.docMainDigital.Controls.Add(Me.tabSenden)
        Me.docMainDigital.Controls.Add(Me.tabEmpfangen)
        Me.docMainDigital.Controls.Add(Me.tabVergleich)
        Me.docMainDigital.Dock = System.Windows.Forms.DockStyle.Fill
        Me.docMainDigital.Name = "docMainDigital"
        Me.docMainDigital.SelectedIndex = 0
        Me.docMainDigital.TabIndex = 164
        '
        'tabSenden
        '
        Me.tabSenden.Controls.Add(Me.lblVegSendeErklaerung)
        Me.tabSenden.Controls.Add(Me.lblErntemenge)
        Me.tabSenden.Controls.Add(Me.lblUploadWab)
        Me.tabSenden.Controls.Add(Me.grdUploadWiesenabschnitte)
        Me.tabSenden.Controls.Add(Me.chkNachreichung)
        Me.tabSenden.Controls.Add(Me.cmdSendWiesenabschnitt)
        Me.tabSenden.Controls.Add(Me.cmdDelMarkierenSenden)
        Me.tabSenden.Controls.Add(Me.cmdMarkierenSenden)
        Me.tabSenden.Controls.Add(Me.cmdFilterUploadWABBetrieb)
        Me.tabSenden.Controls.Add(Me.cmdRefreshWiesenabschnitte)
        Me.tabSenden.Controls.Add(Me.lblWiesenabschnittauswahl)
        Me.tabSenden.Location = New System.Drawing.Point(1, 24)
        Me.tabSenden.Name = "tabSenden"
        Me.tabSenden.Size = New System.Drawing.Size(1184, 629)
        Me.tabSenden.CaptionText = "Vegetationsdaten senden"
        '
        'lblWiesenabschnittauswahl
        '
        Me.lblWiesenabschnittauswahl.AutoSize = True
        Me.lblWiesenabschnittauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesenabschnittauswahl.Location = New System.Drawing.Point(6, 12)
        Me.lblWiesenabschnittauswahl.Name = "lblWiesenabschnittauswahl"
        Me.lblWiesenabschnittauswahl.TabIndex = 165
        Me.lblWiesenabschnittauswahl.Text = "Wiesenabschnitte (GlobalGAP, aktiv) des Wirtschaftsjahres:"
        '
        'cmdRefreshWiesenabschnitte
        '
        Me.cmdRefreshWiesenabschnitte.Location = New System.Drawing.Point(6, 34)
        Me.cmdRefreshWiesenabschnitte.Name = "cmdRefreshWiesenabschnitte"
        Me.cmdRefreshWiesenabschnitte.Size = New System.Drawing.Size(120, 28)
        Me.cmdRefreshWiesenabschnitte.TabIndex = 166
        Me.cmdRefreshWiesenabschnitte.Text = "Aktualisieren"
        Me.cmdRefreshWiesenabschnitte.UseVisualStyleBackColor = True
        '
        'cmdFilterUploadWABBetrieb
        '
        Me.cmdFilterUploadWABBetrieb.Location = New System.Drawing.Point(132, 34)
        Me.cmdFilterUploadWABBetrieb.Name = "cmdFilterUploadWABBetrieb"
        Me.cmdFilterUploadWABBetrieb.Size = New System.Drawing.Size(150, 28)
        Me.cmdFilterUploadWABBetrieb.TabIndex = 167
        Me.cmdFilterUploadWABBetrieb.Text = "Nur gewählter Betrieb"
        Me.cmdFilterUploadWABBetrieb.UseVisualStyleBackColor = True
        '
        'cmdMarkierenSenden
        '
        Me.cmdMarkierenSenden.Location = New System.Drawing.Point(288, 34)
        Me.cmdMarkierenSenden.Name = "cmdMarkierenSenden"
        Me.cmdMarkierenSenden.Size = New System.Drawing.Size(120, 28)
        Me.cmdMarkierenSenden.TabIndex = 168
        Me.cmdMarkierenSenden.Text = "Alle markieren"
        Me.cmdMarkierenSenden.UseVisualStyleBackColor = True
        '
        'cmdDelMarkierenSenden
        '
        Me.cmdDelMarkierenSenden.Location = New System.Drawing.Point(414, 34)
        Me.cmdDelMarkierenSenden.Name = "cmdDelMarkierenSenden"
        Me.cmdDelMarkierenSenden.Size = New System.Drawing.Size(150, 28)
        Me.cmdDelMarkierenSenden.TabIndex = 169
        Me.cmdDelMarkierenSenden.Text = "Markierungen entfernen"
        Me.cmdDelMarkierenSenden.UseVisualStyleBackColor = True
        '
        'cmdSendWiesenabschnitt
        '
        Me.cmdSendWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendWiesenabschnitt.Location = New System.Drawing.Point(570, 34)
        Me.cmdSendWiesenabschnitt.Name = "cmdSendWiesenabschnitt"
        Me.cmdSendWiesenabschnitt.Size = New System.Drawing.Size(220, 28)
        Me.cmdSendWiesenabschnitt.TabIndex = 170
        Me.cmdSendWiesenabschnitt.Text = "Vegetationsdaten senden"
        Me.cmdSendWiesenabschnitt.UseVisualStyleBackColor = True
        '
        'chkNachreichung
        '
        Me.chkNachreichung.Location = New System.Drawing.Point(800, 40)
        Me.chkNachreichung.Name = "chkNachreichung"
        Me.chkNachreichung.Size = New System.Drawing.Size(110, 17)
        Me.chkNachreichung.TabIndex = 171
        Me.chkNachreichung.Text = "Nachreichung"
        Me.chkNachreichung.UseVisualStyleBackColor = True
        '
        'grdUploadWiesenabschnitte
        '
        Me.grdUploadWiesenabschnitte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdUploadWiesenabschnitte.ContextMenuStrip = Me.conVegetationSenden
        Me.grdUploadWiesenabschnitte.ColumnInfo = resources.GetString("grdUploadWiesenabschnitte.ColumnInfo")
        Me.grdUploadWiesenabschnitte.ExtendLastCol = True
        Me.grdUploadWiesenabschnitte.Location = New System.Drawing.Point(6, 68)
        Me.grdUploadWiesenabschnitte.Name = "grdUploadWiesenabschnitte"
        Me.grdUploadWiesenabschnitte.Rows.Count = 1
        Me.grdUploadWiesenabschnitte.Rows.DefaultSize = 19
        Me.grdUploadWiesenabschnitte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdUploadWiesenabschnitte.Size = New System.Drawing.Size(1172, 486)
        Me.grdUploadWiesenabschnitte.StyleInfo = resources.GetString("grdUploadWiesenabschnitte.StyleInfo")
        Me.grdUploadWiesenabschnitte.TabIndex = 172
        '
        'lblUploadWab
        '
        Me.lblUploadWab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUploadWab.AutoSize = True
        Me.lblUploadWab.Location = New System.Drawing.Point(6, 562)
        Me.lblUploadWab.Name = "lblUploadWab"
        Me.lblUploadWab.TabIndex = 173
        Me.lblUploadWab.Text = "0 Wiesenabschnitte vorhanden"
        '
        'lblErntemenge
        '
        Me.lblErntemenge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblErntemenge.AutoSize = True
        Me.lblErntemenge.Location = New System.Drawing.Point(250, 562)
        Me.lblErntemenge.Name = "lblErntemenge"
        Me.lblErntemenge.TabIndex = 174
        Me.lblErntemenge.Text = "Geschätzte Erntemenge:"
        '
        'lblVegSendeErklaerung
        '
        Me.lblVegSendeErklaerung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVegSendeErklaerung.Location = New System.Drawing.Point(6, 584)
        Me.lblVegSendeErklaerung.Name = "lblVegSendeErklaerung"
        Me.lblVegSendeErklaerung.Size = New System.Drawing.Size(1170, 40)
        Me.lblVegSendeErklaerung.TabIndex = 175
        Me.lblVegSendeErklaerung.Text = "Rot hinterlegte Felder sind noch nicht eingetragen. Gesendet werden die in der Spalte 'Senden' markierten Wiesenabschnitte; Blühbeginn, Blühende, Erntebeginn, Schätzung, Keine Ernte und Vermerk werden beim Bearbeiten gespeichert."
        '
        'tabEmpfangen
        '
        Me.tabEmpfangen.Controls.Add(Me.lblCountGesendete)
        Me.tabEmpfangen.Controls.Add(Me.grdWiesenabschnitteSenden)
        Me.tabEmpfangen.Controls.Add(Me.lblGesendete)
        Me.tabEmpfangen.Controls.Add(Me.cmdRefresh)
        Me.tabEmpfangen.Controls.Add(Me.cmdGetWiesenabschnitte)
        Me.tabEmpfangen.Location = New System.Drawing.Point(1, 24)
        Me.tabEmpfangen.Name = "tabEmpfangen"
        Me.tabEmpfangen.Size = New System.Drawing.Size(1184, 629)
        Me.tabEmpfangen.CaptionText = "Gesendete Daten empfangen"
        '
        'cmdGetWiesenabschnitte
        '
        Me.cmdGetWiesenabschnitte.Location = New System.Drawing.Point(6, 6)
        Me.cmdGetWiesenabschnitte.Name = "cmdGetWiesenabschnitte"
        Me.cmdGetWiesenabschnitte.Size = New System.Drawing.Size(280, 28)
        Me.cmdGetWiesenabschnitte.TabIndex = 176
        Me.cmdGetWiesenabschnitte.Text = "Gesendete Wiesenabschnitte empfangen"
        Me.cmdGetWiesenabschnitte.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(292, 6)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(120, 28)
        Me.cmdRefresh.TabIndex = 177
        Me.cmdRefresh.Text = "Aktualisieren"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'lblGesendete
        '
        Me.lblGesendete.AutoSize = True
        Me.lblGesendete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesendete.Location = New System.Drawing.Point(6, 44)
        Me.lblGesendete.Name = "lblGesendete"
        Me.lblGesendete.TabIndex = 178
        Me.lblGesendete.Text = "Beim Verband gespeicherte Vegetationsdaten:"
        '
        'grdWiesenabschnitteSenden
        '
        Me.grdWiesenabschnitteSenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdWiesenabschnitteSenden.ColumnInfo = resources.GetString("grdWiesenabschnitteSenden.ColumnInfo")
        Me.grdWiesenabschnitteSenden.AllowEditing = False
        Me.grdWiesenabschnitteSenden.ExtendLastCol = True
        Me.grdWiesenabschnitteSenden.Location = New System.Drawing.Point(6, 66)
        Me.grdWiesenabschnitteSenden.Name = "grdWiesenabschnitteSenden"
        Me.grdWiesenabschnitteSenden.Rows.Count = 1
        Me.grdWiesenabschnitteSenden.Rows.DefaultSize = 19
        Me.grdWiesenabschnitteSenden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWiesenabschnitteSenden.Size = New System.Drawing.Size(1172, 530)
        Me.grdWiesenabschnitteSenden.StyleInfo = resources.GetString("grdWiesenabschnitteSenden.StyleInfo")
        Me.grdWiesenabschnitteSenden.TabIndex = 179
        '
        'lblCountGesendete
        '
        Me.lblCountGesendete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountGesendete.AutoSize = True
        Me.lblCountGesendete.Location = New System.Drawing.Point(6, 604)
        Me.lblCountGesendete.Name = "lblCountGesendete"
        Me.lblCountGesendete.TabIndex = 180
        Me.lblCountGesendete.Text = "Gesendete Wiesenab.: 0"
        '
        'tabVergleich
        '
        Me.tabVergleich.Controls.Add(Me.lblGegenuebererklaerung)
        Me.tabVergleich.Controls.Add(Me.cmdAddWiesenabschnitte)
        Me.tabVergleich.Controls.Add(Me.lblVergleichDownloadFl)
        Me.tabVergleich.Controls.Add(Me.lblDwnWiesenabAnzahl)
        Me.tabVergleich.Controls.Add(Me.grdVergleichDownload)
        Me.tabVergleich.Controls.Add(Me.cmdVergleichSelectAll)
        Me.tabVergleich.Controls.Add(Me.cmdDwnStandohneWiese)
        Me.tabVergleich.Controls.Add(Me.cmdDwnStandRefresh)
        Me.tabVergleich.Controls.Add(Me.lblDwnTab)
        Me.tabVergleich.Controls.Add(Me.cmdChangeWABReferenz)
        Me.tabVergleich.Controls.Add(Me.cmdWiesenabschnitteAkt)
        Me.tabVergleich.Controls.Add(Me.cmdDeactivate)
        Me.tabVergleich.Controls.Add(Me.lblVergleichRealFl)
        Me.tabVergleich.Controls.Add(Me.lblRealWiesenabAnzahl)
        Me.tabVergleich.Controls.Add(Me.grdVergleichReal)
        Me.tabVergleich.Controls.Add(Me.cmdVergleichRevers)
        Me.tabVergleich.Controls.Add(Me.cmdRealTabRefreshBetriebsleiter)
        Me.tabVergleich.Controls.Add(Me.cmdRealTabRefresh)
        Me.tabVergleich.Controls.Add(Me.lblRealTab)
        Me.tabVergleich.Location = New System.Drawing.Point(1, 24)
        Me.tabVergleich.Name = "tabVergleich"
        Me.tabVergleich.Size = New System.Drawing.Size(1184, 629)
        Me.tabVergleich.CaptionText = "Vergleich Katasterdaten"
        '
        'lblRealTab
        '
        Me.lblRealTab.AutoSize = True
        Me.lblRealTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRealTab.Location = New System.Drawing.Point(6, 8)
        Me.lblRealTab.Name = "lblRealTab"
        Me.lblRealTab.TabIndex = 181
        Me.lblRealTab.Text = "Eigene Wiesenabschnitte"
        '
        'cmdRealTabRefresh
        '
        Me.cmdRealTabRefresh.Location = New System.Drawing.Point(6, 28)
        Me.cmdRealTabRefresh.Name = "cmdRealTabRefresh"
        Me.cmdRealTabRefresh.Size = New System.Drawing.Size(110, 26)
        Me.cmdRealTabRefresh.TabIndex = 182
        Me.cmdRealTabRefresh.Text = "Aktualisieren"
        Me.cmdRealTabRefresh.UseVisualStyleBackColor = True
        '
        'cmdRealTabRefreshBetriebsleiter
        '
        Me.cmdRealTabRefreshBetriebsleiter.Location = New System.Drawing.Point(122, 28)
        Me.cmdRealTabRefreshBetriebsleiter.Name = "cmdRealTabRefreshBetriebsleiter"
        Me.cmdRealTabRefreshBetriebsleiter.Size = New System.Drawing.Size(170, 26)
        Me.cmdRealTabRefreshBetriebsleiter.TabIndex = 183
        Me.cmdRealTabRefreshBetriebsleiter.Text = "Betriebe der Katasterdaten"
        Me.cmdRealTabRefreshBetriebsleiter.UseVisualStyleBackColor = True
        '
        'cmdVergleichRevers
        '
        Me.cmdVergleichRevers.Location = New System.Drawing.Point(298, 28)
        Me.cmdVergleichRevers.Name = "cmdVergleichRevers"
        Me.cmdVergleichRevers.Size = New System.Drawing.Size(170, 26)
        Me.cmdVergleichRevers.TabIndex = 184
        Me.cmdVergleichRevers.Text = "Fehlen in den Katasterdaten"
        Me.cmdVergleichRevers.UseVisualStyleBackColor = True
        '
        'grdVergleichReal
        '
        Me.grdVergleichReal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdVergleichReal.ContextMenuStrip = Me.conVergleichbearbeiten
        Me.grdVergleichReal.ColumnInfo = resources.GetString("grdVergleichReal.ColumnInfo")
        Me.grdVergleichReal.ExtendLastCol = True
        Me.grdVergleichReal.Location = New System.Drawing.Point(6, 60)
        Me.grdVergleichReal.Name = "grdVergleichReal"
        Me.grdVergleichReal.Rows.Count = 1
        Me.grdVergleichReal.Rows.DefaultSize = 19
        Me.grdVergleichReal.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVergleichReal.Size = New System.Drawing.Size(580, 470)
        Me.grdVergleichReal.StyleInfo = resources.GetString("grdVergleichReal.StyleInfo")
        Me.grdVergleichReal.TabIndex = 185
        '
        'lblRealWiesenabAnzahl
        '
        Me.lblRealWiesenabAnzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRealWiesenabAnzahl.AutoSize = True
        Me.lblRealWiesenabAnzahl.Location = New System.Drawing.Point(6, 536)
        Me.lblRealWiesenabAnzahl.Name = "lblRealWiesenabAnzahl"
        Me.lblRealWiesenabAnzahl.TabIndex = 186
        Me.lblRealWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: 0"
        '
        'lblVergleichRealFl
        '
        Me.lblVergleichRealFl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVergleichRealFl.AutoSize = True
        Me.lblVergleichRealFl.Location = New System.Drawing.Point(300, 536)
        Me.lblVergleichRealFl.Name = "lblVergleichRealFl"
        Me.lblVergleichRealFl.TabIndex = 187
        Me.lblVergleichRealFl.Text = ""
        '
        'cmdDeactivate
        '
        Me.cmdDeactivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeactivate.Location = New System.Drawing.Point(6, 558)
        Me.cmdDeactivate.Name = "cmdDeactivate"
        Me.cmdDeactivate.Size = New System.Drawing.Size(190, 28)
        Me.cmdDeactivate.TabIndex = 188
        Me.cmdDeactivate.Text = "Markierte deaktivieren"
        Me.cmdDeactivate.UseVisualStyleBackColor = True
        '
        'cmdWiesenabschnitteAkt
        '
        Me.cmdWiesenabschnitteAkt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdWiesenabschnitteAkt.Location = New System.Drawing.Point(202, 558)
        Me.cmdWiesenabschnitteAkt.Name = "cmdWiesenabschnitteAkt"
        Me.cmdWiesenabschnitteAkt.Size = New System.Drawing.Size(190, 28)
        Me.cmdWiesenabschnitteAkt.TabIndex = 189
        Me.cmdWiesenabschnitteAkt.Text = "Wiesenabschnitte aktualisieren"
        Me.cmdWiesenabschnitteAkt.UseVisualStyleBackColor = True
        '
        'cmdChangeWABReferenz
        '
        Me.cmdChangeWABReferenz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdChangeWABReferenz.Location = New System.Drawing.Point(398, 558)
        Me.cmdChangeWABReferenz.Name = "cmdChangeWABReferenz"
        Me.cmdChangeWABReferenz.Size = New System.Drawing.Size(188, 28)
        Me.cmdChangeWABReferenz.TabIndex = 190
        Me.cmdChangeWABReferenz.Text = "Referenzfläche festlegen"
        Me.cmdChangeWABReferenz.UseVisualStyleBackColor = True
        '
        'lblDwnTab
        '
        Me.lblDwnTab.AutoSize = True
        Me.lblDwnTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDwnTab.Location = New System.Drawing.Point(598, 8)
        Me.lblDwnTab.Name = "lblDwnTab"
        Me.lblDwnTab.TabIndex = 191
        Me.lblDwnTab.Text = "Heruntergeladene Wiesenabschnitte (Katasterdaten)"
        '
        'cmdDwnStandRefresh
        '
        Me.cmdDwnStandRefresh.Location = New System.Drawing.Point(598, 28)
        Me.cmdDwnStandRefresh.Name = "cmdDwnStandRefresh"
        Me.cmdDwnStandRefresh.Size = New System.Drawing.Size(110, 26)
        Me.cmdDwnStandRefresh.TabIndex = 192
        Me.cmdDwnStandRefresh.Text = "Aktualisieren"
        Me.cmdDwnStandRefresh.UseVisualStyleBackColor = True
        '
        'cmdDwnStandohneWiese
        '
        Me.cmdDwnStandohneWiese.Location = New System.Drawing.Point(714, 28)
        Me.cmdDwnStandohneWiese.Name = "cmdDwnStandohneWiese"
        Me.cmdDwnStandohneWiese.Size = New System.Drawing.Size(170, 26)
        Me.cmdDwnStandohneWiese.TabIndex = 193
        Me.cmdDwnStandohneWiese.Text = "Ohne zugeordnete Wiese"
        Me.cmdDwnStandohneWiese.UseVisualStyleBackColor = True
        '
        'cmdVergleichSelectAll
        '
        Me.cmdVergleichSelectAll.Location = New System.Drawing.Point(890, 28)
        Me.cmdVergleichSelectAll.Name = "cmdVergleichSelectAll"
        Me.cmdVergleichSelectAll.Size = New System.Drawing.Size(130, 26)
        Me.cmdVergleichSelectAll.TabIndex = 194
        Me.cmdVergleichSelectAll.Text = "Alle markieren"
        Me.cmdVergleichSelectAll.UseVisualStyleBackColor = True
        '
        'grdVergleichDownload
        '
        Me.grdVergleichDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdVergleichDownload.ContextMenuStrip = Me.conWiesenabvergleich
        Me.grdVergleichDownload.ColumnInfo = resources.GetString("grdVergleichDownload.ColumnInfo")
        Me.grdVergleichDownload.AllowEditing = False
        Me.grdVergleichDownload.ExtendLastCol = True
        Me.grdVergleichDownload.Location = New System.Drawing.Point(598, 60)
        Me.grdVergleichDownload.Name = "grdVergleichDownload"
        Me.grdVergleichDownload.Rows.Count = 1
        Me.grdVergleichDownload.Rows.DefaultSize = 19
        Me.grdVergleichDownload.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdVergleichDownload.Size = New System.Drawing.Size(580, 470)
        Me.grdVergleichDownload.StyleInfo = resources.GetString("grdVergleichDownload.StyleInfo")
        Me.grdVergleichDownload.TabIndex = 195
        '
        'lblDwnWiesenabAnzahl
        '
        Me.lblDwnWiesenabAnzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDwnWiesenabAnzahl.AutoSize = True
        Me.lblDwnWiesenabAnzahl.Location = New System.Drawing.Point(598, 536)
        Me.lblDwnWiesenabAnzahl.Name = "lblDwnWiesenabAnzahl"
        Me.lblDwnWiesenabAnzahl.TabIndex = 196
        Me.lblDwnWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: 0"
        '
        'lblVergleichDownloadFl
        '
        Me.lblVergleichDownloadFl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVergleichDownloadFl.AutoSize = True
        Me.lblVergleichDownloadFl.Location = New System.Drawing.Point(892, 536)
        Me.lblVergleichDownloadFl.Name = "lblVergleichDownloadFl"
        Me.lblVergleichDownloadFl.TabIndex = 197
        Me.lblVergleichDownloadFl.Text = ""
        '
        'cmdAddWiesenabschnitte
        '
        Me.cmdAddWiesenabschnitte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddWiesenabschnitte.Location = New System.Drawing.Point(598, 558)
        Me.cmdAddWiesenabschnitte.Name = "cmdAddWiesenabschnitte"
        Me.cmdAddWiesenabschnitte.Size = New System.Drawing.Size(260, 28)
        Me.cmdAddWiesenabschnitte.TabIndex = 198
        Me.cmdAddWiesenabschnitte.Text = "Markierte Wiesenabschnitte hinzufügen"
        Me.cmdAddWiesenabschnitte.UseVisualStyleBackColor = True
        '
        'lblGegenuebererklaerung
        '
        Me.lblGegenuebererklaerung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGegenuebererklaerung.Location = New System.Drawing.Point(6, 592)
        Me.lblGegenuebererklaerung.Name = "lblGegenuebererklaerung"
        Me.lblGegenuebererklaerung.Size = New System.Drawing.Size(1170, 34)
        Me.lblGegenuebererklaerung.TabIndex = 199
        Me.lblGegenuebererklaerung.Text = "Rot: der Wiesenabschnitt steht nicht gleich (Code, Wiese, Sorte, Pflanzjahr, Fläche) in der anderen Liste."
        '
        'tabDrucken
        '
        Me.tabDrucken.Controls.Add(Me.cmdCodeWiesenabAltNeu)
        Me.tabDrucken.Controls.Add(Me.cmdAustauschWA)
        Me.tabDrucken.Controls.Add(Me.dtEnddatum)
        Me.tabDrucken.Controls.Add(Me.lblEnddatum)
        Me.tabDrucken.Controls.Add(Me.dtStartdatum)
        Me.tabDrucken.Controls.Add(Me.lblStartdatum)
        Me.tabDrucken.Controls.Add(Me.cboWiesenabNeu)
        Me.tabDrucken.Controls.Add(Me.lblWiesenabNeu)
        Me.tabDrucken.Controls.Add(Me.cboWiesenabAlt)
        Me.tabDrucken.Controls.Add(Me.lblWiesenabAlt)
        Me.tabDrucken.Controls.Add(Me.cmdChangeFLBuchung)
        Me.tabDrucken.Controls.Add(Me.cmdClacHlnachBaumhoehe)
        Me.tabDrucken.Controls.Add(Me.cmdCalcHfl)
        Me.tabDrucken.Controls.Add(Me.cmdDruckWassermengen)
        Me.tabDrucken.Controls.Add(Me.cmdDruck)
        Me.tabDrucken.Controls.Add(Me.cboDruckenKulturfilter)
        Me.tabDrucken.Location = New System.Drawing.Point(4, 22)
        Me.tabDrucken.Name = "tabDrucken"
        Me.tabDrucken.Size = New System.Drawing.Size(1186, 654)
        Me.tabDrucken.Text = "Drucken / Austausch"
        Me.tabDrucken.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDrucken.UseVisualStyleBackColor = True
        '
        'cboDruckenKulturfilter
        '
        Me.cboDruckenKulturfilter.Location = New System.Drawing.Point(8, 14)
        Me.cboDruckenKulturfilter.Name = "cboDruckenKulturfilter"
        Me.cboDruckenKulturfilter.Size = New System.Drawing.Size(312, 21)
        Me.cboDruckenKulturfilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDruckenKulturfilter.FormattingEnabled = True
        Me.cboDruckenKulturfilter.TabIndex = 200
        '
        'cmdDruck
        '
        Me.cmdDruck.ContextMenuStrip = Me.conDrucken
        Me.cmdDruck.Location = New System.Drawing.Point(8, 46)
        Me.cmdDruck.Name = "cmdDruck"
        Me.cmdDruck.Size = New System.Drawing.Size(312, 30)
        Me.cmdDruck.TabIndex = 201
        Me.cmdDruck.Text = "Katasterdaten drucken"
        Me.cmdDruck.UseVisualStyleBackColor = True
        '
        'cmdDruckWassermengen
        '
        Me.cmdDruckWassermengen.ContextMenuStrip = Me.conDrucken
        Me.cmdDruckWassermengen.Location = New System.Drawing.Point(8, 82)
        Me.cmdDruckWassermengen.Name = "cmdDruckWassermengen"
        Me.cmdDruckWassermengen.Size = New System.Drawing.Size(312, 30)
        Me.cmdDruckWassermengen.TabIndex = 202
        Me.cmdDruckWassermengen.Text = "Brühmengen drucken"
        Me.cmdDruckWassermengen.UseVisualStyleBackColor = True
        '
        'cmdCalcHfl
        '
        Me.cmdCalcHfl.Location = New System.Drawing.Point(8, 140)
        Me.cmdCalcHfl.Name = "cmdCalcHfl"
        Me.cmdCalcHfl.Size = New System.Drawing.Size(312, 30)
        Me.cmdCalcHfl.TabIndex = 203
        Me.cmdCalcHfl.Text = "Herbizidfläche aller Wiesenabschnitte berechnen"
        Me.cmdCalcHfl.UseVisualStyleBackColor = True
        '
        'cmdClacHlnachBaumhoehe
        '
        Me.cmdClacHlnachBaumhoehe.Location = New System.Drawing.Point(8, 176)
        Me.cmdClacHlnachBaumhoehe.Name = "cmdClacHlnachBaumhoehe"
        Me.cmdClacHlnachBaumhoehe.Size = New System.Drawing.Size(312, 30)
        Me.cmdClacHlnachBaumhoehe.TabIndex = 204
        Me.cmdClacHlnachBaumhoehe.Text = "Hl aller Wiesenabschnitte nach Baumhöhe"
        Me.cmdClacHlnachBaumhoehe.UseVisualStyleBackColor = True
        '
        'cmdChangeFLBuchung
        '
        Me.cmdChangeFLBuchung.Location = New System.Drawing.Point(8, 212)
        Me.cmdChangeFLBuchung.Name = "cmdChangeFLBuchung"
        Me.cmdChangeFLBuchung.Size = New System.Drawing.Size(312, 30)
        Me.cmdChangeFLBuchung.TabIndex = 205
        Me.cmdChangeFLBuchung.Text = "Referenzfläche in die Buchungen übernehmen"
        Me.cmdChangeFLBuchung.UseVisualStyleBackColor = True
        '
        'lblWiesenabAlt
        '
        Me.lblWiesenabAlt.AutoSize = True
        Me.lblWiesenabAlt.Location = New System.Drawing.Point(400, 17)
        Me.lblWiesenabAlt.Name = "lblWiesenabAlt"
        Me.lblWiesenabAlt.TabIndex = 206
        Me.lblWiesenabAlt.Text = "Bisheriger Wiesenabschnitt:"
        '
        'cboWiesenabAlt
        '
        Me.cboWiesenabAlt.Location = New System.Drawing.Point(560, 14)
        Me.cboWiesenabAlt.Name = "cboWiesenabAlt"
        Me.cboWiesenabAlt.Size = New System.Drawing.Size(360, 21)
        Me.cboWiesenabAlt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesenabAlt.FormattingEnabled = True
        Me.cboWiesenabAlt.TabIndex = 207
        '
        'lblWiesenabNeu
        '
        Me.lblWiesenabNeu.AutoSize = True
        Me.lblWiesenabNeu.Location = New System.Drawing.Point(400, 45)
        Me.lblWiesenabNeu.Name = "lblWiesenabNeu"
        Me.lblWiesenabNeu.TabIndex = 208
        Me.lblWiesenabNeu.Text = "Neuer Wiesenabschnitt:"
        '
        'cboWiesenabNeu
        '
        Me.cboWiesenabNeu.Location = New System.Drawing.Point(560, 42)
        Me.cboWiesenabNeu.Name = "cboWiesenabNeu"
        Me.cboWiesenabNeu.Size = New System.Drawing.Size(360, 21)
        Me.cboWiesenabNeu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesenabNeu.FormattingEnabled = True
        Me.cboWiesenabNeu.TabIndex = 209
        '
        'lblStartdatum
        '
        Me.lblStartdatum.AutoSize = True
        Me.lblStartdatum.Location = New System.Drawing.Point(400, 73)
        Me.lblStartdatum.Name = "lblStartdatum"
        Me.lblStartdatum.TabIndex = 210
        Me.lblStartdatum.Text = "Buchungen von:"
        '
        'dtStartdatum
        '
        Me.dtStartdatum.Location = New System.Drawing.Point(560, 70)
        Me.dtStartdatum.Name = "dtStartdatum"
        Me.dtStartdatum.Size = New System.Drawing.Size(120, 20)
        Me.dtStartdatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtStartdatum.TabIndex = 211
        '
        'lblEnddatum
        '
        Me.lblEnddatum.AutoSize = True
        Me.lblEnddatum.Location = New System.Drawing.Point(690, 73)
        Me.lblEnddatum.Name = "lblEnddatum"
        Me.lblEnddatum.TabIndex = 212
        Me.lblEnddatum.Text = "bis:"
        '
        'dtEnddatum
        '
        Me.dtEnddatum.Location = New System.Drawing.Point(720, 70)
        Me.dtEnddatum.Name = "dtEnddatum"
        Me.dtEnddatum.Size = New System.Drawing.Size(120, 20)
        Me.dtEnddatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEnddatum.TabIndex = 213
        '
        'cmdAustauschWA
        '
        Me.cmdAustauschWA.Location = New System.Drawing.Point(560, 100)
        Me.cmdAustauschWA.Name = "cmdAustauschWA"
        Me.cmdAustauschWA.Size = New System.Drawing.Size(360, 30)
        Me.cmdAustauschWA.TabIndex = 214
        Me.cmdAustauschWA.Text = "Wiesenabschnitt in den Buchungen austauschen"
        Me.cmdAustauschWA.UseVisualStyleBackColor = True
        '
        'cmdCodeWiesenabAltNeu
        '
        Me.cmdCodeWiesenabAltNeu.Location = New System.Drawing.Point(560, 136)
        Me.cmdCodeWiesenabAltNeu.Name = "cmdCodeWiesenabAltNeu"
        Me.cmdCodeWiesenabAltNeu.Size = New System.Drawing.Size(360, 30)
        Me.cmdCodeWiesenabAltNeu.TabIndex = 215
        Me.cmdCodeWiesenabAltNeu.Text = "Code des bisherigen auf den neuen übertragen"
        Me.cmdCodeWiesenabAltNeu.UseVisualStyleBackColor = True
        '
        'conDrucken
        '
        Me.conDrucken.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsDesign, Me.tsDesignBruehe})
        Me.conDrucken.Name = "conDrucken"
        Me.conDrucken.Size = New System.Drawing.Size(330, 48)
        '
        'tsDesign
        '
        Me.tsDesign.Name = "tsDesign"
        Me.tsDesign.Size = New System.Drawing.Size(329, 22)
        Me.tsDesign.Text = "Design Katasterdaten"
        '
        'tsDesignBruehe
        '
        Me.tsDesignBruehe.Name = "tsDesignBruehe"
        Me.tsDesignBruehe.Size = New System.Drawing.Size(329, 22)
        Me.tsDesignBruehe.Text = "Design Brühmengen"
        '
        'conFilterWiesenab
        '
        Me.conFilterWiesenab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem, Me.AlleWiesenabschnitteAnzeigenToolStripMenuItem, Me.NurNeuanlagenAnzeigenToolStripMenuItem, Me.WiesenabschnitteMit0MMeereshöheToolStripMenuItem, Me.NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem, Me.tcboWiesen, Me.BetriebsfilterToolStripMenuItem, Me.tcboBetriebsfilter, Me.ToolStripMenuItem1, Me.tcbokulturen, Me.SortenfilterToolStripMenuItem, Me.tcbosorten, Me.MehrfachauswahlAktivierenToolStripMenuItem, Me.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem, Me.GAPFürAlleAktivierenToolStripMenuItem1})
        Me.conFilterWiesenab.Name = "conFilterWiesenab"
        Me.conFilterWiesenab.Size = New System.Drawing.Size(330, 334)
        '
        'NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem
        '
        Me.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem.Name = "NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem"
        Me.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem.Text = "Nur GlobalGAP-Wiesenabschnitte anzeigen"
        '
        'AlleWiesenabschnitteAnzeigenToolStripMenuItem
        '
        Me.AlleWiesenabschnitteAnzeigenToolStripMenuItem.Name = "AlleWiesenabschnitteAnzeigenToolStripMenuItem"
        Me.AlleWiesenabschnitteAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.AlleWiesenabschnitteAnzeigenToolStripMenuItem.Text = "Alle Wiesenabschnitte anzeigen"
        '
        'NurNeuanlagenAnzeigenToolStripMenuItem
        '
        Me.NurNeuanlagenAnzeigenToolStripMenuItem.Name = "NurNeuanlagenAnzeigenToolStripMenuItem"
        Me.NurNeuanlagenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.NurNeuanlagenAnzeigenToolStripMenuItem.Text = "Nur Neuanlagen anzeigen"
        '
        'WiesenabschnitteMit0MMeereshöheToolStripMenuItem
        '
        Me.WiesenabschnitteMit0MMeereshöheToolStripMenuItem.Name = "WiesenabschnitteMit0MMeereshöheToolStripMenuItem"
        Me.WiesenabschnitteMit0MMeereshöheToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.WiesenabschnitteMit0MMeereshöheToolStripMenuItem.Text = "Wiesenabschnitte mit 0 m Meereshöhe"
        '
        'NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem
        '
        Me.NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem.Name = "NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem"
        Me.NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem.Text = "Nur Abschnitte der ausgewählten Wiese anzeigen:"
        '
        'tcboWiesen
        '
        Me.tcboWiesen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tcboWiesen.Name = "tcboWiesen"
        Me.tcboWiesen.Size = New System.Drawing.Size(220, 23)
        '
        'BetriebsfilterToolStripMenuItem
        '
        Me.BetriebsfilterToolStripMenuItem.Name = "BetriebsfilterToolStripMenuItem"
        Me.BetriebsfilterToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.BetriebsfilterToolStripMenuItem.Text = "Betriebsfilter:"
        '
        'tcboBetriebsfilter
        '
        Me.tcboBetriebsfilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tcboBetriebsfilter.Name = "tcboBetriebsfilter"
        Me.tcboBetriebsfilter.Size = New System.Drawing.Size(220, 23)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(329, 22)
        Me.ToolStripMenuItem1.Text = "Kulturfilter:"
        '
        'tcbokulturen
        '
        Me.tcbokulturen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tcbokulturen.Name = "tcbokulturen"
        Me.tcbokulturen.Size = New System.Drawing.Size(220, 23)
        '
        'SortenfilterToolStripMenuItem
        '
        Me.SortenfilterToolStripMenuItem.Name = "SortenfilterToolStripMenuItem"
        Me.SortenfilterToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.SortenfilterToolStripMenuItem.Text = "Sortenfilter:"
        '
        'tcbosorten
        '
        Me.tcbosorten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tcbosorten.Name = "tcbosorten"
        Me.tcbosorten.Size = New System.Drawing.Size(220, 23)
        '
        'MehrfachauswahlAktivierenToolStripMenuItem
        '
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Name = "MehrfachauswahlAktivierenToolStripMenuItem"
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        '
        'FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem
        '
        Me.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem.Name = "FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem"
        Me.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem.Text = "Festlegen Referenzfläche Wiesenabschnitte"
        '
        'GAPFürAlleAktivierenToolStripMenuItem1
        '
        Me.GAPFürAlleAktivierenToolStripMenuItem1.Name = "GAPFürAlleAktivierenToolStripMenuItem1"
        Me.GAPFürAlleAktivierenToolStripMenuItem1.Size = New System.Drawing.Size(329, 22)
        Me.GAPFürAlleAktivierenToolStripMenuItem1.Text = "GAP für alle aktivieren"
        '
        'conVegetationSenden
        '
        Me.conVegetationSenden.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WiesenabschnitteMitErnteMarkierenToolStripMenuItem, Me.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem, Me.KeineErnteFlagEntfernenUndSchickenToolStripMenuItem, Me.SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem})
        Me.conVegetationSenden.Name = "conVegetationSenden"
        Me.conVegetationSenden.Size = New System.Drawing.Size(330, 92)
        '
        'WiesenabschnitteMitErnteMarkierenToolStripMenuItem
        '
        Me.WiesenabschnitteMitErnteMarkierenToolStripMenuItem.Name = "WiesenabschnitteMitErnteMarkierenToolStripMenuItem"
        Me.WiesenabschnitteMitErnteMarkierenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.WiesenabschnitteMitErnteMarkierenToolStripMenuItem.Text = "Wiesenabschnitte mit Ernte markieren"
        '
        'WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem
        '
        Me.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem.Name = "WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem"
        Me.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem.Text = "Wiesenabschnitte mit 'Keine Ernte' markieren"
        '
        'KeineErnteFlagEntfernenUndSchickenToolStripMenuItem
        '
        Me.KeineErnteFlagEntfernenUndSchickenToolStripMenuItem.Name = "KeineErnteFlagEntfernenUndSchickenToolStripMenuItem"
        Me.KeineErnteFlagEntfernenUndSchickenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.KeineErnteFlagEntfernenUndSchickenToolStripMenuItem.Text = "'Keine Ernte' entfernen und schicken"
        '
        'SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem
        '
        Me.SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem.Name = "SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem"
        Me.SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem.Text = "Senden Vegetationsdaten ab September (kein Erntegang)"
        '
        'conWiesenabvergleich
        '
        Me.conWiesenabvergleich.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWiesenabAdd, Me.WiesenabschnittAusListeLöschenToolStripMenuItem, Me.BearbeitenZulassenToolStripMenuItem})
        Me.conWiesenabvergleich.Name = "conWiesenabvergleich"
        Me.conWiesenabvergleich.Size = New System.Drawing.Size(330, 70)
        '
        'mnuWiesenabAdd
        '
        Me.mnuWiesenabAdd.Name = "mnuWiesenabAdd"
        Me.mnuWiesenabAdd.Size = New System.Drawing.Size(329, 22)
        Me.mnuWiesenabAdd.Text = "Markierte Wiesenabschnitte hinzufügen"
        '
        'WiesenabschnittAusListeLöschenToolStripMenuItem
        '
        Me.WiesenabschnittAusListeLöschenToolStripMenuItem.Name = "WiesenabschnittAusListeLöschenToolStripMenuItem"
        Me.WiesenabschnittAusListeLöschenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.WiesenabschnittAusListeLöschenToolStripMenuItem.Text = "Wiesenabschnitt aus Liste löschen"
        '
        'BearbeitenZulassenToolStripMenuItem
        '
        Me.BearbeitenZulassenToolStripMenuItem.Name = "BearbeitenZulassenToolStripMenuItem"
        Me.BearbeitenZulassenToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.BearbeitenZulassenToolStripMenuItem.Text = "Bearbeiten zulassen"
        '
        'conVergleichbearbeiten
        '
        Me.conVergleichbearbeiten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu1, Me.FilterNachBetriebToolStripMenuItem, Me.tscboWiesenvergleich})
        Me.conVergleichbearbeiten.Name = "conVergleichbearbeiten"
        Me.conVergleichbearbeiten.Size = New System.Drawing.Size(330, 70)
        '
        'menu1
        '
        Me.menu1.Name = "menu1"
        Me.menu1.Size = New System.Drawing.Size(329, 22)
        Me.menu1.Text = "Verbandcode bearbeiten"
        '
        'FilterNachBetriebToolStripMenuItem
        '
        Me.FilterNachBetriebToolStripMenuItem.Name = "FilterNachBetriebToolStripMenuItem"
        Me.FilterNachBetriebToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.FilterNachBetriebToolStripMenuItem.Text = "Filter nach Betrieb:"
        '
        'tscboWiesenvergleich
        '
        Me.tscboWiesenvergleich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscboWiesenvergleich.Name = "tscboWiesenvergleich"
        Me.tscboWiesenvergleich.Size = New System.Drawing.Size(220, 23)
        '
        'LL
        '
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter
        '
        'frmWiesen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 730)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cboDwlBetrieb)
        Me.Controls.Add(Me.lblBetriebsauswahl)
        Me.Controls.Add(Me.cmdGetKatasterdaten)
        Me.Name = "frmWiesen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Grundparzellen - Wiesen - Wiesenabschnitte/Sortenquartiere"
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdParzellen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesenSuche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesenabschnittSuche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVegetation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdUploadWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesenabschnitteSenden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVergleichReal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVergleichDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conVergleichbearbeiten.ResumeLayout(False)
        Me.conWiesenabvergleich.ResumeLayout(False)
        Me.conVegetationSenden.ResumeLayout(False)
        Me.conFilterWiesenab.ResumeLayout(False)
        Me.conDrucken.ResumeLayout(False)
        Me.tabDrucken.ResumeLayout(False)
        Me.tabDrucken.PerformLayout()
        Me.tabVergleich.ResumeLayout(False)
        Me.tabVergleich.PerformLayout()
        Me.tabEmpfangen.ResumeLayout(False)
        Me.tabEmpfangen.PerformLayout()
        Me.tabSenden.ResumeLayout(False)
        Me.tabSenden.PerformLayout()
        Me.docMainDigital.ResumeLayout(False)
        Me.tabOnlineSenden.ResumeLayout(False)
        Me.tabOnlineSenden.PerformLayout()
        Me.docNotizen.ResumeLayout(False)
        Me.docNotizen.PerformLayout()
        Me.docPflAnweisung.ResumeLayout(False)
        Me.docPflAnweisung.PerformLayout()
        Me.docDetails.ResumeLayout(False)
        Me.docDetails.PerformLayout()
        Me.docStandard.ResumeLayout(False)
        Me.docStandard.PerformLayout()
        Me.tabWiesen_parzellen.ResumeLayout(False)
        Me.tabAbschnitte.ResumeLayout(False)
        Me.tabAbschnitte.PerformLayout()
        Me.tabWiesen.ResumeLayout(False)
        Me.tabWiesen.PerformLayout()
        Me.tabParzellen.ResumeLayout(False)
        Me.tabParzellen.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
