<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQualifikationsnachweis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If DalnerioMod.fForms.Contains("frmqualifikationsnachweis") Then DalnerioMod.fForms.Remove("frmqualifikationsnachweis")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQualifikationsnachweis))
        Me.lblResults = New System.Windows.Forms.Label
        Me.cboPerson = New System.Windows.Forms.ComboBox
        Me.dtDatum = New System.Windows.Forms.DateTimePicker
        Me.cmdDesign = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdPreview = New System.Windows.Forms.Button
        Me.txtLandwirtschaftsschule = New System.Windows.Forms.TextBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.lblPerson = New System.Windows.Forms.Label
        Me.cmdNeueMassnahme = New System.Windows.Forms.Button
        Me.cmdDelMassnahme = New System.Windows.Forms.Button
        Me.cmdSaveMassnahme = New System.Windows.Forms.Button
        Me.cboFilterPersonen = New System.Windows.Forms.ComboBox
        Me.lblWeiterbildungsnachweis = New System.Windows.Forms.Label
        Me.cmdAddMassnahmen = New System.Windows.Forms.Button
        Me.lblCode = New System.Windows.Forms.Label
        Me.grdweiterbildung = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblFilterPersonen = New System.Windows.Forms.Label
        Me.panMain = New System.Windows.Forms.Panel
        Me.rchVermerk = New System.Windows.Forms.RichTextBox
        Me.chkErsteHilfe = New System.Windows.Forms.CheckBox
        Me.chkArbeitssicherheitskurs = New System.Windows.Forms.CheckBox
        Me.chkGiftpass = New System.Windows.Forms.CheckBox
        Me.chkMitgliedschaft = New System.Windows.Forms.CheckBox
        Me.chkAbschlusszeugnis = New System.Windows.Forms.CheckBox
        Me.txtBerater = New System.Windows.Forms.TextBox
        Me.lblBerater = New System.Windows.Forms.Label
        Me.txtBeratungsorganisation = New System.Windows.Forms.TextBox
        Me.txtSonstiges = New System.Windows.Forms.TextBox
        Me.txtStudium = New System.Windows.Forms.TextBox
        Me.lblDatum = New System.Windows.Forms.Label
        Me.LL = New evrilix.ListLabel13.ListLabel
        Me.cboBetrieb = New System.Windows.Forms.ComboBox
        Me.lblBetriebsauswahl = New System.Windows.Forms.Label
        Me.cmdDesignWeiter = New System.Windows.Forms.Button
        Me.chkLandwirtschaftsschule = New System.Windows.Forms.CheckBox
        Me.chkStudium = New System.Windows.Forms.CheckBox
        Me.chkSonstiges = New System.Windows.Forms.CheckBox
        Me.chkBeratungsorganisation = New System.Windows.Forms.CheckBox
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdweiterbildung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(117, 192)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(83, 16)
        Me.lblResults.TabIndex = 249
        Me.lblResults.Text = "Auflistung :"
        '
        'cboPerson
        '
        Me.cboPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPerson.FormattingEnabled = True
        Me.cboPerson.Location = New System.Drawing.Point(11, 69)
        Me.cboPerson.Name = "cboPerson"
        Me.cboPerson.Size = New System.Drawing.Size(242, 23)
        Me.cboPerson.TabIndex = 2
        '
        'dtDatum
        '
        Me.dtDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDatum.Location = New System.Drawing.Point(11, 25)
        Me.dtDatum.Name = "dtDatum"
        Me.dtDatum.Size = New System.Drawing.Size(116, 22)
        Me.dtDatum.TabIndex = 1
        '
        'cmdDesign
        '
        Me.cmdDesign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(6, 0)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(85, 29)
        Me.cmdDesign.TabIndex = 243
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(182, 152)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(86, 37)
        Me.cmdPrint.TabIndex = 242
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(40, 152)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(86, 37)
        Me.cmdPreview.TabIndex = 241
        Me.cmdPreview.Text = "Vorschau"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'txtLandwirtschaftsschule
        '
        Me.txtLandwirtschaftsschule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLandwirtschaftsschule.Location = New System.Drawing.Point(11, 114)
        Me.txtLandwirtschaftsschule.Name = "txtLandwirtschaftsschule"
        Me.txtLandwirtschaftsschule.Size = New System.Drawing.Size(604, 21)
        Me.txtLandwirtschaftsschule.TabIndex = 5
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.Color.Navy
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.Location = New System.Drawing.Point(132, 152)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(44, 36)
        Me.cmdFind.TabIndex = 240
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(879, 0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(57, 48)
        Me.cmdExit.TabIndex = 244
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(6, 211)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 2
        Me.grdResults.Rows.DefaultSize = 19
        Me.grdResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(303, 408)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        Me.grdResults.TabIndex = 239
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(215, 4)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 250
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'lblPerson
        '
        Me.lblPerson.AutoSize = True
        Me.lblPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerson.Location = New System.Drawing.Point(8, 51)
        Me.lblPerson.Name = "lblPerson"
        Me.lblPerson.Size = New System.Drawing.Size(54, 16)
        Me.lblPerson.TabIndex = 193
        Me.lblPerson.Text = "Person:"
        '
        'cmdNeueMassnahme
        '
        Me.cmdNeueMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNeueMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdNeueMassnahme.Image = CType(resources.GetObject("cmdNeueMassnahme.Image"), System.Drawing.Image)
        Me.cmdNeueMassnahme.Location = New System.Drawing.Point(457, 0)
        Me.cmdNeueMassnahme.Name = "cmdNeueMassnahme"
        Me.cmdNeueMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdNeueMassnahme.TabIndex = 247
        Me.cmdNeueMassnahme.Text = "Neuer Eintrag"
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
        Me.cmdDelMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdDelMassnahme.TabIndex = 246
        Me.cmdDelMassnahme.Text = "Eintrag löschen"
        Me.cmdDelMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelMassnahme.UseVisualStyleBackColor = True
        '
        'cmdSaveMassnahme
        '
        Me.cmdSaveMassnahme.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveMassnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveMassnahme.ForeColor = System.Drawing.Color.Navy
        Me.cmdSaveMassnahme.Image = CType(resources.GetObject("cmdSaveMassnahme.Image"), System.Drawing.Image)
        Me.cmdSaveMassnahme.Location = New System.Drawing.Point(668, 0)
        Me.cmdSaveMassnahme.Name = "cmdSaveMassnahme"
        Me.cmdSaveMassnahme.Size = New System.Drawing.Size(205, 48)
        Me.cmdSaveMassnahme.TabIndex = 245
        Me.cmdSaveMassnahme.Text = "Eintrag speichern"
        Me.cmdSaveMassnahme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveMassnahme.UseVisualStyleBackColor = True
        '
        'cboFilterPersonen
        '
        Me.cboFilterPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterPersonen.FormattingEnabled = True
        Me.cboFilterPersonen.Location = New System.Drawing.Point(40, 123)
        Me.cboFilterPersonen.Name = "cboFilterPersonen"
        Me.cboFilterPersonen.Size = New System.Drawing.Size(228, 23)
        Me.cboFilterPersonen.TabIndex = 252
        '
        'lblWeiterbildungsnachweis
        '
        Me.lblWeiterbildungsnachweis.AutoSize = True
        Me.lblWeiterbildungsnachweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeiterbildungsnachweis.Location = New System.Drawing.Point(3, 424)
        Me.lblWeiterbildungsnachweis.Name = "lblWeiterbildungsnachweis"
        Me.lblWeiterbildungsnachweis.Size = New System.Drawing.Size(180, 16)
        Me.lblWeiterbildungsnachweis.TabIndex = 197
        Me.lblWeiterbildungsnachweis.Text = "Weiterbildungsnachweis:"
        '
        'cmdAddMassnahmen
        '
        Me.cmdAddMassnahmen.Image = CType(resources.GetObject("cmdAddMassnahmen.Image"), System.Drawing.Image)
        Me.cmdAddMassnahmen.Location = New System.Drawing.Point(529, 419)
        Me.cmdAddMassnahmen.Name = "cmdAddMassnahmen"
        Me.cmdAddMassnahmen.Size = New System.Drawing.Size(87, 25)
        Me.cmdAddMassnahmen.TabIndex = 195
        Me.cmdAddMassnahmen.UseVisualStyleBackColor = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(131, 5)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(31, 13)
        Me.lblCode.TabIndex = 248
        Me.lblCode.Text = "code"
        Me.lblCode.Visible = False
        '
        'grdweiterbildung
        '
        Me.grdweiterbildung.ColumnInfo = resources.GetString("grdweiterbildung.ColumnInfo")
        Me.grdweiterbildung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdweiterbildung.Location = New System.Drawing.Point(3, 443)
        Me.grdweiterbildung.Name = "grdweiterbildung"
        Me.grdweiterbildung.Rows.Count = 2
        Me.grdweiterbildung.Rows.DefaultSize = 18
        Me.grdweiterbildung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdweiterbildung.Size = New System.Drawing.Size(613, 123)
        Me.grdweiterbildung.StyleInfo = resources.GetString("grdweiterbildung.StyleInfo")
        Me.grdweiterbildung.TabIndex = 13
        '
        'lblFilterPersonen
        '
        Me.lblFilterPersonen.AutoSize = True
        Me.lblFilterPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterPersonen.Location = New System.Drawing.Point(106, 104)
        Me.lblFilterPersonen.Name = "lblFilterPersonen"
        Me.lblFilterPersonen.Size = New System.Drawing.Size(117, 16)
        Me.lblFilterPersonen.TabIndex = 251
        Me.lblFilterPersonen.Text = "Filter Personen:"
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.chkBeratungsorganisation)
        Me.panMain.Controls.Add(Me.txtSonstiges)
        Me.panMain.Controls.Add(Me.chkSonstiges)
        Me.panMain.Controls.Add(Me.txtStudium)
        Me.panMain.Controls.Add(Me.chkStudium)
        Me.panMain.Controls.Add(Me.txtLandwirtschaftsschule)
        Me.panMain.Controls.Add(Me.chkLandwirtschaftsschule)
        Me.panMain.Controls.Add(Me.rchVermerk)
        Me.panMain.Controls.Add(Me.chkErsteHilfe)
        Me.panMain.Controls.Add(Me.chkArbeitssicherheitskurs)
        Me.panMain.Controls.Add(Me.chkGiftpass)
        Me.panMain.Controls.Add(Me.chkMitgliedschaft)
        Me.panMain.Controls.Add(Me.chkAbschlusszeugnis)
        Me.panMain.Controls.Add(Me.txtBerater)
        Me.panMain.Controls.Add(Me.lblBerater)
        Me.panMain.Controls.Add(Me.txtBeratungsorganisation)
        Me.panMain.Controls.Add(Me.grdweiterbildung)
        Me.panMain.Controls.Add(Me.cmdAddMassnahmen)
        Me.panMain.Controls.Add(Me.lblWeiterbildungsnachweis)
        Me.panMain.Controls.Add(Me.cboPerson)
        Me.panMain.Controls.Add(Me.lblDatum)
        Me.panMain.Controls.Add(Me.dtDatum)
        Me.panMain.Controls.Add(Me.lblPerson)
        Me.panMain.Location = New System.Drawing.Point(315, 54)
        Me.panMain.MinimumSize = New System.Drawing.Size(600, 460)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(620, 568)
        Me.panMain.TabIndex = 253
        '
        'rchVermerk
        '
        Me.rchVermerk.Location = New System.Drawing.Point(11, 354)
        Me.rchVermerk.Name = "rchVermerk"
        Me.rchVermerk.Size = New System.Drawing.Size(604, 62)
        Me.rchVermerk.TabIndex = 240
        Me.rchVermerk.Text = ""
        '
        'chkErsteHilfe
        '
        Me.chkErsteHilfe.AutoSize = True
        Me.chkErsteHilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkErsteHilfe.Location = New System.Drawing.Point(11, 331)
        Me.chkErsteHilfe.Name = "chkErsteHilfe"
        Me.chkErsteHilfe.Size = New System.Drawing.Size(271, 20)
        Me.chkErsteHilfe.TabIndex = 12
        Me.chkErsteHilfe.Text = "Kopie Teilnahmebestätigung 1. Hilfe Kurs"
        Me.chkErsteHilfe.UseVisualStyleBackColor = True
        '
        'chkArbeitssicherheitskurs
        '
        Me.chkArbeitssicherheitskurs.AutoSize = True
        Me.chkArbeitssicherheitskurs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArbeitssicherheitskurs.Location = New System.Drawing.Point(11, 305)
        Me.chkArbeitssicherheitskurs.Name = "chkArbeitssicherheitskurs"
        Me.chkArbeitssicherheitskurs.Size = New System.Drawing.Size(333, 20)
        Me.chkArbeitssicherheitskurs.TabIndex = 11
        Me.chkArbeitssicherheitskurs.Text = "Kopie Teilnahmebestätigung Arbeitssicherheitskurs"
        Me.chkArbeitssicherheitskurs.UseVisualStyleBackColor = True
        '
        'chkGiftpass
        '
        Me.chkGiftpass.AutoSize = True
        Me.chkGiftpass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGiftpass.Location = New System.Drawing.Point(11, 279)
        Me.chkGiftpass.Name = "chkGiftpass"
        Me.chkGiftpass.Size = New System.Drawing.Size(464, 20)
        Me.chkGiftpass.TabIndex = 10
        Me.chkGiftpass.Text = "Kopie Befähigungsnachweis zum Bezug vo Pflanzenschutzmittel (Giftpass)"
        Me.chkGiftpass.UseVisualStyleBackColor = True
        '
        'chkMitgliedschaft
        '
        Me.chkMitgliedschaft.AutoSize = True
        Me.chkMitgliedschaft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMitgliedschaft.Location = New System.Drawing.Point(11, 253)
        Me.chkMitgliedschaft.Name = "chkMitgliedschaft"
        Me.chkMitgliedschaft.Size = New System.Drawing.Size(331, 20)
        Me.chkMitgliedschaft.TabIndex = 9
        Me.chkMitgliedschaft.Text = "Kopie Mitgliedschaftsnachweis Beraterorganisation"
        Me.chkMitgliedschaft.UseVisualStyleBackColor = True
        '
        'chkAbschlusszeugnis
        '
        Me.chkAbschlusszeugnis.AutoSize = True
        Me.chkAbschlusszeugnis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAbschlusszeugnis.Location = New System.Drawing.Point(11, 227)
        Me.chkAbschlusszeugnis.Name = "chkAbschlusszeugnis"
        Me.chkAbschlusszeugnis.Size = New System.Drawing.Size(320, 20)
        Me.chkAbschlusszeugnis.TabIndex = 8
        Me.chkAbschlusszeugnis.Text = "Kopie Abschlußzeugnis/Teilnahmebestätigungen"
        Me.chkAbschlusszeugnis.UseVisualStyleBackColor = True
        '
        'txtBerater
        '
        Me.txtBerater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBerater.Location = New System.Drawing.Point(287, 69)
        Me.txtBerater.Name = "txtBerater"
        Me.txtBerater.Size = New System.Drawing.Size(328, 21)
        Me.txtBerater.TabIndex = 4
        '
        'lblBerater
        '
        Me.lblBerater.AutoSize = True
        Me.lblBerater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBerater.Location = New System.Drawing.Point(284, 50)
        Me.lblBerater.Name = "lblBerater"
        Me.lblBerater.Size = New System.Drawing.Size(55, 16)
        Me.lblBerater.TabIndex = 239
        Me.lblBerater.Text = "Berater:"
        '
        'txtBeratungsorganisation
        '
        Me.txtBeratungsorganisation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeratungsorganisation.Location = New System.Drawing.Point(287, 26)
        Me.txtBeratungsorganisation.Name = "txtBeratungsorganisation"
        Me.txtBeratungsorganisation.Size = New System.Drawing.Size(328, 21)
        Me.txtBeratungsorganisation.TabIndex = 2
        '
        'txtSonstiges
        '
        Me.txtSonstiges.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSonstiges.Location = New System.Drawing.Point(11, 200)
        Me.txtSonstiges.Name = "txtSonstiges"
        Me.txtSonstiges.Size = New System.Drawing.Size(604, 21)
        Me.txtSonstiges.TabIndex = 7
        '
        'txtStudium
        '
        Me.txtStudium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStudium.Location = New System.Drawing.Point(11, 157)
        Me.txtStudium.Name = "txtStudium"
        Me.txtStudium.Size = New System.Drawing.Size(604, 21)
        Me.txtStudium.TabIndex = 6
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(8, 7)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(50, 16)
        Me.lblDatum.TabIndex = 188
        Me.lblDatum.Text = "Datum:"
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = evrilix.ListLabel13.LlUnits.Millimeter_1_100
        '
        'cboBetrieb
        '
        Me.cboBetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetrieb.FormattingEnabled = True
        Me.cboBetrieb.Location = New System.Drawing.Point(40, 77)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(228, 24)
        Me.cboBetrieb.TabIndex = 254
        '
        'lblBetriebsauswahl
        '
        Me.lblBetriebsauswahl.AutoSize = True
        Me.lblBetriebsauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebsauswahl.Location = New System.Drawing.Point(97, 58)
        Me.lblBetriebsauswahl.Name = "lblBetriebsauswahl"
        Me.lblBetriebsauswahl.Size = New System.Drawing.Size(126, 16)
        Me.lblBetriebsauswahl.TabIndex = 255
        Me.lblBetriebsauswahl.Text = "Betriebsauswahl:"
        '
        'cmdDesignWeiter
        '
        Me.cmdDesignWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDesignWeiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesignWeiter.Location = New System.Drawing.Point(6, 35)
        Me.cmdDesignWeiter.Name = "cmdDesignWeiter"
        Me.cmdDesignWeiter.Size = New System.Drawing.Size(85, 29)
        Me.cmdDesignWeiter.TabIndex = 256
        Me.cmdDesignWeiter.Text = "DesignW"
        Me.cmdDesignWeiter.UseVisualStyleBackColor = True
        Me.cmdDesignWeiter.Visible = False
        '
        'chkLandwirtschaftsschule
        '
        Me.chkLandwirtschaftsschule.AutoSize = True
        Me.chkLandwirtschaftsschule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLandwirtschaftsschule.Location = New System.Drawing.Point(11, 96)
        Me.chkLandwirtschaftsschule.Name = "chkLandwirtschaftsschule"
        Me.chkLandwirtschaftsschule.Size = New System.Drawing.Size(294, 20)
        Me.chkLandwirtschaftsschule.TabIndex = 241
        Me.chkLandwirtschaftsschule.Text = "Abschluß der Landwirtschaftsschule bzw. OfL:"
        Me.chkLandwirtschaftsschule.UseVisualStyleBackColor = True
        '
        'chkStudium
        '
        Me.chkStudium.AutoSize = True
        Me.chkStudium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStudium.Location = New System.Drawing.Point(12, 137)
        Me.chkStudium.Name = "chkStudium"
        Me.chkStudium.Size = New System.Drawing.Size(241, 20)
        Me.chkStudium.TabIndex = 242
        Me.chkStudium.Text = "Abschluß Studium für Landwirtschaft:"
        Me.chkStudium.UseVisualStyleBackColor = True
        '
        'chkSonstiges
        '
        Me.chkSonstiges.AutoSize = True
        Me.chkSonstiges.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSonstiges.Location = New System.Drawing.Point(12, 182)
        Me.chkSonstiges.Name = "chkSonstiges"
        Me.chkSonstiges.Size = New System.Drawing.Size(90, 20)
        Me.chkSonstiges.TabIndex = 243
        Me.chkSonstiges.Text = "Sonstiges;"
        Me.chkSonstiges.UseVisualStyleBackColor = True
        '
        'chkBeratungsorganisation
        '
        Me.chkBeratungsorganisation.AutoSize = True
        Me.chkBeratungsorganisation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBeratungsorganisation.Location = New System.Drawing.Point(287, 3)
        Me.chkBeratungsorganisation.Name = "chkBeratungsorganisation"
        Me.chkBeratungsorganisation.Size = New System.Drawing.Size(233, 20)
        Me.chkBeratungsorganisation.TabIndex = 244
        Me.chkBeratungsorganisation.Text = "zuständige Beratungsorganisation:"
        Me.chkBeratungsorganisation.UseVisualStyleBackColor = True
        '
        'frmQualifikationsnachweis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.cmdDesignWeiter)
        Me.Controls.Add(Me.cboBetrieb)
        Me.Controls.Add(Me.lblBetriebsauswahl)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdNeueMassnahme)
        Me.Controls.Add(Me.cmdDelMassnahme)
        Me.Controls.Add(Me.cmdSaveMassnahme)
        Me.Controls.Add(Me.cboFilterPersonen)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblFilterPersonen)
        Me.Controls.Add(Me.panMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQualifikationsnachweis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Qualifikationsnachweis"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdweiterbildung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents cboPerson As System.Windows.Forms.ComboBox
    Friend WithEvents dtDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents txtLandwirtschaftsschule As System.Windows.Forms.TextBox
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents lblPerson As System.Windows.Forms.Label
    Friend WithEvents cmdNeueMassnahme As System.Windows.Forms.Button
    Friend WithEvents cmdDelMassnahme As System.Windows.Forms.Button
    Friend WithEvents cmdSaveMassnahme As System.Windows.Forms.Button
    Friend WithEvents cboFilterPersonen As System.Windows.Forms.ComboBox
    Friend WithEvents lblWeiterbildungsnachweis As System.Windows.Forms.Label
    Friend WithEvents cmdAddMassnahmen As System.Windows.Forms.Button
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents grdweiterbildung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblFilterPersonen As System.Windows.Forms.Label
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents txtStudium As System.Windows.Forms.TextBox
    Friend WithEvents txtSonstiges As System.Windows.Forms.TextBox
    Friend WithEvents txtBerater As System.Windows.Forms.TextBox
    Friend WithEvents lblBerater As System.Windows.Forms.Label
    Friend WithEvents txtBeratungsorganisation As System.Windows.Forms.TextBox
    Friend WithEvents chkErsteHilfe As System.Windows.Forms.CheckBox
    Friend WithEvents chkArbeitssicherheitskurs As System.Windows.Forms.CheckBox
    Friend WithEvents chkGiftpass As System.Windows.Forms.CheckBox
    Friend WithEvents chkMitgliedschaft As System.Windows.Forms.CheckBox
    Friend WithEvents chkAbschlusszeugnis As System.Windows.Forms.CheckBox
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebsauswahl As System.Windows.Forms.Label
    Friend WithEvents rchVermerk As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdDesignWeiter As System.Windows.Forms.Button
    Friend WithEvents chkLandwirtschaftsschule As System.Windows.Forms.CheckBox
    Friend WithEvents chkSonstiges As System.Windows.Forms.CheckBox
    Friend WithEvents chkStudium As System.Windows.Forms.CheckBox
    Friend WithEvents chkBeratungsorganisation As System.Windows.Forms.CheckBox
End Class
