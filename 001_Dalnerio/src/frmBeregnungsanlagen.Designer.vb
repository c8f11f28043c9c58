Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeregnungsanlagen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmBeregnungsanlagen") Then fForms.Remove("frmBeregnungsanlagen")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeregnungsanlagen))
        Me.grdAnlagen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdAddAnlage = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdBepflanzungen = New System.Windows.Forms.Button()
        CType(Me.grdAnlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdAnlagen
        '
        Me.grdAnlagen.ColumnInfo = resources.GetString("grdAnlagen.ColumnInfo")
        Me.grdAnlagen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdAnlagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdAnlagen.Location = New System.Drawing.Point(12, 12)
        Me.grdAnlagen.Name = "grdAnlagen"
        Me.grdAnlagen.Size = New System.Drawing.Size(820, 500)
        Me.grdAnlagen.TabIndex = 0
        Me.grdAnlagen.Rows.Count = 1
        Me.grdAnlagen.Rows.DefaultSize = 23
        Me.grdAnlagen.StyleInfo = resources.GetString("grdAnlagen.StyleInfo")
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(838, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdAddAnlage
        '
        Me.cmdAddAnlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAnlage.Location = New System.Drawing.Point(838, 66)
        Me.cmdAddAnlage.Name = "cmdAddAnlage"
        Me.cmdAddAnlage.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddAnlage.TabIndex = 1
        Me.cmdAddAnlage.Text = "Neue Anlage"
        Me.cmdAddAnlage.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(838, 111)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Anlage löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdBepflanzungen
        '
        Me.cmdBepflanzungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBepflanzungen.Location = New System.Drawing.Point(838, 156)
        Me.cmdBepflanzungen.Name = "cmdBepflanzungen"
        Me.cmdBepflanzungen.Size = New System.Drawing.Size(128, 57)
        Me.cmdBepflanzungen.TabIndex = 3
        Me.cmdBepflanzungen.Text = "Bepflanzungen zuordnen"
        Me.cmdBepflanzungen.UseVisualStyleBackColor = True
        '
        'frmBeregnungsanlagen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 524)
        Me.Controls.Add(Me.cmdBepflanzungen)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAddAnlage)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdAnlagen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBeregnungsanlagen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Beregnungsanlagen"
        CType(Me.grdAnlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdAnlagen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdAddAnlage As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdBepflanzungen As System.Windows.Forms.Button
End Class
