<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaschinen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmMaschinen") Then fForms.Remove("frmMaschinen")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaschinen))
        Me.cmdSucheMaschinen = New System.Windows.Forms.Button()
        Me.lblSorteCode = New System.Windows.Forms.Label()
        Me.txtSucheMaschinen = New System.Windows.Forms.TextBox()
        Me.lblSucheMaschine = New System.Windows.Forms.Label()
        Me.tabMaschinen = New System.Windows.Forms.TabPage()
        Me.cmdFilterGap = New System.Windows.Forms.Button()
        Me.chkAktivAnzeigen = New System.Windows.Forms.CheckBox()
        Me.lblmaschinencode = New System.Windows.Forms.Label()
        Me.cmdAddMaschinen = New System.Windows.Forms.Button()
        Me.grdMaschinenSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabGeraeteart = New System.Windows.Forms.TabPage()
        Me.cmdAddGeraeteart = New System.Windows.Forms.Button()
        Me.grdGeraeteart = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabOnlineSenden = New System.Windows.Forms.TabPage()
        Me.cmdGetAbgabe = New System.Windows.Forms.Button()
        Me.cmdChangeGeraet = New System.Windows.Forms.Button()
        Me.cmdGCodeInsert = New System.Windows.Forms.Button()
        Me.cmdDownloadDeakt = New System.Windows.Forms.Button()
        Me.cmdSendAll = New System.Windows.Forms.Button()
        Me.cmdDownloadGeraete = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.lblGesendete = New System.Windows.Forms.Label()
        Me.grdGeraetSenden = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblGeraetauswahl = New System.Windows.Forms.Label()
        Me.cboGeraetAuswahl = New System.Windows.Forms.ComboBox()
        Me.lblBetriebsauswahl = New System.Windows.Forms.Label()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.cmdSendGeraet = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdMaschinenimport = New System.Windows.Forms.Button()
        Me.conMaschinenImport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DispensergerätImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabMaschinen.SuspendLayout()
        CType(Me.grdMaschinenSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.tabGeraeteart.SuspendLayout()
        CType(Me.grdGeraeteart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOnlineSenden.SuspendLayout()
        CType(Me.grdGeraetSenden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMaschinenImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSucheMaschinen
        '
        Me.cmdSucheMaschinen.Image = CType(resources.GetObject("cmdSucheMaschinen.Image"), System.Drawing.Image)
        Me.cmdSucheMaschinen.Location = New System.Drawing.Point(269, 12)
        Me.cmdSucheMaschinen.Name = "cmdSucheMaschinen"
        Me.cmdSucheMaschinen.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheMaschinen.TabIndex = 87
        Me.cmdSucheMaschinen.UseVisualStyleBackColor = True
        '
        'lblSorteCode
        '
        Me.lblSorteCode.AutoSize = True
        Me.lblSorteCode.Location = New System.Drawing.Point(331, -12)
        Me.lblSorteCode.Name = "lblSorteCode"
        Me.lblSorteCode.Size = New System.Drawing.Size(0, 20)
        Me.lblSorteCode.TabIndex = 86
        Me.lblSorteCode.Visible = False
        '
        'txtSucheMaschinen
        '
        Me.txtSucheMaschinen.Location = New System.Drawing.Point(83, 16)
        Me.txtSucheMaschinen.MaxLength = 50
        Me.txtSucheMaschinen.Name = "txtSucheMaschinen"
        Me.txtSucheMaschinen.Size = New System.Drawing.Size(186, 26)
        Me.txtSucheMaschinen.TabIndex = 85
        '
        'lblSucheMaschine
        '
        Me.lblSucheMaschine.AutoSize = True
        Me.lblSucheMaschine.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheMaschine.Location = New System.Drawing.Point(17, 16)
        Me.lblSucheMaschine.Name = "lblSucheMaschine"
        Me.lblSucheMaschine.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheMaschine.TabIndex = 84
        Me.lblSucheMaschine.Text = "Suche"
        '
        'tabMaschinen
        '
        Me.tabMaschinen.BackColor = System.Drawing.Color.Transparent
        Me.tabMaschinen.Controls.Add(Me.cmdFilterGap)
        Me.tabMaschinen.Controls.Add(Me.chkAktivAnzeigen)
        Me.tabMaschinen.Controls.Add(Me.lblmaschinencode)
        Me.tabMaschinen.Controls.Add(Me.cmdSucheMaschinen)
        Me.tabMaschinen.Controls.Add(Me.lblSorteCode)
        Me.tabMaschinen.Controls.Add(Me.txtSucheMaschinen)
        Me.tabMaschinen.Controls.Add(Me.lblSucheMaschine)
        Me.tabMaschinen.Controls.Add(Me.cmdAddMaschinen)
        Me.tabMaschinen.Controls.Add(Me.grdMaschinenSuche)
        Me.tabMaschinen.Location = New System.Drawing.Point(4, 29)
        Me.tabMaschinen.Name = "tabMaschinen"
        Me.tabMaschinen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMaschinen.Size = New System.Drawing.Size(1180, 520)
        Me.tabMaschinen.TabIndex = 0
        Me.tabMaschinen.Text = "Maschinen/Geräte"
        '
        'cmdFilterGap
        '
        Me.cmdFilterGap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFilterGap.Location = New System.Drawing.Point(670, 3)
        Me.cmdFilterGap.Name = "cmdFilterGap"
        Me.cmdFilterGap.Size = New System.Drawing.Size(282, 39)
        Me.cmdFilterGap.TabIndex = 127
        Me.cmdFilterGap.Text = "Nur GlobalGap-Maschinen anzeigen"
        Me.cmdFilterGap.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFilterGap.UseVisualStyleBackColor = True
        '
        'chkAktivAnzeigen
        '
        Me.chkAktivAnzeigen.AutoSize = True
        Me.chkAktivAnzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAktivAnzeigen.Location = New System.Drawing.Point(325, 22)
        Me.chkAktivAnzeigen.Name = "chkAktivAnzeigen"
        Me.chkAktivAnzeigen.Size = New System.Drawing.Size(88, 20)
        Me.chkAktivAnzeigen.TabIndex = 126
        Me.chkAktivAnzeigen.Text = "Nur Aktive"
        Me.chkAktivAnzeigen.UseVisualStyleBackColor = True
        '
        'lblmaschinencode
        '
        Me.lblmaschinencode.AutoSize = True
        Me.lblmaschinencode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmaschinencode.Location = New System.Drawing.Point(602, 210)
        Me.lblmaschinencode.Name = "lblmaschinencode"
        Me.lblmaschinencode.Size = New System.Drawing.Size(0, 20)
        Me.lblmaschinencode.TabIndex = 89
        Me.lblmaschinencode.Visible = False
        '
        'cmdAddMaschinen
        '
        Me.cmdAddMaschinen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMaschinen.Image = CType(resources.GetObject("cmdAddMaschinen.Image"), System.Drawing.Image)
        Me.cmdAddMaschinen.Location = New System.Drawing.Point(958, 3)
        Me.cmdAddMaschinen.Name = "cmdAddMaschinen"
        Me.cmdAddMaschinen.Size = New System.Drawing.Size(222, 39)
        Me.cmdAddMaschinen.TabIndex = 5
        Me.cmdAddMaschinen.Text = "Neue Maschine"
        Me.cmdAddMaschinen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddMaschinen.UseVisualStyleBackColor = True
        '
        'grdMaschinenSuche
        '
        Me.grdMaschinenSuche.ColumnInfo = resources.GetString("grdMaschinenSuche.ColumnInfo")
        Me.grdMaschinenSuche.ExtendLastCol = True
        Me.grdMaschinenSuche.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinenSuche.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaschinenSuche.Location = New System.Drawing.Point(3, 48)
        Me.grdMaschinenSuche.Name = "grdMaschinenSuche"
        Me.grdMaschinenSuche.Rows.Count = 1
        Me.grdMaschinenSuche.Rows.DefaultSize = 23
        Me.grdMaschinenSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdMaschinenSuche.Size = New System.Drawing.Size(1174, 466)
        Me.grdMaschinenSuche.StyleInfo = resources.GetString("grdMaschinenSuche.StyleInfo")
        Me.grdMaschinenSuche.TabIndex = 4
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(1068, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(123, 42)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Controls.Add(Me.tabMaschinen)
        Me.tabMain.Controls.Add(Me.tabGeraeteart)
        Me.tabMain.Controls.Add(Me.tabOnlineSenden)
        Me.tabMain.Location = New System.Drawing.Point(3, 36)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1188, 553)
        Me.tabMain.TabIndex = 9
        '
        'tabGeraeteart
        '
        Me.tabGeraeteart.Controls.Add(Me.cmdAddGeraeteart)
        Me.tabGeraeteart.Controls.Add(Me.grdGeraeteart)
        Me.tabGeraeteart.Location = New System.Drawing.Point(4, 29)
        Me.tabGeraeteart.Name = "tabGeraeteart"
        Me.tabGeraeteart.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeraeteart.Size = New System.Drawing.Size(1180, 520)
        Me.tabGeraeteart.TabIndex = 1
        Me.tabGeraeteart.Text = "Geräteart"
        Me.tabGeraeteart.UseVisualStyleBackColor = True
        '
        'cmdAddGeraeteart
        '
        Me.cmdAddGeraeteart.Image = CType(resources.GetObject("cmdAddGeraeteart.Image"), System.Drawing.Image)
        Me.cmdAddGeraeteart.Location = New System.Drawing.Point(327, 6)
        Me.cmdAddGeraeteart.Name = "cmdAddGeraeteart"
        Me.cmdAddGeraeteart.Size = New System.Drawing.Size(200, 39)
        Me.cmdAddGeraeteart.TabIndex = 120
        Me.cmdAddGeraeteart.Text = "Neue Geräteart"
        Me.cmdAddGeraeteart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddGeraeteart.UseVisualStyleBackColor = True
        '
        'grdGeraeteart
        '
        Me.grdGeraeteart.ColumnInfo = resources.GetString("grdGeraeteart.ColumnInfo")
        Me.grdGeraeteart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGeraeteart.Location = New System.Drawing.Point(6, 6)
        Me.grdGeraeteart.Name = "grdGeraeteart"
        Me.grdGeraeteart.Rows.Count = 1
        Me.grdGeraeteart.Rows.DefaultSize = 23
        Me.grdGeraeteart.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdGeraeteart.Size = New System.Drawing.Size(315, 484)
        Me.grdGeraeteart.StyleInfo = resources.GetString("grdGeraeteart.StyleInfo")
        Me.grdGeraeteart.TabIndex = 119
        '
        'tabOnlineSenden
        '
        Me.tabOnlineSenden.Controls.Add(Me.cmdGetAbgabe)
        Me.tabOnlineSenden.Controls.Add(Me.cmdChangeGeraet)
        Me.tabOnlineSenden.Controls.Add(Me.cmdGCodeInsert)
        Me.tabOnlineSenden.Controls.Add(Me.cmdDownloadDeakt)
        Me.tabOnlineSenden.Controls.Add(Me.cmdSendAll)
        Me.tabOnlineSenden.Controls.Add(Me.cmdDownloadGeraete)
        Me.tabOnlineSenden.Controls.Add(Me.cmdRefresh)
        Me.tabOnlineSenden.Controls.Add(Me.lblGesendete)
        Me.tabOnlineSenden.Controls.Add(Me.grdGeraetSenden)
        Me.tabOnlineSenden.Controls.Add(Me.lblGeraetauswahl)
        Me.tabOnlineSenden.Controls.Add(Me.cboGeraetAuswahl)
        Me.tabOnlineSenden.Controls.Add(Me.lblBetriebsauswahl)
        Me.tabOnlineSenden.Controls.Add(Me.cboBetrieb)
        Me.tabOnlineSenden.Controls.Add(Me.cmdSendGeraet)
        Me.tabOnlineSenden.Location = New System.Drawing.Point(4, 29)
        Me.tabOnlineSenden.Name = "tabOnlineSenden"
        Me.tabOnlineSenden.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnlineSenden.Size = New System.Drawing.Size(1180, 520)
        Me.tabOnlineSenden.TabIndex = 2
        Me.tabOnlineSenden.Text = "Gerät ins Digitale Spritzheft übertragen"
        Me.tabOnlineSenden.UseVisualStyleBackColor = True
        '
        'cmdGetAbgabe
        '
        Me.cmdGetAbgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetAbgabe.Location = New System.Drawing.Point(12, 379)
        Me.cmdGetAbgabe.Name = "cmdGetAbgabe"
        Me.cmdGetAbgabe.Size = New System.Drawing.Size(203, 38)
        Me.cmdGetAbgabe.TabIndex = 150
        Me.cmdGetAbgabe.Text = "Abholen Abgabe"
        Me.cmdGetAbgabe.UseVisualStyleBackColor = True
        '
        'cmdChangeGeraet
        '
        Me.cmdChangeGeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeGeraet.Location = New System.Drawing.Point(12, 211)
        Me.cmdChangeGeraet.Name = "cmdChangeGeraet"
        Me.cmdChangeGeraet.Size = New System.Drawing.Size(203, 38)
        Me.cmdChangeGeraet.TabIndex = 149
        Me.cmdChangeGeraet.Text = "Gerät Ändern"
        Me.cmdChangeGeraet.UseVisualStyleBackColor = True
        '
        'cmdGCodeInsert
        '
        Me.cmdGCodeInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGCodeInsert.Location = New System.Drawing.Point(12, 299)
        Me.cmdGCodeInsert.Name = "cmdGCodeInsert"
        Me.cmdGCodeInsert.Size = New System.Drawing.Size(203, 74)
        Me.cmdGCodeInsert.TabIndex = 148
        Me.cmdGCodeInsert.Text = "Gerätecodes in Buchungen ausbessern"
        Me.cmdGCodeInsert.UseVisualStyleBackColor = True
        '
        'cmdDownloadDeakt
        '
        Me.cmdDownloadDeakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownloadDeakt.Location = New System.Drawing.Point(282, 448)
        Me.cmdDownloadDeakt.Name = "cmdDownloadDeakt"
        Me.cmdDownloadDeakt.Size = New System.Drawing.Size(868, 42)
        Me.cmdDownloadDeakt.TabIndex = 147
        Me.cmdDownloadDeakt.Text = "Markierte Maschine/n deaktivieren"
        Me.cmdDownloadDeakt.UseVisualStyleBackColor = True
        '
        'cmdSendAll
        '
        Me.cmdSendAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendAll.Location = New System.Drawing.Point(12, 123)
        Me.cmdSendAll.Name = "cmdSendAll"
        Me.cmdSendAll.Size = New System.Drawing.Size(203, 38)
        Me.cmdSendAll.TabIndex = 146
        Me.cmdSendAll.Text = "Alle Geräte Senden"
        Me.cmdSendAll.UseVisualStyleBackColor = True
        '
        'cmdDownloadGeraete
        '
        Me.cmdDownloadGeraete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownloadGeraete.Location = New System.Drawing.Point(12, 255)
        Me.cmdDownloadGeraete.Name = "cmdDownloadGeraete"
        Me.cmdDownloadGeraete.Size = New System.Drawing.Size(203, 38)
        Me.cmdDownloadGeraete.TabIndex = 145
        Me.cmdDownloadGeraete.Text = "Gerät/e Empfangen"
        Me.cmdDownloadGeraete.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(826, 14)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(70, 32)
        Me.cmdRefresh.TabIndex = 144
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'lblGesendete
        '
        Me.lblGesendete.AutoSize = True
        Me.lblGesendete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesendete.Location = New System.Drawing.Point(511, 23)
        Me.lblGesendete.Name = "lblGesendete"
        Me.lblGesendete.Size = New System.Drawing.Size(200, 16)
        Me.lblGesendete.TabIndex = 143
        Me.lblGesendete.Text = "Bereits übertragene Geräte:"
        '
        'grdGeraetSenden
        '
        Me.grdGeraetSenden.ColumnInfo = resources.GetString("grdGeraetSenden.ColumnInfo")
        Me.grdGeraetSenden.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdGeraetSenden.Location = New System.Drawing.Point(282, 52)
        Me.grdGeraetSenden.Name = "grdGeraetSenden"
        Me.grdGeraetSenden.Rows.Count = 2
        Me.grdGeraetSenden.Rows.DefaultSize = 23
        Me.grdGeraetSenden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdGeraetSenden.Size = New System.Drawing.Size(868, 394)
        Me.grdGeraetSenden.StyleInfo = resources.GetString("grdGeraetSenden.StyleInfo")
        Me.grdGeraetSenden.TabIndex = 142
        '
        'lblGeraetauswahl
        '
        Me.lblGeraetauswahl.AutoSize = True
        Me.lblGeraetauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeraetauswahl.Location = New System.Drawing.Point(9, 79)
        Me.lblGeraetauswahl.Name = "lblGeraetauswahl"
        Me.lblGeraetauswahl.Size = New System.Drawing.Size(106, 16)
        Me.lblGeraetauswahl.TabIndex = 141
        Me.lblGeraetauswahl.Text = "Gerätauswahl:"
        '
        'cboGeraetAuswahl
        '
        Me.cboGeraetAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGeraetAuswahl.FormattingEnabled = True
        Me.cboGeraetAuswahl.Location = New System.Drawing.Point(12, 98)
        Me.cboGeraetAuswahl.Name = "cboGeraetAuswahl"
        Me.cboGeraetAuswahl.Size = New System.Drawing.Size(203, 24)
        Me.cboGeraetAuswahl.TabIndex = 140
        '
        'lblBetriebsauswahl
        '
        Me.lblBetriebsauswahl.AutoSize = True
        Me.lblBetriebsauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebsauswahl.Location = New System.Drawing.Point(9, 23)
        Me.lblBetriebsauswahl.Name = "lblBetriebsauswahl"
        Me.lblBetriebsauswahl.Size = New System.Drawing.Size(126, 16)
        Me.lblBetriebsauswahl.TabIndex = 139
        Me.lblBetriebsauswahl.Text = "Betriebsauswahl:"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(12, 42)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(203, 24)
        Me.cboBetrieb.TabIndex = 138
        '
        'cmdSendGeraet
        '
        Me.cmdSendGeraet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendGeraet.Location = New System.Drawing.Point(12, 167)
        Me.cmdSendGeraet.Name = "cmdSendGeraet"
        Me.cmdSendGeraet.Size = New System.Drawing.Size(203, 38)
        Me.cmdSendGeraet.TabIndex = 137
        Me.cmdSendGeraet.Text = "Gerät Senden"
        Me.cmdSendGeraet.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(752, 12)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 11
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdMaschinenimport
        '
        Me.cmdMaschinenimport.ContextMenuStrip = Me.conMaschinenImport
        Me.cmdMaschinenimport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMaschinenimport.Location = New System.Drawing.Point(544, 2)
        Me.cmdMaschinenimport.Name = "cmdMaschinenimport"
        Me.cmdMaschinenimport.Size = New System.Drawing.Size(164, 42)
        Me.cmdMaschinenimport.TabIndex = 12
        Me.cmdMaschinenimport.Text = "Import Maschinen"
        Me.cmdMaschinenimport.UseVisualStyleBackColor = True
        '
        'conMaschinenImport
        '
        Me.conMaschinenImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DispensergerätImportierenToolStripMenuItem})
        Me.conMaschinenImport.Name = "conMaschinenImport"
        Me.conMaschinenImport.Size = New System.Drawing.Size(255, 26)
        '
        'DispensergerätImportierenToolStripMenuItem
        '
        Me.DispensergerätImportierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DispensergerätImportierenToolStripMenuItem.Name = "DispensergerätImportierenToolStripMenuItem"
        Me.DispensergerätImportierenToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.DispensergerätImportierenToolStripMenuItem.Text = "Dispensergerät importieren"
        '
        'frmMaschinen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1193, 601)
        Me.Controls.Add(Me.cmdMaschinenimport)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMaschinen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maschinen/Geräte"
        Me.tabMaschinen.ResumeLayout(False)
        Me.tabMaschinen.PerformLayout()
        CType(Me.grdMaschinenSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.tabGeraeteart.ResumeLayout(False)
        CType(Me.grdGeraeteart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOnlineSenden.ResumeLayout(False)
        Me.tabOnlineSenden.PerformLayout()
        CType(Me.grdGeraetSenden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMaschinenImport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSucheMaschinen As System.Windows.Forms.Button
    Friend WithEvents lblSorteCode As System.Windows.Forms.Label
    Friend WithEvents txtSucheMaschinen As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheMaschine As System.Windows.Forms.Label
    Friend WithEvents tabMaschinen As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddMaschinen As System.Windows.Forms.Button
    Friend WithEvents grdMaschinenSuche As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents lblmaschinencode As System.Windows.Forms.Label
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents tabGeraeteart As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddGeraeteart As System.Windows.Forms.Button
    Friend WithEvents grdGeraeteart As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabOnlineSenden As System.Windows.Forms.TabPage
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents lblGesendete As System.Windows.Forms.Label
    Friend WithEvents grdGeraetSenden As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblGeraetauswahl As System.Windows.Forms.Label
    Friend WithEvents cboGeraetAuswahl As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebsauswahl As System.Windows.Forms.Label
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSendGeraet As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadGeraete As System.Windows.Forms.Button
    Friend WithEvents chkAktivAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFilterGap As System.Windows.Forms.Button
    Friend WithEvents cmdSendAll As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadDeakt As System.Windows.Forms.Button
    Friend WithEvents cmdGCodeInsert As System.Windows.Forms.Button
    Friend WithEvents cmdMaschinenimport As System.Windows.Forms.Button
    Friend WithEvents conMaschinenImport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DispensergerätImportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdChangeGeraet As System.Windows.Forms.Button
    Friend WithEvents cmdGetAbgabe As System.Windows.Forms.Button
End Class
