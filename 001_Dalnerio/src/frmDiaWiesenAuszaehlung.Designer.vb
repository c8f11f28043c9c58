<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaWiesenAuszaehlung
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaWiesenAuszaehlung))
        Me.cmdGet = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGet
        '
        Me.cmdGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGet.ForeColor = System.Drawing.Color.Red
        Me.cmdGet.Location = New System.Drawing.Point(661, 443)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(163, 48)
        Me.cmdGet.TabIndex = 18
        Me.cmdGet.Text = "Übernehmen"
        Me.cmdGet.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(734, 2)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(103, 38)
        Me.cmdExit.TabIndex = 17
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(656, 370)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 16
        Me.cmdSelectAll.Text = "Alles Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdWiesen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdWiesen.Location = New System.Drawing.Point(12, 12)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdWiesen.Size = New System.Drawing.Size(623, 436)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 15
        '
        'frmDiaWiesenAuszaehlung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(849, 492)
        Me.Controls.Add(Me.cmdGet)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.grdWiesen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaWiesenAuszaehlung"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wiesen/Sorten Auswahl"
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
End Class
