Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tsmenu = New System.Windows.Forms.ToolStrip()
        Me.tsBeenden = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbWJahr = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBuchungen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsAuswertungen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLieferscheine = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ErntelieferscheineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.VersteigerungslieferscheineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsStammdaten = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StartassistentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.StammdatenHerunterladenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.VermarktungsbetriebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.KulturKloneSortenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.WiesenAbschnitteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiesenabschnittsgruppenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PersonenTaetigkeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaschienenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeregnungsanlageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EinheitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpritzmittelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuengerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.MaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBetriebsmappe = New System.Windows.Forms.ToolStripDropDownButton()
        Me.GlobalGapSpritzheftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ErnteBlühbeginnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuszählungenDigitalesSpritzheftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÖkologischeMassnahmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErntegängeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.NeuanpflanzungRodungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QualifikationsnachweisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.DüngeplanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WartungspläneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BewässerungDigitalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsKosten = New System.Windows.Forms.ToolStripDropDownButton()
        Me.KostenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErlöseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLagerverwaltung = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MateriallagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.WareneinkaufToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ProgrammaktivierungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndabrechnungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungsvorlagenVerwendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalenderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenbankenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenbankupdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenbankUploadFürKontrolleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenbankDownloadNachKontrolleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsright = New System.Windows.Forms.ToolStrip()
        Me.mnupdatekontrolle = New System.Windows.Forms.ToolStripButton()
        Me.menuSepUpdates = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDatensicherung = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepBackup = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDownload = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFernwartung = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepKalender = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBuchungPFL = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepPFL = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBuchungHerbizid = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepHerbizid = New System.Windows.Forms.ToolStripSeparator()
        Me.mnnBuchungDuengen = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepDuengen = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewEntry = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepBuchung = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuKatasterdaten = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepFernwartung = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDuenger = New System.Windows.Forms.ToolStripButton()
        Me.mnuSepKataster = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGlobalGapDruck = New System.Windows.Forms.ToolStripButton()
        Me.mainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.notDalnerio = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.conMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Dalnerio20UpdatekontrolleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Dalnerio20OnlinesicherungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Dalnerio20InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Dalnerio20BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.openDB = New System.Windows.Forms.OpenFileDialog()
        Me.tsmenu.SuspendLayout()
        Me.tsright.SuspendLayout()
        Me.conMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsmenu
        '
        Me.tsmenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBeenden, Me.ToolStripSeparator2, Me.tbWJahr, Me.ToolStripSeparator1, Me.tsBuchungen, Me.ToolStripSeparator3, Me.tsAuswertungen, Me.ToolStripSeparator10, Me.tsLieferscheine, Me.ToolStripSeparator5, Me.tsStammdaten, Me.ToolStripSeparator6, Me.tsBetriebsmappe, Me.ToolStripSeparator7, Me.tsKosten, Me.ToolStripSeparator8, Me.tsLagerverwaltung, Me.ToolStripSeparator9, Me.tsTools})
        Me.tsmenu.Location = New System.Drawing.Point(0, 0)
        Me.tsmenu.Name = "tsmenu"
        Me.tsmenu.Size = New System.Drawing.Size(1134, 58)
        Me.tsmenu.Stretch = True
        Me.tsmenu.TabIndex = 9
        Me.tsmenu.Text = "ToolStrip1"
        '
        'tsBeenden
        '
        Me.tsBeenden.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBeenden.Image = CType(resources.GetObject("tsBeenden.Image"), System.Drawing.Image)
        Me.tsBeenden.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBeenden.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBeenden.Name = "tsBeenden"
        Me.tsBeenden.Size = New System.Drawing.Size(69, 55)
        Me.tsBeenden.Text = "Beenden"
        Me.tsBeenden.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 58)
        '
        'tbWJahr
        '
        Me.tbWJahr.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWJahr.ForeColor = System.Drawing.Color.Brown
        Me.tbWJahr.Image = CType(resources.GetObject("tbWJahr.Image"), System.Drawing.Image)
        Me.tbWJahr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbWJahr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbWJahr.Name = "tbWJahr"
        Me.tbWJahr.Size = New System.Drawing.Size(53, 55)
        Me.tbWJahr.Text = "2007"
        Me.tbWJahr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 58)
        '
        'tsBuchungen
        '
        Me.tsBuchungen.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBuchungen.Image = CType(resources.GetObject("tsBuchungen.Image"), System.Drawing.Image)
        Me.tsBuchungen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBuchungen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBuchungen.Name = "tsBuchungen"
        Me.tsBuchungen.Size = New System.Drawing.Size(84, 55)
        Me.tsBuchungen.Text = "Buchungen"
        Me.tsBuchungen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 58)
        '
        'tsAuswertungen
        '
        Me.tsAuswertungen.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsAuswertungen.Image = CType(resources.GetObject("tsAuswertungen.Image"), System.Drawing.Image)
        Me.tsAuswertungen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAuswertungen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAuswertungen.Name = "tsAuswertungen"
        Me.tsAuswertungen.Size = New System.Drawing.Size(104, 55)
        Me.tsAuswertungen.Text = "Auswertungen"
        Me.tsAuswertungen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 58)
        '
        'tsLieferscheine
        '
        Me.tsLieferscheine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ErntelieferscheineToolStripMenuItem, Me.ToolStripSeparator17, Me.VersteigerungslieferscheineToolStripMenuItem})
        Me.tsLieferscheine.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsLieferscheine.Image = CType(resources.GetObject("tsLieferscheine.Image"), System.Drawing.Image)
        Me.tsLieferscheine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsLieferscheine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsLieferscheine.Name = "tsLieferscheine"
        Me.tsLieferscheine.Size = New System.Drawing.Size(104, 55)
        Me.tsLieferscheine.Text = "Lieferscheine"
        Me.tsLieferscheine.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ErntelieferscheineToolStripMenuItem
        '
        Me.ErntelieferscheineToolStripMenuItem.Name = "ErntelieferscheineToolStripMenuItem"
        Me.ErntelieferscheineToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ErntelieferscheineToolStripMenuItem.Text = "Erntelieferscheine"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(247, 6)
        '
        'VersteigerungslieferscheineToolStripMenuItem
        '
        Me.VersteigerungslieferscheineToolStripMenuItem.Name = "VersteigerungslieferscheineToolStripMenuItem"
        Me.VersteigerungslieferscheineToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.VersteigerungslieferscheineToolStripMenuItem.Text = "Versteigerungslieferscheine"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 58)
        '
        'tsStammdaten
        '
        Me.tsStammdaten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartassistentToolStripMenuItem, Me.ToolStripSeparator19, Me.StammdatenHerunterladenToolStripMenuItem, Me.ToolStripSeparator16, Me.VermarktungsbetriebToolStripMenuItem, Me.ToolStripMenuItem2, Me.KulturKloneSortenToolStripMenuItem, Me.ToolStripMenuItem3, Me.WiesenAbschnitteToolStripMenuItem, Me.WiesenabschnittsgruppenToolStripMenuItem, Me.ToolStripMenuItem4, Me.PersonenTaetigkeitenToolStripMenuItem, Me.MaschienenToolStripMenuItem, Me.BeregnungsanlageToolStripMenuItem, Me.ToolStripMenuItem5, Me.EinheitenToolStripMenuItem, Me.ToolStripSeparator13, Me.SpritzmittelToolStripMenuItem, Me.DuengerToolStripMenuItem, Me.ToolStripSeparator14, Me.MaterialToolStripMenuItem})
        Me.tsStammdaten.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsStammdaten.Image = CType(resources.GetObject("tsStammdaten.Image"), System.Drawing.Image)
        Me.tsStammdaten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsStammdaten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsStammdaten.Name = "tsStammdaten"
        Me.tsStammdaten.Size = New System.Drawing.Size(105, 55)
        Me.tsStammdaten.Text = "Stammdaten"
        Me.tsStammdaten.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'StartassistentToolStripMenuItem
        '
        Me.StartassistentToolStripMenuItem.Name = "StartassistentToolStripMenuItem"
        Me.StartassistentToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.StartassistentToolStripMenuItem.Text = "Startassistent"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(251, 6)
        '
        'StammdatenHerunterladenToolStripMenuItem
        '
        Me.StammdatenHerunterladenToolStripMenuItem.Name = "StammdatenHerunterladenToolStripMenuItem"
        Me.StammdatenHerunterladenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.StammdatenHerunterladenToolStripMenuItem.Text = "Stammdaten herunterladen"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(251, 6)
        '
        'VermarktungsbetriebToolStripMenuItem
        '
        Me.VermarktungsbetriebToolStripMenuItem.Name = "VermarktungsbetriebToolStripMenuItem"
        Me.VermarktungsbetriebToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.VermarktungsbetriebToolStripMenuItem.Text = "Betriebe"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(251, 6)
        '
        'KulturKloneSortenToolStripMenuItem
        '
        Me.KulturKloneSortenToolStripMenuItem.Name = "KulturKloneSortenToolStripMenuItem"
        Me.KulturKloneSortenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.KulturKloneSortenToolStripMenuItem.Text = "Kulturen / Sorten / Klone"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(251, 6)
        '
        'WiesenAbschnitteToolStripMenuItem
        '
        Me.WiesenAbschnitteToolStripMenuItem.Name = "WiesenAbschnitteToolStripMenuItem"
        Me.WiesenAbschnitteToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.WiesenAbschnitteToolStripMenuItem.Text = "Katasterdaten"
        '
        'WiesenabschnittsgruppenToolStripMenuItem
        '
        Me.WiesenabschnittsgruppenToolStripMenuItem.Name = "WiesenabschnittsgruppenToolStripMenuItem"
        Me.WiesenabschnittsgruppenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.WiesenabschnittsgruppenToolStripMenuItem.Text = "Wiesenabschnittsgruppen"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(251, 6)
        '
        'PersonenTaetigkeitenToolStripMenuItem
        '
        Me.PersonenTaetigkeitenToolStripMenuItem.Name = "PersonenTaetigkeitenToolStripMenuItem"
        Me.PersonenTaetigkeitenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.PersonenTaetigkeitenToolStripMenuItem.Text = "Personen / Tätigkeiten"
        '
        'MaschienenToolStripMenuItem
        '
        Me.MaschienenToolStripMenuItem.Name = "MaschienenToolStripMenuItem"
        Me.MaschienenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.MaschienenToolStripMenuItem.Text = "Maschinen"
        '
        'BeregnungsanlageToolStripMenuItem
        '
        Me.BeregnungsanlageToolStripMenuItem.Name = "BeregnungsanlageToolStripMenuItem"
        Me.BeregnungsanlageToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.BeregnungsanlageToolStripMenuItem.Text = "Beregnungsanlagen"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(251, 6)
        '
        'EinheitenToolStripMenuItem
        '
        Me.EinheitenToolStripMenuItem.Name = "EinheitenToolStripMenuItem"
        Me.EinheitenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.EinheitenToolStripMenuItem.Text = "Einheiten"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(251, 6)
        '
        'SpritzmittelToolStripMenuItem
        '
        Me.SpritzmittelToolStripMenuItem.Name = "SpritzmittelToolStripMenuItem"
        Me.SpritzmittelToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.SpritzmittelToolStripMenuItem.Text = "Spritzmittel"
        '
        'DuengerToolStripMenuItem
        '
        Me.DuengerToolStripMenuItem.Name = "DuengerToolStripMenuItem"
        Me.DuengerToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.DuengerToolStripMenuItem.Text = "Dünger"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(251, 6)
        '
        'MaterialToolStripMenuItem
        '
        Me.MaterialToolStripMenuItem.Name = "MaterialToolStripMenuItem"
        Me.MaterialToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.MaterialToolStripMenuItem.Text = "Material"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 58)
        '
        'tsBetriebsmappe
        '
        Me.tsBetriebsmappe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GlobalGapSpritzheftToolStripMenuItem, Me.ToolStripSeparator4, Me.ErnteBlühbeginnToolStripMenuItem, Me.AuszählungenDigitalesSpritzheftToolStripMenuItem, Me.ÖkologischeMassnahmenToolStripMenuItem, Me.ErntegängeToolStripMenuItem, Me.ToolStripSeparator12, Me.NeuanpflanzungRodungToolStripMenuItem, Me.QualifikationsnachweisToolStripMenuItem, Me.ToolStripSeparator18, Me.DüngeplanToolStripMenuItem, Me.WartungspläneToolStripMenuItem, Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem, Me.BewässerungDigitalToolStripMenuItem})
        Me.tsBetriebsmappe.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBetriebsmappe.Image = CType(resources.GetObject("tsBetriebsmappe.Image"), System.Drawing.Image)
        Me.tsBetriebsmappe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBetriebsmappe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBetriebsmappe.Name = "tsBetriebsmappe"
        Me.tsBetriebsmappe.Size = New System.Drawing.Size(118, 55)
        Me.tsBetriebsmappe.Text = "Betriebsmappe"
        Me.tsBetriebsmappe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'GlobalGapSpritzheftToolStripMenuItem
        '
        Me.GlobalGapSpritzheftToolStripMenuItem.Name = "GlobalGapSpritzheftToolStripMenuItem"
        Me.GlobalGapSpritzheftToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.GlobalGapSpritzheftToolStripMenuItem.Text = "GlobalGap-Spritzheft Drucken/Versenden"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(336, 6)
        '
        'ErnteBlühbeginnToolStripMenuItem
        '
        Me.ErnteBlühbeginnToolStripMenuItem.Name = "ErnteBlühbeginnToolStripMenuItem"
        Me.ErnteBlühbeginnToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.ErnteBlühbeginnToolStripMenuItem.Text = "Ernte-Blühbeginn"
        '
        'AuszählungenDigitalesSpritzheftToolStripMenuItem
        '
        Me.AuszählungenDigitalesSpritzheftToolStripMenuItem.Name = "AuszählungenDigitalesSpritzheftToolStripMenuItem"
        Me.AuszählungenDigitalesSpritzheftToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.AuszählungenDigitalesSpritzheftToolStripMenuItem.Text = "Auszählungen Schädlinge/Krankheiten"
        '
        'ÖkologischeMassnahmenToolStripMenuItem
        '
        Me.ÖkologischeMassnahmenToolStripMenuItem.Name = "ÖkologischeMassnahmenToolStripMenuItem"
        Me.ÖkologischeMassnahmenToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.ÖkologischeMassnahmenToolStripMenuItem.Text = "Ökologische Massnahmen"
        '
        'ErntegängeToolStripMenuItem
        '
        Me.ErntegängeToolStripMenuItem.Name = "ErntegängeToolStripMenuItem"
        Me.ErntegängeToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.ErntegängeToolStripMenuItem.Text = "Erntegänge"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(336, 6)
        '
        'NeuanpflanzungRodungToolStripMenuItem
        '
        Me.NeuanpflanzungRodungToolStripMenuItem.Name = "NeuanpflanzungRodungToolStripMenuItem"
        Me.NeuanpflanzungRodungToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.NeuanpflanzungRodungToolStripMenuItem.Text = "Neuanpflanzung-Rodung"
        '
        'QualifikationsnachweisToolStripMenuItem
        '
        Me.QualifikationsnachweisToolStripMenuItem.Name = "QualifikationsnachweisToolStripMenuItem"
        Me.QualifikationsnachweisToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.QualifikationsnachweisToolStripMenuItem.Text = "Qualifikationsnachweis"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(336, 6)
        '
        'DüngeplanToolStripMenuItem
        '
        Me.DüngeplanToolStripMenuItem.Name = "DüngeplanToolStripMenuItem"
        Me.DüngeplanToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.DüngeplanToolStripMenuItem.Text = "Düngeplan"
        '
        'WartungspläneToolStripMenuItem
        '
        Me.WartungspläneToolStripMenuItem.Name = "WartungspläneToolStripMenuItem"
        Me.WartungspläneToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.WartungspläneToolStripMenuItem.Text = "Wartungspläne"
        '
        'BewässerungsUndNiederschlagsmengenToolStripMenuItem
        '
        Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem.Name = "BewässerungsUndNiederschlagsmengenToolStripMenuItem"
        Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem.Text = "Bewässerung/Niederschlag Alt"
        Me.BewässerungsUndNiederschlagsmengenToolStripMenuItem.Visible = False
        '
        'BewässerungDigitalToolStripMenuItem
        '
        Me.BewässerungDigitalToolStripMenuItem.Name = "BewässerungDigitalToolStripMenuItem"
        Me.BewässerungDigitalToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.BewässerungDigitalToolStripMenuItem.Text = "Bewässerung Digital"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 58)
        '
        'tsKosten
        '
        Me.tsKosten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KostenToolStripMenuItem, Me.ErlöseToolStripMenuItem})
        Me.tsKosten.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsKosten.Image = CType(resources.GetObject("tsKosten.Image"), System.Drawing.Image)
        Me.tsKosten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsKosten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsKosten.Name = "tsKosten"
        Me.tsKosten.Size = New System.Drawing.Size(110, 55)
        Me.tsKosten.Text = "Kosten/Erlöse"
        Me.tsKosten.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'KostenToolStripMenuItem
        '
        Me.KostenToolStripMenuItem.Name = "KostenToolStripMenuItem"
        Me.KostenToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.KostenToolStripMenuItem.Text = "Kosten"
        '
        'ErlöseToolStripMenuItem
        '
        Me.ErlöseToolStripMenuItem.Name = "ErlöseToolStripMenuItem"
        Me.ErlöseToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ErlöseToolStripMenuItem.Text = "Erlöse"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 58)
        '
        'tsLagerverwaltung
        '
        Me.tsLagerverwaltung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LagerToolStripMenuItem, Me.MateriallagerToolStripMenuItem, Me.ToolStripSeparator15, Me.WareneinkaufToolStripMenuItem})
        Me.tsLagerverwaltung.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsLagerverwaltung.Image = CType(resources.GetObject("tsLagerverwaltung.Image"), System.Drawing.Image)
        Me.tsLagerverwaltung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsLagerverwaltung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsLagerverwaltung.Name = "tsLagerverwaltung"
        Me.tsLagerverwaltung.Size = New System.Drawing.Size(152, 55)
        Me.tsLagerverwaltung.Text = "Lager/Wareneinkauf"
        Me.tsLagerverwaltung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'LagerToolStripMenuItem
        '
        Me.LagerToolStripMenuItem.Name = "LagerToolStripMenuItem"
        Me.LagerToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.LagerToolStripMenuItem.Text = "Lager"
        '
        'MateriallagerToolStripMenuItem
        '
        Me.MateriallagerToolStripMenuItem.Name = "MateriallagerToolStripMenuItem"
        Me.MateriallagerToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.MateriallagerToolStripMenuItem.Text = "Materiallager"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(162, 6)
        '
        'WareneinkaufToolStripMenuItem
        '
        Me.WareneinkaufToolStripMenuItem.Name = "WareneinkaufToolStripMenuItem"
        Me.WareneinkaufToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.WareneinkaufToolStripMenuItem.Text = "Wareneinkauf"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 58)
        '
        'tsTools
        '
        Me.tsTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgrammaktivierungToolStripMenuItem, Me.ImportToolStripMenuItem, Me.EndabrechnungToolStripMenuItem, Me.BuchungsvorlagenVerwendenToolStripMenuItem, Me.KalenderToolStripMenuItem, Me.DatenbankenToolStripMenuItem, Me.DatenbankupdateToolStripMenuItem, Me.EinstellungenToolStripMenuItem, Me.DatenbankUploadFürKontrolleToolStripMenuItem, Me.DatenbankDownloadNachKontrolleToolStripMenuItem})
        Me.tsTools.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTools.Image = CType(resources.GetObject("tsTools.Image"), System.Drawing.Image)
        Me.tsTools.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsTools.Name = "tsTools"
        Me.tsTools.Size = New System.Drawing.Size(56, 55)
        Me.tsTools.Text = "Tools"
        Me.tsTools.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ProgrammaktivierungToolStripMenuItem
        '
        Me.ProgrammaktivierungToolStripMenuItem.Name = "ProgrammaktivierungToolStripMenuItem"
        Me.ProgrammaktivierungToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.ProgrammaktivierungToolStripMenuItem.Text = "Programmaktivierung/Bestellung"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.ImportToolStripMenuItem.Text = "Import/Export"
        '
        'EndabrechnungToolStripMenuItem
        '
        Me.EndabrechnungToolStripMenuItem.Name = "EndabrechnungToolStripMenuItem"
        Me.EndabrechnungToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.EndabrechnungToolStripMenuItem.Text = "Endabrechnung einlesen"
        '
        'BuchungsvorlagenVerwendenToolStripMenuItem
        '
        Me.BuchungsvorlagenVerwendenToolStripMenuItem.Name = "BuchungsvorlagenVerwendenToolStripMenuItem"
        Me.BuchungsvorlagenVerwendenToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.BuchungsvorlagenVerwendenToolStripMenuItem.Text = "Buchungsvorlagen verwenden"
        '
        'KalenderToolStripMenuItem
        '
        Me.KalenderToolStripMenuItem.Name = "KalenderToolStripMenuItem"
        Me.KalenderToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.KalenderToolStripMenuItem.Text = "Kalender"
        '
        'DatenbankenToolStripMenuItem
        '
        Me.DatenbankenToolStripMenuItem.Name = "DatenbankenToolStripMenuItem"
        Me.DatenbankenToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.DatenbankenToolStripMenuItem.Text = "Multi-Datenbanken Verwaltung"
        '
        'DatenbankupdateToolStripMenuItem
        '
        Me.DatenbankupdateToolStripMenuItem.Name = "DatenbankupdateToolStripMenuItem"
        Me.DatenbankupdateToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.DatenbankupdateToolStripMenuItem.Text = "Datenbankupdate"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'DatenbankUploadFürKontrolleToolStripMenuItem
        '
        Me.DatenbankUploadFürKontrolleToolStripMenuItem.Name = "DatenbankUploadFürKontrolleToolStripMenuItem"
        Me.DatenbankUploadFürKontrolleToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.DatenbankUploadFürKontrolleToolStripMenuItem.Text = "Datenbank Upload für Kontrolle"
        Me.DatenbankUploadFürKontrolleToolStripMenuItem.Visible = False
        '
        'DatenbankDownloadNachKontrolleToolStripMenuItem
        '
        Me.DatenbankDownloadNachKontrolleToolStripMenuItem.Name = "DatenbankDownloadNachKontrolleToolStripMenuItem"
        Me.DatenbankDownloadNachKontrolleToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.DatenbankDownloadNachKontrolleToolStripMenuItem.Text = "Datenbank Download nach Kontrolle"
        Me.DatenbankDownloadNachKontrolleToolStripMenuItem.Visible = False
        '
        'tsright
        '
        Me.tsright.Dock = System.Windows.Forms.DockStyle.Right
        Me.tsright.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsright.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsright.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupdatekontrolle, Me.menuSepUpdates, Me.mnuDatensicherung, Me.mnuSepBackup, Me.mnuDownload, Me.ToolStripSeparator11, Me.mnuFernwartung, Me.mnuSepKalender, Me.mnuBuchungPFL, Me.mnuSepPFL, Me.mnuBuchungHerbizid, Me.mnuSepHerbizid, Me.mnnBuchungDuengen, Me.mnuSepDuengen, Me.mnuNewEntry, Me.mnuSepBuchung, Me.mnuKatasterdaten, Me.mnuSepFernwartung, Me.mnuDuenger, Me.mnuSepKataster, Me.ToolStripButton1, Me.ToolStripSeparator20, Me.mnuGlobalGapDruck})
        Me.tsright.Location = New System.Drawing.Point(1030, 58)
        Me.tsright.Name = "tsright"
        Me.tsright.Size = New System.Drawing.Size(104, 766)
        Me.tsright.TabIndex = 11
        Me.tsright.Text = "ToolStrip1"
        '
        'mnupdatekontrolle
        '
        Me.mnupdatekontrolle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnupdatekontrolle.Image = CType(resources.GetObject("mnupdatekontrolle.Image"), System.Drawing.Image)
        Me.mnupdatekontrolle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnupdatekontrolle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnupdatekontrolle.Name = "mnupdatekontrolle"
        Me.mnupdatekontrolle.Size = New System.Drawing.Size(101, 50)
        Me.mnupdatekontrolle.Text = "Dalnerio Update"
        Me.mnupdatekontrolle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'menuSepUpdates
        '
        Me.menuSepUpdates.Name = "menuSepUpdates"
        Me.menuSepUpdates.Size = New System.Drawing.Size(101, 6)
        '
        'mnuDatensicherung
        '
        Me.mnuDatensicherung.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDatensicherung.Image = CType(resources.GetObject("mnuDatensicherung.Image"), System.Drawing.Image)
        Me.mnuDatensicherung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuDatensicherung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDatensicherung.Name = "mnuDatensicherung"
        Me.mnuDatensicherung.Size = New System.Drawing.Size(101, 60)
        Me.mnuDatensicherung.Text = "Sicherung"
        Me.mnuDatensicherung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepBackup
        '
        Me.mnuSepBackup.Name = "mnuSepBackup"
        Me.mnuSepBackup.Size = New System.Drawing.Size(101, 6)
        '
        'mnuDownload
        '
        Me.mnuDownload.Image = CType(resources.GetObject("mnuDownload.Image"), System.Drawing.Image)
        Me.mnuDownload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDownload.Name = "mnuDownload"
        Me.mnuDownload.Size = New System.Drawing.Size(101, 63)
        Me.mnuDownload.Text = "Wiederherstellen"
        Me.mnuDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.mnuDownload.ToolTipText = "Download Datenbank"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(101, 6)
        '
        'mnuFernwartung
        '
        Me.mnuFernwartung.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuFernwartung.Image = CType(resources.GetObject("mnuFernwartung.Image"), System.Drawing.Image)
        Me.mnuFernwartung.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuFernwartung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFernwartung.Name = "mnuFernwartung"
        Me.mnuFernwartung.Size = New System.Drawing.Size(101, 50)
        Me.mnuFernwartung.Text = "Fernwartung"
        Me.mnuFernwartung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepKalender
        '
        Me.mnuSepKalender.Name = "mnuSepKalender"
        Me.mnuSepKalender.Size = New System.Drawing.Size(101, 6)
        '
        'mnuBuchungPFL
        '
        Me.mnuBuchungPFL.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuBuchungPFL.Image = CType(resources.GetObject("mnuBuchungPFL.Image"), System.Drawing.Image)
        Me.mnuBuchungPFL.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuBuchungPFL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuBuchungPFL.Name = "mnuBuchungPFL"
        Me.mnuBuchungPFL.Size = New System.Drawing.Size(101, 50)
        Me.mnuBuchungPFL.Text = "PFL."
        Me.mnuBuchungPFL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepPFL
        '
        Me.mnuSepPFL.Name = "mnuSepPFL"
        Me.mnuSepPFL.Size = New System.Drawing.Size(101, 6)
        '
        'mnuBuchungHerbizid
        '
        Me.mnuBuchungHerbizid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuBuchungHerbizid.Image = CType(resources.GetObject("mnuBuchungHerbizid.Image"), System.Drawing.Image)
        Me.mnuBuchungHerbizid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuBuchungHerbizid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuBuchungHerbizid.Name = "mnuBuchungHerbizid"
        Me.mnuBuchungHerbizid.Size = New System.Drawing.Size(101, 52)
        Me.mnuBuchungHerbizid.Text = "Herbizid"
        Me.mnuBuchungHerbizid.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepHerbizid
        '
        Me.mnuSepHerbizid.Name = "mnuSepHerbizid"
        Me.mnuSepHerbizid.Size = New System.Drawing.Size(101, 6)
        '
        'mnnBuchungDuengen
        '
        Me.mnnBuchungDuengen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnnBuchungDuengen.Image = CType(resources.GetObject("mnnBuchungDuengen.Image"), System.Drawing.Image)
        Me.mnnBuchungDuengen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnnBuchungDuengen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnnBuchungDuengen.Name = "mnnBuchungDuengen"
        Me.mnnBuchungDuengen.Size = New System.Drawing.Size(101, 52)
        Me.mnnBuchungDuengen.Text = "Düngen"
        Me.mnnBuchungDuengen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepDuengen
        '
        Me.mnuSepDuengen.Name = "mnuSepDuengen"
        Me.mnuSepDuengen.Size = New System.Drawing.Size(101, 6)
        '
        'mnuNewEntry
        '
        Me.mnuNewEntry.Image = CType(resources.GetObject("mnuNewEntry.Image"), System.Drawing.Image)
        Me.mnuNewEntry.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuNewEntry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNewEntry.Name = "mnuNewEntry"
        Me.mnuNewEntry.Size = New System.Drawing.Size(101, 50)
        Me.mnuNewEntry.Text = "Neue B."
        Me.mnuNewEntry.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.mnuNewEntry.Visible = False
        '
        'mnuSepBuchung
        '
        Me.mnuSepBuchung.Name = "mnuSepBuchung"
        Me.mnuSepBuchung.Size = New System.Drawing.Size(101, 6)
        Me.mnuSepBuchung.Visible = False
        '
        'mnuKatasterdaten
        '
        Me.mnuKatasterdaten.Image = CType(resources.GetObject("mnuKatasterdaten.Image"), System.Drawing.Image)
        Me.mnuKatasterdaten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuKatasterdaten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuKatasterdaten.Name = "mnuKatasterdaten"
        Me.mnuKatasterdaten.Size = New System.Drawing.Size(101, 50)
        Me.mnuKatasterdaten.Text = "Katasterdaten"
        Me.mnuKatasterdaten.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepFernwartung
        '
        Me.mnuSepFernwartung.Name = "mnuSepFernwartung"
        Me.mnuSepFernwartung.Size = New System.Drawing.Size(101, 6)
        '
        'mnuDuenger
        '
        Me.mnuDuenger.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDuenger.Image = CType(resources.GetObject("mnuDuenger.Image"), System.Drawing.Image)
        Me.mnuDuenger.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuDuenger.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDuenger.Name = "mnuDuenger"
        Me.mnuDuenger.Size = New System.Drawing.Size(101, 50)
        Me.mnuDuenger.Text = "Dünger"
        Me.mnuDuenger.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuSepKataster
        '
        Me.mnuSepKataster.Name = "mnuSepKataster"
        Me.mnuSepKataster.Size = New System.Drawing.Size(101, 6)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(101, 50)
        Me.ToolStripButton1.Text = "Mittel"
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(101, 6)
        '
        'mnuGlobalGapDruck
        '
        Me.mnuGlobalGapDruck.Image = CType(resources.GetObject("mnuGlobalGapDruck.Image"), System.Drawing.Image)
        Me.mnuGlobalGapDruck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuGlobalGapDruck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuGlobalGapDruck.Name = "mnuGlobalGapDruck"
        Me.mnuGlobalGapDruck.Size = New System.Drawing.Size(101, 50)
        Me.mnuGlobalGapDruck.Text = "Spritzheft"
        Me.mnuGlobalGapDruck.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mainTimer
        '
        Me.mainTimer.Interval = 600000
        '
        'notDalnerio
        '
        Me.notDalnerio.ContextMenuStrip = Me.conMain
        Me.notDalnerio.Icon = CType(resources.GetObject("notDalnerio.Icon"), System.Drawing.Icon)
        Me.notDalnerio.Text = "Dalnerio 2.0"
        Me.notDalnerio.Visible = True
        '
        'conMain
        '
        Me.conMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Dalnerio20UpdatekontrolleToolStripMenuItem, Me.Dalnerio20OnlinesicherungToolStripMenuItem, Me.Dalnerio20InfoToolStripMenuItem, Me.Dalnerio20BeendenToolStripMenuItem})
        Me.conMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.conMain.Name = "conMain"
        Me.conMain.Size = New System.Drawing.Size(231, 92)
        '
        'Dalnerio20UpdatekontrolleToolStripMenuItem
        '
        Me.Dalnerio20UpdatekontrolleToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dalnerio20UpdatekontrolleToolStripMenuItem.Name = "Dalnerio20UpdatekontrolleToolStripMenuItem"
        Me.Dalnerio20UpdatekontrolleToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Dalnerio20UpdatekontrolleToolStripMenuItem.Text = "Dalnerio 2.0 Updatekontrolle"
        '
        'Dalnerio20OnlinesicherungToolStripMenuItem
        '
        Me.Dalnerio20OnlinesicherungToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dalnerio20OnlinesicherungToolStripMenuItem.Name = "Dalnerio20OnlinesicherungToolStripMenuItem"
        Me.Dalnerio20OnlinesicherungToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Dalnerio20OnlinesicherungToolStripMenuItem.Text = "Dalnerio 2.0 Onlinesicherung"
        '
        'Dalnerio20InfoToolStripMenuItem
        '
        Me.Dalnerio20InfoToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Dalnerio20InfoToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dalnerio20InfoToolStripMenuItem.Name = "Dalnerio20InfoToolStripMenuItem"
        Me.Dalnerio20InfoToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Dalnerio20InfoToolStripMenuItem.Text = "Dalnerio 2.0 Info"
        '
        'Dalnerio20BeendenToolStripMenuItem
        '
        Me.Dalnerio20BeendenToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Dalnerio20BeendenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dalnerio20BeendenToolStripMenuItem.Name = "Dalnerio20BeendenToolStripMenuItem"
        Me.Dalnerio20BeendenToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Dalnerio20BeendenToolStripMenuItem.Text = "Dalnerio 2.0 Beenden"
        '
        'openDB
        '
        Me.openDB.FileName = "dalnerio.mdb"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1134, 824)
        Me.Controls.Add(Me.tsright)
        Me.Controls.Add(Me.tsmenu)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.Text = "Dalnerio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tsmenu.ResumeLayout(False)
        Me.tsmenu.PerformLayout()
        Me.tsright.ResumeLayout(False)
        Me.tsright.PerformLayout()
        Me.conMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
