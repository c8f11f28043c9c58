Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinstellungen))
        Me.chkLLDesigner = New System.Windows.Forms.CheckBox()
        Me.cmdImportBuchungen = New System.Windows.Forms.Button()
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.cmdEinsatzgrund = New System.Windows.Forms.Button()
        Me.lblBuchungsarteinstellen = New System.Windows.Forms.Label()
        Me.cboBuchungsart = New System.Windows.Forms.ComboBox()
        Me.grpBuchungsart = New System.Windows.Forms.GroupBox()
        Me.lblWitterung = New System.Windows.Forms.Label()
        Me.cboWitterung = New System.Windows.Forms.ComboBox()
        Me.lblAusbringungstandard = New System.Windows.Forms.Label()
        Me.cboAusbringung = New System.Windows.Forms.ComboBox()
        Me.cmdSaveBuchungsart = New System.Windows.Forms.Button()
        Me.cmdConnectionClose = New System.Windows.Forms.Button()
        Me.grpMittelakt = New System.Windows.Forms.GroupBox()
        Me.chkEinsatzgrund = New System.Windows.Forms.CheckBox()
        Me.chkHinweis = New System.Windows.Forms.CheckBox()
        Me.chkBezeichnung = New System.Windows.Forms.CheckBox()
        Me.lblAkterklaerung = New System.Windows.Forms.Label()
        Me.chkDosierung = New System.Windows.Forms.CheckBox()
        Me.chkEinheit = New System.Windows.Forms.CheckBox()
        Me.lblMittelakt = New System.Windows.Forms.Label()
        Me.cmdSaveMaschinePerson = New System.Windows.Forms.Button()
        Me.cmdSaveVCodeBuchung = New System.Windows.Forms.Button()
        Me.cmdSaveGesamtflaeche = New System.Windows.Forms.Button()
        Me.cmdmittelnull = New System.Windows.Forms.Button()
        Me.cmdNormalisieren = New System.Windows.Forms.Button()
        Me.cmdImportErnteBlueh = New System.Windows.Forms.Button()
        Me.cmdSaveGesamthl = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSpeichernVerbandCodePersonen = New System.Windows.Forms.Button()
        Me.cmdSpeichernVerbandCodeMaschinen = New System.Windows.Forms.Button()
        Me.cmdSpeichernKonzBuchung = New System.Windows.Forms.Button()
        Me.chkErweiterteLageranzeige = New System.Windows.Forms.CheckBox()
        Me.chkDigitalesSpritzheft = New System.Windows.Forms.CheckBox()
        Me.cmdVerbandcodeInsert = New System.Windows.Forms.Button()
        Me.cmdImportLF = New System.Windows.Forms.Button()
        Me.cmdDelStandardBuchungen = New System.Windows.Forms.Button()
        Me.chkMittelDwlKontrolle = New System.Windows.Forms.CheckBox()
        Me.chkMittelServer = New System.Windows.Forms.CheckBox()
        Me.cmdDelNaehrstoffe = New System.Windows.Forms.Button()
        Me.cmdDelWirkstoffe = New System.Windows.Forms.Button()
        Me.docMain = New C1.Win.C1Command.C1DockingTab()
        Me.tabEinstellungen = New C1.Win.C1Command.C1DockingTabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahrSetting = New System.Windows.Forms.ComboBox()
        Me.chkNdf = New System.Windows.Forms.CheckBox()
        Me.chkLagerStartManuell = New System.Windows.Forms.CheckBox()
        Me.chkBuchungsnrHide = New System.Windows.Forms.CheckBox()
        Me.chkDatumBuchung = New System.Windows.Forms.CheckBox()
        Me.cmdStandardwerte = New System.Windows.Forms.Button()
        Me.lblBienenzonen = New System.Windows.Forms.Label()
        Me.grdBienenZonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chkMittelhinweise = New System.Windows.Forms.CheckBox()
        Me.chkMultidb = New System.Windows.Forms.CheckBox()
        Me.cmdSerialWin8 = New System.Windows.Forms.Button()
        Me.chkEinsatzgrundDuengung = New System.Windows.Forms.CheckBox()
        Me.cmdOpenBuchungVermerkvorlage = New System.Windows.Forms.Button()
        Me.chkBuchungvermerkvorlage = New System.Windows.Forms.CheckBox()
        Me.chkKeineStandardPer_Mas_Buchung = New System.Windows.Forms.CheckBox()
        Me.chkPreisabweichung = New System.Windows.Forms.CheckBox()
        Me.cmdMysql = New System.Windows.Forms.Button()
        Me.cmdConnectionOpen = New System.Windows.Forms.Button()
        Me.chkMittelmengenkontrolle = New System.Windows.Forms.CheckBox()
        Me.chkKonzentrationsberechnung = New System.Windows.Forms.CheckBox()
        Me.chkWiesennrsort = New System.Windows.Forms.CheckBox()
        Me.tabdelete = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdGetOS = New System.Windows.Forms.Button()
        Me.lblWirtschaftsjahr = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.cmdSendSql = New System.Windows.Forms.Button()
        Me.txtSql = New System.Windows.Forms.TextBox()
        Me.tabImport = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdChangeWNRNeu = New System.Windows.Forms.Button()
        Me.cmdExportBlog = New System.Windows.Forms.Button()
        Me.lblWnrNeu = New System.Windows.Forms.Label()
        Me.cboChangeWnrNew = New System.Windows.Forms.ComboBox()
        Me.lblWnrAlt = New System.Windows.Forms.Label()
        Me.cboChangeWnrOld = New System.Windows.Forms.ComboBox()
        Me.cmdChangeWirtschaftsjahr = New System.Windows.Forms.Button()
        Me.tabGlobalgap = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelMittelBuchung = New System.Windows.Forms.Button()
        Me.cmdCopyWitterung = New System.Windows.Forms.Button()
        Me.cmdDbupdate = New System.Windows.Forms.Button()
        Me.cmdDelDeaktivWAB = New System.Windows.Forms.Button()
        Me.cmdWiesenabHlMittelCalc = New System.Windows.Forms.Button()
        Me.cmdSaveGesamtflaecheBrutto = New System.Windows.Forms.Button()
        Me.cmdChangeHFlWiesenabBuchung = New System.Windows.Forms.Button()
        Me.cmdChangeHlWiesenabBuchung = New System.Windows.Forms.Button()
        Me.cmdUpdateFlNull = New System.Windows.Forms.Button()
        Me.cmdCopyMitteleinsatzgrund = New System.Windows.Forms.Button()
        Me.cmdCopyDateZaehlungen = New System.Windows.Forms.Button()
        Me.cmdSaveFlAuszaehlung = New System.Windows.Forms.Button()
        Me.cmdCopyUmEinsatzgrund = New System.Windows.Forms.Button()
        Me.grpBuchungsart.SuspendLayout()
        Me.grpMittelakt.SuspendLayout()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMain.SuspendLayout()
        Me.tabEinstellungen.SuspendLayout()
        CType(Me.grdBienenZonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabdelete.SuspendLayout()
        Me.tabImport.SuspendLayout()
        Me.tabGlobalgap.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkLLDesigner
        '
        Me.chkLLDesigner.AutoSize = True
        Me.chkLLDesigner.BackColor = System.Drawing.Color.Transparent
        Me.chkLLDesigner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLLDesigner.Location = New System.Drawing.Point(515, 9)
        Me.chkLLDesigner.Name = "chkLLDesigner"
        Me.chkLLDesigner.Size = New System.Drawing.Size(143, 20)
        Me.chkLLDesigner.TabIndex = 14
        Me.chkLLDesigner.Text = "Designer Starten"
        Me.chkLLDesigner.UseVisualStyleBackColor = False
        '
        'cmdImportBuchungen
        '
        Me.cmdImportBuchungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportBuchungen.Location = New System.Drawing.Point(3, 69)
        Me.cmdImportBuchungen.Name = "cmdImportBuchungen"
        Me.cmdImportBuchungen.Size = New System.Drawing.Size(146, 43)
        Me.cmdImportBuchungen.TabIndex = 16
        Me.cmdImportBuchungen.Text = "Import Buchungen"
        Me.cmdImportBuchungen.UseVisualStyleBackColor = True
        '
        'OpenFile
        '
        Me.OpenFile.Title = "Datenbank wählen"
        '
        'cmdEinsatzgrund
        '
        Me.cmdEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinsatzgrund.Location = New System.Drawing.Point(188, 159)
        Me.cmdEinsatzgrund.Name = "cmdEinsatzgrund"
        Me.cmdEinsatzgrund.Size = New System.Drawing.Size(179, 43)
        Me.cmdEinsatzgrund.TabIndex = 18
        Me.cmdEinsatzgrund.Text = "Kontrolle Einsatzgrund"
        Me.cmdEinsatzgrund.UseVisualStyleBackColor = True
        '
        'lblBuchungsarteinstellen
        '
        Me.lblBuchungsarteinstellen.AutoSize = True
        Me.lblBuchungsarteinstellen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchungsarteinstellen.Location = New System.Drawing.Point(18, 16)
        Me.lblBuchungsarteinstellen.Name = "lblBuchungsarteinstellen"
        Me.lblBuchungsarteinstellen.Size = New System.Drawing.Size(150, 32)
        Me.lblBuchungsarteinstellen.TabIndex = 73
        Me.lblBuchungsarteinstellen.Text = "Standardeinstellung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "für Buchungsart:"
        '
        'cboBuchungsart
        '
        Me.cboBuchungsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBuchungsart.FormattingEnabled = True
        Me.cboBuchungsart.Location = New System.Drawing.Point(9, 52)
        Me.cboBuchungsart.Name = "cboBuchungsart"
        Me.cboBuchungsart.Size = New System.Drawing.Size(169, 24)
        Me.cboBuchungsart.TabIndex = 71
        '
        'grpBuchungsart
        '
        Me.grpBuchungsart.BackColor = System.Drawing.Color.Transparent
        Me.grpBuchungsart.Controls.Add(Me.lblWitterung)
        Me.grpBuchungsart.Controls.Add(Me.cboWitterung)
        Me.grpBuchungsart.Controls.Add(Me.lblAusbringungstandard)
        Me.grpBuchungsart.Controls.Add(Me.cboAusbringung)
        Me.grpBuchungsart.Controls.Add(Me.cmdSaveBuchungsart)
        Me.grpBuchungsart.Controls.Add(Me.lblBuchungsarteinstellen)
        Me.grpBuchungsart.Controls.Add(Me.cboBuchungsart)
        Me.grpBuchungsart.Location = New System.Drawing.Point(193, 293)
        Me.grpBuchungsart.Name = "grpBuchungsart"
        Me.grpBuchungsart.Size = New System.Drawing.Size(187, 242)
        Me.grpBuchungsart.TabIndex = 74
        Me.grpBuchungsart.TabStop = False
        '
        'lblWitterung
        '
        Me.lblWitterung.AutoSize = True
        Me.lblWitterung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWitterung.Location = New System.Drawing.Point(18, 140)
        Me.lblWitterung.Name = "lblWitterung"
        Me.lblWitterung.Size = New System.Drawing.Size(150, 32)
        Me.lblWitterung.TabIndex = 79
        Me.lblWitterung.Text = "Standardeinstellung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "für Witterung"
        '
        'cboWitterung
        '
        Me.cboWitterung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWitterung.DropDownWidth = 190
        Me.cboWitterung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWitterung.FormattingEnabled = True
        Me.cboWitterung.Location = New System.Drawing.Point(9, 175)
        Me.cboWitterung.Name = "cboWitterung"
        Me.cboWitterung.Size = New System.Drawing.Size(169, 24)
        Me.cboWitterung.TabIndex = 78
        '
        'lblAusbringungstandard
        '
        Me.lblAusbringungstandard.AutoSize = True
        Me.lblAusbringungstandard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAusbringungstandard.Location = New System.Drawing.Point(18, 79)
        Me.lblAusbringungstandard.Name = "lblAusbringungstandard"
        Me.lblAusbringungstandard.Size = New System.Drawing.Size(150, 32)
        Me.lblAusbringungstandard.TabIndex = 77
        Me.lblAusbringungstandard.Text = "Standardeinstellung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "für Ausbringung:"
        '
        'cboAusbringung
        '
        Me.cboAusbringung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAusbringung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAusbringung.FormattingEnabled = True
        Me.cboAusbringung.Location = New System.Drawing.Point(9, 115)
        Me.cboAusbringung.Name = "cboAusbringung"
        Me.cboAusbringung.Size = New System.Drawing.Size(169, 24)
        Me.cboAusbringung.TabIndex = 76
        '
        'cmdSaveBuchungsart
        '
        Me.cmdSaveBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveBuchungsart.Location = New System.Drawing.Point(6, 205)
        Me.cmdSaveBuchungsart.Name = "cmdSaveBuchungsart"
        Me.cmdSaveBuchungsart.Size = New System.Drawing.Size(169, 31)
        Me.cmdSaveBuchungsart.TabIndex = 75
        Me.cmdSaveBuchungsart.Text = "Speichern"
        Me.cmdSaveBuchungsart.UseVisualStyleBackColor = True
        '
        'cmdConnectionClose
        '
        Me.cmdConnectionClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnectionClose.Location = New System.Drawing.Point(749, 266)
        Me.cmdConnectionClose.Name = "cmdConnectionClose"
        Me.cmdConnectionClose.Size = New System.Drawing.Size(169, 40)
        Me.cmdConnectionClose.TabIndex = 76
        Me.cmdConnectionClose.Text = "Datenbankverbindung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "schliessen"
        Me.cmdConnectionClose.UseVisualStyleBackColor = True
        Me.cmdConnectionClose.Visible = False
        '
        'grpMittelakt
        '
        Me.grpMittelakt.BackColor = System.Drawing.Color.Transparent
        Me.grpMittelakt.Controls.Add(Me.chkEinsatzgrund)
        Me.grpMittelakt.Controls.Add(Me.chkHinweis)
        Me.grpMittelakt.Controls.Add(Me.chkBezeichnung)
        Me.grpMittelakt.Controls.Add(Me.lblAkterklaerung)
        Me.grpMittelakt.Controls.Add(Me.chkDosierung)
        Me.grpMittelakt.Controls.Add(Me.chkEinheit)
        Me.grpMittelakt.Controls.Add(Me.lblMittelakt)
        Me.grpMittelakt.Location = New System.Drawing.Point(3, 311)
        Me.grpMittelakt.Name = "grpMittelakt"
        Me.grpMittelakt.Size = New System.Drawing.Size(175, 169)
        Me.grpMittelakt.TabIndex = 76
        Me.grpMittelakt.TabStop = False
        '
        'chkEinsatzgrund
        '
        Me.chkEinsatzgrund.AutoSize = True
        Me.chkEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEinsatzgrund.Location = New System.Drawing.Point(26, 67)
        Me.chkEinsatzgrund.Name = "chkEinsatzgrund"
        Me.chkEinsatzgrund.Size = New System.Drawing.Size(125, 20)
        Me.chkEinsatzgrund.TabIndex = 79
        Me.chkEinsatzgrund.Text = "Einsatzgründe"
        Me.chkEinsatzgrund.UseVisualStyleBackColor = True
        '
        'chkHinweis
        '
        Me.chkHinweis.AutoSize = True
        Me.chkHinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHinweis.Location = New System.Drawing.Point(26, 145)
        Me.chkHinweis.Name = "chkHinweis"
        Me.chkHinweis.Size = New System.Drawing.Size(81, 20)
        Me.chkHinweis.TabIndex = 78
        Me.chkHinweis.Text = "Hinweis"
        Me.chkHinweis.UseVisualStyleBackColor = True
        Me.chkHinweis.Visible = False
        '
        'chkBezeichnung
        '
        Me.chkBezeichnung.AutoSize = True
        Me.chkBezeichnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBezeichnung.Location = New System.Drawing.Point(26, 125)
        Me.chkBezeichnung.Name = "chkBezeichnung"
        Me.chkBezeichnung.Size = New System.Drawing.Size(115, 20)
        Me.chkBezeichnung.TabIndex = 77
        Me.chkBezeichnung.Text = "Bezeichnung"
        Me.chkBezeichnung.UseVisualStyleBackColor = True
        Me.chkBezeichnung.Visible = False
        '
        'lblAkterklaerung
        '
        Me.lblAkterklaerung.AutoSize = True
        Me.lblAkterklaerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAkterklaerung.Location = New System.Drawing.Point(17, 34)
        Me.lblAkterklaerung.Name = "lblAkterklaerung"
        Me.lblAkterklaerung.Size = New System.Drawing.Size(152, 26)
        Me.lblAkterklaerung.TabIndex = 76
        Me.lblAkterklaerung.Text = "Ankreuzen der zu " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aktualisierenden Punkte !"
        Me.lblAkterklaerung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDosierung
        '
        Me.chkDosierung.AutoSize = True
        Me.chkDosierung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDosierung.Location = New System.Drawing.Point(26, 105)
        Me.chkDosierung.Name = "chkDosierung"
        Me.chkDosierung.Size = New System.Drawing.Size(98, 20)
        Me.chkDosierung.TabIndex = 75
        Me.chkDosierung.Text = "Dosierung"
        Me.chkDosierung.UseVisualStyleBackColor = True
        '
        'chkEinheit
        '
        Me.chkEinheit.AutoSize = True
        Me.chkEinheit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEinheit.Location = New System.Drawing.Point(26, 85)
        Me.chkEinheit.Name = "chkEinheit"
        Me.chkEinheit.Size = New System.Drawing.Size(74, 20)
        Me.chkEinheit.TabIndex = 74
        Me.chkEinheit.Text = "Einheit"
        Me.chkEinheit.UseVisualStyleBackColor = True
        '
        'lblMittelakt
        '
        Me.lblMittelakt.AutoSize = True
        Me.lblMittelakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelakt.Location = New System.Drawing.Point(23, 16)
        Me.lblMittelakt.Name = "lblMittelakt"
        Me.lblMittelakt.Size = New System.Drawing.Size(146, 16)
        Me.lblMittelakt.TabIndex = 73
        Me.lblMittelakt.Text = "Mittelaktualisierung:"
        '
        'cmdSaveMaschinePerson
        '
        Me.cmdSaveMaschinePerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveMaschinePerson.Location = New System.Drawing.Point(188, 110)
        Me.cmdSaveMaschinePerson.Name = "cmdSaveMaschinePerson"
        Me.cmdSaveMaschinePerson.Size = New System.Drawing.Size(179, 43)
        Me.cmdSaveMaschinePerson.TabIndex = 76
        Me.cmdSaveMaschinePerson.Text = "Speichern Ma./Pe. Buchung"
        Me.cmdSaveMaschinePerson.UseVisualStyleBackColor = True
        '
        'cmdSaveVCodeBuchung
        '
        Me.cmdSaveVCodeBuchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveVCodeBuchung.Location = New System.Drawing.Point(188, 61)
        Me.cmdSaveVCodeBuchung.Name = "cmdSaveVCodeBuchung"
        Me.cmdSaveVCodeBuchung.Size = New System.Drawing.Size(179, 43)
        Me.cmdSaveVCodeBuchung.TabIndex = 77
        Me.cmdSaveVCodeBuchung.Text = "Speichern Inhaltsstoffe Buchung"
        Me.cmdSaveVCodeBuchung.UseVisualStyleBackColor = True
        '
        'cmdSaveGesamtflaeche
        '
        Me.cmdSaveGesamtflaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveGesamtflaeche.Location = New System.Drawing.Point(188, 12)
        Me.cmdSaveGesamtflaeche.Name = "cmdSaveGesamtflaeche"
        Me.cmdSaveGesamtflaeche.Size = New System.Drawing.Size(179, 43)
        Me.cmdSaveGesamtflaeche.TabIndex = 78
        Me.cmdSaveGesamtflaeche.Text = "Speichern Gesamtfläche Buchung"
        Me.cmdSaveGesamtflaeche.UseVisualStyleBackColor = True
        '
        'cmdmittelnull
        '
        Me.cmdmittelnull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdmittelnull.Location = New System.Drawing.Point(3, 3)
        Me.cmdmittelnull.Name = "cmdmittelnull"
        Me.cmdmittelnull.Size = New System.Drawing.Size(146, 43)
        Me.cmdmittelnull.TabIndex = 76
        Me.cmdmittelnull.Text = "Null entfernen"
        Me.cmdmittelnull.UseVisualStyleBackColor = True
        '
        'cmdNormalisieren
        '
        Me.cmdNormalisieren.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNormalisieren.Location = New System.Drawing.Point(3, 167)
        Me.cmdNormalisieren.Name = "cmdNormalisieren"
        Me.cmdNormalisieren.Size = New System.Drawing.Size(146, 40)
        Me.cmdNormalisieren.TabIndex = 79
        Me.cmdNormalisieren.Text = "Normalisieren"
        Me.cmdNormalisieren.UseVisualStyleBackColor = True
        '
        'cmdImportErnteBlueh
        '
        Me.cmdImportErnteBlueh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportErnteBlueh.Location = New System.Drawing.Point(3, 20)
        Me.cmdImportErnteBlueh.Name = "cmdImportErnteBlueh"
        Me.cmdImportErnteBlueh.Size = New System.Drawing.Size(146, 43)
        Me.cmdImportErnteBlueh.TabIndex = 80
        Me.cmdImportErnteBlueh.Text = "Import Ernte/Blüh"
        Me.cmdImportErnteBlueh.UseVisualStyleBackColor = True
        '
        'cmdSaveGesamthl
        '
        Me.cmdSaveGesamthl.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdSaveGesamthl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveGesamthl.Location = New System.Drawing.Point(351, 454)
        Me.cmdSaveGesamthl.Name = "cmdSaveGesamthl"
        Me.cmdSaveGesamthl.Size = New System.Drawing.Size(179, 64)
        Me.cmdSaveGesamthl.TabIndex = 81
        Me.cmdSaveGesamthl.Text = "Speichern Gesamthl Buchung (bei 0 hl Gesamthl)"
        Me.cmdSaveGesamthl.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.Red
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(3, 208)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(146, 62)
        Me.cmdDelete.TabIndex = 0
        Me.cmdDelete.Text = "Löschen Buchungen"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdSpeichernVerbandCodePersonen
        '
        Me.cmdSpeichernVerbandCodePersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichernVerbandCodePersonen.Location = New System.Drawing.Point(3, 12)
        Me.cmdSpeichernVerbandCodePersonen.Name = "cmdSpeichernVerbandCodePersonen"
        Me.cmdSpeichernVerbandCodePersonen.Size = New System.Drawing.Size(179, 43)
        Me.cmdSpeichernVerbandCodePersonen.TabIndex = 82
        Me.cmdSpeichernVerbandCodePersonen.Text = "Speichern V. Code Personen"
        Me.cmdSpeichernVerbandCodePersonen.UseVisualStyleBackColor = True
        '
        'cmdSpeichernVerbandCodeMaschinen
        '
        Me.cmdSpeichernVerbandCodeMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichernVerbandCodeMaschinen.Location = New System.Drawing.Point(3, 61)
        Me.cmdSpeichernVerbandCodeMaschinen.Name = "cmdSpeichernVerbandCodeMaschinen"
        Me.cmdSpeichernVerbandCodeMaschinen.Size = New System.Drawing.Size(179, 43)
        Me.cmdSpeichernVerbandCodeMaschinen.TabIndex = 83
        Me.cmdSpeichernVerbandCodeMaschinen.Text = "Speichern V. Code Maschinen"
        Me.cmdSpeichernVerbandCodeMaschinen.UseVisualStyleBackColor = True
        '
        'cmdSpeichernKonzBuchung
        '
        Me.cmdSpeichernKonzBuchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichernKonzBuchung.Location = New System.Drawing.Point(3, 159)
        Me.cmdSpeichernKonzBuchung.Name = "cmdSpeichernKonzBuchung"
        Me.cmdSpeichernKonzBuchung.Size = New System.Drawing.Size(179, 43)
        Me.cmdSpeichernKonzBuchung.TabIndex = 84
        Me.cmdSpeichernKonzBuchung.Text = "Speichern Konz. Buchung"
        Me.cmdSpeichernKonzBuchung.UseVisualStyleBackColor = True
        '
        'chkErweiterteLageranzeige
        '
        Me.chkErweiterteLageranzeige.AutoSize = True
        Me.chkErweiterteLageranzeige.BackColor = System.Drawing.Color.Transparent
        Me.chkErweiterteLageranzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkErweiterteLageranzeige.Location = New System.Drawing.Point(3, 9)
        Me.chkErweiterteLageranzeige.Name = "chkErweiterteLageranzeige"
        Me.chkErweiterteLageranzeige.Size = New System.Drawing.Size(258, 20)
        Me.chkErweiterteLageranzeige.TabIndex = 85
        Me.chkErweiterteLageranzeige.Text = "Erweiterte Lageranzeige Buchung"
        Me.chkErweiterteLageranzeige.UseVisualStyleBackColor = False
        '
        'chkDigitalesSpritzheft
        '
        Me.chkDigitalesSpritzheft.AutoSize = True
        Me.chkDigitalesSpritzheft.BackColor = System.Drawing.Color.Transparent
        Me.chkDigitalesSpritzheft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDigitalesSpritzheft.Location = New System.Drawing.Point(3, 32)
        Me.chkDigitalesSpritzheft.Name = "chkDigitalesSpritzheft"
        Me.chkDigitalesSpritzheft.Size = New System.Drawing.Size(322, 20)
        Me.chkDigitalesSpritzheft.TabIndex = 89
        Me.chkDigitalesSpritzheft.Text = "Funktionen für digitales Spritzheft anzeigen"
        Me.chkDigitalesSpritzheft.UseVisualStyleBackColor = False
        '
        'cmdVerbandcodeInsert
        '
        Me.cmdVerbandcodeInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVerbandcodeInsert.Location = New System.Drawing.Point(3, 208)
        Me.cmdVerbandcodeInsert.Name = "cmdVerbandcodeInsert"
        Me.cmdVerbandcodeInsert.Size = New System.Drawing.Size(179, 43)
        Me.cmdVerbandcodeInsert.TabIndex = 91
        Me.cmdVerbandcodeInsert.Text = "V. Code Insert für Ausdruck (Auflistung)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdVerbandcodeInsert.UseVisualStyleBackColor = True
        '
        'cmdImportLF
        '
        Me.cmdImportLF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportLF.Location = New System.Drawing.Point(3, 118)
        Me.cmdImportLF.Name = "cmdImportLF"
        Me.cmdImportLF.Size = New System.Drawing.Size(146, 43)
        Me.cmdImportLF.TabIndex = 92
        Me.cmdImportLF.Text = "Import Erntelieferscheine"
        Me.cmdImportLF.UseVisualStyleBackColor = True
        '
        'cmdDelStandardBuchungen
        '
        Me.cmdDelStandardBuchungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelStandardBuchungen.Location = New System.Drawing.Point(3, 145)
        Me.cmdDelStandardBuchungen.Name = "cmdDelStandardBuchungen"
        Me.cmdDelStandardBuchungen.Size = New System.Drawing.Size(146, 43)
        Me.cmdDelStandardBuchungen.TabIndex = 93
        Me.cmdDelStandardBuchungen.Text = "Standardbuch.  löschen"
        Me.cmdDelStandardBuchungen.UseVisualStyleBackColor = True
        '
        'chkMittelDwlKontrolle
        '
        Me.chkMittelDwlKontrolle.AutoSize = True
        Me.chkMittelDwlKontrolle.BackColor = System.Drawing.Color.Transparent
        Me.chkMittelDwlKontrolle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMittelDwlKontrolle.Location = New System.Drawing.Point(3, 58)
        Me.chkMittelDwlKontrolle.Name = "chkMittelDwlKontrolle"
        Me.chkMittelDwlKontrolle.Size = New System.Drawing.Size(265, 20)
        Me.chkMittelDwlKontrolle.TabIndex = 94
        Me.chkMittelDwlKontrolle.Text = "Kontrollen in Buchung deaktivieren"
        Me.chkMittelDwlKontrolle.UseVisualStyleBackColor = False
        '
        'chkMittelServer
        '
        Me.chkMittelServer.AutoSize = True
        Me.chkMittelServer.BackColor = System.Drawing.Color.Transparent
        Me.chkMittelServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMittelServer.Location = New System.Drawing.Point(3, 84)
        Me.chkMittelServer.Name = "chkMittelServer"
        Me.chkMittelServer.Size = New System.Drawing.Size(449, 20)
        Me.chkMittelServer.TabIndex = 95
        Me.chkMittelServer.Text = "Firmeneigenen Server für Mittel/Dünger Download verwenden"
        Me.chkMittelServer.UseVisualStyleBackColor = False
        '
        'cmdDelNaehrstoffe
        '
        Me.cmdDelNaehrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelNaehrstoffe.Location = New System.Drawing.Point(3, 49)
        Me.cmdDelNaehrstoffe.Name = "cmdDelNaehrstoffe"
        Me.cmdDelNaehrstoffe.Size = New System.Drawing.Size(146, 43)
        Me.cmdDelNaehrstoffe.TabIndex = 96
        Me.cmdDelNaehrstoffe.Text = "Löschen Nährstoffe"
        Me.cmdDelNaehrstoffe.UseVisualStyleBackColor = True
        '
        'cmdDelWirkstoffe
        '
        Me.cmdDelWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelWirkstoffe.Location = New System.Drawing.Point(3, 96)
        Me.cmdDelWirkstoffe.Name = "cmdDelWirkstoffe"
        Me.cmdDelWirkstoffe.Size = New System.Drawing.Size(146, 43)
        Me.cmdDelWirkstoffe.TabIndex = 97
        Me.cmdDelWirkstoffe.Text = "Löschen Wirkstoffe"
        Me.cmdDelWirkstoffe.UseVisualStyleBackColor = True
        '
        'docMain
        '
        Me.docMain.Controls.Add(Me.tabEinstellungen)
        Me.docMain.Controls.Add(Me.tabdelete)
        Me.docMain.Controls.Add(Me.tabImport)
        Me.docMain.Controls.Add(Me.tabGlobalgap)
        Me.docMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docMain.Location = New System.Drawing.Point(0, 0)
        Me.docMain.Name = "docMain"
        Me.docMain.SelectedIndex = 3
        Me.docMain.Size = New System.Drawing.Size(941, 565)
        Me.docMain.TabIndex = 98
        Me.docMain.TabsSpacing = 5
        Me.docMain.TabStyle = CType(6, C1.Win.C1Command.TabStyleEnum)
        Me.docMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.docMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'tabEinstellungen
        '
        Me.tabEinstellungen.Controls.Add(Me.Label1)
        Me.tabEinstellungen.Controls.Add(Me.cboWirtschaftsjahrSetting)
        Me.tabEinstellungen.Controls.Add(Me.chkNdf)
        Me.tabEinstellungen.Controls.Add(Me.chkLagerStartManuell)
        Me.tabEinstellungen.Controls.Add(Me.chkBuchungsnrHide)
        Me.tabEinstellungen.Controls.Add(Me.chkDatumBuchung)
        Me.tabEinstellungen.Controls.Add(Me.cmdStandardwerte)
        Me.tabEinstellungen.Controls.Add(Me.lblBienenzonen)
        Me.tabEinstellungen.Controls.Add(Me.grdBienenZonen)
        Me.tabEinstellungen.Controls.Add(Me.chkMittelhinweise)
        Me.tabEinstellungen.Controls.Add(Me.chkMultidb)
        Me.tabEinstellungen.Controls.Add(Me.cmdSerialWin8)
        Me.tabEinstellungen.Controls.Add(Me.chkEinsatzgrundDuengung)
        Me.tabEinstellungen.Controls.Add(Me.cmdOpenBuchungVermerkvorlage)
        Me.tabEinstellungen.Controls.Add(Me.chkBuchungvermerkvorlage)
        Me.tabEinstellungen.Controls.Add(Me.chkKeineStandardPer_Mas_Buchung)
        Me.tabEinstellungen.Controls.Add(Me.chkPreisabweichung)
        Me.tabEinstellungen.Controls.Add(Me.cmdMysql)
        Me.tabEinstellungen.Controls.Add(Me.cmdConnectionOpen)
        Me.tabEinstellungen.Controls.Add(Me.cmdConnectionClose)
        Me.tabEinstellungen.Controls.Add(Me.chkMittelmengenkontrolle)
        Me.tabEinstellungen.Controls.Add(Me.chkKonzentrationsberechnung)
        Me.tabEinstellungen.Controls.Add(Me.chkWiesennrsort)
        Me.tabEinstellungen.Controls.Add(Me.chkLLDesigner)
        Me.tabEinstellungen.Controls.Add(Me.grpBuchungsart)
        Me.tabEinstellungen.Controls.Add(Me.grpMittelakt)
        Me.tabEinstellungen.Controls.Add(Me.chkMittelServer)
        Me.tabEinstellungen.Controls.Add(Me.chkMittelDwlKontrolle)
        Me.tabEinstellungen.Controls.Add(Me.chkErweiterteLageranzeige)
        Me.tabEinstellungen.Controls.Add(Me.chkDigitalesSpritzheft)
        Me.tabEinstellungen.Location = New System.Drawing.Point(1, 26)
        Me.tabEinstellungen.Name = "tabEinstellungen"
        Me.tabEinstellungen.Size = New System.Drawing.Size(939, 538)
        Me.tabEinstellungen.TabIndex = 0
        Me.tabEinstellungen.Text = "Allgemeine Einstellungen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(511, 238)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "Wirtschaftsjahr"
        '
        'cboWirtschaftsjahrSetting
        '
        Me.cboWirtschaftsjahrSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahrSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahrSetting.FormattingEnabled = True
        Me.cboWirtschaftsjahrSetting.Location = New System.Drawing.Point(515, 277)
        Me.cboWirtschaftsjahrSetting.Name = "cboWirtschaftsjahrSetting"
        Me.cboWirtschaftsjahrSetting.Size = New System.Drawing.Size(126, 28)
        Me.cboWirtschaftsjahrSetting.TabIndex = 116
        '
        'chkNdf
        '
        Me.chkNdf.AutoSize = True
        Me.chkNdf.BackColor = System.Drawing.Color.Transparent
        Me.chkNdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNdf.Location = New System.Drawing.Point(515, 191)
        Me.chkNdf.Name = "chkNdf"
        Me.chkNdf.Size = New System.Drawing.Size(369, 20)
        Me.chkNdf.TabIndex = 115
        Me.chkNdf.Text = "NDF Meldungen bei digitaler Abgabe ausblenden"
        Me.chkNdf.UseVisualStyleBackColor = False
        '
        'chkLagerStartManuell
        '
        Me.chkLagerStartManuell.AutoSize = True
        Me.chkLagerStartManuell.BackColor = System.Drawing.Color.Transparent
        Me.chkLagerStartManuell.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLagerStartManuell.Location = New System.Drawing.Point(515, 165)
        Me.chkLagerStartManuell.Name = "chkLagerStartManuell"
        Me.chkLagerStartManuell.Size = New System.Drawing.Size(268, 20)
        Me.chkLagerStartManuell.TabIndex = 114
        Me.chkLagerStartManuell.Text = "Lager Startdatum manuell angeben"
        Me.chkLagerStartManuell.UseVisualStyleBackColor = False
        '
        'chkBuchungsnrHide
        '
        Me.chkBuchungsnrHide.AutoSize = True
        Me.chkBuchungsnrHide.BackColor = System.Drawing.Color.Transparent
        Me.chkBuchungsnrHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBuchungsnrHide.Location = New System.Drawing.Point(515, 139)
        Me.chkBuchungsnrHide.Name = "chkBuchungsnrHide"
        Me.chkBuchungsnrHide.Size = New System.Drawing.Size(187, 20)
        Me.chkBuchungsnrHide.TabIndex = 113
        Me.chkBuchungsnrHide.Text = "Buchungsnr verstecken"
        Me.chkBuchungsnrHide.UseVisualStyleBackColor = False
        '
        'chkDatumBuchung
        '
        Me.chkDatumBuchung.AutoSize = True
        Me.chkDatumBuchung.BackColor = System.Drawing.Color.Transparent
        Me.chkDatumBuchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDatumBuchung.Location = New System.Drawing.Point(515, 113)
        Me.chkDatumBuchung.Name = "chkDatumBuchung"
        Me.chkDatumBuchung.Size = New System.Drawing.Size(275, 20)
        Me.chkDatumBuchung.TabIndex = 112
        Me.chkDatumBuchung.Text = "Datum in Buchung nicht vorschlagen"
        Me.chkDatumBuchung.UseVisualStyleBackColor = False
        '
        'cmdStandardwerte
        '
        Me.cmdStandardwerte.Location = New System.Drawing.Point(284, 3)
        Me.cmdStandardwerte.Name = "cmdStandardwerte"
        Me.cmdStandardwerte.Size = New System.Drawing.Size(204, 30)
        Me.cmdStandardwerte.TabIndex = 111
        Me.cmdStandardwerte.Text = "Standardwerte einstellen"
        Me.cmdStandardwerte.UseVisualStyleBackColor = True
        '
        'lblBienenzonen
        '
        Me.lblBienenzonen.AutoSize = True
        Me.lblBienenzonen.BackColor = System.Drawing.Color.Transparent
        Me.lblBienenzonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBienenzonen.Location = New System.Drawing.Point(386, 323)
        Me.lblBienenzonen.Name = "lblBienenzonen"
        Me.lblBienenzonen.Size = New System.Drawing.Size(272, 16)
        Me.lblBienenzonen.TabIndex = 78
        Me.lblBienenzonen.Text = "Verbotszonen bienengefährliche Mittel"
        '
        'grdBienenZonen
        '
        Me.grdBienenZonen.AllowEditing = False
        Me.grdBienenZonen.ColumnInfo = resources.GetString("grdBienenZonen.ColumnInfo")
        Me.grdBienenZonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBienenZonen.Location = New System.Drawing.Point(389, 342)
        Me.grdBienenZonen.Name = "grdBienenZonen"
        Me.grdBienenZonen.Rows.Count = 2
        Me.grdBienenZonen.Rows.DefaultSize = 18
        Me.grdBienenZonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdBienenZonen.Size = New System.Drawing.Size(354, 160)
        Me.grdBienenZonen.StyleInfo = resources.GetString("grdBienenZonen.StyleInfo")
        Me.grdBienenZonen.TabIndex = 110
        Me.grdBienenZonen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'chkMittelhinweise
        '
        Me.chkMittelhinweise.AutoSize = True
        Me.chkMittelhinweise.BackColor = System.Drawing.Color.Transparent
        Me.chkMittelhinweise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMittelhinweise.Location = New System.Drawing.Point(515, 87)
        Me.chkMittelhinweise.Name = "chkMittelhinweise"
        Me.chkMittelhinweise.Size = New System.Drawing.Size(287, 20)
        Me.chkMittelhinweise.TabIndex = 109
        Me.chkMittelhinweise.Text = "Mittelhinweise in Buchungen anzeigen"
        Me.chkMittelhinweise.UseVisualStyleBackColor = False
        '
        'chkMultidb
        '
        Me.chkMultidb.AutoSize = True
        Me.chkMultidb.BackColor = System.Drawing.Color.Transparent
        Me.chkMultidb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultidb.Location = New System.Drawing.Point(515, 61)
        Me.chkMultidb.Name = "chkMultidb"
        Me.chkMultidb.Size = New System.Drawing.Size(263, 20)
        Me.chkMultidb.TabIndex = 108
        Me.chkMultidb.Text = "Multi Datenbankfunktion aktivieren"
        Me.chkMultidb.UseVisualStyleBackColor = False
        '
        'cmdSerialWin8
        '
        Me.cmdSerialWin8.Location = New System.Drawing.Point(750, 466)
        Me.cmdSerialWin8.Name = "cmdSerialWin8"
        Me.cmdSerialWin8.Size = New System.Drawing.Size(168, 36)
        Me.cmdSerialWin8.TabIndex = 107
        Me.cmdSerialWin8.Text = "Serial Win8"
        Me.cmdSerialWin8.UseVisualStyleBackColor = True
        Me.cmdSerialWin8.Visible = False
        '
        'chkEinsatzgrundDuengung
        '
        Me.chkEinsatzgrundDuengung.AutoSize = True
        Me.chkEinsatzgrundDuengung.BackColor = System.Drawing.Color.Transparent
        Me.chkEinsatzgrundDuengung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEinsatzgrundDuengung.Location = New System.Drawing.Point(515, 35)
        Me.chkEinsatzgrundDuengung.Name = "chkEinsatzgrundDuengung"
        Me.chkEinsatzgrundDuengung.Size = New System.Drawing.Size(413, 20)
        Me.chkEinsatzgrundDuengung.TabIndex = 106
        Me.chkEinsatzgrundDuengung.Text = "Einsatzgrund Düngebuchungen auf ""Düngung"" einstellen"
        Me.chkEinsatzgrundDuengung.UseVisualStyleBackColor = False
        '
        'cmdOpenBuchungVermerkvorlage
        '
        Me.cmdOpenBuchungVermerkvorlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenBuchungVermerkvorlage.Location = New System.Drawing.Point(3, 486)
        Me.cmdOpenBuchungVermerkvorlage.Name = "cmdOpenBuchungVermerkvorlage"
        Me.cmdOpenBuchungVermerkvorlage.Size = New System.Drawing.Size(175, 49)
        Me.cmdOpenBuchungVermerkvorlage.TabIndex = 78
        Me.cmdOpenBuchungVermerkvorlage.Text = "Buchungsvermerk Vorlagen eingeben"
        Me.cmdOpenBuchungVermerkvorlage.UseVisualStyleBackColor = True
        '
        'chkBuchungvermerkvorlage
        '
        Me.chkBuchungvermerkvorlage.AutoSize = True
        Me.chkBuchungvermerkvorlage.BackColor = System.Drawing.Color.Transparent
        Me.chkBuchungvermerkvorlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBuchungvermerkvorlage.Location = New System.Drawing.Point(3, 240)
        Me.chkBuchungvermerkvorlage.Name = "chkBuchungvermerkvorlage"
        Me.chkBuchungvermerkvorlage.Size = New System.Drawing.Size(351, 20)
        Me.chkBuchungvermerkvorlage.TabIndex = 104
        Me.chkBuchungvermerkvorlage.Text = "Manuelle Erstellung Buchungsvermerkvorlagen"
        Me.chkBuchungvermerkvorlage.UseVisualStyleBackColor = False
        '
        'chkKeineStandardPer_Mas_Buchung
        '
        Me.chkKeineStandardPer_Mas_Buchung.AutoSize = True
        Me.chkKeineStandardPer_Mas_Buchung.BackColor = System.Drawing.Color.Transparent
        Me.chkKeineStandardPer_Mas_Buchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeineStandardPer_Mas_Buchung.Location = New System.Drawing.Point(3, 214)
        Me.chkKeineStandardPer_Mas_Buchung.Name = "chkKeineStandardPer_Mas_Buchung"
        Me.chkKeineStandardPer_Mas_Buchung.Size = New System.Drawing.Size(498, 20)
        Me.chkKeineStandardPer_Mas_Buchung.TabIndex = 103
        Me.chkKeineStandardPer_Mas_Buchung.Text = "Keine Personen/Maschinen standardmässig in Buchung übernehmen"
        Me.chkKeineStandardPer_Mas_Buchung.UseVisualStyleBackColor = False
        '
        'chkPreisabweichung
        '
        Me.chkPreisabweichung.AutoSize = True
        Me.chkPreisabweichung.BackColor = System.Drawing.Color.Transparent
        Me.chkPreisabweichung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreisabweichung.Location = New System.Drawing.Point(3, 188)
        Me.chkPreisabweichung.Name = "chkPreisabweichung"
        Me.chkPreisabweichung.Size = New System.Drawing.Size(403, 20)
        Me.chkPreisabweichung.TabIndex = 101
        Me.chkPreisabweichung.Text = "Wareneinkauf: Kontrolle Preisabweichung deaktivieren"
        Me.chkPreisabweichung.UseVisualStyleBackColor = False
        '
        'cmdMysql
        '
        Me.cmdMysql.Location = New System.Drawing.Point(749, 356)
        Me.cmdMysql.Name = "cmdMysql"
        Me.cmdMysql.Size = New System.Drawing.Size(169, 62)
        Me.cmdMysql.TabIndex = 100
        Me.cmdMysql.Text = "Datentransfer"
        Me.cmdMysql.UseVisualStyleBackColor = True
        Me.cmdMysql.Visible = False
        '
        'cmdConnectionOpen
        '
        Me.cmdConnectionOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnectionOpen.Location = New System.Drawing.Point(749, 311)
        Me.cmdConnectionOpen.Name = "cmdConnectionOpen"
        Me.cmdConnectionOpen.Size = New System.Drawing.Size(169, 40)
        Me.cmdConnectionOpen.TabIndex = 99
        Me.cmdConnectionOpen.Text = "Datenbankverbindung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "öffnen"
        Me.cmdConnectionOpen.UseVisualStyleBackColor = True
        Me.cmdConnectionOpen.Visible = False
        '
        'chkMittelmengenkontrolle
        '
        Me.chkMittelmengenkontrolle.AutoSize = True
        Me.chkMittelmengenkontrolle.BackColor = System.Drawing.Color.Transparent
        Me.chkMittelmengenkontrolle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMittelmengenkontrolle.Location = New System.Drawing.Point(3, 162)
        Me.chkMittelmengenkontrolle.Name = "chkMittelmengenkontrolle"
        Me.chkMittelmengenkontrolle.Size = New System.Drawing.Size(345, 20)
        Me.chkMittelmengenkontrolle.TabIndex = 98
        Me.chkMittelmengenkontrolle.Text = "Mittelmengenkontrolle in Buchung ausschalten"
        Me.chkMittelmengenkontrolle.UseVisualStyleBackColor = False
        '
        'chkKonzentrationsberechnung
        '
        Me.chkKonzentrationsberechnung.AutoSize = True
        Me.chkKonzentrationsberechnung.BackColor = System.Drawing.Color.Transparent
        Me.chkKonzentrationsberechnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKonzentrationsberechnung.Location = New System.Drawing.Point(3, 136)
        Me.chkKonzentrationsberechnung.Name = "chkKonzentrationsberechnung"
        Me.chkKonzentrationsberechnung.Size = New System.Drawing.Size(517, 20)
        Me.chkKonzentrationsberechnung.TabIndex = 97
        Me.chkKonzentrationsberechnung.Text = "Konzentrationsberechnung (Mittel und Wassermenge/Brühe) in Buchung"
        Me.chkKonzentrationsberechnung.UseVisualStyleBackColor = False
        '
        'chkWiesennrsort
        '
        Me.chkWiesennrsort.AutoSize = True
        Me.chkWiesennrsort.BackColor = System.Drawing.Color.Transparent
        Me.chkWiesennrsort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWiesennrsort.Location = New System.Drawing.Point(3, 110)
        Me.chkWiesennrsort.Name = "chkWiesennrsort"
        Me.chkWiesennrsort.Size = New System.Drawing.Size(251, 20)
        Me.chkWiesennrsort.TabIndex = 96
        Me.chkWiesennrsort.Text = "Sortierung nach Wiesencode/Nr."
        Me.chkWiesennrsort.UseVisualStyleBackColor = False
        '
        'tabdelete
        '
        Me.tabdelete.Controls.Add(Me.cmdGetOS)
        Me.tabdelete.Controls.Add(Me.lblWirtschaftsjahr)
        Me.tabdelete.Controls.Add(Me.cboWirtschaftsjahr)
        Me.tabdelete.Controls.Add(Me.cmdSendSql)
        Me.tabdelete.Controls.Add(Me.txtSql)
        Me.tabdelete.Controls.Add(Me.cmdmittelnull)
        Me.tabdelete.Controls.Add(Me.cmdDelete)
        Me.tabdelete.Controls.Add(Me.cmdDelNaehrstoffe)
        Me.tabdelete.Controls.Add(Me.cmdDelWirkstoffe)
        Me.tabdelete.Controls.Add(Me.cmdDelStandardBuchungen)
        Me.tabdelete.Location = New System.Drawing.Point(1, 26)
        Me.tabdelete.Name = "tabdelete"
        Me.tabdelete.Size = New System.Drawing.Size(939, 538)
        Me.tabdelete.TabIndex = 1
        Me.tabdelete.Text = "Löschungen/Datenbank"
        '
        'cmdGetOS
        '
        Me.cmdGetOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetOS.Location = New System.Drawing.Point(3, 286)
        Me.cmdGetOS.Name = "cmdGetOS"
        Me.cmdGetOS.Size = New System.Drawing.Size(146, 43)
        Me.cmdGetOS.TabIndex = 102
        Me.cmdGetOS.Text = "OS Ermitteln"
        Me.cmdGetOS.UseVisualStyleBackColor = True
        '
        'lblWirtschaftsjahr
        '
        Me.lblWirtschaftsjahr.AutoSize = True
        Me.lblWirtschaftsjahr.BackColor = System.Drawing.Color.Transparent
        Me.lblWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirtschaftsjahr.Location = New System.Drawing.Point(166, 217)
        Me.lblWirtschaftsjahr.Name = "lblWirtschaftsjahr"
        Me.lblWirtschaftsjahr.Size = New System.Drawing.Size(130, 20)
        Me.lblWirtschaftsjahr.TabIndex = 101
        Me.lblWirtschaftsjahr.Text = "Wirtschaftsjahr"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(170, 240)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(126, 28)
        Me.cboWirtschaftsjahr.TabIndex = 100
        '
        'cmdSendSql
        '
        Me.cmdSendSql.Location = New System.Drawing.Point(3, 449)
        Me.cmdSendSql.Name = "cmdSendSql"
        Me.cmdSendSql.Size = New System.Drawing.Size(146, 44)
        Me.cmdSendSql.TabIndex = 99
        Me.cmdSendSql.Text = "SQL Befehl abschicken"
        Me.cmdSendSql.UseVisualStyleBackColor = True
        '
        'txtSql
        '
        Me.txtSql.Location = New System.Drawing.Point(3, 499)
        Me.txtSql.Name = "txtSql"
        Me.txtSql.Size = New System.Drawing.Size(926, 22)
        Me.txtSql.TabIndex = 98
        '
        'tabImport
        '
        Me.tabImport.Controls.Add(Me.cmdChangeWNRNeu)
        Me.tabImport.Controls.Add(Me.cmdExportBlog)
        Me.tabImport.Controls.Add(Me.lblWnrNeu)
        Me.tabImport.Controls.Add(Me.cboChangeWnrNew)
        Me.tabImport.Controls.Add(Me.lblWnrAlt)
        Me.tabImport.Controls.Add(Me.cboChangeWnrOld)
        Me.tabImport.Controls.Add(Me.cmdChangeWirtschaftsjahr)
        Me.tabImport.Controls.Add(Me.cmdImportErnteBlueh)
        Me.tabImport.Controls.Add(Me.cmdNormalisieren)
        Me.tabImport.Controls.Add(Me.cmdImportBuchungen)
        Me.tabImport.Controls.Add(Me.cmdImportLF)
        Me.tabImport.Location = New System.Drawing.Point(1, 26)
        Me.tabImport.Name = "tabImport"
        Me.tabImport.Size = New System.Drawing.Size(939, 538)
        Me.tabImport.TabIndex = 2
        Me.tabImport.Text = "Importierungen"
        '
        'cmdChangeWNRNeu
        '
        Me.cmdChangeWNRNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeWNRNeu.Location = New System.Drawing.Point(535, 216)
        Me.cmdChangeWNRNeu.Name = "cmdChangeWNRNeu"
        Me.cmdChangeWNRNeu.Size = New System.Drawing.Size(146, 92)
        Me.cmdChangeWNRNeu.TabIndex = 99
        Me.cmdChangeWNRNeu.Text = "Wirtschaftsjahr in den Buchungen austauschen"
        Me.cmdChangeWNRNeu.UseVisualStyleBackColor = True
        '
        'cmdExportBlog
        '
        Me.cmdExportBlog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportBlog.Location = New System.Drawing.Point(3, 353)
        Me.cmdExportBlog.Name = "cmdExportBlog"
        Me.cmdExportBlog.Size = New System.Drawing.Size(146, 54)
        Me.cmdExportBlog.TabIndex = 98
        Me.cmdExportBlog.Text = "Export Blog"
        Me.cmdExportBlog.UseVisualStyleBackColor = True
        Me.cmdExportBlog.Visible = False
        '
        'lblWnrNeu
        '
        Me.lblWnrNeu.AutoSize = True
        Me.lblWnrNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWnrNeu.Location = New System.Drawing.Point(348, 216)
        Me.lblWnrNeu.Name = "lblWnrNeu"
        Me.lblWnrNeu.Size = New System.Drawing.Size(167, 20)
        Me.lblWnrNeu.TabIndex = 97
        Me.lblWnrNeu.Text = "Wirtschaftsjahr Neu"
        '
        'cboChangeWnrNew
        '
        Me.cboChangeWnrNew.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChangeWnrNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChangeWnrNew.FormattingEnabled = True
        Me.cboChangeWnrNew.Location = New System.Drawing.Point(352, 239)
        Me.cboChangeWnrNew.Name = "cboChangeWnrNew"
        Me.cboChangeWnrNew.Size = New System.Drawing.Size(126, 28)
        Me.cboChangeWnrNew.TabIndex = 96
        '
        'lblWnrAlt
        '
        Me.lblWnrAlt.AutoSize = True
        Me.lblWnrAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWnrAlt.Location = New System.Drawing.Point(163, 216)
        Me.lblWnrAlt.Name = "lblWnrAlt"
        Me.lblWnrAlt.Size = New System.Drawing.Size(157, 20)
        Me.lblWnrAlt.TabIndex = 95
        Me.lblWnrAlt.Text = "Wirtschaftsjahr Alt"
        '
        'cboChangeWnrOld
        '
        Me.cboChangeWnrOld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChangeWnrOld.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChangeWnrOld.FormattingEnabled = True
        Me.cboChangeWnrOld.Location = New System.Drawing.Point(167, 239)
        Me.cboChangeWnrOld.Name = "cboChangeWnrOld"
        Me.cboChangeWnrOld.Size = New System.Drawing.Size(126, 28)
        Me.cboChangeWnrOld.TabIndex = 94
        '
        'cmdChangeWirtschaftsjahr
        '
        Me.cmdChangeWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeWirtschaftsjahr.Location = New System.Drawing.Point(3, 213)
        Me.cmdChangeWirtschaftsjahr.Name = "cmdChangeWirtschaftsjahr"
        Me.cmdChangeWirtschaftsjahr.Size = New System.Drawing.Size(146, 95)
        Me.cmdChangeWirtschaftsjahr.TabIndex = 93
        Me.cmdChangeWirtschaftsjahr.Text = "Wirtschaftsjahr austauschen (Mehrere Jahre im gleichen)"
        Me.cmdChangeWirtschaftsjahr.UseVisualStyleBackColor = True
        '
        'tabGlobalgap
        '
        Me.tabGlobalgap.Controls.Add(Me.cmdDelMittelBuchung)
        Me.tabGlobalgap.Controls.Add(Me.cmdCopyWitterung)
        Me.tabGlobalgap.Controls.Add(Me.cmdDbupdate)
        Me.tabGlobalgap.Controls.Add(Me.cmdDelDeaktivWAB)
        Me.tabGlobalgap.Controls.Add(Me.cmdWiesenabHlMittelCalc)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveGesamtflaecheBrutto)
        Me.tabGlobalgap.Controls.Add(Me.cmdChangeHFlWiesenabBuchung)
        Me.tabGlobalgap.Controls.Add(Me.cmdChangeHlWiesenabBuchung)
        Me.tabGlobalgap.Controls.Add(Me.cmdUpdateFlNull)
        Me.tabGlobalgap.Controls.Add(Me.cmdCopyMitteleinsatzgrund)
        Me.tabGlobalgap.Controls.Add(Me.cmdCopyDateZaehlungen)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveFlAuszaehlung)
        Me.tabGlobalgap.Controls.Add(Me.cmdCopyUmEinsatzgrund)
        Me.tabGlobalgap.Controls.Add(Me.cmdSpeichernVerbandCodePersonen)
        Me.tabGlobalgap.Controls.Add(Me.cmdSpeichernVerbandCodeMaschinen)
        Me.tabGlobalgap.Controls.Add(Me.cmdVerbandcodeInsert)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveGesamtflaeche)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveVCodeBuchung)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveGesamthl)
        Me.tabGlobalgap.Controls.Add(Me.cmdSaveMaschinePerson)
        Me.tabGlobalgap.Controls.Add(Me.cmdEinsatzgrund)
        Me.tabGlobalgap.Controls.Add(Me.cmdSpeichernKonzBuchung)
        Me.tabGlobalgap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGlobalgap.Location = New System.Drawing.Point(1, 26)
        Me.tabGlobalgap.Name = "tabGlobalgap"
        Me.tabGlobalgap.Size = New System.Drawing.Size(939, 538)
        Me.tabGlobalgap.TabIndex = 3
        Me.tabGlobalgap.Text = "Digitales Spritzheft"
        '
        'cmdDelMittelBuchung
        '
        Me.cmdDelMittelBuchung.BackColor = System.Drawing.Color.Red
        Me.cmdDelMittelBuchung.Location = New System.Drawing.Point(558, 380)
        Me.cmdDelMittelBuchung.Name = "cmdDelMittelBuchung"
        Me.cmdDelMittelBuchung.Size = New System.Drawing.Size(179, 105)
        Me.cmdDelMittelBuchung.TabIndex = 113
        Me.cmdDelMittelBuchung.Text = "Deaktivierte Mittel aus Buchung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " löschen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdDelMittelBuchung.UseVisualStyleBackColor = False
        '
        'cmdCopyWitterung
        '
        Me.cmdCopyWitterung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyWitterung.Location = New System.Drawing.Point(188, 306)
        Me.cmdCopyWitterung.Name = "cmdCopyWitterung"
        Me.cmdCopyWitterung.Size = New System.Drawing.Size(179, 43)
        Me.cmdCopyWitterung.TabIndex = 112
        Me.cmdCopyWitterung.Text = "Umkopieren Witterung/Buchung"
        Me.cmdCopyWitterung.UseVisualStyleBackColor = True
        '
        'cmdDbupdate
        '
        Me.cmdDbupdate.BackColor = System.Drawing.Color.Red
        Me.cmdDbupdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDbupdate.Location = New System.Drawing.Point(3, 404)
        Me.cmdDbupdate.Name = "cmdDbupdate"
        Me.cmdDbupdate.Size = New System.Drawing.Size(236, 85)
        Me.cmdDbupdate.TabIndex = 111
        Me.cmdDbupdate.Text = "Update Datenbank"
        Me.cmdDbupdate.UseVisualStyleBackColor = False
        '
        'cmdDelDeaktivWAB
        '
        Me.cmdDelDeaktivWAB.BackColor = System.Drawing.Color.Red
        Me.cmdDelDeaktivWAB.Location = New System.Drawing.Point(558, 12)
        Me.cmdDelDeaktivWAB.Name = "cmdDelDeaktivWAB"
        Me.cmdDelDeaktivWAB.Size = New System.Drawing.Size(179, 105)
        Me.cmdDelDeaktivWAB.TabIndex = 110
        Me.cmdDelDeaktivWAB.Text = "Deaktivierte Wab aus Buchung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " löschen und Calchl/Calc Mittelmenge" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdDelDeaktivWAB.UseVisualStyleBackColor = False
        '
        'cmdWiesenabHlMittelCalc
        '
        Me.cmdWiesenabHlMittelCalc.BackColor = System.Drawing.Color.Red
        Me.cmdWiesenabHlMittelCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWiesenabHlMittelCalc.Location = New System.Drawing.Point(539, 124)
        Me.cmdWiesenabHlMittelCalc.Name = "cmdWiesenabHlMittelCalc"
        Me.cmdWiesenabHlMittelCalc.Size = New System.Drawing.Size(217, 127)
        Me.cmdWiesenabHlMittelCalc.TabIndex = 109
        Me.cmdWiesenabHlMittelCalc.Text = "VORSICHT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Referenzfläche/Hl in Buchung anpassen, CalcGesamthl Buchung und Mittelneuberechnu" & _
            "ng"
        Me.cmdWiesenabHlMittelCalc.UseVisualStyleBackColor = False
        '
        'cmdSaveGesamtflaecheBrutto
        '
        Me.cmdSaveGesamtflaecheBrutto.BackColor = System.Drawing.Color.Red
        Me.cmdSaveGesamtflaecheBrutto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveGesamtflaecheBrutto.Location = New System.Drawing.Point(373, 12)
        Me.cmdSaveGesamtflaecheBrutto.Name = "cmdSaveGesamtflaecheBrutto"
        Me.cmdSaveGesamtflaecheBrutto.Size = New System.Drawing.Size(179, 59)
        Me.cmdSaveGesamtflaecheBrutto.TabIndex = 107
        Me.cmdSaveGesamtflaecheBrutto.Text = "Austauschen Referenzfläche in Buchung"
        Me.cmdSaveGesamtflaecheBrutto.UseVisualStyleBackColor = False
        '
        'cmdChangeHFlWiesenabBuchung
        '
        Me.cmdChangeHFlWiesenabBuchung.BackColor = System.Drawing.Color.Red
        Me.cmdChangeHFlWiesenabBuchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeHFlWiesenabBuchung.Location = New System.Drawing.Point(743, 12)
        Me.cmdChangeHFlWiesenabBuchung.Name = "cmdChangeHFlWiesenabBuchung"
        Me.cmdChangeHFlWiesenabBuchung.Size = New System.Drawing.Size(179, 59)
        Me.cmdChangeHFlWiesenabBuchung.TabIndex = 106
        Me.cmdChangeHFlWiesenabBuchung.Text = "Wiesenab. Herbfl. Buchung korrigieren"
        Me.cmdChangeHFlWiesenabBuchung.UseVisualStyleBackColor = False
        '
        'cmdChangeHlWiesenabBuchung
        '
        Me.cmdChangeHlWiesenabBuchung.BackColor = System.Drawing.Color.Red
        Me.cmdChangeHlWiesenabBuchung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeHlWiesenabBuchung.Location = New System.Drawing.Point(539, 257)
        Me.cmdChangeHlWiesenabBuchung.Name = "cmdChangeHlWiesenabBuchung"
        Me.cmdChangeHlWiesenabBuchung.Size = New System.Drawing.Size(217, 117)
        Me.cmdChangeHlWiesenabBuchung.TabIndex = 104
        Me.cmdChangeHlWiesenabBuchung.Text = "Wiesenab Hl Buchung korrigieren und CalcGesamthl und Neuberechnung Mittelmenge"
        Me.cmdChangeHlWiesenabBuchung.UseVisualStyleBackColor = False
        '
        'cmdUpdateFlNull
        '
        Me.cmdUpdateFlNull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdateFlNull.Location = New System.Drawing.Point(3, 110)
        Me.cmdUpdateFlNull.Name = "cmdUpdateFlNull"
        Me.cmdUpdateFlNull.Size = New System.Drawing.Size(179, 43)
        Me.cmdUpdateFlNull.TabIndex = 103
        Me.cmdUpdateFlNull.Text = "Updaten Fläche Buchungen bei 0 m²"
        Me.cmdUpdateFlNull.UseVisualStyleBackColor = True
        '
        'cmdCopyMitteleinsatzgrund
        '
        Me.cmdCopyMitteleinsatzgrund.Location = New System.Drawing.Point(188, 208)
        Me.cmdCopyMitteleinsatzgrund.Name = "cmdCopyMitteleinsatzgrund"
        Me.cmdCopyMitteleinsatzgrund.Size = New System.Drawing.Size(179, 43)
        Me.cmdCopyMitteleinsatzgrund.TabIndex = 96
        Me.cmdCopyMitteleinsatzgrund.Text = "Mitteleinsatzgrund umkopieren"
        Me.cmdCopyMitteleinsatzgrund.UseVisualStyleBackColor = True
        '
        'cmdCopyDateZaehlungen
        '
        Me.cmdCopyDateZaehlungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyDateZaehlungen.Location = New System.Drawing.Point(3, 306)
        Me.cmdCopyDateZaehlungen.Name = "cmdCopyDateZaehlungen"
        Me.cmdCopyDateZaehlungen.Size = New System.Drawing.Size(179, 43)
        Me.cmdCopyDateZaehlungen.TabIndex = 94
        Me.cmdCopyDateZaehlungen.Text = "Umkopieren Datum Zählungen"
        Me.cmdCopyDateZaehlungen.UseVisualStyleBackColor = True
        '
        'cmdSaveFlAuszaehlung
        '
        Me.cmdSaveFlAuszaehlung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveFlAuszaehlung.Location = New System.Drawing.Point(3, 257)
        Me.cmdSaveFlAuszaehlung.Name = "cmdSaveFlAuszaehlung"
        Me.cmdSaveFlAuszaehlung.Size = New System.Drawing.Size(179, 43)
        Me.cmdSaveFlAuszaehlung.TabIndex = 93
        Me.cmdSaveFlAuszaehlung.Text = "Speichern Gesamtfläche Auszähl."
        Me.cmdSaveFlAuszaehlung.UseVisualStyleBackColor = True
        '
        'cmdCopyUmEinsatzgrund
        '
        Me.cmdCopyUmEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyUmEinsatzgrund.Location = New System.Drawing.Point(188, 257)
        Me.cmdCopyUmEinsatzgrund.Name = "cmdCopyUmEinsatzgrund"
        Me.cmdCopyUmEinsatzgrund.Size = New System.Drawing.Size(179, 43)
        Me.cmdCopyUmEinsatzgrund.TabIndex = 92
        Me.cmdCopyUmEinsatzgrund.Text = "Umkopieren Buchungm.-Einsatz."
        Me.cmdCopyUmEinsatzgrund.UseVisualStyleBackColor = True
        '
        'frmEinstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 566)
        Me.Controls.Add(Me.docMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEinstellungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Einstellungen"
        Me.grpBuchungsart.ResumeLayout(False)
        Me.grpBuchungsart.PerformLayout()
        Me.grpMittelakt.ResumeLayout(False)
        Me.grpMittelakt.PerformLayout()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMain.ResumeLayout(False)
        Me.tabEinstellungen.ResumeLayout(False)
        Me.tabEinstellungen.PerformLayout()
        CType(Me.grdBienenZonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabdelete.ResumeLayout(False)
        Me.tabdelete.PerformLayout()
        Me.tabImport.ResumeLayout(False)
        Me.tabImport.PerformLayout()
        Me.tabGlobalgap.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
