Partial Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWartungsplan))
        Me.cmdExit = New System.Windows.Forms.Button
        Me.docWartungsplan = New C1.Win.C1Command.C1DockingTab
        Me.TabSpruehgeraet = New C1.Win.C1Command.C1DockingTabPage
        Me.Pansprueh = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.dtAusfuellen = New System.Windows.Forms.DateTimePicker
        Me.cmdAutoInsert = New System.Windows.Forms.Button
        Me.cmdDesign = New System.Windows.Forms.Button
        Me.lblSpruehCode = New System.Windows.Forms.Label
        Me.cmdPrintSpruehgeraet = New System.Windows.Forms.Button
        Me.cmdPreviewSpruehgeraet = New System.Windows.Forms.Button
        Me.cmdAddSpruehReparatur = New System.Windows.Forms.Button
        Me.cboMaschine = New System.Windows.Forms.ComboBox
        Me.lblErgebnis = New System.Windows.Forms.Label
        Me.txtErgebnis = New System.Windows.Forms.TextBox
        Me.lblSpruehertest = New System.Windows.Forms.Label
        Me.txtSpruehertest = New System.Windows.Forms.TextBox
        Me.lblKaufjahr = New System.Windows.Forms.Label
        Me.txtKaufjahr = New System.Windows.Forms.TextBox
        Me.lblBaujahr = New System.Windows.Forms.Label
        Me.txtBaujahr = New System.Windows.Forms.TextBox
        Me.lblHersteller = New System.Windows.Forms.Label
        Me.cboBetrieb = New System.Windows.Forms.ComboBox
        Me.lblBetrieb = New System.Windows.Forms.Label
        Me.grdSubSpruehgeraet = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grdMainSpruehgeraet = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdFind = New System.Windows.Forms.Button
        Me.grdResultSpruehgeraet = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdAddSpruehgeraet = New System.Windows.Forms.Button
        Me.cmdDelSpruehgeraet = New System.Windows.Forms.Button
        Me.cmdSaveSpruehgeraet = New System.Windows.Forms.Button
        Me.tabHerbizidgeraet = New C1.Win.C1Command.C1DockingTabPage
        Me.panherbizid = New System.Windows.Forms.Panel
        Me.lblHerbizidCode = New System.Windows.Forms.Label
        Me.dtAusfuellenHerbizid = New System.Windows.Forms.DateTimePicker
        Me.cmdAutoinsertHerbizid = New System.Windows.Forms.Button
        Me.cmdDesignHerbizid = New System.Windows.Forms.Button
        Me.cmdPrintHerbizid = New System.Windows.Forms.Button
        Me.cmdPreviewHerbizid = New System.Windows.Forms.Button
        Me.cmdAddHerbizidReparatur = New System.Windows.Forms.Button
        Me.cboMaschineHerbizid = New System.Windows.Forms.ComboBox
        Me.lblErgebnisHerbizid = New System.Windows.Forms.Label
        Me.txtErgebnisHerbizid = New System.Windows.Forms.TextBox
        Me.lblKaufjahrHerbizid = New System.Windows.Forms.Label
        Me.txtKaufjahrHerbizid = New System.Windows.Forms.TextBox
        Me.lblBaujahrHerbizid = New System.Windows.Forms.Label
        Me.txtBaujahrHerbizid = New System.Windows.Forms.TextBox
        Me.lblHerstellerHerbizid = New System.Windows.Forms.Label
        Me.cboBetriebHerbizid = New System.Windows.Forms.ComboBox
        Me.lblBetriebHerbizid = New System.Windows.Forms.Label
        Me.grdSubHerbizid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grdMainHerbizid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdFindHerbizid = New System.Windows.Forms.Button
        Me.grdResultsHerbizidgeraet = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdAddHerbizidgeraet = New System.Windows.Forms.Button
        Me.cmdDelHerbizidgeraet = New System.Windows.Forms.Button
        Me.cmdSaveHerbizidgeraet = New System.Windows.Forms.Button
        Me.tabDuengerstreuer = New C1.Win.C1Command.C1DockingTabPage
        Me.panduenger = New System.Windows.Forms.Panel
        Me.lblduengercode = New System.Windows.Forms.Label
        Me.grdSubDuenger = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.dtAusfuellenDuenger = New System.Windows.Forms.DateTimePicker
        Me.cmdAutoinsertDuenger = New System.Windows.Forms.Button
        Me.cmdPrintDuenger = New System.Windows.Forms.Button
        Me.cmdPreviewDuenger = New System.Windows.Forms.Button
        Me.cmdAddDuengerReparatur = New System.Windows.Forms.Button
        Me.grdMainDuenger = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDesignDuenger = New System.Windows.Forms.Button
        Me.cboMaschineDuenger = New System.Windows.Forms.ComboBox
        Me.lblErgebnisDuenger = New System.Windows.Forms.Label
        Me.txtErgebnisDuenger = New System.Windows.Forms.TextBox
        Me.lblKaufjahrDuenger = New System.Windows.Forms.Label
        Me.txtKaufjahrDuenger = New System.Windows.Forms.TextBox
        Me.lblBaujahrDuenger = New System.Windows.Forms.Label
        Me.txtBaujahrDuenger = New System.Windows.Forms.TextBox
        Me.lblMaschineDuenger = New System.Windows.Forms.Label
        Me.cboBetriebDuenger = New System.Windows.Forms.ComboBox
        Me.lblBetriebDuenger = New System.Windows.Forms.Label
        Me.cmdAddDuengerstreuer = New System.Windows.Forms.Button
        Me.cmdDelDuengerstreuer = New System.Windows.Forms.Button
        Me.cmdSaveDuengerstreuer = New System.Windows.Forms.Button
        Me.cmdFindDuengerstreuer = New System.Windows.Forms.Button
        Me.grdResultsDuengerstreuer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabFertigationBeregnung = New C1.Win.C1Command.C1DockingTabPage
        Me.panfertigberegnung = New System.Windows.Forms.Panel
        Me.lblErgebnisFertig = New System.Windows.Forms.Label
        Me.txtErgebnisFertig = New System.Windows.Forms.TextBox
        Me.grpFertigBeregnung = New System.Windows.Forms.GroupBox
        Me.radBeregnung = New System.Windows.Forms.RadioButton
        Me.radFertig = New System.Windows.Forms.RadioButton
        Me.lblFertigCode = New System.Windows.Forms.Label
        Me.grdSubFertigBeregnung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.dtAusfuellenFertigBeregnung = New System.Windows.Forms.DateTimePicker
        Me.cmdAutoinsertFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdPrintFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdPreviewFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdAddFertigBeregnungReparatur = New System.Windows.Forms.Button
        Me.grdMainFertigBeregnung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDesignFertigBeregnung = New System.Windows.Forms.Button
        Me.lblBaujahrFertigBeregnung = New System.Windows.Forms.Label
        Me.txtBaujahrFertigBeregnung = New System.Windows.Forms.TextBox
        Me.cboBetriebFertigBeregnung = New System.Windows.Forms.ComboBox
        Me.lblBetriebFertigBeregnung = New System.Windows.Forms.Label
        Me.cmdAddFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdDelFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdSaveFertigBeregnung = New System.Windows.Forms.Button
        Me.cmdFindFertigBeregnung = New System.Windows.Forms.Button
        Me.grdResultsFertigBeregnung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.LL = New evrilix.ListLabel13.ListLabel
        Me.LLHerbizid = New evrilix.ListLabel13.ListLabel
        Me.lblverband = New System.Windows.Forms.Label
        Me.LLDuenger = New evrilix.ListLabel13.ListLabel
        Me.LLFertig = New evrilix.ListLabel13.ListLabel
        CType(Me.docWartungsplan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docWartungsplan.SuspendLayout()
        Me.TabSpruehgeraet.SuspendLayout()
        Me.Pansprueh.SuspendLayout()
        CType(Me.grdSubSpruehgeraet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMainSpruehgeraet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResultSpruehgeraet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHerbizidgeraet.SuspendLayout()
        Me.panherbizid.SuspendLayout()
        CType(Me.grdSubHerbizid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMainHerbizid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResultsHerbizidgeraet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDuengerstreuer.SuspendLayout()
        Me.panduenger.SuspendLayout()
        CType(Me.grdSubDuenger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMainDuenger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResultsDuengerstreuer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFertigationBeregnung.SuspendLayout()
        Me.panfertigberegnung.SuspendLayout()
        Me.grpFertigBeregnung.SuspendLayout()
        CType(Me.grdSubFertigBeregnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMainFertigBeregnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResultsFertigBeregnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(845, 2)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(85, 40)
        Me.cmdExit.TabIndex = 30
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'docWartungsplan
        '
        Me.docWartungsplan.Controls.Add(Me.TabSpruehgeraet)
        Me.docWartungsplan.Controls.Add(Me.tabHerbizidgeraet)
        Me.docWartungsplan.Controls.Add(Me.tabDuengerstreuer)
        Me.docWartungsplan.Controls.Add(Me.tabFertigationBeregnung)
        Me.docWartungsplan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docWartungsplan.Location = New System.Drawing.Point(3, 47)
        Me.docWartungsplan.Name = "docWartungsplan"
        Me.docWartungsplan.SelectedIndex = 3
        Me.docWartungsplan.Size = New System.Drawing.Size(937, 573)
        Me.docWartungsplan.TabIndex = 32
        Me.docWartungsplan.TabsSpacing = -1
        Me.docWartungsplan.TabStyle = CType(1, C1.Win.C1Command.TabStyleEnum)
        Me.docWartungsplan.VisualStyle = CType(10, C1.Win.C1Command.VisualStyle)
        Me.docWartungsplan.VisualStyleBase = CType(10, C1.Win.C1Command.VisualStyle)
        '
        'TabSpruehgeraet
        '
        Me.TabSpruehgeraet.Controls.Add(Me.Pansprueh)
        Me.TabSpruehgeraet.Controls.Add(Me.cmdFind)
        Me.TabSpruehgeraet.Controls.Add(Me.grdResultSpruehgeraet)
        Me.TabSpruehgeraet.Controls.Add(Me.cmdAddSpruehgeraet)
        Me.TabSpruehgeraet.Controls.Add(Me.cmdDelSpruehgeraet)
        Me.TabSpruehgeraet.Controls.Add(Me.cmdSaveSpruehgeraet)
        Me.TabSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabSpruehgeraet.Location = New System.Drawing.Point(2, 30)
        Me.TabSpruehgeraet.Name = "TabSpruehgeraet"
        Me.TabSpruehgeraet.Size = New System.Drawing.Size(931, 539)
        Me.TabSpruehgeraet.TabIndex = 0
        Me.TabSpruehgeraet.Text = "Sprühgerät"
        '
        'Pansprueh
        '
        Me.Pansprueh.Controls.Add(Me.Button2)
        Me.Pansprueh.Controls.Add(Me.Button1)
        Me.Pansprueh.Controls.Add(Me.dtAusfuellen)
        Me.Pansprueh.Controls.Add(Me.cmdAutoInsert)
        Me.Pansprueh.Controls.Add(Me.cmdDesign)
        Me.Pansprueh.Controls.Add(Me.lblSpruehCode)
        Me.Pansprueh.Controls.Add(Me.cmdPrintSpruehgeraet)
        Me.Pansprueh.Controls.Add(Me.cmdPreviewSpruehgeraet)
        Me.Pansprueh.Controls.Add(Me.cmdAddSpruehReparatur)
        Me.Pansprueh.Controls.Add(Me.cboMaschine)
        Me.Pansprueh.Controls.Add(Me.lblErgebnis)
        Me.Pansprueh.Controls.Add(Me.txtErgebnis)
        Me.Pansprueh.Controls.Add(Me.lblSpruehertest)
        Me.Pansprueh.Controls.Add(Me.txtSpruehertest)
        Me.Pansprueh.Controls.Add(Me.lblKaufjahr)
        Me.Pansprueh.Controls.Add(Me.txtKaufjahr)
        Me.Pansprueh.Controls.Add(Me.lblBaujahr)
        Me.Pansprueh.Controls.Add(Me.txtBaujahr)
        Me.Pansprueh.Controls.Add(Me.lblHersteller)
        Me.Pansprueh.Controls.Add(Me.cboBetrieb)
        Me.Pansprueh.Controls.Add(Me.lblBetrieb)
        Me.Pansprueh.Controls.Add(Me.grdSubSpruehgeraet)
        Me.Pansprueh.Controls.Add(Me.grdMainSpruehgeraet)
        Me.Pansprueh.Location = New System.Drawing.Point(297, 42)
        Me.Pansprueh.Name = "Pansprueh"
        Me.Pansprueh.Size = New System.Drawing.Size(637, 500)
        Me.Pansprueh.TabIndex = 170
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(500, 176)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(34, 47)
        Me.Button2.TabIndex = 171
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(500, 123)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(34, 47)
        Me.Button1.TabIndex = 170
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'dtAusfuellen
        '
        Me.dtAusfuellen.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAusfuellen.Location = New System.Drawing.Point(520, 291)
        Me.dtAusfuellen.Name = "dtAusfuellen"
        Me.dtAusfuellen.Size = New System.Drawing.Size(115, 26)
        Me.dtAusfuellen.TabIndex = 169
        '
        'cmdAutoInsert
        '
        Me.cmdAutoInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAutoInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoInsert.Location = New System.Drawing.Point(516, 260)
        Me.cmdAutoInsert.Name = "cmdAutoInsert"
        Me.cmdAutoInsert.Size = New System.Drawing.Size(115, 25)
        Me.cmdAutoInsert.TabIndex = 168
        Me.cmdAutoInsert.Text = "Ausfüllen"
        Me.cmdAutoInsert.UseVisualStyleBackColor = True
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(540, 206)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(91, 48)
        Me.cmdDesign.TabIndex = 166
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'lblSpruehCode
        '
        Me.lblSpruehCode.AutoSize = True
        Me.lblSpruehCode.Location = New System.Drawing.Point(71, 10)
        Me.lblSpruehCode.Name = "lblSpruehCode"
        Me.lblSpruehCode.Size = New System.Drawing.Size(48, 20)
        Me.lblSpruehCode.TabIndex = 164
        Me.lblSpruehCode.Text = "code"
        Me.lblSpruehCode.Visible = False
        '
        'cmdPrintSpruehgeraet
        '
        Me.cmdPrintSpruehgeraet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintSpruehgeraet.Location = New System.Drawing.Point(540, 152)
        Me.cmdPrintSpruehgeraet.Name = "cmdPrintSpruehgeraet"
        Me.cmdPrintSpruehgeraet.Size = New System.Drawing.Size(91, 48)
        Me.cmdPrintSpruehgeraet.TabIndex = 163
        Me.cmdPrintSpruehgeraet.Text = "Drucken"
        Me.cmdPrintSpruehgeraet.UseVisualStyleBackColor = True
        '
        'cmdPreviewSpruehgeraet
        '
        Me.cmdPreviewSpruehgeraet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewSpruehgeraet.Location = New System.Drawing.Point(540, 98)
        Me.cmdPreviewSpruehgeraet.Name = "cmdPreviewSpruehgeraet"
        Me.cmdPreviewSpruehgeraet.Size = New System.Drawing.Size(91, 48)
        Me.cmdPreviewSpruehgeraet.TabIndex = 162
        Me.cmdPreviewSpruehgeraet.Text = "Vorschau"
        Me.cmdPreviewSpruehgeraet.UseVisualStyleBackColor = True
        '
        'cmdAddSpruehReparatur
        '
        Me.cmdAddSpruehReparatur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddSpruehReparatur.Image = CType(resources.GetObject("cmdAddSpruehReparatur.Image"), System.Drawing.Image)
        Me.cmdAddSpruehReparatur.Location = New System.Drawing.Point(540, 322)
        Me.cmdAddSpruehReparatur.Name = "cmdAddSpruehReparatur"
        Me.cmdAddSpruehReparatur.Size = New System.Drawing.Size(91, 32)
        Me.cmdAddSpruehReparatur.TabIndex = 159
        Me.cmdAddSpruehReparatur.UseVisualStyleBackColor = True
        '
        'cboMaschine
        '
        Me.cboMaschine.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaschine.FormattingEnabled = True
        Me.cboMaschine.Location = New System.Drawing.Point(131, 34)
        Me.cboMaschine.Name = "cboMaschine"
        Me.cboMaschine.Size = New System.Drawing.Size(288, 28)
        Me.cboMaschine.TabIndex = 158
        '
        'lblErgebnis
        '
        Me.lblErgebnis.AutoSize = True
        Me.lblErgebnis.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErgebnis.Location = New System.Drawing.Point(439, 69)
        Me.lblErgebnis.Name = "lblErgebnis"
        Me.lblErgebnis.Size = New System.Drawing.Size(79, 18)
        Me.lblErgebnis.TabIndex = 155
        Me.lblErgebnis.Text = "Ergebnis:"
        '
        'txtErgebnis
        '
        Me.txtErgebnis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErgebnis.Location = New System.Drawing.Point(519, 66)
        Me.txtErgebnis.Name = "txtErgebnis"
        Me.txtErgebnis.Size = New System.Drawing.Size(116, 26)
        Me.txtErgebnis.TabIndex = 154
        '
        'lblSpruehertest
        '
        Me.lblSpruehertest.AutoSize = True
        Me.lblSpruehertest.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpruehertest.Location = New System.Drawing.Point(1, 72)
        Me.lblSpruehertest.Name = "lblSpruehertest"
        Me.lblSpruehertest.Size = New System.Drawing.Size(285, 18)
        Me.lblSpruehertest.TabIndex = 152
        Me.lblSpruehertest.Text = "letzter unabhängiger Sprühertest am:"
        '
        'txtSpruehertest
        '
        Me.txtSpruehertest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpruehertest.Location = New System.Drawing.Point(292, 66)
        Me.txtSpruehertest.Name = "txtSpruehertest"
        Me.txtSpruehertest.Size = New System.Drawing.Size(127, 26)
        Me.txtSpruehertest.TabIndex = 151
        '
        'lblKaufjahr
        '
        Me.lblKaufjahr.AutoSize = True
        Me.lblKaufjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKaufjahr.Location = New System.Drawing.Point(439, 37)
        Me.lblKaufjahr.Name = "lblKaufjahr"
        Me.lblKaufjahr.Size = New System.Drawing.Size(75, 18)
        Me.lblKaufjahr.TabIndex = 150
        Me.lblKaufjahr.Text = "Kaufjahr:"
        '
        'txtKaufjahr
        '
        Me.txtKaufjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKaufjahr.Location = New System.Drawing.Point(519, 34)
        Me.txtKaufjahr.Name = "txtKaufjahr"
        Me.txtKaufjahr.Size = New System.Drawing.Size(116, 26)
        Me.txtKaufjahr.TabIndex = 149
        '
        'lblBaujahr
        '
        Me.lblBaujahr.AutoSize = True
        Me.lblBaujahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaujahr.Location = New System.Drawing.Point(439, 7)
        Me.lblBaujahr.Name = "lblBaujahr"
        Me.lblBaujahr.Size = New System.Drawing.Size(70, 18)
        Me.lblBaujahr.TabIndex = 148
        Me.lblBaujahr.Text = "Baujahr:"
        '
        'txtBaujahr
        '
        Me.txtBaujahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaujahr.Location = New System.Drawing.Point(519, 4)
        Me.txtBaujahr.Name = "txtBaujahr"
        Me.txtBaujahr.Size = New System.Drawing.Size(116, 26)
        Me.txtBaujahr.TabIndex = 147
        '
        'lblHersteller
        '
        Me.lblHersteller.AutoSize = True
        Me.lblHersteller.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHersteller.Location = New System.Drawing.Point(1, 40)
        Me.lblHersteller.Name = "lblHersteller"
        Me.lblHersteller.Size = New System.Drawing.Size(118, 18)
        Me.lblHersteller.TabIndex = 146
        Me.lblHersteller.Text = "Hersteller/Typ:"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(131, 4)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(288, 28)
        Me.cboBetrieb.TabIndex = 144
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetrieb.Location = New System.Drawing.Point(1, 12)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Size = New System.Drawing.Size(66, 18)
        Me.lblBetrieb.TabIndex = 143
        Me.lblBetrieb.Text = "Betrieb:"
        '
        'grdSubSpruehgeraet
        '
        Me.grdSubSpruehgeraet.ColumnInfo = resources.GetString("grdSubSpruehgeraet.ColumnInfo")
        Me.grdSubSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSubSpruehgeraet.Location = New System.Drawing.Point(4, 368)
        Me.grdSubSpruehgeraet.Name = "grdSubSpruehgeraet"
        Me.grdSubSpruehgeraet.Rows.Count = 6
        Me.grdSubSpruehgeraet.Rows.DefaultSize = 21
        Me.grdSubSpruehgeraet.Size = New System.Drawing.Size(631, 127)
        Me.grdSubSpruehgeraet.StyleInfo = resources.GetString("grdSubSpruehgeraet.StyleInfo")
        Me.grdSubSpruehgeraet.TabIndex = 33
        '
        'grdMainSpruehgeraet
        '
        Me.grdMainSpruehgeraet.ColumnInfo = resources.GetString("grdMainSpruehgeraet.ColumnInfo")
        Me.grdMainSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMainSpruehgeraet.Location = New System.Drawing.Point(4, 97)
        Me.grdMainSpruehgeraet.Name = "grdMainSpruehgeraet"
        Me.grdMainSpruehgeraet.Rows.Count = 14
        Me.grdMainSpruehgeraet.Rows.DefaultSize = 19
        Me.grdMainSpruehgeraet.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdMainSpruehgeraet.Size = New System.Drawing.Size(490, 270)
        Me.grdMainSpruehgeraet.StyleInfo = resources.GetString("grdMainSpruehgeraet.StyleInfo")
        Me.grdMainSpruehgeraet.TabIndex = 32
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(244, 6)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(51, 34)
        Me.cmdFind.TabIndex = 165
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'grdResultSpruehgeraet
        '
        Me.grdResultSpruehgeraet.ColumnInfo = resources.GetString("grdResultSpruehgeraet.ColumnInfo")
        Me.grdResultSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultSpruehgeraet.Location = New System.Drawing.Point(3, 46)
        Me.grdResultSpruehgeraet.Name = "grdResultSpruehgeraet"
        Me.grdResultSpruehgeraet.Rows.Count = 2
        Me.grdResultSpruehgeraet.Rows.DefaultSize = 19
        Me.grdResultSpruehgeraet.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResultSpruehgeraet.Size = New System.Drawing.Size(292, 492)
        Me.grdResultSpruehgeraet.StyleInfo = resources.GetString("grdResultSpruehgeraet.StyleInfo")
        Me.grdResultSpruehgeraet.TabIndex = 161
        '
        'cmdAddSpruehgeraet
        '
        Me.cmdAddSpruehgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddSpruehgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdAddSpruehgeraet.Image = CType(resources.GetObject("cmdAddSpruehgeraet.Image"), System.Drawing.Image)
        Me.cmdAddSpruehgeraet.Location = New System.Drawing.Point(301, 0)
        Me.cmdAddSpruehgeraet.Name = "cmdAddSpruehgeraet"
        Me.cmdAddSpruehgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdAddSpruehgeraet.TabIndex = 160
        Me.cmdAddSpruehgeraet.Text = "Neuer Wartungsplan"
        Me.cmdAddSpruehgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddSpruehgeraet.UseVisualStyleBackColor = True
        '
        'cmdDelSpruehgeraet
        '
        Me.cmdDelSpruehgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelSpruehgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelSpruehgeraet.Image = CType(resources.GetObject("cmdDelSpruehgeraet.Image"), System.Drawing.Image)
        Me.cmdDelSpruehgeraet.Location = New System.Drawing.Point(727, 0)
        Me.cmdDelSpruehgeraet.Name = "cmdDelSpruehgeraet"
        Me.cmdDelSpruehgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdDelSpruehgeraet.TabIndex = 153
        Me.cmdDelSpruehgeraet.Text = "Wartungsplan löschen"
        Me.cmdDelSpruehgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelSpruehgeraet.UseVisualStyleBackColor = True
        '
        'cmdSaveSpruehgeraet
        '
        Me.cmdSaveSpruehgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveSpruehgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSpruehgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveSpruehgeraet.Image = CType(resources.GetObject("cmdSaveSpruehgeraet.Image"), System.Drawing.Image)
        Me.cmdSaveSpruehgeraet.Location = New System.Drawing.Point(516, 0)
        Me.cmdSaveSpruehgeraet.Name = "cmdSaveSpruehgeraet"
        Me.cmdSaveSpruehgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdSaveSpruehgeraet.TabIndex = 31
        Me.cmdSaveSpruehgeraet.Text = "Wartungsplan speichern"
        Me.cmdSaveSpruehgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveSpruehgeraet.UseVisualStyleBackColor = True
        '
        'tabHerbizidgeraet
        '
        Me.tabHerbizidgeraet.Controls.Add(Me.panherbizid)
        Me.tabHerbizidgeraet.Controls.Add(Me.cmdFindHerbizid)
        Me.tabHerbizidgeraet.Controls.Add(Me.grdResultsHerbizidgeraet)
        Me.tabHerbizidgeraet.Controls.Add(Me.cmdAddHerbizidgeraet)
        Me.tabHerbizidgeraet.Controls.Add(Me.cmdDelHerbizidgeraet)
        Me.tabHerbizidgeraet.Controls.Add(Me.cmdSaveHerbizidgeraet)
        Me.tabHerbizidgeraet.Location = New System.Drawing.Point(2, 30)
        Me.tabHerbizidgeraet.Name = "tabHerbizidgeraet"
        Me.tabHerbizidgeraet.Size = New System.Drawing.Size(931, 539)
        Me.tabHerbizidgeraet.TabIndex = 1
        Me.tabHerbizidgeraet.Text = "Herbizidgerät"
        '
        'panherbizid
        '
        Me.panherbizid.Controls.Add(Me.lblHerbizidCode)
        Me.panherbizid.Controls.Add(Me.dtAusfuellenHerbizid)
        Me.panherbizid.Controls.Add(Me.cmdAutoinsertHerbizid)
        Me.panherbizid.Controls.Add(Me.cmdDesignHerbizid)
        Me.panherbizid.Controls.Add(Me.cmdPrintHerbizid)
        Me.panherbizid.Controls.Add(Me.cmdPreviewHerbizid)
        Me.panherbizid.Controls.Add(Me.cmdAddHerbizidReparatur)
        Me.panherbizid.Controls.Add(Me.cboMaschineHerbizid)
        Me.panherbizid.Controls.Add(Me.lblErgebnisHerbizid)
        Me.panherbizid.Controls.Add(Me.txtErgebnisHerbizid)
        Me.panherbizid.Controls.Add(Me.lblKaufjahrHerbizid)
        Me.panherbizid.Controls.Add(Me.txtKaufjahrHerbizid)
        Me.panherbizid.Controls.Add(Me.lblBaujahrHerbizid)
        Me.panherbizid.Controls.Add(Me.txtBaujahrHerbizid)
        Me.panherbizid.Controls.Add(Me.lblHerstellerHerbizid)
        Me.panherbizid.Controls.Add(Me.cboBetriebHerbizid)
        Me.panherbizid.Controls.Add(Me.lblBetriebHerbizid)
        Me.panherbizid.Controls.Add(Me.grdSubHerbizid)
        Me.panherbizid.Controls.Add(Me.grdMainHerbizid)
        Me.panherbizid.Location = New System.Drawing.Point(298, 45)
        Me.panherbizid.Name = "panherbizid"
        Me.panherbizid.Size = New System.Drawing.Size(636, 497)
        Me.panherbizid.TabIndex = 190
        '
        'lblHerbizidCode
        '
        Me.lblHerbizidCode.AutoSize = True
        Me.lblHerbizidCode.Location = New System.Drawing.Point(77, 13)
        Me.lblHerbizidCode.Name = "lblHerbizidCode"
        Me.lblHerbizidCode.Size = New System.Drawing.Size(41, 18)
        Me.lblHerbizidCode.TabIndex = 189
        Me.lblHerbizidCode.Text = "code"
        Me.lblHerbizidCode.Visible = False
        '
        'dtAusfuellenHerbizid
        '
        Me.dtAusfuellenHerbizid.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAusfuellenHerbizid.Location = New System.Drawing.Point(518, 236)
        Me.dtAusfuellenHerbizid.Name = "dtAusfuellenHerbizid"
        Me.dtAusfuellenHerbizid.Size = New System.Drawing.Size(115, 24)
        Me.dtAusfuellenHerbizid.TabIndex = 188
        '
        'cmdAutoinsertHerbizid
        '
        Me.cmdAutoinsertHerbizid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAutoinsertHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoinsertHerbizid.Location = New System.Drawing.Point(514, 205)
        Me.cmdAutoinsertHerbizid.Name = "cmdAutoinsertHerbizid"
        Me.cmdAutoinsertHerbizid.Size = New System.Drawing.Size(115, 25)
        Me.cmdAutoinsertHerbizid.TabIndex = 187
        Me.cmdAutoinsertHerbizid.Text = "Ausfüllen"
        Me.cmdAutoinsertHerbizid.UseVisualStyleBackColor = True
        '
        'cmdDesignHerbizid
        '
        Me.cmdDesignHerbizid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignHerbizid.Location = New System.Drawing.Point(328, 63)
        Me.cmdDesignHerbizid.Name = "cmdDesignHerbizid"
        Me.cmdDesignHerbizid.Size = New System.Drawing.Size(91, 28)
        Me.cmdDesignHerbizid.TabIndex = 185
        Me.cmdDesignHerbizid.Text = "Design"
        Me.cmdDesignHerbizid.UseVisualStyleBackColor = True
        Me.cmdDesignHerbizid.Visible = False
        '
        'cmdPrintHerbizid
        '
        Me.cmdPrintHerbizid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintHerbizid.Location = New System.Drawing.Point(539, 151)
        Me.cmdPrintHerbizid.Name = "cmdPrintHerbizid"
        Me.cmdPrintHerbizid.Size = New System.Drawing.Size(91, 48)
        Me.cmdPrintHerbizid.TabIndex = 184
        Me.cmdPrintHerbizid.Text = "Drucken"
        Me.cmdPrintHerbizid.UseVisualStyleBackColor = True
        '
        'cmdPreviewHerbizid
        '
        Me.cmdPreviewHerbizid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewHerbizid.Location = New System.Drawing.Point(539, 97)
        Me.cmdPreviewHerbizid.Name = "cmdPreviewHerbizid"
        Me.cmdPreviewHerbizid.Size = New System.Drawing.Size(91, 48)
        Me.cmdPreviewHerbizid.TabIndex = 183
        Me.cmdPreviewHerbizid.Text = "Vorschau"
        Me.cmdPreviewHerbizid.UseVisualStyleBackColor = True
        '
        'cmdAddHerbizidReparatur
        '
        Me.cmdAddHerbizidReparatur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddHerbizidReparatur.Image = CType(resources.GetObject("cmdAddHerbizidReparatur.Image"), System.Drawing.Image)
        Me.cmdAddHerbizidReparatur.Location = New System.Drawing.Point(539, 277)
        Me.cmdAddHerbizidReparatur.Name = "cmdAddHerbizidReparatur"
        Me.cmdAddHerbizidReparatur.Size = New System.Drawing.Size(91, 32)
        Me.cmdAddHerbizidReparatur.TabIndex = 180
        Me.cmdAddHerbizidReparatur.UseVisualStyleBackColor = True
        '
        'cboMaschineHerbizid
        '
        Me.cboMaschineHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaschineHerbizid.FormattingEnabled = True
        Me.cboMaschineHerbizid.Location = New System.Drawing.Point(135, 33)
        Me.cboMaschineHerbizid.Name = "cboMaschineHerbizid"
        Me.cboMaschineHerbizid.Size = New System.Drawing.Size(288, 28)
        Me.cboMaschineHerbizid.TabIndex = 179
        '
        'lblErgebnisHerbizid
        '
        Me.lblErgebnisHerbizid.AutoSize = True
        Me.lblErgebnisHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErgebnisHerbizid.Location = New System.Drawing.Point(437, 68)
        Me.lblErgebnisHerbizid.Name = "lblErgebnisHerbizid"
        Me.lblErgebnisHerbizid.Size = New System.Drawing.Size(79, 18)
        Me.lblErgebnisHerbizid.TabIndex = 178
        Me.lblErgebnisHerbizid.Text = "Ergebnis:"
        '
        'txtErgebnisHerbizid
        '
        Me.txtErgebnisHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErgebnisHerbizid.Location = New System.Drawing.Point(517, 65)
        Me.txtErgebnisHerbizid.Name = "txtErgebnisHerbizid"
        Me.txtErgebnisHerbizid.Size = New System.Drawing.Size(116, 26)
        Me.txtErgebnisHerbizid.TabIndex = 177
        '
        'lblKaufjahrHerbizid
        '
        Me.lblKaufjahrHerbizid.AutoSize = True
        Me.lblKaufjahrHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKaufjahrHerbizid.Location = New System.Drawing.Point(437, 36)
        Me.lblKaufjahrHerbizid.Name = "lblKaufjahrHerbizid"
        Me.lblKaufjahrHerbizid.Size = New System.Drawing.Size(75, 18)
        Me.lblKaufjahrHerbizid.TabIndex = 173
        Me.lblKaufjahrHerbizid.Text = "Kaufjahr:"
        '
        'txtKaufjahrHerbizid
        '
        Me.txtKaufjahrHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKaufjahrHerbizid.Location = New System.Drawing.Point(517, 33)
        Me.txtKaufjahrHerbizid.Name = "txtKaufjahrHerbizid"
        Me.txtKaufjahrHerbizid.Size = New System.Drawing.Size(116, 26)
        Me.txtKaufjahrHerbizid.TabIndex = 172
        '
        'lblBaujahrHerbizid
        '
        Me.lblBaujahrHerbizid.AutoSize = True
        Me.lblBaujahrHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaujahrHerbizid.Location = New System.Drawing.Point(437, 6)
        Me.lblBaujahrHerbizid.Name = "lblBaujahrHerbizid"
        Me.lblBaujahrHerbizid.Size = New System.Drawing.Size(70, 18)
        Me.lblBaujahrHerbizid.TabIndex = 171
        Me.lblBaujahrHerbizid.Text = "Baujahr:"
        '
        'txtBaujahrHerbizid
        '
        Me.txtBaujahrHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaujahrHerbizid.Location = New System.Drawing.Point(517, 3)
        Me.txtBaujahrHerbizid.Name = "txtBaujahrHerbizid"
        Me.txtBaujahrHerbizid.Size = New System.Drawing.Size(116, 26)
        Me.txtBaujahrHerbizid.TabIndex = 170
        '
        'lblHerstellerHerbizid
        '
        Me.lblHerstellerHerbizid.AutoSize = True
        Me.lblHerstellerHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHerstellerHerbizid.Location = New System.Drawing.Point(5, 39)
        Me.lblHerstellerHerbizid.Name = "lblHerstellerHerbizid"
        Me.lblHerstellerHerbizid.Size = New System.Drawing.Size(118, 18)
        Me.lblHerstellerHerbizid.TabIndex = 169
        Me.lblHerstellerHerbizid.Text = "Hersteller/Typ:"
        '
        'cboBetriebHerbizid
        '
        Me.cboBetriebHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetriebHerbizid.FormattingEnabled = True
        Me.cboBetriebHerbizid.Location = New System.Drawing.Point(135, 3)
        Me.cboBetriebHerbizid.Name = "cboBetriebHerbizid"
        Me.cboBetriebHerbizid.Size = New System.Drawing.Size(288, 28)
        Me.cboBetriebHerbizid.TabIndex = 168
        '
        'lblBetriebHerbizid
        '
        Me.lblBetriebHerbizid.AutoSize = True
        Me.lblBetriebHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebHerbizid.Location = New System.Drawing.Point(5, 11)
        Me.lblBetriebHerbizid.Name = "lblBetriebHerbizid"
        Me.lblBetriebHerbizid.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebHerbizid.TabIndex = 167
        Me.lblBetriebHerbizid.Text = "Betrieb:"
        '
        'grdSubHerbizid
        '
        Me.grdSubHerbizid.ColumnInfo = resources.GetString("grdSubHerbizid.ColumnInfo")
        Me.grdSubHerbizid.Location = New System.Drawing.Point(3, 315)
        Me.grdSubHerbizid.Name = "grdSubHerbizid"
        Me.grdSubHerbizid.Rows.Count = 1
        Me.grdSubHerbizid.Rows.DefaultSize = 21
        Me.grdSubHerbizid.Size = New System.Drawing.Size(631, 180)
        Me.grdSubHerbizid.StyleInfo = resources.GetString("grdSubHerbizid.StyleInfo")
        Me.grdSubHerbizid.TabIndex = 166
        '
        'grdMainHerbizid
        '
        Me.grdMainHerbizid.ColumnInfo = resources.GetString("grdMainHerbizid.ColumnInfo")
        Me.grdMainHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMainHerbizid.Location = New System.Drawing.Point(3, 96)
        Me.grdMainHerbizid.Name = "grdMainHerbizid"
        Me.grdMainHerbizid.Rows.Count = 11
        Me.grdMainHerbizid.Rows.DefaultSize = 19
        Me.grdMainHerbizid.Size = New System.Drawing.Size(492, 213)
        Me.grdMainHerbizid.StyleInfo = resources.GetString("grdMainHerbizid.StyleInfo")
        Me.grdMainHerbizid.TabIndex = 165
        '
        'cmdFindHerbizid
        '
        Me.cmdFindHerbizid.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindHerbizid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindHerbizid.ForeColor = System.Drawing.Color.Navy
        Me.cmdFindHerbizid.Image = CType(resources.GetObject("cmdFindHerbizid.Image"), System.Drawing.Image)
        Me.cmdFindHerbizid.Location = New System.Drawing.Point(244, 8)
        Me.cmdFindHerbizid.Name = "cmdFindHerbizid"
        Me.cmdFindHerbizid.Size = New System.Drawing.Size(51, 34)
        Me.cmdFindHerbizid.TabIndex = 186
        Me.cmdFindHerbizid.UseVisualStyleBackColor = True
        '
        'grdResultsHerbizidgeraet
        '
        Me.grdResultsHerbizidgeraet.ColumnInfo = resources.GetString("grdResultsHerbizidgeraet.ColumnInfo")
        Me.grdResultsHerbizidgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultsHerbizidgeraet.Location = New System.Drawing.Point(3, 48)
        Me.grdResultsHerbizidgeraet.Name = "grdResultsHerbizidgeraet"
        Me.grdResultsHerbizidgeraet.Rows.Count = 2
        Me.grdResultsHerbizidgeraet.Rows.DefaultSize = 19
        Me.grdResultsHerbizidgeraet.Size = New System.Drawing.Size(292, 492)
        Me.grdResultsHerbizidgeraet.StyleInfo = resources.GetString("grdResultsHerbizidgeraet.StyleInfo")
        Me.grdResultsHerbizidgeraet.TabIndex = 182
        '
        'cmdAddHerbizidgeraet
        '
        Me.cmdAddHerbizidgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddHerbizidgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddHerbizidgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdAddHerbizidgeraet.Image = CType(resources.GetObject("cmdAddHerbizidgeraet.Image"), System.Drawing.Image)
        Me.cmdAddHerbizidgeraet.Location = New System.Drawing.Point(301, 2)
        Me.cmdAddHerbizidgeraet.Name = "cmdAddHerbizidgeraet"
        Me.cmdAddHerbizidgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdAddHerbizidgeraet.TabIndex = 181
        Me.cmdAddHerbizidgeraet.Text = "Neuer Wartungsplan"
        Me.cmdAddHerbizidgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddHerbizidgeraet.UseVisualStyleBackColor = True
        '
        'cmdDelHerbizidgeraet
        '
        Me.cmdDelHerbizidgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelHerbizidgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelHerbizidgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelHerbizidgeraet.Image = CType(resources.GetObject("cmdDelHerbizidgeraet.Image"), System.Drawing.Image)
        Me.cmdDelHerbizidgeraet.Location = New System.Drawing.Point(727, 2)
        Me.cmdDelHerbizidgeraet.Name = "cmdDelHerbizidgeraet"
        Me.cmdDelHerbizidgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdDelHerbizidgeraet.TabIndex = 176
        Me.cmdDelHerbizidgeraet.Text = "Wartungsplan löschen"
        Me.cmdDelHerbizidgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelHerbizidgeraet.UseVisualStyleBackColor = True
        '
        'cmdSaveHerbizidgeraet
        '
        Me.cmdSaveHerbizidgeraet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveHerbizidgeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveHerbizidgeraet.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveHerbizidgeraet.Image = CType(resources.GetObject("cmdSaveHerbizidgeraet.Image"), System.Drawing.Image)
        Me.cmdSaveHerbizidgeraet.Location = New System.Drawing.Point(516, 2)
        Me.cmdSaveHerbizidgeraet.Name = "cmdSaveHerbizidgeraet"
        Me.cmdSaveHerbizidgeraet.Size = New System.Drawing.Size(205, 40)
        Me.cmdSaveHerbizidgeraet.TabIndex = 164
        Me.cmdSaveHerbizidgeraet.Text = "Wartungsplan speichern"
        Me.cmdSaveHerbizidgeraet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveHerbizidgeraet.UseVisualStyleBackColor = True
        '
        'tabDuengerstreuer
        '
        Me.tabDuengerstreuer.Controls.Add(Me.panduenger)
        Me.tabDuengerstreuer.Controls.Add(Me.cmdAddDuengerstreuer)
        Me.tabDuengerstreuer.Controls.Add(Me.cmdDelDuengerstreuer)
        Me.tabDuengerstreuer.Controls.Add(Me.cmdSaveDuengerstreuer)
        Me.tabDuengerstreuer.Controls.Add(Me.cmdFindDuengerstreuer)
        Me.tabDuengerstreuer.Controls.Add(Me.grdResultsDuengerstreuer)
        Me.tabDuengerstreuer.Location = New System.Drawing.Point(2, 30)
        Me.tabDuengerstreuer.Name = "tabDuengerstreuer"
        Me.tabDuengerstreuer.Size = New System.Drawing.Size(931, 539)
        Me.tabDuengerstreuer.TabIndex = 2
        Me.tabDuengerstreuer.Text = "Düngerstreuer"
        '
        'panduenger
        '
        Me.panduenger.Controls.Add(Me.lblduengercode)
        Me.panduenger.Controls.Add(Me.grdSubDuenger)
        Me.panduenger.Controls.Add(Me.dtAusfuellenDuenger)
        Me.panduenger.Controls.Add(Me.cmdAutoinsertDuenger)
        Me.panduenger.Controls.Add(Me.cmdPrintDuenger)
        Me.panduenger.Controls.Add(Me.cmdPreviewDuenger)
        Me.panduenger.Controls.Add(Me.cmdAddDuengerReparatur)
        Me.panduenger.Controls.Add(Me.grdMainDuenger)
        Me.panduenger.Controls.Add(Me.cmdDesignDuenger)
        Me.panduenger.Controls.Add(Me.cboMaschineDuenger)
        Me.panduenger.Controls.Add(Me.lblErgebnisDuenger)
        Me.panduenger.Controls.Add(Me.txtErgebnisDuenger)
        Me.panduenger.Controls.Add(Me.lblKaufjahrDuenger)
        Me.panduenger.Controls.Add(Me.txtKaufjahrDuenger)
        Me.panduenger.Controls.Add(Me.lblBaujahrDuenger)
        Me.panduenger.Controls.Add(Me.txtBaujahrDuenger)
        Me.panduenger.Controls.Add(Me.lblMaschineDuenger)
        Me.panduenger.Controls.Add(Me.cboBetriebDuenger)
        Me.panduenger.Controls.Add(Me.lblBetriebDuenger)
        Me.panduenger.Location = New System.Drawing.Point(298, 44)
        Me.panduenger.Name = "panduenger"
        Me.panduenger.Size = New System.Drawing.Size(636, 498)
        Me.panduenger.TabIndex = 211
        '
        'lblduengercode
        '
        Me.lblduengercode.AutoSize = True
        Me.lblduengercode.Location = New System.Drawing.Point(84, 13)
        Me.lblduengercode.Name = "lblduengercode"
        Me.lblduengercode.Size = New System.Drawing.Size(41, 18)
        Me.lblduengercode.TabIndex = 210
        Me.lblduengercode.Text = "code"
        Me.lblduengercode.Visible = False
        '
        'grdSubDuenger
        '
        Me.grdSubDuenger.ColumnInfo = resources.GetString("grdSubDuenger.ColumnInfo")
        Me.grdSubDuenger.Location = New System.Drawing.Point(3, 318)
        Me.grdSubDuenger.Name = "grdSubDuenger"
        Me.grdSubDuenger.Rows.Count = 1
        Me.grdSubDuenger.Rows.DefaultSize = 21
        Me.grdSubDuenger.Size = New System.Drawing.Size(631, 180)
        Me.grdSubDuenger.StyleInfo = resources.GetString("grdSubDuenger.StyleInfo")
        Me.grdSubDuenger.TabIndex = 209
        '
        'dtAusfuellenDuenger
        '
        Me.dtAusfuellenDuenger.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAusfuellenDuenger.Location = New System.Drawing.Point(518, 239)
        Me.dtAusfuellenDuenger.Name = "dtAusfuellenDuenger"
        Me.dtAusfuellenDuenger.Size = New System.Drawing.Size(115, 24)
        Me.dtAusfuellenDuenger.TabIndex = 208
        '
        'cmdAutoinsertDuenger
        '
        Me.cmdAutoinsertDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAutoinsertDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoinsertDuenger.Location = New System.Drawing.Point(514, 208)
        Me.cmdAutoinsertDuenger.Name = "cmdAutoinsertDuenger"
        Me.cmdAutoinsertDuenger.Size = New System.Drawing.Size(115, 25)
        Me.cmdAutoinsertDuenger.TabIndex = 207
        Me.cmdAutoinsertDuenger.Text = "Ausfüllen"
        Me.cmdAutoinsertDuenger.UseVisualStyleBackColor = True
        '
        'cmdPrintDuenger
        '
        Me.cmdPrintDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintDuenger.Location = New System.Drawing.Point(539, 154)
        Me.cmdPrintDuenger.Name = "cmdPrintDuenger"
        Me.cmdPrintDuenger.Size = New System.Drawing.Size(91, 48)
        Me.cmdPrintDuenger.TabIndex = 206
        Me.cmdPrintDuenger.Text = "Drucken"
        Me.cmdPrintDuenger.UseVisualStyleBackColor = True
        '
        'cmdPreviewDuenger
        '
        Me.cmdPreviewDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewDuenger.Location = New System.Drawing.Point(539, 100)
        Me.cmdPreviewDuenger.Name = "cmdPreviewDuenger"
        Me.cmdPreviewDuenger.Size = New System.Drawing.Size(91, 48)
        Me.cmdPreviewDuenger.TabIndex = 205
        Me.cmdPreviewDuenger.Text = "Vorschau"
        Me.cmdPreviewDuenger.UseVisualStyleBackColor = True
        '
        'cmdAddDuengerReparatur
        '
        Me.cmdAddDuengerReparatur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDuengerReparatur.Image = CType(resources.GetObject("cmdAddDuengerReparatur.Image"), System.Drawing.Image)
        Me.cmdAddDuengerReparatur.Location = New System.Drawing.Point(539, 280)
        Me.cmdAddDuengerReparatur.Name = "cmdAddDuengerReparatur"
        Me.cmdAddDuengerReparatur.Size = New System.Drawing.Size(91, 32)
        Me.cmdAddDuengerReparatur.TabIndex = 204
        Me.cmdAddDuengerReparatur.UseVisualStyleBackColor = True
        '
        'grdMainDuenger
        '
        Me.grdMainDuenger.ColumnInfo = resources.GetString("grdMainDuenger.ColumnInfo")
        Me.grdMainDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMainDuenger.Location = New System.Drawing.Point(3, 99)
        Me.grdMainDuenger.Name = "grdMainDuenger"
        Me.grdMainDuenger.Rows.Count = 10
        Me.grdMainDuenger.Rows.DefaultSize = 21
        Me.grdMainDuenger.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdMainDuenger.Size = New System.Drawing.Size(495, 213)
        Me.grdMainDuenger.StyleInfo = resources.GetString("grdMainDuenger.StyleInfo")
        Me.grdMainDuenger.TabIndex = 203
        '
        'cmdDesignDuenger
        '
        Me.cmdDesignDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignDuenger.Location = New System.Drawing.Point(328, 65)
        Me.cmdDesignDuenger.Name = "cmdDesignDuenger"
        Me.cmdDesignDuenger.Size = New System.Drawing.Size(91, 28)
        Me.cmdDesignDuenger.TabIndex = 202
        Me.cmdDesignDuenger.Text = "Design"
        Me.cmdDesignDuenger.UseVisualStyleBackColor = True
        Me.cmdDesignDuenger.Visible = False
        '
        'cboMaschineDuenger
        '
        Me.cboMaschineDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaschineDuenger.FormattingEnabled = True
        Me.cboMaschineDuenger.Location = New System.Drawing.Point(135, 35)
        Me.cboMaschineDuenger.Name = "cboMaschineDuenger"
        Me.cboMaschineDuenger.Size = New System.Drawing.Size(288, 28)
        Me.cboMaschineDuenger.TabIndex = 201
        '
        'lblErgebnisDuenger
        '
        Me.lblErgebnisDuenger.AutoSize = True
        Me.lblErgebnisDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErgebnisDuenger.Location = New System.Drawing.Point(438, 70)
        Me.lblErgebnisDuenger.Name = "lblErgebnisDuenger"
        Me.lblErgebnisDuenger.Size = New System.Drawing.Size(79, 18)
        Me.lblErgebnisDuenger.TabIndex = 200
        Me.lblErgebnisDuenger.Text = "Ergebnis:"
        '
        'txtErgebnisDuenger
        '
        Me.txtErgebnisDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErgebnisDuenger.Location = New System.Drawing.Point(518, 67)
        Me.txtErgebnisDuenger.Name = "txtErgebnisDuenger"
        Me.txtErgebnisDuenger.Size = New System.Drawing.Size(116, 26)
        Me.txtErgebnisDuenger.TabIndex = 199
        '
        'lblKaufjahrDuenger
        '
        Me.lblKaufjahrDuenger.AutoSize = True
        Me.lblKaufjahrDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKaufjahrDuenger.Location = New System.Drawing.Point(438, 38)
        Me.lblKaufjahrDuenger.Name = "lblKaufjahrDuenger"
        Me.lblKaufjahrDuenger.Size = New System.Drawing.Size(75, 18)
        Me.lblKaufjahrDuenger.TabIndex = 198
        Me.lblKaufjahrDuenger.Text = "Kaufjahr:"
        '
        'txtKaufjahrDuenger
        '
        Me.txtKaufjahrDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKaufjahrDuenger.Location = New System.Drawing.Point(518, 35)
        Me.txtKaufjahrDuenger.Name = "txtKaufjahrDuenger"
        Me.txtKaufjahrDuenger.Size = New System.Drawing.Size(116, 26)
        Me.txtKaufjahrDuenger.TabIndex = 197
        '
        'lblBaujahrDuenger
        '
        Me.lblBaujahrDuenger.AutoSize = True
        Me.lblBaujahrDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaujahrDuenger.Location = New System.Drawing.Point(438, 8)
        Me.lblBaujahrDuenger.Name = "lblBaujahrDuenger"
        Me.lblBaujahrDuenger.Size = New System.Drawing.Size(70, 18)
        Me.lblBaujahrDuenger.TabIndex = 196
        Me.lblBaujahrDuenger.Text = "Baujahr:"
        '
        'txtBaujahrDuenger
        '
        Me.txtBaujahrDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaujahrDuenger.Location = New System.Drawing.Point(518, 5)
        Me.txtBaujahrDuenger.Name = "txtBaujahrDuenger"
        Me.txtBaujahrDuenger.Size = New System.Drawing.Size(116, 26)
        Me.txtBaujahrDuenger.TabIndex = 195
        '
        'lblMaschineDuenger
        '
        Me.lblMaschineDuenger.AutoSize = True
        Me.lblMaschineDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaschineDuenger.Location = New System.Drawing.Point(5, 41)
        Me.lblMaschineDuenger.Name = "lblMaschineDuenger"
        Me.lblMaschineDuenger.Size = New System.Drawing.Size(118, 18)
        Me.lblMaschineDuenger.TabIndex = 194
        Me.lblMaschineDuenger.Text = "Hersteller/Typ:"
        '
        'cboBetriebDuenger
        '
        Me.cboBetriebDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetriebDuenger.FormattingEnabled = True
        Me.cboBetriebDuenger.Location = New System.Drawing.Point(135, 5)
        Me.cboBetriebDuenger.Name = "cboBetriebDuenger"
        Me.cboBetriebDuenger.Size = New System.Drawing.Size(288, 28)
        Me.cboBetriebDuenger.TabIndex = 193
        '
        'lblBetriebDuenger
        '
        Me.lblBetriebDuenger.AutoSize = True
        Me.lblBetriebDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebDuenger.Location = New System.Drawing.Point(5, 13)
        Me.lblBetriebDuenger.Name = "lblBetriebDuenger"
        Me.lblBetriebDuenger.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebDuenger.TabIndex = 192
        Me.lblBetriebDuenger.Text = "Betrieb:"
        '
        'cmdAddDuengerstreuer
        '
        Me.cmdAddDuengerstreuer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddDuengerstreuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddDuengerstreuer.ForeColor = System.Drawing.Color.Navy
        Me.cmdAddDuengerstreuer.Image = CType(resources.GetObject("cmdAddDuengerstreuer.Image"), System.Drawing.Image)
        Me.cmdAddDuengerstreuer.Location = New System.Drawing.Point(301, 3)
        Me.cmdAddDuengerstreuer.Name = "cmdAddDuengerstreuer"
        Me.cmdAddDuengerstreuer.Size = New System.Drawing.Size(205, 40)
        Me.cmdAddDuengerstreuer.TabIndex = 191
        Me.cmdAddDuengerstreuer.Text = "Neuer Wartungsplan"
        Me.cmdAddDuengerstreuer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddDuengerstreuer.UseVisualStyleBackColor = True
        '
        'cmdDelDuengerstreuer
        '
        Me.cmdDelDuengerstreuer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelDuengerstreuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelDuengerstreuer.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelDuengerstreuer.Image = CType(resources.GetObject("cmdDelDuengerstreuer.Image"), System.Drawing.Image)
        Me.cmdDelDuengerstreuer.Location = New System.Drawing.Point(727, 3)
        Me.cmdDelDuengerstreuer.Name = "cmdDelDuengerstreuer"
        Me.cmdDelDuengerstreuer.Size = New System.Drawing.Size(205, 40)
        Me.cmdDelDuengerstreuer.TabIndex = 190
        Me.cmdDelDuengerstreuer.Text = "Wartungsplan löschen"
        Me.cmdDelDuengerstreuer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelDuengerstreuer.UseVisualStyleBackColor = True
        '
        'cmdSaveDuengerstreuer
        '
        Me.cmdSaveDuengerstreuer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveDuengerstreuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveDuengerstreuer.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveDuengerstreuer.Image = CType(resources.GetObject("cmdSaveDuengerstreuer.Image"), System.Drawing.Image)
        Me.cmdSaveDuengerstreuer.Location = New System.Drawing.Point(516, 3)
        Me.cmdSaveDuengerstreuer.Name = "cmdSaveDuengerstreuer"
        Me.cmdSaveDuengerstreuer.Size = New System.Drawing.Size(205, 40)
        Me.cmdSaveDuengerstreuer.TabIndex = 189
        Me.cmdSaveDuengerstreuer.Text = "Wartungsplan speichern"
        Me.cmdSaveDuengerstreuer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveDuengerstreuer.UseVisualStyleBackColor = True
        '
        'cmdFindDuengerstreuer
        '
        Me.cmdFindDuengerstreuer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindDuengerstreuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindDuengerstreuer.ForeColor = System.Drawing.Color.Navy
        Me.cmdFindDuengerstreuer.Image = CType(resources.GetObject("cmdFindDuengerstreuer.Image"), System.Drawing.Image)
        Me.cmdFindDuengerstreuer.Location = New System.Drawing.Point(244, 8)
        Me.cmdFindDuengerstreuer.Name = "cmdFindDuengerstreuer"
        Me.cmdFindDuengerstreuer.Size = New System.Drawing.Size(51, 34)
        Me.cmdFindDuengerstreuer.TabIndex = 188
        Me.cmdFindDuengerstreuer.UseVisualStyleBackColor = True
        '
        'grdResultsDuengerstreuer
        '
        Me.grdResultsDuengerstreuer.ColumnInfo = resources.GetString("grdResultsDuengerstreuer.ColumnInfo")
        Me.grdResultsDuengerstreuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultsDuengerstreuer.Location = New System.Drawing.Point(3, 48)
        Me.grdResultsDuengerstreuer.Name = "grdResultsDuengerstreuer"
        Me.grdResultsDuengerstreuer.Rows.Count = 2
        Me.grdResultsDuengerstreuer.Rows.DefaultSize = 19
        Me.grdResultsDuengerstreuer.Size = New System.Drawing.Size(292, 492)
        Me.grdResultsDuengerstreuer.StyleInfo = resources.GetString("grdResultsDuengerstreuer.StyleInfo")
        Me.grdResultsDuengerstreuer.TabIndex = 187
        '
        'tabFertigationBeregnung
        '
        Me.tabFertigationBeregnung.Controls.Add(Me.panfertigberegnung)
        Me.tabFertigationBeregnung.Controls.Add(Me.cmdAddFertigBeregnung)
        Me.tabFertigationBeregnung.Controls.Add(Me.cmdDelFertigBeregnung)
        Me.tabFertigationBeregnung.Controls.Add(Me.cmdSaveFertigBeregnung)
        Me.tabFertigationBeregnung.Controls.Add(Me.cmdFindFertigBeregnung)
        Me.tabFertigationBeregnung.Controls.Add(Me.grdResultsFertigBeregnung)
        Me.tabFertigationBeregnung.Location = New System.Drawing.Point(2, 30)
        Me.tabFertigationBeregnung.Name = "tabFertigationBeregnung"
        Me.tabFertigationBeregnung.Size = New System.Drawing.Size(931, 539)
        Me.tabFertigationBeregnung.TabIndex = 3
        Me.tabFertigationBeregnung.Text = "Fertigation/Beregnung"
        '
        'panfertigberegnung
        '
        Me.panfertigberegnung.Controls.Add(Me.lblErgebnisFertig)
        Me.panfertigberegnung.Controls.Add(Me.txtErgebnisFertig)
        Me.panfertigberegnung.Controls.Add(Me.grpFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.lblFertigCode)
        Me.panfertigberegnung.Controls.Add(Me.grdSubFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.dtAusfuellenFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cmdAutoinsertFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cmdPrintFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cmdPreviewFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cmdAddFertigBeregnungReparatur)
        Me.panfertigberegnung.Controls.Add(Me.grdMainFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cmdDesignFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.lblBaujahrFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.txtBaujahrFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.cboBetriebFertigBeregnung)
        Me.panfertigberegnung.Controls.Add(Me.lblBetriebFertigBeregnung)
        Me.panfertigberegnung.Location = New System.Drawing.Point(298, 45)
        Me.panfertigberegnung.Name = "panfertigberegnung"
        Me.panfertigberegnung.Size = New System.Drawing.Size(636, 497)
        Me.panfertigberegnung.TabIndex = 229
        '
        'lblErgebnisFertig
        '
        Me.lblErgebnisFertig.AutoSize = True
        Me.lblErgebnisFertig.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErgebnisFertig.Location = New System.Drawing.Point(438, 33)
        Me.lblErgebnisFertig.Name = "lblErgebnisFertig"
        Me.lblErgebnisFertig.Size = New System.Drawing.Size(79, 18)
        Me.lblErgebnisFertig.TabIndex = 228
        Me.lblErgebnisFertig.Text = "Ergebnis:"
        '
        'txtErgebnisFertig
        '
        Me.txtErgebnisFertig.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErgebnisFertig.Location = New System.Drawing.Point(518, 30)
        Me.txtErgebnisFertig.Name = "txtErgebnisFertig"
        Me.txtErgebnisFertig.Size = New System.Drawing.Size(116, 26)
        Me.txtErgebnisFertig.TabIndex = 227
        '
        'grpFertigBeregnung
        '
        Me.grpFertigBeregnung.Controls.Add(Me.radBeregnung)
        Me.grpFertigBeregnung.Controls.Add(Me.radFertig)
        Me.grpFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFertigBeregnung.Location = New System.Drawing.Point(8, 35)
        Me.grpFertigBeregnung.Name = "grpFertigBeregnung"
        Me.grpFertigBeregnung.Size = New System.Drawing.Size(255, 54)
        Me.grpFertigBeregnung.TabIndex = 226
        Me.grpFertigBeregnung.TabStop = False
        Me.grpFertigBeregnung.Text = "Auswahl Anlage"
        '
        'radBeregnung
        '
        Me.radBeregnung.AutoSize = True
        Me.radBeregnung.Location = New System.Drawing.Point(151, 21)
        Me.radBeregnung.Name = "radBeregnung"
        Me.radBeregnung.Size = New System.Drawing.Size(101, 20)
        Me.radBeregnung.TabIndex = 1
        Me.radBeregnung.TabStop = True
        Me.radBeregnung.Text = "Beregnung"
        Me.radBeregnung.UseVisualStyleBackColor = True
        '
        'radFertig
        '
        Me.radFertig.AutoSize = True
        Me.radFertig.Location = New System.Drawing.Point(6, 19)
        Me.radFertig.Name = "radFertig"
        Me.radFertig.Size = New System.Drawing.Size(100, 20)
        Me.radFertig.TabIndex = 0
        Me.radFertig.TabStop = True
        Me.radFertig.Text = "Fertigation"
        Me.radFertig.UseVisualStyleBackColor = True
        '
        'lblFertigCode
        '
        Me.lblFertigCode.AutoSize = True
        Me.lblFertigCode.Location = New System.Drawing.Point(84, 9)
        Me.lblFertigCode.Name = "lblFertigCode"
        Me.lblFertigCode.Size = New System.Drawing.Size(41, 18)
        Me.lblFertigCode.TabIndex = 225
        Me.lblFertigCode.Text = "code"
        Me.lblFertigCode.Visible = False
        '
        'grdSubFertigBeregnung
        '
        Me.grdSubFertigBeregnung.ColumnInfo = resources.GetString("grdSubFertigBeregnung.ColumnInfo")
        Me.grdSubFertigBeregnung.Location = New System.Drawing.Point(3, 314)
        Me.grdSubFertigBeregnung.Name = "grdSubFertigBeregnung"
        Me.grdSubFertigBeregnung.Rows.Count = 1
        Me.grdSubFertigBeregnung.Rows.DefaultSize = 21
        Me.grdSubFertigBeregnung.Size = New System.Drawing.Size(631, 180)
        Me.grdSubFertigBeregnung.StyleInfo = resources.GetString("grdSubFertigBeregnung.StyleInfo")
        Me.grdSubFertigBeregnung.TabIndex = 224
        '
        'dtAusfuellenFertigBeregnung
        '
        Me.dtAusfuellenFertigBeregnung.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAusfuellenFertigBeregnung.Location = New System.Drawing.Point(518, 235)
        Me.dtAusfuellenFertigBeregnung.Name = "dtAusfuellenFertigBeregnung"
        Me.dtAusfuellenFertigBeregnung.Size = New System.Drawing.Size(115, 24)
        Me.dtAusfuellenFertigBeregnung.TabIndex = 223
        '
        'cmdAutoinsertFertigBeregnung
        '
        Me.cmdAutoinsertFertigBeregnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAutoinsertFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoinsertFertigBeregnung.Location = New System.Drawing.Point(514, 204)
        Me.cmdAutoinsertFertigBeregnung.Name = "cmdAutoinsertFertigBeregnung"
        Me.cmdAutoinsertFertigBeregnung.Size = New System.Drawing.Size(115, 25)
        Me.cmdAutoinsertFertigBeregnung.TabIndex = 222
        Me.cmdAutoinsertFertigBeregnung.Text = "Ausfüllen"
        Me.cmdAutoinsertFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdPrintFertigBeregnung
        '
        Me.cmdPrintFertigBeregnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintFertigBeregnung.Location = New System.Drawing.Point(539, 150)
        Me.cmdPrintFertigBeregnung.Name = "cmdPrintFertigBeregnung"
        Me.cmdPrintFertigBeregnung.Size = New System.Drawing.Size(91, 48)
        Me.cmdPrintFertigBeregnung.TabIndex = 221
        Me.cmdPrintFertigBeregnung.Text = "Drucken"
        Me.cmdPrintFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdPreviewFertigBeregnung
        '
        Me.cmdPreviewFertigBeregnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviewFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviewFertigBeregnung.Location = New System.Drawing.Point(539, 96)
        Me.cmdPreviewFertigBeregnung.Name = "cmdPreviewFertigBeregnung"
        Me.cmdPreviewFertigBeregnung.Size = New System.Drawing.Size(91, 48)
        Me.cmdPreviewFertigBeregnung.TabIndex = 220
        Me.cmdPreviewFertigBeregnung.Text = "Vorschau"
        Me.cmdPreviewFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdAddFertigBeregnungReparatur
        '
        Me.cmdAddFertigBeregnungReparatur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddFertigBeregnungReparatur.Image = CType(resources.GetObject("cmdAddFertigBeregnungReparatur.Image"), System.Drawing.Image)
        Me.cmdAddFertigBeregnungReparatur.Location = New System.Drawing.Point(539, 276)
        Me.cmdAddFertigBeregnungReparatur.Name = "cmdAddFertigBeregnungReparatur"
        Me.cmdAddFertigBeregnungReparatur.Size = New System.Drawing.Size(91, 32)
        Me.cmdAddFertigBeregnungReparatur.TabIndex = 219
        Me.cmdAddFertigBeregnungReparatur.UseVisualStyleBackColor = True
        '
        'grdMainFertigBeregnung
        '
        Me.grdMainFertigBeregnung.ColumnInfo = resources.GetString("grdMainFertigBeregnung.ColumnInfo")
        Me.grdMainFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMainFertigBeregnung.Location = New System.Drawing.Point(3, 95)
        Me.grdMainFertigBeregnung.Name = "grdMainFertigBeregnung"
        Me.grdMainFertigBeregnung.Rows.Count = 10
        Me.grdMainFertigBeregnung.Rows.DefaultSize = 21
        Me.grdMainFertigBeregnung.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdMainFertigBeregnung.Size = New System.Drawing.Size(509, 213)
        Me.grdMainFertigBeregnung.StyleInfo = resources.GetString("grdMainFertigBeregnung.StyleInfo")
        Me.grdMainFertigBeregnung.TabIndex = 218
        '
        'cmdDesignFertigBeregnung
        '
        Me.cmdDesignFertigBeregnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignFertigBeregnung.Location = New System.Drawing.Point(538, 62)
        Me.cmdDesignFertigBeregnung.Name = "cmdDesignFertigBeregnung"
        Me.cmdDesignFertigBeregnung.Size = New System.Drawing.Size(91, 28)
        Me.cmdDesignFertigBeregnung.TabIndex = 217
        Me.cmdDesignFertigBeregnung.Text = "Design"
        Me.cmdDesignFertigBeregnung.UseVisualStyleBackColor = True
        Me.cmdDesignFertigBeregnung.Visible = False
        '
        'lblBaujahrFertigBeregnung
        '
        Me.lblBaujahrFertigBeregnung.AutoSize = True
        Me.lblBaujahrFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaujahrFertigBeregnung.Location = New System.Drawing.Point(438, 4)
        Me.lblBaujahrFertigBeregnung.Name = "lblBaujahrFertigBeregnung"
        Me.lblBaujahrFertigBeregnung.Size = New System.Drawing.Size(70, 18)
        Me.lblBaujahrFertigBeregnung.TabIndex = 215
        Me.lblBaujahrFertigBeregnung.Text = "Baujahr:"
        '
        'txtBaujahrFertigBeregnung
        '
        Me.txtBaujahrFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaujahrFertigBeregnung.Location = New System.Drawing.Point(518, 1)
        Me.txtBaujahrFertigBeregnung.Name = "txtBaujahrFertigBeregnung"
        Me.txtBaujahrFertigBeregnung.Size = New System.Drawing.Size(116, 26)
        Me.txtBaujahrFertigBeregnung.TabIndex = 214
        '
        'cboBetriebFertigBeregnung
        '
        Me.cboBetriebFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetriebFertigBeregnung.FormattingEnabled = True
        Me.cboBetriebFertigBeregnung.Location = New System.Drawing.Point(135, 1)
        Me.cboBetriebFertigBeregnung.Name = "cboBetriebFertigBeregnung"
        Me.cboBetriebFertigBeregnung.Size = New System.Drawing.Size(288, 28)
        Me.cboBetriebFertigBeregnung.TabIndex = 212
        '
        'lblBetriebFertigBeregnung
        '
        Me.lblBetriebFertigBeregnung.AutoSize = True
        Me.lblBetriebFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebFertigBeregnung.Location = New System.Drawing.Point(5, 9)
        Me.lblBetriebFertigBeregnung.Name = "lblBetriebFertigBeregnung"
        Me.lblBetriebFertigBeregnung.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebFertigBeregnung.TabIndex = 211
        Me.lblBetriebFertigBeregnung.Text = "Betrieb:"
        '
        'cmdAddFertigBeregnung
        '
        Me.cmdAddFertigBeregnung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddFertigBeregnung.ForeColor = System.Drawing.Color.Navy
        Me.cmdAddFertigBeregnung.Image = CType(resources.GetObject("cmdAddFertigBeregnung.Image"), System.Drawing.Image)
        Me.cmdAddFertigBeregnung.Location = New System.Drawing.Point(301, 3)
        Me.cmdAddFertigBeregnung.Name = "cmdAddFertigBeregnung"
        Me.cmdAddFertigBeregnung.Size = New System.Drawing.Size(205, 40)
        Me.cmdAddFertigBeregnung.TabIndex = 194
        Me.cmdAddFertigBeregnung.Text = "Neuer Wartungsplan"
        Me.cmdAddFertigBeregnung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdDelFertigBeregnung
        '
        Me.cmdDelFertigBeregnung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelFertigBeregnung.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelFertigBeregnung.Image = CType(resources.GetObject("cmdDelFertigBeregnung.Image"), System.Drawing.Image)
        Me.cmdDelFertigBeregnung.Location = New System.Drawing.Point(727, 3)
        Me.cmdDelFertigBeregnung.Name = "cmdDelFertigBeregnung"
        Me.cmdDelFertigBeregnung.Size = New System.Drawing.Size(205, 40)
        Me.cmdDelFertigBeregnung.TabIndex = 193
        Me.cmdDelFertigBeregnung.Text = "Wartungsplan löschen"
        Me.cmdDelFertigBeregnung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdSaveFertigBeregnung
        '
        Me.cmdSaveFertigBeregnung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveFertigBeregnung.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveFertigBeregnung.Image = CType(resources.GetObject("cmdSaveFertigBeregnung.Image"), System.Drawing.Image)
        Me.cmdSaveFertigBeregnung.Location = New System.Drawing.Point(516, 3)
        Me.cmdSaveFertigBeregnung.Name = "cmdSaveFertigBeregnung"
        Me.cmdSaveFertigBeregnung.Size = New System.Drawing.Size(205, 40)
        Me.cmdSaveFertigBeregnung.TabIndex = 192
        Me.cmdSaveFertigBeregnung.Text = "Wartungsplan speichern"
        Me.cmdSaveFertigBeregnung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveFertigBeregnung.UseVisualStyleBackColor = True
        '
        'cmdFindFertigBeregnung
        '
        Me.cmdFindFertigBeregnung.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindFertigBeregnung.ForeColor = System.Drawing.Color.Navy
        Me.cmdFindFertigBeregnung.Image = CType(resources.GetObject("cmdFindFertigBeregnung.Image"), System.Drawing.Image)
        Me.cmdFindFertigBeregnung.Location = New System.Drawing.Point(244, 8)
        Me.cmdFindFertigBeregnung.Name = "cmdFindFertigBeregnung"
        Me.cmdFindFertigBeregnung.Size = New System.Drawing.Size(51, 34)
        Me.cmdFindFertigBeregnung.TabIndex = 190
        Me.cmdFindFertigBeregnung.UseVisualStyleBackColor = True
        '
        'grdResultsFertigBeregnung
        '
        Me.grdResultsFertigBeregnung.ColumnInfo = resources.GetString("grdResultsFertigBeregnung.ColumnInfo")
        Me.grdResultsFertigBeregnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultsFertigBeregnung.Location = New System.Drawing.Point(3, 48)
        Me.grdResultsFertigBeregnung.Name = "grdResultsFertigBeregnung"
        Me.grdResultsFertigBeregnung.Rows.Count = 2
        Me.grdResultsFertigBeregnung.Rows.DefaultSize = 19
        Me.grdResultsFertigBeregnung.Size = New System.Drawing.Size(292, 492)
        Me.grdResultsFertigBeregnung.StyleInfo = resources.GetString("grdResultsFertigBeregnung.StyleInfo")
        Me.grdResultsFertigBeregnung.TabIndex = 189
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(540, 12)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 158
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'LLHerbizid
        '
        Me.LLHerbizid.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLHerbizid.PreviewControl = Nothing
        Me.LLHerbizid.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'lblverband
        '
        Me.lblverband.AutoSize = True
        Me.lblverband.Location = New System.Drawing.Point(594, 17)
        Me.lblverband.Name = "lblverband"
        Me.lblverband.Size = New System.Drawing.Size(47, 13)
        Me.lblverband.TabIndex = 159
        Me.lblverband.Text = "Verband"
        Me.lblverband.Visible = False
        '
        'LLDuenger
        '
        Me.LLDuenger.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLDuenger.PreviewControl = Nothing
        Me.LLDuenger.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'LLFertig
        '
        Me.LLFertig.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LLFertig.PreviewControl = Nothing
        Me.LLFertig.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'frmWartungsplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.lblverband)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.docWartungsplan)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWartungsplan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wartungspläne"
        CType(Me.docWartungsplan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docWartungsplan.ResumeLayout(False)
        Me.TabSpruehgeraet.ResumeLayout(False)
        Me.Pansprueh.ResumeLayout(False)
        Me.Pansprueh.PerformLayout()
        CType(Me.grdSubSpruehgeraet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMainSpruehgeraet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResultSpruehgeraet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHerbizidgeraet.ResumeLayout(False)
        Me.panherbizid.ResumeLayout(False)
        Me.panherbizid.PerformLayout()
        CType(Me.grdSubHerbizid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMainHerbizid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResultsHerbizidgeraet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDuengerstreuer.ResumeLayout(False)
        Me.panduenger.ResumeLayout(False)
        Me.panduenger.PerformLayout()
        CType(Me.grdSubDuenger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMainDuenger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResultsDuengerstreuer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFertigationBeregnung.ResumeLayout(False)
        Me.panfertigberegnung.ResumeLayout(False)
        Me.panfertigberegnung.PerformLayout()
        Me.grpFertigBeregnung.ResumeLayout(False)
        Me.grpFertigBeregnung.PerformLayout()
        CType(Me.grdSubFertigBeregnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMainFertigBeregnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResultsFertigBeregnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
