Partial Class frmPersonen_Taetigkeiten
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonen_Taetigkeiten))
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabTaetigkeiten = New System.Windows.Forms.TabPage()
        Me.lblcount = New System.Windows.Forms.Label()
        Me.cmdImportTaetigkeiten = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.lblCodeTatigkeit = New System.Windows.Forms.Label()
        Me.cmdSucheTatigkeit = New System.Windows.Forms.Button()
        Me.txtSucheTatigkeit = New System.Windows.Forms.TextBox()
        Me.lblSucheTatigkeit = New System.Windows.Forms.Label()
        Me.cmdAddTatigkeiten = New System.Windows.Forms.Button()
        Me.grdTaetigkeiten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabPersonen = New System.Windows.Forms.TabPage()
        Me.grdPersonenSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.txtSuchePersonen = New System.Windows.Forms.TextBox()
        Me.chkAktivAnzeigen = New System.Windows.Forms.CheckBox()
        Me.panmain = New System.Windows.Forms.Panel()
        Me.txtKuerzel = New System.Windows.Forms.TextBox()
        Me.lblKuerzel = New System.Windows.Forms.Label()
        Me.cboGruppe = New System.Windows.Forms.ComboBox()
        Me.lblGruppe = New System.Windows.Forms.Label()
        Me.txtVCode = New System.Windows.Forms.TextBox()
        Me.lblVcode = New System.Windows.Forms.Label()
        Me.lblStdPersonen = New System.Windows.Forms.Label()
        Me.chkPersonenStd = New System.Windows.Forms.CheckBox()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.txtNachname = New System.Windows.Forms.TextBox()
        Me.lblNachname = New System.Windows.Forms.Label()
        Me.txtAusweisnr = New System.Windows.Forms.TextBox()
        Me.lblAusweisnr = New System.Windows.Forms.Label()
        Me.txtGeburtsdatum = New System.Windows.Forms.TextBox()
        Me.lblGeburtsdatum = New System.Windows.Forms.Label()
        Me.txtGeburtsort = New System.Windows.Forms.TextBox()
        Me.lblGeburtsort = New System.Windows.Forms.Label()
        Me.txtemail = New System.Windows.Forms.TextBox()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtMobil = New System.Windows.Forms.TextBox()
        Me.lblMobil = New System.Windows.Forms.Label()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.lblTelFAX = New System.Windows.Forms.Label()
        Me.txtIva = New System.Windows.Forms.TextBox()
        Me.lblIva = New System.Windows.Forms.Label()
        Me.txtSteuernr = New System.Windows.Forms.TextBox()
        Me.lblSteuernr = New System.Windows.Forms.Label()
        Me.txtLand = New System.Windows.Forms.TextBox()
        Me.lblLand = New System.Windows.Forms.Label()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.txtPlz = New System.Windows.Forms.TextBox()
        Me.lblAktivPersonen = New System.Windows.Forms.Label()
        Me.chkAktivPersonen = New System.Windows.Forms.CheckBox()
        Me.lblBindestrich = New System.Windows.Forms.Label()
        Me.lblPlzOrt = New System.Windows.Forms.Label()
        Me.lblStrasse = New System.Windows.Forms.Label()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.cmdSavePersonen = New System.Windows.Forms.Button()
        Me.cmbDelPersonen = New System.Windows.Forms.Button()
        Me.lblpersonencode = New System.Windows.Forms.Label()
        Me.cmdSuchePersonen = New System.Windows.Forms.Button()
        Me.lblSorteCode = New System.Windows.Forms.Label()
        Me.lblSuchePersonen = New System.Windows.Forms.Label()
        Me.cmdAddPersonen = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabPersonenGruppen = New System.Windows.Forms.TabPage()
        Me.cmdAddPersonengruppe = New System.Windows.Forms.Button()
        Me.grdPersonengruppe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tabOnlineSenden = New System.Windows.Forms.TabPage()
        Me.cmdACodeInsert = New System.Windows.Forms.Button()
        Me.cmdDownloadDeakt = New System.Windows.Forms.Button()
        Me.cmdSendAll = New System.Windows.Forms.Button()
        Me.cmdDownloadUsers = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.lblGesendete = New System.Windows.Forms.Label()
        Me.grdPersonenSenden = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblPersonenauswahl = New System.Windows.Forms.Label()
        Me.cboPersonenAuswahl = New System.Windows.Forms.ComboBox()
        Me.lblBetriebsauswahl = New System.Windows.Forms.Label()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.cmdSendPerson = New System.Windows.Forms.Button()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdPrintListe = New System.Windows.Forms.Button()
        Me.cmdDesignListe = New System.Windows.Forms.Button()
        Me.conPersonenDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AllePersonenLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabTaetigkeiten.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTaetigkeiten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPersonen.SuspendLayout()
        CType(Me.grdPersonenSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panmain.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabPersonenGruppen.SuspendLayout()
        CType(Me.grdPersonengruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOnlineSenden.SuspendLayout()
        CType(Me.grdPersonenSenden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conPersonenDelete.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(715, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(113, 48)
        Me.cmdExit.TabIndex = 22
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'tabTaetigkeiten
        '
        Me.tabTaetigkeiten.BackColor = System.Drawing.Color.Transparent
        Me.tabTaetigkeiten.Controls.Add(Me.lblcount)
        Me.tabTaetigkeiten.Controls.Add(Me.cmdImportTaetigkeiten)
        Me.tabTaetigkeiten.Controls.Add(Me.picDelete)
        Me.tabTaetigkeiten.Controls.Add(Me.lblCodeTatigkeit)
        Me.tabTaetigkeiten.Controls.Add(Me.cmdSucheTatigkeit)
        Me.tabTaetigkeiten.Controls.Add(Me.txtSucheTatigkeit)
        Me.tabTaetigkeiten.Controls.Add(Me.lblSucheTatigkeit)
        Me.tabTaetigkeiten.Controls.Add(Me.cmdAddTatigkeiten)
        Me.tabTaetigkeiten.Controls.Add(Me.grdTaetigkeiten)
        Me.tabTaetigkeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabTaetigkeiten.Location = New System.Drawing.Point(4, 29)
        Me.tabTaetigkeiten.Name = "tabTaetigkeiten"
        Me.tabTaetigkeiten.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTaetigkeiten.Size = New System.Drawing.Size(820, 498)
        Me.tabTaetigkeiten.TabIndex = 1
        Me.tabTaetigkeiten.Text = "Tätigkeiten"
        Me.tabTaetigkeiten.UseVisualStyleBackColor = True
        '
        'lblcount
        '
        Me.lblcount.AutoSize = True
        Me.lblcount.Location = New System.Drawing.Point(335, 22)
        Me.lblcount.Name = "lblcount"
        Me.lblcount.Size = New System.Drawing.Size(0, 20)
        Me.lblcount.TabIndex = 121
        '
        'cmdImportTaetigkeiten
        '
        Me.cmdImportTaetigkeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportTaetigkeiten.Location = New System.Drawing.Point(422, 94)
        Me.cmdImportTaetigkeiten.Name = "cmdImportTaetigkeiten"
        Me.cmdImportTaetigkeiten.Size = New System.Drawing.Size(179, 39)
        Me.cmdImportTaetigkeiten.TabIndex = 120
        Me.cmdImportTaetigkeiten.Text = "Import Tätigkeiten"
        Me.cmdImportTaetigkeiten.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(659, 183)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 119
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'lblCodeTatigkeit
        '
        Me.lblCodeTatigkeit.AutoSize = True
        Me.lblCodeTatigkeit.Location = New System.Drawing.Point(335, 12)
        Me.lblCodeTatigkeit.MinimumSize = New System.Drawing.Size(160, 20)
        Me.lblCodeTatigkeit.Name = "lblCodeTatigkeit"
        Me.lblCodeTatigkeit.Size = New System.Drawing.Size(160, 20)
        Me.lblCodeTatigkeit.TabIndex = 99
        '
        'cmdSucheTatigkeit
        '
        Me.cmdSucheTatigkeit.Image = CType(resources.GetObject("cmdSucheTatigkeit.Image"), System.Drawing.Image)
        Me.cmdSucheTatigkeit.Location = New System.Drawing.Point(269, 12)
        Me.cmdSucheTatigkeit.Name = "cmdSucheTatigkeit"
        Me.cmdSucheTatigkeit.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheTatigkeit.TabIndex = 97
        Me.cmdSucheTatigkeit.UseVisualStyleBackColor = True
        '
        'txtSucheTatigkeit
        '
        Me.txtSucheTatigkeit.Location = New System.Drawing.Point(83, 16)
        Me.txtSucheTatigkeit.MaxLength = 50
        Me.txtSucheTatigkeit.Name = "txtSucheTatigkeit"
        Me.txtSucheTatigkeit.Size = New System.Drawing.Size(186, 26)
        Me.txtSucheTatigkeit.TabIndex = 96
        '
        'lblSucheTatigkeit
        '
        Me.lblSucheTatigkeit.AutoSize = True
        Me.lblSucheTatigkeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheTatigkeit.Location = New System.Drawing.Point(17, 16)
        Me.lblSucheTatigkeit.Name = "lblSucheTatigkeit"
        Me.lblSucheTatigkeit.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheTatigkeit.TabIndex = 98
        Me.lblSucheTatigkeit.Text = "Suche"
        '
        'cmdAddTatigkeiten
        '
        Me.cmdAddTatigkeiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddTatigkeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddTatigkeiten.Image = CType(resources.GetObject("cmdAddTatigkeiten.Image"), System.Drawing.Image)
        Me.cmdAddTatigkeiten.Location = New System.Drawing.Point(422, 49)
        Me.cmdAddTatigkeiten.Name = "cmdAddTatigkeiten"
        Me.cmdAddTatigkeiten.Size = New System.Drawing.Size(179, 39)
        Me.cmdAddTatigkeiten.TabIndex = 10
        Me.cmdAddTatigkeiten.Text = "Neue Tätigkeit"
        Me.cmdAddTatigkeiten.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddTatigkeiten.UseVisualStyleBackColor = True
        '
        'grdTaetigkeiten
        '
        Me.grdTaetigkeiten.ColumnInfo = resources.GetString("grdTaetigkeiten.ColumnInfo")
        Me.grdTaetigkeiten.ExtendLastCol = True
        Me.grdTaetigkeiten.Location = New System.Drawing.Point(3, 48)
        Me.grdTaetigkeiten.Name = "grdTaetigkeiten"
        Me.grdTaetigkeiten.Rows.Count = 1
        Me.grdTaetigkeiten.Rows.DefaultSize = 23
        Me.grdTaetigkeiten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdTaetigkeiten.Size = New System.Drawing.Size(417, 415)
        Me.grdTaetigkeiten.StyleInfo = resources.GetString("grdTaetigkeiten.StyleInfo")
        Me.grdTaetigkeiten.TabIndex = 23
        '
        'tabPersonen
        '
        Me.tabPersonen.BackColor = System.Drawing.Color.Transparent
        Me.tabPersonen.Controls.Add(Me.grdPersonenSuche)
        Me.tabPersonen.Controls.Add(Me.txtSuchePersonen)
        Me.tabPersonen.Controls.Add(Me.chkAktivAnzeigen)
        Me.tabPersonen.Controls.Add(Me.panmain)
        Me.tabPersonen.Controls.Add(Me.cmdSavePersonen)
        Me.tabPersonen.Controls.Add(Me.cmbDelPersonen)
        Me.tabPersonen.Controls.Add(Me.lblpersonencode)
        Me.tabPersonen.Controls.Add(Me.cmdSuchePersonen)
        Me.tabPersonen.Controls.Add(Me.lblSorteCode)
        Me.tabPersonen.Controls.Add(Me.lblSuchePersonen)
        Me.tabPersonen.Controls.Add(Me.cmdAddPersonen)
        Me.tabPersonen.Location = New System.Drawing.Point(4, 29)
        Me.tabPersonen.Name = "tabPersonen"
        Me.tabPersonen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPersonen.Size = New System.Drawing.Size(820, 498)
        Me.tabPersonen.TabIndex = 0
        Me.tabPersonen.Text = "Personen/Arbeiter"
        Me.tabPersonen.UseVisualStyleBackColor = True
        '
        'grdPersonenSuche
        '
        Me.grdPersonenSuche.ColumnInfo = resources.GetString("grdPersonenSuche.ColumnInfo")
        Me.grdPersonenSuche.ContextMenuStrip = Me.conPersonenDelete
        Me.grdPersonenSuche.ExtendLastCol = True
        Me.grdPersonenSuche.Location = New System.Drawing.Point(3, 48)
        Me.grdPersonenSuche.Name = "grdPersonenSuche"
        Me.grdPersonenSuche.Rows.Count = 1
        Me.grdPersonenSuche.Rows.DefaultSize = 23
        Me.grdPersonenSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdPersonenSuche.Size = New System.Drawing.Size(333, 444)
        Me.grdPersonenSuche.StyleInfo = resources.GetString("grdPersonenSuche.StyleInfo")
        Me.grdPersonenSuche.TabIndex = 22
        '
        'txtSuchePersonen
        '
        Me.txtSuchePersonen.Location = New System.Drawing.Point(83, 4)
        Me.txtSuchePersonen.MaxLength = 50
        Me.txtSuchePersonen.Name = "txtSuchePersonen"
        Me.txtSuchePersonen.Size = New System.Drawing.Size(186, 26)
        Me.txtSuchePersonen.TabIndex = 1
        '
        'chkAktivAnzeigen
        '
        Me.chkAktivAnzeigen.AutoSize = True
        Me.chkAktivAnzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAktivAnzeigen.Location = New System.Drawing.Point(21, 30)
        Me.chkAktivAnzeigen.Name = "chkAktivAnzeigen"
        Me.chkAktivAnzeigen.Size = New System.Drawing.Size(88, 20)
        Me.chkAktivAnzeigen.TabIndex = 125
        Me.chkAktivAnzeigen.Text = "Nur Aktive"
        Me.chkAktivAnzeigen.UseVisualStyleBackColor = True
        '
        'panmain
        '
        Me.panmain.Controls.Add(Me.txtKuerzel)
        Me.panmain.Controls.Add(Me.lblKuerzel)
        Me.panmain.Controls.Add(Me.cboGruppe)
        Me.panmain.Controls.Add(Me.lblGruppe)
        Me.panmain.Controls.Add(Me.txtVCode)
        Me.panmain.Controls.Add(Me.lblVcode)
        Me.panmain.Controls.Add(Me.lblStdPersonen)
        Me.panmain.Controls.Add(Me.chkPersonenStd)
        Me.panmain.Controls.Add(Me.lblVorname)
        Me.panmain.Controls.Add(Me.txtVorname)
        Me.panmain.Controls.Add(Me.txtNachname)
        Me.panmain.Controls.Add(Me.lblNachname)
        Me.panmain.Controls.Add(Me.txtAusweisnr)
        Me.panmain.Controls.Add(Me.lblAusweisnr)
        Me.panmain.Controls.Add(Me.txtGeburtsdatum)
        Me.panmain.Controls.Add(Me.lblGeburtsdatum)
        Me.panmain.Controls.Add(Me.txtGeburtsort)
        Me.panmain.Controls.Add(Me.lblGeburtsort)
        Me.panmain.Controls.Add(Me.txtemail)
        Me.panmain.Controls.Add(Me.txtFax)
        Me.panmain.Controls.Add(Me.txtMobil)
        Me.panmain.Controls.Add(Me.lblMobil)
        Me.panmain.Controls.Add(Me.txtTel)
        Me.panmain.Controls.Add(Me.lblTelFAX)
        Me.panmain.Controls.Add(Me.txtIva)
        Me.panmain.Controls.Add(Me.lblIva)
        Me.panmain.Controls.Add(Me.txtSteuernr)
        Me.panmain.Controls.Add(Me.lblSteuernr)
        Me.panmain.Controls.Add(Me.txtLand)
        Me.panmain.Controls.Add(Me.lblLand)
        Me.panmain.Controls.Add(Me.txtOrt)
        Me.panmain.Controls.Add(Me.txtPlz)
        Me.panmain.Controls.Add(Me.lblAktivPersonen)
        Me.panmain.Controls.Add(Me.chkAktivPersonen)
        Me.panmain.Controls.Add(Me.lblBindestrich)
        Me.panmain.Controls.Add(Me.lblPlzOrt)
        Me.panmain.Controls.Add(Me.lblStrasse)
        Me.panmain.Controls.Add(Me.txtStrasse)
        Me.panmain.Location = New System.Drawing.Point(342, 50)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(469, 442)
        Me.panmain.TabIndex = 97
        '
        'txtKuerzel
        '
        Me.txtKuerzel.Location = New System.Drawing.Point(334, 66)
        Me.txtKuerzel.MaxLength = 50
        Me.txtKuerzel.Name = "txtKuerzel"
        Me.txtKuerzel.Size = New System.Drawing.Size(102, 26)
        Me.txtKuerzel.TabIndex = 100
        '
        'lblKuerzel
        '
        Me.lblKuerzel.AutoSize = True
        Me.lblKuerzel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKuerzel.Location = New System.Drawing.Point(330, 37)
        Me.lblKuerzel.Name = "lblKuerzel"
        Me.lblKuerzel.Size = New System.Drawing.Size(59, 20)
        Me.lblKuerzel.TabIndex = 99
        Me.lblKuerzel.Text = "Kürzel"
        '
        'cboGruppe
        '
        Me.cboGruppe.FormattingEnabled = True
        Me.cboGruppe.Location = New System.Drawing.Point(281, 2)
        Me.cboGruppe.Name = "cboGruppe"
        Me.cboGruppe.Size = New System.Drawing.Size(185, 28)
        Me.cboGruppe.TabIndex = 98
        '
        'lblGruppe
        '
        Me.lblGruppe.AutoSize = True
        Me.lblGruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGruppe.Location = New System.Drawing.Point(211, 6)
        Me.lblGruppe.Name = "lblGruppe"
        Me.lblGruppe.Size = New System.Drawing.Size(74, 20)
        Me.lblGruppe.TabIndex = 97
        Me.lblGruppe.Text = "Gruppe:"
        '
        'txtVCode
        '
        Me.txtVCode.Location = New System.Drawing.Point(108, 2)
        Me.txtVCode.MaxLength = 50
        Me.txtVCode.Name = "txtVCode"
        Me.txtVCode.Size = New System.Drawing.Size(102, 26)
        Me.txtVCode.TabIndex = 96
        '
        'lblVcode
        '
        Me.lblVcode.AutoSize = True
        Me.lblVcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVcode.Location = New System.Drawing.Point(0, 6)
        Me.lblVcode.Name = "lblVcode"
        Me.lblVcode.Size = New System.Drawing.Size(99, 20)
        Me.lblVcode.TabIndex = 95
        Me.lblVcode.Text = "Verb. Code"
        '
        'lblStdPersonen
        '
        Me.lblStdPersonen.AutoSize = True
        Me.lblStdPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStdPersonen.Location = New System.Drawing.Point(291, 228)
        Me.lblStdPersonen.Name = "lblStdPersonen"
        Me.lblStdPersonen.Size = New System.Drawing.Size(83, 20)
        Me.lblStdPersonen.TabIndex = 94
        Me.lblStdPersonen.Text = "Standard"
        '
        'chkPersonenStd
        '
        Me.chkPersonenStd.AutoSize = True
        Me.chkPersonenStd.Location = New System.Drawing.Point(325, 211)
        Me.chkPersonenStd.Name = "chkPersonenStd"
        Me.chkPersonenStd.Size = New System.Drawing.Size(15, 14)
        Me.chkPersonenStd.TabIndex = 93
        Me.chkPersonenStd.UseVisualStyleBackColor = True
        '
        'lblVorname
        '
        Me.lblVorname.AutoSize = True
        Me.lblVorname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorname.Location = New System.Drawing.Point(0, 69)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.Size = New System.Drawing.Size(81, 20)
        Me.lblVorname.TabIndex = 91
        Me.lblVorname.Text = "Vorname"
        '
        'txtVorname
        '
        Me.txtVorname.Location = New System.Drawing.Point(108, 66)
        Me.txtVorname.MaxLength = 50
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(220, 26)
        Me.txtVorname.TabIndex = 4
        '
        'txtNachname
        '
        Me.txtNachname.Location = New System.Drawing.Point(108, 34)
        Me.txtNachname.MaxLength = 50
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New System.Drawing.Size(220, 26)
        Me.txtNachname.TabIndex = 3
        '
        'lblNachname
        '
        Me.lblNachname.AutoSize = True
        Me.lblNachname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNachname.Location = New System.Drawing.Point(0, 37)
        Me.lblNachname.Name = "lblNachname"
        Me.lblNachname.Size = New System.Drawing.Size(94, 20)
        Me.lblNachname.TabIndex = 88
        Me.lblNachname.Text = "Nachname"
        '
        'txtAusweisnr
        '
        Me.txtAusweisnr.Location = New System.Drawing.Point(108, 387)
        Me.txtAusweisnr.MaxLength = 50
        Me.txtAusweisnr.Name = "txtAusweisnr"
        Me.txtAusweisnr.Size = New System.Drawing.Size(177, 26)
        Me.txtAusweisnr.TabIndex = 17
        '
        'lblAusweisnr
        '
        Me.lblAusweisnr.AutoSize = True
        Me.lblAusweisnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAusweisnr.Location = New System.Drawing.Point(0, 390)
        Me.lblAusweisnr.Name = "lblAusweisnr"
        Me.lblAusweisnr.Size = New System.Drawing.Size(103, 20)
        Me.lblAusweisnr.TabIndex = 82
        Me.lblAusweisnr.Text = "Ausweis Nr."
        '
        'txtGeburtsdatum
        '
        Me.txtGeburtsdatum.Location = New System.Drawing.Point(108, 355)
        Me.txtGeburtsdatum.MaxLength = 50
        Me.txtGeburtsdatum.Name = "txtGeburtsdatum"
        Me.txtGeburtsdatum.Size = New System.Drawing.Size(177, 26)
        Me.txtGeburtsdatum.TabIndex = 16
        '
        'lblGeburtsdatum
        '
        Me.lblGeburtsdatum.AutoSize = True
        Me.lblGeburtsdatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeburtsdatum.Location = New System.Drawing.Point(0, 358)
        Me.lblGeburtsdatum.Name = "lblGeburtsdatum"
        Me.lblGeburtsdatum.Size = New System.Drawing.Size(106, 20)
        Me.lblGeburtsdatum.TabIndex = 80
        Me.lblGeburtsdatum.Text = "Geb. Datum"
        '
        'txtGeburtsort
        '
        Me.txtGeburtsort.Location = New System.Drawing.Point(108, 323)
        Me.txtGeburtsort.MaxLength = 50
        Me.txtGeburtsort.Name = "txtGeburtsort"
        Me.txtGeburtsort.Size = New System.Drawing.Size(177, 26)
        Me.txtGeburtsort.TabIndex = 15
        '
        'lblGeburtsort
        '
        Me.lblGeburtsort.AutoSize = True
        Me.lblGeburtsort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeburtsort.Location = New System.Drawing.Point(0, 326)
        Me.lblGeburtsort.Name = "lblGeburtsort"
        Me.lblGeburtsort.Size = New System.Drawing.Size(96, 20)
        Me.lblGeburtsort.TabIndex = 78
        Me.lblGeburtsort.Text = "Geburtsort"
        '
        'txtemail
        '
        Me.txtemail.Location = New System.Drawing.Point(241, 292)
        Me.txtemail.MaxLength = 50
        Me.txtemail.Name = "txtemail"
        Me.txtemail.Size = New System.Drawing.Size(140, 26)
        Me.txtemail.TabIndex = 14
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(241, 260)
        Me.txtFax.MaxLength = 50
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(140, 26)
        Me.txtFax.TabIndex = 12
        '
        'txtMobil
        '
        Me.txtMobil.Location = New System.Drawing.Point(108, 292)
        Me.txtMobil.MaxLength = 50
        Me.txtMobil.Name = "txtMobil"
        Me.txtMobil.Size = New System.Drawing.Size(127, 26)
        Me.txtMobil.TabIndex = 13
        '
        'lblMobil
        '
        Me.lblMobil.AutoSize = True
        Me.lblMobil.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMobil.Location = New System.Drawing.Point(0, 295)
        Me.lblMobil.Name = "lblMobil"
        Me.lblMobil.Size = New System.Drawing.Size(106, 20)
        Me.lblMobil.TabIndex = 72
        Me.lblMobil.Text = "Mobil/E-mail"
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(108, 260)
        Me.txtTel.MaxLength = 50
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(127, 26)
        Me.txtTel.TabIndex = 11
        '
        'lblTelFAX
        '
        Me.lblTelFAX.AutoSize = True
        Me.lblTelFAX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelFAX.Location = New System.Drawing.Point(0, 263)
        Me.lblTelFAX.Name = "lblTelFAX"
        Me.lblTelFAX.Size = New System.Drawing.Size(103, 20)
        Me.lblTelFAX.TabIndex = 70
        Me.lblTelFAX.Text = "Telefon/Fax"
        '
        'txtIva
        '
        Me.txtIva.Location = New System.Drawing.Point(108, 228)
        Me.txtIva.MaxLength = 50
        Me.txtIva.Name = "txtIva"
        Me.txtIva.Size = New System.Drawing.Size(177, 26)
        Me.txtIva.TabIndex = 10
        '
        'lblIva
        '
        Me.lblIva.AutoSize = True
        Me.lblIva.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIva.Location = New System.Drawing.Point(0, 231)
        Me.lblIva.Name = "lblIva"
        Me.lblIva.Size = New System.Drawing.Size(83, 20)
        Me.lblIva.TabIndex = 68
        Me.lblIva.Text = "Mwst. Nr."
        '
        'txtSteuernr
        '
        Me.txtSteuernr.Location = New System.Drawing.Point(108, 196)
        Me.txtSteuernr.MaxLength = 50
        Me.txtSteuernr.Name = "txtSteuernr"
        Me.txtSteuernr.Size = New System.Drawing.Size(177, 26)
        Me.txtSteuernr.TabIndex = 9
        '
        'lblSteuernr
        '
        Me.lblSteuernr.AutoSize = True
        Me.lblSteuernr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSteuernr.Location = New System.Drawing.Point(0, 199)
        Me.lblSteuernr.Name = "lblSteuernr"
        Me.lblSteuernr.Size = New System.Drawing.Size(84, 20)
        Me.lblSteuernr.TabIndex = 66
        Me.lblSteuernr.Text = "Steuernr."
        '
        'txtLand
        '
        Me.txtLand.Location = New System.Drawing.Point(108, 164)
        Me.txtLand.MaxLength = 50
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(177, 26)
        Me.txtLand.TabIndex = 8
        '
        'lblLand
        '
        Me.lblLand.AutoSize = True
        Me.lblLand.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLand.Location = New System.Drawing.Point(0, 167)
        Me.lblLand.Name = "lblLand"
        Me.lblLand.Size = New System.Drawing.Size(49, 20)
        Me.lblLand.TabIndex = 64
        Me.lblLand.Text = "Land"
        '
        'txtOrt
        '
        Me.txtOrt.Location = New System.Drawing.Point(207, 130)
        Me.txtOrt.MaxLength = 50
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(177, 26)
        Me.txtOrt.TabIndex = 7
        '
        'txtPlz
        '
        Me.txtPlz.Location = New System.Drawing.Point(108, 130)
        Me.txtPlz.MaxLength = 50
        Me.txtPlz.Name = "txtPlz"
        Me.txtPlz.Size = New System.Drawing.Size(85, 26)
        Me.txtPlz.TabIndex = 6
        '
        'lblAktivPersonen
        '
        Me.lblAktivPersonen.AutoSize = True
        Me.lblAktivPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAktivPersonen.Location = New System.Drawing.Point(307, 184)
        Me.lblAktivPersonen.Name = "lblAktivPersonen"
        Me.lblAktivPersonen.Size = New System.Drawing.Size(48, 20)
        Me.lblAktivPersonen.TabIndex = 45
        Me.lblAktivPersonen.Text = "Aktiv"
        '
        'chkAktivPersonen
        '
        Me.chkAktivPersonen.AutoSize = True
        Me.chkAktivPersonen.Location = New System.Drawing.Point(325, 167)
        Me.chkAktivPersonen.Name = "chkAktivPersonen"
        Me.chkAktivPersonen.Size = New System.Drawing.Size(15, 14)
        Me.chkAktivPersonen.TabIndex = 18
        Me.chkAktivPersonen.UseVisualStyleBackColor = True
        '
        'lblBindestrich
        '
        Me.lblBindestrich.AutoSize = True
        Me.lblBindestrich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBindestrich.Location = New System.Drawing.Point(193, 133)
        Me.lblBindestrich.Name = "lblBindestrich"
        Me.lblBindestrich.Size = New System.Drawing.Size(15, 20)
        Me.lblBindestrich.TabIndex = 37
        Me.lblBindestrich.Text = "-"
        '
        'lblPlzOrt
        '
        Me.lblPlzOrt.AutoSize = True
        Me.lblPlzOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlzOrt.Location = New System.Drawing.Point(0, 133)
        Me.lblPlzOrt.Name = "lblPlzOrt"
        Me.lblPlzOrt.Size = New System.Drawing.Size(63, 20)
        Me.lblPlzOrt.TabIndex = 35
        Me.lblPlzOrt.Text = "Plz/Ort"
        '
        'lblStrasse
        '
        Me.lblStrasse.AutoSize = True
        Me.lblStrasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStrasse.Location = New System.Drawing.Point(0, 101)
        Me.lblStrasse.Name = "lblStrasse"
        Me.lblStrasse.Size = New System.Drawing.Size(71, 20)
        Me.lblStrasse.TabIndex = 34
        Me.lblStrasse.Text = "Strasse"
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New System.Drawing.Point(108, 98)
        Me.txtStrasse.MaxLength = 50
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(259, 26)
        Me.txtStrasse.TabIndex = 5
        '
        'cmdSavePersonen
        '
        Me.cmdSavePersonen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSavePersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSavePersonen.ForeColor = System.Drawing.Color.Black
        Me.cmdSavePersonen.Image = CType(resources.GetObject("cmdSavePersonen.Image"), System.Drawing.Image)
        Me.cmdSavePersonen.Location = New System.Drawing.Point(335, 3)
        Me.cmdSavePersonen.Name = "cmdSavePersonen"
        Me.cmdSavePersonen.Size = New System.Drawing.Size(167, 39)
        Me.cmdSavePersonen.TabIndex = 19
        Me.cmdSavePersonen.Text = "Person speichern"
        Me.cmdSavePersonen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSavePersonen.UseVisualStyleBackColor = True
        '
        'cmbDelPersonen
        '
        Me.cmbDelPersonen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDelPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDelPersonen.Image = CType(resources.GetObject("cmbDelPersonen.Image"), System.Drawing.Image)
        Me.cmbDelPersonen.Location = New System.Drawing.Point(502, 3)
        Me.cmbDelPersonen.Name = "cmbDelPersonen"
        Me.cmbDelPersonen.Size = New System.Drawing.Size(160, 39)
        Me.cmbDelPersonen.TabIndex = 20
        Me.cmbDelPersonen.Text = "Person löschen"
        Me.cmbDelPersonen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmbDelPersonen.UseVisualStyleBackColor = True
        '
        'lblpersonencode
        '
        Me.lblpersonencode.AutoSize = True
        Me.lblpersonencode.Location = New System.Drawing.Point(336, 52)
        Me.lblpersonencode.MinimumSize = New System.Drawing.Size(160, 20)
        Me.lblpersonencode.Name = "lblpersonencode"
        Me.lblpersonencode.Size = New System.Drawing.Size(160, 20)
        Me.lblpersonencode.TabIndex = 92
        Me.lblpersonencode.Visible = False
        '
        'cmdSuchePersonen
        '
        Me.cmdSuchePersonen.Image = CType(resources.GetObject("cmdSuchePersonen.Image"), System.Drawing.Image)
        Me.cmdSuchePersonen.Location = New System.Drawing.Point(269, 3)
        Me.cmdSuchePersonen.Name = "cmdSuchePersonen"
        Me.cmdSuchePersonen.Size = New System.Drawing.Size(34, 34)
        Me.cmdSuchePersonen.TabIndex = 2
        Me.cmdSuchePersonen.UseVisualStyleBackColor = True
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
        'lblSuchePersonen
        '
        Me.lblSuchePersonen.AutoSize = True
        Me.lblSuchePersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuchePersonen.Location = New System.Drawing.Point(17, 4)
        Me.lblSuchePersonen.Name = "lblSuchePersonen"
        Me.lblSuchePersonen.Size = New System.Drawing.Size(60, 20)
        Me.lblSuchePersonen.TabIndex = 84
        Me.lblSuchePersonen.Text = "Suche"
        '
        'cmdAddPersonen
        '
        Me.cmdAddPersonen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddPersonen.Image = CType(resources.GetObject("cmdAddPersonen.Image"), System.Drawing.Image)
        Me.cmdAddPersonen.Location = New System.Drawing.Point(661, 3)
        Me.cmdAddPersonen.Name = "cmdAddPersonen"
        Me.cmdAddPersonen.Size = New System.Drawing.Size(150, 39)
        Me.cmdAddPersonen.TabIndex = 21
        Me.cmdAddPersonen.Text = "Neue Person"
        Me.cmdAddPersonen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddPersonen.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Controls.Add(Me.tabPersonen)
        Me.tabMain.Controls.Add(Me.tabTaetigkeiten)
        Me.tabMain.Controls.Add(Me.tabPersonenGruppen)
        Me.tabMain.Controls.Add(Me.tabOnlineSenden)
        Me.tabMain.Location = New System.Drawing.Point(0, 58)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(828, 531)
        Me.tabMain.TabIndex = 24
        '
        'tabPersonenGruppen
        '
        Me.tabPersonenGruppen.Controls.Add(Me.cmdAddPersonengruppe)
        Me.tabPersonenGruppen.Controls.Add(Me.grdPersonengruppe)
        Me.tabPersonenGruppen.Location = New System.Drawing.Point(4, 29)
        Me.tabPersonenGruppen.Name = "tabPersonenGruppen"
        Me.tabPersonenGruppen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPersonenGruppen.Size = New System.Drawing.Size(820, 498)
        Me.tabPersonenGruppen.TabIndex = 3
        Me.tabPersonenGruppen.Text = "Personengruppen"
        Me.tabPersonenGruppen.UseVisualStyleBackColor = True
        '
        'cmdAddPersonengruppe
        '
        Me.cmdAddPersonengruppe.Image = CType(resources.GetObject("cmdAddPersonengruppe.Image"), System.Drawing.Image)
        Me.cmdAddPersonengruppe.Location = New System.Drawing.Point(379, 6)
        Me.cmdAddPersonengruppe.Name = "cmdAddPersonengruppe"
        Me.cmdAddPersonengruppe.Size = New System.Drawing.Size(246, 39)
        Me.cmdAddPersonengruppe.TabIndex = 124
        Me.cmdAddPersonengruppe.Text = "Neue Personengruppe"
        Me.cmdAddPersonengruppe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddPersonengruppe.UseVisualStyleBackColor = True
        '
        'grdPersonengruppe
        '
        Me.grdPersonengruppe.ColumnInfo = resources.GetString("grdPersonengruppe.ColumnInfo")
        Me.grdPersonengruppe.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdPersonengruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonengruppe.Location = New System.Drawing.Point(8, 6)
        Me.grdPersonengruppe.Name = "grdPersonengruppe"
        Me.grdPersonengruppe.Rows.Count = 1
        Me.grdPersonengruppe.Rows.DefaultSize = 23
        Me.grdPersonengruppe.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdPersonengruppe.Size = New System.Drawing.Size(354, 489)
        Me.grdPersonengruppe.StyleInfo = resources.GetString("grdPersonengruppe.StyleInfo")
        Me.grdPersonengruppe.TabIndex = 123
        '
        'tabOnlineSenden
        '
        Me.tabOnlineSenden.Controls.Add(Me.cmdACodeInsert)
        Me.tabOnlineSenden.Controls.Add(Me.cmdDownloadDeakt)
        Me.tabOnlineSenden.Controls.Add(Me.cmdSendAll)
        Me.tabOnlineSenden.Controls.Add(Me.cmdDownloadUsers)
        Me.tabOnlineSenden.Controls.Add(Me.cmdRefresh)
        Me.tabOnlineSenden.Controls.Add(Me.lblGesendete)
        Me.tabOnlineSenden.Controls.Add(Me.grdPersonenSenden)
        Me.tabOnlineSenden.Controls.Add(Me.lblPersonenauswahl)
        Me.tabOnlineSenden.Controls.Add(Me.cboPersonenAuswahl)
        Me.tabOnlineSenden.Controls.Add(Me.lblBetriebsauswahl)
        Me.tabOnlineSenden.Controls.Add(Me.cboBetrieb)
        Me.tabOnlineSenden.Controls.Add(Me.cmdSendPerson)
        Me.tabOnlineSenden.Location = New System.Drawing.Point(4, 29)
        Me.tabOnlineSenden.Name = "tabOnlineSenden"
        Me.tabOnlineSenden.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnlineSenden.Size = New System.Drawing.Size(820, 498)
        Me.tabOnlineSenden.TabIndex = 2
        Me.tabOnlineSenden.Text = "Anwender ins Digitale Spritzheft übertragen"
        Me.tabOnlineSenden.UseVisualStyleBackColor = True
        '
        'cmdACodeInsert
        '
        Me.cmdACodeInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdACodeInsert.Location = New System.Drawing.Point(16, 251)
        Me.cmdACodeInsert.Name = "cmdACodeInsert"
        Me.cmdACodeInsert.Size = New System.Drawing.Size(203, 74)
        Me.cmdACodeInsert.TabIndex = 149
        Me.cmdACodeInsert.Text = "Anwendercodes in Buchungen ausbessern"
        Me.cmdACodeInsert.UseVisualStyleBackColor = True
        '
        'cmdDownloadDeakt
        '
        Me.cmdDownloadDeakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownloadDeakt.Location = New System.Drawing.Point(257, 450)
        Me.cmdDownloadDeakt.Name = "cmdDownloadDeakt"
        Me.cmdDownloadDeakt.Size = New System.Drawing.Size(557, 42)
        Me.cmdDownloadDeakt.TabIndex = 139
        Me.cmdDownloadDeakt.Text = "Markierte Person/en deaktivieren"
        Me.cmdDownloadDeakt.UseVisualStyleBackColor = True
        '
        'cmdSendAll
        '
        Me.cmdSendAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendAll.Location = New System.Drawing.Point(16, 119)
        Me.cmdSendAll.Name = "cmdSendAll"
        Me.cmdSendAll.Size = New System.Drawing.Size(203, 38)
        Me.cmdSendAll.TabIndex = 138
        Me.cmdSendAll.Text = "Alle Personen Senden"
        Me.cmdSendAll.UseVisualStyleBackColor = True
        '
        'cmdDownloadUsers
        '
        Me.cmdDownloadUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownloadUsers.Location = New System.Drawing.Point(16, 207)
        Me.cmdDownloadUsers.Name = "cmdDownloadUsers"
        Me.cmdDownloadUsers.Size = New System.Drawing.Size(203, 38)
        Me.cmdDownloadUsers.TabIndex = 137
        Me.cmdDownloadUsers.Text = "Person/en Empfangen"
        Me.cmdDownloadUsers.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(676, 6)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(70, 32)
        Me.cmdRefresh.TabIndex = 136
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'lblGesendete
        '
        Me.lblGesendete.AutoSize = True
        Me.lblGesendete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesendete.Location = New System.Drawing.Point(394, 14)
        Me.lblGesendete.Name = "lblGesendete"
        Me.lblGesendete.Size = New System.Drawing.Size(221, 16)
        Me.lblGesendete.TabIndex = 135
        Me.lblGesendete.Text = "Bereits übertragene Anwender:"
        '
        'grdPersonenSenden
        '
        Me.grdPersonenSenden.ColumnInfo = resources.GetString("grdPersonenSenden.ColumnInfo")
        Me.grdPersonenSenden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonenSenden.Location = New System.Drawing.Point(257, 43)
        Me.grdPersonenSenden.Name = "grdPersonenSenden"
        Me.grdPersonenSenden.Rows.Count = 2
        Me.grdPersonenSenden.Rows.DefaultSize = 19
        Me.grdPersonenSenden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdPersonenSenden.Size = New System.Drawing.Size(557, 406)
        Me.grdPersonenSenden.StyleInfo = resources.GetString("grdPersonenSenden.StyleInfo")
        Me.grdPersonenSenden.TabIndex = 134
        '
        'lblPersonenauswahl
        '
        Me.lblPersonenauswahl.AutoSize = True
        Me.lblPersonenauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPersonenauswahl.Location = New System.Drawing.Point(13, 70)
        Me.lblPersonenauswahl.Name = "lblPersonenauswahl"
        Me.lblPersonenauswahl.Size = New System.Drawing.Size(136, 16)
        Me.lblPersonenauswahl.TabIndex = 133
        Me.lblPersonenauswahl.Text = "Anwenderauswahl:"
        '
        'cboPersonenAuswahl
        '
        Me.cboPersonenAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPersonenAuswahl.FormattingEnabled = True
        Me.cboPersonenAuswahl.Location = New System.Drawing.Point(16, 89)
        Me.cboPersonenAuswahl.Name = "cboPersonenAuswahl"
        Me.cboPersonenAuswahl.Size = New System.Drawing.Size(203, 24)
        Me.cboPersonenAuswahl.TabIndex = 132
        '
        'lblBetriebsauswahl
        '
        Me.lblBetriebsauswahl.AutoSize = True
        Me.lblBetriebsauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebsauswahl.Location = New System.Drawing.Point(13, 14)
        Me.lblBetriebsauswahl.Name = "lblBetriebsauswahl"
        Me.lblBetriebsauswahl.Size = New System.Drawing.Size(126, 16)
        Me.lblBetriebsauswahl.TabIndex = 131
        Me.lblBetriebsauswahl.Text = "Betriebsauswahl:"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(16, 33)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(203, 24)
        Me.cboBetrieb.TabIndex = 130
        '
        'cmdSendPerson
        '
        Me.cmdSendPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendPerson.Location = New System.Drawing.Point(16, 163)
        Me.cmdSendPerson.Name = "cmdSendPerson"
        Me.cmdSendPerson.Size = New System.Drawing.Size(203, 38)
        Me.cmdSendPerson.TabIndex = 96
        Me.cmdSendPerson.Text = "Person Senden"
        Me.cmdSendPerson.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'cmdPrintListe
        '
        Me.cmdPrintListe.Location = New System.Drawing.Point(4, 3)
        Me.cmdPrintListe.Name = "cmdPrintListe"
        Me.cmdPrintListe.Size = New System.Drawing.Size(130, 48)
        Me.cmdPrintListe.TabIndex = 147
        Me.cmdPrintListe.Text = "Ausdrucken aktive Personen"
        Me.cmdPrintListe.UseVisualStyleBackColor = True
        '
        'cmdDesignListe
        '
        Me.cmdDesignListe.Location = New System.Drawing.Point(140, 3)
        Me.cmdDesignListe.Name = "cmdDesignListe"
        Me.cmdDesignListe.Size = New System.Drawing.Size(130, 48)
        Me.cmdDesignListe.TabIndex = 148
        Me.cmdDesignListe.Text = "Design"
        Me.cmdDesignListe.UseVisualStyleBackColor = True
        Me.cmdDesignListe.Visible = False
        '
        'conPersonenDelete
        '
        Me.conPersonenDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllePersonenLöschenToolStripMenuItem})
        Me.conPersonenDelete.Name = "ContextMenuStrip1"
        Me.conPersonenDelete.Size = New System.Drawing.Size(212, 48)
        '
        'AllePersonenLöschenToolStripMenuItem
        '
        Me.AllePersonenLöschenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllePersonenLöschenToolStripMenuItem.Name = "AllePersonenLöschenToolStripMenuItem"
        Me.AllePersonenLöschenToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.AllePersonenLöschenToolStripMenuItem.Text = "Alle Personen löschen"
        '
        'frmPersonen_Taetigkeiten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(833, 601)
        Me.Controls.Add(Me.cmdDesignListe)
        Me.Controls.Add(Me.cmdPrintListe)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPersonen_Taetigkeiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personen-Arbeiter / Tätigkeiten"
        Me.tabTaetigkeiten.ResumeLayout(False)
        Me.tabTaetigkeiten.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTaetigkeiten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPersonen.ResumeLayout(False)
        Me.tabPersonen.PerformLayout()
        CType(Me.grdPersonenSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panmain.ResumeLayout(False)
        Me.panmain.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabPersonenGruppen.ResumeLayout(False)
        CType(Me.grdPersonengruppe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOnlineSenden.ResumeLayout(False)
        Me.tabOnlineSenden.PerformLayout()
        CType(Me.grdPersonenSenden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conPersonenDelete.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
