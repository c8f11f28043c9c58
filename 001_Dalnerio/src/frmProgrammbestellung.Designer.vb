<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgrammbestellung
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmKeyeingabe") Then fForms.Remove("frmKeyeingabe")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgrammbestellung))
        Me.docMain = New C1.Win.C1Command.C1DockingTab()
        Me.tabKeyEingabe = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblCaptionDemo = New System.Windows.Forms.Label()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveKey = New System.Windows.Forms.Button()
        Me.lblAktivierung = New System.Windows.Forms.Label()
        Me.lblHDSerialNumber = New System.Windows.Forms.Label()
        Me.txtHdSerialnumber = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblBenutzername = New System.Windows.Forms.Label()
        Me.txtBenutzername = New System.Windows.Forms.TextBox()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.tabBestellung = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblMailTel = New System.Windows.Forms.Label()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.chkBestellung = New System.Windows.Forms.CheckBox()
        Me.cmdBestellungSenden = New System.Windows.Forms.Button()
        Me.lblAdressdaten = New System.Windows.Forms.Label()
        Me.lblIvaSteuer = New System.Windows.Forms.Label()
        Me.lblProvinzStaat = New System.Windows.Forms.Label()
        Me.lblPlzOrt = New System.Windows.Forms.Label()
        Me.lblStrasse = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.lblAnrede = New System.Windows.Forms.Label()
        Me.txtSteuer = New System.Windows.Forms.TextBox()
        Me.txtIva = New System.Windows.Forms.TextBox()
        Me.txtStaat = New System.Windows.Forms.TextBox()
        Me.txtProvinz = New System.Windows.Forms.TextBox()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.txtPlz = New System.Windows.Forms.TextBox()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.txtNachname = New System.Windows.Forms.TextBox()
        Me.txtFirma = New System.Windows.Forms.TextBox()
        Me.txtAnrede = New System.Windows.Forms.TextBox()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMain.SuspendLayout()
        Me.tabKeyEingabe.SuspendLayout()
        Me.tabBestellung.SuspendLayout()
        Me.SuspendLayout()
        '
        'docMain
        '
        Me.docMain.Controls.Add(Me.tabKeyEingabe)
        Me.docMain.Controls.Add(Me.tabBestellung)
        Me.docMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docMain.Location = New System.Drawing.Point(1, 0)
        Me.docMain.Name = "docMain"
        Me.docMain.SelectedIndex = 1
        Me.docMain.Size = New System.Drawing.Size(536, 471)
        Me.docMain.TabIndex = 0
        Me.docMain.TabsSpacing = 5
        Me.docMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Professional2003
        Me.docMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2003
        Me.docMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2003
        '
        'tabKeyEingabe
        '
        Me.tabKeyEingabe.Controls.Add(Me.lblCaptionDemo)
        Me.tabKeyEingabe.Controls.Add(Me.lblDemo)
        Me.tabKeyEingabe.Controls.Add(Me.cmdClose)
        Me.tabKeyEingabe.Controls.Add(Me.cmdSaveKey)
        Me.tabKeyEingabe.Controls.Add(Me.lblAktivierung)
        Me.tabKeyEingabe.Controls.Add(Me.lblHDSerialNumber)
        Me.tabKeyEingabe.Controls.Add(Me.txtHdSerialnumber)
        Me.tabKeyEingabe.Controls.Add(Me.lblKey)
        Me.tabKeyEingabe.Controls.Add(Me.lblBenutzername)
        Me.tabKeyEingabe.Controls.Add(Me.txtBenutzername)
        Me.tabKeyEingabe.Controls.Add(Me.txtKey)
        Me.tabKeyEingabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabKeyEingabe.Location = New System.Drawing.Point(1, 26)
        Me.tabKeyEingabe.Name = "tabKeyEingabe"
        Me.tabKeyEingabe.Size = New System.Drawing.Size(534, 444)
        Me.tabKeyEingabe.TabIndex = 0
        Me.tabKeyEingabe.Text = "Eingabe Aktivierungsschlüssel"
        '
        'lblCaptionDemo
        '
        Me.lblCaptionDemo.AutoSize = True
        Me.lblCaptionDemo.BackColor = System.Drawing.Color.Red
        Me.lblCaptionDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptionDemo.Location = New System.Drawing.Point(9, 173)
        Me.lblCaptionDemo.Name = "lblCaptionDemo"
        Me.lblCaptionDemo.Size = New System.Drawing.Size(183, 20)
        Me.lblCaptionDemo.TabIndex = 121
        Me.lblCaptionDemo.Text = "Hinweise Testversion:"
        '
        'lblDemo
        '
        Me.lblDemo.AutoSize = True
        Me.lblDemo.BackColor = System.Drawing.Color.Red
        Me.lblDemo.Location = New System.Drawing.Point(10, 204)
        Me.lblDemo.Name = "lblDemo"
        Me.lblDemo.Size = New System.Drawing.Size(511, 48)
        Me.lblDemo.TabIndex = 120
        Me.lblDemo.Text = resources.GetString("lblDemo.Text")
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(324, 58)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(197, 49)
        Me.cmdClose.TabIndex = 119
        Me.cmdClose.Text = "Fenster schliessen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSaveKey
        '
        Me.cmdSaveKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveKey.Location = New System.Drawing.Point(324, 3)
        Me.cmdSaveKey.Name = "cmdSaveKey"
        Me.cmdSaveKey.Size = New System.Drawing.Size(197, 49)
        Me.cmdSaveKey.TabIndex = 118
        Me.cmdSaveKey.Text = "Speichern"
        Me.cmdSaveKey.UseVisualStyleBackColor = True
        '
        'lblAktivierung
        '
        Me.lblAktivierung.AutoSize = True
        Me.lblAktivierung.BackColor = System.Drawing.Color.Transparent
        Me.lblAktivierung.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAktivierung.Location = New System.Drawing.Point(3, 14)
        Me.lblAktivierung.Name = "lblAktivierung"
        Me.lblAktivierung.Size = New System.Drawing.Size(213, 20)
        Me.lblAktivierung.TabIndex = 117
        Me.lblAktivierung.Text = "Daten für die Aktivierung:"
        '
        'lblHDSerialNumber
        '
        Me.lblHDSerialNumber.AutoSize = True
        Me.lblHDSerialNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblHDSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHDSerialNumber.Location = New System.Drawing.Point(3, 54)
        Me.lblHDSerialNumber.Name = "lblHDSerialNumber"
        Me.lblHDSerialNumber.Size = New System.Drawing.Size(106, 20)
        Me.lblHDSerialNumber.TabIndex = 116
        Me.lblHDSerialNumber.Text = "PC-Signatur"
        '
        'txtHdSerialnumber
        '
        Me.txtHdSerialnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHdSerialnumber.Location = New System.Drawing.Point(7, 77)
        Me.txtHdSerialnumber.Name = "txtHdSerialnumber"
        Me.txtHdSerialnumber.Size = New System.Drawing.Size(231, 26)
        Me.txtHdSerialnumber.TabIndex = 111
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.BackColor = System.Drawing.Color.Transparent
        Me.lblKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.Location = New System.Drawing.Point(3, 263)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(181, 20)
        Me.lblKey.TabIndex = 115
        Me.lblKey.Text = "Aktivierungsschlüssel"
        '
        'lblBenutzername
        '
        Me.lblBenutzername.AutoSize = True
        Me.lblBenutzername.BackColor = System.Drawing.Color.Transparent
        Me.lblBenutzername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBenutzername.Location = New System.Drawing.Point(3, 106)
        Me.lblBenutzername.Name = "lblBenutzername"
        Me.lblBenutzername.Size = New System.Drawing.Size(126, 20)
        Me.lblBenutzername.TabIndex = 112
        Me.lblBenutzername.Text = "Benutzername"
        '
        'txtBenutzername
        '
        Me.txtBenutzername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBenutzername.Location = New System.Drawing.Point(7, 131)
        Me.txtBenutzername.Name = "txtBenutzername"
        Me.txtBenutzername.Size = New System.Drawing.Size(231, 26)
        Me.txtBenutzername.TabIndex = 113
        '
        'txtKey
        '
        Me.txtKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey.Location = New System.Drawing.Point(7, 286)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(231, 26)
        Me.txtKey.TabIndex = 114
        '
        'tabBestellung
        '
        Me.tabBestellung.Controls.Add(Me.lblMailTel)
        Me.tabBestellung.Controls.Add(Me.txtTel)
        Me.tabBestellung.Controls.Add(Me.txtMail)
        Me.tabBestellung.Controls.Add(Me.chkBestellung)
        Me.tabBestellung.Controls.Add(Me.cmdBestellungSenden)
        Me.tabBestellung.Controls.Add(Me.lblAdressdaten)
        Me.tabBestellung.Controls.Add(Me.lblIvaSteuer)
        Me.tabBestellung.Controls.Add(Me.lblProvinzStaat)
        Me.tabBestellung.Controls.Add(Me.lblPlzOrt)
        Me.tabBestellung.Controls.Add(Me.lblStrasse)
        Me.tabBestellung.Controls.Add(Me.lblName)
        Me.tabBestellung.Controls.Add(Me.lblFirma)
        Me.tabBestellung.Controls.Add(Me.lblAnrede)
        Me.tabBestellung.Controls.Add(Me.txtSteuer)
        Me.tabBestellung.Controls.Add(Me.txtIva)
        Me.tabBestellung.Controls.Add(Me.txtStaat)
        Me.tabBestellung.Controls.Add(Me.txtProvinz)
        Me.tabBestellung.Controls.Add(Me.txtOrt)
        Me.tabBestellung.Controls.Add(Me.txtPlz)
        Me.tabBestellung.Controls.Add(Me.txtStrasse)
        Me.tabBestellung.Controls.Add(Me.txtVorname)
        Me.tabBestellung.Controls.Add(Me.txtNachname)
        Me.tabBestellung.Controls.Add(Me.txtFirma)
        Me.tabBestellung.Controls.Add(Me.txtAnrede)
        Me.tabBestellung.Location = New System.Drawing.Point(1, 26)
        Me.tabBestellung.Name = "tabBestellung"
        Me.tabBestellung.Size = New System.Drawing.Size(534, 444)
        Me.tabBestellung.TabIndex = 1
        Me.tabBestellung.Text = "Bestellung Dalnerio"
        '
        'lblMailTel
        '
        Me.lblMailTel.AutoSize = True
        Me.lblMailTel.BackColor = System.Drawing.Color.Transparent
        Me.lblMailTel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailTel.Location = New System.Drawing.Point(4, 246)
        Me.lblMailTel.Name = "lblMailTel"
        Me.lblMailTel.Size = New System.Drawing.Size(88, 16)
        Me.lblMailTel.TabIndex = 139
        Me.lblMailTel.Text = "E-mail/Tel.:"
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(348, 243)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(178, 22)
        Me.txtTel.TabIndex = 129
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(129, 243)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(213, 22)
        Me.txtMail.TabIndex = 128
        '
        'chkBestellung
        '
        Me.chkBestellung.AutoSize = True
        Me.chkBestellung.BackColor = System.Drawing.Color.Transparent
        Me.chkBestellung.Location = New System.Drawing.Point(7, 283)
        Me.chkBestellung.Name = "chkBestellung"
        Me.chkBestellung.Size = New System.Drawing.Size(409, 20)
        Me.chkBestellung.TabIndex = 132
        Me.chkBestellung.Text = "Ja, ich möchte die Vollversion von Dalnerio 2.0 bestellen"
        Me.chkBestellung.UseVisualStyleBackColor = False
        '
        'cmdBestellungSenden
        '
        Me.cmdBestellungSenden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBestellungSenden.Location = New System.Drawing.Point(7, 309)
        Me.cmdBestellungSenden.Name = "cmdBestellungSenden"
        Me.cmdBestellungSenden.Size = New System.Drawing.Size(197, 49)
        Me.cmdBestellungSenden.TabIndex = 134
        Me.cmdBestellungSenden.Text = "Bestellung Senden"
        Me.cmdBestellungSenden.UseVisualStyleBackColor = True
        '
        'lblAdressdaten
        '
        Me.lblAdressdaten.AutoSize = True
        Me.lblAdressdaten.BackColor = System.Drawing.Color.Transparent
        Me.lblAdressdaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdressdaten.Location = New System.Drawing.Point(3, 14)
        Me.lblAdressdaten.Name = "lblAdressdaten"
        Me.lblAdressdaten.Size = New System.Drawing.Size(259, 20)
        Me.lblAdressdaten.TabIndex = 138
        Me.lblAdressdaten.Text = "Adressdaten für die Rechnung:"
        '
        'lblIvaSteuer
        '
        Me.lblIvaSteuer.AutoSize = True
        Me.lblIvaSteuer.BackColor = System.Drawing.Color.Transparent
        Me.lblIvaSteuer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIvaSteuer.Location = New System.Drawing.Point(4, 218)
        Me.lblIvaSteuer.Name = "lblIvaSteuer"
        Me.lblIvaSteuer.Size = New System.Drawing.Size(106, 16)
        Me.lblIvaSteuer.TabIndex = 137
        Me.lblIvaSteuer.Text = "MwSt./Steuer.:"
        '
        'lblProvinzStaat
        '
        Me.lblProvinzStaat.AutoSize = True
        Me.lblProvinzStaat.BackColor = System.Drawing.Color.Transparent
        Me.lblProvinzStaat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvinzStaat.Location = New System.Drawing.Point(4, 190)
        Me.lblProvinzStaat.Name = "lblProvinzStaat"
        Me.lblProvinzStaat.Size = New System.Drawing.Size(89, 16)
        Me.lblProvinzStaat.TabIndex = 136
        Me.lblProvinzStaat.Text = "Prov./Staat:"
        '
        'lblPlzOrt
        '
        Me.lblPlzOrt.AutoSize = True
        Me.lblPlzOrt.BackColor = System.Drawing.Color.Transparent
        Me.lblPlzOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlzOrt.Location = New System.Drawing.Point(4, 162)
        Me.lblPlzOrt.Name = "lblPlzOrt"
        Me.lblPlzOrt.Size = New System.Drawing.Size(58, 16)
        Me.lblPlzOrt.TabIndex = 135
        Me.lblPlzOrt.Text = "Plz/Ort:"
        '
        'lblStrasse
        '
        Me.lblStrasse.AutoSize = True
        Me.lblStrasse.BackColor = System.Drawing.Color.Transparent
        Me.lblStrasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStrasse.Location = New System.Drawing.Point(4, 134)
        Me.lblStrasse.Name = "lblStrasse"
        Me.lblStrasse.Size = New System.Drawing.Size(90, 16)
        Me.lblStrasse.TabIndex = 133
        Me.lblStrasse.Text = "Strasse/Nr.:"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(4, 106)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 16)
        Me.lblName.TabIndex = 131
        Me.lblName.Text = "Nach-/Vorname:"
        '
        'lblFirma
        '
        Me.lblFirma.AutoSize = True
        Me.lblFirma.BackColor = System.Drawing.Color.Transparent
        Me.lblFirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirma.Location = New System.Drawing.Point(4, 78)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Size = New System.Drawing.Size(51, 16)
        Me.lblFirma.TabIndex = 130
        Me.lblFirma.Text = "Firma:"
        '
        'lblAnrede
        '
        Me.lblAnrede.AutoSize = True
        Me.lblAnrede.BackColor = System.Drawing.Color.Transparent
        Me.lblAnrede.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnrede.Location = New System.Drawing.Point(4, 50)
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.Size = New System.Drawing.Size(62, 16)
        Me.lblAnrede.TabIndex = 127
        Me.lblAnrede.Text = "Anrede:"
        '
        'txtSteuer
        '
        Me.txtSteuer.Location = New System.Drawing.Point(281, 215)
        Me.txtSteuer.Name = "txtSteuer"
        Me.txtSteuer.Size = New System.Drawing.Size(178, 22)
        Me.txtSteuer.TabIndex = 126
        '
        'txtIva
        '
        Me.txtIva.Location = New System.Drawing.Point(129, 215)
        Me.txtIva.Name = "txtIva"
        Me.txtIva.Size = New System.Drawing.Size(146, 22)
        Me.txtIva.TabIndex = 125
        '
        'txtStaat
        '
        Me.txtStaat.Location = New System.Drawing.Point(281, 187)
        Me.txtStaat.Name = "txtStaat"
        Me.txtStaat.Size = New System.Drawing.Size(178, 22)
        Me.txtStaat.TabIndex = 124
        '
        'txtProvinz
        '
        Me.txtProvinz.Location = New System.Drawing.Point(129, 187)
        Me.txtProvinz.Name = "txtProvinz"
        Me.txtProvinz.Size = New System.Drawing.Size(146, 22)
        Me.txtProvinz.TabIndex = 123
        '
        'txtOrt
        '
        Me.txtOrt.Location = New System.Drawing.Point(240, 159)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(219, 22)
        Me.txtOrt.TabIndex = 122
        '
        'txtPlz
        '
        Me.txtPlz.Location = New System.Drawing.Point(129, 159)
        Me.txtPlz.Name = "txtPlz"
        Me.txtPlz.Size = New System.Drawing.Size(100, 22)
        Me.txtPlz.TabIndex = 121
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New System.Drawing.Point(129, 131)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(330, 22)
        Me.txtStrasse.TabIndex = 120
        '
        'txtVorname
        '
        Me.txtVorname.Location = New System.Drawing.Point(293, 103)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(166, 22)
        Me.txtVorname.TabIndex = 119
        '
        'txtNachname
        '
        Me.txtNachname.Location = New System.Drawing.Point(129, 103)
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New System.Drawing.Size(158, 22)
        Me.txtNachname.TabIndex = 118
        '
        'txtFirma
        '
        Me.txtFirma.Location = New System.Drawing.Point(129, 75)
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(211, 22)
        Me.txtFirma.TabIndex = 117
        '
        'txtAnrede
        '
        Me.txtAnrede.Location = New System.Drawing.Point(129, 47)
        Me.txtAnrede.Name = "txtAnrede"
        Me.txtAnrede.Size = New System.Drawing.Size(100, 22)
        Me.txtAnrede.TabIndex = 116
        '
        'frmProgrammbestellung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 470)
        Me.Controls.Add(Me.docMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(544, 504)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(544, 504)
        Me.Name = "frmProgrammbestellung"
        Me.Text = "Bestellung Dalnerio"
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMain.ResumeLayout(False)
        Me.tabKeyEingabe.ResumeLayout(False)
        Me.tabKeyEingabe.PerformLayout()
        Me.tabBestellung.ResumeLayout(False)
        Me.tabBestellung.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents docMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabKeyEingabe As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabBestellung As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lblMailTel As System.Windows.Forms.Label
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents chkBestellung As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBestellungSenden As System.Windows.Forms.Button
    Friend WithEvents lblAdressdaten As System.Windows.Forms.Label
    Friend WithEvents lblIvaSteuer As System.Windows.Forms.Label
    Friend WithEvents lblProvinzStaat As System.Windows.Forms.Label
    Friend WithEvents lblPlzOrt As System.Windows.Forms.Label
    Friend WithEvents lblStrasse As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblFirma As System.Windows.Forms.Label
    Friend WithEvents lblAnrede As System.Windows.Forms.Label
    Friend WithEvents txtSteuer As System.Windows.Forms.TextBox
    Friend WithEvents txtIva As System.Windows.Forms.TextBox
    Friend WithEvents txtStaat As System.Windows.Forms.TextBox
    Friend WithEvents txtProvinz As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents txtPlz As System.Windows.Forms.TextBox
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents txtNachname As System.Windows.Forms.TextBox
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox
    Friend WithEvents txtAnrede As System.Windows.Forms.TextBox
    Friend WithEvents lblAktivierung As System.Windows.Forms.Label
    Friend WithEvents lblHDSerialNumber As System.Windows.Forms.Label
    Friend WithEvents txtHdSerialnumber As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblBenutzername As System.Windows.Forms.Label
    Friend WithEvents txtBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdSaveKey As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblDemo As System.Windows.Forms.Label
    Friend WithEvents lblCaptionDemo As System.Windows.Forms.Label
End Class
