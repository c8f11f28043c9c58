<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaMittel
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaMittel))
        Me.cmdSetData = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdMittel = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.grpEinsatzgrung = New System.Windows.Forms.GroupBox()
        Me.cboEinsatz = New System.Windows.Forms.ComboBox()
        Me.lblEinsatz = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.lblEinsatzgrund = New System.Windows.Forms.Label()
        Me.lblNahrstoffe = New System.Windows.Forms.Label()
        Me.cboEinsatzgrund = New System.Windows.Forms.ComboBox()
        Me.cboMittelArt = New System.Windows.Forms.ComboBox()
        Me.cboNahrstoffe = New System.Windows.Forms.ComboBox()
        Me.lblWirkstoffe = New System.Windows.Forms.Label()
        Me.lblMittelart = New System.Windows.Forms.Label()
        Me.cboWirkstoffe = New System.Windows.Forms.ComboBox()
        Me.chkWarnungen = New System.Windows.Forms.CheckBox()
        Me.lblMittelCount = New System.Windows.Forms.Label()
        Me.cmdSucheMittel = New System.Windows.Forms.Button()
        Me.txtSucheMittel = New System.Windows.Forms.TextBox()
        Me.lblSucheMittel = New System.Windows.Forms.Label()
        Me.grdHidden = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEinsatzgrung.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        CType(Me.grdHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSetData
        '
        Me.cmdSetData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetData.ForeColor = System.Drawing.Color.Red
        Me.cmdSetData.Location = New System.Drawing.Point(718, 438)
        Me.cmdSetData.Name = "cmdSetData"
        Me.cmdSetData.Size = New System.Drawing.Size(201, 58)
        Me.cmdSetData.TabIndex = 21
        Me.cmdSetData.Text = "Mittel übernehmen"
        Me.cmdSetData.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(811, 3)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(119, 38)
        Me.cmdExit.TabIndex = 20
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'grdMittel
        '
        Me.grdMittel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdMittel.ColumnInfo = resources.GetString("grdMittel.ColumnInfo")
        Me.grdMittel.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMittel.ExtendLastCol = True
        Me.grdMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMittel.Location = New System.Drawing.Point(1, 43)
        Me.grdMittel.Name = "grdMittel"
        Me.grdMittel.Rows.Count = 1
        Me.grdMittel.Rows.DefaultSize = 21
        Me.grdMittel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMittel.Size = New System.Drawing.Size(696, 463)
        Me.grdMittel.StyleInfo = resources.GetString("grdMittel.StyleInfo")
        Me.grdMittel.TabIndex = 19
        '
        'grpEinsatzgrung
        '
        Me.grpEinsatzgrung.Controls.Add(Me.cboEinsatz)
        Me.grpEinsatzgrung.Controls.Add(Me.lblEinsatz)
        Me.grpEinsatzgrung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpEinsatzgrung.Location = New System.Drawing.Point(703, 319)
        Me.grpEinsatzgrung.Name = "grpEinsatzgrung"
        Me.grpEinsatzgrung.Size = New System.Drawing.Size(227, 78)
        Me.grpEinsatzgrung.TabIndex = 22
        Me.grpEinsatzgrung.TabStop = False
        Me.grpEinsatzgrung.Text = "Zusätze"
        '
        'cboEinsatz
        '
        Me.cboEinsatz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEinsatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEinsatz.FormattingEnabled = True
        Me.cboEinsatz.Location = New System.Drawing.Point(14, 39)
        Me.cboEinsatz.Name = "cboEinsatz"
        Me.cboEinsatz.Size = New System.Drawing.Size(202, 26)
        Me.cboEinsatz.TabIndex = 4
        '
        'lblEinsatz
        '
        Me.lblEinsatz.AutoSize = True
        Me.lblEinsatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEinsatz.Location = New System.Drawing.Point(11, 20)
        Me.lblEinsatz.Name = "lblEinsatz"
        Me.lblEinsatz.Size = New System.Drawing.Size(98, 18)
        Me.lblEinsatz.TabIndex = 1
        Me.lblEinsatz.Text = "Einsatzgrund:"
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.lblEinsatzgrund)
        Me.grpFilter.Controls.Add(Me.lblNahrstoffe)
        Me.grpFilter.Controls.Add(Me.cboEinsatzgrund)
        Me.grpFilter.Controls.Add(Me.cboMittelArt)
        Me.grpFilter.Controls.Add(Me.cboNahrstoffe)
        Me.grpFilter.Controls.Add(Me.lblWirkstoffe)
        Me.grpFilter.Controls.Add(Me.lblMittelart)
        Me.grpFilter.Controls.Add(Me.cboWirkstoffe)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(703, 66)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(227, 254)
        Me.grpFilter.TabIndex = 23
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAll.Location = New System.Drawing.Point(29, 210)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'lblEinsatzgrund
        '
        Me.lblEinsatzgrund.AutoSize = True
        Me.lblEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEinsatzgrund.Location = New System.Drawing.Point(12, 160)
        Me.lblEinsatzgrund.Name = "lblEinsatzgrund"
        Me.lblEinsatzgrund.Size = New System.Drawing.Size(98, 18)
        Me.lblEinsatzgrund.TabIndex = 8
        Me.lblEinsatzgrund.Text = "Einsatzgrund:"
        '
        'lblNahrstoffe
        '
        Me.lblNahrstoffe.AutoSize = True
        Me.lblNahrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNahrstoffe.Location = New System.Drawing.Point(12, 114)
        Me.lblNahrstoffe.Name = "lblNahrstoffe"
        Me.lblNahrstoffe.Size = New System.Drawing.Size(81, 18)
        Me.lblNahrstoffe.TabIndex = 7
        Me.lblNahrstoffe.Text = "Nährstoffe:"
        '
        'cboEinsatzgrund
        '
        Me.cboEinsatzgrund.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEinsatzgrund.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEinsatzgrund.FormattingEnabled = True
        Me.cboEinsatzgrund.Location = New System.Drawing.Point(15, 178)
        Me.cboEinsatzgrund.Name = "cboEinsatzgrund"
        Me.cboEinsatzgrund.Size = New System.Drawing.Size(201, 26)
        Me.cboEinsatzgrund.TabIndex = 4
        '
        'cboMittelArt
        '
        Me.cboMittelArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMittelArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMittelArt.FormattingEnabled = True
        Me.cboMittelArt.Location = New System.Drawing.Point(15, 40)
        Me.cboMittelArt.Name = "cboMittelArt"
        Me.cboMittelArt.Size = New System.Drawing.Size(201, 26)
        Me.cboMittelArt.TabIndex = 1
        '
        'cboNahrstoffe
        '
        Me.cboNahrstoffe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNahrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNahrstoffe.FormattingEnabled = True
        Me.cboNahrstoffe.Location = New System.Drawing.Point(15, 132)
        Me.cboNahrstoffe.Name = "cboNahrstoffe"
        Me.cboNahrstoffe.Size = New System.Drawing.Size(201, 26)
        Me.cboNahrstoffe.TabIndex = 3
        '
        'lblWirkstoffe
        '
        Me.lblWirkstoffe.AutoSize = True
        Me.lblWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirkstoffe.Location = New System.Drawing.Point(12, 70)
        Me.lblWirkstoffe.Name = "lblWirkstoffe"
        Me.lblWirkstoffe.Size = New System.Drawing.Size(80, 18)
        Me.lblWirkstoffe.TabIndex = 6
        Me.lblWirkstoffe.Text = "Wirkstoffe:"
        '
        'lblMittelart
        '
        Me.lblMittelart.AutoSize = True
        Me.lblMittelart.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelart.Location = New System.Drawing.Point(12, 22)
        Me.lblMittelart.Name = "lblMittelart"
        Me.lblMittelart.Size = New System.Drawing.Size(64, 18)
        Me.lblMittelart.TabIndex = 5
        Me.lblMittelart.Text = "Mittelart:"
        '
        'cboWirkstoffe
        '
        Me.cboWirkstoffe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWirkstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirkstoffe.FormattingEnabled = True
        Me.cboWirkstoffe.Location = New System.Drawing.Point(15, 88)
        Me.cboWirkstoffe.Name = "cboWirkstoffe"
        Me.cboWirkstoffe.Size = New System.Drawing.Size(201, 26)
        Me.cboWirkstoffe.TabIndex = 2
        '
        'chkWarnungen
        '
        Me.chkWarnungen.AutoSize = True
        Me.chkWarnungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnungen.Location = New System.Drawing.Point(718, 43)
        Me.chkWarnungen.Name = "chkWarnungen"
        Me.chkWarnungen.Size = New System.Drawing.Size(166, 22)
        Me.chkWarnungen.TabIndex = 24
        Me.chkWarnungen.Text = "Warnungen anzeigen"
        Me.chkWarnungen.UseVisualStyleBackColor = True
        '
        'lblMittelCount
        '
        Me.lblMittelCount.AutoSize = True
        Me.lblMittelCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittelCount.Location = New System.Drawing.Point(400, 15)
        Me.lblMittelCount.Name = "lblMittelCount"
        Me.lblMittelCount.Size = New System.Drawing.Size(0, 16)
        Me.lblMittelCount.TabIndex = 118
        '
        'cmdSucheMittel
        '
        Me.cmdSucheMittel.Image = CType(resources.GetObject("cmdSucheMittel.Image"), System.Drawing.Image)
        Me.cmdSucheMittel.Location = New System.Drawing.Point(270, 8)
        Me.cmdSucheMittel.Name = "cmdSucheMittel"
        Me.cmdSucheMittel.Size = New System.Drawing.Size(124, 34)
        Me.cmdSucheMittel.TabIndex = 117
        Me.cmdSucheMittel.UseVisualStyleBackColor = True
        '
        'txtSucheMittel
        '
        Me.txtSucheMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSucheMittel.Location = New System.Drawing.Point(63, 12)
        Me.txtSucheMittel.Name = "txtSucheMittel"
        Me.txtSucheMittel.Size = New System.Drawing.Size(201, 26)
        Me.txtSucheMittel.TabIndex = 116
        '
        'lblSucheMittel
        '
        Me.lblSucheMittel.AutoSize = True
        Me.lblSucheMittel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheMittel.Location = New System.Drawing.Point(7, 12)
        Me.lblSucheMittel.Name = "lblSucheMittel"
        Me.lblSucheMittel.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheMittel.TabIndex = 115
        Me.lblSucheMittel.Text = "Suche"
        '
        'grdHidden
        '
        Me.grdHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdHidden.ColumnInfo = resources.GetString("grdHidden.ColumnInfo")
        Me.grdHidden.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdHidden.ExtendLastCol = True
        Me.grdHidden.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHidden.Location = New System.Drawing.Point(1, 375)
        Me.grdHidden.Name = "grdHidden"
        Me.grdHidden.Rows.Count = 1
        Me.grdHidden.Rows.DefaultSize = 21
        Me.grdHidden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdHidden.Size = New System.Drawing.Size(696, 131)
        Me.grdHidden.StyleInfo = resources.GetString("grdHidden.StyleInfo")
        Me.grdHidden.TabIndex = 119
        Me.grdHidden.Visible = False
        '
        'frmDiaMittel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(935, 508)
        Me.Controls.Add(Me.grdHidden)
        Me.Controls.Add(Me.lblMittelCount)
        Me.Controls.Add(Me.cmdSucheMittel)
        Me.Controls.Add(Me.txtSucheMittel)
        Me.Controls.Add(Me.lblSucheMittel)
        Me.Controls.Add(Me.chkWarnungen)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.grpEinsatzgrung)
        Me.Controls.Add(Me.cmdSetData)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdMittel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaMittel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswahl Mittel/Dünger"
        CType(Me.grdMittel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEinsatzgrung.ResumeLayout(False)
        Me.grpEinsatzgrung.PerformLayout()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        CType(Me.grdHidden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSetData As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdMittel As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpEinsatzgrung As System.Windows.Forms.GroupBox
    Friend WithEvents lblEinsatz As System.Windows.Forms.Label
    Friend WithEvents cboEinsatz As System.Windows.Forms.ComboBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents lblEinsatzgrund As System.Windows.Forms.Label
    Friend WithEvents lblNahrstoffe As System.Windows.Forms.Label
    Friend WithEvents cboEinsatzgrund As System.Windows.Forms.ComboBox
    Friend WithEvents cboMittelArt As System.Windows.Forms.ComboBox
    Friend WithEvents cboNahrstoffe As System.Windows.Forms.ComboBox
    Friend WithEvents lblWirkstoffe As System.Windows.Forms.Label
    Friend WithEvents lblMittelart As System.Windows.Forms.Label
    Friend WithEvents cboWirkstoffe As System.Windows.Forms.ComboBox
    Friend WithEvents chkWarnungen As System.Windows.Forms.CheckBox
    Friend WithEvents lblMittelCount As System.Windows.Forms.Label
    Friend WithEvents cmdSucheMittel As System.Windows.Forms.Button
    Friend WithEvents txtSucheMittel As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheMittel As System.Windows.Forms.Label
    Friend WithEvents grdHidden As C1.Win.C1FlexGrid.C1FlexGrid
End Class
