<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuenger
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmduenger") Then fForms.Remove("frmduenger")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDuenger))
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabDuenger = New System.Windows.Forms.TabPage
        Me.cmdAllejahr = New System.Windows.Forms.Button
        Me.cmdDelAll = New System.Windows.Forms.Button
        Me.conDuenger = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleDüngerLöschenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AlleDüngerAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlleDüngerDeaktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.chkAktivAnzeigen = New System.Windows.Forms.CheckBox
        Me.lblDuengerCount = New System.Windows.Forms.Label
        Me.grpDuengerInsert = New System.Windows.Forms.GroupBox
        Me.cboDuengerInsert = New System.Windows.Forms.ComboBox
        Me.cmdDuengerInsert = New System.Windows.Forms.Button
        Me.cmdSaveDuenger = New System.Windows.Forms.Button
        Me.lblDuengercode = New System.Windows.Forms.Label
        Me.cmdAddDuengerNaehrstoff = New System.Windows.Forms.Button
        Me.grdDuengerNaehrstoffe = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdSucheDuenger = New System.Windows.Forms.Button
        Me.txtSucheDuenger = New System.Windows.Forms.TextBox
        Me.lblSucheDuenger = New System.Windows.Forms.Label
        Me.cmdAddDuenger = New System.Windows.Forms.Button
        Me.grdDuenger = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.conFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MehrfachauswahlAktivierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdDuengerAkt = New System.Windows.Forms.Button
        Me.panmain = New System.Windows.Forms.Panel
        Me.cmdAktDuengerAkt = New System.Windows.Forms.Button
        Me.chkAktiv = New System.Windows.Forms.CheckBox
        Me.txtDuenger = New System.Windows.Forms.TextBox
        Me.lblDuenger = New System.Windows.Forms.Label
        Me.cboDuengerart = New System.Windows.Forms.ComboBox
        Me.lblDuengerart = New System.Windows.Forms.Label
        Me.cboduengerkategorie = New System.Windows.Forms.ComboBox
        Me.lblduengerkat = New System.Windows.Forms.Label
        Me.lblmenge_hl = New System.Windows.Forms.Label
        Me.txtmenge_hl = New System.Windows.Forms.TextBox
        Me.lblZuordnung = New System.Windows.Forms.Label
        Me.cboZuordnung = New System.Windows.Forms.ComboBox
        Me.cboHersteller = New System.Windows.Forms.ComboBox
        Me.lblDuengerHersteller = New System.Windows.Forms.Label
        Me.txtZulassungsnr = New System.Windows.Forms.TextBox
        Me.lblZulassungsnr = New System.Windows.Forms.Label
        Me.lblDosierung = New System.Windows.Forms.Label
        Me.lblEinheit = New System.Windows.Forms.Label
        Me.cboEinheit = New System.Windows.Forms.ComboBox
        Me.txtDosierung = New System.Windows.Forms.TextBox
        Me.tabNaehrstoffe = New System.Windows.Forms.TabPage
        Me.cmdAddNaehrstoff = New System.Windows.Forms.Button
        Me.grdNaehrstoffe = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdZurueck = New System.Windows.Forms.Button
        Me.tabMain.SuspendLayout()
        Me.tabDuenger.SuspendLayout()
        Me.conDuenger.SuspendLayout()
        Me.grpDuengerInsert.SuspendLayout()
        CType(Me.grdDuengerNaehrstoffe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdDuenger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conFilter.SuspendLayout()
        Me.panmain.SuspendLayout()
        Me.tabNaehrstoffe.SuspendLayout()
        CType(Me.grdNaehrstoffe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tabDuenger)
        Me.tabMain.Controls.Add(Me.tabNaehrstoffe)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 22)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(879, 597)
        Me.tabMain.TabIndex = 11
        '
        'tabDuenger
        '
        Me.tabDuenger.BackColor = System.Drawing.Color.Transparent
        Me.tabDuenger.Controls.Add(Me.cmdAllejahr)
        Me.tabDuenger.Controls.Add(Me.cmdDelAll)
        Me.tabDuenger.Controls.Add(Me.chkAktivAnzeigen)
        Me.tabDuenger.Controls.Add(Me.lblDuengerCount)
        Me.tabDuenger.Controls.Add(Me.grpDuengerInsert)
        Me.tabDuenger.Controls.Add(Me.cmdSaveDuenger)
        Me.tabDuenger.Controls.Add(Me.lblDuengercode)
        Me.tabDuenger.Controls.Add(Me.cmdAddDuengerNaehrstoff)
        Me.tabDuenger.Controls.Add(Me.grdDuengerNaehrstoffe)
        Me.tabDuenger.Controls.Add(Me.cmdSucheDuenger)
        Me.tabDuenger.Controls.Add(Me.txtSucheDuenger)
        Me.tabDuenger.Controls.Add(Me.lblSucheDuenger)
        Me.tabDuenger.Controls.Add(Me.cmdAddDuenger)
        Me.tabDuenger.Controls.Add(Me.grdDuenger)
        Me.tabDuenger.Controls.Add(Me.cmdDuengerAkt)
        Me.tabDuenger.Controls.Add(Me.panmain)
        Me.tabDuenger.Location = New System.Drawing.Point(4, 29)
        Me.tabDuenger.Name = "tabDuenger"
        Me.tabDuenger.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDuenger.Size = New System.Drawing.Size(871, 564)
        Me.tabDuenger.TabIndex = 0
        Me.tabDuenger.Text = "Dünger"
        '
        'cmdAllejahr
        '
        Me.cmdAllejahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllejahr.Location = New System.Drawing.Point(3, 501)
        Me.cmdAllejahr.Name = "cmdAllejahr"
        Me.cmdAllejahr.Size = New System.Drawing.Size(411, 27)
        Me.cmdAllejahr.TabIndex = 131
        Me.cmdAllejahr.Text = "Aktuelles und vorheriges Jahr anzeigen"
        Me.cmdAllejahr.UseVisualStyleBackColor = True
        '
        'cmdDelAll
        '
        Me.cmdDelAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelAll.ContextMenuStrip = Me.conDuenger
        Me.cmdDelAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelAll.Image = CType(resources.GetObject("cmdDelAll.Image"), System.Drawing.Image)
        Me.cmdDelAll.Location = New System.Drawing.Point(570, 0)
        Me.cmdDelAll.Name = "cmdDelAll"
        Me.cmdDelAll.Size = New System.Drawing.Size(149, 39)
        Me.cmdDelAll.TabIndex = 136
        Me.cmdDelAll.Text = "Dünger löschen"
        Me.cmdDelAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelAll.UseVisualStyleBackColor = True
        '
        'conDuenger
        '
        Me.conDuenger.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleDüngerLöschenToolStripMenuItem1, Me.AlleDüngerAktivierenToolStripMenuItem, Me.AlleDüngerDeaktivierenToolStripMenuItem})
        Me.conDuenger.Name = "conDuenger"
        Me.conDuenger.Size = New System.Drawing.Size(204, 70)
        '
        'AlleDüngerLöschenToolStripMenuItem1
        '
        Me.AlleDüngerLöschenToolStripMenuItem1.Name = "AlleDüngerLöschenToolStripMenuItem1"
        Me.AlleDüngerLöschenToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.AlleDüngerLöschenToolStripMenuItem1.Text = "Alle Dünger löschen"
        '
        'AlleDüngerAktivierenToolStripMenuItem
        '
        Me.AlleDüngerAktivierenToolStripMenuItem.Name = "AlleDüngerAktivierenToolStripMenuItem"
        Me.AlleDüngerAktivierenToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.AlleDüngerAktivierenToolStripMenuItem.Text = "Alle Dünger aktivieren"
        '
        'AlleDüngerDeaktivierenToolStripMenuItem
        '
        Me.AlleDüngerDeaktivierenToolStripMenuItem.Name = "AlleDüngerDeaktivierenToolStripMenuItem"
        Me.AlleDüngerDeaktivierenToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.AlleDüngerDeaktivierenToolStripMenuItem.Text = "Alle Dünger deaktivieren"
        '
        'chkAktivAnzeigen
        '
        Me.chkAktivAnzeigen.AutoSize = True
        Me.chkAktivAnzeigen.Location = New System.Drawing.Point(427, 43)
        Me.chkAktivAnzeigen.Name = "chkAktivAnzeigen"
        Me.chkAktivAnzeigen.Size = New System.Drawing.Size(197, 24)
        Me.chkAktivAnzeigen.TabIndex = 135
        Me.chkAktivAnzeigen.Text = "Aktive Dünger anzeigen"
        Me.chkAktivAnzeigen.UseVisualStyleBackColor = True
        '
        'lblDuengerCount
        '
        Me.lblDuengerCount.AutoSize = True
        Me.lblDuengerCount.Location = New System.Drawing.Point(10, 534)
        Me.lblDuengerCount.Name = "lblDuengerCount"
        Me.lblDuengerCount.Size = New System.Drawing.Size(0, 20)
        Me.lblDuengerCount.TabIndex = 134
        '
        'grpDuengerInsert
        '
        Me.grpDuengerInsert.BackColor = System.Drawing.Color.Red
        Me.grpDuengerInsert.Controls.Add(Me.cboDuengerInsert)
        Me.grpDuengerInsert.Controls.Add(Me.cmdDuengerInsert)
        Me.grpDuengerInsert.Location = New System.Drawing.Point(415, 311)
        Me.grpDuengerInsert.Name = "grpDuengerInsert"
        Me.grpDuengerInsert.Size = New System.Drawing.Size(268, 75)
        Me.grpDuengerInsert.TabIndex = 133
        Me.grpDuengerInsert.TabStop = False
        '
        'cboDuengerInsert
        '
        Me.cboDuengerInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDuengerInsert.FormattingEnabled = True
        Me.cboDuengerInsert.Location = New System.Drawing.Point(7, 43)
        Me.cboDuengerInsert.Name = "cboDuengerInsert"
        Me.cboDuengerInsert.Size = New System.Drawing.Size(255, 26)
        Me.cboDuengerInsert.TabIndex = 130
        '
        'cmdDuengerInsert
        '
        Me.cmdDuengerInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDuengerInsert.Location = New System.Drawing.Point(6, 12)
        Me.cmdDuengerInsert.Name = "cmdDuengerInsert"
        Me.cmdDuengerInsert.Size = New System.Drawing.Size(256, 30)
        Me.cmdDuengerInsert.TabIndex = 129
        Me.cmdDuengerInsert.Text = "Dünger hinzufügen"
        Me.cmdDuengerInsert.UseVisualStyleBackColor = True
        '
        'cmdSaveDuenger
        '
        Me.cmdSaveDuenger.BackColor = System.Drawing.Color.Transparent
        Me.cmdSaveDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveDuenger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveDuenger.Image = CType(resources.GetObject("cmdSaveDuenger.Image"), System.Drawing.Image)
        Me.cmdSaveDuenger.Location = New System.Drawing.Point(420, 0)
        Me.cmdSaveDuenger.Name = "cmdSaveDuenger"
        Me.cmdSaveDuenger.Size = New System.Drawing.Size(149, 39)
        Me.cmdSaveDuenger.TabIndex = 132
        Me.cmdSaveDuenger.Text = "Dünger speichern"
        Me.cmdSaveDuenger.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveDuenger.UseVisualStyleBackColor = False
        '
        'lblDuengercode
        '
        Me.lblDuengercode.AutoSize = True
        Me.lblDuengercode.Location = New System.Drawing.Point(603, 11)
        Me.lblDuengercode.Name = "lblDuengercode"
        Me.lblDuengercode.Size = New System.Drawing.Size(0, 20)
        Me.lblDuengercode.TabIndex = 129
        Me.lblDuengercode.Visible = False
        '
        'cmdAddDuengerNaehrstoff
        '
        Me.cmdAddDuengerNaehrstoff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDuengerNaehrstoff.Image = CType(resources.GetObject("cmdAddDuengerNaehrstoff.Image"), System.Drawing.Image)
        Me.cmdAddDuengerNaehrstoff.Location = New System.Drawing.Point(813, 392)
        Me.cmdAddDuengerNaehrstoff.Name = "cmdAddDuengerNaehrstoff"
        Me.cmdAddDuengerNaehrstoff.Size = New System.Drawing.Size(44, 30)
        Me.cmdAddDuengerNaehrstoff.TabIndex = 127
        Me.cmdAddDuengerNaehrstoff.UseVisualStyleBackColor = True
        '
        'grdDuengerNaehrstoffe
        '
        Me.grdDuengerNaehrstoffe.ColumnInfo = resources.GetString("grdDuengerNaehrstoffe.ColumnInfo")
        Me.grdDuengerNaehrstoffe.Location = New System.Drawing.Point(420, 392)
        Me.grdDuengerNaehrstoffe.Name = "grdDuengerNaehrstoffe"
        Me.grdDuengerNaehrstoffe.Rows.Count = 1
        Me.grdDuengerNaehrstoffe.Rows.DefaultSize = 23
        Me.grdDuengerNaehrstoffe.Size = New System.Drawing.Size(392, 169)
        Me.grdDuengerNaehrstoffe.StyleInfo = resources.GetString("grdDuengerNaehrstoffe.StyleInfo")
        Me.grdDuengerNaehrstoffe.TabIndex = 120
        '
        'cmdSucheDuenger
        '
        Me.cmdSucheDuenger.Image = CType(resources.GetObject("cmdSucheDuenger.Image"), System.Drawing.Image)
        Me.cmdSucheDuenger.Location = New System.Drawing.Point(249, 6)
        Me.cmdSucheDuenger.Name = "cmdSucheDuenger"
        Me.cmdSucheDuenger.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheDuenger.TabIndex = 96
        Me.cmdSucheDuenger.UseVisualStyleBackColor = True
        '
        'txtSucheDuenger
        '
        Me.txtSucheDuenger.Location = New System.Drawing.Point(72, 11)
        Me.txtSucheDuenger.Name = "txtSucheDuenger"
        Me.txtSucheDuenger.Size = New System.Drawing.Size(171, 26)
        Me.txtSucheDuenger.TabIndex = 95
        '
        'lblSucheDuenger
        '
        Me.lblSucheDuenger.AutoSize = True
        Me.lblSucheDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheDuenger.Location = New System.Drawing.Point(6, 11)
        Me.lblSucheDuenger.Name = "lblSucheDuenger"
        Me.lblSucheDuenger.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheDuenger.TabIndex = 94
        Me.lblSucheDuenger.Text = "Suche"
        '
        'cmdAddDuenger
        '
        Me.cmdAddDuenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddDuenger.Image = CType(resources.GetObject("cmdAddDuenger.Image"), System.Drawing.Image)
        Me.cmdAddDuenger.Location = New System.Drawing.Point(720, 0)
        Me.cmdAddDuenger.Name = "cmdAddDuenger"
        Me.cmdAddDuenger.Size = New System.Drawing.Size(149, 39)
        Me.cmdAddDuenger.TabIndex = 5
        Me.cmdAddDuenger.Text = "Neuer Dünger"
        Me.cmdAddDuenger.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddDuenger.UseVisualStyleBackColor = True
        '
        'grdDuenger
        '
        Me.grdDuenger.ColumnInfo = resources.GetString("grdDuenger.ColumnInfo")
        Me.grdDuenger.ContextMenuStrip = Me.conFilter
        Me.grdDuenger.ExtendLastCol = True
        Me.grdDuenger.Location = New System.Drawing.Point(3, 43)
        Me.grdDuenger.Name = "grdDuenger"
        Me.grdDuenger.Rows.Count = 1
        Me.grdDuenger.Rows.DefaultSize = 23
        Me.grdDuenger.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdDuenger.Size = New System.Drawing.Size(411, 455)
        Me.grdDuenger.StyleInfo = resources.GetString("grdDuenger.StyleInfo")
        Me.grdDuenger.TabIndex = 4
        '
        'conFilter
        '
        Me.conFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem, Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem, Me.MehrfachauswahlAktivierenToolStripMenuItem, Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem, Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem})
        Me.conFilter.Name = "conFilter"
        Me.conFilter.Size = New System.Drawing.Size(443, 114)
        '
        'AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem
        '
        Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.Name = "AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem"
        Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(442, 22)
        Me.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.Text = "Alle im Wirtschaftsjahr verwendeten Dünger anzeigen"
        '
        'AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem
        '
        Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.Name = "AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem"
        Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(442, 22)
        Me.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.Text = "Alle im Wirtschaftsjahr nicht verwendeten Dünger anzeigen"
        '
        'MehrfachauswahlAktivierenToolStripMenuItem
        '
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Name = "MehrfachauswahlAktivierenToolStripMenuItem"
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Size = New System.Drawing.Size(442, 22)
        Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        '
        'AlleAusgewähltenDüngerLöschenToolStripMenuItem
        '
        Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem.Name = "AlleAusgewähltenDüngerLöschenToolStripMenuItem"
        Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem.Size = New System.Drawing.Size(442, 22)
        Me.AlleAusgewähltenDüngerLöschenToolStripMenuItem.Text = "Alle ausgewählten Dünger löschen"
        '
        'AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem
        '
        Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.Name = "AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem"
        Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(442, 22)
        Me.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.Text = "Alle Dünger des aktuellen Wirtschaftsjahres inkl. Lager anzeigen"
        '
        'cmdDuengerAkt
        '
        Me.cmdDuengerAkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDuengerAkt.Location = New System.Drawing.Point(289, 0)
        Me.cmdDuengerAkt.Name = "cmdDuengerAkt"
        Me.cmdDuengerAkt.Size = New System.Drawing.Size(125, 43)
        Me.cmdDuengerAkt.TabIndex = 137
        Me.cmdDuengerAkt.Text = "Alle Dünger Aktualisieren"
        Me.cmdDuengerAkt.UseVisualStyleBackColor = True
        '
        'panmain
        '
        Me.panmain.Controls.Add(Me.cmdAktDuengerAkt)
        Me.panmain.Controls.Add(Me.chkAktiv)
        Me.panmain.Controls.Add(Me.txtDuenger)
        Me.panmain.Controls.Add(Me.lblDuenger)
        Me.panmain.Controls.Add(Me.cboDuengerart)
        Me.panmain.Controls.Add(Me.lblDuengerart)
        Me.panmain.Controls.Add(Me.cboduengerkategorie)
        Me.panmain.Controls.Add(Me.lblduengerkat)
        Me.panmain.Controls.Add(Me.lblmenge_hl)
        Me.panmain.Controls.Add(Me.txtmenge_hl)
        Me.panmain.Controls.Add(Me.lblZuordnung)
        Me.panmain.Controls.Add(Me.cboZuordnung)
        Me.panmain.Controls.Add(Me.cboHersteller)
        Me.panmain.Controls.Add(Me.lblDuengerHersteller)
        Me.panmain.Controls.Add(Me.txtZulassungsnr)
        Me.panmain.Controls.Add(Me.lblZulassungsnr)
        Me.panmain.Controls.Add(Me.lblDosierung)
        Me.panmain.Controls.Add(Me.lblEinheit)
        Me.panmain.Controls.Add(Me.cboEinheit)
        Me.panmain.Controls.Add(Me.txtDosierung)
        Me.panmain.Location = New System.Drawing.Point(415, 67)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(453, 235)
        Me.panmain.TabIndex = 149
        '
        'cmdAktDuengerAkt
        '
        Me.cmdAktDuengerAkt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAktDuengerAkt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAktDuengerAkt.Location = New System.Drawing.Point(294, 6)
        Me.cmdAktDuengerAkt.Name = "cmdAktDuengerAkt"
        Me.cmdAktDuengerAkt.Size = New System.Drawing.Size(148, 60)
        Me.cmdAktDuengerAkt.TabIndex = 148
        Me.cmdAktDuengerAkt.Text = "Nur diesen Dünger Aktualisieren"
        Me.cmdAktDuengerAkt.UseVisualStyleBackColor = True
        '
        'chkAktiv
        '
        Me.chkAktiv.AutoSize = True
        Me.chkAktiv.Location = New System.Drawing.Point(215, 71)
        Me.chkAktiv.Name = "chkAktiv"
        Me.chkAktiv.Size = New System.Drawing.Size(62, 24)
        Me.chkAktiv.TabIndex = 147
        Me.chkAktiv.Text = "Aktiv"
        Me.chkAktiv.UseVisualStyleBackColor = True
        '
        'txtDuenger
        '
        Me.txtDuenger.Location = New System.Drawing.Point(88, 6)
        Me.txtDuenger.Name = "txtDuenger"
        Me.txtDuenger.Size = New System.Drawing.Size(191, 26)
        Me.txtDuenger.TabIndex = 146
        '
        'lblDuenger
        '
        Me.lblDuenger.AutoSize = True
        Me.lblDuenger.Location = New System.Drawing.Point(8, 9)
        Me.lblDuenger.Name = "lblDuenger"
        Me.lblDuenger.Size = New System.Drawing.Size(62, 20)
        Me.lblDuenger.TabIndex = 145
        Me.lblDuenger.Text = "Dünger"
        '
        'cboDuengerart
        '
        Me.cboDuengerart.FormattingEnabled = True
        Me.cboDuengerart.Location = New System.Drawing.Point(89, 38)
        Me.cboDuengerart.Name = "cboDuengerart"
        Me.cboDuengerart.Size = New System.Drawing.Size(190, 28)
        Me.cboDuengerart.TabIndex = 144
        '
        'lblDuengerart
        '
        Me.lblDuengerart.AutoSize = True
        Me.lblDuengerart.Location = New System.Drawing.Point(6, 41)
        Me.lblDuengerart.Name = "lblDuengerart"
        Me.lblDuengerart.Size = New System.Drawing.Size(81, 20)
        Me.lblDuengerart.TabIndex = 143
        Me.lblDuengerart.Text = "Düngerart"
        '
        'cboduengerkategorie
        '
        Me.cboduengerkategorie.FormattingEnabled = True
        Me.cboduengerkategorie.Location = New System.Drawing.Point(88, 195)
        Me.cboduengerkategorie.Name = "cboduengerkategorie"
        Me.cboduengerkategorie.Size = New System.Drawing.Size(362, 28)
        Me.cboduengerkategorie.TabIndex = 142
        '
        'lblduengerkat
        '
        Me.lblduengerkat.AutoSize = True
        Me.lblduengerkat.Location = New System.Drawing.Point(5, 197)
        Me.lblduengerkat.Name = "lblduengerkat"
        Me.lblduengerkat.Size = New System.Drawing.Size(77, 20)
        Me.lblduengerkat.TabIndex = 141
        Me.lblduengerkat.Text = "Kategorie"
        '
        'lblmenge_hl
        '
        Me.lblmenge_hl.AutoSize = True
        Me.lblmenge_hl.Location = New System.Drawing.Point(181, 137)
        Me.lblmenge_hl.Name = "lblmenge_hl"
        Me.lblmenge_hl.Size = New System.Drawing.Size(74, 20)
        Me.lblmenge_hl.TabIndex = 140
        Me.lblmenge_hl.Text = "Menge/hl"
        '
        'txtmenge_hl
        '
        Me.txtmenge_hl.Location = New System.Drawing.Point(269, 137)
        Me.txtmenge_hl.MaxLength = 50
        Me.txtmenge_hl.Name = "txtmenge_hl"
        Me.txtmenge_hl.Size = New System.Drawing.Size(89, 26)
        Me.txtmenge_hl.TabIndex = 139
        '
        'lblZuordnung
        '
        Me.lblZuordnung.AutoSize = True
        Me.lblZuordnung.Location = New System.Drawing.Point(181, 169)
        Me.lblZuordnung.Name = "lblZuordnung"
        Me.lblZuordnung.Size = New System.Drawing.Size(87, 20)
        Me.lblZuordnung.TabIndex = 138
        Me.lblZuordnung.Text = "Zuordnung"
        '
        'cboZuordnung
        '
        Me.cboZuordnung.DropDownWidth = 350
        Me.cboZuordnung.FormattingEnabled = True
        Me.cboZuordnung.Location = New System.Drawing.Point(269, 166)
        Me.cboZuordnung.MaxDropDownItems = 16
        Me.cboZuordnung.Name = "cboZuordnung"
        Me.cboZuordnung.Size = New System.Drawing.Size(181, 28)
        Me.cboZuordnung.TabIndex = 131
        '
        'cboHersteller
        '
        Me.cboHersteller.DropDownWidth = 250
        Me.cboHersteller.FormattingEnabled = True
        Me.cboHersteller.Location = New System.Drawing.Point(88, 106)
        Me.cboHersteller.Name = "cboHersteller"
        Me.cboHersteller.Size = New System.Drawing.Size(146, 28)
        Me.cboHersteller.TabIndex = 131
        '
        'lblDuengerHersteller
        '
        Me.lblDuengerHersteller.AutoSize = True
        Me.lblDuengerHersteller.Location = New System.Drawing.Point(5, 109)
        Me.lblDuengerHersteller.Name = "lblDuengerHersteller"
        Me.lblDuengerHersteller.Size = New System.Drawing.Size(77, 20)
        Me.lblDuengerHersteller.TabIndex = 130
        Me.lblDuengerHersteller.Text = "Hersteller"
        '
        'txtZulassungsnr
        '
        Me.txtZulassungsnr.Location = New System.Drawing.Point(88, 166)
        Me.txtZulassungsnr.MaxLength = 50
        Me.txtZulassungsnr.Name = "txtZulassungsnr"
        Me.txtZulassungsnr.Size = New System.Drawing.Size(87, 26)
        Me.txtZulassungsnr.TabIndex = 126
        '
        'lblZulassungsnr
        '
        Me.lblZulassungsnr.AutoSize = True
        Me.lblZulassungsnr.Location = New System.Drawing.Point(5, 166)
        Me.lblZulassungsnr.Name = "lblZulassungsnr"
        Me.lblZulassungsnr.Size = New System.Drawing.Size(83, 20)
        Me.lblZulassungsnr.TabIndex = 125
        Me.lblZulassungsnr.Text = "Zulassung"
        '
        'lblDosierung
        '
        Me.lblDosierung.AutoSize = True
        Me.lblDosierung.Location = New System.Drawing.Point(5, 137)
        Me.lblDosierung.Name = "lblDosierung"
        Me.lblDosierung.Size = New System.Drawing.Size(80, 20)
        Me.lblDosierung.TabIndex = 124
        Me.lblDosierung.Text = "Menge/ha"
        '
        'lblEinheit
        '
        Me.lblEinheit.AutoSize = True
        Me.lblEinheit.Location = New System.Drawing.Point(6, 75)
        Me.lblEinheit.Name = "lblEinheit"
        Me.lblEinheit.Size = New System.Drawing.Size(58, 20)
        Me.lblEinheit.TabIndex = 123
        Me.lblEinheit.Text = "Einheit"
        '
        'cboEinheit
        '
        Me.cboEinheit.FormattingEnabled = True
        Me.cboEinheit.Location = New System.Drawing.Point(89, 72)
        Me.cboEinheit.Name = "cboEinheit"
        Me.cboEinheit.Size = New System.Drawing.Size(86, 28)
        Me.cboEinheit.TabIndex = 122
        '
        'txtDosierung
        '
        Me.txtDosierung.Location = New System.Drawing.Point(88, 137)
        Me.txtDosierung.MaxLength = 50
        Me.txtDosierung.Name = "txtDosierung"
        Me.txtDosierung.Size = New System.Drawing.Size(87, 26)
        Me.txtDosierung.TabIndex = 121
        '
        'tabNaehrstoffe
        '
        Me.tabNaehrstoffe.BackColor = System.Drawing.Color.Transparent
        Me.tabNaehrstoffe.Controls.Add(Me.cmdAddNaehrstoff)
        Me.tabNaehrstoffe.Controls.Add(Me.grdNaehrstoffe)
        Me.tabNaehrstoffe.Location = New System.Drawing.Point(4, 29)
        Me.tabNaehrstoffe.Name = "tabNaehrstoffe"
        Me.tabNaehrstoffe.Padding = New System.Windows.Forms.Padding(3)
        Me.tabNaehrstoffe.Size = New System.Drawing.Size(871, 564)
        Me.tabNaehrstoffe.TabIndex = 1
        Me.tabNaehrstoffe.Text = "Nährstoffe"
        '
        'cmdAddNaehrstoff
        '
        Me.cmdAddNaehrstoff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddNaehrstoff.Image = CType(resources.GetObject("cmdAddNaehrstoff.Image"), System.Drawing.Image)
        Me.cmdAddNaehrstoff.Location = New System.Drawing.Point(444, 6)
        Me.cmdAddNaehrstoff.Name = "cmdAddNaehrstoff"
        Me.cmdAddNaehrstoff.Size = New System.Drawing.Size(226, 39)
        Me.cmdAddNaehrstoff.TabIndex = 51
        Me.cmdAddNaehrstoff.Text = "Neuer Nährstoff"
        Me.cmdAddNaehrstoff.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddNaehrstoff.UseVisualStyleBackColor = True
        '
        'grdNaehrstoffe
        '
        Me.grdNaehrstoffe.ColumnInfo = resources.GetString("grdNaehrstoffe.ColumnInfo")
        Me.grdNaehrstoffe.ExtendLastCol = True
        Me.grdNaehrstoffe.Location = New System.Drawing.Point(3, 3)
        Me.grdNaehrstoffe.Name = "grdNaehrstoffe"
        Me.grdNaehrstoffe.Rows.Count = 1
        Me.grdNaehrstoffe.Rows.DefaultSize = 23
        Me.grdNaehrstoffe.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdNaehrstoffe.Size = New System.Drawing.Size(435, 460)
        Me.grdNaehrstoffe.StyleInfo = resources.GetString("grdNaehrstoffe.StyleInfo")
        Me.grdNaehrstoffe.TabIndex = 11
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(18, -2)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 119
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(755, 7)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(117, 39)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.Location = New System.Drawing.Point(706, 6)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(43, 39)
        Me.cmdRefresh.TabIndex = 141
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdZurueck
        '
        Me.cmdZurueck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZurueck.Image = CType(resources.GetObject("cmdZurueck.Image"), System.Drawing.Image)
        Me.cmdZurueck.Location = New System.Drawing.Point(264, 1)
        Me.cmdZurueck.Name = "cmdZurueck"
        Me.cmdZurueck.Size = New System.Drawing.Size(130, 48)
        Me.cmdZurueck.TabIndex = 142
        Me.cmdZurueck.Text = "Assistent:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "zurück"
        Me.cmdZurueck.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdZurueck.UseVisualStyleBackColor = True
        Me.cmdZurueck.Visible = False
        '
        'frmDuenger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(884, 616)
        Me.Controls.Add(Me.cmdZurueck)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.picDelete)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDuenger"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dünger / Nährstoffe"
        Me.tabMain.ResumeLayout(False)
        Me.tabDuenger.ResumeLayout(False)
        Me.tabDuenger.PerformLayout()
        Me.conDuenger.ResumeLayout(False)
        Me.grpDuengerInsert.ResumeLayout(False)
        CType(Me.grdDuengerNaehrstoffe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdDuenger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conFilter.ResumeLayout(False)
        Me.panmain.ResumeLayout(False)
        Me.panmain.PerformLayout()
        Me.tabNaehrstoffe.ResumeLayout(False)
        CType(Me.grdNaehrstoffe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabDuenger As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddDuenger As System.Windows.Forms.Button
    Friend WithEvents grdDuenger As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabNaehrstoffe As System.Windows.Forms.TabPage
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdNaehrstoffe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSucheDuenger As System.Windows.Forms.Button
    Friend WithEvents txtSucheDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheDuenger As System.Windows.Forms.Label
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents grdDuengerNaehrstoffe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtZulassungsnr As System.Windows.Forms.TextBox
    Friend WithEvents lblZulassungsnr As System.Windows.Forms.Label
    Friend WithEvents lblDosierung As System.Windows.Forms.Label
    Friend WithEvents lblEinheit As System.Windows.Forms.Label
    Friend WithEvents cboEinheit As System.Windows.Forms.ComboBox
    Friend WithEvents txtDosierung As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddDuengerNaehrstoff As System.Windows.Forms.Button
    Friend WithEvents lblDuengercode As System.Windows.Forms.Label
    Friend WithEvents lblDuengerHersteller As System.Windows.Forms.Label
    Friend WithEvents cmdSaveDuenger As System.Windows.Forms.Button
    Friend WithEvents grpDuengerInsert As System.Windows.Forms.GroupBox
    Friend WithEvents cboDuengerInsert As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDuengerInsert As System.Windows.Forms.Button
    Friend WithEvents cboZuordnung As System.Windows.Forms.ComboBox
    Friend WithEvents cboHersteller As System.Windows.Forms.ComboBox
    Friend WithEvents lblDuengerCount As System.Windows.Forms.Label
    Friend WithEvents chkAktivAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDuengerAkt As System.Windows.Forms.Button
    Friend WithEvents cmdDelAll As System.Windows.Forms.Button
    Friend WithEvents lblZuordnung As System.Windows.Forms.Label
    Friend WithEvents lblmenge_hl As System.Windows.Forms.Label
    Friend WithEvents txtmenge_hl As System.Windows.Forms.TextBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cboduengerkategorie As System.Windows.Forms.ComboBox
    Friend WithEvents lblduengerkat As System.Windows.Forms.Label
    Friend WithEvents cmdAddNaehrstoff As System.Windows.Forms.Button
    Friend WithEvents conFilter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblDuenger As System.Windows.Forms.Label
    Friend WithEvents cboDuengerart As System.Windows.Forms.ComboBox
    Friend WithEvents lblDuengerart As System.Windows.Forms.Label
    Friend WithEvents chkAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents cmdZurueck As System.Windows.Forms.Button
    Friend WithEvents cmdAktDuengerAkt As System.Windows.Forms.Button
    Friend WithEvents panmain As System.Windows.Forms.Panel
    Friend WithEvents conDuenger As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlleDüngerAktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleDüngerDeaktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleDüngerLöschenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MehrfachauswahlAktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleAusgewähltenDüngerLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAllejahr As System.Windows.Forms.Button
    Friend WithEvents AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
