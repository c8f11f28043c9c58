<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinheiten
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmEinheiten") Then fForms.Remove("frmEinheiten")
    End Sub
    Friend WithEvents grdEinheiten As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinheiten))
        Me.grdEinheiten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddEinheit = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdEinheitenImport = New System.Windows.Forms.Button()
        Me.cmdEinheitenAktJahr = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        CType(Me.grdEinheiten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdEinheiten
        '
        Me.grdEinheiten.ColumnInfo = resources.GetString("grdEinheiten.ColumnInfo")
        Me.grdEinheiten.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdEinheiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEinheiten.Location = New System.Drawing.Point(12, 1)
        Me.grdEinheiten.Name = "grdEinheiten"
        Me.grdEinheiten.Rows.Count = 14
        Me.grdEinheiten.Rows.DefaultSize = 23
        Me.grdEinheiten.Size = New System.Drawing.Size(324, 470)
        Me.grdEinheiten.StyleInfo = resources.GetString("grdEinheiten.StyleInfo")
        Me.grdEinheiten.TabIndex = 0
        '
        'cmdAddEinheit
        '
        Me.cmdAddEinheit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddEinheit.Image = CType(resources.GetObject("cmdAddEinheit.Image"), System.Drawing.Image)
        Me.cmdAddEinheit.Location = New System.Drawing.Point(342, 55)
        Me.cmdAddEinheit.Name = "cmdAddEinheit"
        Me.cmdAddEinheit.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddEinheit.TabIndex = 114
        Me.cmdAddEinheit.Text = "Neue Einheit"
        Me.cmdAddEinheit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddEinheit.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(342, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 117
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(385, 345)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 118
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdEinheitenImport
        '
        Me.cmdEinheitenImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinheitenImport.Location = New System.Drawing.Point(342, 100)
        Me.cmdEinheitenImport.Name = "cmdEinheitenImport"
        Me.cmdEinheitenImport.Size = New System.Drawing.Size(128, 39)
        Me.cmdEinheitenImport.TabIndex = 119
        Me.cmdEinheitenImport.Text = "Einheiten Import"
        Me.cmdEinheitenImport.UseVisualStyleBackColor = True
        '
        'cmdEinheitenAktJahr
        '
        Me.cmdEinheitenAktJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEinheitenAktJahr.Location = New System.Drawing.Point(342, 145)
        Me.cmdEinheitenAktJahr.Name = "cmdEinheitenAktJahr"
        Me.cmdEinheitenAktJahr.Size = New System.Drawing.Size(128, 57)
        Me.cmdEinheitenAktJahr.TabIndex = 139
        Me.cmdEinheitenAktJahr.Text = "Einheiten im akt. Jahr"
        Me.cmdEinheitenAktJahr.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(342, 208)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(128, 57)
        Me.cmdDelete.TabIndex = 140
        Me.cmdDelete.Text = "Einheiten löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'frmEinheiten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 483)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEinheitenAktJahr)
        Me.Controls.Add(Me.cmdEinheitenImport)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdAddEinheit)
        Me.Controls.Add(Me.grdEinheiten)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEinheiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Einheiten"
        CType(Me.grdEinheiten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdAddEinheit As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdEinheitenImport As System.Windows.Forms.Button
    Friend WithEvents cmdEinheitenAktJahr As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
End Class
