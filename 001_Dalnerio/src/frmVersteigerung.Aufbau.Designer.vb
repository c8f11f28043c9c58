Partial Class frmVersteigerung
    Inherits System.Windows.Forms.Form

    'HINWEIS: Diese Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersteigerung))
        Me.dtFilterVon = New System.Windows.Forms.DateTimePicker()
        Me.cmdSucheLf = New System.Windows.Forms.Button()
        Me.txtSucheLf = New System.Windows.Forms.TextBox()
        Me.lblSucheLf = New System.Windows.Forms.Label()
        Me.lblbindestrich = New System.Windows.Forms.Label()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.dtFilterBis = New System.Windows.Forms.DateTimePicker()
        Me.cmdDelLieferschein = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.panmain = New System.Windows.Forms.Panel()
        Me.txtKaeufer = New System.Windows.Forms.TextBox()
        Me.lblKaeufer = New System.Windows.Forms.Label()
        Me.txtPreis = New System.Windows.Forms.TextBox()
        Me.lblPreis = New System.Windows.Forms.Label()
        Me.txtSaldoBinsP = New System.Windows.Forms.TextBox()
        Me.txtAusgangBinsP = New System.Windows.Forms.TextBox()
        Me.txtEingangBinsP = New System.Windows.Forms.TextBox()
        Me.txtSvBinsP = New System.Windows.Forms.TextBox()
        Me.txtBinsP = New System.Windows.Forms.TextBox()
        Me.lblBinsP = New System.Windows.Forms.Label()
        Me.lblErloese = New System.Windows.Forms.Label()
        Me.grdErloese = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.txtSaldoKarton = New System.Windows.Forms.TextBox()
        Me.txtSaldoFaller = New System.Windows.Forms.TextBox()
        Me.txtSaldoPal = New System.Windows.Forms.TextBox()
        Me.txtSaldoStg = New System.Windows.Forms.TextBox()
        Me.txtSaldoBins = New System.Windows.Forms.TextBox()
        Me.txtAusgangKarton = New System.Windows.Forms.TextBox()
        Me.txtAusgangFaller = New System.Windows.Forms.TextBox()
        Me.txtAusgangPal = New System.Windows.Forms.TextBox()
        Me.txtAusgangStg = New System.Windows.Forms.TextBox()
        Me.txtAusgangBins = New System.Windows.Forms.TextBox()
        Me.txtEingangKarton = New System.Windows.Forms.TextBox()
        Me.txtEingangFaller = New System.Windows.Forms.TextBox()
        Me.txtEingangPal = New System.Windows.Forms.TextBox()
        Me.txtEingangStg = New System.Windows.Forms.TextBox()
        Me.txtEingangBins = New System.Windows.Forms.TextBox()
        Me.txtSvKarton = New System.Windows.Forms.TextBox()
        Me.txtSvFaller = New System.Windows.Forms.TextBox()
        Me.txtSvPal = New System.Windows.Forms.TextBox()
        Me.txtsvStg = New System.Windows.Forms.TextBox()
        Me.txtsvBins = New System.Windows.Forms.TextBox()
        Me.dtSaldo = New System.Windows.Forms.DateTimePicker()
        Me.dtAusgang = New System.Windows.Forms.DateTimePicker()
        Me.dtEingang = New System.Windows.Forms.DateTimePicker()
        Me.dtSv = New System.Windows.Forms.DateTimePicker()
        Me.lblSaldo = New System.Windows.Forms.Label()
        Me.lblAusgang = New System.Windows.Forms.Label()
        Me.lblEingang = New System.Windows.Forms.Label()
        Me.lblsv = New System.Windows.Forms.Label()
        Me.txtNettogewicht = New System.Windows.Forms.TextBox()
        Me.txtAusgang = New System.Windows.Forms.TextBox()
        Me.txtgroesse = New System.Windows.Forms.TextBox()
        Me.lblGroesse = New System.Windows.Forms.Label()
        Me.txtSorte = New System.Windows.Forms.TextBox()
        Me.lblSorte = New System.Windows.Forms.Label()
        Me.txtMinPr = New System.Windows.Forms.TextBox()
        Me.lblMinPr = New System.Windows.Forms.Label()
        Me.txtkarton = New System.Windows.Forms.TextBox()
        Me.lblKarton = New System.Windows.Forms.Label()
        Me.txtFaller = New System.Windows.Forms.TextBox()
        Me.lblFalleBins = New System.Windows.Forms.Label()
        Me.txtPal = New System.Windows.Forms.TextBox()
        Me.lblPal = New System.Windows.Forms.Label()
        Me.txtstg = New System.Windows.Forms.TextBox()
        Me.lblstg = New System.Windows.Forms.Label()
        Me.txtBins = New System.Windows.Forms.TextBox()
        Me.lblBins = New System.Windows.Forms.Label()
        Me.txtPartienr = New System.Windows.Forms.TextBox()
        Me.lblPartienr = New System.Windows.Forms.Label()
        Me.lbllieferscheincode = New System.Windows.Forms.Label()
        Me.cmdDelTable = New System.Windows.Forms.Button()
        Me.txtEingang = New System.Windows.Forms.TextBox()
        Me.txtSvGewicht = New System.Windows.Forms.TextBox()
        Me.txtFahrzeug = New System.Windows.Forms.TextBox()
        Me.txtBrutto = New System.Windows.Forms.TextBox()
        Me.lblGewicht = New System.Windows.Forms.Label()
        Me.cmdAuswahl = New System.Windows.Forms.Button()
        Me.lblVermerk = New System.Windows.Forms.Label()
        Me.txtVermerk = New System.Windows.Forms.TextBox()
        Me.cmdAddLieferscheinPosition = New System.Windows.Forms.Button()
        Me.lblLieferscheindatum = New System.Windows.Forms.Label()
        Me.cboQualitaet = New System.Windows.Forms.ComboBox()
        Me.dtLieferscheindatum = New System.Windows.Forms.DateTimePicker()
        Me.txtLieferscheinnr = New System.Windows.Forms.TextBox()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblLieferscheinnr = New System.Windows.Forms.Label()
        Me.lblQualitaet = New System.Windows.Forms.Label()
        Me.lblBetrieb = New System.Windows.Forms.Label()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdAddLieferschein = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panmain.SuspendLayout()
        CType(Me.grdErloese, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtFilterVon
        '
        Me.dtFilterVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterVon.Location = New System.Drawing.Point(40, 42)
        Me.dtFilterVon.Name = "dtFilterVon"
        Me.dtFilterVon.Size = New System.Drawing.Size(102, 22)
        Me.dtFilterVon.TabIndex = 172
        '
        'cmdSucheLf
        '
        Me.cmdSucheLf.Image = CType(resources.GetObject("cmdSucheLf.Image"), System.Drawing.Image)
        Me.cmdSucheLf.Location = New System.Drawing.Point(234, 8)
        Me.cmdSucheLf.Name = "cmdSucheLf"
        Me.cmdSucheLf.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheLf.TabIndex = 178
        Me.cmdSucheLf.UseVisualStyleBackColor = True
        '
        'txtSucheLf
        '
        Me.txtSucheLf.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSucheLf.Location = New System.Drawing.Point(61, 12)
        Me.txtSucheLf.Name = "txtSucheLf"
        Me.txtSucheLf.Size = New System.Drawing.Size(173, 24)
        Me.txtSucheLf.TabIndex = 177
        '
        'lblSucheLf
        '
        Me.lblSucheLf.AutoSize = True
        Me.lblSucheLf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheLf.Location = New System.Drawing.Point(5, 12)
        Me.lblSucheLf.Name = "lblSucheLf"
        Me.lblSucheLf.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheLf.TabIndex = 176
        Me.lblSucheLf.Text = "Suche"
        '
        'lblbindestrich
        '
        Me.lblbindestrich.AutoSize = True
        Me.lblbindestrich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbindestrich.Location = New System.Drawing.Point(148, 42)
        Me.lblbindestrich.Name = "lblbindestrich"
        Me.lblbindestrich.Size = New System.Drawing.Size(15, 20)
        Me.lblbindestrich.TabIndex = 175
        Me.lblbindestrich.Text = "-"
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(105, 65)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(51, 30)
        Me.cmdFind.TabIndex = 174
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'dtFilterBis
        '
        Me.dtFilterBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFilterBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFilterBis.Location = New System.Drawing.Point(169, 42)
        Me.dtFilterBis.Name = "dtFilterBis"
        Me.dtFilterBis.Size = New System.Drawing.Size(99, 22)
        Me.dtFilterBis.TabIndex = 173
        '
        'cmdDelLieferschein
        '
        Me.cmdDelLieferschein.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelLieferschein.Image = CType(resources.GetObject("cmdDelLieferschein.Image"), System.Drawing.Image)
        Me.cmdDelLieferschein.Location = New System.Drawing.Point(162, 65)
        Me.cmdDelLieferschein.Name = "cmdDelLieferschein"
        Me.cmdDelLieferschein.Size = New System.Drawing.Size(45, 30)
        Me.cmdDelLieferschein.TabIndex = 171
        Me.cmdDelLieferschein.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(3, 101)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 1
        Me.grdResults.Rows.DefaultSize = 21
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(353, 513)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 170
        '
        'panmain
        '
        Me.panmain.Controls.Add(Me.txtKaeufer)
        Me.panmain.Controls.Add(Me.lblKaeufer)
        Me.panmain.Controls.Add(Me.txtPreis)
        Me.panmain.Controls.Add(Me.lblPreis)
        Me.panmain.Controls.Add(Me.txtSaldoBinsP)
        Me.panmain.Controls.Add(Me.txtAusgangBinsP)
        Me.panmain.Controls.Add(Me.txtEingangBinsP)
        Me.panmain.Controls.Add(Me.txtSvBinsP)
        Me.panmain.Controls.Add(Me.txtBinsP)
        Me.panmain.Controls.Add(Me.lblBinsP)
        Me.panmain.Controls.Add(Me.lblErloese)
        Me.panmain.Controls.Add(Me.grdErloese)
        Me.panmain.Controls.Add(Me.txtSaldoKarton)
        Me.panmain.Controls.Add(Me.txtSaldoFaller)
        Me.panmain.Controls.Add(Me.txtSaldoPal)
        Me.panmain.Controls.Add(Me.txtSaldoStg)
        Me.panmain.Controls.Add(Me.txtSaldoBins)
        Me.panmain.Controls.Add(Me.txtAusgangKarton)
        Me.panmain.Controls.Add(Me.txtAusgangFaller)
        Me.panmain.Controls.Add(Me.txtAusgangPal)
        Me.panmain.Controls.Add(Me.txtAusgangStg)
        Me.panmain.Controls.Add(Me.txtAusgangBins)
        Me.panmain.Controls.Add(Me.txtEingangKarton)
        Me.panmain.Controls.Add(Me.txtEingangFaller)
        Me.panmain.Controls.Add(Me.txtEingangPal)
        Me.panmain.Controls.Add(Me.txtEingangStg)
        Me.panmain.Controls.Add(Me.txtEingangBins)
        Me.panmain.Controls.Add(Me.txtSvKarton)
        Me.panmain.Controls.Add(Me.txtSvFaller)
        Me.panmain.Controls.Add(Me.txtSvPal)
        Me.panmain.Controls.Add(Me.txtsvStg)
        Me.panmain.Controls.Add(Me.txtsvBins)
        Me.panmain.Controls.Add(Me.dtSaldo)
        Me.panmain.Controls.Add(Me.dtAusgang)
        Me.panmain.Controls.Add(Me.dtEingang)
        Me.panmain.Controls.Add(Me.dtSv)
        Me.panmain.Controls.Add(Me.lblSaldo)
        Me.panmain.Controls.Add(Me.lblAusgang)
        Me.panmain.Controls.Add(Me.lblEingang)
        Me.panmain.Controls.Add(Me.lblsv)
        Me.panmain.Controls.Add(Me.txtNettogewicht)
        Me.panmain.Controls.Add(Me.txtAusgang)
        Me.panmain.Controls.Add(Me.txtgroesse)
        Me.panmain.Controls.Add(Me.lblGroesse)
        Me.panmain.Controls.Add(Me.txtSorte)
        Me.panmain.Controls.Add(Me.lblSorte)
        Me.panmain.Controls.Add(Me.txtMinPr)
        Me.panmain.Controls.Add(Me.lblMinPr)
        Me.panmain.Controls.Add(Me.txtkarton)
        Me.panmain.Controls.Add(Me.lblKarton)
        Me.panmain.Controls.Add(Me.txtFaller)
        Me.panmain.Controls.Add(Me.lblFalleBins)
        Me.panmain.Controls.Add(Me.txtPal)
        Me.panmain.Controls.Add(Me.lblPal)
        Me.panmain.Controls.Add(Me.txtstg)
        Me.panmain.Controls.Add(Me.lblstg)
        Me.panmain.Controls.Add(Me.txtBins)
        Me.panmain.Controls.Add(Me.lblBins)
        Me.panmain.Controls.Add(Me.txtPartienr)
        Me.panmain.Controls.Add(Me.lblPartienr)
        Me.panmain.Controls.Add(Me.lbllieferscheincode)
        Me.panmain.Controls.Add(Me.cmdDelTable)
        Me.panmain.Controls.Add(Me.txtEingang)
        Me.panmain.Controls.Add(Me.txtSvGewicht)
        Me.panmain.Controls.Add(Me.txtFahrzeug)
        Me.panmain.Controls.Add(Me.txtBrutto)
        Me.panmain.Controls.Add(Me.lblGewicht)
        Me.panmain.Controls.Add(Me.cmdAuswahl)
        Me.panmain.Controls.Add(Me.lblVermerk)
        Me.panmain.Controls.Add(Me.txtVermerk)
        Me.panmain.Controls.Add(Me.cmdAddLieferscheinPosition)
        Me.panmain.Controls.Add(Me.lblLieferscheindatum)
        Me.panmain.Controls.Add(Me.cboQualitaet)
        Me.panmain.Controls.Add(Me.dtLieferscheindatum)
        Me.panmain.Controls.Add(Me.txtLieferscheinnr)
        Me.panmain.Controls.Add(Me.cboBetrieb)
        Me.panmain.Controls.Add(Me.lblLieferscheinnr)
        Me.panmain.Controls.Add(Me.lblQualitaet)
        Me.panmain.Controls.Add(Me.lblBetrieb)
        Me.panmain.Controls.Add(Me.grdWiesen)
        Me.panmain.Location = New System.Drawing.Point(362, 42)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(574, 567)
        Me.panmain.TabIndex = 183
        '
        'txtKaeufer
        '
        Me.txtKaeufer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKaeufer.Location = New System.Drawing.Point(412, 75)
        Me.txtKaeufer.Name = "txtKaeufer"
        Me.txtKaeufer.Size = New System.Drawing.Size(140, 22)
        Me.txtKaeufer.TabIndex = 246
        '
        'lblKaeufer
        '
        Me.lblKaeufer.AutoSize = True
        Me.lblKaeufer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKaeufer.Location = New System.Drawing.Point(353, 78)
        Me.lblKaeufer.Name = "lblKaeufer"
        Me.lblKaeufer.Size = New System.Drawing.Size(53, 15)
        Me.lblKaeufer.TabIndex = 245
        Me.lblKaeufer.Text = "Käufer:"
        '
        'txtPreis
        '
        Me.txtPreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreis.Location = New System.Drawing.Point(271, 75)
        Me.txtPreis.Name = "txtPreis"
        Me.txtPreis.Size = New System.Drawing.Size(76, 22)
        Me.txtPreis.TabIndex = 244
        '
        'lblPreis
        '
        Me.lblPreis.AutoSize = True
        Me.lblPreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreis.Location = New System.Drawing.Point(206, 78)
        Me.lblPreis.Name = "lblPreis"
        Me.lblPreis.Size = New System.Drawing.Size(44, 15)
        Me.lblPreis.TabIndex = 243
        Me.lblPreis.Text = "Preis:"
        '
        'txtSaldoBinsP
        '
        Me.txtSaldoBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoBinsP.Location = New System.Drawing.Point(210, 257)
        Me.txtSaldoBinsP.Name = "txtSaldoBinsP"
        Me.txtSaldoBinsP.Size = New System.Drawing.Size(52, 22)
        Me.txtSaldoBinsP.TabIndex = 242
        '
        'txtAusgangBinsP
        '
        Me.txtAusgangBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangBinsP.Location = New System.Drawing.Point(210, 229)
        Me.txtAusgangBinsP.Name = "txtAusgangBinsP"
        Me.txtAusgangBinsP.Size = New System.Drawing.Size(52, 22)
        Me.txtAusgangBinsP.TabIndex = 241
        '
        'txtEingangBinsP
        '
        Me.txtEingangBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangBinsP.Location = New System.Drawing.Point(210, 201)
        Me.txtEingangBinsP.Name = "txtEingangBinsP"
        Me.txtEingangBinsP.Size = New System.Drawing.Size(52, 22)
        Me.txtEingangBinsP.TabIndex = 240
        '
        'txtSvBinsP
        '
        Me.txtSvBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvBinsP.Location = New System.Drawing.Point(210, 172)
        Me.txtSvBinsP.Name = "txtSvBinsP"
        Me.txtSvBinsP.Size = New System.Drawing.Size(52, 22)
        Me.txtSvBinsP.TabIndex = 239
        '
        'txtBinsP
        '
        Me.txtBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBinsP.Location = New System.Drawing.Point(210, 144)
        Me.txtBinsP.Name = "txtBinsP"
        Me.txtBinsP.Size = New System.Drawing.Size(52, 22)
        Me.txtBinsP.TabIndex = 238
        '
        'lblBinsP
        '
        Me.lblBinsP.AutoSize = True
        Me.lblBinsP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBinsP.Location = New System.Drawing.Point(207, 119)
        Me.lblBinsP.Name = "lblBinsP"
        Me.lblBinsP.Size = New System.Drawing.Size(52, 15)
        Me.lblBinsP.TabIndex = 237
        Me.lblBinsP.Text = "Bins P."
        '
        'lblErloese
        '
        Me.lblErloese.AutoSize = True
        Me.lblErloese.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErloese.Location = New System.Drawing.Point(8, 429)
        Me.lblErloese.Name = "lblErloese"
        Me.lblErloese.Size = New System.Drawing.Size(53, 16)
        Me.lblErloese.TabIndex = 236
        Me.lblErloese.Text = "Erlöse"
        '
        'grdErloese
        '
        Me.grdErloese.ColumnInfo = resources.GetString("grdErloese.ColumnInfo")
        Me.grdErloese.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdErloese.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErloese.Location = New System.Drawing.Point(7, 448)
        Me.grdErloese.Name = "grdErloese"
        Me.grdErloese.Rows.Count = 1
        Me.grdErloese.Rows.DefaultSize = 18
        Me.grdErloese.Size = New System.Drawing.Size(561, 116)
        Me.grdErloese.StyleInfo = resources.GetString("grdErloese.StyleInfo")
        Me.grdErloese.TabIndex = 235
        '
        'txtSaldoKarton
        '
        Me.txtSaldoKarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoKarton.Location = New System.Drawing.Point(434, 257)
        Me.txtSaldoKarton.Name = "txtSaldoKarton"
        Me.txtSaldoKarton.Size = New System.Drawing.Size(49, 22)
        Me.txtSaldoKarton.TabIndex = 234
        '
        'txtSaldoFaller
        '
        Me.txtSaldoFaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoFaller.Location = New System.Drawing.Point(379, 257)
        Me.txtSaldoFaller.Name = "txtSaldoFaller"
        Me.txtSaldoFaller.Size = New System.Drawing.Size(49, 22)
        Me.txtSaldoFaller.TabIndex = 233
        '
        'txtSaldoPal
        '
        Me.txtSaldoPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoPal.Location = New System.Drawing.Point(324, 257)
        Me.txtSaldoPal.Name = "txtSaldoPal"
        Me.txtSaldoPal.Size = New System.Drawing.Size(49, 22)
        Me.txtSaldoPal.TabIndex = 232
        '
        'txtSaldoStg
        '
        Me.txtSaldoStg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoStg.Location = New System.Drawing.Point(269, 257)
        Me.txtSaldoStg.Name = "txtSaldoStg"
        Me.txtSaldoStg.Size = New System.Drawing.Size(49, 22)
        Me.txtSaldoStg.TabIndex = 231
        '
        'txtSaldoBins
        '
        Me.txtSaldoBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoBins.Location = New System.Drawing.Point(155, 257)
        Me.txtSaldoBins.Name = "txtSaldoBins"
        Me.txtSaldoBins.Size = New System.Drawing.Size(49, 22)
        Me.txtSaldoBins.TabIndex = 230
        '
        'txtAusgangKarton
        '
        Me.txtAusgangKarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangKarton.Location = New System.Drawing.Point(434, 229)
        Me.txtAusgangKarton.Name = "txtAusgangKarton"
        Me.txtAusgangKarton.Size = New System.Drawing.Size(49, 22)
        Me.txtAusgangKarton.TabIndex = 229
        '
        'txtAusgangFaller
        '
        Me.txtAusgangFaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangFaller.Location = New System.Drawing.Point(379, 229)
        Me.txtAusgangFaller.Name = "txtAusgangFaller"
        Me.txtAusgangFaller.Size = New System.Drawing.Size(49, 22)
        Me.txtAusgangFaller.TabIndex = 228
        '
        'txtAusgangPal
        '
        Me.txtAusgangPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangPal.Location = New System.Drawing.Point(324, 229)
        Me.txtAusgangPal.Name = "txtAusgangPal"
        Me.txtAusgangPal.Size = New System.Drawing.Size(49, 22)
        Me.txtAusgangPal.TabIndex = 227
        '
        'txtAusgangStg
        '
        Me.txtAusgangStg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangStg.Location = New System.Drawing.Point(269, 229)
        Me.txtAusgangStg.Name = "txtAusgangStg"
        Me.txtAusgangStg.Size = New System.Drawing.Size(49, 22)
        Me.txtAusgangStg.TabIndex = 226
        '
        'txtAusgangBins
        '
        Me.txtAusgangBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgangBins.Location = New System.Drawing.Point(155, 229)
        Me.txtAusgangBins.Name = "txtAusgangBins"
        Me.txtAusgangBins.Size = New System.Drawing.Size(49, 22)
        Me.txtAusgangBins.TabIndex = 225
        '
        'txtEingangKarton
        '
        Me.txtEingangKarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangKarton.Location = New System.Drawing.Point(434, 201)
        Me.txtEingangKarton.Name = "txtEingangKarton"
        Me.txtEingangKarton.Size = New System.Drawing.Size(49, 22)
        Me.txtEingangKarton.TabIndex = 224
        '
        'txtEingangFaller
        '
        Me.txtEingangFaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangFaller.Location = New System.Drawing.Point(379, 201)
        Me.txtEingangFaller.Name = "txtEingangFaller"
        Me.txtEingangFaller.Size = New System.Drawing.Size(49, 22)
        Me.txtEingangFaller.TabIndex = 223
        '
        'txtEingangPal
        '
        Me.txtEingangPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangPal.Location = New System.Drawing.Point(324, 201)
        Me.txtEingangPal.Name = "txtEingangPal"
        Me.txtEingangPal.Size = New System.Drawing.Size(49, 22)
        Me.txtEingangPal.TabIndex = 222
        '
        'txtEingangStg
        '
        Me.txtEingangStg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangStg.Location = New System.Drawing.Point(269, 201)
        Me.txtEingangStg.Name = "txtEingangStg"
        Me.txtEingangStg.Size = New System.Drawing.Size(49, 22)
        Me.txtEingangStg.TabIndex = 221
        '
        'txtEingangBins
        '
        Me.txtEingangBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingangBins.Location = New System.Drawing.Point(155, 201)
        Me.txtEingangBins.Name = "txtEingangBins"
        Me.txtEingangBins.Size = New System.Drawing.Size(49, 22)
        Me.txtEingangBins.TabIndex = 220
        '
        'txtSvKarton
        '
        Me.txtSvKarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvKarton.Location = New System.Drawing.Point(434, 172)
        Me.txtSvKarton.Name = "txtSvKarton"
        Me.txtSvKarton.Size = New System.Drawing.Size(49, 22)
        Me.txtSvKarton.TabIndex = 219
        '
        'txtSvFaller
        '
        Me.txtSvFaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvFaller.Location = New System.Drawing.Point(379, 172)
        Me.txtSvFaller.Name = "txtSvFaller"
        Me.txtSvFaller.Size = New System.Drawing.Size(49, 22)
        Me.txtSvFaller.TabIndex = 218
        '
        'txtSvPal
        '
        Me.txtSvPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvPal.Location = New System.Drawing.Point(324, 172)
        Me.txtSvPal.Name = "txtSvPal"
        Me.txtSvPal.Size = New System.Drawing.Size(49, 22)
        Me.txtSvPal.TabIndex = 217
        '
        'txtsvStg
        '
        Me.txtsvStg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsvStg.Location = New System.Drawing.Point(269, 172)
        Me.txtsvStg.Name = "txtsvStg"
        Me.txtsvStg.Size = New System.Drawing.Size(49, 22)
        Me.txtsvStg.TabIndex = 216
        '
        'txtsvBins
        '
        Me.txtsvBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsvBins.Location = New System.Drawing.Point(155, 172)
        Me.txtsvBins.Name = "txtsvBins"
        Me.txtsvBins.Size = New System.Drawing.Size(49, 22)
        Me.txtsvBins.TabIndex = 215
        '
        'dtSaldo
        '
        Me.dtSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtSaldo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtSaldo.Location = New System.Drawing.Point(52, 256)
        Me.dtSaldo.Name = "dtSaldo"
        Me.dtSaldo.Size = New System.Drawing.Size(89, 22)
        Me.dtSaldo.TabIndex = 214
        '
        'dtAusgang
        '
        Me.dtAusgang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtAusgang.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAusgang.Location = New System.Drawing.Point(52, 229)
        Me.dtAusgang.Name = "dtAusgang"
        Me.dtAusgang.Size = New System.Drawing.Size(89, 22)
        Me.dtAusgang.TabIndex = 213
        '
        'dtEingang
        '
        Me.dtEingang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtEingang.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEingang.Location = New System.Drawing.Point(52, 201)
        Me.dtEingang.Name = "dtEingang"
        Me.dtEingang.Size = New System.Drawing.Size(89, 22)
        Me.dtEingang.TabIndex = 212
        '
        'dtSv
        '
        Me.dtSv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtSv.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtSv.Location = New System.Drawing.Point(52, 173)
        Me.dtSv.Name = "dtSv"
        Me.dtSv.Size = New System.Drawing.Size(89, 22)
        Me.dtSv.TabIndex = 211
        '
        'lblSaldo
        '
        Me.lblSaldo.AutoSize = True
        Me.lblSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.Location = New System.Drawing.Point(8, 260)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(44, 15)
        Me.lblSaldo.TabIndex = 210
        Me.lblSaldo.Text = "Saldo"
        '
        'lblAusgang
        '
        Me.lblAusgang.AutoSize = True
        Me.lblAusgang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAusgang.Location = New System.Drawing.Point(8, 229)
        Me.lblAusgang.Name = "lblAusgang"
        Me.lblAusgang.Size = New System.Drawing.Size(42, 15)
        Me.lblAusgang.TabIndex = 209
        Me.lblAusgang.Text = "Ausg."
        '
        'lblEingang
        '
        Me.lblEingang.AutoSize = True
        Me.lblEingang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEingang.Location = New System.Drawing.Point(8, 204)
        Me.lblEingang.Name = "lblEingang"
        Me.lblEingang.Size = New System.Drawing.Size(40, 15)
        Me.lblEingang.TabIndex = 208
        Me.lblEingang.Text = "Eing."
        '
        'lblsv
        '
        Me.lblsv.AutoSize = True
        Me.lblsv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsv.Location = New System.Drawing.Point(8, 178)
        Me.lblsv.Name = "lblsv"
        Me.lblsv.Size = New System.Drawing.Size(32, 15)
        Me.lblsv.TabIndex = 207
        Me.lblsv.Text = "S.V."
        '
        'txtNettogewicht
        '
        Me.txtNettogewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNettogewicht.Location = New System.Drawing.Point(489, 257)
        Me.txtNettogewicht.Name = "txtNettogewicht"
        Me.txtNettogewicht.Size = New System.Drawing.Size(79, 22)
        Me.txtNettogewicht.TabIndex = 206
        '
        'txtAusgang
        '
        Me.txtAusgang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAusgang.Location = New System.Drawing.Point(489, 229)
        Me.txtAusgang.Name = "txtAusgang"
        Me.txtAusgang.Size = New System.Drawing.Size(79, 22)
        Me.txtAusgang.TabIndex = 205
        '
        'txtgroesse
        '
        Me.txtgroesse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtgroesse.Location = New System.Drawing.Point(65, 116)
        Me.txtgroesse.Name = "txtgroesse"
        Me.txtgroesse.Size = New System.Drawing.Size(76, 22)
        Me.txtgroesse.TabIndex = 204
        '
        'lblGroesse
        '
        Me.lblGroesse.AutoSize = True
        Me.lblGroesse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroesse.Location = New System.Drawing.Point(62, 96)
        Me.lblGroesse.Name = "lblGroesse"
        Me.lblGroesse.Size = New System.Drawing.Size(56, 15)
        Me.lblGroesse.TabIndex = 203
        Me.lblGroesse.Text = "Grösse:"
        '
        'txtSorte
        '
        Me.txtSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSorte.Location = New System.Drawing.Point(52, 144)
        Me.txtSorte.Name = "txtSorte"
        Me.txtSorte.Size = New System.Drawing.Size(89, 22)
        Me.txtSorte.TabIndex = 202
        '
        'lblSorte
        '
        Me.lblSorte.AutoSize = True
        Me.lblSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSorte.Location = New System.Drawing.Point(7, 147)
        Me.lblSorte.Name = "lblSorte"
        Me.lblSorte.Size = New System.Drawing.Size(45, 15)
        Me.lblSorte.TabIndex = 201
        Me.lblSorte.Text = "Sorte:"
        '
        'txtMinPr
        '
        Me.txtMinPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinPr.Location = New System.Drawing.Point(7, 116)
        Me.txtMinPr.Name = "txtMinPr"
        Me.txtMinPr.Size = New System.Drawing.Size(49, 22)
        Me.txtMinPr.TabIndex = 200
        '
        'lblMinPr
        '
        Me.lblMinPr.AutoSize = True
        Me.lblMinPr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinPr.Location = New System.Drawing.Point(4, 96)
        Me.lblMinPr.Name = "lblMinPr"
        Me.lblMinPr.Size = New System.Drawing.Size(61, 15)
        Me.lblMinPr.TabIndex = 199
        Me.lblMinPr.Text = "Min. Pr.:"
        '
        'txtkarton
        '
        Me.txtkarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtkarton.Location = New System.Drawing.Point(434, 144)
        Me.txtkarton.Name = "txtkarton"
        Me.txtkarton.Size = New System.Drawing.Size(49, 22)
        Me.txtkarton.TabIndex = 198
        '
        'lblKarton
        '
        Me.lblKarton.AutoSize = True
        Me.lblKarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKarton.Location = New System.Drawing.Point(431, 109)
        Me.lblKarton.Name = "lblKarton"
        Me.lblKarton.Size = New System.Drawing.Size(56, 30)
        Me.lblKarton.TabIndex = 197
        Me.lblKarton.Text = "Karton" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Plateau" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtFaller
        '
        Me.txtFaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFaller.Location = New System.Drawing.Point(379, 144)
        Me.txtFaller.Name = "txtFaller"
        Me.txtFaller.Size = New System.Drawing.Size(49, 22)
        Me.txtFaller.TabIndex = 196
        '
        'lblFalleBins
        '
        Me.lblFalleBins.AutoSize = True
        Me.lblFalleBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFalleBins.Location = New System.Drawing.Point(376, 109)
        Me.lblFalleBins.Name = "lblFalleBins"
        Me.lblFalleBins.Size = New System.Drawing.Size(44, 30)
        Me.lblFalleBins.TabIndex = 195
        Me.lblFalleBins.Text = "Faller" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bins" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtPal
        '
        Me.txtPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPal.Location = New System.Drawing.Point(324, 144)
        Me.txtPal.Name = "txtPal"
        Me.txtPal.Size = New System.Drawing.Size(49, 22)
        Me.txtPal.TabIndex = 194
        '
        'lblPal
        '
        Me.lblPal.AutoSize = True
        Me.lblPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPal.Location = New System.Drawing.Point(321, 119)
        Me.lblPal.Name = "lblPal"
        Me.lblPal.Size = New System.Drawing.Size(44, 15)
        Me.lblPal.TabIndex = 193
        Me.lblPal.Text = "Pal. 1"
        '
        'txtstg
        '
        Me.txtstg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtstg.Location = New System.Drawing.Point(269, 144)
        Me.txtstg.Name = "txtstg"
        Me.txtstg.Size = New System.Drawing.Size(49, 22)
        Me.txtstg.TabIndex = 192
        '
        'lblstg
        '
        Me.lblstg.AutoSize = True
        Me.lblstg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstg.Location = New System.Drawing.Point(266, 119)
        Me.lblstg.Name = "lblstg"
        Me.lblstg.Size = New System.Drawing.Size(56, 15)
        Me.lblstg.TabIndex = 191
        Me.lblstg.Text = "3/5 Stg."
        '
        'txtBins
        '
        Me.txtBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBins.Location = New System.Drawing.Point(155, 144)
        Me.txtBins.Name = "txtBins"
        Me.txtBins.Size = New System.Drawing.Size(49, 22)
        Me.txtBins.TabIndex = 190
        '
        'lblBins
        '
        Me.lblBins.AutoSize = True
        Me.lblBins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBins.Location = New System.Drawing.Point(152, 119)
        Me.lblBins.Name = "lblBins"
        Me.lblBins.Size = New System.Drawing.Size(35, 15)
        Me.lblBins.TabIndex = 189
        Me.lblBins.Text = "Bins"
        '
        'txtPartienr
        '
        Me.txtPartienr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartienr.Location = New System.Drawing.Point(447, 27)
        Me.txtPartienr.Name = "txtPartienr"
        Me.txtPartienr.Size = New System.Drawing.Size(105, 22)
        Me.txtPartienr.TabIndex = 188
        '
        'lblPartienr
        '
        Me.lblPartienr.AutoSize = True
        Me.lblPartienr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartienr.Location = New System.Drawing.Point(444, 7)
        Me.lblPartienr.Name = "lblPartienr"
        Me.lblPartienr.Size = New System.Drawing.Size(72, 15)
        Me.lblPartienr.TabIndex = 187
        Me.lblPartienr.Text = "Partie Nr.:"
        '
        'lbllieferscheincode
        '
        Me.lbllieferscheincode.AutoSize = True
        Me.lbllieferscheincode.Location = New System.Drawing.Point(438, 29)
        Me.lbllieferscheincode.Name = "lbllieferscheincode"
        Me.lbllieferscheincode.Size = New System.Drawing.Size(0, 13)
        Me.lbllieferscheincode.TabIndex = 161
        Me.lbllieferscheincode.Visible = False
        '
        'cmdDelTable
        '
        Me.cmdDelTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelTable.Location = New System.Drawing.Point(81, 282)
        Me.cmdDelTable.Name = "cmdDelTable"
        Me.cmdDelTable.Size = New System.Drawing.Size(184, 28)
        Me.cmdDelTable.TabIndex = 176
        Me.cmdDelTable.Text = "Tabelle löschen"
        Me.cmdDelTable.UseVisualStyleBackColor = True
        '
        'txtEingang
        '
        Me.txtEingang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEingang.Location = New System.Drawing.Point(489, 201)
        Me.txtEingang.Name = "txtEingang"
        Me.txtEingang.Size = New System.Drawing.Size(79, 22)
        Me.txtEingang.TabIndex = 175
        '
        'txtSvGewicht
        '
        Me.txtSvGewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvGewicht.Location = New System.Drawing.Point(489, 173)
        Me.txtSvGewicht.Name = "txtSvGewicht"
        Me.txtSvGewicht.Size = New System.Drawing.Size(79, 22)
        Me.txtSvGewicht.TabIndex = 173
        '
        'txtFahrzeug
        '
        Me.txtFahrzeug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFahrzeug.Location = New System.Drawing.Point(489, 145)
        Me.txtFahrzeug.Name = "txtFahrzeug"
        Me.txtFahrzeug.Size = New System.Drawing.Size(79, 22)
        Me.txtFahrzeug.TabIndex = 171
        '
        'txtBrutto
        '
        Me.txtBrutto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBrutto.Location = New System.Drawing.Point(489, 117)
        Me.txtBrutto.Name = "txtBrutto"
        Me.txtBrutto.Size = New System.Drawing.Size(79, 22)
        Me.txtBrutto.TabIndex = 169
        '
        'lblGewicht
        '
        Me.lblGewicht.AutoSize = True
        Me.lblGewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGewicht.Location = New System.Drawing.Point(486, 96)
        Me.lblGewicht.Name = "lblGewicht"
        Me.lblGewicht.Size = New System.Drawing.Size(85, 15)
        Me.lblGewicht.TabIndex = 168
        Me.lblGewicht.Text = "Gewicht KG:"
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuswahl.Location = New System.Drawing.Point(271, 282)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(204, 28)
        Me.cmdAuswahl.TabIndex = 162
        Me.cmdAuswahl.Text = "Auswahl Wiesenabschnitte"
        Me.cmdAuswahl.UseVisualStyleBackColor = True
        '
        'lblVermerk
        '
        Me.lblVermerk.AutoSize = True
        Me.lblVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVermerk.Location = New System.Drawing.Point(207, 50)
        Me.lblVermerk.Name = "lblVermerk"
        Me.lblVermerk.Size = New System.Drawing.Size(64, 15)
        Me.lblVermerk.TabIndex = 160
        Me.lblVermerk.Text = "Vermerk:"
        '
        'txtVermerk
        '
        Me.txtVermerk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVermerk.Location = New System.Drawing.Point(271, 50)
        Me.txtVermerk.Name = "txtVermerk"
        Me.txtVermerk.Size = New System.Drawing.Size(281, 22)
        Me.txtVermerk.TabIndex = 159
        '
        'cmdAddLieferscheinPosition
        '
        Me.cmdAddLieferscheinPosition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddLieferscheinPosition.Image = CType(resources.GetObject("cmdAddLieferscheinPosition.Image"), System.Drawing.Image)
        Me.cmdAddLieferscheinPosition.Location = New System.Drawing.Point(516, 281)
        Me.cmdAddLieferscheinPosition.Name = "cmdAddLieferscheinPosition"
        Me.cmdAddLieferscheinPosition.Size = New System.Drawing.Size(52, 29)
        Me.cmdAddLieferscheinPosition.TabIndex = 156
        Me.cmdAddLieferscheinPosition.UseVisualStyleBackColor = True
        '
        'lblLieferscheindatum
        '
        Me.lblLieferscheindatum.AutoSize = True
        Me.lblLieferscheindatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLieferscheindatum.Location = New System.Drawing.Point(308, 7)
        Me.lblLieferscheindatum.Name = "lblLieferscheindatum"
        Me.lblLieferscheindatum.Size = New System.Drawing.Size(130, 15)
        Me.lblLieferscheindatum.TabIndex = 155
        Me.lblLieferscheindatum.Text = "Lieferscheindatum:"
        '
        'cboQualitaet
        '
        Me.cboQualitaet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQualitaet.FormattingEnabled = True
        Me.cboQualitaet.Location = New System.Drawing.Point(7, 69)
        Me.cboQualitaet.Name = "cboQualitaet"
        Me.cboQualitaet.Size = New System.Drawing.Size(187, 24)
        Me.cboQualitaet.TabIndex = 154
        '
        'dtLieferscheindatum
        '
        Me.dtLieferscheindatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtLieferscheindatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtLieferscheindatum.Location = New System.Drawing.Point(322, 26)
        Me.dtLieferscheindatum.Name = "dtLieferscheindatum"
        Me.dtLieferscheindatum.Size = New System.Drawing.Size(101, 22)
        Me.dtLieferscheindatum.TabIndex = 153
        '
        'txtLieferscheinnr
        '
        Me.txtLieferscheinnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLieferscheinnr.Location = New System.Drawing.Point(207, 26)
        Me.txtLieferscheinnr.Name = "txtLieferscheinnr"
        Me.txtLieferscheinnr.Size = New System.Drawing.Size(88, 22)
        Me.txtLieferscheinnr.TabIndex = 152
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(6, 24)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(188, 24)
        Me.cboBetrieb.TabIndex = 151
        '
        'lblLieferscheinnr
        '
        Me.lblLieferscheinnr.AutoSize = True
        Me.lblLieferscheinnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLieferscheinnr.Location = New System.Drawing.Point(204, 6)
        Me.lblLieferscheinnr.Name = "lblLieferscheinnr"
        Me.lblLieferscheinnr.Size = New System.Drawing.Size(75, 15)
        Me.lblLieferscheinnr.TabIndex = 150
        Me.lblLieferscheinnr.Text = "Liefer. Nr.:"
        '
        'lblQualitaet
        '
        Me.lblQualitaet.AutoSize = True
        Me.lblQualitaet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualitaet.Location = New System.Drawing.Point(4, 50)
        Me.lblQualitaet.Name = "lblQualitaet"
        Me.lblQualitaet.Size = New System.Drawing.Size(61, 15)
        Me.lblQualitaet.TabIndex = 149
        Me.lblQualitaet.Text = "Qualität:"
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetrieb.Location = New System.Drawing.Point(7, 5)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Size = New System.Drawing.Size(57, 15)
        Me.lblBetrieb.TabIndex = 148
        Me.lblBetrieb.Text = "Betrieb:"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(11, 313)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.Size = New System.Drawing.Size(557, 116)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 138
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(590, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(195, 39)
        Me.cmdSave.TabIndex = 182
        Me.cmdSave.Text = "Lieferschein speichern"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdAddLieferschein
        '
        Me.cmdAddLieferschein.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddLieferschein.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddLieferschein.Image = CType(resources.GetObject("cmdAddLieferschein.Image"), System.Drawing.Image)
        Me.cmdAddLieferschein.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddLieferschein.Location = New System.Drawing.Point(373, 3)
        Me.cmdAddLieferschein.Name = "cmdAddLieferschein"
        Me.cmdAddLieferschein.Size = New System.Drawing.Size(195, 39)
        Me.cmdAddLieferschein.TabIndex = 181
        Me.cmdAddLieferschein.Text = "Neuer Lieferschein"
        Me.cmdAddLieferschein.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddLieferschein.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(308, 46)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 180
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(840, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(97, 39)
        Me.cmdExit.TabIndex = 179
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmVersteigerung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.panmain)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdAddLieferschein)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.dtFilterVon)
        Me.Controls.Add(Me.cmdSucheLf)
        Me.Controls.Add(Me.txtSucheLf)
        Me.Controls.Add(Me.lblSucheLf)
        Me.Controls.Add(Me.lblbindestrich)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.dtFilterBis)
        Me.Controls.Add(Me.cmdDelLieferschein)
        Me.Controls.Add(Me.grdResults)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersteigerung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Versteigerungslieferscheine"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panmain.ResumeLayout(False)
        Me.panmain.PerformLayout()
        CType(Me.grdErloese, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
