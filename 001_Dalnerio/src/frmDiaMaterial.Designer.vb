<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaMaterial
    Inherits System.Windows.Forms.Form

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaMaterial))
        Me.cmdSetData = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdMaterial = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdShowAll = New System.Windows.Forms.Button()
        Me.cboMaterialArt = New System.Windows.Forms.ComboBox()
        Me.lblMaterialart = New System.Windows.Forms.Label()
        Me.lblMenge = New System.Windows.Forms.Label()
        Me.txtMenge = New System.Windows.Forms.MaskedTextBox()
        CType(Me.grdMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSetData
        '
        Me.cmdSetData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetData.ForeColor = System.Drawing.Color.Red
        Me.cmdSetData.Location = New System.Drawing.Point(576, 409)
        Me.cmdSetData.Name = "cmdSetData"
        Me.cmdSetData.Size = New System.Drawing.Size(227, 48)
        Me.cmdSetData.TabIndex = 24
        Me.cmdSetData.Text = "Material übernehmen"
        Me.cmdSetData.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(687, 1)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(116, 38)
        Me.cmdExit.TabIndex = 23
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'grdMaterial
        '
        Me.grdMaterial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdMaterial.ColumnInfo = resources.GetString("grdMaterial.ColumnInfo")
        Me.grdMaterial.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMaterial.ExtendLastCol = True
        Me.grdMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaterial.Location = New System.Drawing.Point(1, 1)
        Me.grdMaterial.Name = "grdMaterial"
        Me.grdMaterial.Rows.Count = 1
        Me.grdMaterial.Rows.DefaultSize = 21
        Me.grdMaterial.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMaterial.Size = New System.Drawing.Size(569, 466)
        Me.grdMaterial.StyleInfo = resources.GetString("grdMaterial.StyleInfo")
        Me.grdMaterial.TabIndex = 22
        '
        'grpFilter
        '
        Me.grpFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilter.Controls.Add(Me.cmdSelectAll)
        Me.grpFilter.Controls.Add(Me.cmdShowAll)
        Me.grpFilter.Controls.Add(Me.cboMaterialArt)
        Me.grpFilter.Controls.Add(Me.lblMaterialart)
        Me.grpFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFilter.Location = New System.Drawing.Point(576, 44)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(227, 286)
        Me.grpFilter.TabIndex = 25
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        Me.grpFilter.UseCompatibleTextRendering = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(26, 228)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 15
        Me.cmdSelectAll.Text = "Alle Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdShowAll
        '
        Me.cmdShowAll.Location = New System.Drawing.Point(25, 170)
        Me.cmdShowAll.Name = "cmdShowAll"
        Me.cmdShowAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdShowAll.TabIndex = 9
        Me.cmdShowAll.Text = "Alles anzeigen"
        Me.cmdShowAll.UseVisualStyleBackColor = True
        '
        'cboMaterialArt
        '
        Me.cboMaterialArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterialArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaterialArt.FormattingEnabled = True
        Me.cboMaterialArt.Location = New System.Drawing.Point(15, 40)
        Me.cboMaterialArt.Name = "cboMaterialArt"
        Me.cboMaterialArt.Size = New System.Drawing.Size(201, 26)
        Me.cboMaterialArt.TabIndex = 1
        '
        'lblMaterialart
        '
        Me.lblMaterialart.AutoSize = True
        Me.lblMaterialart.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaterialart.Location = New System.Drawing.Point(12, 22)
        Me.lblMaterialart.Name = "lblMaterialart"
        Me.lblMaterialart.Size = New System.Drawing.Size(81, 18)
        Me.lblMaterialart.TabIndex = 5
        Me.lblMaterialart.Text = "Materialart:"
        '
        'lblMenge
        '
        Me.lblMenge.AutoSize = True
        Me.lblMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenge.Location = New System.Drawing.Point(655, 344)
        Me.lblMenge.Name = "lblMenge"
        Me.lblMenge.Size = New System.Drawing.Size(68, 20)
        Me.lblMenge.TabIndex = 27
        Me.lblMenge.Text = "Menge:"
        '
        'txtMenge
        '
        Me.txtMenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMenge.Location = New System.Drawing.Point(642, 367)
        Me.txtMenge.Name = "txtMenge"
        Me.txtMenge.Size = New System.Drawing.Size(93, 26)
        Me.txtMenge.TabIndex = 26
        Me.txtMenge.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmDiaMaterial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(805, 469)
        Me.Controls.Add(Me.lblMenge)
        Me.Controls.Add(Me.txtMenge)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.cmdSetData)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdMaterial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaMaterial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswahl Material"
        CType(Me.grdMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSetData As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdMaterial As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShowAll As System.Windows.Forms.Button
    Friend WithEvents cboMaterialArt As System.Windows.Forms.ComboBox
    Friend WithEvents lblMaterialart As System.Windows.Forms.Label
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblMenge As System.Windows.Forms.Label
    Friend WithEvents txtMenge As System.Windows.Forms.MaskedTextBox
End Class
