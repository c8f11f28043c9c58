<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaPersonal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaPersonal))
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdPersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.cboGruppe = New System.Windows.Forms.ComboBox()
        Me.lblGruppe = New System.Windows.Forms.Label()
        Me.lblTat = New System.Windows.Forms.Label()
        Me.cboTat = New System.Windows.Forms.ComboBox()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.lblDauer = New System.Windows.Forms.Label()
        Me.cmdGet = New System.Windows.Forms.Button()
        Me.txtDauer = New System.Windows.Forms.MaskedTextBox()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(466, 2)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(86, 38)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'grdPersonen
        '
        Me.grdPersonen.ColumnInfo = resources.GetString("grdPersonen.ColumnInfo")
        Me.grdPersonen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdPersonen.ExtendLastCol = True
        Me.grdPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdPersonen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdPersonen.Location = New System.Drawing.Point(12, 12)
        Me.grdPersonen.Name = "grdPersonen"
        Me.grdPersonen.Rows.Count = 1
        Me.grdPersonen.Rows.DefaultSize = 21
        Me.grdPersonen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdPersonen.Size = New System.Drawing.Size(319, 311)
        Me.grdPersonen.StyleInfo = resources.GetString("grdPersonen.StyleInfo")
        Me.grdPersonen.TabIndex = 11
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.cboGruppe)
        Me.grpFilter.Controls.Add(Me.lblGruppe)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(338, 45)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(204, 118)
        Me.grpFilter.TabIndex = 12
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowAll.Location = New System.Drawing.Point(15, 76)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'cboGruppe
        '
        Me.cboGruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGruppe.FormattingEnabled = True
        Me.cboGruppe.Location = New System.Drawing.Point(15, 40)
        Me.cboGruppe.Name = "cboGruppe"
        Me.cboGruppe.Size = New System.Drawing.Size(168, 23)
        Me.cboGruppe.TabIndex = 1
        '
        'lblGruppe
        '
        Me.lblGruppe.AutoSize = True
        Me.lblGruppe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGruppe.Location = New System.Drawing.Point(12, 22)
        Me.lblGruppe.Name = "lblGruppe"
        Me.lblGruppe.Size = New System.Drawing.Size(63, 16)
        Me.lblGruppe.TabIndex = 5
        Me.lblGruppe.Text = "Gruppe:"
        '
        'lblTat
        '
        Me.lblTat.AutoSize = True
        Me.lblTat.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTat.Location = New System.Drawing.Point(350, 211)
        Me.lblTat.Name = "lblTat"
        Me.lblTat.Size = New System.Drawing.Size(67, 18)
        Me.lblTat.TabIndex = 6
        Me.lblTat.Text = "Tätigkeit:"
        '
        'cboTat
        '
        Me.cboTat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTat.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTat.FormattingEnabled = True
        Me.cboTat.Location = New System.Drawing.Point(353, 229)
        Me.cboTat.Name = "cboTat"
        Me.cboTat.Size = New System.Drawing.Size(168, 26)
        Me.cboTat.TabIndex = 2
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(353, 173)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 13
        Me.cmdSelectAll.Text = "Alles Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'lblDauer
        '
        Me.lblDauer.AutoSize = True
        Me.lblDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDauer.Location = New System.Drawing.Point(349, 255)
        Me.lblDauer.Name = "lblDauer"
        Me.lblDauer.Size = New System.Drawing.Size(79, 18)
        Me.lblDauer.TabIndex = 15
        Me.lblDauer.Text = "Dauer in h:"
        '
        'cmdGet
        '
        Me.cmdGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGet.ForeColor = System.Drawing.Color.Red
        Me.cmdGet.Location = New System.Drawing.Point(351, 303)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(189, 57)
        Me.cmdGet.TabIndex = 16
        Me.cmdGet.Text = "Personen Übernehmen"
        Me.cmdGet.UseVisualStyleBackColor = True
        '
        'txtDauer
        '
        Me.txtDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDauer.Location = New System.Drawing.Point(352, 273)
        Me.txtDauer.Name = "txtDauer"
        Me.txtDauer.Size = New System.Drawing.Size(65, 24)
        Me.txtDauer.TabIndex = 17
        Me.txtDauer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmDiaPersonal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 367)
        Me.Controls.Add(Me.txtDauer)
        Me.Controls.Add(Me.cmdGet)
        Me.Controls.Add(Me.lblDauer)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.grdPersonen)
        Me.Controls.Add(Me.lblTat)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cboTat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaPersonal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswahl Personen"
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdPersonen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents cboGruppe As System.Windows.Forms.ComboBox
    Friend WithEvents lblTat As System.Windows.Forms.Label
    Friend WithEvents lblGruppe As System.Windows.Forms.Label
    Friend WithEvents cboTat As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblDauer As System.Windows.Forms.Label
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents txtDauer As System.Windows.Forms.MaskedTextBox
End Class
