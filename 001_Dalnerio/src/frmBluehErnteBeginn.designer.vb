<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBluehErnteBeginn
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmBluehErntebeginn") Then fForms.Remove("frmBluehErntebeginn")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBluehErnteBeginn))
        Me.grdBluehErnte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conErnteschaetzung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AufteilungErntemengeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BerechnungEffektiveErntemengeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnzeigenNeuanlagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EintragenBlühbeginnLandesamtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EintragenBlühendeLandesamtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BetriebsfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcboBetriebsfilter = New System.Windows.Forms.ToolStripComboBox()
        Me.SortenfiterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcboSortenfilter = New System.Windows.Forms.ToolStripComboBox()
        Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.LL = New evrilix.ListLabel13.ListLabel()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdAuswahl = New System.Windows.Forms.Button()
        Me.cmdDeleteErnte = New System.Windows.Forms.Button()
        Me.cmdDeleteBlueh = New System.Windows.Forms.Button()
        Me.txtErntebeginn = New System.Windows.Forms.TextBox()
        Me.cmdSetErnte = New System.Windows.Forms.Button()
        Me.cmdSetBlueh = New System.Windows.Forms.Button()
        Me.txtBlueh = New System.Windows.Forms.TextBox()
        Me.cmdDeleteAll = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.cbobetrieb = New System.Windows.Forms.ComboBox()
        Me.lblSchaetzung = New System.Windows.Forms.Label()
        Me.cmdDelMarkWiesen = New System.Windows.Forms.Button()
        Me.cmdDeleteSchaetzung = New System.Windows.Forms.Button()
        Me.Information_ernteschaetzung = New System.Windows.Forms.Label()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdDeleteschaetzungeff = New System.Windows.Forms.Button()
        Me.lblGFlaeche = New System.Windows.Forms.Label()
        Me.cmdMarkDelete = New System.Windows.Forms.Button()
        Me.cmdAufteilungErnte = New System.Windows.Forms.Button()
        Me.cmdDeleteBluehende = New System.Windows.Forms.Button()
        Me.cmdSetBluehEnde = New System.Windows.Forms.Button()
        Me.txtbluehende = New System.Windows.Forms.TextBox()
        Me.cmdAllesanzeigen = New System.Windows.Forms.Button()
        Me.cboKulturen = New System.Windows.Forms.ComboBox()
        Me.lblKulturen = New System.Windows.Forms.Label()
        Me.lblBetriebe = New System.Windows.Forms.Label()
        Me.tcboWiesenfilter = New System.Windows.Forms.ToolStripComboBox()
        Me.WiesenFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdBluehErnte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conErnteschaetzung.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdBluehErnte
        '
        Me.grdBluehErnte.ColumnInfo = resources.GetString("grdBluehErnte.ColumnInfo")
        Me.grdBluehErnte.ContextMenuStrip = Me.conErnteschaetzung
        Me.grdBluehErnte.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdBluehErnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBluehErnte.Location = New System.Drawing.Point(12, 89)
        Me.grdBluehErnte.Name = "grdBluehErnte"
        Me.grdBluehErnte.Rows.Count = 1
        Me.grdBluehErnte.Rows.DefaultSize = 19
        Me.grdBluehErnte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdBluehErnte.Size = New System.Drawing.Size(793, 370)
        Me.grdBluehErnte.StyleInfo = resources.GetString("grdBluehErnte.StyleInfo")
        Me.grdBluehErnte.TabIndex = 0
        '
        'conErnteschaetzung
        '
        Me.conErnteschaetzung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AufteilungErntemengeToolStripMenuItem, Me.BerechnungEffektiveErntemengeToolStripMenuItem, Me.AnzeigenNeuanlagenToolStripMenuItem, Me.EintragenBlühbeginnLandesamtToolStripMenuItem, Me.EintragenBlühendeLandesamtToolStripMenuItem, Me.BetriebsfToolStripMenuItem, Me.tcboBetriebsfilter, Me.SortenfiterToolStripMenuItem, Me.tcboSortenfilter, Me.WiesenFilterToolStripMenuItem, Me.tcboWiesenfilter, Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem})
        Me.conErnteschaetzung.Name = "conErnteschaetzung"
        Me.conErnteschaetzung.Size = New System.Drawing.Size(433, 305)
        '
        'AufteilungErntemengeToolStripMenuItem
        '
        Me.AufteilungErntemengeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AufteilungErntemengeToolStripMenuItem.Name = "AufteilungErntemengeToolStripMenuItem"
        Me.AufteilungErntemengeToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.AufteilungErntemengeToolStripMenuItem.Text = "Aufteilung Erntemenge"
        '
        'BerechnungEffektiveErntemengeToolStripMenuItem
        '
        Me.BerechnungEffektiveErntemengeToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BerechnungEffektiveErntemengeToolStripMenuItem.Name = "BerechnungEffektiveErntemengeToolStripMenuItem"
        Me.BerechnungEffektiveErntemengeToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.BerechnungEffektiveErntemengeToolStripMenuItem.Text = "Berechnung Effektive Erntemenge"
        '
        'AnzeigenNeuanlagenToolStripMenuItem
        '
        Me.AnzeigenNeuanlagenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnzeigenNeuanlagenToolStripMenuItem.Name = "AnzeigenNeuanlagenToolStripMenuItem"
        Me.AnzeigenNeuanlagenToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.AnzeigenNeuanlagenToolStripMenuItem.Text = "Anzeigen Neuanlagen"
        '
        'EintragenBlühbeginnLandesamtToolStripMenuItem
        '
        Me.EintragenBlühbeginnLandesamtToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EintragenBlühbeginnLandesamtToolStripMenuItem.Name = "EintragenBlühbeginnLandesamtToolStripMenuItem"
        Me.EintragenBlühbeginnLandesamtToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.EintragenBlühbeginnLandesamtToolStripMenuItem.Text = "Eintragen Blühbeginn Landesamt"
        '
        'EintragenBlühendeLandesamtToolStripMenuItem
        '
        Me.EintragenBlühendeLandesamtToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EintragenBlühendeLandesamtToolStripMenuItem.Name = "EintragenBlühendeLandesamtToolStripMenuItem"
        Me.EintragenBlühendeLandesamtToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.EintragenBlühendeLandesamtToolStripMenuItem.Text = "Eintragen Blühende Landesamt"
        '
        'BetriebsfToolStripMenuItem
        '
        Me.BetriebsfToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BetriebsfToolStripMenuItem.Name = "BetriebsfToolStripMenuItem"
        Me.BetriebsfToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.BetriebsfToolStripMenuItem.Text = "Betriebsfilter"
        '
        'tcboBetriebsfilter
        '
        Me.tcboBetriebsfilter.Name = "tcboBetriebsfilter"
        Me.tcboBetriebsfilter.Size = New System.Drawing.Size(220, 23)
        '
        'SortenfiterToolStripMenuItem
        '
        Me.SortenfiterToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SortenfiterToolStripMenuItem.Name = "SortenfiterToolStripMenuItem"
        Me.SortenfiterToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.SortenfiterToolStripMenuItem.Text = "Sortenfilter"
        '
        'tcboSortenfilter
        '
        Me.tcboSortenfilter.Name = "tcboSortenfilter"
        Me.tcboSortenfilter.Size = New System.Drawing.Size(220, 23)
        '
        'FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem
        '
        Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.Name = "FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem"
        Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.Text = "Fehlende Wiesenabschnitte aus Stammdaten eintragen"
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(185, 72)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 121
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(811, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(131, 39)
        Me.cmdExit.TabIndex = 120
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Image = CType(resources.GetObject("cmdAddRow.Image"), System.Drawing.Image)
        Me.cmdAddRow.Location = New System.Drawing.Point(810, 41)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(132, 39)
        Me.cmdAddRow.TabIndex = 119
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreview.Location = New System.Drawing.Point(810, 80)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(132, 38)
        Me.cmdPreview.TabIndex = 122
        Me.cmdPreview.Text = "Vorschau/Drucken"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'LL
        '
        Me.LL.DebugLogFilePath = "C:\Dokumente und Einstellungen\User\Anwendungsdaten\EVRILIX.LOG"
        Me.LL.PreviewControl = Nothing
        Me.LL.Unit = CType(5, evrilix.ListLabel13.LlUnits)
        '
        'cmdDesign
        '
        Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesign.Location = New System.Drawing.Point(216, 65)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(28, 22)
        Me.cmdDesign.TabIndex = 123
        Me.cmdDesign.Text = "Design"
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuswahl.Location = New System.Drawing.Point(811, 211)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(131, 39)
        Me.cmdAuswahl.TabIndex = 125
        Me.cmdAuswahl.Text = "Auswahl Wiesenabschn."
        Me.cmdAuswahl.UseVisualStyleBackColor = True
        '
        'cmdDeleteErnte
        '
        Me.cmdDeleteErnte.Location = New System.Drawing.Point(468, 65)
        Me.cmdDeleteErnte.Name = "cmdDeleteErnte"
        Me.cmdDeleteErnte.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteErnte.TabIndex = 126
        Me.cmdDeleteErnte.Text = "Löschen"
        Me.cmdDeleteErnte.UseVisualStyleBackColor = True
        '
        'cmdDeleteBlueh
        '
        Me.cmdDeleteBlueh.Location = New System.Drawing.Point(273, 65)
        Me.cmdDeleteBlueh.Name = "cmdDeleteBlueh"
        Me.cmdDeleteBlueh.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteBlueh.TabIndex = 127
        Me.cmdDeleteBlueh.Text = "Löschen"
        Me.cmdDeleteBlueh.UseVisualStyleBackColor = True
        '
        'txtErntebeginn
        '
        Me.txtErntebeginn.Location = New System.Drawing.Point(812, 382)
        Me.txtErntebeginn.Name = "txtErntebeginn"
        Me.txtErntebeginn.Size = New System.Drawing.Size(131, 20)
        Me.txtErntebeginn.TabIndex = 128
        '
        'cmdSetErnte
        '
        Me.cmdSetErnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetErnte.Location = New System.Drawing.Point(812, 403)
        Me.cmdSetErnte.Name = "cmdSetErnte"
        Me.cmdSetErnte.Size = New System.Drawing.Size(132, 38)
        Me.cmdSetErnte.TabIndex = 129
        Me.cmdSetErnte.Text = "Erntebeginn anpassen"
        Me.cmdSetErnte.UseVisualStyleBackColor = True
        '
        'cmdSetBlueh
        '
        Me.cmdSetBlueh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetBlueh.Location = New System.Drawing.Point(811, 273)
        Me.cmdSetBlueh.Name = "cmdSetBlueh"
        Me.cmdSetBlueh.Size = New System.Drawing.Size(132, 38)
        Me.cmdSetBlueh.TabIndex = 131
        Me.cmdSetBlueh.Text = "Blühbeginn anpassen"
        Me.cmdSetBlueh.UseVisualStyleBackColor = True
        '
        'txtBlueh
        '
        Me.txtBlueh.Location = New System.Drawing.Point(812, 252)
        Me.txtBlueh.Name = "txtBlueh"
        Me.txtBlueh.Size = New System.Drawing.Size(129, 20)
        Me.txtBlueh.TabIndex = 130
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteAll.Location = New System.Drawing.Point(811, 447)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.Size = New System.Drawing.Size(131, 64)
        Me.cmdDeleteAll.TabIndex = 132
        Me.cmdDeleteAll.Text = "Daten für akt. Wirtschaftsjahr löschen"
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(12, 494)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(39, 13)
        Me.lblCount.TabIndex = 133
        Me.lblCount.Text = "Label1"
        '
        'cbobetrieb
        '
        Me.cbobetrieb.DropDownWidth = 250
        Me.cbobetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbobetrieb.FormattingEnabled = True
        Me.cbobetrieb.Location = New System.Drawing.Point(810, 140)
        Me.cbobetrieb.Name = "cbobetrieb"
        Me.cbobetrieb.Size = New System.Drawing.Size(131, 24)
        Me.cbobetrieb.TabIndex = 134
        '
        'lblSchaetzung
        '
        Me.lblSchaetzung.AutoSize = True
        Me.lblSchaetzung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchaetzung.Location = New System.Drawing.Point(12, 68)
        Me.lblSchaetzung.Name = "lblSchaetzung"
        Me.lblSchaetzung.Size = New System.Drawing.Size(99, 13)
        Me.lblSchaetzung.TabIndex = 136
        Me.lblSchaetzung.Text = "Ernteschätzung:"
        '
        'cmdDelMarkWiesen
        '
        Me.cmdDelMarkWiesen.Location = New System.Drawing.Point(549, 462)
        Me.cmdDelMarkWiesen.Name = "cmdDelMarkWiesen"
        Me.cmdDelMarkWiesen.Size = New System.Drawing.Size(120, 26)
        Me.cmdDelMarkWiesen.TabIndex = 143
        Me.cmdDelMarkWiesen.Text = "Markierung löschen"
        Me.cmdDelMarkWiesen.UseVisualStyleBackColor = True
        '
        'cmdDeleteSchaetzung
        '
        Me.cmdDeleteSchaetzung.Location = New System.Drawing.Point(569, 65)
        Me.cmdDeleteSchaetzung.Name = "cmdDeleteSchaetzung"
        Me.cmdDeleteSchaetzung.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteSchaetzung.TabIndex = 144
        Me.cmdDeleteSchaetzung.Text = "Löschen"
        Me.cmdDeleteSchaetzung.UseVisualStyleBackColor = True
        '
        'Information_ernteschaetzung
        '
        Me.Information_ernteschaetzung.AutoSize = True
        Me.Information_ernteschaetzung.Location = New System.Drawing.Point(1, 1)
        Me.Information_ernteschaetzung.Name = "Information_ernteschaetzung"
        Me.Information_ernteschaetzung.Size = New System.Drawing.Size(775, 52)
        Me.Information_ernteschaetzung.TabIndex = 145
        Me.Information_ernteschaetzung.Text = resources.GetString("Information_ernteschaetzung.Text")
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(423, 462)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(120, 26)
        Me.cmdSelectAll.TabIndex = 146
        Me.cmdSelectAll.Text = "Alles markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdDeleteschaetzungeff
        '
        Me.cmdDeleteschaetzungeff.Location = New System.Drawing.Point(668, 65)
        Me.cmdDeleteschaetzungeff.Name = "cmdDeleteschaetzungeff"
        Me.cmdDeleteschaetzungeff.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteschaetzungeff.TabIndex = 147
        Me.cmdDeleteschaetzungeff.Text = "Löschen"
        Me.cmdDeleteschaetzungeff.UseVisualStyleBackColor = True
        '
        'lblGFlaeche
        '
        Me.lblGFlaeche.AutoSize = True
        Me.lblGFlaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGFlaeche.Location = New System.Drawing.Point(600, 494)
        Me.lblGFlaeche.Name = "lblGFlaeche"
        Me.lblGFlaeche.Size = New System.Drawing.Size(88, 13)
        Me.lblGFlaeche.TabIndex = 149
        Me.lblGFlaeche.Text = "Gesamtfläche:"
        '
        'cmdMarkDelete
        '
        Me.cmdMarkDelete.Location = New System.Drawing.Point(12, 462)
        Me.cmdMarkDelete.Name = "cmdMarkDelete"
        Me.cmdMarkDelete.Size = New System.Drawing.Size(201, 26)
        Me.cmdMarkDelete.TabIndex = 150
        Me.cmdMarkDelete.Text = "Markierte Wiesenabschnitte löschen"
        Me.cmdMarkDelete.UseVisualStyleBackColor = True
        '
        'cmdAufteilungErnte
        '
        Me.cmdAufteilungErnte.Location = New System.Drawing.Point(216, 462)
        Me.cmdAufteilungErnte.Name = "cmdAufteilungErnte"
        Me.cmdAufteilungErnte.Size = New System.Drawing.Size(201, 26)
        Me.cmdAufteilungErnte.TabIndex = 151
        Me.cmdAufteilungErnte.Text = "Eintragen Erntemenge"
        Me.cmdAufteilungErnte.UseVisualStyleBackColor = True
        '
        'cmdDeleteBluehende
        '
        Me.cmdDeleteBluehende.Location = New System.Drawing.Point(373, 65)
        Me.cmdDeleteBluehende.Name = "cmdDeleteBluehende"
        Me.cmdDeleteBluehende.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteBluehende.TabIndex = 152
        Me.cmdDeleteBluehende.Text = "Löschen"
        Me.cmdDeleteBluehende.UseVisualStyleBackColor = True
        '
        'cmdSetBluehEnde
        '
        Me.cmdSetBluehEnde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetBluehEnde.Location = New System.Drawing.Point(813, 338)
        Me.cmdSetBluehEnde.Name = "cmdSetBluehEnde"
        Me.cmdSetBluehEnde.Size = New System.Drawing.Size(132, 38)
        Me.cmdSetBluehEnde.TabIndex = 154
        Me.cmdSetBluehEnde.Text = "Blühende anpassen"
        Me.cmdSetBluehEnde.UseVisualStyleBackColor = True
        '
        'txtbluehende
        '
        Me.txtbluehende.Location = New System.Drawing.Point(813, 317)
        Me.txtbluehende.Name = "txtbluehende"
        Me.txtbluehende.Size = New System.Drawing.Size(131, 20)
        Me.txtbluehende.TabIndex = 153
        '
        'cmdAllesanzeigen
        '
        Me.cmdAllesanzeigen.Location = New System.Drawing.Point(675, 462)
        Me.cmdAllesanzeigen.Name = "cmdAllesanzeigen"
        Me.cmdAllesanzeigen.Size = New System.Drawing.Size(130, 26)
        Me.cmdAllesanzeigen.TabIndex = 155
        Me.cmdAllesanzeigen.Text = "Alles anzeigen"
        Me.cmdAllesanzeigen.UseVisualStyleBackColor = True
        '
        'cboKulturen
        '
        Me.cboKulturen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKulturen.FormattingEnabled = True
        Me.cboKulturen.Location = New System.Drawing.Point(810, 187)
        Me.cboKulturen.Name = "cboKulturen"
        Me.cboKulturen.Size = New System.Drawing.Size(130, 24)
        Me.cboKulturen.TabIndex = 156
        '
        'lblKulturen
        '
        Me.lblKulturen.AutoSize = True
        Me.lblKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKulturen.Location = New System.Drawing.Point(809, 167)
        Me.lblKulturen.Name = "lblKulturen"
        Me.lblKulturen.Size = New System.Drawing.Size(66, 18)
        Me.lblKulturen.TabIndex = 157
        Me.lblKulturen.Text = "Kulturen:"
        '
        'lblBetriebe
        '
        Me.lblBetriebe.AutoSize = True
        Me.lblBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebe.Location = New System.Drawing.Point(807, 120)
        Me.lblBetriebe.Name = "lblBetriebe"
        Me.lblBetriebe.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebe.TabIndex = 158
        Me.lblBetriebe.Text = "Betriebe:"
        '
        'tcboWiesenfilter
        '
        Me.tcboWiesenfilter.Name = "tcboWiesenfilter"
        Me.tcboWiesenfilter.Size = New System.Drawing.Size(220, 23)
        '
        'WiesenFilterToolStripMenuItem
        '
        Me.WiesenFilterToolStripMenuItem.Name = "WiesenFilterToolStripMenuItem"
        Me.WiesenFilterToolStripMenuItem.Size = New System.Drawing.Size(432, 22)
        Me.WiesenFilterToolStripMenuItem.Text = "Wiesenfilter"
        '
        'frmBluehErnteBeginn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 516)
        Me.Controls.Add(Me.lblBetriebe)
        Me.Controls.Add(Me.cmdAllesanzeigen)
        Me.Controls.Add(Me.cboKulturen)
        Me.Controls.Add(Me.lblKulturen)
        Me.Controls.Add(Me.cmdDeleteBluehende)
        Me.Controls.Add(Me.cmdSetBluehEnde)
        Me.Controls.Add(Me.txtbluehende)
        Me.Controls.Add(Me.cmdAufteilungErnte)
        Me.Controls.Add(Me.lblGFlaeche)
        Me.Controls.Add(Me.cmdMarkDelete)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdDeleteschaetzungeff)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cmdDeleteSchaetzung)
        Me.Controls.Add(Me.cbobetrieb)
        Me.Controls.Add(Me.Information_ernteschaetzung)
        Me.Controls.Add(Me.lblSchaetzung)
        Me.Controls.Add(Me.cmdDelMarkWiesen)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.cmdSetBlueh)
        Me.Controls.Add(Me.cmdDeleteBlueh)
        Me.Controls.Add(Me.txtBlueh)
        Me.Controls.Add(Me.cmdAuswahl)
        Me.Controls.Add(Me.cmdSetErnte)
        Me.Controls.Add(Me.txtErntebeginn)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdDeleteErnte)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdDesign)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdAddRow)
        Me.Controls.Add(Me.grdBluehErnte)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBluehErnteBeginn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Blühbeginn / Erntebeginn"
        CType(Me.grdBluehErnte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conErnteschaetzung.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdBluehErnte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdAddRow As System.Windows.Forms.Button
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteErnte As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteBlueh As System.Windows.Forms.Button
    Friend WithEvents txtErntebeginn As System.Windows.Forms.TextBox
    Friend WithEvents cmdSetErnte As System.Windows.Forms.Button
    Friend WithEvents cmdSetBlueh As System.Windows.Forms.Button
    Friend WithEvents txtBlueh As System.Windows.Forms.TextBox
    Friend WithEvents cmdDeleteAll As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents cbobetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents conErnteschaetzung As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AufteilungErntemengeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSchaetzung As System.Windows.Forms.Label
    Friend WithEvents cmdDelMarkWiesen As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteSchaetzung As System.Windows.Forms.Button
    Friend WithEvents Information_ernteschaetzung As System.Windows.Forms.Label
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteschaetzungeff As System.Windows.Forms.Button
    Friend WithEvents BerechnungEffektiveErntemengeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGFlaeche As System.Windows.Forms.Label
    Friend WithEvents cmdMarkDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAufteilungErnte As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteBluehende As System.Windows.Forms.Button
    Friend WithEvents cmdSetBluehEnde As System.Windows.Forms.Button
    Friend WithEvents txtbluehende As System.Windows.Forms.TextBox
    Friend WithEvents EintragenBlühendeLandesamtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcboBetriebsfilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BetriebsfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnzeigenNeuanlagenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAllesanzeigen As System.Windows.Forms.Button
    Friend WithEvents cboKulturen As System.Windows.Forms.ComboBox
    Friend WithEvents lblKulturen As System.Windows.Forms.Label
    Friend WithEvents lblBetriebe As System.Windows.Forms.Label
    Friend WithEvents SortenfiterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcboSortenfilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents EintragenBlühbeginnLandesamtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WiesenFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcboWiesenfilter As System.Windows.Forms.ToolStripComboBox
End Class
