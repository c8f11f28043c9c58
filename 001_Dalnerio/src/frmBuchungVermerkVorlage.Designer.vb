Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuchungVermerkVorlage
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmBuchungvermerkvorlage") Then fForms.Remove("frmBuchungvermerkvorlage")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBuchungVermerkVorlage))
        Me.grdVorlagen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdAddVorlage = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdVorlagen
        '
        Me.grdVorlagen.ColumnInfo = resources.GetString("grdVorlagen.ColumnInfo")
        Me.grdVorlagen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVorlagen.ExtendLastCol = True
        Me.grdVorlagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVorlagen.Location = New System.Drawing.Point(12, 12)
        Me.grdVorlagen.Name = "grdVorlagen"
        Me.grdVorlagen.Rows.Count = 1
        Me.grdVorlagen.Rows.DefaultSize = 23
        Me.grdVorlagen.Size = New System.Drawing.Size(620, 420)
        Me.grdVorlagen.StyleInfo = resources.GetString("grdVorlagen.StyleInfo")
        Me.grdVorlagen.TabIndex = 0
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(638, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdAddVorlage
        '
        Me.cmdAddVorlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddVorlage.Location = New System.Drawing.Point(638, 66)
        Me.cmdAddVorlage.Name = "cmdAddVorlage"
        Me.cmdAddVorlage.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddVorlage.TabIndex = 1
        Me.cmdAddVorlage.Text = "Neue Vorlage"
        Me.cmdAddVorlage.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(638, 111)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Vorlage löschen"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'frmBuchungVermerkVorlage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 444)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAddVorlage)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdVorlagen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBuchungVermerkVorlage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Buchungsvermerk Vorlagen"
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdVorlagen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdAddVorlage As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
End Class
