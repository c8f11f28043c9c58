<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOekologischeMassnahmen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmoekologischemassnahmen") Then fForms.Remove("frmoekologischemassnahmen")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOekologischeMassnahmen))
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdNeueMassnahme = New System.Windows.Forms.Button()
        Me.cmdDelMassnahme = New System.Windows.Forms.Button()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.cmdAddMassnahmen = New System.Windows.Forms.Button()
        Me.grdMassnahme = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMassnahmen = New System.Windows.Forms.Label()
        Me.cmdSaveMassnahme = New System.Windows.Forms.Button()
        Me.lblKommentar = New System.Windows.Forms.Label()
        Me.cboFilterWiesenabschnitt = New System.Windows.Forms.ComboBox()
        Me.rchKommentar = New System.Windows.Forms.RichTextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.cmdShowDiaWiesen = New System.Windows.Forms.Button()
        Me.cboAnwender = New System.Windows.Forms.ComboBox()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.dtDatum = New System.Windows.Forms.DateTimePicker()
        Me.lblAnwender = New System.Windows.Forms.Label()
        Me.lblWiesesorte = New System.Windows.Forms.Label()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conKopieren = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblFilterWiesenabschnitt = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cmdAutomatisch = New System.Windows.Forms.Button()
        Me.cboAnwenderAuto = New System.Windows.Forms.ComboBox()
        Me.grpAutoAusfuellen = New System.Windows.Forms.GroupBox()
        Me.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdMassnahme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conDelete.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conKopieren.SuspendLayout()
        Me.grpAutoAusfuellen.SuspendLayout()
        Me.SuspendLayout()
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'cmdNeueMassnahme
        '
        Me.cmdNeueMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeueMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdNeueMassnahme.Image = CType(resources.GetObject("cmdNeueMassnahme.Image"), System.Drawing.Image)
        Me.cmdNeueMassnahme.Location = New System.Drawing.Point(457, 0)
        Me.cmdNeueMassnahme.Name = "cmdNeueMassnahme"
        Me.cmdNeueMassnahme.Size = New System.Drawing.Size(205, 37)
        Me.cmdNeueMassnahme.TabIndex = 217
        Me.cmdNeueMassnahme.Text = "NeueMassnahme"
        Me.cmdNeueMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNeueMassnahme.UseVisualStyleBackColor = True
        '
        'cmdDelMassnahme
        '
        Me.cmdDelMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdDelMassnahme.Image = CType(resources.GetObject("cmdDelMassnahme.Image"), System.Drawing.Image)
        Me.cmdDelMassnahme.Location = New System.Drawing.Point(246, 0)
        Me.cmdDelMassnahme.Name = "cmdDelMassnahme"
        Me.cmdDelMassnahme.Size = New System.Drawing.Size(205, 37)
        Me.cmdDelMassnahme.TabIndex = 216
        Me.cmdDelMassnahme.Text = "Massnahme löschen"
        Me.cmdDelMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelMassnahme.UseVisualStyleBackColor = True
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(30, 130)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(174, 16)
        Me.lblResults.TabIndex = 212
        Me.lblResults.Text = "Auflistung Massnahmen:"
        '
        'cmdAddMassnahmen
        '
        Me.cmdAddMassnahmen.Image = CType(resources.GetObject("cmdAddMassnahmen.Image"), System.Drawing.Image)
        Me.cmdAddMassnahmen.Location = New System.Drawing.Point(454, 251)
        Me.cmdAddMassnahmen.Name = "cmdAddMassnahmen"
        Me.cmdAddMassnahmen.Size = New System.Drawing.Size(87, 30)
        Me.cmdAddMassnahmen.TabIndex = 195
        Me.cmdAddMassnahmen.UseVisualStyleBackColor = True
        '
        'grdMassnahme
        '
        Me.grdMassnahme.ColumnInfo = resources.GetString("grdMassnahme.ColumnInfo")
        Me.grdMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMassnahme.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMassnahme.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMassnahme.Location = New System.Drawing.Point(7, 284)
        Me.grdMassnahme.Name = "grdMassnahme"
        Me.grdMassnahme.Rows.Count = 2
        Me.grdMassnahme.Rows.DefaultSize = 21
        Me.grdMassnahme.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdMassnahme.Size = New System.Drawing.Size(534, 229)
        Me.grdMassnahme.StyleInfo = resources.GetString("grdMassnahme.StyleInfo")
        Me.grdMassnahme.TabIndex = 214
        '
        'lblMassnahmen
        '
        Me.lblMassnahmen.AutoSize = True
        Me.lblMassnahmen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMassnahmen.Location = New System.Drawing.Point(4, 265)
        Me.lblMassnahmen.Name = "lblMassnahmen"
        Me.lblMassnahmen.Size = New System.Drawing.Size(103, 16)
        Me.lblMassnahmen.TabIndex = 197
        Me.lblMassnahmen.Text = "Massnahmen:"
        '
        'cmdSaveMassnahme
        '
        Me.cmdSaveMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveMassnahme.Image = CType(resources.GetObject("cmdSaveMassnahme.Image"), System.Drawing.Image)
        Me.cmdSaveMassnahme.Location = New System.Drawing.Point(668, 0)
        Me.cmdSaveMassnahme.Name = "cmdSaveMassnahme"
        Me.cmdSaveMassnahme.Size = New System.Drawing.Size(205, 37)
        Me.cmdSaveMassnahme.TabIndex = 215
        Me.cmdSaveMassnahme.Text = "Massnahme speichern"
        Me.cmdSaveMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveMassnahme.UseVisualStyleBackColor = True
        '
        'lblKommentar
        '
        Me.lblKommentar.AutoSize = True
        Me.lblKommentar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKommentar.Location = New System.Drawing.Point(4, 84)
        Me.lblKommentar.Name = "lblKommentar"
        Me.lblKommentar.Size = New System.Drawing.Size(89, 16)
        Me.lblKommentar.TabIndex = 204
        Me.lblKommentar.Text = "Kommentar:"
        '
        'cboFilterWiesenabschnitt
        '
        Me.cboFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterWiesenabschnitt.FormattingEnabled = True
        Me.cboFilterWiesenabschnitt.Location = New System.Drawing.Point(6, 33)
        Me.cboFilterWiesenabschnitt.Name = "cboFilterWiesenabschnitt"
        Me.cboFilterWiesenabschnitt.Size = New System.Drawing.Size(234, 23)
        Me.cboFilterWiesenabschnitt.TabIndex = 221
        '
        'rchKommentar
        '
        Me.rchKommentar.Location = New System.Drawing.Point(7, 103)
        Me.rchKommentar.Name = "rchKommentar"
        Me.rchKommentar.Size = New System.Drawing.Size(285, 142)
        Me.rchKommentar.TabIndex = 203
        Me.rchKommentar.Text = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(846, 72)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(31, 13)
        Me.lblCode.TabIndex = 218
        Me.lblCode.Text = "code"
        Me.lblCode.Visible = False
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.cmdShowDiaWiesen)
        Me.panMain.Controls.Add(Me.cmdAddMassnahmen)
        Me.panMain.Controls.Add(Me.lblKommentar)
        Me.panMain.Controls.Add(Me.lblMassnahmen)
        Me.panMain.Controls.Add(Me.rchKommentar)
        Me.panMain.Controls.Add(Me.grdMassnahme)
        Me.panMain.Controls.Add(Me.cboAnwender)
        Me.panMain.Controls.Add(Me.lblDatum)
        Me.panMain.Controls.Add(Me.dtDatum)
        Me.panMain.Controls.Add(Me.lblAnwender)
        Me.panMain.Controls.Add(Me.lblWiesesorte)
        Me.panMain.Controls.Add(Me.cmdAddRow)
        Me.panMain.Location = New System.Drawing.Point(239, 96)
        Me.panMain.MinimumSize = New System.Drawing.Size(696, 460)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(697, 526)
        Me.panMain.TabIndex = 222
        '
        'cmdShowDiaWiesen
        '
        Me.cmdShowDiaWiesen.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdShowDiaWiesen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowDiaWiesen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdShowDiaWiesen.Location = New System.Drawing.Point(519, 3)
        Me.cmdShowDiaWiesen.Name = "cmdShowDiaWiesen"
        Me.cmdShowDiaWiesen.Size = New System.Drawing.Size(82, 30)
        Me.cmdShowDiaWiesen.TabIndex = 223
        Me.cmdShowDiaWiesen.Text = "Auswahl"
        Me.cmdShowDiaWiesen.UseVisualStyleBackColor = True
        '
        'cboAnwender
        '
        Me.cboAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnwender.FormattingEnabled = True
        Me.cboAnwender.Location = New System.Drawing.Point(96, 39)
        Me.cboAnwender.Name = "cboAnwender"
        Me.cboAnwender.Size = New System.Drawing.Size(198, 28)
        Me.cboAnwender.TabIndex = 194
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(3, 10)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(61, 20)
        Me.lblDatum.TabIndex = 188
        Me.lblDatum.Text = "Datum:"
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(96, 7)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(116, 26)
        Me.dtDatum.TabIndex = 187
        '
        'lblAnwender
        '
        Me.lblAnwender.AutoSize = True
        Me.lblAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnwender.Location = New System.Drawing.Point(3, 42)
        Me.lblAnwender.Name = "lblAnwender"
        Me.lblAnwender.Size = New System.Drawing.Size(85, 20)
        Me.lblAnwender.TabIndex = 193
        Me.lblAnwender.Text = "Anwender:"
        '
        'lblWiesesorte
        '
        Me.lblWiesesorte.AutoSize = True
        Me.lblWiesesorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesesorte.Location = New System.Drawing.Point(297, 13)
        Me.lblWiesesorte.Name = "lblWiesesorte"
        Me.lblWiesesorte.Size = New System.Drawing.Size(135, 16)
        Me.lblWiesesorte.TabIndex = 184
        Me.lblWiesesorte.Text = "Wiesenabschnitte:"
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.Location = New System.Drawing.Point(607, 3)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(87, 30)
        Me.cmdAddRow.TabIndex = 177
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(794, 72)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 219
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ContextMenuStrip = Me.conDelete
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(539, 131)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 2
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdWiesen.Size = New System.Drawing.Size(391, 210)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 206
        '
        'conDelete
        '
        Me.conDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem})
        Me.conDelete.Name = "conDelete"
        Me.conDelete.Size = New System.Drawing.Size(341, 26)
        '
        'AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem
        '
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Name = "AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem"
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Text = "Alle Wiesenabschnitte aus der Tabelle löschen"
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(211, 0)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(23, 27)
        Me.cmdDesign.TabIndex = 211
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(148, 89)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdPrint.TabIndex = 210
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(6, 89)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdPreview.TabIndex = 209
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.ContextMenuStrip = Me.conKopieren
        Me.grdResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(6, 149)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 2
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(228, 463)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 207
        '
        'conKopieren
        '
        Me.conKopieren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem, Me.ToolStripSeparator1, Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem, Me.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem})
        Me.conKopieren.Name = "conKopieren"
        Me.conKopieren.Size = New System.Drawing.Size(372, 98)
        '
        'InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem
        '
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Name = "InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem"
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Text = "Eintrag ins aktuelle Wirtschaftsjahr kopieren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(356, 6)
        '
        'AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem
        '
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Name = "AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem"
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Text = "Alle Einträge ins aktuelle Wirtschaftsjahr kopieren"
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(98, 88)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(44, 37)
        Me.cmdFind.TabIndex = 208
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(879, 0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(57, 48)
        Me.cmdExit.TabIndex = 213
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblFilterWiesenabschnitt
        '
        Me.lblFilterWiesenabschnitt.AutoSize = True
        Me.lblFilterWiesenabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterWiesenabschnitt.Location = New System.Drawing.Point(30, 11)
        Me.lblFilterWiesenabschnitt.Name = "lblFilterWiesenabschnitt"
        Me.lblFilterWiesenabschnitt.Size = New System.Drawing.Size(174, 16)
        Me.lblFilterWiesenabschnitt.TabIndex = 220
        Me.lblFilterWiesenabschnitt.Text = "Filter Wiesenabschnitte:"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(155, 59)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(85, 26)
        Me.cboWirtschaftsjahr.TabIndex = 226
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(41, 64)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(114, 16)
        Me.lblWirtschaftsjahr.TabIndex = 227
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr:"
        '
        'cmdAutomatisch
        '
        Me.cmdAutomatisch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutomatisch.Location = New System.Drawing.Point(13, 15)
        Me.cmdAutomatisch.Name = "cmdAutomatisch"
        Me.cmdAutomatisch.Size = New System.Drawing.Size(205, 30)
        Me.cmdAutomatisch.TabIndex = 313
        Me.cmdAutomatisch.Text = "Automatisch Ausfüllen"
        Me.cmdAutomatisch.UseVisualStyleBackColor = True
        '
        'cboAnwenderAuto
        '
        Me.cboAnwenderAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnwenderAuto.FormattingEnabled = True
        Me.cboAnwenderAuto.Location = New System.Drawing.Point(224, 16)
        Me.cboAnwenderAuto.Name = "cboAnwenderAuto"
        Me.cboAnwenderAuto.Size = New System.Drawing.Size(187, 28)
        Me.cboAnwenderAuto.TabIndex = 314
        '
        'grpAutoAusfuellen
        '
        Me.grpAutoAusfuellen.Controls.Add(Me.cboAnwenderAuto)
        Me.grpAutoAusfuellen.Controls.Add(Me.cmdAutomatisch)
        Me.grpAutoAusfuellen.Location = New System.Drawing.Point(251, 43)
        Me.grpAutoAusfuellen.Name = "grpAutoAusfuellen"
        Me.grpAutoAusfuellen.Size = New System.Drawing.Size(419, 53)
        Me.grpAutoAusfuellen.TabIndex = 315
        Me.grpAutoAusfuellen.TabStop = False
        Me.grpAutoAusfuellen.Text = "Ausfüllen"
        '
        'AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem
        '
        Me.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem.Name = "AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem"
        Me.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem.Size = New System.Drawing.Size(371, 22)
        Me.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem.Text = "Alle Massnahmen des aktullen Wirtschaftsjahres löschen"
        '
        'frmOekologischeMassnahmen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.grpAutoAusfuellen)
        Me.Controls.Add(Me.cboWirtschaftsjahr)
        Me.Controls.Add(Me.lblWirtschaftsjahr)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.cmdNeueMassnahme)
        Me.Controls.Add(Me.cmdDelMassnahme)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.cmdSaveMassnahme)
        Me.Controls.Add(Me.cboFilterWiesenabschnitt)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblFilterWiesenabschnitt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOekologischeMassnahmen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ökologische Massnahmen"
        CType(Me.grdMassnahme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conDelete.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conKopieren.ResumeLayout(False)
        Me.grpAutoAusfuellen.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdNeueMassnahme As System.Windows.Forms.Button
    Friend WithEvents cmdDelMassnahme As System.Windows.Forms.Button
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents cmdAddMassnahmen As System.Windows.Forms.Button
    Friend WithEvents grdMassnahme As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblMassnahmen As System.Windows.Forms.Label
    Friend WithEvents cmdSaveMassnahme As System.Windows.Forms.Button
    Friend WithEvents lblKommentar As System.Windows.Forms.Label
    Friend WithEvents cboFilterWiesenabschnitt As System.Windows.Forms.ComboBox
    Friend WithEvents rchKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents cboAnwender As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblAnwender As System.Windows.Forms.Label
    Friend WithEvents lblWiesesorte As System.Windows.Forms.Label
    Friend WithEvents cmdAddRow As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblFilterWiesenabschnitt As System.Windows.Forms.Label
    Friend WithEvents cmdShowDiaWiesen As System.Windows.Forms.Button
    Friend WithEvents conDelete As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents conKopieren As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAutomatisch As System.Windows.Forms.Button
    Friend WithEvents cboAnwenderAuto As System.Windows.Forms.ComboBox
    Friend WithEvents grpAutoAusfuellen As System.Windows.Forms.GroupBox
    Friend WithEvents AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
