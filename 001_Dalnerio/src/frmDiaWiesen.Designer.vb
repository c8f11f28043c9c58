<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaWiesen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaWiesen))
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cboSorten = New System.Windows.Forms.ComboBox()
        Me.cboWiesen = New System.Windows.Forms.ComboBox()
        Me.cboBetriebe = New System.Windows.Forms.ComboBox()
        Me.cboKulturen = New System.Windows.Forms.ComboBox()
        Me.lblSorten = New System.Windows.Forms.Label()
        Me.lblWiesen = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.lblBetriebe = New System.Windows.Forms.Label()
        Me.lblKulturen = New System.Windows.Forms.Label()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblParzellenCount = New System.Windows.Forms.Label()
        Me.lblParzellenCountNr = New System.Windows.Forms.Label()
        Me.txtHl = New System.Windows.Forms.MaskedTextBox()
        Me.lblGesamtHl = New System.Windows.Forms.Label()
        Me.cmdGet = New System.Windows.Forms.Button()
        Me.dtBluehbeginn = New System.Windows.Forms.DateTimePicker()
        Me.dtErntebeginn = New System.Windows.Forms.DateTimePicker()
        Me.lblErntebeginn = New System.Windows.Forms.Label()
        Me.lblBluehbeginn = New System.Windows.Forms.Label()
        Me.cmdWiesengruppierung = New System.Windows.Forms.Button()
        Me.cmdWiesenSortengruppierung = New System.Windows.Forms.Button()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblKonzentration = New System.Windows.Forms.Label()
        Me.lblAusgewaehlteParzHl = New System.Windows.Forms.Label()
        Me.lblKonzentrierteParzHl = New System.Windows.Forms.Label()
        Me.txtKonzentration = New System.Windows.Forms.Label()
        Me.docMain = New C1.Win.C1Command.C1DockingTab()
        Me.tabWiesen = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtKonzMan = New System.Windows.Forms.MaskedTextBox()
        Me.cmdInsertKonzHl = New System.Windows.Forms.Button()
        Me.cmdSelectInsertAll = New System.Windows.Forms.Button()
        Me.chkWassermengeNiederschlag = New System.Windows.Forms.CheckBox()
        Me.chkNurDatum = New System.Windows.Forms.CheckBox()
        Me.tabVorlagen = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdVorlageAnwenden = New System.Windows.Forms.Button()
        Me.grdVorlagen = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.docMain.SuspendLayout()
        Me.tabWiesen.SuspendLayout()
        Me.tabVorlagen.SuspendLayout()
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdWiesen
        '
        Me.grdWiesen.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdWiesen.ExtendLastCol = True
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdWiesen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdWiesen.Location = New System.Drawing.Point(0, 43)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesen.Size = New System.Drawing.Size(626, 438)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 12
        '
        'cboSorten
        '
        Me.cboSorten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorten.DropDownWidth = 250
        Me.cboSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSorten.FormattingEnabled = True
        Me.cboSorten.Location = New System.Drawing.Point(15, 40)
        Me.cboSorten.Name = "cboSorten"
        Me.cboSorten.Size = New System.Drawing.Size(168, 26)
        Me.cboSorten.TabIndex = 1
        '
        'cboWiesen
        '
        Me.cboWiesen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWiesen.DropDownWidth = 250
        Me.cboWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWiesen.FormattingEnabled = True
        Me.cboWiesen.Location = New System.Drawing.Point(15, 88)
        Me.cboWiesen.Name = "cboWiesen"
        Me.cboWiesen.Size = New System.Drawing.Size(168, 26)
        Me.cboWiesen.TabIndex = 2
        '
        'cboBetriebe
        '
        Me.cboBetriebe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBetriebe.DropDownWidth = 250
        Me.cboBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBetriebe.FormattingEnabled = True
        Me.cboBetriebe.Location = New System.Drawing.Point(15, 132)
        Me.cboBetriebe.Name = "cboBetriebe"
        Me.cboBetriebe.Size = New System.Drawing.Size(168, 26)
        Me.cboBetriebe.TabIndex = 3
        '
        'cboKulturen
        '
        Me.cboKulturen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKulturen.DropDownWidth = 250
        Me.cboKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKulturen.FormattingEnabled = True
        Me.cboKulturen.Location = New System.Drawing.Point(15, 178)
        Me.cboKulturen.Name = "cboKulturen"
        Me.cboKulturen.Size = New System.Drawing.Size(168, 26)
        Me.cboKulturen.TabIndex = 4
        '
        'lblSorten
        '
        Me.lblSorten.AutoSize = True
        Me.lblSorten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSorten.Location = New System.Drawing.Point(12, 22)
        Me.lblSorten.Name = "lblSorten"
        Me.lblSorten.Size = New System.Drawing.Size(56, 18)
        Me.lblSorten.TabIndex = 5
        Me.lblSorten.Text = "Sorten:"
        '
        'lblWiesen
        '
        Me.lblWiesen.AutoSize = True
        Me.lblWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesen.Location = New System.Drawing.Point(12, 70)
        Me.lblWiesen.Name = "lblWiesen"
        Me.lblWiesen.Size = New System.Drawing.Size(62, 18)
        Me.lblWiesen.TabIndex = 6
        Me.lblWiesen.Text = "Wiesen:"
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.cboKulturen)
        Me.grpFilter.Controls.Add(Me.cboSorten)
        Me.grpFilter.Controls.Add(Me.cboBetriebe)
        Me.grpFilter.Controls.Add(Me.lblSorten)
        Me.grpFilter.Controls.Add(Me.cboWiesen)
        Me.grpFilter.Controls.Add(Me.lblWiesen)
        Me.grpFilter.Controls.Add(Me.lblBetriebe)
        Me.grpFilter.Controls.Add(Me.lblKulturen)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(632, 98)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(204, 244)
        Me.grpFilter.TabIndex = 7
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Location = New System.Drawing.Point(15, 205)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'lblBetriebe
        '
        Me.lblBetriebe.AutoSize = True
        Me.lblBetriebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebe.Location = New System.Drawing.Point(12, 114)
        Me.lblBetriebe.Name = "lblBetriebe"
        Me.lblBetriebe.Size = New System.Drawing.Size(66, 18)
        Me.lblBetriebe.TabIndex = 7
        Me.lblBetriebe.Text = "Betriebe:"
        '
        'lblKulturen
        '
        Me.lblKulturen.AutoSize = True
        Me.lblKulturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKulturen.Location = New System.Drawing.Point(12, 160)
        Me.lblKulturen.Name = "lblKulturen"
        Me.lblKulturen.Size = New System.Drawing.Size(66, 18)
        Me.lblKulturen.TabIndex = 8
        Me.lblKulturen.Text = "Kulturen:"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(647, 344)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 8
        Me.cmdSelectAll.Text = "Alles Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(738, 2)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(103, 38)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lblParzellenCount
        '
        Me.lblParzellenCount.AutoSize = True
        Me.lblParzellenCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParzellenCount.Location = New System.Drawing.Point(3, 484)
        Me.lblParzellenCount.Name = "lblParzellenCount"
        Me.lblParzellenCount.Size = New System.Drawing.Size(322, 18)
        Me.lblParzellenCount.TabIndex = 10
        Me.lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere:"
        '
        'lblParzellenCountNr
        '
        Me.lblParzellenCountNr.AutoSize = True
        Me.lblParzellenCountNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParzellenCountNr.Location = New System.Drawing.Point(409, 484)
        Me.lblParzellenCountNr.Name = "lblParzellenCountNr"
        Me.lblParzellenCountNr.Size = New System.Drawing.Size(17, 18)
        Me.lblParzellenCountNr.TabIndex = 11
        Me.lblParzellenCountNr.Text = "0"
        '
        'txtHl
        '
        Me.txtHl.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHl.Location = New System.Drawing.Point(775, 389)
        Me.txtHl.Name = "txtHl"
        Me.txtHl.Size = New System.Drawing.Size(61, 26)
        Me.txtHl.TabIndex = 12
        '
        'lblGesamtHl
        '
        Me.lblGesamtHl.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblGesamtHl.AutoSize = True
        Me.lblGesamtHl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamtHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtHl.Location = New System.Drawing.Point(643, 395)
        Me.lblGesamtHl.Name = "lblGesamtHl"
        Me.lblGesamtHl.Size = New System.Drawing.Size(96, 20)
        Me.lblGesamtHl.TabIndex = 13
        Me.lblGesamtHl.Text = "Gesamt hl:"
        '
        'cmdGet
        '
        Me.cmdGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGet.ForeColor = System.Drawing.Color.Red
        Me.cmdGet.Location = New System.Drawing.Point(635, 468)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(204, 57)
        Me.cmdGet.TabIndex = 14
        Me.cmdGet.Text = "Übernehmen"
        Me.cmdGet.UseVisualStyleBackColor = True
        '
        'dtBluehbeginn
        '
        Me.dtBluehbeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtBluehbeginn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtBluehbeginn.Location = New System.Drawing.Point(697, 16)
        Me.dtBluehbeginn.Name = "dtBluehbeginn"
        Me.dtBluehbeginn.Size = New System.Drawing.Size(143, 22)
        Me.dtBluehbeginn.TabIndex = 15
        Me.dtBluehbeginn.Visible = False
        '
        'dtErntebeginn
        '
        Me.dtErntebeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtErntebeginn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtErntebeginn.Location = New System.Drawing.Point(697, 44)
        Me.dtErntebeginn.Name = "dtErntebeginn"
        Me.dtErntebeginn.Size = New System.Drawing.Size(143, 22)
        Me.dtErntebeginn.TabIndex = 16
        Me.dtErntebeginn.Visible = False
        '
        'lblErntebeginn
        '
        Me.lblErntebeginn.AutoSize = True
        Me.lblErntebeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErntebeginn.Location = New System.Drawing.Point(624, 44)
        Me.lblErntebeginn.Name = "lblErntebeginn"
        Me.lblErntebeginn.Size = New System.Drawing.Size(75, 16)
        Me.lblErntebeginn.TabIndex = 17
        Me.lblErntebeginn.Text = "Erntebeg:"
        Me.lblErntebeginn.Visible = False
        '
        'lblBluehbeginn
        '
        Me.lblBluehbeginn.AutoSize = True
        Me.lblBluehbeginn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBluehbeginn.Location = New System.Drawing.Point(624, 16)
        Me.lblBluehbeginn.Name = "lblBluehbeginn"
        Me.lblBluehbeginn.Size = New System.Drawing.Size(69, 16)
        Me.lblBluehbeginn.TabIndex = 18
        Me.lblBluehbeginn.Text = "Blühbeg:"
        Me.lblBluehbeginn.Visible = False
        '
        'cmdWiesengruppierung
        '
        Me.cmdWiesengruppierung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWiesengruppierung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWiesengruppierung.Location = New System.Drawing.Point(0, 8)
        Me.cmdWiesengruppierung.Name = "cmdWiesengruppierung"
        Me.cmdWiesengruppierung.Size = New System.Drawing.Size(180, 30)
        Me.cmdWiesengruppierung.TabIndex = 19
        Me.cmdWiesengruppierung.Text = "Wiesengruppierung"
        Me.cmdWiesengruppierung.UseVisualStyleBackColor = True
        '
        'cmdWiesenSortengruppierung
        '
        Me.cmdWiesenSortengruppierung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdWiesenSortengruppierung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWiesenSortengruppierung.Location = New System.Drawing.Point(186, 9)
        Me.cmdWiesenSortengruppierung.Name = "cmdWiesenSortengruppierung"
        Me.cmdWiesenSortengruppierung.Size = New System.Drawing.Size(208, 29)
        Me.cmdWiesenSortengruppierung.TabIndex = 20
        Me.cmdWiesenSortengruppierung.Text = "Wiesen/Sorten Gruppierung"
        Me.cmdWiesenSortengruppierung.UseVisualStyleBackColor = True
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblX.Location = New System.Drawing.Point(794, 441)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(21, 20)
        Me.lblX.TabIndex = 23
        Me.lblX.Text = "X"
        '
        'lblKonzentration
        '
        Me.lblKonzentration.AutoSize = True
        Me.lblKonzentration.BackColor = System.Drawing.Color.GreenYellow
        Me.lblKonzentration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKonzentration.Location = New System.Drawing.Point(644, 441)
        Me.lblKonzentration.Name = "lblKonzentration"
        Me.lblKonzentration.Size = New System.Drawing.Size(126, 20)
        Me.lblKonzentration.TabIndex = 21
        Me.lblKonzentration.Text = "Konzentration:"
        '
        'lblAusgewaehlteParzHl
        '
        Me.lblAusgewaehlteParzHl.AutoSize = True
        Me.lblAusgewaehlteParzHl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblAusgewaehlteParzHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAusgewaehlteParzHl.Location = New System.Drawing.Point(384, 507)
        Me.lblAusgewaehlteParzHl.Name = "lblAusgewaehlteParzHl"
        Me.lblAusgewaehlteParzHl.Size = New System.Drawing.Size(125, 18)
        Me.lblAusgewaehlteParzHl.TabIndex = 24
        Me.lblAusgewaehlteParzHl.Text = "Ausgewählte hl:"
        '
        'lblKonzentrierteParzHl
        '
        Me.lblKonzentrierteParzHl.AutoSize = True
        Me.lblKonzentrierteParzHl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblKonzentrierteParzHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKonzentrierteParzHl.Location = New System.Drawing.Point(164, 507)
        Me.lblKonzentrierteParzHl.Name = "lblKonzentrierteParzHl"
        Me.lblKonzentrierteParzHl.Size = New System.Drawing.Size(132, 18)
        Me.lblKonzentrierteParzHl.TabIndex = 25
        Me.lblKonzentrierteParzHl.Text = "Konzentrierte hl:"
        '
        'txtKonzentration
        '
        Me.txtKonzentration.AutoSize = True
        Me.txtKonzentration.BackColor = System.Drawing.Color.GreenYellow
        Me.txtKonzentration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKonzentration.Location = New System.Drawing.Point(776, 441)
        Me.txtKonzentration.Name = "txtKonzentration"
        Me.txtKonzentration.Size = New System.Drawing.Size(0, 20)
        Me.txtKonzentration.TabIndex = 26
        '
        'docMain
        '
        Me.docMain.Controls.Add(Me.tabWiesen)
        Me.docMain.Controls.Add(Me.tabVorlagen)
        Me.docMain.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docMain.Location = New System.Drawing.Point(2, 2)
        Me.docMain.Name = "docMain"
        Me.docMain.SelectedIndex = 1
        Me.docMain.Size = New System.Drawing.Size(849, 558)
        Me.docMain.TabIndex = 27
        Me.docMain.TabsSpacing = 0
        Me.docMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Rounded
        Me.docMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.docMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'tabWiesen
        '
        Me.tabWiesen.Controls.Add(Me.txtKonzMan)
        Me.tabWiesen.Controls.Add(Me.cmdInsertKonzHl)
        Me.tabWiesen.Controls.Add(Me.cmdSelectInsertAll)
        Me.tabWiesen.Controls.Add(Me.chkWassermengeNiederschlag)
        Me.tabWiesen.Controls.Add(Me.chkNurDatum)
        Me.tabWiesen.Controls.Add(Me.cmdWiesenSortengruppierung)
        Me.tabWiesen.Controls.Add(Me.cmdWiesengruppierung)
        Me.tabWiesen.Controls.Add(Me.lblKonzentrierteParzHl)
        Me.tabWiesen.Controls.Add(Me.txtKonzentration)
        Me.tabWiesen.Controls.Add(Me.lblAusgewaehlteParzHl)
        Me.tabWiesen.Controls.Add(Me.dtBluehbeginn)
        Me.tabWiesen.Controls.Add(Me.lblParzellenCountNr)
        Me.tabWiesen.Controls.Add(Me.cmdGet)
        Me.tabWiesen.Controls.Add(Me.lblParzellenCount)
        Me.tabWiesen.Controls.Add(Me.dtErntebeginn)
        Me.tabWiesen.Controls.Add(Me.grpFilter)
        Me.tabWiesen.Controls.Add(Me.lblErntebeginn)
        Me.tabWiesen.Controls.Add(Me.lblX)
        Me.tabWiesen.Controls.Add(Me.lblBluehbeginn)
        Me.tabWiesen.Controls.Add(Me.lblKonzentration)
        Me.tabWiesen.Controls.Add(Me.txtHl)
        Me.tabWiesen.Controls.Add(Me.cmdSelectAll)
        Me.tabWiesen.Controls.Add(Me.lblGesamtHl)
        Me.tabWiesen.Controls.Add(Me.grdWiesen)
        Me.tabWiesen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabWiesen.Location = New System.Drawing.Point(2, 27)
        Me.tabWiesen.Name = "tabWiesen"
        Me.tabWiesen.Size = New System.Drawing.Size(843, 527)
        Me.tabWiesen.TabIndex = 0
        Me.tabWiesen.Text = "Wiesenauswahl"
        '
        'txtKonzMan
        '
        Me.txtKonzMan.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtKonzMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKonzMan.Location = New System.Drawing.Point(809, 438)
        Me.txtKonzMan.Name = "txtKonzMan"
        Me.txtKonzMan.Size = New System.Drawing.Size(23, 26)
        Me.txtKonzMan.TabIndex = 31
        Me.txtKonzMan.Visible = False
        '
        'cmdInsertKonzHl
        '
        Me.cmdInsertKonzHl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdInsertKonzHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsertKonzHl.ForeColor = System.Drawing.Color.Red
        Me.cmdInsertKonzHl.Location = New System.Drawing.Point(6, 501)
        Me.cmdInsertKonzHl.Name = "cmdInsertKonzHl"
        Me.cmdInsertKonzHl.Size = New System.Drawing.Size(155, 26)
        Me.cmdInsertKonzHl.TabIndex = 30
        Me.cmdInsertKonzHl.Text = "Übernahme Konz. Hl"
        Me.cmdInsertKonzHl.UseVisualStyleBackColor = True
        '
        'cmdSelectInsertAll
        '
        Me.cmdSelectInsertAll.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdSelectInsertAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectInsertAll.Location = New System.Drawing.Point(400, 9)
        Me.cmdSelectInsertAll.Name = "cmdSelectInsertAll"
        Me.cmdSelectInsertAll.Size = New System.Drawing.Size(226, 29)
        Me.cmdSelectInsertAll.TabIndex = 29
        Me.cmdSelectInsertAll.Text = "Alles in Buchung übernehmen"
        Me.cmdSelectInsertAll.UseVisualStyleBackColor = True
        '
        'chkWassermengeNiederschlag
        '
        Me.chkWassermengeNiederschlag.AutoSize = True
        Me.chkWassermengeNiederschlag.Location = New System.Drawing.Point(632, 418)
        Me.chkWassermengeNiederschlag.Name = "chkWassermengeNiederschlag"
        Me.chkWassermengeNiederschlag.Size = New System.Drawing.Size(213, 20)
        Me.chkWassermengeNiederschlag.TabIndex = 28
        Me.chkWassermengeNiederschlag.Text = "Eintrag in Niederschlagspalte"
        Me.chkWassermengeNiederschlag.UseVisualStyleBackColor = True
        Me.chkWassermengeNiederschlag.Visible = False
        '
        'chkNurDatum
        '
        Me.chkNurDatum.AutoSize = True
        Me.chkNurDatum.Location = New System.Drawing.Point(632, 72)
        Me.chkNurDatum.Name = "chkNurDatum"
        Me.chkNurDatum.Size = New System.Drawing.Size(189, 20)
        Me.chkNurDatum.TabIndex = 27
        Me.chkNurDatum.Text = "Nur Datum, kein Zeitraum"
        Me.chkNurDatum.UseVisualStyleBackColor = True
        Me.chkNurDatum.Visible = False
        '
        'tabVorlagen
        '
        Me.tabVorlagen.Controls.Add(Me.cmdVorlageAnwenden)
        Me.tabVorlagen.Controls.Add(Me.grdVorlagen)
        Me.tabVorlagen.Location = New System.Drawing.Point(2, 27)
        Me.tabVorlagen.Name = "tabVorlagen"
        Me.tabVorlagen.Size = New System.Drawing.Size(843, 527)
        Me.tabVorlagen.TabIndex = 1
        Me.tabVorlagen.Text = "Wiesenabschnittsgruppen"
        '
        'cmdVorlageAnwenden
        '
        Me.cmdVorlageAnwenden.Location = New System.Drawing.Point(441, 3)
        Me.cmdVorlageAnwenden.Name = "cmdVorlageAnwenden"
        Me.cmdVorlageAnwenden.Size = New System.Drawing.Size(187, 69)
        Me.cmdVorlageAnwenden.TabIndex = 1
        Me.cmdVorlageAnwenden.Text = "Gruppe in Buchung übernehmen"
        Me.cmdVorlageAnwenden.UseVisualStyleBackColor = True
        '
        'grdVorlagen
        '
        Me.grdVorlagen.ColumnInfo = resources.GetString("grdVorlagen.ColumnInfo")
        Me.grdVorlagen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVorlagen.Location = New System.Drawing.Point(3, 3)
        Me.grdVorlagen.Name = "grdVorlagen"
        Me.grdVorlagen.Rows.Count = 1
        Me.grdVorlagen.Rows.DefaultSize = 23
        Me.grdVorlagen.Size = New System.Drawing.Size(421, 518)
        Me.grdVorlagen.StyleInfo = resources.GetString("grdVorlagen.StyleInfo")
        Me.grdVorlagen.TabIndex = 0
        '
        'frmDiaWiesen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 561)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.docMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaWiesen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswahl Wiesenabschnitte"
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        CType(Me.docMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.docMain.ResumeLayout(False)
        Me.tabWiesen.ResumeLayout(False)
        Me.tabWiesen.PerformLayout()
        Me.tabVorlagen.ResumeLayout(False)
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboSorten As System.Windows.Forms.ComboBox
    Friend WithEvents cboWiesen As System.Windows.Forms.ComboBox
    Friend WithEvents cboBetriebe As System.Windows.Forms.ComboBox
    Friend WithEvents cboKulturen As System.Windows.Forms.ComboBox
    Friend WithEvents lblSorten As System.Windows.Forms.Label
    Friend WithEvents lblWiesen As System.Windows.Forms.Label
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents lblBetriebe As System.Windows.Forms.Label
    Friend WithEvents lblKulturen As System.Windows.Forms.Label
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblParzellenCount As System.Windows.Forms.Label
    Friend WithEvents lblParzellenCountNr As System.Windows.Forms.Label
    Friend WithEvents txtHl As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblGesamtHl As System.Windows.Forms.Label
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents dtBluehbeginn As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtErntebeginn As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblErntebeginn As System.Windows.Forms.Label
    Friend WithEvents lblBluehbeginn As System.Windows.Forms.Label
    Friend WithEvents cmdWiesengruppierung As System.Windows.Forms.Button
    Friend WithEvents cmdWiesenSortengruppierung As System.Windows.Forms.Button
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblKonzentration As System.Windows.Forms.Label
    Friend WithEvents lblAusgewaehlteParzHl As System.Windows.Forms.Label
    Friend WithEvents lblKonzentrierteParzHl As System.Windows.Forms.Label
    Friend WithEvents txtKonzentration As System.Windows.Forms.Label
    Friend WithEvents docMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabWiesen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabVorlagen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents grdVorlagen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdVorlageAnwenden As System.Windows.Forms.Button
    Friend WithEvents chkNurDatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkWassermengeNiederschlag As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSelectInsertAll As System.Windows.Forms.Button
    Friend WithEvents txtKonzMan As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmdInsertKonzHl As System.Windows.Forms.Button

End Class
