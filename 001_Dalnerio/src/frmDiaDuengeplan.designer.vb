<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaDuengeplan
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaDuengeplan))
        Me.lblDuengerCount = New System.Windows.Forms.Label()
        Me.cmdSucheDuenger = New System.Windows.Forms.Button()
        Me.txtSucheDuenger = New System.Windows.Forms.TextBox()
        Me.lblSucheDuenger = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.lblNahrstoffe = New System.Windows.Forms.Label()
        Me.cboNahrstoffe = New System.Windows.Forms.ComboBox()
        Me.cmdSetData = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdDuenger = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conFreischaltung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsfreischalten = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboKarbonat = New System.Windows.Forms.ComboBox()
        Me.cboBor = New System.Windows.Forms.ComboBox()
        Me.cboMagnesium = New System.Windows.Forms.ComboBox()
        Me.cboKalium = New System.Windows.Forms.ComboBox()
        Me.cboPhosphat = New System.Windows.Forms.ComboBox()
        Me.lblKarbonat = New System.Windows.Forms.Label()
        Me.lblBor = New System.Windows.Forms.Label()
        Me.lblMagnesium = New System.Windows.Forms.Label()
        Me.lblKalium = New System.Windows.Forms.Label()
        Me.lblPhosphat = New System.Windows.Forms.Label()
        Me.txtphosphat = New System.Windows.Forms.TextBox()
        Me.txtkalium = New System.Windows.Forms.TextBox()
        Me.txtMagnesium = New System.Windows.Forms.TextBox()
        Me.txtBor = New System.Windows.Forms.TextBox()
        Me.cbozeitpunkt = New System.Windows.Forms.ComboBox()
        Me.lblZeitpunkt = New System.Windows.Forms.Label()
        Me.cbojahr = New System.Windows.Forms.ComboBox()
        Me.lblJahr = New System.Windows.Forms.Label()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.lblkgphosphat = New System.Windows.Forms.Label()
        Me.lblkgkalium = New System.Windows.Forms.Label()
        Me.lblkgmagnesium = New System.Windows.Forms.Label()
        Me.lblkgbor = New System.Windows.Forms.Label()
        Me.lblNaehrstoff = New System.Windows.Forms.Label()
        Me.lblBedarf = New System.Windows.Forms.Label()
        Me.lblBedarfkg = New System.Windows.Forms.Label()
        Me.lblBerechnung = New System.Windows.Forms.Button()
        Me.lblBedarfDuenger = New System.Windows.Forms.Label()
        Me.lblBedarfBorKg = New System.Windows.Forms.Label()
        Me.lblBedarfMagnesiumKg = New System.Windows.Forms.Label()
        Me.lblBedarfKaliumKg = New System.Windows.Forms.Label()
        Me.lblBedarfPhosphatKg = New System.Windows.Forms.Label()
        Me.txtBedarfDuengerBor = New System.Windows.Forms.TextBox()
        Me.txtBedarfDuengerMagnesium = New System.Windows.Forms.TextBox()
        Me.txtBedarfDuengerKalium = New System.Windows.Forms.TextBox()
        Me.txtBedarfDuengerPhosphat = New System.Windows.Forms.TextBox()
        Me.radPhosphat = New System.Windows.Forms.RadioButton()
        Me.radKalium = New System.Windows.Forms.RadioButton()
        Me.radmagnesium = New System.Windows.Forms.RadioButton()
        Me.radBor = New System.Windows.Forms.RadioButton()
        Me.radKarbonat = New System.Windows.Forms.RadioButton()
        Me.cmdMarkierungEntfernen = New System.Windows.Forms.Button()
        Me.lblBerechneterDuenger = New System.Windows.Forms.Label()
        Me.grpEingabe = New System.Windows.Forms.GroupBox()
        Me.chkAlleDuenger = New System.Windows.Forms.CheckBox()
        Me.grpFilter.SuspendLayout()
        CType(Me.grdDuenger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conFreischaltung.SuspendLayout()
        Me.grpEingabe.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDuengerCount
        '
        Me.lblDuengerCount.AutoSize = True
        Me.lblDuengerCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuengerCount.Location = New System.Drawing.Point(278, 12)
        Me.lblDuengerCount.Name = "lblDuengerCount"
        Me.lblDuengerCount.Size = New System.Drawing.Size(0, 16)
        Me.lblDuengerCount.TabIndex = 129
        '
        'cmdSucheDuenger
        '
        Me.cmdSucheDuenger.Image = CType(resources.GetObject("cmdSucheDuenger.Image"), System.Drawing.Image)
        Me.cmdSucheDuenger.Location = New System.Drawing.Point(238, 5)
        Me.cmdSucheDuenger.Name = "cmdSucheDuenger"
        Me.cmdSucheDuenger.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheDuenger.TabIndex = 128
        Me.cmdSucheDuenger.UseVisualStyleBackColor = True
        '
        'txtSucheDuenger
        '
        Me.txtSucheDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSucheDuenger.Location = New System.Drawing.Point(65, 9)
        Me.txtSucheDuenger.Name = "txtSucheDuenger"
        Me.txtSucheDuenger.Size = New System.Drawing.Size(173, 24)
        Me.txtSucheDuenger.TabIndex = 127
        '
        'lblSucheDuenger
        '
        Me.lblSucheDuenger.AutoSize = True
        Me.lblSucheDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheDuenger.Location = New System.Drawing.Point(9, 9)
        Me.lblSucheDuenger.Name = "lblSucheDuenger"
        Me.lblSucheDuenger.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheDuenger.TabIndex = 126
        Me.lblSucheDuenger.Text = "Suche"
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.lblNahrstoffe)
        Me.grpFilter.Controls.Add(Me.cboNahrstoffe)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(3, 450)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(382, 77)
        Me.grpFilter.TabIndex = 124
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAll.Location = New System.Drawing.Point(218, 32)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(146, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'lblNahrstoffe
        '
        Me.lblNahrstoffe.AutoSize = True
        Me.lblNahrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNahrstoffe.Location = New System.Drawing.Point(11, 23)
        Me.lblNahrstoffe.Name = "lblNahrstoffe"
        Me.lblNahrstoffe.Size = New System.Drawing.Size(81, 18)
        Me.lblNahrstoffe.TabIndex = 7
        Me.lblNahrstoffe.Text = "Nährstoffe:"
        '
        'cboNahrstoffe
        '
        Me.cboNahrstoffe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNahrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNahrstoffe.FormattingEnabled = True
        Me.cboNahrstoffe.Location = New System.Drawing.Point(14, 41)
        Me.cboNahrstoffe.Name = "cboNahrstoffe"
        Me.cboNahrstoffe.Size = New System.Drawing.Size(201, 26)
        Me.cboNahrstoffe.TabIndex = 3
        '
        'cmdSetData
        '
        Me.cmdSetData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetData.ForeColor = System.Drawing.Color.Red
        Me.cmdSetData.Location = New System.Drawing.Point(708, 467)
        Me.cmdSetData.Name = "cmdSetData"
        Me.cmdSetData.Size = New System.Drawing.Size(205, 60)
        Me.cmdSetData.TabIndex = 122
        Me.cmdSetData.Text = "Dünger übernehmen"
        Me.cmdSetData.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(809, 1)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(131, 38)
        Me.cmdExit.TabIndex = 121
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'grdDuenger
        '
        Me.grdDuenger.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdDuenger.ColumnInfo = resources.GetString("grdDuenger.ColumnInfo")
        Me.grdDuenger.ContextMenuStrip = Me.conFreischaltung
        Me.grdDuenger.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDuenger.Location = New System.Drawing.Point(3, 40)
        Me.grdDuenger.Name = "grdDuenger"
        Me.grdDuenger.Rows.Count = 1
        Me.grdDuenger.Rows.DefaultSize = 18
        Me.grdDuenger.Size = New System.Drawing.Size(937, 265)
        Me.grdDuenger.StyleInfo = resources.GetString("grdDuenger.StyleInfo")
        Me.grdDuenger.TabIndex = 120
        '
        'conFreischaltung
        '
        Me.conFreischaltung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsfreischalten})
        Me.conFreischaltung.Name = "conFreischaltung"
        Me.conFreischaltung.Size = New System.Drawing.Size(301, 26)
        '
        'tsfreischalten
        '
        Me.tsfreischalten.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsfreischalten.Name = "tsfreischalten"
        Me.tsfreischalten.Size = New System.Drawing.Size(300, 22)
        Me.tsfreischalten.Text = "Ausgewähltes Mittel freischalten"
        '
        'cboKarbonat
        '
        Me.cboKarbonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKarbonat.FormattingEnabled = True
        Me.cboKarbonat.Location = New System.Drawing.Point(557, 367)
        Me.cboKarbonat.Name = "cboKarbonat"
        Me.cboKarbonat.Size = New System.Drawing.Size(95, 24)
        Me.cboKarbonat.TabIndex = 139
        '
        'cboBor
        '
        Me.cboBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBor.FormattingEnabled = True
        Me.cboBor.Location = New System.Drawing.Point(454, 367)
        Me.cboBor.Name = "cboBor"
        Me.cboBor.Size = New System.Drawing.Size(61, 24)
        Me.cboBor.TabIndex = 138
        '
        'cboMagnesium
        '
        Me.cboMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMagnesium.FormattingEnabled = True
        Me.cboMagnesium.Location = New System.Drawing.Point(340, 367)
        Me.cboMagnesium.Name = "cboMagnesium"
        Me.cboMagnesium.Size = New System.Drawing.Size(61, 24)
        Me.cboMagnesium.TabIndex = 137
        '
        'cboKalium
        '
        Me.cboKalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKalium.FormattingEnabled = True
        Me.cboKalium.Location = New System.Drawing.Point(244, 367)
        Me.cboKalium.Name = "cboKalium"
        Me.cboKalium.Size = New System.Drawing.Size(61, 24)
        Me.cboKalium.TabIndex = 136
        '
        'cboPhosphat
        '
        Me.cboPhosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPhosphat.FormattingEnabled = True
        Me.cboPhosphat.Location = New System.Drawing.Point(149, 366)
        Me.cboPhosphat.Name = "cboPhosphat"
        Me.cboPhosphat.Size = New System.Drawing.Size(61, 24)
        Me.cboPhosphat.TabIndex = 135
        '
        'lblKarbonat
        '
        Me.lblKarbonat.AutoSize = True
        Me.lblKarbonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKarbonat.Location = New System.Drawing.Point(554, 342)
        Me.lblKarbonat.Name = "lblKarbonat"
        Me.lblKarbonat.Size = New System.Drawing.Size(109, 17)
        Me.lblKarbonat.TabIndex = 134
        Me.lblKarbonat.Text = "Karbonatgehalt:"
        '
        'lblBor
        '
        Me.lblBor.AutoSize = True
        Me.lblBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBor.Location = New System.Drawing.Point(451, 342)
        Me.lblBor.Name = "lblBor"
        Me.lblBor.Size = New System.Drawing.Size(34, 17)
        Me.lblBor.TabIndex = 133
        Me.lblBor.Text = "Bor:"
        '
        'lblMagnesium
        '
        Me.lblMagnesium.AutoSize = True
        Me.lblMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMagnesium.Location = New System.Drawing.Point(337, 342)
        Me.lblMagnesium.Name = "lblMagnesium"
        Me.lblMagnesium.Size = New System.Drawing.Size(84, 17)
        Me.lblMagnesium.TabIndex = 132
        Me.lblMagnesium.Text = "Magnesium:"
        '
        'lblKalium
        '
        Me.lblKalium.AutoSize = True
        Me.lblKalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKalium.Location = New System.Drawing.Point(241, 342)
        Me.lblKalium.Name = "lblKalium"
        Me.lblKalium.Size = New System.Drawing.Size(54, 17)
        Me.lblKalium.TabIndex = 131
        Me.lblKalium.Text = "Kalium:"
        '
        'lblPhosphat
        '
        Me.lblPhosphat.AutoSize = True
        Me.lblPhosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhosphat.Location = New System.Drawing.Point(146, 341)
        Me.lblPhosphat.Name = "lblPhosphat"
        Me.lblPhosphat.Size = New System.Drawing.Size(72, 17)
        Me.lblPhosphat.TabIndex = 130
        Me.lblPhosphat.Text = "Phosphat:"
        '
        'txtphosphat
        '
        Me.txtphosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtphosphat.Location = New System.Drawing.Point(149, 397)
        Me.txtphosphat.Name = "txtphosphat"
        Me.txtphosphat.Size = New System.Drawing.Size(46, 22)
        Me.txtphosphat.TabIndex = 140
        '
        'txtkalium
        '
        Me.txtkalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtkalium.Location = New System.Drawing.Point(244, 398)
        Me.txtkalium.Name = "txtkalium"
        Me.txtkalium.Size = New System.Drawing.Size(41, 22)
        Me.txtkalium.TabIndex = 141
        '
        'txtMagnesium
        '
        Me.txtMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMagnesium.Location = New System.Drawing.Point(340, 398)
        Me.txtMagnesium.Name = "txtMagnesium"
        Me.txtMagnesium.Size = New System.Drawing.Size(45, 22)
        Me.txtMagnesium.TabIndex = 142
        '
        'txtBor
        '
        Me.txtBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBor.Location = New System.Drawing.Point(454, 398)
        Me.txtBor.Name = "txtBor"
        Me.txtBor.Size = New System.Drawing.Size(44, 22)
        Me.txtBor.TabIndex = 143
        '
        'cbozeitpunkt
        '
        Me.cbozeitpunkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbozeitpunkt.FormattingEnabled = True
        Me.cbozeitpunkt.Location = New System.Drawing.Point(93, 38)
        Me.cbozeitpunkt.Name = "cbozeitpunkt"
        Me.cbozeitpunkt.Size = New System.Drawing.Size(88, 24)
        Me.cbozeitpunkt.TabIndex = 146
        '
        'lblZeitpunkt
        '
        Me.lblZeitpunkt.AutoSize = True
        Me.lblZeitpunkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitpunkt.Location = New System.Drawing.Point(90, 13)
        Me.lblZeitpunkt.Name = "lblZeitpunkt"
        Me.lblZeitpunkt.Size = New System.Drawing.Size(71, 17)
        Me.lblZeitpunkt.TabIndex = 145
        Me.lblZeitpunkt.Text = "Zeitpunkt:"
        '
        'cbojahr
        '
        Me.cbojahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbojahr.FormattingEnabled = True
        Me.cbojahr.Location = New System.Drawing.Point(14, 38)
        Me.cbojahr.Name = "cbojahr"
        Me.cbojahr.Size = New System.Drawing.Size(61, 24)
        Me.cbojahr.TabIndex = 148
        '
        'lblJahr
        '
        Me.lblJahr.AutoSize = True
        Me.lblJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJahr.Location = New System.Drawing.Point(11, 13)
        Me.lblJahr.Name = "lblJahr"
        Me.lblJahr.Size = New System.Drawing.Size(40, 17)
        Me.lblJahr.TabIndex = 147
        Me.lblJahr.Text = "Jahr:"
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(192, 14)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(72, 16)
        Me.lblDatum.TabIndex = 150
        Me.lblDatum.Text = "erstellt am:"
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(196, 39)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(98, 23)
        Me.dtDatum.TabIndex = 149
        '
        'lblkgphosphat
        '
        Me.lblkgphosphat.AutoSize = True
        Me.lblkgphosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkgphosphat.Location = New System.Drawing.Point(195, 403)
        Me.lblkgphosphat.Name = "lblkgphosphat"
        Me.lblkgphosphat.Size = New System.Drawing.Size(43, 17)
        Me.lblkgphosphat.TabIndex = 151
        Me.lblkgphosphat.Text = "kg/ha"
        '
        'lblkgkalium
        '
        Me.lblkgkalium.AutoSize = True
        Me.lblkgkalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkgkalium.Location = New System.Drawing.Point(291, 403)
        Me.lblkgkalium.Name = "lblkgkalium"
        Me.lblkgkalium.Size = New System.Drawing.Size(43, 17)
        Me.lblkgkalium.TabIndex = 152
        Me.lblkgkalium.Text = "kg/ha"
        '
        'lblkgmagnesium
        '
        Me.lblkgmagnesium.AutoSize = True
        Me.lblkgmagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkgmagnesium.Location = New System.Drawing.Point(386, 403)
        Me.lblkgmagnesium.Name = "lblkgmagnesium"
        Me.lblkgmagnesium.Size = New System.Drawing.Size(43, 17)
        Me.lblkgmagnesium.TabIndex = 153
        Me.lblkgmagnesium.Text = "kg/ha"
        '
        'lblkgbor
        '
        Me.lblkgbor.AutoSize = True
        Me.lblkgbor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkgbor.Location = New System.Drawing.Point(504, 403)
        Me.lblkgbor.Name = "lblkgbor"
        Me.lblkgbor.Size = New System.Drawing.Size(43, 17)
        Me.lblkgbor.TabIndex = 154
        Me.lblkgbor.Text = "kg/ha"
        '
        'lblNaehrstoff
        '
        Me.lblNaehrstoff.AutoSize = True
        Me.lblNaehrstoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaehrstoff.Location = New System.Drawing.Point(6, 341)
        Me.lblNaehrstoff.Name = "lblNaehrstoff"
        Me.lblNaehrstoff.Size = New System.Drawing.Size(74, 16)
        Me.lblNaehrstoff.TabIndex = 155
        Me.lblNaehrstoff.Text = "Nährstoff:"
        '
        'lblBedarf
        '
        Me.lblBedarf.AutoSize = True
        Me.lblBedarf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarf.Location = New System.Drawing.Point(6, 366)
        Me.lblBedarf.Name = "lblBedarf"
        Me.lblBedarf.Size = New System.Drawing.Size(58, 16)
        Me.lblBedarf.TabIndex = 156
        Me.lblBedarf.Text = "Bedarf:"
        '
        'lblBedarfkg
        '
        Me.lblBedarfkg.AutoSize = True
        Me.lblBedarfkg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfkg.Location = New System.Drawing.Point(6, 397)
        Me.lblBedarfkg.Name = "lblBedarfkg"
        Me.lblBedarfkg.Size = New System.Drawing.Size(58, 16)
        Me.lblBedarfkg.TabIndex = 157
        Me.lblBedarfkg.Text = "Bedarf:"
        '
        'lblBerechnung
        '
        Me.lblBerechnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBerechnung.Location = New System.Drawing.Point(708, 341)
        Me.lblBerechnung.Name = "lblBerechnung"
        Me.lblBerechnung.Size = New System.Drawing.Size(137, 51)
        Me.lblBerechnung.TabIndex = 158
        Me.lblBerechnung.Text = "Berechnung"
        Me.lblBerechnung.UseVisualStyleBackColor = True
        '
        'lblBedarfDuenger
        '
        Me.lblBedarfDuenger.AutoSize = True
        Me.lblBedarfDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfDuenger.Location = New System.Drawing.Point(6, 426)
        Me.lblBedarfDuenger.Name = "lblBedarfDuenger"
        Me.lblBedarfDuenger.Size = New System.Drawing.Size(112, 16)
        Me.lblBedarfDuenger.TabIndex = 167
        Me.lblBedarfDuenger.Text = "Bedarf Dünger:"
        '
        'lblBedarfBorKg
        '
        Me.lblBedarfBorKg.AutoSize = True
        Me.lblBedarfBorKg.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfBorKg.Location = New System.Drawing.Point(504, 432)
        Me.lblBedarfBorKg.Name = "lblBedarfBorKg"
        Me.lblBedarfBorKg.Size = New System.Drawing.Size(43, 17)
        Me.lblBedarfBorKg.TabIndex = 166
        Me.lblBedarfBorKg.Text = "kg/ha"
        '
        'lblBedarfMagnesiumKg
        '
        Me.lblBedarfMagnesiumKg.AutoSize = True
        Me.lblBedarfMagnesiumKg.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfMagnesiumKg.Location = New System.Drawing.Point(386, 432)
        Me.lblBedarfMagnesiumKg.Name = "lblBedarfMagnesiumKg"
        Me.lblBedarfMagnesiumKg.Size = New System.Drawing.Size(43, 17)
        Me.lblBedarfMagnesiumKg.TabIndex = 165
        Me.lblBedarfMagnesiumKg.Text = "kg/ha"
        '
        'lblBedarfKaliumKg
        '
        Me.lblBedarfKaliumKg.AutoSize = True
        Me.lblBedarfKaliumKg.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfKaliumKg.Location = New System.Drawing.Point(291, 432)
        Me.lblBedarfKaliumKg.Name = "lblBedarfKaliumKg"
        Me.lblBedarfKaliumKg.Size = New System.Drawing.Size(43, 17)
        Me.lblBedarfKaliumKg.TabIndex = 164
        Me.lblBedarfKaliumKg.Text = "kg/ha"
        '
        'lblBedarfPhosphatKg
        '
        Me.lblBedarfPhosphatKg.AutoSize = True
        Me.lblBedarfPhosphatKg.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBedarfPhosphatKg.Location = New System.Drawing.Point(195, 432)
        Me.lblBedarfPhosphatKg.Name = "lblBedarfPhosphatKg"
        Me.lblBedarfPhosphatKg.Size = New System.Drawing.Size(43, 17)
        Me.lblBedarfPhosphatKg.TabIndex = 163
        Me.lblBedarfPhosphatKg.Text = "kg/ha"
        '
        'txtBedarfDuengerBor
        '
        Me.txtBedarfDuengerBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBedarfDuengerBor.Location = New System.Drawing.Point(454, 427)
        Me.txtBedarfDuengerBor.Name = "txtBedarfDuengerBor"
        Me.txtBedarfDuengerBor.Size = New System.Drawing.Size(44, 22)
        Me.txtBedarfDuengerBor.TabIndex = 162
        '
        'txtBedarfDuengerMagnesium
        '
        Me.txtBedarfDuengerMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBedarfDuengerMagnesium.Location = New System.Drawing.Point(340, 427)
        Me.txtBedarfDuengerMagnesium.Name = "txtBedarfDuengerMagnesium"
        Me.txtBedarfDuengerMagnesium.Size = New System.Drawing.Size(45, 22)
        Me.txtBedarfDuengerMagnesium.TabIndex = 161
        '
        'txtBedarfDuengerKalium
        '
        Me.txtBedarfDuengerKalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBedarfDuengerKalium.Location = New System.Drawing.Point(244, 427)
        Me.txtBedarfDuengerKalium.Name = "txtBedarfDuengerKalium"
        Me.txtBedarfDuengerKalium.Size = New System.Drawing.Size(41, 22)
        Me.txtBedarfDuengerKalium.TabIndex = 160
        '
        'txtBedarfDuengerPhosphat
        '
        Me.txtBedarfDuengerPhosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBedarfDuengerPhosphat.Location = New System.Drawing.Point(149, 426)
        Me.txtBedarfDuengerPhosphat.Name = "txtBedarfDuengerPhosphat"
        Me.txtBedarfDuengerPhosphat.Size = New System.Drawing.Size(46, 22)
        Me.txtBedarfDuengerPhosphat.TabIndex = 159
        '
        'radPhosphat
        '
        Me.radPhosphat.AutoSize = True
        Me.radPhosphat.Location = New System.Drawing.Point(221, 346)
        Me.radPhosphat.Name = "radPhosphat"
        Me.radPhosphat.Size = New System.Drawing.Size(14, 13)
        Me.radPhosphat.TabIndex = 168
        Me.radPhosphat.TabStop = True
        Me.radPhosphat.UseVisualStyleBackColor = True
        '
        'radKalium
        '
        Me.radKalium.AutoSize = True
        Me.radKalium.Location = New System.Drawing.Point(294, 346)
        Me.radKalium.Name = "radKalium"
        Me.radKalium.Size = New System.Drawing.Size(14, 13)
        Me.radKalium.TabIndex = 169
        Me.radKalium.TabStop = True
        Me.radKalium.UseVisualStyleBackColor = True
        '
        'radmagnesium
        '
        Me.radmagnesium.AutoSize = True
        Me.radmagnesium.Location = New System.Drawing.Point(415, 346)
        Me.radmagnesium.Name = "radmagnesium"
        Me.radmagnesium.Size = New System.Drawing.Size(14, 13)
        Me.radmagnesium.TabIndex = 170
        Me.radmagnesium.TabStop = True
        Me.radmagnesium.UseVisualStyleBackColor = True
        '
        'radBor
        '
        Me.radBor.AutoSize = True
        Me.radBor.Location = New System.Drawing.Point(484, 345)
        Me.radBor.Name = "radBor"
        Me.radBor.Size = New System.Drawing.Size(14, 13)
        Me.radBor.TabIndex = 171
        Me.radBor.TabStop = True
        Me.radBor.UseVisualStyleBackColor = True
        '
        'radKarbonat
        '
        Me.radKarbonat.AutoSize = True
        Me.radKarbonat.Location = New System.Drawing.Point(660, 345)
        Me.radKarbonat.Name = "radKarbonat"
        Me.radKarbonat.Size = New System.Drawing.Size(14, 13)
        Me.radKarbonat.TabIndex = 172
        Me.radKarbonat.TabStop = True
        Me.radKarbonat.UseVisualStyleBackColor = True
        '
        'cmdMarkierungEntfernen
        '
        Me.cmdMarkierungEntfernen.Location = New System.Drawing.Point(685, 12)
        Me.cmdMarkierungEntfernen.Name = "cmdMarkierungEntfernen"
        Me.cmdMarkierungEntfernen.Size = New System.Drawing.Size(118, 25)
        Me.cmdMarkierungEntfernen.TabIndex = 173
        Me.cmdMarkierungEntfernen.Text = "Markierung entfernen"
        Me.cmdMarkierungEntfernen.UseVisualStyleBackColor = True
        '
        'lblBerechneterDuenger
        '
        Me.lblBerechneterDuenger.AutoSize = True
        Me.lblBerechneterDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBerechneterDuenger.Location = New System.Drawing.Point(6, 316)
        Me.lblBerechneterDuenger.Name = "lblBerechneterDuenger"
        Me.lblBerechneterDuenger.Size = New System.Drawing.Size(258, 16)
        Me.lblBerechneterDuenger.TabIndex = 174
        Me.lblBerechneterDuenger.Text = "Berechnung durchgeführt für Dünger:"
        '
        'grpEingabe
        '
        Me.grpEingabe.Controls.Add(Me.lblDatum)
        Me.grpEingabe.Controls.Add(Me.dtDatum)
        Me.grpEingabe.Controls.Add(Me.cbojahr)
        Me.grpEingabe.Controls.Add(Me.lblJahr)
        Me.grpEingabe.Controls.Add(Me.cbozeitpunkt)
        Me.grpEingabe.Controls.Add(Me.lblZeitpunkt)
        Me.grpEingabe.Location = New System.Drawing.Point(395, 452)
        Me.grpEingabe.Name = "grpEingabe"
        Me.grpEingabe.Size = New System.Drawing.Size(307, 75)
        Me.grpEingabe.TabIndex = 175
        Me.grpEingabe.TabStop = False
        '
        'chkAlleDuenger
        '
        Me.chkAlleDuenger.AutoSize = True
        Me.chkAlleDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlleDuenger.Location = New System.Drawing.Point(447, 10)
        Me.chkAlleDuenger.Name = "chkAlleDuenger"
        Me.chkAlleDuenger.Size = New System.Drawing.Size(232, 19)
        Me.chkAlleDuenger.TabIndex = 176
        Me.chkAlleDuenger.Text = "Komplette Düngerliste anzeigen"
        Me.chkAlleDuenger.UseVisualStyleBackColor = True
        '
        'frmDiaDuengeplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 536)
        Me.Controls.Add(Me.grpEingabe)
        Me.Controls.Add(Me.lblBerechneterDuenger)
        Me.Controls.Add(Me.cmdMarkierungEntfernen)
        Me.Controls.Add(Me.radKarbonat)
        Me.Controls.Add(Me.chkAlleDuenger)
        Me.Controls.Add(Me.radBor)
        Me.Controls.Add(Me.radmagnesium)
        Me.Controls.Add(Me.radKalium)
        Me.Controls.Add(Me.radPhosphat)
        Me.Controls.Add(Me.lblBedarfDuenger)
        Me.Controls.Add(Me.lblBedarfBorKg)
        Me.Controls.Add(Me.lblBedarfMagnesiumKg)
        Me.Controls.Add(Me.lblBedarfKaliumKg)
        Me.Controls.Add(Me.lblBedarfPhosphatKg)
        Me.Controls.Add(Me.txtBedarfDuengerBor)
        Me.Controls.Add(Me.txtBedarfDuengerMagnesium)
        Me.Controls.Add(Me.txtBedarfDuengerKalium)
        Me.Controls.Add(Me.txtBedarfDuengerPhosphat)
        Me.Controls.Add(Me.lblBerechnung)
        Me.Controls.Add(Me.lblBedarfkg)
        Me.Controls.Add(Me.lblBedarf)
        Me.Controls.Add(Me.lblNaehrstoff)
        Me.Controls.Add(Me.lblkgbor)
        Me.Controls.Add(Me.lblkgmagnesium)
        Me.Controls.Add(Me.lblkgkalium)
        Me.Controls.Add(Me.lblkgphosphat)
        Me.Controls.Add(Me.txtBor)
        Me.Controls.Add(Me.txtMagnesium)
        Me.Controls.Add(Me.txtkalium)
        Me.Controls.Add(Me.txtphosphat)
        Me.Controls.Add(Me.cboKarbonat)
        Me.Controls.Add(Me.cboBor)
        Me.Controls.Add(Me.cboMagnesium)
        Me.Controls.Add(Me.cboKalium)
        Me.Controls.Add(Me.cboPhosphat)
        Me.Controls.Add(Me.lblKarbonat)
        Me.Controls.Add(Me.lblBor)
        Me.Controls.Add(Me.lblMagnesium)
        Me.Controls.Add(Me.lblKalium)
        Me.Controls.Add(Me.lblPhosphat)
        Me.Controls.Add(Me.lblDuengerCount)
        Me.Controls.Add(Me.cmdSucheDuenger)
        Me.Controls.Add(Me.txtSucheDuenger)
        Me.Controls.Add(Me.lblSucheDuenger)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.cmdSetData)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdDuenger)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(950, 570)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 570)
        Me.Name = "frmDiaDuengeplan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Düngervorschläge - Düngeplan"
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        CType(Me.grdDuenger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conFreischaltung.ResumeLayout(False)
        Me.grpEingabe.ResumeLayout(False)
        Me.grpEingabe.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDuengerCount As System.Windows.Forms.Label
    Friend WithEvents cmdSucheDuenger As System.Windows.Forms.Button
    Friend WithEvents txtSucheDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheDuenger As System.Windows.Forms.Label
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents lblNahrstoffe As System.Windows.Forms.Label
    Friend WithEvents cboNahrstoffe As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSetData As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdDuenger As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboKarbonat As System.Windows.Forms.ComboBox
    Friend WithEvents cboBor As System.Windows.Forms.ComboBox
    Friend WithEvents cboMagnesium As System.Windows.Forms.ComboBox
    Friend WithEvents cboKalium As System.Windows.Forms.ComboBox
    Friend WithEvents cboPhosphat As System.Windows.Forms.ComboBox
    Friend WithEvents lblKarbonat As System.Windows.Forms.Label
    Friend WithEvents lblBor As System.Windows.Forms.Label
    Friend WithEvents lblMagnesium As System.Windows.Forms.Label
    Friend WithEvents lblKalium As System.Windows.Forms.Label
    Friend WithEvents lblPhosphat As System.Windows.Forms.Label
    Friend WithEvents txtphosphat As System.Windows.Forms.TextBox
    Friend WithEvents txtkalium As System.Windows.Forms.TextBox
    Friend WithEvents txtMagnesium As System.Windows.Forms.TextBox
    Friend WithEvents txtBor As System.Windows.Forms.TextBox
    Friend WithEvents cbozeitpunkt As System.Windows.Forms.ComboBox
    Friend WithEvents lblZeitpunkt As System.Windows.Forms.Label
    Friend WithEvents cbojahr As System.Windows.Forms.ComboBox
    Friend WithEvents lblJahr As System.Windows.Forms.Label
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblkgphosphat As System.Windows.Forms.Label
    Friend WithEvents lblkgkalium As System.Windows.Forms.Label
    Friend WithEvents lblkgmagnesium As System.Windows.Forms.Label
    Friend WithEvents lblkgbor As System.Windows.Forms.Label
    Friend WithEvents lblNaehrstoff As System.Windows.Forms.Label
    Friend WithEvents lblBedarf As System.Windows.Forms.Label
    Friend WithEvents lblBedarfkg As System.Windows.Forms.Label
    Friend WithEvents lblBerechnung As System.Windows.Forms.Button
    Friend WithEvents lblBedarfDuenger As System.Windows.Forms.Label
    Friend WithEvents lblBedarfBorKg As System.Windows.Forms.Label
    Friend WithEvents lblBedarfMagnesiumKg As System.Windows.Forms.Label
    Friend WithEvents lblBedarfKaliumKg As System.Windows.Forms.Label
    Friend WithEvents lblBedarfPhosphatKg As System.Windows.Forms.Label
    Friend WithEvents txtBedarfDuengerBor As System.Windows.Forms.TextBox
    Friend WithEvents txtBedarfDuengerMagnesium As System.Windows.Forms.TextBox
    Friend WithEvents txtBedarfDuengerKalium As System.Windows.Forms.TextBox
    Friend WithEvents txtBedarfDuengerPhosphat As System.Windows.Forms.TextBox
    Friend WithEvents radPhosphat As System.Windows.Forms.RadioButton
    Friend WithEvents radKalium As System.Windows.Forms.RadioButton
    Friend WithEvents radmagnesium As System.Windows.Forms.RadioButton
    Friend WithEvents radBor As System.Windows.Forms.RadioButton
    Friend WithEvents radKarbonat As System.Windows.Forms.RadioButton
    Friend WithEvents cmdMarkierungEntfernen As System.Windows.Forms.Button
    Friend WithEvents lblBerechneterDuenger As System.Windows.Forms.Label
    Friend WithEvents grpEingabe As System.Windows.Forms.GroupBox
    Friend WithEvents chkAlleDuenger As System.Windows.Forms.CheckBox
    Friend WithEvents conFreischaltung As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsfreischalten As System.Windows.Forms.ToolStripMenuItem
End Class
