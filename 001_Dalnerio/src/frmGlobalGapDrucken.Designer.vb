Partial Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGlobalGapDrucken))
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.LLSpritz = New evrilix.ListLabel13.ListLabel()
        Me.grpSpritzheft = New System.Windows.Forms.GroupBox()
        Me.radErntegaenge = New System.Windows.Forms.RadioButton()
        Me.cmdDesign_Deckblattzusatz = New System.Windows.Forms.Button()
        Me.radDispenser = New System.Windows.Forms.RadioButton()
        Me.radErnteBluehbeginn = New System.Windows.Forms.RadioButton()
        Me.radOeko = New System.Windows.Forms.RadioButton()
        Me.radKrankheiten = New System.Windows.Forms.RadioButton()
        Me.radDuenger = New System.Windows.Forms.RadioButton()
        Me.radHerbizid = New System.Windows.Forms.RadioButton()
        Me.radPfl = New System.Windows.Forms.RadioButton()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdDesignDetail = New System.Windows.Forms.Button()
        Me.cmdDesign_Deckblatt = New System.Windows.Forms.Button()
        Me.lblBindestrich = New System.Windows.Forms.Label()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.dtFilterVon = New System.Windows.Forms.DateTimePicker()
        Me.cmdGetMassnahmen = New System.Windows.Forms.Button()
        Me.chk1Konz = New System.Windows.Forms.CheckBox()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.cmdPreviewBetrieb = New System.Windows.Forms.Button()
        Me.cmdOnlineSend = New System.Windows.Forms.Button()
        Me.cmdPreviewDetail = New System.Windows.Forms.Button()
        Me.grdSorten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdDelMark = New System.Windows.Forms.Button()
        Me.cmdOnlineDelete = New System.Windows.Forms.Button()
        Me.cmdDelMarkWiesen = New System.Windows.Forms.Button()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdAutologin = New System.Windows.Forms.Button()
        Me.cmdGetKontrolldatum = New System.Windows.Forms.Button()
        Me.cmdKontrolldatumSenden = New System.Windows.Forms.Button()
        Me.dtLoeschdatum = New System.Windows.Forms.DateTimePicker()
        Me.progbarGlobalgapSenden = New System.Windows.Forms.ProgressBar()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdPreviewKarenz = New System.Windows.Forms.Button()
        Me.cmdDesignKarenz = New System.Windows.Forms.Button()
        Me.cmdPreviewWirkstoffe = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoff = New System.Windows.Forms.Button()
        Me.cmdPreviewWirkstoffgruppe = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoffgruppe = New System.Windows.Forms.Button()
        Me.grdDigitalesSpritzheft = New System.Windows.Forms.GroupBox()
        Me.chkNichtLoeschen = New System.Windows.Forms.CheckBox()
        Me.grpAbgabeZeitpunkt = New System.Windows.Forms.GroupBox()
        Me.lblersteabgabe = New System.Windows.Forms.Label()
        Me.dtErsteAbgabe = New System.Windows.Forms.DateTimePicker()
        Me.lblAbgabeTyp = New System.Windows.Forms.Label()
        Me.cboAbgabetyp = New System.Windows.Forms.ComboBox()
        Me.chkNachreichung = New System.Windows.Forms.CheckBox()
        Me.radZweiteabgabe = New System.Windows.Forms.RadioButton()
        Me.radErsteabgabe = New System.Windows.Forms.RadioButton()
        Me.lblLoeschdatum = New System.Windows.Forms.Label()
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit = New System.Windows.Forms.Button()
        Me.dtkontrolldatum = New System.Windows.Forms.DateTimePicker()
        Me.lblKontrolldatum = New System.Windows.Forms.Label()
        Me.cmdNichtDurchGefuehrt = New System.Windows.Forms.Button()
        Me.chkSendAlles = New System.Windows.Forms.CheckBox()
        Me.cmdErnteBluehOpen = New System.Windows.Forms.Button()
        Me.cmdDesignMaxDosisHerbizid = New System.Windows.Forms.Button()
        Me.cmdDesignMaxDosisAnwendung = New System.Windows.Forms.Button()
        Me.cmdDesignNaehrstoffe = New System.Windows.Forms.Button()
        Me.cmdDesignMaxDosis = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoffgruppenMenge = New System.Windows.Forms.Button()
        Me.cmdDesignMaxDosisMittelBruehe = New System.Windows.Forms.Button()
        Me.cmdAnzeigeNaehrstoffe = New System.Windows.Forms.Button()
        Me.cmdAllesAktivieren = New System.Windows.Forms.Button()
        Me.cmdShowAllWiesen = New System.Windows.Forms.Button()
        Me.chkErntebeginn = New System.Windows.Forms.CheckBox()
        Me.cmdMaxdosis = New System.Windows.Forms.Button()
        Me.chkAusdruckSortierung = New System.Windows.Forms.CheckBox()
        Me.cmdEmEt = New System.Windows.Forms.Button()
        Me.cmdDesignEmet = New System.Windows.Forms.Button()
        Me.chkGap = New System.Windows.Forms.CheckBox()
        Me.cmdPreviewDuenger = New System.Windows.Forms.Button()
        Me.cmdSession = New System.Windows.Forms.Button()
        Me.rchAnzeige = New System.Windows.Forms.RichTextBox()
        Me.lblZeitraum = New System.Windows.Forms.Label()
        Me.cmdWiesenabAnzeigen = New System.Windows.Forms.Button()
        Me.cmdPreviewZusatz = New System.Windows.Forms.Button()
        Me.cmdPreviewWirk = New System.Windows.Forms.Button()
        Me.cmdStundenzaehlung = New System.Windows.Forms.Button()
        Me.chkauszaehlungnicht = New System.Windows.Forms.CheckBox()
        Me.chkoekonicht = New System.Windows.Forms.CheckBox()
        Me.cmdMaxDosisMittelBruehe = New System.Windows.Forms.Button()
        Me.cmdEinsatzWirkstoffe = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoffeinsatz = New System.Windows.Forms.Button()
        Me.cmdAnzahlwirkstoffeinsätze = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoffeinsaetze = New System.Windows.Forms.Button()
        Me.chkKontrollGap = New System.Windows.Forms.CheckBox()
        Me.chkDruckKonz = New System.Windows.Forms.CheckBox()
        Me.cmdVorkontrolle = New System.Windows.Forms.Button()
        Me.conAnpassungBuchung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.WitterungAnpassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AustauschMaschinenInBuchungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnpassenRefFlächeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAnzahlWirkstoffgruppeneinsaetze = New System.Windows.Forms.Button()
        Me.cmdDesignWirkstoffgruppeneinsaetze = New System.Windows.Forms.Button()
        Me.cmdEinsatzHerbizide = New System.Windows.Forms.Button()
        Me.cmdDesignEinsatzHerbizide = New System.Windows.Forms.Button()
        Me.cmdEinsatzWirkstoffgruppen = New System.Windows.Forms.Button()
        Me.cmdDesignMittelzulassung = New System.Windows.Forms.Button()
        Me.cmdEthrel = New System.Windows.Forms.Button()
        Me.cmdDesignEthrel = New System.Windows.Forms.Button()
        Me.cmdSterol = New System.Windows.Forms.Button()
        Me.cmdDesignSterol = New System.Windows.Forms.Button()
        Me.cboMittelWirkstoffAnzeige = New System.Windows.Forms.ComboBox()
        Me.lblMittelWirkstoffAnzeige = New System.Windows.Forms.Label()
        Me.chkTestsystemVOG = New System.Windows.Forms.CheckBox()
        Me.chkJsonImport = New System.Windows.Forms.CheckBox()
        Me.cmdWarmup = New System.Windows.Forms.Button()
        Me.chkveg = New System.Windows.Forms.CheckBox()
        Me.cmdGetAbgabe = New System.Windows.Forms.Button()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSpritzheft.SuspendLayout()
        CType(Me.grdSorten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.grdDigitalesSpritzheft.SuspendLayout()
        Me.grpAbgabeZeitpunkt.SuspendLayout()
        Me.conAnpassungBuchung.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdWiesen
        '
        Me.grdWiesen.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(12, 75)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesen.Size = New System.Drawing.Size(272, 314)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 100
        Me.grdWiesen.TabStop = False
        Me.grdWiesen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(979, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(212, 40)
        Me.cmdExit.TabIndex = 118
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'LLSpritz
        '
        Me.LLSpritz.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLSpritz.PreviewControl = Nothing
        Me.LLSpritz.PreviewZoom = 150
        Me.LLSpritz.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'grpSpritzheft
        '
        Me.grpSpritzheft.Controls.Add(Me.radErntegaenge)
        Me.grpSpritzheft.Controls.Add(Me.cmdDesign_Deckblattzusatz)
        Me.grpSpritzheft.Controls.Add(Me.radDispenser)
        Me.grpSpritzheft.Controls.Add(Me.radErnteBluehbeginn)
        Me.grpSpritzheft.Controls.Add(Me.radOeko)
        Me.grpSpritzheft.Controls.Add(Me.radKrankheiten)
        Me.grpSpritzheft.Controls.Add(Me.radDuenger)
        Me.grpSpritzheft.Controls.Add(Me.radHerbizid)
        Me.grpSpritzheft.Controls.Add(Me.radPfl)
        Me.grpSpritzheft.Controls.Add(Me.cmdDesign)
        Me.grpSpritzheft.Controls.Add(Me.cmdDesignDetail)
        Me.grpSpritzheft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSpritzheft.Location = New System.Drawing.Point(568, 211)
        Me.grpSpritzheft.Name = "grpSpritzheft"
        Me.grpSpritzheft.Size = New System.Drawing.Size(268, 180)
        Me.grpSpritzheft.TabIndex = 119
        Me.grpSpritzheft.TabStop = False
        Me.grpSpritzheft.Text = "Druckauswahl:"
        '
        'radErntegaenge
        '
        Me.radErntegaenge.AutoSize = True
        Me.radErntegaenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radErntegaenge.Location = New System.Drawing.Point(8, 156)
        Me.radErntegaenge.Name = "radErntegaenge"
        Me.radErntegaenge.Size = New System.Drawing.Size(99, 19)
        Me.radErntegaenge.TabIndex = 288
        Me.radErntegaenge.TabStop = True
        Me.radErntegaenge.Text = "Erntegänge"
        Me.radErntegaenge.UseVisualStyleBackColor = True
        '
        'cmdDesign_Deckblattzusatz
        '
        Me.cmdDesign_Deckblattzusatz.Location = New System.Drawing.Point(172, 130)
        Me.cmdDesign_Deckblattzusatz.Name = "cmdDesign_Deckblattzusatz"
        Me.cmdDesign_Deckblattzusatz.Size = New System.Drawing.Size(90, 23)
        Me.cmdDesign_Deckblattzusatz.TabIndex = 287
        Me.cmdDesign_Deckblattzusatz.Text = "Design_Z"
        Me.cmdDesign_Deckblattzusatz.UseVisualStyleBackColor = True
        Me.cmdDesign_Deckblattzusatz.Visible = False
        '
        'radDispenser
        '
        Me.radDispenser.AutoSize = True
        Me.radDispenser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radDispenser.Location = New System.Drawing.Point(8, 134)
        Me.radDispenser.Name = "radDispenser"
        Me.radDispenser.Size = New System.Drawing.Size(90, 19)
        Me.radDispenser.TabIndex = 286
        Me.radDispenser.TabStop = True
        Me.radDispenser.Text = "Dispenser"
        Me.radDispenser.UseVisualStyleBackColor = True
        '
        'radErnteBluehbeginn
        '
        Me.radErnteBluehbeginn.AutoSize = True
        Me.radErnteBluehbeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radErnteBluehbeginn.Location = New System.Drawing.Point(130, 156)
        Me.radErnteBluehbeginn.Name = "radErnteBluehbeginn"
        Me.radErnteBluehbeginn.Size = New System.Drawing.Size(136, 19)
        Me.radErnteBluehbeginn.TabIndex = 285
        Me.radErnteBluehbeginn.TabStop = True
        Me.radErnteBluehbeginn.Text = "Ernte/Blühbeginn"
        Me.radErnteBluehbeginn.UseVisualStyleBackColor = True
        Me.radErnteBluehbeginn.Visible = False
        '
        'radOeko
        '
        Me.radOeko.AutoSize = True
        Me.radOeko.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOeko.Location = New System.Drawing.Point(8, 113)
        Me.radOeko.Name = "radOeko"
        Me.radOeko.Size = New System.Drawing.Size(245, 19)
        Me.radOeko.TabIndex = 284
        Me.radOeko.TabStop = True
        Me.radOeko.Text = "Ökologische/weitere Massnahmen"
        Me.radOeko.UseVisualStyleBackColor = True
        '
        'radKrankheiten
        '
        Me.radKrankheiten.AutoSize = True
        Me.radKrankheiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radKrankheiten.Location = New System.Drawing.Point(8, 90)
        Me.radKrankheiten.Name = "radKrankheiten"
        Me.radKrankheiten.Size = New System.Drawing.Size(243, 19)
        Me.radKrankheiten.TabIndex = 3
        Me.radKrankheiten.TabStop = True
        Me.radKrankheiten.Text = "Schädlinge/Krankheiten/Nützlinge"
        Me.radKrankheiten.UseVisualStyleBackColor = True
        '
        'radDuenger
        '
        Me.radDuenger.AutoSize = True
        Me.radDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radDuenger.Location = New System.Drawing.Point(8, 67)
        Me.radDuenger.Name = "radDuenger"
        Me.radDuenger.Size = New System.Drawing.Size(99, 19)
        Me.radDuenger.TabIndex = 2
        Me.radDuenger.TabStop = True
        Me.radDuenger.Text = "Düngungen"
        Me.radDuenger.UseVisualStyleBackColor = True
        '
        'radHerbizid
        '
        Me.radHerbizid.AutoSize = True
        Me.radHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radHerbizid.Location = New System.Drawing.Point(8, 44)
        Me.radHerbizid.Name = "radHerbizid"
        Me.radHerbizid.Size = New System.Drawing.Size(79, 19)
        Me.radHerbizid.TabIndex = 1
        Me.radHerbizid.TabStop = True
        Me.radHerbizid.Text = "Herbizid"
        Me.radHerbizid.UseVisualStyleBackColor = True
        '
        'radPfl
        '
        Me.radPfl.AutoSize = True
        Me.radPfl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radPfl.Location = New System.Drawing.Point(8, 21)
        Me.radPfl.Name = "radPfl"
        Me.radPfl.Size = New System.Drawing.Size(258, 19)
        Me.radPfl.TabIndex = 0
        Me.radPfl.TabStop = True
        Me.radPfl.Text = "Pflanzensch./Blattdünger/Fertigation"
        Me.radPfl.UseVisualStyleBackColor = True
        '
        'cmdDesign
        '
        Me.cmdDesign.Location = New System.Drawing.Point(88, 40)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(72, 35)
        Me.cmdDesign.TabIndex = 127
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdDesignDetail
        '
        Me.cmdDesignDetail.Location = New System.Drawing.Point(164, 40)
        Me.cmdDesignDetail.Name = "cmdDesignDetail"
        Me.cmdDesignDetail.Size = New System.Drawing.Size(98, 35)
        Me.cmdDesignDetail.TabIndex = 138
        Me.cmdDesignDetail.Text = "DesignD"
        Me.cmdDesignDetail.UseVisualStyleBackColor = True
        Me.cmdDesignDetail.Visible = False
        '
        'cmdDesign_Deckblatt
        '
        Me.cmdDesign_Deckblatt.Location = New System.Drawing.Point(796, 125)
        Me.cmdDesign_Deckblatt.Name = "cmdDesign_Deckblatt"
        Me.cmdDesign_Deckblatt.Size = New System.Drawing.Size(38, 23)
        Me.cmdDesign_Deckblatt.TabIndex = 132
        Me.cmdDesign_Deckblatt.Text = "Design"
        Me.cmdDesign_Deckblatt.UseVisualStyleBackColor = True
        Me.cmdDesign_Deckblatt.Visible = False
        '
        'lblBindestrich
        '
        Me.lblBindestrich.AutoSize = True
        Me.lblBindestrich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBindestrich.Location = New System.Drawing.Point(828, 392)
        Me.lblBindestrich.Name = "lblBindestrich"
        Me.lblBindestrich.Size = New System.Drawing.Size(15, 20)
        Me.lblBindestrich.TabIndex = 283
        Me.lblBindestrich.Text = "-"
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(849, 392)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(87, 22)
        Me.dtFilterBis.TabIndex = 282
        '
        'dtFilterVon
        '
        Me.dtFilterVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterVon.Location = New System.Drawing.Point(732, 392)
        Me.dtFilterVon.Name = "dtFilterVon"
        Me.dtFilterVon.Size = New System.Drawing.Size(87, 22)
        Me.dtFilterVon.TabIndex = 281
        '
        'cmdGetMassnahmen
        '
        Me.cmdGetMassnahmen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetMassnahmen.Location = New System.Drawing.Point(12, 503)
        Me.cmdGetMassnahmen.Name = "cmdGetMassnahmen"
        Me.cmdGetMassnahmen.Size = New System.Drawing.Size(136, 39)
        Me.cmdGetMassnahmen.TabIndex = 285
        Me.cmdGetMassnahmen.Text = "Übersicht gesendete Massnahmen"
        Me.cmdGetMassnahmen.UseVisualStyleBackColor = True
        Me.cmdGetMassnahmen.Visible = False
        '
        'chk1Konz
        '
        Me.chk1Konz.AutoSize = True
        Me.chk1Konz.Checked = True
        Me.chk1Konz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk1Konz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk1Konz.Location = New System.Drawing.Point(6, 17)
        Me.chk1Konz.Name = "chk1Konz"
        Me.chk1Konz.Size = New System.Drawing.Size(285, 20)
        Me.chk1Konz.TabIndex = 285
        Me.chk1Konz.Text = "Wasserangabe (Brühe) 1x in Buchung"
        Me.chk1Konz.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(567, 75)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(268, 50)
        Me.cmdPreview.TabIndex = 1
        Me.cmdPreview.Text = "Vorschau/Drucken Betriebsheft"
        Me.cmdPreview.UseVisualStyleBackColor = False
        '
        'cboBetrieb
        '
        Me.cboBetrieb.DropDownWidth = 250
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(6, 16)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(247, 24)
        Me.cboBetrieb.TabIndex = 128
        '
        'cmdPreviewBetrieb
        '
        Me.cmdPreviewBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewBetrieb.Location = New System.Drawing.Point(568, 27)
        Me.cmdPreviewBetrieb.Name = "cmdPreviewBetrieb"
        Me.cmdPreviewBetrieb.Size = New System.Drawing.Size(268, 23)
        Me.cmdPreviewBetrieb.TabIndex = 131
        Me.cmdPreviewBetrieb.Text = "Vorschau/Drucken Deckblatt"
        Me.cmdPreviewBetrieb.UseVisualStyleBackColor = True
        '
        'cmdOnlineSend
        '
        Me.cmdOnlineSend.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdOnlineSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOnlineSend.Location = New System.Drawing.Point(194, 40)
        Me.cmdOnlineSend.Name = "cmdOnlineSend"
        Me.cmdOnlineSend.Size = New System.Drawing.Size(234, 63)
        Me.cmdOnlineSend.TabIndex = 133
        Me.cmdOnlineSend.Text = "2. Digitales Spritzheft senden"
        Me.cmdOnlineSend.UseVisualStyleBackColor = False
        '
        'cmdPreviewDetail
        '
        Me.cmdPreviewDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewDetail.Location = New System.Drawing.Point(836, 1)
        Me.cmdPreviewDetail.Name = "cmdPreviewDetail"
        Me.cmdPreviewDetail.Size = New System.Drawing.Size(136, 50)
        Me.cmdPreviewDetail.TabIndex = 136
        Me.cmdPreviewDetail.Text = "Vorschau/Drucken Detail Betriebsheft"
        Me.cmdPreviewDetail.UseVisualStyleBackColor = True
        Me.cmdPreviewDetail.Visible = False
        '
        'grdSorten
        '
        Me.grdSorten.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdSorten.ColumnInfo = resources.GetString("grdSorten.ColumnInfo")
        Me.grdSorten.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSorten.Location = New System.Drawing.Point(290, 41)
        Me.grdSorten.Name = "grdSorten"
        Me.grdSorten.Rows.Count = 1
        Me.grdSorten.Rows.DefaultSize = 19
        Me.grdSorten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdSorten.Size = New System.Drawing.Size(272, 228)
        Me.grdSorten.StyleInfo = resources.GetString("grdSorten.StyleInfo")
        Me.grdSorten.TabIndex = 139
        Me.grdSorten.TabStop = False
        Me.grdSorten.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'cmdDelMark
        '
        Me.cmdDelMark.Location = New System.Drawing.Point(311, 12)
        Me.cmdDelMark.Name = "cmdDelMark"
        Me.cmdDelMark.Size = New System.Drawing.Size(225, 23)
        Me.cmdDelMark.TabIndex = 140
        Me.cmdDelMark.Text = "Markierung löschen"
        Me.cmdDelMark.UseVisualStyleBackColor = True
        '
        'cmdOnlineDelete
        '
        Me.cmdOnlineDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOnlineDelete.Location = New System.Drawing.Point(238, 164)
        Me.cmdOnlineDelete.Name = "cmdOnlineDelete"
        Me.cmdOnlineDelete.Size = New System.Drawing.Size(190, 29)
        Me.cmdOnlineDelete.TabIndex = 141
        Me.cmdOnlineDelete.Text = "Digitales Spritzheft löschen"
        Me.cmdOnlineDelete.UseVisualStyleBackColor = True
        '
        'cmdDelMarkWiesen
        '
        Me.cmdDelMarkWiesen.Location = New System.Drawing.Point(132, 3)
        Me.cmdDelMarkWiesen.Name = "cmdDelMarkWiesen"
        Me.cmdDelMarkWiesen.Size = New System.Drawing.Size(120, 23)
        Me.cmdDelMarkWiesen.TabIndex = 142
        Me.cmdDelMarkWiesen.Text = "Markierung löschen"
        Me.cmdDelMarkWiesen.UseVisualStyleBackColor = True
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.cboBetrieb)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(567, 166)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(268, 46)
        Me.grpFilter.TabIndex = 143
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Betriebsauswahl/Wiesenfilter:"
        '
        'cmdAutologin
        '
        Me.cmdAutologin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutologin.Location = New System.Drawing.Point(581, 135)
        Me.cmdAutologin.Name = "cmdAutologin"
        Me.cmdAutologin.Size = New System.Drawing.Size(114, 56)
        Me.cmdAutologin.TabIndex = 285
        Me.cmdAutologin.Text = "Login Nutriweb"
        Me.cmdAutologin.UseVisualStyleBackColor = True
        '
        'cmdGetKontrolldatum
        '
        Me.cmdGetKontrolldatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetKontrolldatum.Location = New System.Drawing.Point(447, 135)
        Me.cmdGetKontrolldatum.Name = "cmdGetKontrolldatum"
        Me.cmdGetKontrolldatum.Size = New System.Drawing.Size(128, 56)
        Me.cmdGetKontrolldatum.TabIndex = 287
        Me.cmdGetKontrolldatum.Text = "Abholen Kontrolldatum"
        Me.cmdGetKontrolldatum.UseVisualStyleBackColor = True
        '
        'cmdKontrolldatumSenden
        '
        Me.cmdKontrolldatumSenden.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdKontrolldatumSenden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKontrolldatumSenden.Location = New System.Drawing.Point(581, 40)
        Me.cmdKontrolldatumSenden.Name = "cmdKontrolldatumSenden"
        Me.cmdKontrolldatumSenden.Size = New System.Drawing.Size(114, 63)
        Me.cmdKontrolldatumSenden.TabIndex = 286
        Me.cmdKontrolldatumSenden.Text = "3. Endabgabe Digitales Betriebsheft"
        Me.cmdKontrolldatumSenden.UseVisualStyleBackColor = False
        '
        'dtLoeschdatum
        '
        Me.dtLoeschdatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtLoeschdatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtLoeschdatum.Location = New System.Drawing.Point(136, 167)
        Me.dtLoeschdatum.Name = "dtLoeschdatum"
        Me.dtLoeschdatum.Size = New System.Drawing.Size(93, 22)
        Me.dtLoeschdatum.TabIndex = 284
        '
        'progbarGlobalgapSenden
        '
        Me.progbarGlobalgapSenden.Location = New System.Drawing.Point(12, 392)
        Me.progbarGlobalgapSenden.Name = "progbarGlobalgapSenden"
        Me.progbarGlobalgapSenden.Size = New System.Drawing.Size(550, 20)
        Me.progbarGlobalgapSenden.TabIndex = 144
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(12, 3)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(120, 23)
        Me.cmdSelectAll.TabIndex = 145
        Me.cmdSelectAll.Text = "Alles markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdPreviewKarenz
        '
        Me.cmdPreviewKarenz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewKarenz.Location = New System.Drawing.Point(836, 249)
        Me.cmdPreviewKarenz.Name = "cmdPreviewKarenz"
        Me.cmdPreviewKarenz.Size = New System.Drawing.Size(162, 24)
        Me.cmdPreviewKarenz.TabIndex = 146
        Me.cmdPreviewKarenz.Text = "Karenzzeit"
        Me.cmdPreviewKarenz.UseVisualStyleBackColor = True
        '
        'cmdDesignKarenz
        '
        Me.cmdDesignKarenz.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignKarenz.Location = New System.Drawing.Point(945, 499)
        Me.cmdDesignKarenz.Name = "cmdDesignKarenz"
        Me.cmdDesignKarenz.Size = New System.Drawing.Size(64, 21)
        Me.cmdDesignKarenz.TabIndex = 147
        Me.cmdDesignKarenz.Text = "DKarenz."
        Me.cmdDesignKarenz.UseVisualStyleBackColor = True
        Me.cmdDesignKarenz.Visible = False
        '
        'cmdPreviewWirkstoffe
        '
        Me.cmdPreviewWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewWirkstoffe.Location = New System.Drawing.Point(836, 272)
        Me.cmdPreviewWirkstoffe.Name = "cmdPreviewWirkstoffe"
        Me.cmdPreviewWirkstoffe.Size = New System.Drawing.Size(162, 24)
        Me.cmdPreviewWirkstoffe.TabIndex = 148
        Me.cmdPreviewWirkstoffe.Text = "Mittelzulassung"
        Me.cmdPreviewWirkstoffe.UseVisualStyleBackColor = True
        '
        'cmdDesignWirkstoff
        '
        Me.cmdDesignWirkstoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoff.Location = New System.Drawing.Point(698, 110)
        Me.cmdDesignWirkstoff.Name = "cmdDesignWirkstoff"
        Me.cmdDesignWirkstoff.Size = New System.Drawing.Size(57, 23)
        Me.cmdDesignWirkstoff.TabIndex = 149
        Me.cmdDesignWirkstoff.Text = "DWirk."
        Me.cmdDesignWirkstoff.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoff.Visible = False
        '
        'cmdPreviewWirkstoffgruppe
        '
        Me.cmdPreviewWirkstoffgruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewWirkstoffgruppe.Location = New System.Drawing.Point(836, 318)
        Me.cmdPreviewWirkstoffgruppe.Name = "cmdPreviewWirkstoffgruppe"
        Me.cmdPreviewWirkstoffgruppe.Size = New System.Drawing.Size(162, 24)
        Me.cmdPreviewWirkstoffgruppe.TabIndex = 150
        Me.cmdPreviewWirkstoffgruppe.Text = "Wirkstoffgrp. Einsaetze"
        Me.cmdPreviewWirkstoffgruppe.UseVisualStyleBackColor = True
        '
        'cmdDesignWirkstoffgruppe
        '
        Me.cmdDesignWirkstoffgruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffgruppe.Location = New System.Drawing.Point(698, 87)
        Me.cmdDesignWirkstoffgruppe.Name = "cmdDesignWirkstoffgruppe"
        Me.cmdDesignWirkstoffgruppe.Size = New System.Drawing.Size(57, 23)
        Me.cmdDesignWirkstoffgruppe.TabIndex = 151
        Me.cmdDesignWirkstoffgruppe.Text = "DWirkG."
        Me.cmdDesignWirkstoffgruppe.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffgruppe.Visible = False
        '
        'grdDigitalesSpritzheft
        '
        Me.grdDigitalesSpritzheft.Controls.Add(Me.chkNichtLoeschen)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.grpAbgabeZeitpunkt)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.lblLoeschdatum)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignWirkstoffeinsatzhaeufigkeit)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.dtkontrolldatum)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.lblKontrolldatum)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdNichtDurchGefuehrt)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.dtLoeschdatum)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.chkSendAlles)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdErnteBluehOpen)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignMaxDosisHerbizid)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdAutologin)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdOnlineSend)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignMaxDosisAnwendung)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.chk1Konz)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdGetKontrolldatum)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdKontrolldatumSenden)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdOnlineDelete)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignNaehrstoffe)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignMaxDosis)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignWirkstoffgruppe)
        Me.grdDigitalesSpritzheft.Controls.Add(Me.cmdDesignWirkstoff)
        Me.grdDigitalesSpritzheft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDigitalesSpritzheft.Location = New System.Drawing.Point(154, 411)
        Me.grdDigitalesSpritzheft.Name = "grdDigitalesSpritzheft"
        Me.grdDigitalesSpritzheft.Size = New System.Drawing.Size(782, 192)
        Me.grdDigitalesSpritzheft.TabIndex = 288
        Me.grdDigitalesSpritzheft.TabStop = False
        Me.grdDigitalesSpritzheft.Text = "Digitales Spritzheft"
        Me.grdDigitalesSpritzheft.Visible = False
        '
        'chkNichtLoeschen
        '
        Me.chkNichtLoeschen.AutoSize = True
        Me.chkNichtLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNichtLoeschen.Location = New System.Drawing.Point(447, 109)
        Me.chkNichtLoeschen.Name = "chkNichtLoeschen"
        Me.chkNichtLoeschen.Size = New System.Drawing.Size(223, 20)
        Me.chkNichtLoeschen.TabIndex = 305
        Me.chkNichtLoeschen.Text = "Kein automatisches Löschen"
        Me.chkNichtLoeschen.UseVisualStyleBackColor = True
        Me.chkNichtLoeschen.Visible = False
        '
        'grpAbgabeZeitpunkt
        '
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.lblersteabgabe)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.dtErsteAbgabe)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.lblAbgabeTyp)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.cboAbgabetyp)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.chkNachreichung)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.radZweiteabgabe)
        Me.grpAbgabeZeitpunkt.Controls.Add(Me.radErsteabgabe)
        Me.grpAbgabeZeitpunkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAbgabeZeitpunkt.Location = New System.Drawing.Point(6, 102)
        Me.grpAbgabeZeitpunkt.Name = "grpAbgabeZeitpunkt"
        Me.grpAbgabeZeitpunkt.Size = New System.Drawing.Size(422, 65)
        Me.grpAbgabeZeitpunkt.TabIndex = 304
        Me.grpAbgabeZeitpunkt.TabStop = False
        Me.grpAbgabeZeitpunkt.Text = "Abgabezeitpunkt:"
        '
        'lblersteabgabe
        '
        Me.lblersteabgabe.AutoSize = True
        Me.lblersteabgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblersteabgabe.Location = New System.Drawing.Point(6, 39)
        Me.lblersteabgabe.Name = "lblersteabgabe"
        Me.lblersteabgabe.Size = New System.Drawing.Size(103, 16)
        Me.lblersteabgabe.TabIndex = 342
        Me.lblersteabgabe.Text = "Vorh. Abgabe"
        Me.lblersteabgabe.Visible = False
        '
        'dtErsteAbgabe
        '
        Me.dtErsteAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtErsteAbgabe.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtErsteAbgabe.Location = New System.Drawing.Point(114, 38)
        Me.dtErsteAbgabe.Name = "dtErsteAbgabe"
        Me.dtErsteAbgabe.Size = New System.Drawing.Size(109, 23)
        Me.dtErsteAbgabe.TabIndex = 341
        Me.dtErsteAbgabe.Visible = False
        '
        'lblAbgabeTyp
        '
        Me.lblAbgabeTyp.AutoSize = True
        Me.lblAbgabeTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbgabeTyp.Location = New System.Drawing.Point(229, 40)
        Me.lblAbgabeTyp.Name = "lblAbgabeTyp"
        Me.lblAbgabeTyp.Size = New System.Drawing.Size(84, 16)
        Me.lblAbgabeTyp.TabIndex = 340
        Me.lblAbgabeTyp.Text = "Abgabetyp"
        '
        'cboAbgabetyp
        '
        Me.cboAbgabetyp.DropDownWidth = 250
        Me.cboAbgabetyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAbgabetyp.FormattingEnabled = True
        Me.cboAbgabetyp.Location = New System.Drawing.Point(316, 37)
        Me.cboAbgabetyp.Name = "cboAbgabetyp"
        Me.cboAbgabetyp.Size = New System.Drawing.Size(98, 24)
        Me.cboAbgabetyp.TabIndex = 129
        '
        'chkNachreichung
        '
        Me.chkNachreichung.AutoSize = True
        Me.chkNachreichung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNachreichung.Location = New System.Drawing.Point(6, 13)
        Me.chkNachreichung.Name = "chkNachreichung"
        Me.chkNachreichung.Size = New System.Drawing.Size(150, 20)
        Me.chkNachreichung.TabIndex = 311
        Me.chkNachreichung.Text = "Nachreichung GARVIVO"
        Me.chkNachreichung.UseVisualStyleBackColor = True
        '
        'radZweiteabgabe
        '
        Me.radZweiteabgabe.AutoSize = True
        Me.radZweiteabgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radZweiteabgabe.Location = New System.Drawing.Point(292, 12)
        Me.radZweiteabgabe.Name = "radZweiteabgabe"
        Me.radZweiteabgabe.Size = New System.Drawing.Size(124, 19)
        Me.radZweiteabgabe.TabIndex = 287
        Me.radZweiteabgabe.TabStop = True
        Me.radZweiteabgabe.Text = "weitere Abgabe"
        Me.radZweiteabgabe.UseVisualStyleBackColor = True
        '
        'radErsteabgabe
        '
        Me.radErsteabgabe.AutoSize = True
        Me.radErsteabgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radErsteabgabe.Location = New System.Drawing.Point(188, 12)
        Me.radErsteabgabe.Name = "radErsteabgabe"
        Me.radErsteabgabe.Size = New System.Drawing.Size(89, 19)
        Me.radErsteabgabe.TabIndex = 286
        Me.radErsteabgabe.TabStop = True
        Me.radErsteabgabe.Text = "1. Abgabe"
        Me.radErsteabgabe.UseVisualStyleBackColor = True
        '
        'lblLoeschdatum
        '
        Me.lblLoeschdatum.AutoSize = True
        Me.lblLoeschdatum.Location = New System.Drawing.Point(6, 170)
        Me.lblLoeschdatum.Name = "lblLoeschdatum"
        Me.lblLoeschdatum.Size = New System.Drawing.Size(117, 16)
        Me.lblLoeschdatum.TabIndex = 303
        Me.lblLoeschdatum.Text = "Löschdatum ab:"
        '
        'cmdDesignWirkstoffeinsatzhaeufigkeit
        '
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Location = New System.Drawing.Point(465, 14)
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Name = "cmdDesignWirkstoffeinsatzhaeufigkeit"
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Size = New System.Drawing.Size(36, 23)
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.TabIndex = 306
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Text = "DWE"
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffeinsatzhaeufigkeit.Visible = False
        '
        'dtkontrolldatum
        '
        Me.dtkontrolldatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtkontrolldatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtkontrolldatum.Location = New System.Drawing.Point(447, 67)
        Me.dtkontrolldatum.Name = "dtkontrolldatum"
        Me.dtkontrolldatum.Size = New System.Drawing.Size(128, 29)
        Me.dtkontrolldatum.TabIndex = 294
        '
        'lblKontrolldatum
        '
        Me.lblKontrolldatum.AutoSize = True
        Me.lblKontrolldatum.Location = New System.Drawing.Point(466, 48)
        Me.lblKontrolldatum.Name = "lblKontrolldatum"
        Me.lblKontrolldatum.Size = New System.Drawing.Size(109, 16)
        Me.lblKontrolldatum.TabIndex = 293
        Me.lblKontrolldatum.Text = "Abgabedatum:"
        '
        'cmdNichtDurchGefuehrt
        '
        Me.cmdNichtDurchGefuehrt.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNichtDurchGefuehrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNichtDurchGefuehrt.Location = New System.Drawing.Point(698, 137)
        Me.cmdNichtDurchGefuehrt.Name = "cmdNichtDurchGefuehrt"
        Me.cmdNichtDurchGefuehrt.Size = New System.Drawing.Size(78, 54)
        Me.cmdNichtDurchGefuehrt.TabIndex = 292
        Me.cmdNichtDurchGefuehrt.Text = "Keine Massnahme durchgeführt"
        Me.cmdNichtDurchGefuehrt.UseVisualStyleBackColor = False
        Me.cmdNichtDurchGefuehrt.Visible = False
        '
        'chkSendAlles
        '
        Me.chkSendAlles.AutoSize = True
        Me.chkSendAlles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendAlles.Location = New System.Drawing.Point(297, 17)
        Me.chkSendAlles.Name = "chkSendAlles"
        Me.chkSendAlles.Size = New System.Drawing.Size(127, 20)
        Me.chkSendAlles.TabIndex = 291
        Me.chkSendAlles.Text = "Alles schicken"
        Me.chkSendAlles.UseVisualStyleBackColor = True
        '
        'cmdErnteBluehOpen
        '
        Me.cmdErnteBluehOpen.BackColor = System.Drawing.Color.DarkOrange
        Me.cmdErnteBluehOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdErnteBluehOpen.Location = New System.Drawing.Point(5, 40)
        Me.cmdErnteBluehOpen.Name = "cmdErnteBluehOpen"
        Me.cmdErnteBluehOpen.Size = New System.Drawing.Size(183, 63)
        Me.cmdErnteBluehOpen.TabIndex = 288
        Me.cmdErnteBluehOpen.Text = "1. Blühbeginn-Ende/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ernteschätzung senden"
        Me.cmdErnteBluehOpen.UseVisualStyleBackColor = False
        '
        'cmdDesignMaxDosisHerbizid
        '
        Me.cmdDesignMaxDosisHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMaxDosisHerbizid.Location = New System.Drawing.Point(534, 14)
        Me.cmdDesignMaxDosisHerbizid.Name = "cmdDesignMaxDosisHerbizid"
        Me.cmdDesignMaxDosisHerbizid.Size = New System.Drawing.Size(36, 23)
        Me.cmdDesignMaxDosisHerbizid.TabIndex = 302
        Me.cmdDesignMaxDosisHerbizid.Text = "DMH"
        Me.cmdDesignMaxDosisHerbizid.UseVisualStyleBackColor = True
        Me.cmdDesignMaxDosisHerbizid.Visible = False
        '
        'cmdDesignMaxDosisAnwendung
        '
        Me.cmdDesignMaxDosisAnwendung.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMaxDosisAnwendung.Location = New System.Drawing.Point(571, 14)
        Me.cmdDesignMaxDosisAnwendung.Name = "cmdDesignMaxDosisAnwendung"
        Me.cmdDesignMaxDosisAnwendung.Size = New System.Drawing.Size(28, 23)
        Me.cmdDesignMaxDosisAnwendung.TabIndex = 300
        Me.cmdDesignMaxDosisAnwendung.Text = "DA"
        Me.cmdDesignMaxDosisAnwendung.UseVisualStyleBackColor = True
        Me.cmdDesignMaxDosisAnwendung.Visible = False
        '
        'cmdDesignNaehrstoffe
        '
        Me.cmdDesignNaehrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignNaehrstoffe.Location = New System.Drawing.Point(430, 14)
        Me.cmdDesignNaehrstoffe.Name = "cmdDesignNaehrstoffe"
        Me.cmdDesignNaehrstoffe.Size = New System.Drawing.Size(32, 23)
        Me.cmdDesignNaehrstoffe.TabIndex = 298
        Me.cmdDesignNaehrstoffe.Text = "DN"
        Me.cmdDesignNaehrstoffe.UseVisualStyleBackColor = True
        Me.cmdDesignNaehrstoffe.Visible = False
        '
        'cmdDesignMaxDosis
        '
        Me.cmdDesignMaxDosis.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMaxDosis.Location = New System.Drawing.Point(501, 14)
        Me.cmdDesignMaxDosis.Name = "cmdDesignMaxDosis"
        Me.cmdDesignMaxDosis.Size = New System.Drawing.Size(29, 23)
        Me.cmdDesignMaxDosis.TabIndex = 292
        Me.cmdDesignMaxDosis.Text = "DM"
        Me.cmdDesignMaxDosis.UseVisualStyleBackColor = True
        Me.cmdDesignMaxDosis.Visible = False
        '
        'cmdDesignWirkstoffgruppenMenge
        '
        Me.cmdDesignWirkstoffgruppenMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffgruppenMenge.Location = New System.Drawing.Point(1054, 521)
        Me.cmdDesignWirkstoffgruppenMenge.Name = "cmdDesignWirkstoffgruppenMenge"
        Me.cmdDesignWirkstoffgruppenMenge.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignWirkstoffgruppenMenge.TabIndex = 333
        Me.cmdDesignWirkstoffgruppenMenge.Text = "DWirkstoffgruppenMenge"
        Me.cmdDesignWirkstoffgruppenMenge.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffgruppenMenge.Visible = False
        '
        'cmdDesignMaxDosisMittelBruehe
        '
        Me.cmdDesignMaxDosisMittelBruehe.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMaxDosisMittelBruehe.Location = New System.Drawing.Point(1054, 466)
        Me.cmdDesignMaxDosisMittelBruehe.Name = "cmdDesignMaxDosisMittelBruehe"
        Me.cmdDesignMaxDosisMittelBruehe.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignMaxDosisMittelBruehe.TabIndex = 318
        Me.cmdDesignMaxDosisMittelBruehe.Text = "DMaxDosisMittelBrühe"
        Me.cmdDesignMaxDosisMittelBruehe.UseVisualStyleBackColor = True
        Me.cmdDesignMaxDosisMittelBruehe.Visible = False
        '
        'cmdAnzeigeNaehrstoffe
        '
        Me.cmdAnzeigeNaehrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnzeigeNaehrstoffe.Location = New System.Drawing.Point(836, 365)
        Me.cmdAnzeigeNaehrstoffe.Name = "cmdAnzeigeNaehrstoffe"
        Me.cmdAnzeigeNaehrstoffe.Size = New System.Drawing.Size(162, 24)
        Me.cmdAnzeigeNaehrstoffe.TabIndex = 308
        Me.cmdAnzeigeNaehrstoffe.Text = "Stickstoff" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdAnzeigeNaehrstoffe.UseVisualStyleBackColor = True
        '
        'cmdAllesAktivieren
        '
        Me.cmdAllesAktivieren.Location = New System.Drawing.Point(568, 1)
        Me.cmdAllesAktivieren.Name = "cmdAllesAktivieren"
        Me.cmdAllesAktivieren.Size = New System.Drawing.Size(268, 25)
        Me.cmdAllesAktivieren.TabIndex = 302
        Me.cmdAllesAktivieren.Text = "Alle Schaltflächen aktivieren"
        Me.cmdAllesAktivieren.UseVisualStyleBackColor = True
        '
        'cmdShowAllWiesen
        '
        Me.cmdShowAllWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAllWiesen.Location = New System.Drawing.Point(12, 28)
        Me.cmdShowAllWiesen.Name = "cmdShowAllWiesen"
        Me.cmdShowAllWiesen.Size = New System.Drawing.Size(272, 23)
        Me.cmdShowAllWiesen.TabIndex = 289
        Me.cmdShowAllWiesen.Text = "Alle Wiesen anzeigen"
        Me.cmdShowAllWiesen.UseVisualStyleBackColor = True
        '
        'chkErntebeginn
        '
        Me.chkErntebeginn.AutoSize = True
        Me.chkErntebeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkErntebeginn.Location = New System.Drawing.Point(567, 127)
        Me.chkErntebeginn.Name = "chkErntebeginn"
        Me.chkErntebeginn.Size = New System.Drawing.Size(217, 19)
        Me.chkErntebeginn.TabIndex = 290
        Me.chkErntebeginn.Text = "Erntebeginn nicht ausdrucken"
        Me.chkErntebeginn.UseVisualStyleBackColor = True
        '
        'cmdMaxdosis
        '
        Me.cmdMaxdosis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaxdosis.Location = New System.Drawing.Point(1020, 225)
        Me.cmdMaxdosis.Name = "cmdMaxdosis"
        Me.cmdMaxdosis.Size = New System.Drawing.Size(171, 24)
        Me.cmdMaxdosis.TabIndex = 291
        Me.cmdMaxdosis.Text = "Max Dosis ha"
        Me.cmdMaxdosis.UseVisualStyleBackColor = True
        '
        'chkAusdruckSortierung
        '
        Me.chkAusdruckSortierung.AutoSize = True
        Me.chkAusdruckSortierung.Checked = True
        Me.chkAusdruckSortierung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAusdruckSortierung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAusdruckSortierung.Location = New System.Drawing.Point(567, 148)
        Me.chkAusdruckSortierung.Name = "chkAusdruckSortierung"
        Me.chkAusdruckSortierung.Size = New System.Drawing.Size(256, 17)
        Me.chkAusdruckSortierung.TabIndex = 293
        Me.chkAusdruckSortierung.Text = "Ausdrucksortierung nach Wiesen/Sorten"
        Me.chkAusdruckSortierung.UseVisualStyleBackColor = True
        '
        'cmdEmEt
        '
        Me.cmdEmEt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEmEt.Location = New System.Drawing.Point(12, 420)
        Me.cmdEmEt.Name = "cmdEmEt"
        Me.cmdEmEt.Size = New System.Drawing.Size(136, 61)
        Me.cmdEmEt.TabIndex = 294
        Me.cmdEmEt.Text = "Erstmöglicher" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Erntetermin" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vorschau/Dru" &
    "ck"
        Me.cmdEmEt.UseVisualStyleBackColor = True
        '
        'cmdDesignEmet
        '
        Me.cmdDesignEmet.Location = New System.Drawing.Point(12, 481)
        Me.cmdDesignEmet.Name = "cmdDesignEmet"
        Me.cmdDesignEmet.Size = New System.Drawing.Size(66, 23)
        Me.cmdDesignEmet.TabIndex = 295
        Me.cmdDesignEmet.Text = "Design Ernte"
        Me.cmdDesignEmet.UseVisualStyleBackColor = True
        Me.cmdDesignEmet.Visible = False
        '
        'chkGap
        '
        Me.chkGap.AutoSize = True
        Me.chkGap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGap.Location = New System.Drawing.Point(258, 7)
        Me.chkGap.Name = "chkGap"
        Me.chkGap.Size = New System.Drawing.Size(49, 17)
        Me.chkGap.TabIndex = 296
        Me.chkGap.Text = "Gap"
        Me.chkGap.UseVisualStyleBackColor = True
        '
        'cmdPreviewDuenger
        '
        Me.cmdPreviewDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewDuenger.Location = New System.Drawing.Point(836, 341)
        Me.cmdPreviewDuenger.Name = "cmdPreviewDuenger"
        Me.cmdPreviewDuenger.Size = New System.Drawing.Size(162, 24)
        Me.cmdPreviewDuenger.TabIndex = 297
        Me.cmdPreviewDuenger.Text = "Nährstoffkontrolle"
        Me.cmdPreviewDuenger.UseVisualStyleBackColor = True
        '
        'cmdSession
        '
        Me.cmdSession.Location = New System.Drawing.Point(88, 481)
        Me.cmdSession.Name = "cmdSession"
        Me.cmdSession.Size = New System.Drawing.Size(60, 23)
        Me.cmdSession.TabIndex = 299
        Me.cmdSession.Text = "session"
        Me.cmdSession.UseVisualStyleBackColor = True
        Me.cmdSession.Visible = False
        '
        'rchAnzeige
        '
        Me.rchAnzeige.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rchAnzeige.Location = New System.Drawing.Point(12, 273)
        Me.rchAnzeige.Name = "rchAnzeige"
        Me.rchAnzeige.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rchAnzeige.Size = New System.Drawing.Size(550, 116)
        Me.rchAnzeige.TabIndex = 303
        Me.rchAnzeige.Text = ""
        Me.rchAnzeige.Visible = False
        '
        'lblZeitraum
        '
        Me.lblZeitraum.AutoSize = True
        Me.lblZeitraum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitraum.Location = New System.Drawing.Point(573, 394)
        Me.lblZeitraum.Name = "lblZeitraum"
        Me.lblZeitraum.Size = New System.Drawing.Size(155, 16)
        Me.lblZeitraum.TabIndex = 302
        Me.lblZeitraum.Text = "Druck/Sendezeitraum:"
        '
        'cmdWiesenabAnzeigen
        '
        Me.cmdWiesenabAnzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWiesenabAnzeigen.Location = New System.Drawing.Point(12, 51)
        Me.cmdWiesenabAnzeigen.Name = "cmdWiesenabAnzeigen"
        Me.cmdWiesenabAnzeigen.Size = New System.Drawing.Size(272, 23)
        Me.cmdWiesenabAnzeigen.TabIndex = 304
        Me.cmdWiesenabAnzeigen.Text = "Alle Neuanlagen anzeigen"
        Me.cmdWiesenabAnzeigen.UseVisualStyleBackColor = True
        '
        'cmdPreviewZusatz
        '
        Me.cmdPreviewZusatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewZusatz.Location = New System.Drawing.Point(568, 49)
        Me.cmdPreviewZusatz.Name = "cmdPreviewZusatz"
        Me.cmdPreviewZusatz.Size = New System.Drawing.Size(268, 23)
        Me.cmdPreviewZusatz.TabIndex = 305
        Me.cmdPreviewZusatz.Text = "Vorschau/Drucken Zusatzblatt"
        Me.cmdPreviewZusatz.UseVisualStyleBackColor = True
        '
        'cmdPreviewWirk
        '
        Me.cmdPreviewWirk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewWirk.Location = New System.Drawing.Point(836, 295)
        Me.cmdPreviewWirk.Name = "cmdPreviewWirk"
        Me.cmdPreviewWirk.Size = New System.Drawing.Size(162, 24)
        Me.cmdPreviewWirk.TabIndex = 307
        Me.cmdPreviewWirk.Text = "Wirkstoffe Zeiträume"
        Me.cmdPreviewWirk.UseVisualStyleBackColor = True
        '
        'cmdStundenzaehlung
        '
        Me.cmdStundenzaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStundenzaehlung.Location = New System.Drawing.Point(836, 225)
        Me.cmdStundenzaehlung.Name = "cmdStundenzaehlung"
        Me.cmdStundenzaehlung.Size = New System.Drawing.Size(162, 24)
        Me.cmdStundenzaehlung.TabIndex = 309
        Me.cmdStundenzaehlung.Text = "Zeit Auszählungen"
        Me.cmdStundenzaehlung.UseVisualStyleBackColor = True
        '
        'chkauszaehlungnicht
        '
        Me.chkauszaehlungnicht.AutoSize = True
        Me.chkauszaehlungnicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkauszaehlungnicht.Location = New System.Drawing.Point(12, 548)
        Me.chkauszaehlungnicht.Name = "chkauszaehlungnicht"
        Me.chkauszaehlungnicht.Size = New System.Drawing.Size(128, 20)
        Me.chkauszaehlungnicht.TabIndex = 306
        Me.chkauszaehlungnicht.Text = "Keine Auszähl."
        Me.chkauszaehlungnicht.UseVisualStyleBackColor = True
        Me.chkauszaehlungnicht.Visible = False
        '
        'chkoekonicht
        '
        Me.chkoekonicht.AutoSize = True
        Me.chkoekonicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkoekonicht.Location = New System.Drawing.Point(12, 574)
        Me.chkoekonicht.Name = "chkoekonicht"
        Me.chkoekonicht.Size = New System.Drawing.Size(147, 20)
        Me.chkoekonicht.TabIndex = 310
        Me.chkoekonicht.Text = "Keine Öko. Mass."
        Me.chkoekonicht.UseVisualStyleBackColor = True
        Me.chkoekonicht.Visible = False
        '
        'cmdMaxDosisMittelBruehe
        '
        Me.cmdMaxDosisMittelBruehe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaxDosisMittelBruehe.Location = New System.Drawing.Point(1020, 249)
        Me.cmdMaxDosisMittelBruehe.Name = "cmdMaxDosisMittelBruehe"
        Me.cmdMaxDosisMittelBruehe.Size = New System.Drawing.Size(171, 24)
        Me.cmdMaxDosisMittelBruehe.TabIndex = 317
        Me.cmdMaxDosisMittelBruehe.Text = "Max Dosis hl"
        Me.cmdMaxDosisMittelBruehe.UseVisualStyleBackColor = True
        '
        'cmdEinsatzWirkstoffe
        '
        Me.cmdEinsatzWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzWirkstoffe.Location = New System.Drawing.Point(1020, 272)
        Me.cmdEinsatzWirkstoffe.Name = "cmdEinsatzWirkstoffe"
        Me.cmdEinsatzWirkstoffe.Size = New System.Drawing.Size(171, 24)
        Me.cmdEinsatzWirkstoffe.TabIndex = 320
        Me.cmdEinsatzWirkstoffe.Text = "Wirk. Einsatz"
        Me.cmdEinsatzWirkstoffe.UseVisualStyleBackColor = True
        '
        'cmdDesignWirkstoffeinsatz
        '
        Me.cmdDesignWirkstoffeinsatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffeinsatz.Location = New System.Drawing.Point(945, 522)
        Me.cmdDesignWirkstoffeinsatz.Name = "cmdDesignWirkstoffeinsatz"
        Me.cmdDesignWirkstoffeinsatz.Size = New System.Drawing.Size(64, 21)
        Me.cmdDesignWirkstoffeinsatz.TabIndex = 321
        Me.cmdDesignWirkstoffeinsatz.Text = "Dwirkein."
        Me.cmdDesignWirkstoffeinsatz.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffeinsatz.Visible = False
        '
        'cmdAnzahlwirkstoffeinsätze
        '
        Me.cmdAnzahlwirkstoffeinsätze.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnzahlwirkstoffeinsätze.Location = New System.Drawing.Point(836, 180)
        Me.cmdAnzahlwirkstoffeinsätze.Name = "cmdAnzahlwirkstoffeinsätze"
        Me.cmdAnzahlwirkstoffeinsätze.Size = New System.Drawing.Size(212, 24)
        Me.cmdAnzahlwirkstoffeinsätze.TabIndex = 322
        Me.cmdAnzahlwirkstoffeinsätze.Text = "Anzahl Wirkstoffeinsätze"
        Me.cmdAnzahlwirkstoffeinsätze.UseVisualStyleBackColor = True
        '
        'cmdDesignWirkstoffeinsaetze
        '
        Me.cmdDesignWirkstoffeinsaetze.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffeinsaetze.Location = New System.Drawing.Point(945, 548)
        Me.cmdDesignWirkstoffeinsaetze.Name = "cmdDesignWirkstoffeinsaetze"
        Me.cmdDesignWirkstoffeinsaetze.Size = New System.Drawing.Size(64, 21)
        Me.cmdDesignWirkstoffeinsaetze.TabIndex = 323
        Me.cmdDesignWirkstoffeinsaetze.Text = "DAnzwirk."
        Me.cmdDesignWirkstoffeinsaetze.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffeinsaetze.Visible = False
        '
        'chkKontrollGap
        '
        Me.chkKontrollGap.AutoSize = True
        Me.chkKontrollGap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKontrollGap.Location = New System.Drawing.Point(842, 86)
        Me.chkKontrollGap.Name = "chkKontrollGap"
        Me.chkKontrollGap.Size = New System.Drawing.Size(164, 30)
        Me.chkKontrollGap.TabIndex = 325
        Me.chkKontrollGap.Text = "Nur bei GlobalGap" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Buchungen kontrollieren"
        Me.chkKontrollGap.UseVisualStyleBackColor = True
        '
        'chkDruckKonz
        '
        Me.chkDruckKonz.AutoSize = True
        Me.chkDruckKonz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDruckKonz.Location = New System.Drawing.Point(840, 51)
        Me.chkDruckKonz.Name = "chkDruckKonz"
        Me.chkDruckKonz.Size = New System.Drawing.Size(147, 30)
        Me.chkDruckKonz.TabIndex = 326
        Me.chkDruckKonz.Text = "Ausdruckberechnung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Konzentration 1 Fach"
        Me.chkDruckKonz.UseVisualStyleBackColor = True
        '
        'cmdVorkontrolle
        '
        Me.cmdVorkontrolle.ContextMenuStrip = Me.conAnpassungBuchung
        Me.cmdVorkontrolle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorkontrolle.Location = New System.Drawing.Point(836, 122)
        Me.cmdVorkontrolle.Name = "cmdVorkontrolle"
        Me.cmdVorkontrolle.Size = New System.Drawing.Size(355, 35)
        Me.cmdVorkontrolle.TabIndex = 327
        Me.cmdVorkontrolle.Text = "Vorkontrolle"
        Me.cmdVorkontrolle.UseVisualStyleBackColor = True
        '
        'conAnpassungBuchung
        '
        Me.conAnpassungBuchung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WitterungAnpassenToolStripMenuItem, Me.AustauschMaschinenInBuchungToolStripMenuItem, Me.AnpassenRefFlächeToolStripMenuItem, Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem, Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem, Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem})
        Me.conAnpassungBuchung.Name = "conAnpassungBuchung"
        Me.conAnpassungBuchung.Size = New System.Drawing.Size(795, 136)
        '
        'WitterungAnpassenToolStripMenuItem
        '
        Me.WitterungAnpassenToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.WitterungAnpassenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WitterungAnpassenToolStripMenuItem.Name = "WitterungAnpassenToolStripMenuItem"
        Me.WitterungAnpassenToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.WitterungAnpassenToolStripMenuItem.Text = "Witterungen in Buchung anpassen"
        '
        'AustauschMaschinenInBuchungToolStripMenuItem
        '
        Me.AustauschMaschinenInBuchungToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.AustauschMaschinenInBuchungToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AustauschMaschinenInBuchungToolStripMenuItem.Name = "AustauschMaschinenInBuchungToolStripMenuItem"
        Me.AustauschMaschinenInBuchungToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.AustauschMaschinenInBuchungToolStripMenuItem.Text = "Austausch Maschinen in Buchung (Standardwert vorher in Maschinen festlegen)"
        '
        'AnpassenRefFlächeToolStripMenuItem
        '
        Me.AnpassenRefFlächeToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.AnpassenRefFlächeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnpassenRefFlächeToolStripMenuItem.Name = "AnpassenRefFlächeToolStripMenuItem"
        Me.AnpassenRefFlächeToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.AnpassenRefFlächeToolStripMenuItem.Text = "Anpassen Ref.Fläche/Wassermenge Buchungen/Konz./Neuberechnung Mittelmenge"
        '
        'VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem
        '
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.Name = "VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem"
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.Text = "Verbandcode Geräte in Buchung anpassen (nicht neu generieren, sondern nur in Buch" &
    "ung nachtragen)"
        '
        'AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem
        '
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.BackColor = System.Drawing.Color.Silver
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.Name = "AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem"
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.Text = "Austausch Maschinen in Buchung für den ausgewählten Betrieb (Standardwert vorher " &
    "in Maschinen festlegen)"
        '
        'AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem
        '
        Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.Name = "AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem"
        Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.Size = New System.Drawing.Size(794, 22)
        Me.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.Text = "Anzeigen Button für Abholen VOG Abgabe"
        '
        'cmdAnzahlWirkstoffgruppeneinsaetze
        '
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.Location = New System.Drawing.Point(836, 157)
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.Name = "cmdAnzahlWirkstoffgruppeneinsaetze"
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.Size = New System.Drawing.Size(212, 24)
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.TabIndex = 328
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.Text = "Anzahl Wirk. Gruppe Einsätze"
        Me.cmdAnzahlWirkstoffgruppeneinsaetze.UseVisualStyleBackColor = True
        '
        'cmdDesignWirkstoffgruppeneinsaetze
        '
        Me.cmdDesignWirkstoffgruppeneinsaetze.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWirkstoffgruppeneinsaetze.Location = New System.Drawing.Point(945, 573)
        Me.cmdDesignWirkstoffgruppeneinsaetze.Name = "cmdDesignWirkstoffgruppeneinsaetze"
        Me.cmdDesignWirkstoffgruppeneinsaetze.Size = New System.Drawing.Size(64, 21)
        Me.cmdDesignWirkstoffgruppeneinsaetze.TabIndex = 329
        Me.cmdDesignWirkstoffgruppeneinsaetze.Text = "DAnzwirkgr."
        Me.cmdDesignWirkstoffgruppeneinsaetze.UseVisualStyleBackColor = True
        Me.cmdDesignWirkstoffgruppeneinsaetze.Visible = False
        '
        'cmdEinsatzHerbizide
        '
        Me.cmdEinsatzHerbizide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzHerbizide.Location = New System.Drawing.Point(1020, 365)
        Me.cmdEinsatzHerbizide.Name = "cmdEinsatzHerbizide"
        Me.cmdEinsatzHerbizide.Size = New System.Drawing.Size(171, 24)
        Me.cmdEinsatzHerbizide.TabIndex = 330
        Me.cmdEinsatzHerbizide.Text = "Einsatz Herbizide"
        Me.cmdEinsatzHerbizide.UseVisualStyleBackColor = True
        '
        'cmdDesignEinsatzHerbizide
        '
        Me.cmdDesignEinsatzHerbizide.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignEinsatzHerbizide.Location = New System.Drawing.Point(1054, 493)
        Me.cmdDesignEinsatzHerbizide.Name = "cmdDesignEinsatzHerbizide"
        Me.cmdDesignEinsatzHerbizide.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignEinsatzHerbizide.TabIndex = 331
        Me.cmdDesignEinsatzHerbizide.Text = "DEinsatzHerbizide"
        Me.cmdDesignEinsatzHerbizide.UseVisualStyleBackColor = True
        Me.cmdDesignEinsatzHerbizide.Visible = False
        '
        'cmdEinsatzWirkstoffgruppen
        '
        Me.cmdEinsatzWirkstoffgruppen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzWirkstoffgruppen.Location = New System.Drawing.Point(1020, 295)
        Me.cmdEinsatzWirkstoffgruppen.Name = "cmdEinsatzWirkstoffgruppen"
        Me.cmdEinsatzWirkstoffgruppen.Size = New System.Drawing.Size(171, 24)
        Me.cmdEinsatzWirkstoffgruppen.TabIndex = 332
        Me.cmdEinsatzWirkstoffgruppen.Text = "Max Menge Wirk.grp."
        Me.cmdEinsatzWirkstoffgruppen.UseVisualStyleBackColor = True
        '
        'cmdDesignMittelzulassung
        '
        Me.cmdDesignMittelzulassung.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignMittelzulassung.Location = New System.Drawing.Point(1054, 548)
        Me.cmdDesignMittelzulassung.Name = "cmdDesignMittelzulassung"
        Me.cmdDesignMittelzulassung.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignMittelzulassung.TabIndex = 334
        Me.cmdDesignMittelzulassung.Text = "DMittelzulassung"
        Me.cmdDesignMittelzulassung.UseVisualStyleBackColor = True
        Me.cmdDesignMittelzulassung.Visible = False
        '
        'cmdEthrel
        '
        Me.cmdEthrel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEthrel.Location = New System.Drawing.Point(1020, 319)
        Me.cmdEthrel.Name = "cmdEthrel"
        Me.cmdEthrel.Size = New System.Drawing.Size(171, 24)
        Me.cmdEthrel.TabIndex = 335
        Me.cmdEthrel.Text = "Ethrel/Closer"
        Me.cmdEthrel.UseVisualStyleBackColor = True
        '
        'cmdDesignEthrel
        '
        Me.cmdDesignEthrel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignEthrel.Location = New System.Drawing.Point(1054, 573)
        Me.cmdDesignEthrel.Name = "cmdDesignEthrel"
        Me.cmdDesignEthrel.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignEthrel.TabIndex = 336
        Me.cmdDesignEthrel.Text = "DEthrel"
        Me.cmdDesignEthrel.UseVisualStyleBackColor = True
        Me.cmdDesignEthrel.Visible = False
        '
        'cmdSterol
        '
        Me.cmdSterol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSterol.Location = New System.Drawing.Point(1020, 342)
        Me.cmdSterol.Name = "cmdSterol"
        Me.cmdSterol.Size = New System.Drawing.Size(171, 24)
        Me.cmdSterol.TabIndex = 337
        Me.cmdSterol.Text = "SSH"
        Me.cmdSterol.UseVisualStyleBackColor = True
        '
        'cmdDesignSterol
        '
        Me.cmdDesignSterol.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignSterol.Location = New System.Drawing.Point(1058, 389)
        Me.cmdDesignSterol.Name = "cmdDesignSterol"
        Me.cmdDesignSterol.Size = New System.Drawing.Size(137, 21)
        Me.cmdDesignSterol.TabIndex = 338
        Me.cmdDesignSterol.Text = "DSterolSynthesehemmer"
        Me.cmdDesignSterol.UseVisualStyleBackColor = True
        Me.cmdDesignSterol.Visible = False
        '
        'cboMittelWirkstoffAnzeige
        '
        Me.cboMittelWirkstoffAnzeige.DropDownWidth = 250
        Me.cboMittelWirkstoffAnzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMittelWirkstoffAnzeige.FormattingEnabled = True
        Me.cboMittelWirkstoffAnzeige.Location = New System.Drawing.Point(1054, 180)
        Me.cboMittelWirkstoffAnzeige.Name = "cboMittelWirkstoffAnzeige"
        Me.cboMittelWirkstoffAnzeige.Size = New System.Drawing.Size(137, 24)
        Me.cboMittelWirkstoffAnzeige.TabIndex = 129
        '
        'lblMittelWirkstoffAnzeige
        '
        Me.lblMittelWirkstoffAnzeige.AutoSize = True
        Me.lblMittelWirkstoffAnzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelWirkstoffAnzeige.Location = New System.Drawing.Point(1051, 161)
        Me.lblMittelWirkstoffAnzeige.Name = "lblMittelWirkstoffAnzeige"
        Me.lblMittelWirkstoffAnzeige.Size = New System.Drawing.Size(49, 16)
        Me.lblMittelWirkstoffAnzeige.TabIndex = 320
        Me.lblMittelWirkstoffAnzeige.Text = "Mittel:"
        '
        'chkTestsystemVOG
        '
        Me.chkTestsystemVOG.AutoSize = True
        Me.chkTestsystemVOG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTestsystemVOG.Location = New System.Drawing.Point(1012, 51)
        Me.chkTestsystemVOG.Name = "chkTestsystemVOG"
        Me.chkTestsystemVOG.Size = New System.Drawing.Size(119, 17)
        Me.chkTestsystemVOG.TabIndex = 339
        Me.chkTestsystemVOG.Text = "VOG Testsystem"
        Me.chkTestsystemVOG.UseVisualStyleBackColor = True
        '
        'chkJsonImport
        '
        Me.chkJsonImport.AutoSize = True
        Me.chkJsonImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkJsonImport.Location = New System.Drawing.Point(945, 411)
        Me.chkJsonImport.Name = "chkJsonImport"
        Me.chkJsonImport.Size = New System.Drawing.Size(183, 30)
        Me.chkJsonImport.TabIndex = 341
        Me.chkJsonImport.Text = "Jsondaten aus File einlesen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "importprodata.json"
        Me.chkJsonImport.UseVisualStyleBackColor = True
        Me.chkJsonImport.Visible = False
        '
        'cmdWarmup
        '
        Me.cmdWarmup.Location = New System.Drawing.Point(945, 464)
        Me.cmdWarmup.Name = "cmdWarmup"
        Me.cmdWarmup.Size = New System.Drawing.Size(86, 31)
        Me.cmdWarmup.TabIndex = 342
        Me.cmdWarmup.Text = "Warmup"
        Me.cmdWarmup.UseVisualStyleBackColor = True
        Me.cmdWarmup.Visible = False
        '
        'chkveg
        '
        Me.chkveg.AutoSize = True
        Me.chkveg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkveg.Location = New System.Drawing.Point(945, 441)
        Me.chkveg.Name = "chkveg"
        Me.chkveg.Size = New System.Drawing.Size(250, 17)
        Me.chkveg.TabIndex = 343
        Me.chkveg.Text = "VegDaten Aws holen für zweite Abgabe"
        Me.chkveg.UseVisualStyleBackColor = True
        Me.chkveg.Visible = False
        '
        'cmdGetAbgabe
        '
        Me.cmdGetAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetAbgabe.Location = New System.Drawing.Point(1012, 74)
        Me.cmdGetAbgabe.Name = "cmdGetAbgabe"
        Me.cmdGetAbgabe.Size = New System.Drawing.Size(176, 27)
        Me.cmdGetAbgabe.TabIndex = 344
        Me.cmdGetAbgabe.Text = "Abholen Abgabe"
        Me.cmdGetAbgabe.UseVisualStyleBackColor = True
        Me.cmdGetAbgabe.Visible = False
        '
        'frmGlobalGapDrucken
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1203, 606)
        Me.Controls.Add(Me.cmdGetAbgabe)
        Me.Controls.Add(Me.chkveg)
        Me.Controls.Add(Me.cmdWarmup)
        Me.Controls.Add(Me.chkJsonImport)
        Me.Controls.Add(Me.chkTestsystemVOG)
        Me.Controls.Add(Me.lblMittelWirkstoffAnzeige)
        Me.Controls.Add(Me.cboMittelWirkstoffAnzeige)
        Me.Controls.Add(Me.cmdDesignSterol)
        Me.Controls.Add(Me.cmdSterol)
        Me.Controls.Add(Me.cmdDesignEthrel)
        Me.Controls.Add(Me.cmdEthrel)
        Me.Controls.Add(Me.cmdDesignMittelzulassung)
        Me.Controls.Add(Me.cmdDesignWirkstoffgruppenMenge)
        Me.Controls.Add(Me.cmdEinsatzWirkstoffgruppen)
        Me.Controls.Add(Me.cmdDesignEinsatzHerbizide)
        Me.Controls.Add(Me.cmdEinsatzHerbizide)
        Me.Controls.Add(Me.cmdDesignWirkstoffgruppeneinsaetze)
        Me.Controls.Add(Me.cmdAnzahlWirkstoffgruppeneinsaetze)
        Me.Controls.Add(Me.cmdVorkontrolle)
        Me.Controls.Add(Me.chkDruckKonz)
        Me.Controls.Add(Me.chkKontrollGap)
        Me.Controls.Add(Me.cmdDesignWirkstoffeinsaetze)
        Me.Controls.Add(Me.cmdAnzahlwirkstoffeinsätze)
        Me.Controls.Add(Me.cmdDesignWirkstoffeinsatz)
        Me.Controls.Add(Me.cmdEinsatzWirkstoffe)
        Me.Controls.Add(Me.cmdDesignKarenz)
        Me.Controls.Add(Me.cmdDesignMaxDosisMittelBruehe)
        Me.Controls.Add(Me.cmdMaxDosisMittelBruehe)
        Me.Controls.Add(Me.chkoekonicht)
        Me.Controls.Add(Me.chkauszaehlungnicht)
        Me.Controls.Add(Me.cmdStundenzaehlung)
        Me.Controls.Add(Me.cmdAnzeigeNaehrstoffe)
        Me.Controls.Add(Me.cmdPreviewWirk)
        Me.Controls.Add(Me.cmdPreviewZusatz)
        Me.Controls.Add(Me.cmdDesign_Deckblatt)
        Me.Controls.Add(Me.cmdWiesenabAnzeigen)
        Me.Controls.Add(Me.cmdAllesAktivieren)
        Me.Controls.Add(Me.lblZeitraum)
        Me.Controls.Add(Me.rchAnzeige)
        Me.Controls.Add(Me.cmdPreviewBetrieb)
        Me.Controls.Add(Me.lblBindestrich)
        Me.Controls.Add(Me.cmdSession)
        Me.Controls.Add(Me.dtFilterBis)
        Me.Controls.Add(Me.dtFilterVon)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.chkAusdruckSortierung)
        Me.Controls.Add(Me.cmdGetMassnahmen)
        Me.Controls.Add(Me.progbarGlobalgapSenden)
        Me.Controls.Add(Me.cmdPreviewDuenger)
        Me.Controls.Add(Me.chkGap)
        Me.Controls.Add(Me.cmdDesignEmet)
        Me.Controls.Add(Me.cmdEmEt)
        Me.Controls.Add(Me.cmdPreviewWirkstoffgruppe)
        Me.Controls.Add(Me.grdDigitalesSpritzheft)
        Me.Controls.Add(Me.cmdMaxdosis)
        Me.Controls.Add(Me.chkErntebeginn)
        Me.Controls.Add(Me.cmdShowAllWiesen)
        Me.Controls.Add(Me.cmdPreviewWirkstoffe)
        Me.Controls.Add(Me.cmdPreviewKarenz)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdDelMarkWiesen)
        Me.Controls.Add(Me.cmdDelMark)
        Me.Controls.Add(Me.grdSorten)
        Me.Controls.Add(Me.cmdPreviewDetail)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.grpSpritzheft)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdWiesen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGlobalGapDrucken"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GlobalGap Drucken"
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSpritzheft.ResumeLayout(False)
        Me.grpSpritzheft.PerformLayout()
        CType(Me.grdSorten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grdDigitalesSpritzheft.ResumeLayout(False)
        Me.grdDigitalesSpritzheft.PerformLayout()
        Me.grpAbgabeZeitpunkt.ResumeLayout(False)
        Me.grpAbgabeZeitpunkt.PerformLayout()
        Me.conAnpassungBuchung.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
