Partial Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur wird vom Windows Form-Designer benötigt
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpritzmittel))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabSpritzmittel = New System.Windows.Forms.TabPage()
        Me.rchAnzeige = New System.Windows.Forms.RichTextBox()
        Me.cmdEinsatzgrundNachtragen = New System.Windows.Forms.Button()
        Me.cmdDosisNachBuchen = New System.Windows.Forms.Button()
        Me.cmdEinheitnachbuchen = New System.Windows.Forms.Button()
        Me.cmdNurEinheitnachbuchen = New System.Windows.Forms.Button()
        Me.lblVorschlagVb = New System.Windows.Forms.Label()
        Me.lblDosisVb = New System.Windows.Forms.Label()
        Me.docMittelExtras = New C1.Win.C1Command.C1DockingTab()
        Me.tabMittelEinsatzgrund = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdAddMittelEinsatzgrund = New System.Windows.Forms.Button()
        Me.grdMittelEinsatzgrund = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabMittelWirkstoffe = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdAddMittelWirkstoffe = New System.Windows.Forms.Button()
        Me.grdMittelWirkstoffe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabBeschraenkungen = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtzugelassenbis = New System.Windows.Forms.TextBox()
        Me.lblZugelassenBis = New System.Windows.Forms.Label()
        Me.lblZulassungsstatus = New System.Windows.Forms.Label()
        Me.cboZulassungsStatus = New System.Windows.Forms.ComboBox()
        Me.txtMaxDosisProAnwhl = New System.Windows.Forms.TextBox()
        Me.lblMaxDosisProAnwHl = New System.Windows.Forms.Label()
        Me.chkBienengefahr = New System.Windows.Forms.CheckBox()
        Me.txtMaxDosisProAnw = New System.Windows.Forms.TextBox()
        Me.lblMaxDosisProAnw = New System.Windows.Forms.Label()
        Me.lblDatumsbeschraenkung = New System.Windows.Forms.Label()
        Me.lblWiedereintritt_h = New System.Windows.Forms.Label()
        Me.lblWiedereintritt = New System.Windows.Forms.Label()
        Me.txtWiedereintritt = New System.Windows.Forms.TextBox()
        Me.lblBisMonat = New System.Windows.Forms.Label()
        Me.txtBisMonat = New System.Windows.Forms.TextBox()
        Me.lblBisTag = New System.Windows.Forms.Label()
        Me.txtBisTag = New System.Windows.Forms.TextBox()
        Me.lblMaxBehandlung = New System.Windows.Forms.Label()
        Me.txtMaxBehandlung = New System.Windows.Forms.TextBox()
        Me.txtMaxDosis = New System.Windows.Forms.TextBox()
        Me.lblMaxDosis = New System.Windows.Forms.Label()
        Me.tabExtras = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblVerwendungszweck = New System.Windows.Forms.Label()
        Me.cboVerwendung = New System.Windows.Forms.ComboBox()
        Me.lblPflart = New System.Windows.Forms.Label()
        Me.cboPflArt = New System.Windows.Forms.ComboBox()
        Me.lblAnmerkEinschraenkung = New System.Windows.Forms.Label()
        Me.txtAnmerkEinschraenkung = New System.Windows.Forms.TextBox()
        Me.tabMittelNotizen = New C1.Win.C1Command.C1DockingTabPage()
        Me.rchNotiz = New System.Windows.Forms.RichTextBox()
        Me.grpDuengerInsert = New System.Windows.Forms.GroupBox()
        Me.cboDuengerInsert = New System.Windows.Forms.ComboBox()
        Me.cmdDuengerInsert = New System.Windows.Forms.Button()
        Me.grpMittelInsert = New System.Windows.Forms.GroupBox()
        Me.cboMittelInsert = New System.Windows.Forms.ComboBox()
        Me.cmdMittelInsert = New System.Windows.Forms.Button()
        Me.lblMittel = New System.Windows.Forms.Label()
        Me.lblMittelart = New System.Windows.Forms.Label()
        Me.lbldosisHa = New System.Windows.Forms.Label()
        Me.cmdDelMittel = New System.Windows.Forms.Button()
        Me.conSpritzmittel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleMittelOhneMittelartLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleMittelDeaktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleWirkstoffeLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleWirkstoffgruppenLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkAktivAnzeigen = New System.Windows.Forms.CheckBox()
        Me.cmdSaveMittel = New System.Windows.Forms.Button()
        Me.lblGiftklasse = New System.Windows.Forms.Label()
        Me.cmdAktMittelAkt = New System.Windows.Forms.Button()
        Me.lblMittelCount = New System.Windows.Forms.Label()
        Me.lblKarAgrios = New System.Windows.Forms.Label()
        Me.lblZulassungsnr = New System.Windows.Forms.Label()
        Me.lblEinheit = New System.Windows.Forms.Label()
        Me.cmdSucheMittel = New System.Windows.Forms.Button()
        Me.txtSucheMittel = New System.Windows.Forms.TextBox()
        Me.lblSucheMittel = New System.Windows.Forms.Label()
        Me.cmdAddSpritzmittel = New System.Windows.Forms.Button()
        Me.grdSpritzmittelSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MittelMitDoppelterCodierungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelOhneEinheitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelOhneEinheitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCboWirkstoffgruppen = New System.Windows.Forms.ToolStripComboBox()
        Me.FilternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MehrfachauswahlAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleAusgewähltenMittelLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MittelkodexkontrolleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbowirkstoffe = New System.Windows.Forms.ToolStripComboBox()
        Me.tsfilternwirkstoffe = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsfilternwirkstoffejahr = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panmain = New System.Windows.Forms.Panel()
        Me.lblMittelKodex = New System.Windows.Forms.Label()
        Me.lblKarenzzusatz = New System.Windows.Forms.Label()
        Me.txtKarenzzusatz = New System.Windows.Forms.TextBox()
        Me.cboZuordnung = New System.Windows.Forms.ComboBox()
        Me.chkaktiv = New System.Windows.Forms.CheckBox()
        Me.txtMittel = New System.Windows.Forms.TextBox()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cbomittelart = New System.Windows.Forms.ComboBox()
        Me.txtDosisHa = New System.Windows.Forms.TextBox()
        Me.lblZuordnung = New System.Windows.Forms.Label()
        Me.cbohersteller = New System.Windows.Forms.ComboBox()
        Me.cboGiftklasse = New System.Windows.Forms.ComboBox()
        Me.lblTage = New System.Windows.Forms.Label()
        Me.lblmittelcode = New System.Windows.Forms.Label()
        Me.txtKarenzAgrios = New System.Windows.Forms.TextBox()
        Me.lblHerstellerMittel = New System.Windows.Forms.Label()
        Me.txtZulassungsnr = New System.Windows.Forms.TextBox()
        Me.lblDosierung = New System.Windows.Forms.Label()
        Me.cboEinheit = New System.Windows.Forms.ComboBox()
        Me.txtDosierung = New System.Windows.Forms.TextBox()
        Me.tabWirkstoffe = New System.Windows.Forms.TabPage()
        Me.lblWirkstoffgruppenFilter = New System.Windows.Forms.Label()
        Me.cboWirkstoffgruppe = New System.Windows.Forms.ComboBox()
        Me.cmdAddWirkstoff = New System.Windows.Forms.Button()
        Me.lblWirkstoffCount = New System.Windows.Forms.Label()
        Me.grdWirkstoffSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabWirkstoffgruppen = New System.Windows.Forms.TabPage()
        Me.cmdAddWirkstoffGruppe = New System.Windows.Forms.Button()
        Me.lblWirkstoffgruppeCount = New System.Windows.Forms.Label()
        Me.grdWirkstoffgruppeSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabEinsatzgrund = New System.Windows.Forms.TabPage()
        Me.lblEinsatzgrundanzahl = New System.Windows.Forms.Label()
        Me.cmdShowAktWnr = New System.Windows.Forms.Button()
        Me.cmdShowEinsatzgrund = New System.Windows.Forms.Button()
        Me.cmdEinsatzgrundNichtAktiv = New System.Windows.Forms.Button()
        Me.cmdImportEinsatzgrund = New System.Windows.Forms.Button()
        Me.cmdAddEinsatzgrund = New System.Windows.Forms.Button()
        Me.grdEinsatzgrundSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conEinsatzgruende = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleEinsatzgründeLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabliste = New System.Windows.Forms.TabPage()
        Me.cmdLoadListeDuengerAll = New System.Windows.Forms.Button()
        Me.cmdLoadListeAll = New System.Windows.Forms.Button()
        Me.cmdLoadListeDuenger = New System.Windows.Forms.Button()
        Me.lblmittelcountliste = New System.Windows.Forms.Label()
        Me.cmdLoadListe = New System.Windows.Forms.Button()
        Me.grdMittelliste = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conMittelliste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MittelvergleichenUndAnpassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DüngerVergleichenUndAnpassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.conMittelartfilterAktJahr = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMittelMitDosierunghl0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WitterungAnpassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnpassenRefFlächeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdGetPositivliste = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tabSpritzmittel.SuspendLayout()
        CType(Me.docMittelExtras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMittelExtras.SuspendLayout()
        Me.tabMittelEinsatzgrund.SuspendLayout()
        CType(Me.grdMittelEinsatzgrund, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMittelWirkstoffe.SuspendLayout()
        CType(Me.grdMittelWirkstoffe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBeschraenkungen.SuspendLayout()
        Me.tabExtras.SuspendLayout()
        Me.tabMittelNotizen.SuspendLayout()
        Me.grpDuengerInsert.SuspendLayout()
        Me.grpMittelInsert.SuspendLayout()
        Me.conSpritzmittel.SuspendLayout()
        CType(Me.grdSpritzmittelSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conFilter.SuspendLayout()
        Me.panmain.SuspendLayout()
        Me.tabWirkstoffe.SuspendLayout()
        CType(Me.grdWirkstoffSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWirkstoffgruppen.SuspendLayout()
        CType(Me.grdWirkstoffgruppeSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEinsatzgrund.SuspendLayout()
        CType(Me.grdEinsatzgrundSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conEinsatzgruende.SuspendLayout()
        Me.tabliste.SuspendLayout()
        CType(Me.grdMittelliste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMittelliste.SuspendLayout()
        Me.conMittelartfilterAktJahr.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tabSpritzmittel)
        Me.tabMain.Controls.Add(Me.tabWirkstoffe)
        Me.tabMain.Controls.Add(Me.tabWirkstoffgruppen)
        Me.tabMain.Controls.Add(Me.tabEinsatzgrund)
        Me.tabMain.Controls.Add(Me.tabliste)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 22)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1179, 635)
        Me.tabMain.TabIndex = 5
        '
        'tabSpritzmittel
        '
        Me.tabSpritzmittel.BackColor = System.Drawing.Color.Transparent
        Me.tabSpritzmittel.Controls.Add(Me.rchAnzeige)
        Me.tabSpritzmittel.Controls.Add(Me.cmdEinsatzgrundNachtragen)
        Me.tabSpritzmittel.Controls.Add(Me.cmdDosisNachBuchen)
        Me.tabSpritzmittel.Controls.Add(Me.cmdEinheitnachbuchen)
        Me.tabSpritzmittel.Controls.Add(Me.cmdNurEinheitnachbuchen)
        Me.tabSpritzmittel.Controls.Add(Me.lblVorschlagVb)
        Me.tabSpritzmittel.Controls.Add(Me.lblDosisVb)
        Me.tabSpritzmittel.Controls.Add(Me.docMittelExtras)
        Me.tabSpritzmittel.Controls.Add(Me.grpDuengerInsert)
        Me.tabSpritzmittel.Controls.Add(Me.grpMittelInsert)
        Me.tabSpritzmittel.Controls.Add(Me.lblMittel)
        Me.tabSpritzmittel.Controls.Add(Me.lblMittelart)
        Me.tabSpritzmittel.Controls.Add(Me.lbldosisHa)
        Me.tabSpritzmittel.Controls.Add(Me.cmdDelMittel)
        Me.tabSpritzmittel.Controls.Add(Me.chkAktivAnzeigen)
        Me.tabSpritzmittel.Controls.Add(Me.cmdSaveMittel)
        Me.tabSpritzmittel.Controls.Add(Me.lblGiftklasse)
        Me.tabSpritzmittel.Controls.Add(Me.cmdAktMittelAkt)
        Me.tabSpritzmittel.Controls.Add(Me.lblMittelCount)
        Me.tabSpritzmittel.Controls.Add(Me.lblKarAgrios)
        Me.tabSpritzmittel.Controls.Add(Me.lblZulassungsnr)
        Me.tabSpritzmittel.Controls.Add(Me.lblEinheit)
        Me.tabSpritzmittel.Controls.Add(Me.cmdSucheMittel)
        Me.tabSpritzmittel.Controls.Add(Me.txtSucheMittel)
        Me.tabSpritzmittel.Controls.Add(Me.lblSucheMittel)
        Me.tabSpritzmittel.Controls.Add(Me.cmdAddSpritzmittel)
        Me.tabSpritzmittel.Controls.Add(Me.grdSpritzmittelSuche)
        Me.tabSpritzmittel.Controls.Add(Me.panmain)
        Me.tabSpritzmittel.Location = New System.Drawing.Point(4, 29)
        Me.tabSpritzmittel.Name = "tabSpritzmittel"
        Me.tabSpritzmittel.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSpritzmittel.Size = New System.Drawing.Size(1171, 602)
        Me.tabSpritzmittel.TabIndex = 0
        Me.tabSpritzmittel.Text = "Spritzmittel"
        '
        'rchAnzeige
        '
        Me.rchAnzeige.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rchAnzeige.Location = New System.Drawing.Point(3, 486)
        Me.rchAnzeige.Name = "rchAnzeige"
        Me.rchAnzeige.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rchAnzeige.Size = New System.Drawing.Size(420, 116)
        Me.rchAnzeige.TabIndex = 304
        Me.rchAnzeige.Text = ""
        Me.rchAnzeige.Visible = False
        '
        'cmdEinsatzgrundNachtragen
        '
        Me.cmdEinsatzgrundNachtragen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzgrundNachtragen.Location = New System.Drawing.Point(736, 186)
        Me.cmdEinsatzgrundNachtragen.Name = "cmdEinsatzgrundNachtragen"
        Me.cmdEinsatzgrundNachtragen.Size = New System.Drawing.Size(148, 49)
        Me.cmdEinsatzgrundNachtragen.TabIndex = 129
        Me.cmdEinsatzgrundNachtragen.Text = "Ausbessern Einsatzgrund in Buchungen"
        Me.cmdEinsatzgrundNachtragen.UseVisualStyleBackColor = True
        '
        'cmdDosisNachBuchen
        '
        Me.cmdDosisNachBuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDosisNachBuchen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDosisNachBuchen.Location = New System.Drawing.Point(736, 143)
        Me.cmdDosisNachBuchen.Name = "cmdDosisNachBuchen"
        Me.cmdDosisNachBuchen.Size = New System.Drawing.Size(148, 37)
        Me.cmdDosisNachBuchen.TabIndex = 130
        Me.cmdDosisNachBuchen.Text = "Dosis/hl und Einheit ausbessern"
        Me.cmdDosisNachBuchen.UseVisualStyleBackColor = True
        '
        'cmdEinheitnachbuchen
        '
        Me.cmdEinheitnachbuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEinheitnachbuchen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinheitnachbuchen.Location = New System.Drawing.Point(736, 103)
        Me.cmdEinheitnachbuchen.Name = "cmdEinheitnachbuchen"
        Me.cmdEinheitnachbuchen.Size = New System.Drawing.Size(148, 34)
        Me.cmdEinheitnachbuchen.TabIndex = 131
        Me.cmdEinheitnachbuchen.Text = "Einheit ausbessern" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "und Neuberechnen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdEinheitnachbuchen.UseVisualStyleBackColor = True
        '
        'cmdNurEinheitnachbuchen
        '
        Me.cmdNurEinheitnachbuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNurEinheitnachbuchen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNurEinheitnachbuchen.Location = New System.Drawing.Point(736, 63)
        Me.cmdNurEinheitnachbuchen.Name = "cmdNurEinheitnachbuchen"
        Me.cmdNurEinheitnachbuchen.Size = New System.Drawing.Size(148, 34)
        Me.cmdNurEinheitnachbuchen.TabIndex = 132
        Me.cmdNurEinheitnachbuchen.Text = "Einheit ausbessern" & Global.Microsoft.VisualBasic.ChrW(13)
        Me.cmdNurEinheitnachbuchen.UseVisualStyleBackColor = True
        '
        'lblVorschlagVb
        '
        Me.lblVorschlagVb.AutoSize = True
        Me.lblVorschlagVb.BackColor = System.Drawing.Color.Black
        Me.lblVorschlagVb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorschlagVb.ForeColor = System.Drawing.Color.White
        Me.lblVorschlagVb.Location = New System.Drawing.Point(736, 338)
        Me.lblVorschlagVb.Name = "lblVorschlagVb"
        Me.lblVorschlagVb.Size = New System.Drawing.Size(127, 20)
        Me.lblVorschlagVb.TabIndex = 149
        Me.lblVorschlagVb.Text = "Dosis/Verband"
        '
        'lblDosisVb
        '
        Me.lblDosisVb.AutoSize = True
        Me.lblDosisVb.BackColor = System.Drawing.Color.Black
        Me.lblDosisVb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDosisVb.ForeColor = System.Drawing.Color.White
        Me.lblDosisVb.Location = New System.Drawing.Point(736, 371)
        Me.lblDosisVb.Name = "lblDosisVb"
        Me.lblDosisVb.Size = New System.Drawing.Size(40, 20)
        Me.lblDosisVb.TabIndex = 148
        Me.lblDosisVb.Text = "0,00"
        '
        'docMittelExtras
        '
        Me.docMittelExtras.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.docMittelExtras.Controls.Add(Me.tabMittelEinsatzgrund)
        Me.docMittelExtras.Controls.Add(Me.tabMittelWirkstoffe)
        Me.docMittelExtras.Controls.Add(Me.tabBeschraenkungen)
        Me.docMittelExtras.Controls.Add(Me.tabExtras)
        Me.docMittelExtras.Controls.Add(Me.tabMittelNotizen)
        Me.docMittelExtras.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docMittelExtras.Location = New System.Drawing.Point(425, 409)
        Me.docMittelExtras.Name = "docMittelExtras"
        Me.docMittelExtras.SelectedIndex = 6
        Me.docMittelExtras.Size = New System.Drawing.Size(750, 190)
        Me.docMittelExtras.TabIndex = 106
        Me.docMittelExtras.TabsSpacing = -1
        Me.docMittelExtras.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.docMittelExtras.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.docMittelExtras.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'tabMittelEinsatzgrund
        '
        Me.tabMittelEinsatzgrund.Controls.Add(Me.cmdAddMittelEinsatzgrund)
        Me.tabMittelEinsatzgrund.Controls.Add(Me.grdMittelEinsatzgrund)
        Me.tabMittelEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMittelEinsatzgrund.Location = New System.Drawing.Point(1, 25)
        Me.tabMittelEinsatzgrund.Name = "tabMittelEinsatzgrund"
        Me.tabMittelEinsatzgrund.Size = New System.Drawing.Size(748, 164)
        Me.tabMittelEinsatzgrund.TabIndex = 0
        Me.tabMittelEinsatzgrund.Text = "Wirkungen/Einsatzgrund Gesetzlich"
        '
        'cmdAddMittelEinsatzgrund
        '
        Me.cmdAddMittelEinsatzgrund.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMittelEinsatzgrund.Image = CType(resources.GetObject("cmdAddMittelEinsatzgrund.Image"), System.Drawing.Image)
        Me.cmdAddMittelEinsatzgrund.Location = New System.Drawing.Point(701, 3)
        Me.cmdAddMittelEinsatzgrund.Name = "cmdAddMittelEinsatzgrund"
        Me.cmdAddMittelEinsatzgrund.Size = New System.Drawing.Size(44, 27)
        Me.cmdAddMittelEinsatzgrund.TabIndex = 128
        Me.cmdAddMittelEinsatzgrund.UseVisualStyleBackColor = True
        '
        'grdMittelEinsatzgrund
        '
        Me.grdMittelEinsatzgrund.ColumnInfo = resources.GetString("grdMittelEinsatzgrund.ColumnInfo")
        Me.grdMittelEinsatzgrund.Location = New System.Drawing.Point(3, 31)
        Me.grdMittelEinsatzgrund.Name = "grdMittelEinsatzgrund"
        Me.grdMittelEinsatzgrund.Rows.Count = 1
        Me.grdMittelEinsatzgrund.Rows.DefaultSize = 19
        Me.grdMittelEinsatzgrund.Size = New System.Drawing.Size(742, 132)
        Me.grdMittelEinsatzgrund.StyleInfo = resources.GetString("grdMittelEinsatzgrund.StyleInfo")
        Me.grdMittelEinsatzgrund.TabIndex = 0
        '
        'tabMittelWirkstoffe
        '
        Me.tabMittelWirkstoffe.Controls.Add(Me.cmdAddMittelWirkstoffe)
        Me.tabMittelWirkstoffe.Controls.Add(Me.grdMittelWirkstoffe)
        Me.tabMittelWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMittelWirkstoffe.Location = New System.Drawing.Point(1, 25)
        Me.tabMittelWirkstoffe.Name = "tabMittelWirkstoffe"
        Me.tabMittelWirkstoffe.Size = New System.Drawing.Size(748, 164)
        Me.tabMittelWirkstoffe.TabIndex = 1
        Me.tabMittelWirkstoffe.Text = "Wirkstoffe"
        '
        'cmdAddMittelWirkstoffe
        '
        Me.cmdAddMittelWirkstoffe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMittelWirkstoffe.Image = CType(resources.GetObject("cmdAddMittelWirkstoffe.Image"), System.Drawing.Image)
        Me.cmdAddMittelWirkstoffe.Location = New System.Drawing.Point(680, 3)
        Me.cmdAddMittelWirkstoffe.Name = "cmdAddMittelWirkstoffe"
        Me.cmdAddMittelWirkstoffe.Size = New System.Drawing.Size(44, 30)
        Me.cmdAddMittelWirkstoffe.TabIndex = 128
        Me.cmdAddMittelWirkstoffe.UseVisualStyleBackColor = True
        '
        'grdMittelWirkstoffe
        '
        Me.grdMittelWirkstoffe.ColumnInfo = resources.GetString("grdMittelWirkstoffe.ColumnInfo")
        Me.grdMittelWirkstoffe.Location = New System.Drawing.Point(3, 3)
        Me.grdMittelWirkstoffe.Name = "grdMittelWirkstoffe"
        Me.grdMittelWirkstoffe.Rows.Count = 1
        Me.grdMittelWirkstoffe.Rows.DefaultSize = 19
        Me.grdMittelWirkstoffe.Size = New System.Drawing.Size(419, 150)
        Me.grdMittelWirkstoffe.StyleInfo = resources.GetString("grdMittelWirkstoffe.StyleInfo")
        Me.grdMittelWirkstoffe.TabIndex = 1
        '
        'tabBeschraenkungen
        '
        Me.tabBeschraenkungen.Controls.Add(Me.txtzugelassenbis)
        Me.tabBeschraenkungen.Controls.Add(Me.lblZugelassenBis)
        Me.tabBeschraenkungen.Controls.Add(Me.lblZulassungsstatus)
        Me.tabBeschraenkungen.Controls.Add(Me.cboZulassungsStatus)
        Me.tabBeschraenkungen.Controls.Add(Me.txtMaxDosisProAnwhl)
        Me.tabBeschraenkungen.Controls.Add(Me.lblMaxDosisProAnwHl)
        Me.tabBeschraenkungen.Controls.Add(Me.chkBienengefahr)
        Me.tabBeschraenkungen.Controls.Add(Me.txtMaxDosisProAnw)
        Me.tabBeschraenkungen.Controls.Add(Me.lblMaxDosisProAnw)
        Me.tabBeschraenkungen.Controls.Add(Me.lblDatumsbeschraenkung)
        Me.tabBeschraenkungen.Controls.Add(Me.lblWiedereintritt_h)
        Me.tabBeschraenkungen.Controls.Add(Me.lblWiedereintritt)
        Me.tabBeschraenkungen.Controls.Add(Me.txtWiedereintritt)
        Me.tabBeschraenkungen.Controls.Add(Me.lblBisMonat)
        Me.tabBeschraenkungen.Controls.Add(Me.txtBisMonat)
        Me.tabBeschraenkungen.Controls.Add(Me.lblBisTag)
        Me.tabBeschraenkungen.Controls.Add(Me.txtBisTag)
        Me.tabBeschraenkungen.Controls.Add(Me.lblMaxBehandlung)
        Me.tabBeschraenkungen.Controls.Add(Me.txtMaxBehandlung)
        Me.tabBeschraenkungen.Controls.Add(Me.txtMaxDosis)
        Me.tabBeschraenkungen.Controls.Add(Me.lblMaxDosis)
        Me.tabBeschraenkungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabBeschraenkungen.Location = New System.Drawing.Point(1, 25)
        Me.tabBeschraenkungen.Name = "tabBeschraenkungen"
        Me.tabBeschraenkungen.Size = New System.Drawing.Size(748, 164)
        Me.tabBeschraenkungen.TabIndex = 4
        Me.tabBeschraenkungen.Text = "Beschränkungen"
        '
        'txtzugelassenbis
        '
        Me.txtzugelassenbis.Location = New System.Drawing.Point(409, 136)
        Me.txtzugelassenbis.MaxLength = 50
        Me.txtzugelassenbis.Name = "txtzugelassenbis"
        Me.txtzugelassenbis.Size = New System.Drawing.Size(131, 22)
        Me.txtzugelassenbis.TabIndex = 146
        '
        'lblZugelassenBis
        '
        Me.lblZugelassenBis.AutoSize = True
        Me.lblZugelassenBis.Location = New System.Drawing.Point(289, 136)
        Me.lblZugelassenBis.Name = "lblZugelassenBis"
        Me.lblZugelassenBis.Size = New System.Drawing.Size(100, 16)
        Me.lblZugelassenBis.TabIndex = 145
        Me.lblZugelassenBis.Text = "Zugelassen bis"
        '
        'lblZulassungsstatus
        '
        Me.lblZulassungsstatus.AutoSize = True
        Me.lblZulassungsstatus.Location = New System.Drawing.Point(289, 104)
        Me.lblZulassungsstatus.Name = "lblZulassungsstatus"
        Me.lblZulassungsstatus.Size = New System.Drawing.Size(114, 16)
        Me.lblZulassungsstatus.TabIndex = 144
        Me.lblZulassungsstatus.Text = "ZulassungsStatus"
        '
        'cboZulassungsStatus
        '
        Me.cboZulassungsStatus.FormattingEnabled = True
        Me.cboZulassungsStatus.Location = New System.Drawing.Point(409, 101)
        Me.cboZulassungsStatus.Name = "cboZulassungsStatus"
        Me.cboZulassungsStatus.Size = New System.Drawing.Size(213, 24)
        Me.cboZulassungsStatus.TabIndex = 143
        '
        'txtMaxDosisProAnwhl
        '
        Me.txtMaxDosisProAnwhl.Location = New System.Drawing.Point(551, 72)
        Me.txtMaxDosisProAnwhl.MaxLength = 50
        Me.txtMaxDosisProAnwhl.Name = "txtMaxDosisProAnwhl"
        Me.txtMaxDosisProAnwhl.Size = New System.Drawing.Size(71, 22)
        Me.txtMaxDosisProAnwhl.TabIndex = 141
        '
        'lblMaxDosisProAnwHl
        '
        Me.lblMaxDosisProAnwHl.AutoSize = True
        Me.lblMaxDosisProAnwHl.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxDosisProAnwHl.Location = New System.Drawing.Point(411, 75)
        Me.lblMaxDosisProAnwHl.Name = "lblMaxDosisProAnwHl"
        Me.lblMaxDosisProAnwHl.Size = New System.Drawing.Size(88, 16)
        Me.lblMaxDosisProAnwHl.TabIndex = 142
        Me.lblMaxDosisProAnwHl.Text = "Max. Dosis/hl"
        '
        'chkBienengefahr
        '
        Me.chkBienengefahr.AutoSize = True
        Me.chkBienengefahr.Location = New System.Drawing.Point(268, 9)
        Me.chkBienengefahr.Name = "chkBienengefahr"
        Me.chkBienengefahr.Size = New System.Drawing.Size(127, 20)
        Me.chkBienengefahr.TabIndex = 140
        Me.chkBienengefahr.Text = "Bienengefährlich"
        Me.chkBienengefahr.UseVisualStyleBackColor = True
        '
        'txtMaxDosisProAnw
        '
        Me.txtMaxDosisProAnw.Location = New System.Drawing.Point(551, 40)
        Me.txtMaxDosisProAnw.MaxLength = 50
        Me.txtMaxDosisProAnw.Name = "txtMaxDosisProAnw"
        Me.txtMaxDosisProAnw.Size = New System.Drawing.Size(71, 22)
        Me.txtMaxDosisProAnw.TabIndex = 137
        '
        'lblMaxDosisProAnw
        '
        Me.lblMaxDosisProAnw.AutoSize = True
        Me.lblMaxDosisProAnw.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxDosisProAnw.Location = New System.Drawing.Point(411, 43)
        Me.lblMaxDosisProAnw.Name = "lblMaxDosisProAnw"
        Me.lblMaxDosisProAnw.Size = New System.Drawing.Size(129, 16)
        Me.lblMaxDosisProAnw.TabIndex = 138
        Me.lblMaxDosisProAnw.Text = "Max. Dosis/Anwend."
        '
        'lblDatumsbeschraenkung
        '
        Me.lblDatumsbeschraenkung.AutoSize = True
        Me.lblDatumsbeschraenkung.BackColor = System.Drawing.Color.Transparent
        Me.lblDatumsbeschraenkung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatumsbeschraenkung.Location = New System.Drawing.Point(38, 75)
        Me.lblDatumsbeschraenkung.Name = "lblDatumsbeschraenkung"
        Me.lblDatumsbeschraenkung.Size = New System.Drawing.Size(161, 16)
        Me.lblDatumsbeschraenkung.TabIndex = 136
        Me.lblDatumsbeschraenkung.Text = "Datumsbeschränkung:"
        '
        'lblWiedereintritt_h
        '
        Me.lblWiedereintritt_h.AutoSize = True
        Me.lblWiedereintritt_h.BackColor = System.Drawing.Color.Transparent
        Me.lblWiedereintritt_h.Location = New System.Drawing.Point(239, 43)
        Me.lblWiedereintritt_h.Name = "lblWiedereintritt_h"
        Me.lblWiedereintritt_h.Size = New System.Drawing.Size(15, 16)
        Me.lblWiedereintritt_h.TabIndex = 135
        Me.lblWiedereintritt_h.Text = "h"
        '
        'lblWiedereintritt
        '
        Me.lblWiedereintritt.AutoSize = True
        Me.lblWiedereintritt.BackColor = System.Drawing.Color.Transparent
        Me.lblWiedereintritt.Location = New System.Drawing.Point(8, 40)
        Me.lblWiedereintritt.Name = "lblWiedereintritt"
        Me.lblWiedereintritt.Size = New System.Drawing.Size(113, 16)
        Me.lblWiedereintritt.TabIndex = 134
        Me.lblWiedereintritt.Text = "Wiedereintrittszeit"
        '
        'txtWiedereintritt
        '
        Me.txtWiedereintritt.Location = New System.Drawing.Point(163, 37)
        Me.txtWiedereintritt.MaxLength = 50
        Me.txtWiedereintritt.Name = "txtWiedereintritt"
        Me.txtWiedereintritt.Size = New System.Drawing.Size(71, 22)
        Me.txtWiedereintritt.TabIndex = 133
        '
        'lblBisMonat
        '
        Me.lblBisMonat.AutoSize = True
        Me.lblBisMonat.BackColor = System.Drawing.Color.Transparent
        Me.lblBisMonat.Location = New System.Drawing.Point(8, 134)
        Me.lblBisMonat.Name = "lblBisMonat"
        Me.lblBisMonat.Size = New System.Drawing.Size(67, 16)
        Me.lblBisMonat.TabIndex = 132
        Me.lblBisMonat.Text = "Bis Monat"
        '
        'txtBisMonat
        '
        Me.txtBisMonat.Location = New System.Drawing.Point(85, 128)
        Me.txtBisMonat.MaxLength = 50
        Me.txtBisMonat.Name = "txtBisMonat"
        Me.txtBisMonat.Size = New System.Drawing.Size(71, 22)
        Me.txtBisMonat.TabIndex = 131
        '
        'lblBisTag
        '
        Me.lblBisTag.AutoSize = True
        Me.lblBisTag.BackColor = System.Drawing.Color.Transparent
        Me.lblBisTag.Location = New System.Drawing.Point(8, 104)
        Me.lblBisTag.Name = "lblBisTag"
        Me.lblBisTag.Size = New System.Drawing.Size(55, 16)
        Me.lblBisTag.TabIndex = 130
        Me.lblBisTag.Text = "Bis Tag"
        '
        'txtBisTag
        '
        Me.txtBisTag.Location = New System.Drawing.Point(85, 98)
        Me.txtBisTag.MaxLength = 50
        Me.txtBisTag.Name = "txtBisTag"
        Me.txtBisTag.Size = New System.Drawing.Size(71, 22)
        Me.txtBisTag.TabIndex = 129
        '
        'lblMaxBehandlung
        '
        Me.lblMaxBehandlung.AutoSize = True
        Me.lblMaxBehandlung.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxBehandlung.Location = New System.Drawing.Point(8, 10)
        Me.lblMaxBehandlung.Name = "lblMaxBehandlung"
        Me.lblMaxBehandlung.Size = New System.Drawing.Size(141, 16)
        Me.lblMaxBehandlung.TabIndex = 128
        Me.lblMaxBehandlung.Text = "Max. Behandlung/Jahr"
        '
        'txtMaxBehandlung
        '
        Me.txtMaxBehandlung.Location = New System.Drawing.Point(163, 7)
        Me.txtMaxBehandlung.MaxLength = 50
        Me.txtMaxBehandlung.Name = "txtMaxBehandlung"
        Me.txtMaxBehandlung.Size = New System.Drawing.Size(71, 22)
        Me.txtMaxBehandlung.TabIndex = 127
        '
        'txtMaxDosis
        '
        Me.txtMaxDosis.Location = New System.Drawing.Point(551, 7)
        Me.txtMaxDosis.MaxLength = 50
        Me.txtMaxDosis.Name = "txtMaxDosis"
        Me.txtMaxDosis.Size = New System.Drawing.Size(71, 22)
        Me.txtMaxDosis.TabIndex = 125
        '
        'lblMaxDosis
        '
        Me.lblMaxDosis.AutoSize = True
        Me.lblMaxDosis.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxDosis.Location = New System.Drawing.Point(411, 10)
        Me.lblMaxDosis.Name = "lblMaxDosis"
        Me.lblMaxDosis.Size = New System.Drawing.Size(123, 16)
        Me.lblMaxDosis.TabIndex = 126
        Me.lblMaxDosis.Text = "Max. Dosis/ha/Jahr"
        '
        'tabExtras
        '
        Me.tabExtras.Controls.Add(Me.lblVerwendungszweck)
        Me.tabExtras.Controls.Add(Me.cboVerwendung)
        Me.tabExtras.Controls.Add(Me.lblPflart)
        Me.tabExtras.Controls.Add(Me.cboPflArt)
        Me.tabExtras.Controls.Add(Me.lblAnmerkEinschraenkung)
        Me.tabExtras.Controls.Add(Me.txtAnmerkEinschraenkung)
        Me.tabExtras.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabExtras.Location = New System.Drawing.Point(1, 25)
        Me.tabExtras.Name = "tabExtras"
        Me.tabExtras.Size = New System.Drawing.Size(748, 164)
        Me.tabExtras.TabIndex = 2
        Me.tabExtras.Text = "Extras"
        '
        'lblVerwendungszweck
        '
        Me.lblVerwendungszweck.AutoSize = True
        Me.lblVerwendungszweck.Location = New System.Drawing.Point(7, 109)
        Me.lblVerwendungszweck.Name = "lblVerwendungszweck"
        Me.lblVerwendungszweck.Size = New System.Drawing.Size(140, 16)
        Me.lblVerwendungszweck.TabIndex = 141
        Me.lblVerwendungszweck.Text = "2. Verwendungszweck"
        '
        'cboVerwendung
        '
        Me.cboVerwendung.FormattingEnabled = True
        Me.cboVerwendung.Location = New System.Drawing.Point(10, 130)
        Me.cboVerwendung.Name = "cboVerwendung"
        Me.cboVerwendung.Size = New System.Drawing.Size(213, 24)
        Me.cboVerwendung.TabIndex = 140
        '
        'lblPflart
        '
        Me.lblPflart.AutoSize = True
        Me.lblPflart.Location = New System.Drawing.Point(7, 9)
        Me.lblPflart.Name = "lblPflart"
        Me.lblPflart.Size = New System.Drawing.Size(111, 16)
        Me.lblPflart.TabIndex = 137
        Me.lblPflart.Text = "Pflanzenschutzart"
        '
        'cboPflArt
        '
        Me.cboPflArt.FormattingEnabled = True
        Me.cboPflArt.Location = New System.Drawing.Point(10, 30)
        Me.cboPflArt.Name = "cboPflArt"
        Me.cboPflArt.Size = New System.Drawing.Size(213, 24)
        Me.cboPflArt.TabIndex = 136
        '
        'lblAnmerkEinschraenkung
        '
        Me.lblAnmerkEinschraenkung.AutoSize = True
        Me.lblAnmerkEinschraenkung.Location = New System.Drawing.Point(251, 9)
        Me.lblAnmerkEinschraenkung.Name = "lblAnmerkEinschraenkung"
        Me.lblAnmerkEinschraenkung.Size = New System.Drawing.Size(76, 16)
        Me.lblAnmerkEinschraenkung.TabIndex = 117
        Me.lblAnmerkEinschraenkung.Text = "Anmerkung"
        '
        'txtAnmerkEinschraenkung
        '
        Me.txtAnmerkEinschraenkung.Location = New System.Drawing.Point(250, 30)
        Me.txtAnmerkEinschraenkung.MaxLength = 250
        Me.txtAnmerkEinschraenkung.Multiline = True
        Me.txtAnmerkEinschraenkung.Name = "txtAnmerkEinschraenkung"
        Me.txtAnmerkEinschraenkung.Size = New System.Drawing.Size(242, 126)
        Me.txtAnmerkEinschraenkung.TabIndex = 116
        '
        'tabMittelNotizen
        '
        Me.tabMittelNotizen.Controls.Add(Me.rchNotiz)
        Me.tabMittelNotizen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMittelNotizen.Location = New System.Drawing.Point(1, 25)
        Me.tabMittelNotizen.Name = "tabMittelNotizen"
        Me.tabMittelNotizen.Size = New System.Drawing.Size(748, 164)
        Me.tabMittelNotizen.TabIndex = 3
        Me.tabMittelNotizen.Text = "Notiz"
        '
        'rchNotiz
        '
        Me.rchNotiz.Location = New System.Drawing.Point(9, 10)
        Me.rchNotiz.Name = "rchNotiz"
        Me.rchNotiz.Size = New System.Drawing.Size(484, 145)
        Me.rchNotiz.TabIndex = 0
        Me.rchNotiz.Text = ""
        '
        'grpDuengerInsert
        '
        Me.grpDuengerInsert.BackColor = System.Drawing.Color.Red
        Me.grpDuengerInsert.Controls.Add(Me.cboDuengerInsert)
        Me.grpDuengerInsert.Controls.Add(Me.cmdDuengerInsert)
        Me.grpDuengerInsert.Location = New System.Drawing.Point(890, 328)
        Me.grpDuengerInsert.Name = "grpDuengerInsert"
        Me.grpDuengerInsert.Size = New System.Drawing.Size(278, 75)
        Me.grpDuengerInsert.TabIndex = 141
        Me.grpDuengerInsert.TabStop = False
        '
        'cboDuengerInsert
        '
        Me.cboDuengerInsert.DropDownWidth = 300
        Me.cboDuengerInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDuengerInsert.FormattingEnabled = True
        Me.cboDuengerInsert.Location = New System.Drawing.Point(7, 43)
        Me.cboDuengerInsert.Name = "cboDuengerInsert"
        Me.cboDuengerInsert.Size = New System.Drawing.Size(265, 26)
        Me.cboDuengerInsert.TabIndex = 130
        '
        'cmdDuengerInsert
        '
        Me.cmdDuengerInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDuengerInsert.Location = New System.Drawing.Point(6, 12)
        Me.cmdDuengerInsert.Name = "cmdDuengerInsert"
        Me.cmdDuengerInsert.Size = New System.Drawing.Size(266, 30)
        Me.cmdDuengerInsert.TabIndex = 129
        Me.cmdDuengerInsert.Text = "Blattdünger einfügen"
        Me.cmdDuengerInsert.UseVisualStyleBackColor = True
        '
        'grpMittelInsert
        '
        Me.grpMittelInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMittelInsert.BackColor = System.Drawing.Color.Red
        Me.grpMittelInsert.Controls.Add(Me.cboMittelInsert)
        Me.grpMittelInsert.Controls.Add(Me.cmdMittelInsert)
        Me.grpMittelInsert.Location = New System.Drawing.Point(890, 244)
        Me.grpMittelInsert.Name = "grpMittelInsert"
        Me.grpMittelInsert.Size = New System.Drawing.Size(278, 84)
        Me.grpMittelInsert.TabIndex = 131
        Me.grpMittelInsert.TabStop = False
        '
        'cboMittelInsert
        '
        Me.cboMittelInsert.DropDownWidth = 300
        Me.cboMittelInsert.FormattingEnabled = True
        Me.cboMittelInsert.Location = New System.Drawing.Point(7, 50)
        Me.cboMittelInsert.Name = "cboMittelInsert"
        Me.cboMittelInsert.Size = New System.Drawing.Size(265, 28)
        Me.cboMittelInsert.TabIndex = 130
        '
        'cmdMittelInsert
        '
        Me.cmdMittelInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMittelInsert.Location = New System.Drawing.Point(6, 15)
        Me.cmdMittelInsert.Name = "cmdMittelInsert"
        Me.cmdMittelInsert.Size = New System.Drawing.Size(267, 30)
        Me.cmdMittelInsert.TabIndex = 129
        Me.cmdMittelInsert.Text = "Mittel einfügen"
        Me.cmdMittelInsert.UseVisualStyleBackColor = True
        '
        'lblMittel
        '
        Me.lblMittel.AutoSize = True
        Me.lblMittel.Location = New System.Drawing.Point(419, 77)
        Me.lblMittel.Name = "lblMittel"
        Me.lblMittel.Size = New System.Drawing.Size(47, 20)
        Me.lblMittel.TabIndex = 137
        Me.lblMittel.Text = "Mittel"
        '
        'lblMittelart
        '
        Me.lblMittelart.AutoSize = True
        Me.lblMittelart.Location = New System.Drawing.Point(419, 111)
        Me.lblMittelart.Name = "lblMittelart"
        Me.lblMittelart.Size = New System.Drawing.Size(66, 20)
        Me.lblMittelart.TabIndex = 135
        Me.lblMittelart.Text = "Mittelart"
        '
        'lbldosisHa
        '
        Me.lbldosisHa.AutoSize = True
        Me.lbldosisHa.Location = New System.Drawing.Point(419, 176)
        Me.lbldosisHa.Name = "lbldosisHa"
        Me.lbldosisHa.Size = New System.Drawing.Size(74, 20)
        Me.lbldosisHa.TabIndex = 133
        Me.lbldosisHa.Text = "Dosis/Ha"
        '
        'cmdDelMittel
        '
        Me.cmdDelMittel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelMittel.ContextMenuStrip = Me.conSpritzmittel
        Me.cmdDelMittel.Image = CType(resources.GetObject("cmdDelMittel.Image"), System.Drawing.Image)
        Me.cmdDelMittel.Location = New System.Drawing.Point(835, 0)
        Me.cmdDelMittel.Name = "cmdDelMittel"
        Me.cmdDelMittel.Size = New System.Drawing.Size(163, 39)
        Me.cmdDelMittel.TabIndex = 125
        Me.cmdDelMittel.Text = "Mittel löschen"
        Me.cmdDelMittel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelMittel.UseVisualStyleBackColor = True
        '
        'conSpritzmittel
        '
        Me.conSpritzmittel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.AlleMittelOhneMittelartLöschenToolStripMenuItem, Me.ToolStripSeparator3, Me.AlleMittelDeaktivierenToolStripMenuItem, Me.AlleMittelAktivierenToolStripMenuItem, Me.ToolStripSeparator4, Me.AlleWirkstoffeLöschenToolStripMenuItem, Me.AlleWirkstoffgruppenLöschenToolStripMenuItem, Me.AlleMittelLöschenToolStripMenuItem})
        Me.conSpritzmittel.Name = "conSpritzmittel"
        Me.conSpritzmittel.Size = New System.Drawing.Size(430, 154)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(426, 6)
        '
        'AlleMittelOhneMittelartLöschenToolStripMenuItem
        '
        Me.AlleMittelOhneMittelartLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.AlleMittelOhneMittelartLöschenToolStripMenuItem.Name = "AlleMittelOhneMittelartLöschenToolStripMenuItem"
        Me.AlleMittelOhneMittelartLöschenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleMittelOhneMittelartLöschenToolStripMenuItem.Text = "Alle Mittel ohne Mittelart löschen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(426, 6)
        '
        'AlleMittelDeaktivierenToolStripMenuItem
        '
        Me.AlleMittelDeaktivierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.AlleMittelDeaktivierenToolStripMenuItem.Name = "AlleMittelDeaktivierenToolStripMenuItem"
        Me.AlleMittelDeaktivierenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleMittelDeaktivierenToolStripMenuItem.Text = "Alle Mittel deaktivieren"
        '
        'AlleMittelAktivierenToolStripMenuItem
        '
        Me.AlleMittelAktivierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.AlleMittelAktivierenToolStripMenuItem.Name = "AlleMittelAktivierenToolStripMenuItem"
        Me.AlleMittelAktivierenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleMittelAktivierenToolStripMenuItem.Text = "Alle Mittel aktivieren"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(426, 6)
        '
        'AlleWirkstoffeLöschenToolStripMenuItem
        '
        Me.AlleWirkstoffeLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleWirkstoffeLöschenToolStripMenuItem.Name = "AlleWirkstoffeLöschenToolStripMenuItem"
        Me.AlleWirkstoffeLöschenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleWirkstoffeLöschenToolStripMenuItem.Text = "Alle Wirkstoffe löschen"
        '
        'AlleWirkstoffgruppenLöschenToolStripMenuItem
        '
        Me.AlleWirkstoffgruppenLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleWirkstoffgruppenLöschenToolStripMenuItem.Name = "AlleWirkstoffgruppenLöschenToolStripMenuItem"
        Me.AlleWirkstoffgruppenLöschenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleWirkstoffgruppenLöschenToolStripMenuItem.Text = "Alle Wirkstoffgruppen löschen"
        '
        'AlleMittelLöschenToolStripMenuItem
        '
        Me.AlleMittelLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelLöschenToolStripMenuItem.Name = "AlleMittelLöschenToolStripMenuItem"
        Me.AlleMittelLöschenToolStripMenuItem.Size = New System.Drawing.Size(429, 22)
        Me.AlleMittelLöschenToolStripMenuItem.Text = "Alle Mittel/Wirkstoffe/Wirkstoffgruppen/Einsatzgründe löschen"
        '
        'chkAktivAnzeigen
        '
        Me.chkAktivAnzeigen.AutoSize = True
        Me.chkAktivAnzeigen.Location = New System.Drawing.Point(426, 40)
        Me.chkAktivAnzeigen.Name = "chkAktivAnzeigen"
        Me.chkAktivAnzeigen.Size = New System.Drawing.Size(209, 24)
        Me.chkAktivAnzeigen.TabIndex = 123
        Me.chkAktivAnzeigen.Text = "Nur aktive Mittel anzeigen"
        Me.chkAktivAnzeigen.UseVisualStyleBackColor = True
        '
        'cmdSaveMittel
        '
        Me.cmdSaveMittel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveMittel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveMittel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveMittel.Image = CType(resources.GetObject("cmdSaveMittel.Image"), System.Drawing.Image)
        Me.cmdSaveMittel.Location = New System.Drawing.Point(667, 0)
        Me.cmdSaveMittel.Name = "cmdSaveMittel"
        Me.cmdSaveMittel.Size = New System.Drawing.Size(163, 39)
        Me.cmdSaveMittel.TabIndex = 120
        Me.cmdSaveMittel.Text = "Mittel speichern"
        Me.cmdSaveMittel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveMittel.UseVisualStyleBackColor = True
        '
        'lblGiftklasse
        '
        Me.lblGiftklasse.AutoSize = True
        Me.lblGiftklasse.Location = New System.Drawing.Point(420, 236)
        Me.lblGiftklasse.Name = "lblGiftklasse"
        Me.lblGiftklasse.Size = New System.Drawing.Size(80, 20)
        Me.lblGiftklasse.TabIndex = 118
        Me.lblGiftklasse.Text = "Giftklasse"
        '
        'cmdAktMittelAkt
        '
        Me.cmdAktMittelAkt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAktMittelAkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAktMittelAkt.Location = New System.Drawing.Point(736, 241)
        Me.cmdAktMittelAkt.Name = "cmdAktMittelAkt"
        Me.cmdAktMittelAkt.Size = New System.Drawing.Size(148, 81)
        Me.cmdAktMittelAkt.TabIndex = 140
        Me.cmdAktMittelAkt.Text = "Nur dieses Mittel aktualisieren"
        Me.cmdAktMittelAkt.UseVisualStyleBackColor = True
        '
        'lblMittelCount
        '
        Me.lblMittelCount.AutoSize = True
        Me.lblMittelCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelCount.Location = New System.Drawing.Point(288, 15)
        Me.lblMittelCount.Name = "lblMittelCount"
        Me.lblMittelCount.Size = New System.Drawing.Size(0, 16)
        Me.lblMittelCount.TabIndex = 114
        '
        'lblKarAgrios
        '
        Me.lblKarAgrios.AutoSize = True
        Me.lblKarAgrios.Location = New System.Drawing.Point(419, 207)
        Me.lblKarAgrios.Name = "lblKarAgrios"
        Me.lblKarAgrios.Size = New System.Drawing.Size(84, 20)
        Me.lblKarAgrios.TabIndex = 112
        Me.lblKarAgrios.Text = "Karenzzeit"
        '
        'lblZulassungsnr
        '
        Me.lblZulassungsnr.AutoSize = True
        Me.lblZulassungsnr.Location = New System.Drawing.Point(420, 304)
        Me.lblZulassungsnr.Name = "lblZulassungsnr"
        Me.lblZulassungsnr.Size = New System.Drawing.Size(83, 20)
        Me.lblZulassungsnr.TabIndex = 104
        Me.lblZulassungsnr.Text = "Zulassung"
        '
        'lblEinheit
        '
        Me.lblEinheit.AutoSize = True
        Me.lblEinheit.Location = New System.Drawing.Point(419, 145)
        Me.lblEinheit.Name = "lblEinheit"
        Me.lblEinheit.Size = New System.Drawing.Size(58, 20)
        Me.lblEinheit.TabIndex = 101
        Me.lblEinheit.Text = "Einheit"
        '
        'cmdSucheMittel
        '
        Me.cmdSucheMittel.Image = CType(resources.GetObject("cmdSucheMittel.Image"), System.Drawing.Image)
        Me.cmdSucheMittel.Location = New System.Drawing.Point(234, 5)
        Me.cmdSucheMittel.Name = "cmdSucheMittel"
        Me.cmdSucheMittel.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheMittel.TabIndex = 93
        Me.cmdSucheMittel.UseVisualStyleBackColor = True
        '
        'txtSucheMittel
        '
        Me.txtSucheMittel.Location = New System.Drawing.Point(61, 9)
        Me.txtSucheMittel.Name = "txtSucheMittel"
        Me.txtSucheMittel.Size = New System.Drawing.Size(173, 26)
        Me.txtSucheMittel.TabIndex = 92
        '
        'lblSucheMittel
        '
        Me.lblSucheMittel.AutoSize = True
        Me.lblSucheMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheMittel.Location = New System.Drawing.Point(5, 9)
        Me.lblSucheMittel.Name = "lblSucheMittel"
        Me.lblSucheMittel.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheMittel.TabIndex = 91
        Me.lblSucheMittel.Text = "Suche"
        '
        'cmdAddSpritzmittel
        '
        Me.cmdAddSpritzmittel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddSpritzmittel.Image = CType(resources.GetObject("cmdAddSpritzmittel.Image"), System.Drawing.Image)
        Me.cmdAddSpritzmittel.Location = New System.Drawing.Point(1001, 0)
        Me.cmdAddSpritzmittel.Name = "cmdAddSpritzmittel"
        Me.cmdAddSpritzmittel.Size = New System.Drawing.Size(163, 39)
        Me.cmdAddSpritzmittel.TabIndex = 5
        Me.cmdAddSpritzmittel.Text = "Neues Mittel"
        Me.cmdAddSpritzmittel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddSpritzmittel.UseVisualStyleBackColor = True
        '
        'grdSpritzmittelSuche
        '
        Me.grdSpritzmittelSuche.ColumnInfo = resources.GetString("grdSpritzmittelSuche.ColumnInfo")
        Me.grdSpritzmittelSuche.ContextMenuStrip = Me.conFilter
        Me.grdSpritzmittelSuche.ExtendLastCol = True
        Me.grdSpritzmittelSuche.Location = New System.Drawing.Point(3, 40)
        Me.grdSpritzmittelSuche.Name = "grdSpritzmittelSuche"
        Me.grdSpritzmittelSuche.Rows.Count = 1
        Me.grdSpritzmittelSuche.Rows.DefaultSize = 23
        Me.grdSpritzmittelSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdSpritzmittelSuche.Size = New System.Drawing.Size(412, 445)
        Me.grdSpritzmittelSuche.StyleInfo = resources.GetString("grdSpritzmittelSuche.StyleInfo")
        Me.grdSpritzmittelSuche.TabIndex = 4
        '
        'conFilter
        '
        Me.conFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem, Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem, Me.MittelMitDoppelterCodierungToolStripMenuItem, Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem, Me.AlleMittelOhneEinheitToolStripMenuItem, Me.AlleMittelOhneEinheitToolStripMenuItem1, Me.AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem, Me.AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem, Me.ToolStripSeparator1, Me.tsCboWirkstoffgruppen, Me.FilternToolStripMenuItem, Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem, Me.ToolStripSeparator5, Me.MehrfachauswahlAktivierenToolStripMenuItem, Me.AlleAusgewähltenMittelLöschenToolStripMenuItem, Me.MittelkodexkontrolleToolStripMenuItem, Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem, Me.tscbowirkstoffe, Me.tsfilternwirkstoffe, Me.tsfilternwirkstoffejahr, Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem, Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem, Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem, Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem, Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem, Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem, Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem, Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem})
        Me.conFilter.Name = "conFilter"
        Me.conFilter.Size = New System.Drawing.Size(624, 622)
        '
        'AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem
        '
        Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem.Name = "AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem"
        Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem.Text = "Alle Mittel mit MaxDosis/Anwendung/Ha und MaxDosis/Ha anzeigen im aktuellen Wirts" &
    "chaftsjahr"
        '
        'AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem
        '
        Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem.Name = "AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem"
        Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem.Text = "Alle Mittel/Jahr mit 1 Anwendung anzeigen"
        '
        'MittelMitDoppelterCodierungToolStripMenuItem
        '
        Me.MittelMitDoppelterCodierungToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MittelMitDoppelterCodierungToolStripMenuItem.Name = "MittelMitDoppelterCodierungToolStripMenuItem"
        Me.MittelMitDoppelterCodierungToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.MittelMitDoppelterCodierungToolStripMenuItem.Text = "Mittel mit doppelter Codierung"
        '
        'AlleMittelOhneMittelartAnzeigenToolStripMenuItem
        '
        Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem.Name = "AlleMittelOhneMittelartAnzeigenToolStripMenuItem"
        Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelOhneMittelartAnzeigenToolStripMenuItem.Text = "Alle Mittel ohne Mittelart anzeigen"
        '
        'AlleMittelOhneEinheitToolStripMenuItem
        '
        Me.AlleMittelOhneEinheitToolStripMenuItem.Name = "AlleMittelOhneEinheitToolStripMenuItem"
        Me.AlleMittelOhneEinheitToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelOhneEinheitToolStripMenuItem.Text = "Alle Mittel ohne Einheit akt. Wirtschaftsjahr"
        '
        'AlleMittelOhneEinheitToolStripMenuItem1
        '
        Me.AlleMittelOhneEinheitToolStripMenuItem1.Name = "AlleMittelOhneEinheitToolStripMenuItem1"
        Me.AlleMittelOhneEinheitToolStripMenuItem1.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelOhneEinheitToolStripMenuItem1.Text = "Alle Mittel ohne Einheit"
        '
        'AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem
        '
        Me.AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem.Name = "AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem"
        Me.AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem.Text = "Alle Mittel mit Einheitsabweichung Verband"
        '
        'AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem
        '
        Me.AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem.Name = "AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem"
        Me.AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem.Text = "Alle Mittel mit Einheitsabweichung Stammdaten-Buchungen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(620, 6)
        '
        'tsCboWirkstoffgruppen
        '
        Me.tsCboWirkstoffgruppen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCboWirkstoffgruppen.MaxDropDownItems = 12
        Me.tsCboWirkstoffgruppen.Name = "tsCboWirkstoffgruppen"
        Me.tsCboWirkstoffgruppen.Size = New System.Drawing.Size(230, 24)
        '
        'FilternToolStripMenuItem
        '
        Me.FilternToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilternToolStripMenuItem.Name = "FilternToolStripMenuItem"
        Me.FilternToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.FilternToolStripMenuItem.Text = "Filtern nach Wirkstoffgruppen"
        '
        'WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem
        '
        Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem.Name = "WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem"
        Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem.Text = "Wirkstoffgruppenfilter akt. Wirtschaftsjahr"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(620, 6)
        '
        'MehrfachauswahlAktivierenToolStripMenuItem
        '
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Name = "MehrfachauswahlAktivierenToolStripMenuItem"
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        '
        'AlleAusgewähltenMittelLöschenToolStripMenuItem
        '
        Me.AlleAusgewähltenMittelLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleAusgewähltenMittelLöschenToolStripMenuItem.Name = "AlleAusgewähltenMittelLöschenToolStripMenuItem"
        Me.AlleAusgewähltenMittelLöschenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleAusgewähltenMittelLöschenToolStripMenuItem.Text = "Alle ausgewählten Mittel löschen"
        '
        'MittelkodexkontrolleToolStripMenuItem
        '
        Me.MittelkodexkontrolleToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MittelkodexkontrolleToolStripMenuItem.Name = "MittelkodexkontrolleToolStripMenuItem"
        Me.MittelkodexkontrolleToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.MittelkodexkontrolleToolStripMenuItem.Text = "Mittelkodexkontrolle"
        '
        'AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem
        '
        Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem.Name = "AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem"
        Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem.Text = "Alle Mittel welche im aktuellen Wirtschaftsjahr nicht verwendet wurden"
        '
        'tscbowirkstoffe
        '
        Me.tscbowirkstoffe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscbowirkstoffe.MaxDropDownItems = 12
        Me.tscbowirkstoffe.Name = "tscbowirkstoffe"
        Me.tscbowirkstoffe.Size = New System.Drawing.Size(230, 24)
        '
        'tsfilternwirkstoffe
        '
        Me.tsfilternwirkstoffe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsfilternwirkstoffe.Name = "tsfilternwirkstoffe"
        Me.tsfilternwirkstoffe.Size = New System.Drawing.Size(623, 22)
        Me.tsfilternwirkstoffe.Text = "Filtern nach Wirkstoffen"
        '
        'tsfilternwirkstoffejahr
        '
        Me.tsfilternwirkstoffejahr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsfilternwirkstoffejahr.Name = "tsfilternwirkstoffejahr"
        Me.tsfilternwirkstoffejahr.Size = New System.Drawing.Size(623, 22)
        Me.tsfilternwirkstoffejahr.Text = "Wirkstofffilter akt. Wirtschaftsjahr"
        '
        'AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem
        '
        Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem.Name = "AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem"
        Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem.Text = "Alle Mittel löschen, welche dieses Jahr nicht verwendet wurden"
        '
        'BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem
        '
        Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem.Name = "BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem"
        Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem.Text = "Bienengefährliche Mittel im aktuellen Wirtschaftsjahr"
        '
        'AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem
        '
        Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem.Name = "AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem"
        Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem.Text = "Alle Mittel des aktuellen Wirtschaftsjahres"
        '
        'AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem
        '
        Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem.Name = "AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem"
        Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem.Text = "Alle Mittel des aktuellen Wirtschaftsjahres inkl. Lager"
        '
        'AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem
        '
        Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem.Name = "AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem"
        Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem.Text = "Alle Mittel des aktuellen Wirtschaftsjahres seit Abgabe"
        '
        'AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem
        '
        Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem.Name = "AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem"
        Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem.Text = "Alle Mittel des aktuellen und vorherigen Jahres anzeigen"
        '
        'AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem
        '
        Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem.Name = "AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem"
        Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem.Text = "Alle Mittel mit Kodexfehler anzeigen (Fehlende SBR-Produktzuordnung)"
        '
        'AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem
        '
        Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem.Name = "AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem"
        Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem.Size = New System.Drawing.Size(623, 22)
        Me.AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem.Text = "Alle Mittel löschen, welche seit zwei Jahren nicht mehr verwendet wurden"
        '
        'panmain
        '
        Me.panmain.Controls.Add(Me.lblMittelKodex)
        Me.panmain.Controls.Add(Me.lblKarenzzusatz)
        Me.panmain.Controls.Add(Me.txtKarenzzusatz)
        Me.panmain.Controls.Add(Me.cboZuordnung)
        Me.panmain.Controls.Add(Me.chkaktiv)
        Me.panmain.Controls.Add(Me.txtMittel)
        Me.panmain.Controls.Add(Me.cmdRefresh)
        Me.panmain.Controls.Add(Me.cbomittelart)
        Me.panmain.Controls.Add(Me.txtDosisHa)
        Me.panmain.Controls.Add(Me.lblZuordnung)
        Me.panmain.Controls.Add(Me.cbohersteller)
        Me.panmain.Controls.Add(Me.cboGiftklasse)
        Me.panmain.Controls.Add(Me.lblTage)
        Me.panmain.Controls.Add(Me.lblmittelcode)
        Me.panmain.Controls.Add(Me.txtKarenzAgrios)
        Me.panmain.Controls.Add(Me.lblHerstellerMittel)
        Me.panmain.Controls.Add(Me.txtZulassungsnr)
        Me.panmain.Controls.Add(Me.lblDosierung)
        Me.panmain.Controls.Add(Me.cboEinheit)
        Me.panmain.Controls.Add(Me.txtDosierung)
        Me.panmain.Location = New System.Drawing.Point(421, 63)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(309, 340)
        Me.panmain.TabIndex = 141
        '
        'lblMittelKodex
        '
        Me.lblMittelKodex.AutoSize = True
        Me.lblMittelKodex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelKodex.Location = New System.Drawing.Point(176, 237)
        Me.lblMittelKodex.Name = "lblMittelKodex"
        Me.lblMittelKodex.Size = New System.Drawing.Size(0, 16)
        Me.lblMittelKodex.TabIndex = 305
        '
        'lblKarenzzusatz
        '
        Me.lblKarenzzusatz.AutoSize = True
        Me.lblKarenzzusatz.Location = New System.Drawing.Point(162, 141)
        Me.lblKarenzzusatz.Name = "lblKarenzzusatz"
        Me.lblKarenzzusatz.Size = New System.Drawing.Size(58, 20)
        Me.lblKarenzzusatz.TabIndex = 141
        Me.lblKarenzzusatz.Text = "Zusatz"
        '
        'txtKarenzzusatz
        '
        Me.txtKarenzzusatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKarenzzusatz.Location = New System.Drawing.Point(235, 138)
        Me.txtKarenzzusatz.MaxLength = 100
        Me.txtKarenzzusatz.Multiline = True
        Me.txtKarenzzusatz.Name = "txtKarenzzusatz"
        Me.txtKarenzzusatz.Size = New System.Drawing.Size(71, 55)
        Me.txtKarenzzusatz.TabIndex = 140
        '
        'cboZuordnung
        '
        Me.cboZuordnung.FormattingEnabled = True
        Me.cboZuordnung.Location = New System.Drawing.Point(12, 294)
        Me.cboZuordnung.Name = "cboZuordnung"
        Me.cboZuordnung.Size = New System.Drawing.Size(293, 28)
        Me.cboZuordnung.TabIndex = 127
        '
        'chkaktiv
        '
        Me.chkaktiv.AutoSize = True
        Me.chkaktiv.Location = New System.Drawing.Point(172, 78)
        Me.chkaktiv.Name = "chkaktiv"
        Me.chkaktiv.Size = New System.Drawing.Size(62, 24)
        Me.chkaktiv.TabIndex = 139
        Me.chkaktiv.Text = "Aktiv"
        Me.chkaktiv.UseVisualStyleBackColor = True
        '
        'txtMittel
        '
        Me.txtMittel.Location = New System.Drawing.Point(83, 8)
        Me.txtMittel.MaxLength = 50
        Me.txtMittel.Name = "txtMittel"
        Me.txtMittel.Size = New System.Drawing.Size(221, 26)
        Me.txtMittel.TabIndex = 138
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(253, 71)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(43, 30)
        Me.cmdRefresh.TabIndex = 132
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cbomittelart
        '
        Me.cbomittelart.FormattingEnabled = True
        Me.cbomittelart.Location = New System.Drawing.Point(83, 40)
        Me.cbomittelart.Name = "cbomittelart"
        Me.cbomittelart.Size = New System.Drawing.Size(220, 28)
        Me.cbomittelart.TabIndex = 134
        '
        'txtDosisHa
        '
        Me.txtDosisHa.Location = New System.Drawing.Point(83, 107)
        Me.txtDosisHa.MaxLength = 50
        Me.txtDosisHa.Name = "txtDosisHa"
        Me.txtDosisHa.Size = New System.Drawing.Size(71, 26)
        Me.txtDosisHa.TabIndex = 132
        '
        'lblZuordnung
        '
        Me.lblZuordnung.AutoSize = True
        Me.lblZuordnung.Location = New System.Drawing.Point(-2, 271)
        Me.lblZuordnung.Name = "lblZuordnung"
        Me.lblZuordnung.Size = New System.Drawing.Size(178, 20)
        Me.lblZuordnung.TabIndex = 126
        Me.lblZuordnung.Text = "Produktzuordnung SBR"
        '
        'cbohersteller
        '
        Me.cbohersteller.DropDownWidth = 250
        Me.cbohersteller.FormattingEnabled = True
        Me.cbohersteller.Location = New System.Drawing.Point(83, 201)
        Me.cbohersteller.Name = "cbohersteller"
        Me.cbohersteller.Size = New System.Drawing.Size(151, 28)
        Me.cbohersteller.TabIndex = 124
        '
        'cboGiftklasse
        '
        Me.cboGiftklasse.FormattingEnabled = True
        Me.cboGiftklasse.Location = New System.Drawing.Point(83, 170)
        Me.cboGiftklasse.Name = "cboGiftklasse"
        Me.cboGiftklasse.Size = New System.Drawing.Size(71, 28)
        Me.cboGiftklasse.TabIndex = 119
        '
        'lblTage
        '
        Me.lblTage.AutoSize = True
        Me.lblTage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTage.Location = New System.Drawing.Point(120, 144)
        Me.lblTage.Name = "lblTage"
        Me.lblTage.Size = New System.Drawing.Size(41, 16)
        Me.lblTage.TabIndex = 116
        Me.lblTage.Text = "Tage"
        '
        'lblmittelcode
        '
        Me.lblmittelcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblmittelcode.AutoSize = True
        Me.lblmittelcode.Location = New System.Drawing.Point(63, 155)
        Me.lblmittelcode.Name = "lblmittelcode"
        Me.lblmittelcode.Size = New System.Drawing.Size(0, 20)
        Me.lblmittelcode.TabIndex = 111
        Me.lblmittelcode.Visible = False
        '
        'txtKarenzAgrios
        '
        Me.txtKarenzAgrios.Location = New System.Drawing.Point(83, 138)
        Me.txtKarenzAgrios.MaxLength = 50
        Me.txtKarenzAgrios.Name = "txtKarenzAgrios"
        Me.txtKarenzAgrios.Size = New System.Drawing.Size(37, 26)
        Me.txtKarenzAgrios.TabIndex = 108
        '
        'lblHerstellerMittel
        '
        Me.lblHerstellerMittel.AutoSize = True
        Me.lblHerstellerMittel.Location = New System.Drawing.Point(0, 204)
        Me.lblHerstellerMittel.Name = "lblHerstellerMittel"
        Me.lblHerstellerMittel.Size = New System.Drawing.Size(77, 20)
        Me.lblHerstellerMittel.TabIndex = 107
        Me.lblHerstellerMittel.Text = "Hersteller"
        '
        'txtZulassungsnr
        '
        Me.txtZulassungsnr.Location = New System.Drawing.Point(83, 235)
        Me.txtZulassungsnr.MaxLength = 50
        Me.txtZulassungsnr.Name = "txtZulassungsnr"
        Me.txtZulassungsnr.Size = New System.Drawing.Size(84, 26)
        Me.txtZulassungsnr.TabIndex = 105
        '
        'lblDosierung
        '
        Me.lblDosierung.AutoSize = True
        Me.lblDosierung.Location = New System.Drawing.Point(158, 113)
        Me.lblDosierung.Name = "lblDosierung"
        Me.lblDosierung.Size = New System.Drawing.Size(65, 20)
        Me.lblDosierung.TabIndex = 102
        Me.lblDosierung.Text = "Dosis/hl"
        '
        'cboEinheit
        '
        Me.cboEinheit.DropDownWidth = 120
        Me.cboEinheit.FormattingEnabled = True
        Me.cboEinheit.Location = New System.Drawing.Point(83, 74)
        Me.cboEinheit.Name = "cboEinheit"
        Me.cboEinheit.Size = New System.Drawing.Size(71, 28)
        Me.cboEinheit.TabIndex = 97
        '
        'txtDosierung
        '
        Me.txtDosierung.Location = New System.Drawing.Point(234, 107)
        Me.txtDosierung.MaxLength = 50
        Me.txtDosierung.Name = "txtDosierung"
        Me.txtDosierung.Size = New System.Drawing.Size(71, 26)
        Me.txtDosierung.TabIndex = 95
        '
        'tabWirkstoffe
        '
        Me.tabWirkstoffe.BackColor = System.Drawing.Color.Transparent
        Me.tabWirkstoffe.Controls.Add(Me.lblWirkstoffgruppenFilter)
        Me.tabWirkstoffe.Controls.Add(Me.cboWirkstoffgruppe)
        Me.tabWirkstoffe.Controls.Add(Me.cmdAddWirkstoff)
        Me.tabWirkstoffe.Controls.Add(Me.lblWirkstoffCount)
        Me.tabWirkstoffe.Controls.Add(Me.grdWirkstoffSuche)
        Me.tabWirkstoffe.Location = New System.Drawing.Point(4, 29)
        Me.tabWirkstoffe.Name = "tabWirkstoffe"
        Me.tabWirkstoffe.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWirkstoffe.Size = New System.Drawing.Size(1171, 602)
        Me.tabWirkstoffe.TabIndex = 1
        Me.tabWirkstoffe.Text = "Wirkstoffe"
        '
        'lblWirkstoffgruppenFilter
        '
        Me.lblWirkstoffgruppenFilter.AutoSize = True
        Me.lblWirkstoffgruppenFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirkstoffgruppenFilter.Location = New System.Drawing.Point(224, 556)
        Me.lblWirkstoffgruppenFilter.Name = "lblWirkstoffgruppenFilter"
        Me.lblWirkstoffgruppenFilter.Size = New System.Drawing.Size(137, 16)
        Me.lblWirkstoffgruppenFilter.TabIndex = 120
        Me.lblWirkstoffgruppenFilter.Text = "Filter Wirkstoffgruppe:"
        '
        'cboWirkstoffgruppe
        '
        Me.cboWirkstoffgruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirkstoffgruppe.FormattingEnabled = True
        Me.cboWirkstoffgruppe.Location = New System.Drawing.Point(196, 575)
        Me.cboWirkstoffgruppe.Name = "cboWirkstoffgruppe"
        Me.cboWirkstoffgruppe.Size = New System.Drawing.Size(171, 24)
        Me.cboWirkstoffgruppe.TabIndex = 119
        '
        'cmdAddWirkstoff
        '
        Me.cmdAddWirkstoff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddWirkstoff.Image = CType(resources.GetObject("cmdAddWirkstoff.Image"), System.Drawing.Image)
        Me.cmdAddWirkstoff.Location = New System.Drawing.Point(0, 556)
        Me.cmdAddWirkstoff.Name = "cmdAddWirkstoff"
        Me.cmdAddWirkstoff.Size = New System.Drawing.Size(168, 39)
        Me.cmdAddWirkstoff.TabIndex = 117
        Me.cmdAddWirkstoff.Text = "Neuer Wirkstoff"
        Me.cmdAddWirkstoff.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddWirkstoff.UseVisualStyleBackColor = True
        '
        'lblWirkstoffCount
        '
        Me.lblWirkstoffCount.AutoSize = True
        Me.lblWirkstoffCount.Location = New System.Drawing.Point(373, 565)
        Me.lblWirkstoffCount.Name = "lblWirkstoffCount"
        Me.lblWirkstoffCount.Size = New System.Drawing.Size(0, 20)
        Me.lblWirkstoffCount.TabIndex = 115
        '
        'grdWirkstoffSuche
        '
        Me.grdWirkstoffSuche.ColumnInfo = resources.GetString("grdWirkstoffSuche.ColumnInfo")
        Me.grdWirkstoffSuche.ExtendLastCol = True
        Me.grdWirkstoffSuche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWirkstoffSuche.Location = New System.Drawing.Point(3, 3)
        Me.grdWirkstoffSuche.Name = "grdWirkstoffSuche"
        Me.grdWirkstoffSuche.Rows.Count = 1
        Me.grdWirkstoffSuche.Rows.DefaultSize = 19
        Me.grdWirkstoffSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWirkstoffSuche.Size = New System.Drawing.Size(1051, 547)
        Me.grdWirkstoffSuche.StyleInfo = resources.GetString("grdWirkstoffSuche.StyleInfo")
        Me.grdWirkstoffSuche.TabIndex = 5
        '
        'tabWirkstoffgruppen
        '
        Me.tabWirkstoffgruppen.BackColor = System.Drawing.Color.Transparent
        Me.tabWirkstoffgruppen.Controls.Add(Me.cmdAddWirkstoffGruppe)
        Me.tabWirkstoffgruppen.Controls.Add(Me.lblWirkstoffgruppeCount)
        Me.tabWirkstoffgruppen.Controls.Add(Me.grdWirkstoffgruppeSuche)
        Me.tabWirkstoffgruppen.Location = New System.Drawing.Point(4, 29)
        Me.tabWirkstoffgruppen.Name = "tabWirkstoffgruppen"
        Me.tabWirkstoffgruppen.Size = New System.Drawing.Size(1171, 602)
        Me.tabWirkstoffgruppen.TabIndex = 2
        Me.tabWirkstoffgruppen.Text = "Wirkstoffgruppen"
        '
        'cmdAddWirkstoffGruppe
        '
        Me.cmdAddWirkstoffGruppe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddWirkstoffGruppe.Image = CType(resources.GetObject("cmdAddWirkstoffGruppe.Image"), System.Drawing.Image)
        Me.cmdAddWirkstoffGruppe.Location = New System.Drawing.Point(3, 560)
        Me.cmdAddWirkstoffGruppe.Name = "cmdAddWirkstoffGruppe"
        Me.cmdAddWirkstoffGruppe.Size = New System.Drawing.Size(226, 39)
        Me.cmdAddWirkstoffGruppe.TabIndex = 116
        Me.cmdAddWirkstoffGruppe.Text = "Neue Wirkstoffgruppe"
        Me.cmdAddWirkstoffGruppe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddWirkstoffGruppe.UseVisualStyleBackColor = True
        '
        'lblWirkstoffgruppeCount
        '
        Me.lblWirkstoffgruppeCount.AutoSize = True
        Me.lblWirkstoffgruppeCount.Location = New System.Drawing.Point(260, 560)
        Me.lblWirkstoffgruppeCount.Name = "lblWirkstoffgruppeCount"
        Me.lblWirkstoffgruppeCount.Size = New System.Drawing.Size(0, 20)
        Me.lblWirkstoffgruppeCount.TabIndex = 115
        '
        'grdWirkstoffgruppeSuche
        '
        Me.grdWirkstoffgruppeSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdWirkstoffgruppeSuche.ColumnInfo = resources.GetString("grdWirkstoffgruppeSuche.ColumnInfo")
        Me.grdWirkstoffgruppeSuche.ExtendLastCol = True
        Me.grdWirkstoffgruppeSuche.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWirkstoffgruppeSuche.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWirkstoffgruppeSuche.Location = New System.Drawing.Point(3, 3)
        Me.grdWirkstoffgruppeSuche.Name = "grdWirkstoffgruppeSuche"
        Me.grdWirkstoffgruppeSuche.Rows.Count = 1
        Me.grdWirkstoffgruppeSuche.Rows.DefaultSize = 21
        Me.grdWirkstoffgruppeSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWirkstoffgruppeSuche.Size = New System.Drawing.Size(1054, 551)
        Me.grdWirkstoffgruppeSuche.StyleInfo = resources.GetString("grdWirkstoffgruppeSuche.StyleInfo")
        Me.grdWirkstoffgruppeSuche.TabIndex = 48
        '
        'tabEinsatzgrund
        '
        Me.tabEinsatzgrund.Controls.Add(Me.lblEinsatzgrundanzahl)
        Me.tabEinsatzgrund.Controls.Add(Me.cmdShowAktWnr)
        Me.tabEinsatzgrund.Controls.Add(Me.cmdShowEinsatzgrund)
        Me.tabEinsatzgrund.Controls.Add(Me.cmdEinsatzgrundNichtAktiv)
        Me.tabEinsatzgrund.Controls.Add(Me.cmdImportEinsatzgrund)
        Me.tabEinsatzgrund.Controls.Add(Me.cmdAddEinsatzgrund)
        Me.tabEinsatzgrund.Controls.Add(Me.grdEinsatzgrundSuche)
        Me.tabEinsatzgrund.Location = New System.Drawing.Point(4, 29)
        Me.tabEinsatzgrund.Name = "tabEinsatzgrund"
        Me.tabEinsatzgrund.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEinsatzgrund.Size = New System.Drawing.Size(1171, 602)
        Me.tabEinsatzgrund.TabIndex = 3
        Me.tabEinsatzgrund.Text = "Einsatzgründe"
        Me.tabEinsatzgrund.UseVisualStyleBackColor = True
        '
        'lblEinsatzgrundanzahl
        '
        Me.lblEinsatzgrundanzahl.AutoSize = True
        Me.lblEinsatzgrundanzahl.Location = New System.Drawing.Point(538, 536)
        Me.lblEinsatzgrundanzahl.Name = "lblEinsatzgrundanzahl"
        Me.lblEinsatzgrundanzahl.Size = New System.Drawing.Size(204, 20)
        Me.lblEinsatzgrundanzahl.TabIndex = 55
        Me.lblEinsatzgrundanzahl.Text = "0 Einsatzgründe vorhanden"
        '
        'cmdShowAktWnr
        '
        Me.cmdShowAktWnr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShowAktWnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAktWnr.Location = New System.Drawing.Point(542, 199)
        Me.cmdShowAktWnr.Name = "cmdShowAktWnr"
        Me.cmdShowAktWnr.Size = New System.Drawing.Size(226, 91)
        Me.cmdShowAktWnr.TabIndex = 54
        Me.cmdShowAktWnr.Text = "Alle Einsatzgründe anzeigen," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " welche im akt. Jahr verwendet" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " wurden und keinen Verbandcod" &
    "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "haben"
        Me.cmdShowAktWnr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdShowAktWnr.UseVisualStyleBackColor = True
        '
        'cmdShowEinsatzgrund
        '
        Me.cmdShowEinsatzgrund.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShowEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowEinsatzgrund.Location = New System.Drawing.Point(542, 146)
        Me.cmdShowEinsatzgrund.Name = "cmdShowEinsatzgrund"
        Me.cmdShowEinsatzgrund.Size = New System.Drawing.Size(226, 47)
        Me.cmdShowEinsatzgrund.TabIndex = 53
        Me.cmdShowEinsatzgrund.Text = "Alle Einsatzgründe anzeigen"
        Me.cmdShowEinsatzgrund.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdShowEinsatzgrund.UseVisualStyleBackColor = True
        '
        'cmdEinsatzgrundNichtAktiv
        '
        Me.cmdEinsatzgrundNichtAktiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEinsatzgrundNichtAktiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzgrundNichtAktiv.Location = New System.Drawing.Point(542, 93)
        Me.cmdEinsatzgrundNichtAktiv.Name = "cmdEinsatzgrundNichtAktiv"
        Me.cmdEinsatzgrundNichtAktiv.Size = New System.Drawing.Size(226, 47)
        Me.cmdEinsatzgrundNichtAktiv.TabIndex = 52
        Me.cmdEinsatzgrundNichtAktiv.Text = "Deaktivierte Einsatzgründe anzeigen"
        Me.cmdEinsatzgrundNichtAktiv.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEinsatzgrundNichtAktiv.UseVisualStyleBackColor = True
        '
        'cmdImportEinsatzgrund
        '
        Me.cmdImportEinsatzgrund.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImportEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportEinsatzgrund.Location = New System.Drawing.Point(542, 48)
        Me.cmdImportEinsatzgrund.Name = "cmdImportEinsatzgrund"
        Me.cmdImportEinsatzgrund.Size = New System.Drawing.Size(226, 39)
        Me.cmdImportEinsatzgrund.TabIndex = 51
        Me.cmdImportEinsatzgrund.Text = "Import Einsatzgründe"
        Me.cmdImportEinsatzgrund.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdImportEinsatzgrund.UseVisualStyleBackColor = True
        '
        'cmdAddEinsatzgrund
        '
        Me.cmdAddEinsatzgrund.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddEinsatzgrund.Image = CType(resources.GetObject("cmdAddEinsatzgrund.Image"), System.Drawing.Image)
        Me.cmdAddEinsatzgrund.Location = New System.Drawing.Point(542, 3)
        Me.cmdAddEinsatzgrund.Name = "cmdAddEinsatzgrund"
        Me.cmdAddEinsatzgrund.Size = New System.Drawing.Size(226, 39)
        Me.cmdAddEinsatzgrund.TabIndex = 50
        Me.cmdAddEinsatzgrund.Text = "Neuer Einsatzgrund"
        Me.cmdAddEinsatzgrund.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddEinsatzgrund.UseVisualStyleBackColor = True
        Me.cmdAddEinsatzgrund.Visible = False
        '
        'grdEinsatzgrundSuche
        '
        Me.grdEinsatzgrundSuche.AllowEditing = False
        Me.grdEinsatzgrundSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdEinsatzgrundSuche.ColumnInfo = resources.GetString("grdEinsatzgrundSuche.ColumnInfo")
        Me.grdEinsatzgrundSuche.ContextMenuStrip = Me.conEinsatzgruende
        Me.grdEinsatzgrundSuche.ExtendLastCol = True
        Me.grdEinsatzgrundSuche.Location = New System.Drawing.Point(3, 3)
        Me.grdEinsatzgrundSuche.Name = "grdEinsatzgrundSuche"
        Me.grdEinsatzgrundSuche.Rows.Count = 1
        Me.grdEinsatzgrundSuche.Rows.DefaultSize = 23
        Me.grdEinsatzgrundSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdEinsatzgrundSuche.Size = New System.Drawing.Size(516, 588)
        Me.grdEinsatzgrundSuche.StyleInfo = resources.GetString("grdEinsatzgrundSuche.StyleInfo")
        Me.grdEinsatzgrundSuche.TabIndex = 49
        '
        'conEinsatzgruende
        '
        Me.conEinsatzgruende.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem, Me.AlleEinsatzgründeLöschenToolStripMenuItem})
        Me.conEinsatzgruende.Name = "conEinsatzgruende"
        Me.conEinsatzgruende.Size = New System.Drawing.Size(478, 48)
        '
        'AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem
        '
        Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem.Name = "AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem"
        Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(477, 22)
        Me.AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem.Text = "Alle im akutellen Wirtschaftsjahr verwendeten Einsatzgründe anzeigen"
        '
        'AlleEinsatzgründeLöschenToolStripMenuItem
        '
        Me.AlleEinsatzgründeLöschenToolStripMenuItem.Name = "AlleEinsatzgründeLöschenToolStripMenuItem"
        Me.AlleEinsatzgründeLöschenToolStripMenuItem.Size = New System.Drawing.Size(477, 22)
        Me.AlleEinsatzgründeLöschenToolStripMenuItem.Text = "Alle Einsatzgründe löschen"
        '
        'tabliste
        '
        Me.tabliste.Controls.Add(Me.cmdLoadListeDuengerAll)
        Me.tabliste.Controls.Add(Me.cmdLoadListeAll)
        Me.tabliste.Controls.Add(Me.cmdLoadListeDuenger)
        Me.tabliste.Controls.Add(Me.lblmittelcountliste)
        Me.tabliste.Controls.Add(Me.cmdLoadListe)
        Me.tabliste.Controls.Add(Me.grdMittelliste)
        Me.tabliste.Location = New System.Drawing.Point(4, 29)
        Me.tabliste.Name = "tabliste"
        Me.tabliste.Padding = New System.Windows.Forms.Padding(3)
        Me.tabliste.Size = New System.Drawing.Size(1171, 602)
        Me.tabliste.TabIndex = 4
        Me.tabliste.Text = "Mittelliste"
        Me.tabliste.UseVisualStyleBackColor = True
        '
        'cmdLoadListeDuengerAll
        '
        Me.cmdLoadListeDuengerAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadListeDuengerAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadListeDuengerAll.Location = New System.Drawing.Point(733, 551)
        Me.cmdLoadListeDuengerAll.Name = "cmdLoadListeDuengerAll"
        Me.cmdLoadListeDuengerAll.Size = New System.Drawing.Size(169, 48)
        Me.cmdLoadListeDuengerAll.TabIndex = 141
        Me.cmdLoadListeDuengerAll.Text = "Alle Dünger anzeigen und vergleichen"
        Me.cmdLoadListeDuengerAll.UseVisualStyleBackColor = True
        '
        'cmdLoadListeAll
        '
        Me.cmdLoadListeAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadListeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadListeAll.Location = New System.Drawing.Point(558, 552)
        Me.cmdLoadListeAll.Name = "cmdLoadListeAll"
        Me.cmdLoadListeAll.Size = New System.Drawing.Size(169, 48)
        Me.cmdLoadListeAll.TabIndex = 140
        Me.cmdLoadListeAll.Text = "Alle Mittel anzeigen und vergleichen"
        Me.cmdLoadListeAll.UseVisualStyleBackColor = True
        '
        'cmdLoadListeDuenger
        '
        Me.cmdLoadListeDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadListeDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadListeDuenger.Location = New System.Drawing.Point(284, 552)
        Me.cmdLoadListeDuenger.Name = "cmdLoadListeDuenger"
        Me.cmdLoadListeDuenger.Size = New System.Drawing.Size(268, 48)
        Me.cmdLoadListeDuenger.TabIndex = 139
        Me.cmdLoadListeDuenger.Text = "Alle im aktuellen Jahr verwendeten Dünger anzeigen und vergleichen"
        Me.cmdLoadListeDuenger.UseVisualStyleBackColor = True
        '
        'lblmittelcountliste
        '
        Me.lblmittelcountliste.AutoSize = True
        Me.lblmittelcountliste.Location = New System.Drawing.Point(920, 565)
        Me.lblmittelcountliste.Name = "lblmittelcountliste"
        Me.lblmittelcountliste.Size = New System.Drawing.Size(0, 20)
        Me.lblmittelcountliste.TabIndex = 138
        '
        'cmdLoadListe
        '
        Me.cmdLoadListe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadListe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadListe.Location = New System.Drawing.Point(3, 551)
        Me.cmdLoadListe.Name = "cmdLoadListe"
        Me.cmdLoadListe.Size = New System.Drawing.Size(275, 48)
        Me.cmdLoadListe.TabIndex = 137
        Me.cmdLoadListe.Text = "Alle im aktuellen Jahr verwendeten Mittel anzeigen und vergleichen"
        Me.cmdLoadListe.UseVisualStyleBackColor = True
        '
        'grdMittelliste
        '
        Me.grdMittelliste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdMittelliste.ColumnInfo = resources.GetString("grdMittelliste.ColumnInfo")
        Me.grdMittelliste.ContextMenuStrip = Me.conMittelliste
        Me.grdMittelliste.ExtendLastCol = True
        Me.grdMittelliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittelliste.Location = New System.Drawing.Point(3, 3)
        Me.grdMittelliste.Name = "grdMittelliste"
        Me.grdMittelliste.Rows.Count = 1
        Me.grdMittelliste.Rows.DefaultSize = 19
        Me.grdMittelliste.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdMittelliste.Size = New System.Drawing.Size(1054, 543)
        Me.grdMittelliste.StyleInfo = resources.GetString("grdMittelliste.StyleInfo")
        Me.grdMittelliste.TabIndex = 50
        '
        'conMittelliste
        '
        Me.conMittelliste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.MittelvergleichenUndAnpassenToolStripMenuItem, Me.DüngerVergleichenUndAnpassenToolStripMenuItem})
        Me.conMittelliste.Name = "conEinsatzgruende"
        Me.conMittelliste.Size = New System.Drawing.Size(256, 70)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(255, 22)
        Me.ToolStripMenuItem1.Text = "Ausgewähltes Mittel löschen"
        '
        'MittelvergleichenUndAnpassenToolStripMenuItem
        '
        Me.MittelvergleichenUndAnpassenToolStripMenuItem.Name = "MittelvergleichenUndAnpassenToolStripMenuItem"
        Me.MittelvergleichenUndAnpassenToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.MittelvergleichenUndAnpassenToolStripMenuItem.Text = "Mittel Vergleichen und Anpassen"
        '
        'DüngerVergleichenUndAnpassenToolStripMenuItem
        '
        Me.DüngerVergleichenUndAnpassenToolStripMenuItem.Name = "DüngerVergleichenUndAnpassenToolStripMenuItem"
        Me.DüngerVergleichenUndAnpassenToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.DüngerVergleichenUndAnpassenToolStripMenuItem.Text = "Dünger Vergleichen und Anpassen"
        '
        'conMittelartfilterAktJahr
        '
        Me.conMittelartfilterAktJahr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem, Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem, Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem, Me.RestAnzeigenToolStripMenuItem, Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem, Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem, Me.AlleMittelMitDosierunghl0ToolStripMenuItem, Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem, Me.WitterungAnpassenToolStripMenuItem, Me.AnpassenRefFlächeToolStripMenuItem})
        Me.conMittelartfilterAktJahr.Name = "conMittelartfilterAktJahr"
        Me.conMittelartfilterAktJahr.Size = New System.Drawing.Size(543, 224)
        '
        'AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem
        '
        Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem.Name = "AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem"
        Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem.Text = "Alle Herbizide des aktuellen Wirtschatfsjahres anzeigen"
        '
        'AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem
        '
        Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem.Name = "AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem"
        Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem.Text = "Alle Blattdünger des aktuellen Wirtschaftsjahrs anzeigen"
        '
        'AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem
        '
        Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem.Name = "AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem"
        Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem.Text = "Alle Pflanzenschutzmittel des aktuellen Wirtschaftsjahres anzeigen"
        '
        'RestAnzeigenToolStripMenuItem
        '
        Me.RestAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RestAnzeigenToolStripMenuItem.Name = "RestAnzeigenToolStripMenuItem"
        Me.RestAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.RestAnzeigenToolStripMenuItem.Text = "Rest anzeigen"
        '
        'AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem
        '
        Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Name = "AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem"
        Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Text = "Alle nicht verwendeten Mittel des aktuellen Wirtschaftsjahres löschen"
        '
        'AlleMittelMitDosierungHlBei0ToolStripMenuItem
        '
        Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem.Name = "AlleMittelMitDosierungHlBei0ToolStripMenuItem"
        Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AlleMittelMitDosierungHlBei0ToolStripMenuItem.Text = "Alle Mittel mit Dosierung/hl bei 0"
        '
        'AlleMittelMitDosierunghl0ToolStripMenuItem
        '
        Me.AlleMittelMitDosierunghl0ToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleMittelMitDosierunghl0ToolStripMenuItem.Name = "AlleMittelMitDosierunghl0ToolStripMenuItem"
        Me.AlleMittelMitDosierunghl0ToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AlleMittelMitDosierunghl0ToolStripMenuItem.Text = "Alle Mittel mit Dosierung/hl > 0"
        '
        'DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem
        '
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.Name = "DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem"
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.Text = "Dosis/hl und Einheit für alle Mittel akt. Wirtschaftsjahr ausbessern (>0)"
        '
        'WitterungAnpassenToolStripMenuItem
        '
        Me.WitterungAnpassenToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.WitterungAnpassenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WitterungAnpassenToolStripMenuItem.Name = "WitterungAnpassenToolStripMenuItem"
        Me.WitterungAnpassenToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.WitterungAnpassenToolStripMenuItem.Text = "Witterung anpassen"
        '
        'AnpassenRefFlächeToolStripMenuItem
        '
        Me.AnpassenRefFlächeToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.AnpassenRefFlächeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnpassenRefFlächeToolStripMenuItem.Name = "AnpassenRefFlächeToolStripMenuItem"
        Me.AnpassenRefFlächeToolStripMenuItem.Size = New System.Drawing.Size(542, 22)
        Me.AnpassenRefFlächeToolStripMenuItem.Text = "Anpassen Ref.Fläche/Wassermenge Buchungen/Konz."
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(1066, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(104, 48)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(65, -2)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 120
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdGetPositivliste
        '
        Me.cmdGetPositivliste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGetPositivliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetPositivliste.Location = New System.Drawing.Point(671, 1)
        Me.cmdGetPositivliste.Name = "cmdGetPositivliste"
        Me.cmdGetPositivliste.Size = New System.Drawing.Size(395, 48)
        Me.cmdGetPositivliste.TabIndex = 121
        Me.cmdGetPositivliste.Text = "Mittel/Dünger herunterladen und aktualisieren"
        Me.cmdGetPositivliste.UseVisualStyleBackColor = True
        '
        'frmSpritzmittel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1179, 654)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdGetPositivliste)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpritzmittel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Spritzmittel / Wirkstoffe / Wirkstoffgruppen / Einsatzgründe"
        Me.tabMain.ResumeLayout(False)
        Me.tabSpritzmittel.ResumeLayout(False)
        Me.tabSpritzmittel.PerformLayout()
        CType(Me.docMittelExtras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMittelExtras.ResumeLayout(False)
        Me.tabMittelEinsatzgrund.ResumeLayout(False)
        CType(Me.grdMittelEinsatzgrund, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMittelWirkstoffe.ResumeLayout(False)
        CType(Me.grdMittelWirkstoffe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBeschraenkungen.ResumeLayout(False)
        Me.tabBeschraenkungen.PerformLayout()
        Me.tabExtras.ResumeLayout(False)
        Me.tabExtras.PerformLayout()
        Me.tabMittelNotizen.ResumeLayout(False)
        Me.grpDuengerInsert.ResumeLayout(False)
        Me.grpMittelInsert.ResumeLayout(False)
        Me.conSpritzmittel.ResumeLayout(False)
        CType(Me.grdSpritzmittelSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conFilter.ResumeLayout(False)
        Me.panmain.ResumeLayout(False)
        Me.panmain.PerformLayout()
        Me.tabWirkstoffe.ResumeLayout(False)
        Me.tabWirkstoffe.PerformLayout()
        CType(Me.grdWirkstoffSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWirkstoffgruppen.ResumeLayout(False)
        Me.tabWirkstoffgruppen.PerformLayout()
        CType(Me.grdWirkstoffgruppeSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEinsatzgrund.ResumeLayout(False)
        Me.tabEinsatzgrund.PerformLayout()
        CType(Me.grdEinsatzgrundSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conEinsatzgruende.ResumeLayout(False)
        Me.tabliste.ResumeLayout(False)
        Me.tabliste.PerformLayout()
        CType(Me.grdMittelliste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMittelliste.ResumeLayout(False)
        Me.conMittelartfilterAktJahr.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
