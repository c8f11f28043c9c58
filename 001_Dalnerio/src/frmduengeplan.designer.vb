<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmduengeplan
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmDuengeplan") Then fForms.Remove("frmDuengeplan")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmduengeplan))
        Me.cmdNew = New System.Windows.Forms.Button
        Me.grdVersorgungsklassen = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblVersorgungsklassen = New System.Windows.Forms.Label
        Me.grdKarbonat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grdduenger = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleDüngerLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtNr = New System.Windows.Forms.TextBox
        Me.txtflaeche = New System.Windows.Forms.TextBox
        Me.txtBetriebsleiter = New System.Windows.Forms.TextBox
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.cboBetrieb = New System.Windows.Forms.ComboBox
        Me.cboAnlage = New System.Windows.Forms.ComboBox
        Me.lblNr = New System.Windows.Forms.Label
        Me.lblDatum = New System.Windows.Forms.Label
        Me.lblBetrieb = New System.Windows.Forms.Label
        Me.lblBetriebsleiter = New System.Windows.Forms.Label
        Me.lblAnlage = New System.Windows.Forms.Label
        Me.lblFlaeche = New System.Windows.Forms.Label
        Me.lblPhosphat = New System.Windows.Forms.Label
        Me.lblKalium = New System.Windows.Forms.Label
        Me.lblMagnesium = New System.Windows.Forms.Label
        Me.lblBor = New System.Windows.Forms.Label
        Me.lblKarbonat = New System.Windows.Forms.Label
        Me.cboPhosphat = New System.Windows.Forms.ComboBox
        Me.cboKalium = New System.Windows.Forms.ComboBox
        Me.cboMagnesium = New System.Windows.Forms.ComboBox
        Me.cboBor = New System.Windows.Forms.ComboBox
        Me.cboKarbonat = New System.Windows.Forms.ComboBox
        Me.grdresults = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conKopieren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.panmain = New System.Windows.Forms.Panel
        Me.chkBruttoflaeche = New System.Windows.Forms.CheckBox
        Me.cmdAddRow = New System.Windows.Forms.Button
        Me.cmdVorschlag = New System.Windows.Forms.Button
        Me.cmdDelPlan = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdPreview = New System.Windows.Forms.Button
        Me.cmdDesign = New System.Windows.Forms.Button
        Me.lblcode = New System.Windows.Forms.Label
        Me.lblFilterAnlagen = New System.Windows.Forms.Label
        Me.cboFilterAnlagen = New System.Windows.Forms.ComboBox
        Me.LL = New evrilix.ListLabel13.ListLabel
        Me.cmdFind = New System.Windows.Forms.Button
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.grdVersorgungsklassen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdKarbonat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdduenger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMain.SuspendLayout()
        CType(Me.grdresults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conKopieren.SuspendLayout()
        Me.panmain.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdNew.ForeColor = System.Drawing.Color.Navy
        Me.cmdNew.Location = New System.Drawing.Point(639, 1)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(95, 38)
        Me.cmdNew.TabIndex = 31
        Me.cmdNew.Text = "NEU"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'grdVersorgungsklassen
        '
        Me.grdVersorgungsklassen.AllowEditing = False
        Me.grdVersorgungsklassen.ColumnInfo = resources.GetString("grdVersorgungsklassen.ColumnInfo")
        Me.grdVersorgungsklassen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVersorgungsklassen.Location = New System.Drawing.Point(12, 40)
        Me.grdVersorgungsklassen.Name = "grdVersorgungsklassen"
        Me.grdVersorgungsklassen.Rows.Count = 5
        Me.grdVersorgungsklassen.Rows.DefaultSize = 20
        Me.grdVersorgungsklassen.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdVersorgungsklassen.Size = New System.Drawing.Size(612, 104)
        Me.grdVersorgungsklassen.StyleInfo = resources.GetString("grdVersorgungsklassen.StyleInfo")
        Me.grdVersorgungsklassen.TabIndex = 33
        '
        'lblVersorgungsklassen
        '
        Me.lblVersorgungsklassen.AutoSize = True
        Me.lblVersorgungsklassen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersorgungsklassen.Location = New System.Drawing.Point(43, 10)
        Me.lblVersorgungsklassen.Name = "lblVersorgungsklassen"
        Me.lblVersorgungsklassen.Size = New System.Drawing.Size(562, 13)
        Me.lblVersorgungsklassen.TabIndex = 34
        Me.lblVersorgungsklassen.Text = "Versorgungsklassen und Bedarf Reinnährstoffe (kg/ha) bzw. Kalk- (zutreffende Klas" & _
            "se ankreuzen)"
        '
        'grdKarbonat
        '
        Me.grdKarbonat.AllowEditing = False
        Me.grdKarbonat.ColumnInfo = resources.GetString("grdKarbonat.ColumnInfo")
        Me.grdKarbonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdKarbonat.Location = New System.Drawing.Point(12, 150)
        Me.grdKarbonat.Name = "grdKarbonat"
        Me.grdKarbonat.Rows.Count = 2
        Me.grdKarbonat.Rows.DefaultSize = 20
        Me.grdKarbonat.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdKarbonat.Size = New System.Drawing.Size(612, 44)
        Me.grdKarbonat.StyleInfo = resources.GetString("grdKarbonat.StyleInfo")
        Me.grdKarbonat.TabIndex = 35
        '
        'grdduenger
        '
        Me.grdduenger.ColumnInfo = resources.GetString("grdduenger.ColumnInfo")
        Me.grdduenger.ContextMenuStrip = Me.conMain
        Me.grdduenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdduenger.Location = New System.Drawing.Point(3, 164)
        Me.grdduenger.Name = "grdduenger"
        Me.grdduenger.Rows.Count = 1
        Me.grdduenger.Rows.DefaultSize = 20
        Me.grdduenger.Size = New System.Drawing.Size(916, 232)
        Me.grdduenger.StyleInfo = resources.GetString("grdduenger.StyleInfo")
        Me.grdduenger.TabIndex = 36
        '
        'conMain
        '
        Me.conMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleDüngerLöschenToolStripMenuItem})
        Me.conMain.Name = "conMain"
        Me.conMain.Size = New System.Drawing.Size(215, 26)
        '
        'AlleDüngerLöschenToolStripMenuItem
        '
        Me.AlleDüngerLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleDüngerLöschenToolStripMenuItem.Name = "AlleDüngerLöschenToolStripMenuItem"
        Me.AlleDüngerLöschenToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.AlleDüngerLöschenToolStripMenuItem.Text = "Alle Dünger löschen"
        '
        'txtNr
        '
        Me.txtNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNr.Location = New System.Drawing.Point(3, 24)
        Me.txtNr.Name = "txtNr"
        Me.txtNr.Size = New System.Drawing.Size(98, 23)
        Me.txtNr.TabIndex = 37
        '
        'txtflaeche
        '
        Me.txtflaeche.Enabled = False
        Me.txtflaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtflaeche.Location = New System.Drawing.Point(266, 74)
        Me.txtflaeche.Name = "txtflaeche"
        Me.txtflaeche.Size = New System.Drawing.Size(132, 23)
        Me.txtflaeche.TabIndex = 38
        '
        'txtBetriebsleiter
        '
        Me.txtBetriebsleiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBetriebsleiter.Location = New System.Drawing.Point(266, 24)
        Me.txtBetriebsleiter.Name = "txtBetriebsleiter"
        Me.txtBetriebsleiter.Size = New System.Drawing.Size(132, 23)
        Me.txtBetriebsleiter.TabIndex = 39
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(3, 74)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(98, 23)
        Me.dtDatum.TabIndex = 41
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(109, 24)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(151, 24)
        Me.cboBetrieb.TabIndex = 42
        '
        'cboAnlage
        '
        Me.cboAnlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnlage.FormattingEnabled = True
        Me.cboAnlage.Location = New System.Drawing.Point(109, 73)
        Me.cboAnlage.Name = "cboAnlage"
        Me.cboAnlage.Size = New System.Drawing.Size(151, 24)
        Me.cboAnlage.TabIndex = 43
        '
        'lblNr
        '
        Me.lblNr.AutoSize = True
        Me.lblNr.Location = New System.Drawing.Point(0, 8)
        Me.lblNr.Name = "lblNr"
        Me.lblNr.Size = New System.Drawing.Size(94, 13)
        Me.lblNr.TabIndex = 44
        Me.lblNr.Text = "Bodenanalyse Nr.:"
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Location = New System.Drawing.Point(0, 58)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(30, 13)
        Me.lblDatum.TabIndex = 45
        Me.lblDatum.Text = "vom:"
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Location = New System.Drawing.Point(106, 8)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Size = New System.Drawing.Size(96, 13)
        Me.lblBetrieb.TabIndex = 46
        Me.lblBetrieb.Text = "Produzent/Betrieb:"
        '
        'lblBetriebsleiter
        '
        Me.lblBetriebsleiter.AutoSize = True
        Me.lblBetriebsleiter.Location = New System.Drawing.Point(263, 8)
        Me.lblBetriebsleiter.Name = "lblBetriebsleiter"
        Me.lblBetriebsleiter.Size = New System.Drawing.Size(70, 13)
        Me.lblBetriebsleiter.TabIndex = 47
        Me.lblBetriebsleiter.Text = "Betriebsleiter:"
        '
        'lblAnlage
        '
        Me.lblAnlage.AutoSize = True
        Me.lblAnlage.Location = New System.Drawing.Point(106, 55)
        Me.lblAnlage.Name = "lblAnlage"
        Me.lblAnlage.Size = New System.Drawing.Size(43, 13)
        Me.lblAnlage.TabIndex = 48
        Me.lblAnlage.Text = "Anlage:"
        '
        'lblFlaeche
        '
        Me.lblFlaeche.AutoSize = True
        Me.lblFlaeche.Location = New System.Drawing.Point(263, 58)
        Me.lblFlaeche.Name = "lblFlaeche"
        Me.lblFlaeche.Size = New System.Drawing.Size(67, 13)
        Me.lblFlaeche.TabIndex = 49
        Me.lblFlaeche.Text = "Fläche in m²:"
        '
        'lblPhosphat
        '
        Me.lblPhosphat.AutoSize = True
        Me.lblPhosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhosphat.Location = New System.Drawing.Point(8, 109)
        Me.lblPhosphat.Name = "lblPhosphat"
        Me.lblPhosphat.Size = New System.Drawing.Size(72, 17)
        Me.lblPhosphat.TabIndex = 50
        Me.lblPhosphat.Text = "Phosphat:"
        '
        'lblKalium
        '
        Me.lblKalium.AutoSize = True
        Me.lblKalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKalium.Location = New System.Drawing.Point(81, 109)
        Me.lblKalium.Name = "lblKalium"
        Me.lblKalium.Size = New System.Drawing.Size(54, 17)
        Me.lblKalium.TabIndex = 51
        Me.lblKalium.Text = "Kalium:"
        '
        'lblMagnesium
        '
        Me.lblMagnesium.AutoSize = True
        Me.lblMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMagnesium.Location = New System.Drawing.Point(152, 109)
        Me.lblMagnesium.Name = "lblMagnesium"
        Me.lblMagnesium.Size = New System.Drawing.Size(84, 17)
        Me.lblMagnesium.TabIndex = 52
        Me.lblMagnesium.Text = "Magnesium:"
        '
        'lblBor
        '
        Me.lblBor.AutoSize = True
        Me.lblBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBor.Location = New System.Drawing.Point(233, 109)
        Me.lblBor.Name = "lblBor"
        Me.lblBor.Size = New System.Drawing.Size(34, 17)
        Me.lblBor.TabIndex = 53
        Me.lblBor.Text = "Bor:"
        '
        'lblKarbonat
        '
        Me.lblKarbonat.AutoSize = True
        Me.lblKarbonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKarbonat.Location = New System.Drawing.Point(300, 109)
        Me.lblKarbonat.Name = "lblKarbonat"
        Me.lblKarbonat.Size = New System.Drawing.Size(109, 17)
        Me.lblKarbonat.TabIndex = 54
        Me.lblKarbonat.Text = "Karbonatgehalt:"
        '
        'cboPhosphat
        '
        Me.cboPhosphat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPhosphat.FormattingEnabled = True
        Me.cboPhosphat.Location = New System.Drawing.Point(11, 134)
        Me.cboPhosphat.Name = "cboPhosphat"
        Me.cboPhosphat.Size = New System.Drawing.Size(61, 24)
        Me.cboPhosphat.TabIndex = 55
        '
        'cboKalium
        '
        Me.cboKalium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKalium.FormattingEnabled = True
        Me.cboKalium.Location = New System.Drawing.Point(84, 134)
        Me.cboKalium.Name = "cboKalium"
        Me.cboKalium.Size = New System.Drawing.Size(61, 24)
        Me.cboKalium.TabIndex = 56
        '
        'cboMagnesium
        '
        Me.cboMagnesium.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMagnesium.FormattingEnabled = True
        Me.cboMagnesium.Location = New System.Drawing.Point(155, 134)
        Me.cboMagnesium.Name = "cboMagnesium"
        Me.cboMagnesium.Size = New System.Drawing.Size(61, 24)
        Me.cboMagnesium.TabIndex = 57
        '
        'cboBor
        '
        Me.cboBor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBor.FormattingEnabled = True
        Me.cboBor.Location = New System.Drawing.Point(236, 134)
        Me.cboBor.Name = "cboBor"
        Me.cboBor.Size = New System.Drawing.Size(61, 24)
        Me.cboBor.TabIndex = 58
        '
        'cboKarbonat
        '
        Me.cboKarbonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKarbonat.FormattingEnabled = True
        Me.cboKarbonat.Location = New System.Drawing.Point(303, 134)
        Me.cboKarbonat.Name = "cboKarbonat"
        Me.cboKarbonat.Size = New System.Drawing.Size(95, 24)
        Me.cboKarbonat.TabIndex = 59
        '
        'grdresults
        '
        Me.grdresults.ColumnInfo = resources.GetString("grdresults.ColumnInfo")
        Me.grdresults.ContextMenuStrip = Me.conKopieren
        Me.grdresults.Location = New System.Drawing.Point(637, 98)
        Me.grdresults.Name = "grdresults"
        Me.grdresults.Rows.Count = 1
        Me.grdresults.Rows.DefaultSize = 17
        Me.grdresults.Size = New System.Drawing.Size(301, 263)
        Me.grdresults.TabIndex = 61
        '
        'conKopieren
        '
        Me.conKopieren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem, Me.ToolStripSeparator1, Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem})
        Me.conKopieren.Name = "conKopieren"
        Me.conKopieren.Size = New System.Drawing.Size(371, 76)
        '
        'InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem
        '
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Name = "InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem"
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Text = "Eintrag ins aktuelle Wirtschaftsjahr kopieren"
        '
        'panmain
        '
        Me.panmain.Controls.Add(Me.chkBruttoflaeche)
        Me.panmain.Controls.Add(Me.cmdAddRow)
        Me.panmain.Controls.Add(Me.cmdVorschlag)
        Me.panmain.Controls.Add(Me.cmdDelPlan)
        Me.panmain.Controls.Add(Me.cboKarbonat)
        Me.panmain.Controls.Add(Me.cboBor)
        Me.panmain.Controls.Add(Me.cmdPrint)
        Me.panmain.Controls.Add(Me.cboMagnesium)
        Me.panmain.Controls.Add(Me.cmdPreview)
        Me.panmain.Controls.Add(Me.cboKalium)
        Me.panmain.Controls.Add(Me.cboPhosphat)
        Me.panmain.Controls.Add(Me.lblKarbonat)
        Me.panmain.Controls.Add(Me.lblBor)
        Me.panmain.Controls.Add(Me.lblMagnesium)
        Me.panmain.Controls.Add(Me.lblKalium)
        Me.panmain.Controls.Add(Me.lblPhosphat)
        Me.panmain.Controls.Add(Me.lblFlaeche)
        Me.panmain.Controls.Add(Me.lblAnlage)
        Me.panmain.Controls.Add(Me.lblBetriebsleiter)
        Me.panmain.Controls.Add(Me.lblBetrieb)
        Me.panmain.Controls.Add(Me.lblDatum)
        Me.panmain.Controls.Add(Me.lblNr)
        Me.panmain.Controls.Add(Me.cboAnlage)
        Me.panmain.Controls.Add(Me.cboBetrieb)
        Me.panmain.Controls.Add(Me.dtDatum)
        Me.panmain.Controls.Add(Me.txtBetriebsleiter)
        Me.panmain.Controls.Add(Me.txtflaeche)
        Me.panmain.Controls.Add(Me.txtNr)
        Me.panmain.Controls.Add(Me.grdduenger)
        Me.panmain.Location = New System.Drawing.Point(9, 203)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(929, 404)
        Me.panmain.TabIndex = 62
        '
        'chkBruttoflaeche
        '
        Me.chkBruttoflaeche.AutoSize = True
        Me.chkBruttoflaeche.Location = New System.Drawing.Point(155, 51)
        Me.chkBruttoflaeche.Name = "chkBruttoflaeche"
        Me.chkBruttoflaeche.Size = New System.Drawing.Size(83, 17)
        Me.chkBruttoflaeche.TabIndex = 212
        Me.chkBruttoflaeche.Text = "Bruttofläche"
        Me.chkBruttoflaeche.UseVisualStyleBackColor = True
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdAddRow.Location = New System.Drawing.Point(404, 121)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(200, 37)
        Me.cmdAddRow.TabIndex = 211
        Me.cmdAddRow.Text = "Neue Zeile einfügen"
        Me.cmdAddRow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'cmdVorschlag
        '
        Me.cmdVorschlag.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVorschlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorschlag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVorschlag.Image = CType(resources.GetObject("cmdVorschlag.Image"), System.Drawing.Image)
        Me.cmdVorschlag.Location = New System.Drawing.Point(404, 85)
        Me.cmdVorschlag.Name = "cmdVorschlag"
        Me.cmdVorschlag.Size = New System.Drawing.Size(200, 37)
        Me.cmdVorschlag.TabIndex = 210
        Me.cmdVorschlag.Text = "Düngervorschläge"
        Me.cmdVorschlag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVorschlag.UseVisualStyleBackColor = True
        '
        'cmdDelPlan
        '
        Me.cmdDelPlan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelPlan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelPlan.Image = CType(resources.GetObject("cmdDelPlan.Image"), System.Drawing.Image)
        Me.cmdDelPlan.Location = New System.Drawing.Point(404, 49)
        Me.cmdDelPlan.Name = "cmdDelPlan"
        Me.cmdDelPlan.Size = New System.Drawing.Size(200, 37)
        Me.cmdDelPlan.TabIndex = 209
        Me.cmdDelPlan.Text = "Düngeplan löschen"
        Me.cmdDelPlan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelPlan.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(505, 13)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(99, 37)
        Me.cmdPrint.TabIndex = 208
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(404, 13)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(99, 37)
        Me.cmdPreview.TabIndex = 207
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'cmdDesign
        '
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(608, 2)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(25, 36)
        Me.cmdDesign.TabIndex = 210
        Me.cmdDesign.Text = "D"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'lblcode
        '
        Me.lblcode.AutoSize = True
        Me.lblcode.Location = New System.Drawing.Point(12, 24)
        Me.lblcode.Name = "lblcode"
        Me.lblcode.Size = New System.Drawing.Size(31, 13)
        Me.lblcode.TabIndex = 60
        Me.lblcode.Text = "code"
        Me.lblcode.Visible = False
        '
        'lblFilterAnlagen
        '
        Me.lblFilterAnlagen.AutoSize = True
        Me.lblFilterAnlagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterAnlagen.Location = New System.Drawing.Point(631, 42)
        Me.lblFilterAnlagen.Name = "lblFilterAnlagen"
        Me.lblFilterAnlagen.Size = New System.Drawing.Size(108, 16)
        Me.lblFilterAnlagen.TabIndex = 209
        Me.lblFilterAnlagen.Text = "Filter Anlagen:"
        '
        'cboFilterAnlagen
        '
        Me.cboFilterAnlagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterAnlagen.FormattingEnabled = True
        Me.cboFilterAnlagen.Location = New System.Drawing.Point(744, 40)
        Me.cboFilterAnlagen.Name = "cboFilterAnlagen"
        Me.cboFilterAnlagen.Size = New System.Drawing.Size(194, 23)
        Me.cboFilterAnlagen.TabIndex = 210
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(835, 66)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(93, 26)
        Me.cmdFind.TabIndex = 206
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(9, 1)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 60
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSave.ForeColor = System.Drawing.Color.Navy
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(738, 1)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(95, 38)
        Me.cmdSave.TabIndex = 32
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(835, 1)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(95, 38)
        Me.cmdExit.TabIndex = 30
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(744, 66)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(85, 26)
        Me.cboWirtschaftsjahr.TabIndex = 211
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(630, 71)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(114, 16)
        Me.lblWirtschaftsjahr.TabIndex = 212
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr:"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(367, 6)
        '
        'AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem
        '
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem.Name = "AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem"
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem.Size = New System.Drawing.Size(370, 22)
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem.Text = "Alle Einträge ins aktuelle Wirtschaftsjahr kopieren"
        '
        'frmduengeplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 611)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.grdresults)
        Me.Controls.Add(Me.cboFilterAnlagen)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.lblFilterAnlagen)
        Me.Controls.Add(Me.lblcode)
        Me.Controls.Add(Me.panmain)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.grdKarbonat)
        Me.Controls.Add(Me.lblVersorgungsklassen)
        Me.Controls.Add(Me.grdVersorgungsklassen)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmduengeplan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Düngeplan laut Bodenanalyse"
        CType(Me.grdVersorgungsklassen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdKarbonat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdduenger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMain.ResumeLayout(False)
        CType(Me.grdresults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conKopieren.ResumeLayout(False)
        Me.panmain.ResumeLayout(False)
        Me.panmain.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdVersorgungsklassen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblVersorgungsklassen As System.Windows.Forms.Label
    Friend WithEvents grdKarbonat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdduenger As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtNr As System.Windows.Forms.TextBox
    Friend WithEvents txtflaeche As System.Windows.Forms.TextBox
    Friend WithEvents txtBetriebsleiter As System.Windows.Forms.TextBox
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents cboAnlage As System.Windows.Forms.ComboBox
    Friend WithEvents lblNr As System.Windows.Forms.Label
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents lblBetriebsleiter As System.Windows.Forms.Label
    Friend WithEvents lblAnlage As System.Windows.Forms.Label
    Friend WithEvents lblFlaeche As System.Windows.Forms.Label
    Friend WithEvents lblPhosphat As System.Windows.Forms.Label
    Friend WithEvents lblKalium As System.Windows.Forms.Label
    Friend WithEvents lblMagnesium As System.Windows.Forms.Label
    Friend WithEvents lblBor As System.Windows.Forms.Label
    Friend WithEvents lblKarbonat As System.Windows.Forms.Label
    Friend WithEvents cboPhosphat As System.Windows.Forms.ComboBox
    Friend WithEvents cboKalium As System.Windows.Forms.ComboBox
    Friend WithEvents cboMagnesium As System.Windows.Forms.ComboBox
    Friend WithEvents cboBor As System.Windows.Forms.ComboBox
    Friend WithEvents cboKarbonat As System.Windows.Forms.ComboBox
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents grdresults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents panmain As System.Windows.Forms.Panel
    Friend WithEvents lblcode As System.Windows.Forms.Label
    Friend WithEvents lblFilterAnlagen As System.Windows.Forms.Label
    Friend WithEvents cboFilterAnlagen As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdDelPlan As System.Windows.Forms.Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents cmdVorschlag As System.Windows.Forms.Button
    Friend WithEvents cmdAddRow As System.Windows.Forms.Button
    Friend WithEvents conMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlleDüngerLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkBruttoflaeche As System.Windows.Forms.CheckBox
    Friend WithEvents conKopieren As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
