<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiaMaschinen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiaMaschinen))
        Me.grdMaschinen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtDauer = New System.Windows.Forms.MaskedTextBox()
        Me.lblStunden = New System.Windows.Forms.Label()
        Me.cmdSetData = New System.Windows.Forms.Button()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdMaschinen
        '
        Me.grdMaschinen.ColumnInfo = resources.GetString("grdMaschinen.ColumnInfo")
        Me.grdMaschinen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMaschinen.ExtendLastCol = True
        Me.grdMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdMaschinen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdMaschinen.Location = New System.Drawing.Point(6, 4)
        Me.grdMaschinen.Name = "grdMaschinen"
        Me.grdMaschinen.Rows.Count = 1
        Me.grdMaschinen.Rows.DefaultSize = 21
        Me.grdMaschinen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdMaschinen.Size = New System.Drawing.Size(393, 311)
        Me.grdMaschinen.StyleInfo = resources.GetString("grdMaschinen.StyleInfo")
        Me.grdMaschinen.TabIndex = 12
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(417, 121)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(168, 35)
        Me.cmdSelectAll.TabIndex = 14
        Me.cmdSelectAll.Text = "Alle Markieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(508, 4)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(86, 38)
        Me.cmdExit.TabIndex = 15
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'txtDauer
        '
        Me.txtDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDauer.Location = New System.Drawing.Point(468, 204)
        Me.txtDauer.Name = "txtDauer"
        Me.txtDauer.Size = New System.Drawing.Size(69, 24)
        Me.txtDauer.TabIndex = 16
        Me.txtDauer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStunden
        '
        Me.lblStunden.AutoSize = True
        Me.lblStunden.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStunden.Location = New System.Drawing.Point(450, 183)
        Me.lblStunden.Name = "lblStunden"
        Me.lblStunden.Size = New System.Drawing.Size(107, 18)
        Me.lblStunden.TabIndex = 17
        Me.lblStunden.Text = "Arbeitszeit in h:"
        '
        'cmdSetData
        '
        Me.cmdSetData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetData.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetData.ForeColor = System.Drawing.Color.Red
        Me.cmdSetData.Location = New System.Drawing.Point(417, 256)
        Me.cmdSetData.Name = "cmdSetData"
        Me.cmdSetData.Size = New System.Drawing.Size(168, 59)
        Me.cmdSetData.TabIndex = 18
        Me.cmdSetData.Text = "Maschinen übernehmen"
        Me.cmdSetData.UseVisualStyleBackColor = True
        '
        'frmDiaMaschinen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(597, 322)
        Me.Controls.Add(Me.cmdSetData)
        Me.Controls.Add(Me.lblStunden)
        Me.Controls.Add(Me.txtDauer)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.grdMaschinen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaMaschinen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswahl Maschinen"
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdMaschinen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents txtDauer As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblStunden As System.Windows.Forms.Label
    Friend WithEvents cmdSetData As System.Windows.Forms.Button
End Class
