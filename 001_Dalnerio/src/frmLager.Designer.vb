Partial Class frmLager
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLager))
        Me.grdLager = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conLager = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LagerLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SucheMittelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.KombinationsfelderAktualisierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EinheitenAktualisierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAddMittel = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.LLlager = New evrilix.ListLabel13.ListLabel()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblBetriebe = New System.Windows.Forms.Label()
        Me.cmdBerechnen = New System.Windows.Forms.Button()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.grpTermine = New System.Windows.Forms.GroupBox()
        Me.dtFilterVon = New System.Windows.Forms.DateTimePicker()
        Me.radHeute = New System.Windows.Forms.RadioButton()
        Me.radNovember = New System.Windows.Forms.RadioButton()
        Me.radAugust = New System.Windows.Forms.RadioButton()
        Me.radMai = New System.Windows.Forms.RadioButton()
        Me.radFebruar = New System.Windows.Forms.RadioButton()
        Me.grpDruckart = New System.Windows.Forms.GroupBox()
        Me.cmdPreviewAll = New System.Windows.Forms.Button()
        Me.cmdPrintAll = New System.Windows.Forms.Button()
        Me.radDuenger = New System.Windows.Forms.RadioButton()
        Me.radPfl = New System.Windows.Forms.RadioButton()
        Me.cmdLoadBetrieb = New System.Windows.Forms.Button()
        Me.grdBetriebsauswahlDruck = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ConDruck = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DesignKomplettToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarkierungenEntfernenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.grpLagerbetrieb = New System.Windows.Forms.GroupBox()
        Me.lblLagerBetriebDruck = New System.Windows.Forms.Label()
        Me.cmdResetLagerdruck = New System.Windows.Forms.Button()
        Me.cmdLagerUebernahme = New System.Windows.Forms.Button()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.cmdInsertStammdaten = New System.Windows.Forms.Button()
        Me.chkAusdruckOhneWnr = New System.Windows.Forms.CheckBox()
        CType(Me.grdLager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conLager.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTermine.SuspendLayout()
        Me.grpDruckart.SuspendLayout()
        CType(Me.grdBetriebsauswahlDruck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConDruck.SuspendLayout()
        Me.grpLagerbetrieb.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdLager
        '
        Me.grdLager.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdLager.ColumnInfo = resources.GetString("grdLager.ColumnInfo")
        Me.grdLager.ContextMenuStrip = Me.conLager
        Me.grdLager.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdLager.ExtendLastCol = True
        Me.grdLager.Location = New System.Drawing.Point(12, 12)
        Me.grdLager.Name = "grdLager"
        Me.grdLager.Rows.Count = 1
        Me.grdLager.Rows.DefaultSize = 23
        Me.grdLager.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdLager.Size = New System.Drawing.Size(765, 486)
        Me.grdLager.StyleInfo = resources.GetString("grdLager.StyleInfo")
        Me.grdLager.TabIndex = 5
        '
        'conLager
        '
        Me.conLager.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LagerLöschenToolStripMenuItem, Me.ToolStripSeparator3, Me.SucheMittelToolStripMenuItem, Me.ToolStripSeparator4, Me.KombinationsfelderAktualisierenToolStripMenuItem, Me.ToolStripSeparator5, Me.EinheitenAktualisierenToolStripMenuItem})
        Me.conLager.Name = "conLager"
        Me.conLager.Size = New System.Drawing.Size(261, 110)
        '
        'LagerLöschenToolStripMenuItem
        '
        Me.LagerLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LagerLöschenToolStripMenuItem.Name = "LagerLöschenToolStripMenuItem"
        Me.LagerLöschenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.LagerLöschenToolStripMenuItem.Text = "Lager löschen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(257, 6)
        '
        'SucheMittelToolStripMenuItem
        '
        Me.SucheMittelToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SucheMittelToolStripMenuItem.Name = "SucheMittelToolStripMenuItem"
        Me.SucheMittelToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.SucheMittelToolStripMenuItem.Text = "Suche Mittel"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(257, 6)
        '
        'KombinationsfelderAktualisierenToolStripMenuItem
        '
        Me.KombinationsfelderAktualisierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KombinationsfelderAktualisierenToolStripMenuItem.Name = "KombinationsfelderAktualisierenToolStripMenuItem"
        Me.KombinationsfelderAktualisierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.KombinationsfelderAktualisierenToolStripMenuItem.Text = "Kombinationsfelder aktualisieren"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(257, 6)
        '
        'EinheitenAktualisierenToolStripMenuItem
        '
        Me.EinheitenAktualisierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EinheitenAktualisierenToolStripMenuItem.Name = "EinheitenAktualisierenToolStripMenuItem"
        Me.EinheitenAktualisierenToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.EinheitenAktualisierenToolStripMenuItem.Text = "Einheiten aktualisieren"
        '
        'cmdAddMittel
        '
        Me.cmdAddMittel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdAddMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddMittel.Image = CType(resources.GetObject("cmdAddMittel.Image"), System.Drawing.Image)
        Me.cmdAddMittel.Location = New System.Drawing.Point(783, 103)
        Me.cmdAddMittel.Name = "cmdAddMittel"
        Me.cmdAddMittel.Size = New System.Drawing.Size(151, 39)
        Me.cmdAddMittel.TabIndex = 15
        Me.cmdAddMittel.Text = "Produkt hinzufügen"
        Me.cmdAddMittel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddMittel.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(787, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(151, 39)
        Me.cmdExit.TabIndex = 16
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(363, 504)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 121
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdPreview
        '
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(13, 71)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(128, 24)
        Me.cmdPreview.TabIndex = 122
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(13, 94)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(128, 24)
        Me.cmdPrint.TabIndex = 123
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'LLlager
        '
        Me.LLlager.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLlager.PreviewControl = Nothing
        Me.LLlager.Unit = evrilix.ListLabel13.LlUnits.SysDefault
        '
        'cboBetrieb
        '
        Me.cboBetrieb.DropDownWidth = 350
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(6, 32)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(237, 28)
        Me.cboBetrieb.TabIndex = 125
        '
        'lblBetriebe
        '
        Me.lblBetriebe.AutoSize = True
        Me.lblBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebe.Location = New System.Drawing.Point(390, 541)
        Me.lblBetriebe.Name = "lblBetriebe"
        Me.lblBetriebe.Size = New System.Drawing.Size(146, 20)
        Me.lblBetriebe.TabIndex = 126
        Me.lblBetriebe.Text = "Betriebsauswahl:"
        '
        'cmdBerechnen
        '
        Me.cmdBerechnen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBerechnen.Location = New System.Drawing.Point(244, 524)
        Me.cmdBerechnen.Name = "cmdBerechnen"
        Me.cmdBerechnen.Size = New System.Drawing.Size(124, 47)
        Me.cmdBerechnen.TabIndex = 127
        Me.cmdBerechnen.Text = "Berechnen"
        Me.cmdBerechnen.UseVisualStyleBackColor = True
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(234, 66)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(113, 26)
        Me.dtFilterBis.TabIndex = 128
        '
        'grpTermine
        '
        Me.grpTermine.Controls.Add(Me.dtFilterVon)
        Me.grpTermine.Controls.Add(Me.radHeute)
        Me.grpTermine.Controls.Add(Me.radNovember)
        Me.grpTermine.Controls.Add(Me.radAugust)
        Me.grpTermine.Controls.Add(Me.radMai)
        Me.grpTermine.Controls.Add(Me.radFebruar)
        Me.grpTermine.Controls.Add(Me.dtFilterBis)
        Me.grpTermine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTermine.Location = New System.Drawing.Point(10, 511)
        Me.grpTermine.Name = "grpTermine"
        Me.grpTermine.Size = New System.Drawing.Size(374, 100)
        Me.grpTermine.TabIndex = 130
        Me.grpTermine.TabStop = False
        Me.grpTermine.Text = "Drucktermine"
        '
        'dtFilterVon
        '
        Me.dtFilterVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterVon.Location = New System.Drawing.Point(92, 66)
        Me.dtFilterVon.Name = "dtFilterVon"
        Me.dtFilterVon.Size = New System.Drawing.Size(113, 26)
        Me.dtFilterVon.TabIndex = 129
        '
        'radHeute
        '
        Me.radHeute.AutoSize = True
        Me.radHeute.Location = New System.Drawing.Point(5, 72)
        Me.radHeute.Name = "radHeute"
        Me.radHeute.Size = New System.Drawing.Size(67, 20)
        Me.radHeute.TabIndex = 4
        Me.radHeute.TabStop = True
        Me.radHeute.Text = "Heute"
        Me.radHeute.UseVisualStyleBackColor = True
        '
        'radNovember
        '
        Me.radNovember.AutoSize = True
        Me.radNovember.Location = New System.Drawing.Point(92, 46)
        Me.radNovember.Name = "radNovember"
        Me.radNovember.Size = New System.Drawing.Size(66, 20)
        Me.radNovember.TabIndex = 3
        Me.radNovember.TabStop = True
        Me.radNovember.Text = "01.11."
        Me.radNovember.UseVisualStyleBackColor = True
        '
        'radAugust
        '
        Me.radAugust.AutoSize = True
        Me.radAugust.Location = New System.Drawing.Point(92, 21)
        Me.radAugust.Name = "radAugust"
        Me.radAugust.Size = New System.Drawing.Size(66, 20)
        Me.radAugust.TabIndex = 2
        Me.radAugust.TabStop = True
        Me.radAugust.Text = "01.08."
        Me.radAugust.UseVisualStyleBackColor = True
        '
        'radMai
        '
        Me.radMai.AutoSize = True
        Me.radMai.Location = New System.Drawing.Point(6, 46)
        Me.radMai.Name = "radMai"
        Me.radMai.Size = New System.Drawing.Size(66, 20)
        Me.radMai.TabIndex = 1
        Me.radMai.TabStop = True
        Me.radMai.Text = "01.05."
        Me.radMai.UseVisualStyleBackColor = True
        '
        'radFebruar
        '
        Me.radFebruar.AutoSize = True
        Me.radFebruar.Location = New System.Drawing.Point(6, 21)
        Me.radFebruar.Name = "radFebruar"
        Me.radFebruar.Size = New System.Drawing.Size(66, 20)
        Me.radFebruar.TabIndex = 0
        Me.radFebruar.TabStop = True
        Me.radFebruar.Text = "01.02."
        Me.radFebruar.UseVisualStyleBackColor = True
        '
        'grpDruckart
        '
        Me.grpDruckart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.grpDruckart.Controls.Add(Me.cmdPreviewAll)
        Me.grpDruckart.Controls.Add(Me.cmdPrintAll)
        Me.grpDruckart.Controls.Add(Me.radDuenger)
        Me.grpDruckart.Controls.Add(Me.radPfl)
        Me.grpDruckart.Controls.Add(Me.cmdPreview)
        Me.grpDruckart.Controls.Add(Me.cmdPrint)
        Me.grpDruckart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDruckart.Location = New System.Drawing.Point(783, 443)
        Me.grpDruckart.Name = "grpDruckart"
        Me.grpDruckart.Size = New System.Drawing.Size(151, 168)
        Me.grpDruckart.TabIndex = 131
        Me.grpDruckart.TabStop = False
        Me.grpDruckart.Text = "Druckauswahl"
        '
        'cmdPreviewAll
        '
        Me.cmdPreviewAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewAll.Location = New System.Drawing.Point(13, 117)
        Me.cmdPreviewAll.Name = "cmdPreviewAll"
        Me.cmdPreviewAll.Size = New System.Drawing.Size(128, 24)
        Me.cmdPreviewAll.TabIndex = 124
        Me.cmdPreviewAll.Text = "Vorschau Komplett"
        Me.cmdPreviewAll.UseVisualStyleBackColor = True
        '
        'cmdPrintAll
        '
        Me.cmdPrintAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintAll.Location = New System.Drawing.Point(13, 140)
        Me.cmdPrintAll.Name = "cmdPrintAll"
        Me.cmdPrintAll.Size = New System.Drawing.Size(128, 24)
        Me.cmdPrintAll.TabIndex = 125
        Me.cmdPrintAll.Text = "Drucken Komplett"
        Me.cmdPrintAll.UseVisualStyleBackColor = True
        '
        'radDuenger
        '
        Me.radDuenger.AutoSize = True
        Me.radDuenger.Location = New System.Drawing.Point(6, 48)
        Me.radDuenger.Name = "radDuenger"
        Me.radDuenger.Size = New System.Drawing.Size(76, 20)
        Me.radDuenger.TabIndex = 1
        Me.radDuenger.TabStop = True
        Me.radDuenger.Text = "Dünger"
        Me.radDuenger.UseVisualStyleBackColor = True
        '
        'radPfl
        '
        Me.radPfl.AutoSize = True
        Me.radPfl.Location = New System.Drawing.Point(6, 26)
        Me.radPfl.Name = "radPfl"
        Me.radPfl.Size = New System.Drawing.Size(128, 20)
        Me.radPfl.TabIndex = 0
        Me.radPfl.TabStop = True
        Me.radPfl.Text = "Pflanzenschutz"
        Me.radPfl.UseVisualStyleBackColor = True
        '
        'cmdLoadBetrieb
        '
        Me.cmdLoadBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadBetrieb.Location = New System.Drawing.Point(259, 21)
        Me.cmdLoadBetrieb.Name = "cmdLoadBetrieb"
        Me.cmdLoadBetrieb.Size = New System.Drawing.Size(107, 45)
        Me.cmdLoadBetrieb.TabIndex = 132
        Me.cmdLoadBetrieb.Text = "Laden"
        Me.cmdLoadBetrieb.UseVisualStyleBackColor = True
        '
        'grdBetriebsauswahlDruck
        '
        Me.grdBetriebsauswahlDruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.grdBetriebsauswahlDruck.ColumnInfo = resources.GetString("grdBetriebsauswahlDruck.ColumnInfo")
        Me.grdBetriebsauswahlDruck.ContextMenuStrip = Me.ConDruck
        Me.grdBetriebsauswahlDruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBetriebsauswahlDruck.Location = New System.Drawing.Point(783, 274)
        Me.grdBetriebsauswahlDruck.Name = "grdBetriebsauswahlDruck"
        Me.grdBetriebsauswahlDruck.Rows.Count = 2
        Me.grdBetriebsauswahlDruck.Rows.DefaultSize = 19
        Me.grdBetriebsauswahlDruck.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdBetriebsauswahlDruck.Size = New System.Drawing.Size(155, 144)
        Me.grdBetriebsauswahlDruck.StyleInfo = resources.GetString("grdBetriebsauswahlDruck.StyleInfo")
        Me.grdBetriebsauswahlDruck.TabIndex = 134
        '
        'ConDruck
        '
        Me.ConDruck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignKomplettToolStripMenuItem, Me.DesignToolStripMenuItem, Me.ToolStripSeparator1, Me.MarkierungenEntfernenToolStripMenuItem, Me.ToolStripSeparator2})
        Me.ConDruck.Name = "ConDruck"
        Me.ConDruck.Size = New System.Drawing.Size(213, 82)
        '
        'DesignKomplettToolStripMenuItem
        '
        Me.DesignKomplettToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesignKomplettToolStripMenuItem.Name = "DesignKomplettToolStripMenuItem"
        Me.DesignKomplettToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.DesignKomplettToolStripMenuItem.Text = "Design Komplett"
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(209, 6)
        '
        'MarkierungenEntfernenToolStripMenuItem
        '
        Me.MarkierungenEntfernenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkierungenEntfernenToolStripMenuItem.Name = "MarkierungenEntfernenToolStripMenuItem"
        Me.MarkierungenEntfernenToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.MarkierungenEntfernenToolStripMenuItem.Text = "Markierungen entfernen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'grpLagerbetrieb
        '
        Me.grpLagerbetrieb.Controls.Add(Me.cmdLoadBetrieb)
        Me.grpLagerbetrieb.Controls.Add(Me.cboBetrieb)
        Me.grpLagerbetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLagerbetrieb.Location = New System.Drawing.Point(394, 511)
        Me.grpLagerbetrieb.Name = "grpLagerbetrieb"
        Me.grpLagerbetrieb.Size = New System.Drawing.Size(383, 73)
        Me.grpLagerbetrieb.TabIndex = 135
        Me.grpLagerbetrieb.TabStop = False
        Me.grpLagerbetrieb.Text = "Betriebsauswahl für Lagerführung nach Betrieb"
        '
        'lblLagerBetriebDruck
        '
        Me.lblLagerBetriebDruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLagerBetriebDruck.AutoSize = True
        Me.lblLagerBetriebDruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLagerBetriebDruck.Location = New System.Drawing.Point(780, 241)
        Me.lblLagerBetriebDruck.Name = "lblLagerBetriebDruck"
        Me.lblLagerBetriebDruck.Size = New System.Drawing.Size(162, 26)
        Me.lblLagerBetriebDruck.TabIndex = 136
        Me.lblLagerBetriebDruck.Text = "Zusammenfassung Betriebe" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "für Lagerausdruck"
        Me.lblLagerBetriebDruck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdResetLagerdruck
        '
        Me.cmdResetLagerdruck.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdResetLagerdruck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetLagerdruck.Location = New System.Drawing.Point(783, 415)
        Me.cmdResetLagerdruck.Name = "cmdResetLagerdruck"
        Me.cmdResetLagerdruck.Size = New System.Drawing.Size(155, 25)
        Me.cmdResetLagerdruck.TabIndex = 137
        Me.cmdResetLagerdruck.Text = "Markierung entfernen"
        Me.cmdResetLagerdruck.UseVisualStyleBackColor = True
        '
        'cmdLagerUebernahme
        '
        Me.cmdLagerUebernahme.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdLagerUebernahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLagerUebernahme.Location = New System.Drawing.Point(783, 185)
        Me.cmdLagerUebernahme.Name = "cmdLagerUebernahme"
        Me.cmdLagerUebernahme.Size = New System.Drawing.Size(151, 49)
        Me.cmdLagerUebernahme.TabIndex = 138
        Me.cmdLagerUebernahme.Text = "Übernahme Endbestand letztes Wirtschaftsjahr"
        Me.cmdLagerUebernahme.UseVisualStyleBackColor = True
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(792, 46)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(130, 20)
        Me.lblWirtschaftsjahr.TabIndex = 140
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(817, 69)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(81, 28)
        Me.cboWirtschaftsjahr.TabIndex = 139
        '
        'cmdInsertStammdaten
        '
        Me.cmdInsertStammdaten.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdInsertStammdaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsertStammdaten.Location = New System.Drawing.Point(783, 144)
        Me.cmdInsertStammdaten.Name = "cmdInsertStammdaten"
        Me.cmdInsertStammdaten.Size = New System.Drawing.Size(151, 39)
        Me.cmdInsertStammdaten.TabIndex = 141
        Me.cmdInsertStammdaten.Text = "Stammdaten hinzufügen"
        Me.cmdInsertStammdaten.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdInsertStammdaten.UseVisualStyleBackColor = True
        '
        'chkAusdruckOhneWnr
        '
        Me.chkAusdruckOhneWnr.AutoSize = True
        Me.chkAusdruckOhneWnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAusdruckOhneWnr.Location = New System.Drawing.Point(400, 591)
        Me.chkAusdruckOhneWnr.Name = "chkAusdruckOhneWnr"
        Me.chkAusdruckOhneWnr.Size = New System.Drawing.Size(261, 20)
        Me.chkAusdruckOhneWnr.TabIndex = 142
        Me.chkAusdruckOhneWnr.Text = "Ausdruck Zeitraum ohne Wirtschaftsjahr"
        Me.chkAusdruckOhneWnr.UseVisualStyleBackColor = True
        Me.chkAusdruckOhneWnr.Visible = False
        '
        'frmLager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.chkAusdruckOhneWnr)
        Me.Controls.Add(Me.cmdInsertStammdaten)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.grpLagerbetrieb)
        Me.Controls.Add(Me.grpDruckart)
        Me.Controls.Add(Me.cmdLagerUebernahme)
        Me.Controls.Add(Me.cmdBerechnen)
        Me.Controls.Add(Me.lblBetriebe)
        Me.Controls.Add(Me.cmdResetLagerdruck)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdBetriebsauswahlDruck)
        Me.Controls.Add(Me.lblLagerBetriebDruck)
        Me.Controls.Add(Me.grdLager)
        Me.Controls.Add(Me.cmdAddMittel)
        Me.Controls.Add(Me.grpTermine)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 657)
        Me.Name = "frmLager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lager"
        CType(Me.grdLager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conLager.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTermine.ResumeLayout(False)
        Me.grpTermine.PerformLayout()
        Me.grpDruckart.ResumeLayout(False)
        Me.grpDruckart.PerformLayout()
        CType(Me.grdBetriebsauswahlDruck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConDruck.ResumeLayout(False)
        Me.grpLagerbetrieb.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
