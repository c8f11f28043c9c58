<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaterial
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmMaterial") Then fForms.Remove("frmMaterial")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaterial))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabMaterial = New System.Windows.Forms.TabPage()
        Me.lblmaschinencode = New System.Windows.Forms.Label()
        Me.cmdSucheMaterial = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.lblSorteCode = New System.Windows.Forms.Label()
        Me.txtSucheMaterial = New System.Windows.Forms.TextBox()
        Me.lblSucheMaterial = New System.Windows.Forms.Label()
        Me.cmdAddMaterial = New System.Windows.Forms.Button()
        Me.grdMaterialSuche = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.conMaterial = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AllesAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabMaterialart = New System.Windows.Forms.TabPage()
        Me.cmdAddMaterialart = New System.Windows.Forms.Button()
        Me.grdMaterialart = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tabMaterial.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMaterialSuche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMaterial.SuspendLayout()
        Me.tabMaterialart.SuspendLayout()
        CType(Me.grdMaterialart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabMaterial)
        Me.tabMain.Controls.Add(Me.tabMaterialart)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(12, 22)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(641, 507)
        Me.tabMain.TabIndex = 12
        '
        'tabMaterial
        '
        Me.tabMaterial.BackColor = System.Drawing.Color.Transparent
        Me.tabMaterial.Controls.Add(Me.lblmaschinencode)
        Me.tabMaterial.Controls.Add(Me.cmdSucheMaterial)
        Me.tabMaterial.Controls.Add(Me.picDelete)
        Me.tabMaterial.Controls.Add(Me.lblSorteCode)
        Me.tabMaterial.Controls.Add(Me.txtSucheMaterial)
        Me.tabMaterial.Controls.Add(Me.lblSucheMaterial)
        Me.tabMaterial.Controls.Add(Me.cmdAddMaterial)
        Me.tabMaterial.Controls.Add(Me.grdMaterialSuche)
        Me.tabMaterial.Location = New System.Drawing.Point(4, 29)
        Me.tabMaterial.Name = "tabMaterial"
        Me.tabMaterial.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMaterial.Size = New System.Drawing.Size(633, 474)
        Me.tabMaterial.TabIndex = 0
        Me.tabMaterial.Text = "Material"
        '
        'lblmaschinencode
        '
        Me.lblmaschinencode.AutoSize = True
        Me.lblmaschinencode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmaschinencode.Location = New System.Drawing.Point(602, 210)
        Me.lblmaschinencode.Name = "lblmaschinencode"
        Me.lblmaschinencode.Size = New System.Drawing.Size(0, 20)
        Me.lblmaschinencode.TabIndex = 89
        Me.lblmaschinencode.Visible = False
        '
        'cmdSucheMaterial
        '
        Me.cmdSucheMaterial.Image = CType(resources.GetObject("cmdSucheMaterial.Image"), System.Drawing.Image)
        Me.cmdSucheMaterial.Location = New System.Drawing.Point(269, 12)
        Me.cmdSucheMaterial.Name = "cmdSucheMaterial"
        Me.cmdSucheMaterial.Size = New System.Drawing.Size(34, 34)
        Me.cmdSucheMaterial.TabIndex = 87
        Me.cmdSucheMaterial.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(320, 6)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 14
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'lblSorteCode
        '
        Me.lblSorteCode.AutoSize = True
        Me.lblSorteCode.Location = New System.Drawing.Point(331, -12)
        Me.lblSorteCode.Name = "lblSorteCode"
        Me.lblSorteCode.Size = New System.Drawing.Size(0, 20)
        Me.lblSorteCode.TabIndex = 86
        Me.lblSorteCode.Visible = False
        '
        'txtSucheMaterial
        '
        Me.txtSucheMaterial.Location = New System.Drawing.Point(83, 16)
        Me.txtSucheMaterial.MaxLength = 50
        Me.txtSucheMaterial.Name = "txtSucheMaterial"
        Me.txtSucheMaterial.Size = New System.Drawing.Size(186, 26)
        Me.txtSucheMaterial.TabIndex = 85
        '
        'lblSucheMaterial
        '
        Me.lblSucheMaterial.AutoSize = True
        Me.lblSucheMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheMaterial.Location = New System.Drawing.Point(17, 16)
        Me.lblSucheMaterial.Name = "lblSucheMaterial"
        Me.lblSucheMaterial.Size = New System.Drawing.Size(60, 20)
        Me.lblSucheMaterial.TabIndex = 84
        Me.lblSucheMaterial.Text = "Suche"
        '
        'cmdAddMaterial
        '
        Me.cmdAddMaterial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddMaterial.Image = CType(resources.GetObject("cmdAddMaterial.Image"), System.Drawing.Image)
        Me.cmdAddMaterial.Location = New System.Drawing.Point(439, 3)
        Me.cmdAddMaterial.Name = "cmdAddMaterial"
        Me.cmdAddMaterial.Size = New System.Drawing.Size(194, 39)
        Me.cmdAddMaterial.TabIndex = 5
        Me.cmdAddMaterial.Text = "Neues Material"
        Me.cmdAddMaterial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddMaterial.UseVisualStyleBackColor = True
        '
        'grdMaterialSuche
        '
        Me.grdMaterialSuche.ColumnInfo = resources.GetString("grdMaterialSuche.ColumnInfo")
        Me.grdMaterialSuche.ContextMenuStrip = Me.conMaterial
        Me.grdMaterialSuche.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMaterialSuche.ExtendLastCol = True
        Me.grdMaterialSuche.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterialSuche.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdMaterialSuche.Location = New System.Drawing.Point(3, 48)
        Me.grdMaterialSuche.Name = "grdMaterialSuche"
        Me.grdMaterialSuche.Rows.Count = 1
        Me.grdMaterialSuche.Rows.DefaultSize = 23
        Me.grdMaterialSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdMaterialSuche.Size = New System.Drawing.Size(624, 415)
        Me.grdMaterialSuche.StyleInfo = resources.GetString("grdMaterialSuche.StyleInfo")
        Me.grdMaterialSuche.TabIndex = 4
        '
        'conMaterial
        '
        Me.conMaterial.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllesAnzeigenToolStripMenuItem})
        Me.conMaterial.Name = "conMaterial"
        Me.conMaterial.Size = New System.Drawing.Size(169, 26)
        '
        'AllesAnzeigenToolStripMenuItem
        '
        Me.AllesAnzeigenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllesAnzeigenToolStripMenuItem.Name = "AllesAnzeigenToolStripMenuItem"
        Me.AllesAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.AllesAnzeigenToolStripMenuItem.Text = "Alles anzeigen"
        '
        'tabMaterialart
        '
        Me.tabMaterialart.Controls.Add(Me.cmdAddMaterialart)
        Me.tabMaterialart.Controls.Add(Me.grdMaterialart)
        Me.tabMaterialart.Location = New System.Drawing.Point(4, 29)
        Me.tabMaterialart.Name = "tabMaterialart"
        Me.tabMaterialart.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMaterialart.Size = New System.Drawing.Size(633, 474)
        Me.tabMaterialart.TabIndex = 1
        Me.tabMaterialart.Text = "Materialart"
        Me.tabMaterialart.UseVisualStyleBackColor = True
        '
        'cmdAddMaterialart
        '
        Me.cmdAddMaterialart.Image = CType(resources.GetObject("cmdAddMaterialart.Image"), System.Drawing.Image)
        Me.cmdAddMaterialart.Location = New System.Drawing.Point(439, 9)
        Me.cmdAddMaterialart.Name = "cmdAddMaterialart"
        Me.cmdAddMaterialart.Size = New System.Drawing.Size(194, 39)
        Me.cmdAddMaterialart.TabIndex = 122
        Me.cmdAddMaterialart.Text = "Neue Materialart"
        Me.cmdAddMaterialart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddMaterialart.UseVisualStyleBackColor = True
        '
        'grdMaterialart
        '
        Me.grdMaterialart.ColumnInfo = resources.GetString("grdMaterialart.ColumnInfo")
        Me.grdMaterialart.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMaterialart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaterialart.Location = New System.Drawing.Point(6, 9)
        Me.grdMaterialart.Name = "grdMaterialart"
        Me.grdMaterialart.Rows.Count = 1
        Me.grdMaterialart.Rows.DefaultSize = 23
        Me.grdMaterialart.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdMaterialart.Size = New System.Drawing.Size(354, 447)
        Me.grdMaterialart.StyleInfo = resources.GetString("grdMaterialart.StyleInfo")
        Me.grdMaterialart.TabIndex = 121
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(531, 6)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(118, 39)
        Me.cmdExit.TabIndex = 14
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmMaterial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 531)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMaterial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Material"
        Me.tabMain.ResumeLayout(False)
        Me.tabMaterial.ResumeLayout(False)
        Me.tabMaterial.PerformLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMaterialSuche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMaterial.ResumeLayout(False)
        Me.tabMaterialart.ResumeLayout(False)
        CType(Me.grdMaterialart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabMaterial As System.Windows.Forms.TabPage
    Friend WithEvents lblmaschinencode As System.Windows.Forms.Label
    Friend WithEvents cmdSucheMaterial As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents lblSorteCode As System.Windows.Forms.Label
    Friend WithEvents txtSucheMaterial As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheMaterial As System.Windows.Forms.Label
    Friend WithEvents cmdAddMaterial As System.Windows.Forms.Button
    Friend WithEvents grdMaterialSuche As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents tabMaterialart As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddMaterialart As System.Windows.Forms.Button
    Friend WithEvents grdMaterialart As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents conMaterial As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AllesAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
