<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVermarktungsBetriebe
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If fForms.Contains("frmVerMark") Then fForms.Remove("frmVerMark")
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVermarktungsBetriebe))
        Me.docBetriebVermarkt = New System.Windows.Forms.TabControl()
        Me.tabBetriebe = New System.Windows.Forms.TabPage()
        Me.cmdDelBoot = New System.Windows.Forms.Button()
        Me.grpBeratung = New System.Windows.Forms.GroupBox()
        Me.txtBerater = New System.Windows.Forms.TextBox()
        Me.txtberatungsorg = New System.Windows.Forms.TextBox()
        Me.lblBerater = New System.Windows.Forms.Label()
        Me.lblBeratungsOrg = New System.Windows.Forms.Label()
        Me.grpDwl = New System.Windows.Forms.GroupBox()
        Me.txtdwlKennwort = New System.Windows.Forms.TextBox()
        Me.txtdwlUsername = New System.Windows.Forms.TextBox()
        Me.lbldwlUsername = New System.Windows.Forms.Label()
        Me.lbldwlKennwort = New System.Windows.Forms.Label()
        Me.cmdSaveBetrieb = New System.Windows.Forms.Button()
        Me.cmdAddBetrieb = New System.Windows.Forms.Button()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.grpBetrieb = New System.Windows.Forms.GroupBox()
        Me.lbltel = New System.Windows.Forms.Label()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.lblArbeitssicherheit = New System.Windows.Forms.Label()
        Me.txtArbeitssicherheit = New System.Windows.Forms.TextBox()
        Me.lblErsteHilfe = New System.Windows.Forms.Label()
        Me.txtErsteHilfe = New System.Windows.Forms.TextBox()
        Me.lblMailTel = New System.Windows.Forms.Label()
        Me.txttel = New System.Windows.Forms.TextBox()
        Me.txtmail = New System.Windows.Forms.TextBox()
        Me.chkStandard = New System.Windows.Forms.CheckBox()
        Me.cboAnbau = New System.Windows.Forms.ComboBox()
        Me.cboQualitat = New System.Windows.Forms.ComboBox()
        Me.lblPlz = New System.Windows.Forms.Label()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.txtPLZ = New System.Windows.Forms.TextBox()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.txtNachname = New System.Windows.Forms.TextBox()
        Me.cboOg = New System.Windows.Forms.ComboBox()
        Me.txtBetrieb = New System.Windows.Forms.TextBox()
        Me.txtMitgliedsnr = New System.Windows.Forms.TextBox()
        Me.chkAktiv = New System.Windows.Forms.CheckBox()
        Me.lblMitgliedsNr = New System.Windows.Forms.Label()
        Me.lblAnbauart = New System.Windows.Forms.Label()
        Me.lblBetrieb = New System.Windows.Forms.Label()
        Me.lblOg = New System.Windows.Forms.Label()
        Me.lblQualitätsprogramm = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblAdresse = New System.Windows.Forms.Label()
        Me.grpBetriebsleiter = New System.Windows.Forms.GroupBox()
        Me.chkOidc = New System.Windows.Forms.CheckBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLeiterOrt = New System.Windows.Forms.TextBox()
        Me.txtLeiterPLZ = New System.Windows.Forms.TextBox()
        Me.txtLeiterStrasse = New System.Windows.Forms.TextBox()
        Me.txtLeiterVorname = New System.Windows.Forms.TextBox()
        Me.txtLeiterNachname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSucheBetrieb = New System.Windows.Forms.Button()
        Me.txtSucheBetrieb = New System.Windows.Forms.TextBox()
        Me.lblSucheBetrieb = New System.Windows.Forms.Label()
        Me.grdSucheBetrieb = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cboZuordnung = New System.Windows.Forms.ComboBox()
        Me.lblZuordnung = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdImportBetriebe = New System.Windows.Forms.Button()
        Me.docBetriebVermarkt.SuspendLayout()
        Me.tabBetriebe.SuspendLayout()
        Me.grpBeratung.SuspendLayout()
        Me.grpDwl.SuspendLayout()
        Me.grpBetrieb.SuspendLayout()
        Me.grpBetriebsleiter.SuspendLayout()
        CType(Me.grdSucheBetrieb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'docBetriebVermarkt
        '
        Me.docBetriebVermarkt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.docBetriebVermarkt.Controls.Add(Me.tabBetriebe)
        Me.docBetriebVermarkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docBetriebVermarkt.ItemSize = New System.Drawing.Size(180, 25)
        Me.docBetriebVermarkt.Location = New System.Drawing.Point(1, 26)
        Me.docBetriebVermarkt.Name = "docBetriebVermarkt"
        Me.docBetriebVermarkt.SelectedIndex = 0
        Me.docBetriebVermarkt.Size = New System.Drawing.Size(943, 577)
        Me.docBetriebVermarkt.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.docBetriebVermarkt.TabIndex = 0
        Me.docBetriebVermarkt.TabStop = False
        '
        'tabBetriebe
        '
        Me.tabBetriebe.Controls.Add(Me.cmdDelBoot)
        Me.tabBetriebe.Controls.Add(Me.grpBeratung)
        Me.tabBetriebe.Controls.Add(Me.grpDwl)
        Me.tabBetriebe.Controls.Add(Me.cmdSaveBetrieb)
        Me.tabBetriebe.Controls.Add(Me.cmdAddBetrieb)
        Me.tabBetriebe.Controls.Add(Me.lblCode)
        Me.tabBetriebe.Controls.Add(Me.grpBetrieb)
        Me.tabBetriebe.Controls.Add(Me.grpBetriebsleiter)
        Me.tabBetriebe.Controls.Add(Me.cmdSucheBetrieb)
        Me.tabBetriebe.Controls.Add(Me.txtSucheBetrieb)
        Me.tabBetriebe.Controls.Add(Me.lblSucheBetrieb)
        Me.tabBetriebe.Controls.Add(Me.grdSucheBetrieb)
        Me.tabBetriebe.Location = New System.Drawing.Point(4, 29)
        Me.tabBetriebe.Name = "tabBetriebe"
        Me.tabBetriebe.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBetriebe.Size = New System.Drawing.Size(935, 544)
        Me.tabBetriebe.TabIndex = 0
        Me.tabBetriebe.Text = "Betriebe"
        Me.tabBetriebe.UseVisualStyleBackColor = True
        '
        'cmdDelBoot
        '
        Me.cmdDelBoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelBoot.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelBoot.Image = CType(resources.GetObject("cmdDelBoot.Image"), System.Drawing.Image)
        Me.cmdDelBoot.Location = New System.Drawing.Point(480, 0)
        Me.cmdDelBoot.Name = "cmdDelBoot"
        Me.cmdDelBoot.Size = New System.Drawing.Size(182, 36)
        Me.cmdDelBoot.TabIndex = 48
        Me.cmdDelBoot.TabStop = False
        Me.cmdDelBoot.Text = "Betrieb löschen"
        Me.cmdDelBoot.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelBoot.UseVisualStyleBackColor = True
        '
        'grpBeratung
        '
        Me.grpBeratung.Controls.Add(Me.txtBerater)
        Me.grpBeratung.Controls.Add(Me.txtberatungsorg)
        Me.grpBeratung.Controls.Add(Me.lblBerater)
        Me.grpBeratung.Controls.Add(Me.lblBeratungsOrg)
        Me.grpBeratung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBeratung.Location = New System.Drawing.Point(564, 317)
        Me.grpBeratung.Name = "grpBeratung"
        Me.grpBeratung.Size = New System.Drawing.Size(363, 91)
        Me.grpBeratung.TabIndex = 28
        Me.grpBeratung.TabStop = False
        Me.grpBeratung.Text = "Beratung:"
        '
        'txtBerater
        '
        Me.txtBerater.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBerater.Location = New System.Drawing.Point(111, 59)
        Me.txtBerater.MaxLength = 50
        Me.txtBerater.Name = "txtBerater"
        Me.txtBerater.Size = New System.Drawing.Size(246, 26)
        Me.txtBerater.TabIndex = 41
        '
        'txtberatungsorg
        '
        Me.txtberatungsorg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtberatungsorg.Location = New System.Drawing.Point(111, 27)
        Me.txtberatungsorg.MaxLength = 50
        Me.txtberatungsorg.Name = "txtberatungsorg"
        Me.txtberatungsorg.Size = New System.Drawing.Size(246, 26)
        Me.txtberatungsorg.TabIndex = 40
        '
        'lblBerater
        '
        Me.lblBerater.AutoSize = True
        Me.lblBerater.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBerater.Location = New System.Drawing.Point(6, 62)
        Me.lblBerater.Name = "lblBerater"
        Me.lblBerater.Size = New System.Drawing.Size(66, 20)
        Me.lblBerater.TabIndex = 29
        Me.lblBerater.Text = "Berater:"
        '
        'lblBeratungsOrg
        '
        Me.lblBeratungsOrg.AutoSize = True
        Me.lblBeratungsOrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeratungsOrg.Location = New System.Drawing.Point(6, 30)
        Me.lblBeratungsOrg.Name = "lblBeratungsOrg"
        Me.lblBeratungsOrg.Size = New System.Drawing.Size(103, 20)
        Me.lblBeratungsOrg.TabIndex = 28
        Me.lblBeratungsOrg.Text = "Organisation:"
        '
        'grpDwl
        '
        Me.grpDwl.Controls.Add(Me.txtdwlKennwort)
        Me.grpDwl.Controls.Add(Me.txtdwlUsername)
        Me.grpDwl.Controls.Add(Me.lbldwlUsername)
        Me.grpDwl.Controls.Add(Me.lbldwlKennwort)
        Me.grpDwl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDwl.Location = New System.Drawing.Point(289, 317)
        Me.grpDwl.Name = "grpDwl"
        Me.grpDwl.Size = New System.Drawing.Size(276, 92)
        Me.grpDwl.TabIndex = 27
        Me.grpDwl.TabStop = False
        Me.grpDwl.Text = "Digitales Spritzheft:"
        '
        'txtdwlKennwort
        '
        Me.txtdwlKennwort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdwlKennwort.Location = New System.Drawing.Point(112, 60)
        Me.txtdwlKennwort.MaxLength = 50
        Me.txtdwlKennwort.Name = "txtdwlKennwort"
        Me.txtdwlKennwort.Size = New System.Drawing.Size(157, 26)
        Me.txtdwlKennwort.TabIndex = 39
        Me.txtdwlKennwort.UseSystemPasswordChar = True
        '
        'txtdwlUsername
        '
        Me.txtdwlUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdwlUsername.Location = New System.Drawing.Point(112, 28)
        Me.txtdwlUsername.MaxLength = 50
        Me.txtdwlUsername.Name = "txtdwlUsername"
        Me.txtdwlUsername.Size = New System.Drawing.Size(157, 26)
        Me.txtdwlUsername.TabIndex = 38
        '
        'lbldwlUsername
        '
        Me.lbldwlUsername.AutoSize = True
        Me.lbldwlUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldwlUsername.Location = New System.Drawing.Point(19, 34)
        Me.lbldwlUsername.Name = "lbldwlUsername"
        Me.lbldwlUsername.Size = New System.Drawing.Size(78, 20)
        Me.lbldwlUsername.TabIndex = 24
        Me.lbldwlUsername.Text = "Benutzer:"
        '
        'lbldwlKennwort
        '
        Me.lbldwlKennwort.AutoSize = True
        Me.lbldwlKennwort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldwlKennwort.Location = New System.Drawing.Point(19, 67)
        Me.lbldwlKennwort.Name = "lbldwlKennwort"
        Me.lbldwlKennwort.Size = New System.Drawing.Size(78, 20)
        Me.lbldwlKennwort.TabIndex = 25
        Me.lbldwlKennwort.Text = "Passwort:"
        '
        'cmdSaveBetrieb
        '
        Me.cmdSaveBetrieb.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveBetrieb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveBetrieb.Image = CType(resources.GetObject("cmdSaveBetrieb.Image"), System.Drawing.Image)
        Me.cmdSaveBetrieb.Location = New System.Drawing.Point(289, 0)
        Me.cmdSaveBetrieb.Name = "cmdSaveBetrieb"
        Me.cmdSaveBetrieb.Size = New System.Drawing.Size(185, 36)
        Me.cmdSaveBetrieb.TabIndex = 47
        Me.cmdSaveBetrieb.TabStop = False
        Me.cmdSaveBetrieb.Text = "Betrieb speichern"
        Me.cmdSaveBetrieb.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveBetrieb.UseVisualStyleBackColor = True
        '
        'cmdAddBetrieb
        '
        Me.cmdAddBetrieb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddBetrieb.Image = CType(resources.GetObject("cmdAddBetrieb.Image"), System.Drawing.Image)
        Me.cmdAddBetrieb.Location = New System.Drawing.Point(668, 0)
        Me.cmdAddBetrieb.Name = "cmdAddBetrieb"
        Me.cmdAddBetrieb.Size = New System.Drawing.Size(185, 36)
        Me.cmdAddBetrieb.TabIndex = 49
        Me.cmdAddBetrieb.TabStop = False
        Me.cmdAddBetrieb.Text = "Neuer Betrieb"
        Me.cmdAddBetrieb.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddBetrieb.UseVisualStyleBackColor = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(463, 8)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(0, 20)
        Me.lblCode.TabIndex = 24
        Me.lblCode.Visible = False
        '
        'grpBetrieb
        '
        Me.grpBetrieb.Controls.Add(Me.chkOidc)
        Me.grpBetrieb.Controls.Add(Me.lbltel)
        Me.grpBetrieb.Controls.Add(Me.lblOrt)
        Me.grpBetrieb.Controls.Add(Me.lblArbeitssicherheit)
        Me.grpBetrieb.Controls.Add(Me.txtArbeitssicherheit)
        Me.grpBetrieb.Controls.Add(Me.lblErsteHilfe)
        Me.grpBetrieb.Controls.Add(Me.txtErsteHilfe)
        Me.grpBetrieb.Controls.Add(Me.lblMailTel)
        Me.grpBetrieb.Controls.Add(Me.txttel)
        Me.grpBetrieb.Controls.Add(Me.txtmail)
        Me.grpBetrieb.Controls.Add(Me.chkStandard)
        Me.grpBetrieb.Controls.Add(Me.cboAnbau)
        Me.grpBetrieb.Controls.Add(Me.cboQualitat)
        Me.grpBetrieb.Controls.Add(Me.lblPlz)
        Me.grpBetrieb.Controls.Add(Me.txtOrt)
        Me.grpBetrieb.Controls.Add(Me.txtPLZ)
        Me.grpBetrieb.Controls.Add(Me.txtStrasse)
        Me.grpBetrieb.Controls.Add(Me.txtVorname)
        Me.grpBetrieb.Controls.Add(Me.txtNachname)
        Me.grpBetrieb.Controls.Add(Me.cboOg)
        Me.grpBetrieb.Controls.Add(Me.txtBetrieb)
        Me.grpBetrieb.Controls.Add(Me.txtMitgliedsnr)
        Me.grpBetrieb.Controls.Add(Me.chkAktiv)
        Me.grpBetrieb.Controls.Add(Me.lblMitgliedsNr)
        Me.grpBetrieb.Controls.Add(Me.lblAnbauart)
        Me.grpBetrieb.Controls.Add(Me.lblBetrieb)
        Me.grpBetrieb.Controls.Add(Me.lblOg)
        Me.grpBetrieb.Controls.Add(Me.lblQualitätsprogramm)
        Me.grpBetrieb.Controls.Add(Me.lblName)
        Me.grpBetrieb.Controls.Add(Me.lblAdresse)
        Me.grpBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBetrieb.Location = New System.Drawing.Point(289, 36)
        Me.grpBetrieb.Name = "grpBetrieb"
        Me.grpBetrieb.Size = New System.Drawing.Size(638, 280)
        Me.grpBetrieb.TabIndex = 22
        Me.grpBetrieb.TabStop = False
        Me.grpBetrieb.Text = "Betriebsbesitzer:"
        '
        'lbltel
        '
        Me.lbltel.AutoSize = True
        Me.lbltel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltel.Location = New System.Drawing.Point(386, 184)
        Me.lbltel.Name = "lbltel"
        Me.lbltel.Size = New System.Drawing.Size(52, 20)
        Me.lbltel.TabIndex = 43
        Me.lbltel.Text = "Telnr.:"
        '
        'lblOrt
        '
        Me.lblOrt.AutoSize = True
        Me.lblOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrt.Location = New System.Drawing.Point(19, 152)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.Size = New System.Drawing.Size(35, 20)
        Me.lblOrt.TabIndex = 42
        Me.lblOrt.Text = "Ort:"
        '
        'lblArbeitssicherheit
        '
        Me.lblArbeitssicherheit.AutoSize = True
        Me.lblArbeitssicherheit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArbeitssicherheit.Location = New System.Drawing.Point(19, 248)
        Me.lblArbeitssicherheit.Name = "lblArbeitssicherheit"
        Me.lblArbeitssicherheit.Size = New System.Drawing.Size(131, 20)
        Me.lblArbeitssicherheit.TabIndex = 41
        Me.lblArbeitssicherheit.Text = "Arbeitssicherheit:"
        '
        'txtArbeitssicherheit
        '
        Me.txtArbeitssicherheit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArbeitssicherheit.Location = New System.Drawing.Point(156, 245)
        Me.txtArbeitssicherheit.MaxLength = 30
        Me.txtArbeitssicherheit.Name = "txtArbeitssicherheit"
        Me.txtArbeitssicherheit.Size = New System.Drawing.Size(380, 26)
        Me.txtArbeitssicherheit.TabIndex = 37
        '
        'lblErsteHilfe
        '
        Me.lblErsteHilfe.AutoSize = True
        Me.lblErsteHilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErsteHilfe.Location = New System.Drawing.Point(19, 216)
        Me.lblErsteHilfe.Name = "lblErsteHilfe"
        Me.lblErsteHilfe.Size = New System.Drawing.Size(87, 20)
        Me.lblErsteHilfe.TabIndex = 39
        Me.lblErsteHilfe.Text = "Erste Hilfe:"
        '
        'txtErsteHilfe
        '
        Me.txtErsteHilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErsteHilfe.Location = New System.Drawing.Point(112, 213)
        Me.txtErsteHilfe.MaxLength = 30
        Me.txtErsteHilfe.Name = "txtErsteHilfe"
        Me.txtErsteHilfe.Size = New System.Drawing.Size(424, 26)
        Me.txtErsteHilfe.TabIndex = 36
        '
        'lblMailTel
        '
        Me.lblMailTel.AutoSize = True
        Me.lblMailTel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailTel.Location = New System.Drawing.Point(19, 184)
        Me.lblMailTel.Name = "lblMailTel"
        Me.lblMailTel.Size = New System.Drawing.Size(57, 20)
        Me.lblMailTel.TabIndex = 37
        Me.lblMailTel.Text = "E-mail:"
        '
        'txttel
        '
        Me.txttel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttel.Location = New System.Drawing.Point(439, 181)
        Me.txttel.MaxLength = 50
        Me.txttel.Name = "txttel"
        Me.txttel.Size = New System.Drawing.Size(193, 26)
        Me.txttel.TabIndex = 35
        '
        'txtmail
        '
        Me.txtmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmail.Location = New System.Drawing.Point(112, 181)
        Me.txtmail.MaxLength = 30
        Me.txtmail.Name = "txtmail"
        Me.txtmail.Size = New System.Drawing.Size(261, 26)
        Me.txtmail.TabIndex = 34
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStandard.Location = New System.Drawing.Point(223, 30)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(94, 24)
        Me.chkStandard.TabIndex = 23
        Me.chkStandard.Text = "Standard"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'cboAnbau
        '
        Me.cboAnbau.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnbau.DropDownWidth = 350
        Me.cboAnbau.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnbau.FormattingEnabled = True
        Me.cboAnbau.Location = New System.Drawing.Point(390, 56)
        Me.cboAnbau.Name = "cboAnbau"
        Me.cboAnbau.Size = New System.Drawing.Size(119, 28)
        Me.cboAnbau.TabIndex = 26
        '
        'cboQualitat
        '
        Me.cboQualitat.DropDownWidth = 350
        Me.cboQualitat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQualitat.FormattingEnabled = True
        Me.cboQualitat.Location = New System.Drawing.Point(390, 147)
        Me.cboQualitat.Name = "cboQualitat"
        Me.cboQualitat.Size = New System.Drawing.Size(245, 28)
        Me.cboQualitat.TabIndex = 33
        '
        'lblPlz
        '
        Me.lblPlz.AutoSize = True
        Me.lblPlz.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlz.Location = New System.Drawing.Point(477, 122)
        Me.lblPlz.Name = "lblPlz"
        Me.lblPlz.Size = New System.Drawing.Size(34, 20)
        Me.lblPlz.TabIndex = 30
        Me.lblPlz.Text = "Plz:"
        '
        'txtOrt
        '
        Me.txtOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrt.Location = New System.Drawing.Point(112, 149)
        Me.txtOrt.MaxLength = 50
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(180, 26)
        Me.txtOrt.TabIndex = 32
        '
        'txtPLZ
        '
        Me.txtPLZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLZ.Location = New System.Drawing.Point(517, 119)
        Me.txtPLZ.MaxLength = 30
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(118, 26)
        Me.txtPLZ.TabIndex = 31
        '
        'txtStrasse
        '
        Me.txtStrasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrasse.Location = New System.Drawing.Point(112, 119)
        Me.txtStrasse.MaxLength = 50
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(365, 26)
        Me.txtStrasse.TabIndex = 30
        '
        'txtVorname
        '
        Me.txtVorname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVorname.Location = New System.Drawing.Point(296, 90)
        Me.txtVorname.MaxLength = 50
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(181, 26)
        Me.txtVorname.TabIndex = 29
        '
        'txtNachname
        '
        Me.txtNachname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNachname.Location = New System.Drawing.Point(112, 90)
        Me.txtNachname.MaxLength = 50
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New System.Drawing.Size(180, 26)
        Me.txtNachname.TabIndex = 28
        '
        'cboOg
        '
        Me.cboOg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOg.DropDownWidth = 250
        Me.cboOg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOg.FormattingEnabled = True
        Me.cboOg.Location = New System.Drawing.Point(515, 56)
        Me.cboOg.Name = "cboOg"
        Me.cboOg.Size = New System.Drawing.Size(121, 28)
        Me.cboOg.TabIndex = 27
        '
        'txtBetrieb
        '
        Me.txtBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBetrieb.Location = New System.Drawing.Point(112, 58)
        Me.txtBetrieb.MaxLength = 50
        Me.txtBetrieb.Name = "txtBetrieb"
        Me.txtBetrieb.Size = New System.Drawing.Size(272, 26)
        Me.txtBetrieb.TabIndex = 25
        '
        'txtMitgliedsnr
        '
        Me.txtMitgliedsnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMitgliedsnr.Location = New System.Drawing.Point(112, 28)
        Me.txtMitgliedsnr.MaxLength = 50
        Me.txtMitgliedsnr.Name = "txtMitgliedsnr"
        Me.txtMitgliedsnr.Size = New System.Drawing.Size(105, 26)
        Me.txtMitgliedsnr.TabIndex = 22
        '
        'chkAktiv
        '
        Me.chkAktiv.AutoSize = True
        Me.chkAktiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAktiv.Location = New System.Drawing.Point(322, 30)
        Me.chkAktiv.Name = "chkAktiv"
        Me.chkAktiv.Size = New System.Drawing.Size(62, 24)
        Me.chkAktiv.TabIndex = 24
        Me.chkAktiv.Text = "Aktiv"
        Me.chkAktiv.UseVisualStyleBackColor = True
        '
        'lblMitgliedsNr
        '
        Me.lblMitgliedsNr.AutoSize = True
        Me.lblMitgliedsNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMitgliedsNr.Location = New System.Drawing.Point(19, 31)
        Me.lblMitgliedsNr.Name = "lblMitgliedsNr"
        Me.lblMitgliedsNr.Size = New System.Drawing.Size(89, 20)
        Me.lblMitgliedsNr.TabIndex = 13
        Me.lblMitgliedsNr.Text = "Mitgliedsnr:"
        '
        'lblAnbauart
        '
        Me.lblAnbauart.AutoSize = True
        Me.lblAnbauart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnbauart.Location = New System.Drawing.Point(386, 31)
        Me.lblAnbauart.Name = "lblAnbauart"
        Me.lblAnbauart.Size = New System.Drawing.Size(79, 20)
        Me.lblAnbauart.TabIndex = 20
        Me.lblAnbauart.Text = "Anbauart:"
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetrieb.Location = New System.Drawing.Point(19, 61)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Size = New System.Drawing.Size(94, 20)
        Me.lblBetrieb.TabIndex = 14
        Me.lblBetrieb.Text = "Betrieb/Hof:"
        '
        'lblOg
        '
        Me.lblOg.AutoSize = True
        Me.lblOg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOg.Location = New System.Drawing.Point(517, 31)
        Me.lblOg.Name = "lblOg"
        Me.lblOg.Size = New System.Drawing.Size(38, 20)
        Me.lblOg.TabIndex = 15
        Me.lblOg.Text = "OG:"
        '
        'lblQualitätsprogramm
        '
        Me.lblQualitätsprogramm.AutoSize = True
        Me.lblQualitätsprogramm.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualitätsprogramm.Location = New System.Drawing.Point(292, 152)
        Me.lblQualitätsprogramm.Name = "lblQualitätsprogramm"
        Me.lblQualitätsprogramm.Size = New System.Drawing.Size(103, 20)
        Me.lblQualitätsprogramm.TabIndex = 18
        Me.lblQualitätsprogramm.Text = "Qualitätspro.:"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(19, 93)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(55, 20)
        Me.lblName.TabIndex = 16
        Me.lblName.Text = "Name:"
        '
        'lblAdresse
        '
        Me.lblAdresse.AutoSize = True
        Me.lblAdresse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdresse.Location = New System.Drawing.Point(19, 122)
        Me.lblAdresse.Name = "lblAdresse"
        Me.lblAdresse.Size = New System.Drawing.Size(72, 20)
        Me.lblAdresse.TabIndex = 17
        Me.lblAdresse.Text = "Adresse:"
        '
        'grpBetriebsleiter
        '
        Me.grpBetriebsleiter.Controls.Add(Me.cmdCopy)
        Me.grpBetriebsleiter.Controls.Add(Me.Label1)
        Me.grpBetriebsleiter.Controls.Add(Me.txtLeiterOrt)
        Me.grpBetriebsleiter.Controls.Add(Me.txtLeiterPLZ)
        Me.grpBetriebsleiter.Controls.Add(Me.txtLeiterStrasse)
        Me.grpBetriebsleiter.Controls.Add(Me.txtLeiterVorname)
        Me.grpBetriebsleiter.Controls.Add(Me.txtLeiterNachname)
        Me.grpBetriebsleiter.Controls.Add(Me.Label2)
        Me.grpBetriebsleiter.Controls.Add(Me.Label3)
        Me.grpBetriebsleiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBetriebsleiter.Location = New System.Drawing.Point(289, 416)
        Me.grpBetriebsleiter.Name = "grpBetriebsleiter"
        Me.grpBetriebsleiter.Size = New System.Drawing.Size(638, 120)
        Me.grpBetriebsleiter.TabIndex = 0
        Me.grpBetriebsleiter.TabStop = False
        Me.grpBetriebsleiter.Text = "Betriebsleiter:"
        '
        'chkOidc
        '
        Me.chkOidc.AutoSize = True
        Me.chkOidc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOidc.Location = New System.Drawing.Point(223, 6)
        Me.chkOidc.Name = "chkOidc"
        Me.chkOidc.Size = New System.Drawing.Size(102, 24)
        Me.chkOidc.TabIndex = 44
        Me.chkOidc.Text = "New Login"
        Me.chkOidc.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopy.Location = New System.Drawing.Point(551, 28)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(81, 23)
        Me.cmdCopy.TabIndex = 47
        Me.cmdCopy.Text = "Kopieren"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 20)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "PLZ/Ort:"
        '
        'txtLeiterOrt
        '
        Me.txtLeiterOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiterOrt.Location = New System.Drawing.Point(251, 84)
        Me.txtLeiterOrt.MaxLength = 50
        Me.txtLeiterOrt.Name = "txtLeiterOrt"
        Me.txtLeiterOrt.Size = New System.Drawing.Size(294, 26)
        Me.txtLeiterOrt.TabIndex = 46
        '
        'txtLeiterPLZ
        '
        Me.txtLeiterPLZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiterPLZ.Location = New System.Drawing.Point(112, 84)
        Me.txtLeiterPLZ.MaxLength = 30
        Me.txtLeiterPLZ.Name = "txtLeiterPLZ"
        Me.txtLeiterPLZ.Size = New System.Drawing.Size(134, 26)
        Me.txtLeiterPLZ.TabIndex = 45
        '
        'txtLeiterStrasse
        '
        Me.txtLeiterStrasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiterStrasse.Location = New System.Drawing.Point(112, 54)
        Me.txtLeiterStrasse.MaxLength = 50
        Me.txtLeiterStrasse.Name = "txtLeiterStrasse"
        Me.txtLeiterStrasse.Size = New System.Drawing.Size(433, 26)
        Me.txtLeiterStrasse.TabIndex = 44
        '
        'txtLeiterVorname
        '
        Me.txtLeiterVorname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiterVorname.Location = New System.Drawing.Point(322, 25)
        Me.txtLeiterVorname.MaxLength = 50
        Me.txtLeiterVorname.Name = "txtLeiterVorname"
        Me.txtLeiterVorname.Size = New System.Drawing.Size(223, 26)
        Me.txtLeiterVorname.TabIndex = 43
        '
        'txtLeiterNachname
        '
        Me.txtLeiterNachname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiterNachname.Location = New System.Drawing.Point(112, 25)
        Me.txtLeiterNachname.MaxLength = 50
        Me.txtLeiterNachname.Name = "txtLeiterNachname"
        Me.txtLeiterNachname.Size = New System.Drawing.Size(204, 26)
        Me.txtLeiterNachname.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Name:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Adresse:"
        '
        'cmdSucheBetrieb
        '
        Me.cmdSucheBetrieb.Image = CType(resources.GetObject("cmdSucheBetrieb.Image"), System.Drawing.Image)
        Me.cmdSucheBetrieb.Location = New System.Drawing.Point(228, 23)
        Me.cmdSucheBetrieb.Name = "cmdSucheBetrieb"
        Me.cmdSucheBetrieb.Size = New System.Drawing.Size(55, 30)
        Me.cmdSucheBetrieb.TabIndex = 46
        Me.cmdSucheBetrieb.TabStop = False
        Me.cmdSucheBetrieb.UseVisualStyleBackColor = True
        '
        'txtSucheBetrieb
        '
        Me.txtSucheBetrieb.Location = New System.Drawing.Point(2, 25)
        Me.txtSucheBetrieb.Name = "txtSucheBetrieb"
        Me.txtSucheBetrieb.Size = New System.Drawing.Size(222, 26)
        Me.txtSucheBetrieb.TabIndex = 45
        Me.txtSucheBetrieb.TabStop = False
        '
        'lblSucheBetrieb
        '
        Me.lblSucheBetrieb.AutoSize = True
        Me.lblSucheBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheBetrieb.ForeColor = System.Drawing.Color.Blue
        Me.lblSucheBetrieb.Location = New System.Drawing.Point(7, 7)
        Me.lblSucheBetrieb.Name = "lblSucheBetrieb"
        Me.lblSucheBetrieb.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheBetrieb.TabIndex = 10
        Me.lblSucheBetrieb.Text = "Suche"
        '
        'grdSucheBetrieb
        '
        Me.grdSucheBetrieb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdSucheBetrieb.ColumnInfo = resources.GetString("grdSucheBetrieb.ColumnInfo")
        Me.grdSucheBetrieb.ExtendLastCol = True
        Me.grdSucheBetrieb.Location = New System.Drawing.Point(3, 56)
        Me.grdSucheBetrieb.Name = "grdSucheBetrieb"
        Me.grdSucheBetrieb.Rows.Count = 1
        Me.grdSucheBetrieb.Rows.DefaultSize = 23
        Me.grdSucheBetrieb.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdSucheBetrieb.Size = New System.Drawing.Size(280, 485)
        Me.grdSucheBetrieb.StyleInfo = resources.GetString("grdSucheBetrieb.StyleInfo")
        Me.grdSucheBetrieb.TabIndex = 9
        Me.grdSucheBetrieb.TabStop = False
        '
        'cboZuordnung
        '
        Me.cboZuordnung.FormattingEnabled = True
        Me.cboZuordnung.Location = New System.Drawing.Point(310, 28)
        Me.cboZuordnung.Name = "cboZuordnung"
        Me.cboZuordnung.Size = New System.Drawing.Size(169, 21)
        Me.cboZuordnung.TabIndex = 129
        '
        'lblZuordnung
        '
        Me.lblZuordnung.AutoSize = True
        Me.lblZuordnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZuordnung.Location = New System.Drawing.Point(314, 11)
        Me.lblZuordnung.Name = "lblZuordnung"
        Me.lblZuordnung.Size = New System.Drawing.Size(81, 16)
        Me.lblZuordnung.TabIndex = 128
        Me.lblZuordnung.Text = "Zuordnung"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(827, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(112, 48)
        Me.cmdExit.TabIndex = 50
        Me.cmdExit.TabStop = False
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdImportBetriebe
        '
        Me.cmdImportBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportBetriebe.Location = New System.Drawing.Point(190, 1)
        Me.cmdImportBetriebe.Name = "cmdImportBetriebe"
        Me.cmdImportBetriebe.Size = New System.Drawing.Size(119, 48)
        Me.cmdImportBetriebe.TabIndex = 2
        Me.cmdImportBetriebe.Text = "Betriebe Importieren"
        Me.cmdImportBetriebe.UseVisualStyleBackColor = True
        '
        'frmVermarktungsBetriebe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 603)
        Me.Controls.Add(Me.cboZuordnung)
        Me.Controls.Add(Me.lblZuordnung)
        Me.Controls.Add(Me.cmdImportBetriebe)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.docBetriebVermarkt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVermarktungsBetriebe"
        Me.Text = "Betriebe - Vermarktungsbetriebe"
        Me.docBetriebVermarkt.ResumeLayout(False)
        Me.tabBetriebe.ResumeLayout(False)
        Me.tabBetriebe.PerformLayout()
        Me.grpBeratung.ResumeLayout(False)
        Me.grpBeratung.PerformLayout()
        Me.grpDwl.ResumeLayout(False)
        Me.grpDwl.PerformLayout()
        Me.grpBetrieb.ResumeLayout(False)
        Me.grpBetrieb.PerformLayout()
        Me.grpBetriebsleiter.ResumeLayout(False)
        Me.grpBetriebsleiter.PerformLayout()
        CType(Me.grdSucheBetrieb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents docBetriebVermarkt As System.Windows.Forms.TabControl
    Friend WithEvents tabBetriebe As System.Windows.Forms.TabPage
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSucheBetrieb As System.Windows.Forms.Button
    Friend WithEvents txtSucheBetrieb As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheBetrieb As System.Windows.Forms.Label
    Friend WithEvents grdSucheBetrieb As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblMitgliedsNr As System.Windows.Forms.Label
    Friend WithEvents lblOg As System.Windows.Forms.Label
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents lblAnbauart As System.Windows.Forms.Label
    Friend WithEvents lblQualitätsprogramm As System.Windows.Forms.Label
    Friend WithEvents lblAdresse As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents grpBetriebsleiter As System.Windows.Forms.GroupBox
    Friend WithEvents grpBetrieb As System.Windows.Forms.GroupBox
    Friend WithEvents chkAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents cboOg As System.Windows.Forms.ComboBox
    Friend WithEvents txtBetrieb As System.Windows.Forms.TextBox
    Friend WithEvents txtMitgliedsnr As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents cmdAddBetrieb As System.Windows.Forms.Button
    Friend WithEvents cmdDelBoot As System.Windows.Forms.Button
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents txtNachname As System.Windows.Forms.TextBox
    Friend WithEvents lblPlz As System.Windows.Forms.Label
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents cboAnbau As System.Windows.Forms.ComboBox
    Friend WithEvents cboQualitat As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLeiterOrt As System.Windows.Forms.TextBox
    Friend WithEvents txtLeiterPLZ As System.Windows.Forms.TextBox
    Friend WithEvents txtLeiterStrasse As System.Windows.Forms.TextBox
    Friend WithEvents txtLeiterVorname As System.Windows.Forms.TextBox
    Friend WithEvents txtLeiterNachname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSaveBetrieb As System.Windows.Forms.Button
    Friend WithEvents chkStandard As System.Windows.Forms.CheckBox
    Friend WithEvents grpDwl As System.Windows.Forms.GroupBox
    Friend WithEvents txtdwlKennwort As System.Windows.Forms.TextBox
    Friend WithEvents txtdwlUsername As System.Windows.Forms.TextBox
    Friend WithEvents lbldwlUsername As System.Windows.Forms.Label
    Friend WithEvents lbldwlKennwort As System.Windows.Forms.Label
    Friend WithEvents grpBeratung As System.Windows.Forms.GroupBox
    Friend WithEvents txtBerater As System.Windows.Forms.TextBox
    Friend WithEvents txtberatungsorg As System.Windows.Forms.TextBox
    Friend WithEvents lblBerater As System.Windows.Forms.Label
    Friend WithEvents lblBeratungsOrg As System.Windows.Forms.Label
    Friend WithEvents cboZuordnung As System.Windows.Forms.ComboBox
    Friend WithEvents lblZuordnung As System.Windows.Forms.Label
    Friend WithEvents cmdImportBetriebe As System.Windows.Forms.Button
    Friend WithEvents lblMailTel As System.Windows.Forms.Label
    Friend WithEvents txttel As System.Windows.Forms.TextBox
    Friend WithEvents txtmail As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents lblArbeitssicherheit As Label
    Friend WithEvents txtArbeitssicherheit As TextBox
    Friend WithEvents lblErsteHilfe As Label
    Friend WithEvents txtErsteHilfe As TextBox
    Friend WithEvents lblOrt As Label
    Friend WithEvents lbltel As Label
    Friend WithEvents chkOidc As CheckBox
End Class
