<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuengerNaehrstoffe
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDuengerNaehrstoffe))
        Me.grdnaehrstoffe = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.cmdUebernahmen = New System.Windows.Forms.Button()
        CType(Me.grdnaehrstoffe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdnaehrstoffe
        '
        Me.grdnaehrstoffe.ColumnInfo = resources.GetString("grdnaehrstoffe.ColumnInfo")
        Me.grdnaehrstoffe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdnaehrstoffe.Location = New System.Drawing.Point(12, 12)
        Me.grdnaehrstoffe.Name = "grdnaehrstoffe"
        Me.grdnaehrstoffe.Rows.Count = 1
        Me.grdnaehrstoffe.Rows.DefaultSize = 19
        Me.grdnaehrstoffe.Size = New System.Drawing.Size(619, 285)
        Me.grdnaehrstoffe.StyleInfo = resources.GetString("grdnaehrstoffe.StyleInfo")
        Me.grdnaehrstoffe.TabIndex = 63
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(637, 11)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(112, 38)
        Me.cmdExit.TabIndex = 62
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdCalc
        '
        Me.cmdCalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalc.Location = New System.Drawing.Point(637, 53)
        Me.cmdCalc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(112, 38)
        Me.cmdCalc.TabIndex = 64
        Me.cmdCalc.Text = "Berechnen"
        Me.cmdCalc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'cmdUebernahmen
        '
        Me.cmdUebernahmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUebernahmen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUebernahmen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUebernahmen.Location = New System.Drawing.Point(637, 95)
        Me.cmdUebernahmen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdUebernahmen.Name = "cmdUebernahmen"
        Me.cmdUebernahmen.Size = New System.Drawing.Size(112, 38)
        Me.cmdUebernahmen.TabIndex = 65
        Me.cmdUebernahmen.Text = "Übernehmen"
        Me.cmdUebernahmen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUebernahmen.UseVisualStyleBackColor = True
        '
        'frmDuengerNaehrstoffe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 309)
        Me.Controls.Add(Me.cmdUebernahmen)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.grdnaehrstoffe)
        Me.Controls.Add(Me.cmdExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDuengerNaehrstoffe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dünger - Nährstoffe "
        CType(Me.grdnaehrstoffe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdnaehrstoffe As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents cmdUebernahmen As System.Windows.Forms.Button
End Class
