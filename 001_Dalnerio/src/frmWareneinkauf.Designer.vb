Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWareneinkauf
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmWareneinkauf") Then fForms.Remove("frmWareneinkauf")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWareneinkauf))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabMittel = New System.Windows.Forms.TabPage()
        Me.grdEinkauf = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddEinkauf = New System.Windows.Forms.Button()
        Me.cmdDelEinkauf = New System.Windows.Forms.Button()
        Me.tabMaterial = New System.Windows.Forms.TabPage()
        Me.grdEinkaufMaterial = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddEinkaufMaterial = New System.Windows.Forms.Button()
        Me.cmdDelEinkaufMaterial = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tabMittel.SuspendLayout()
        CType(Me.grdEinkauf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMaterial.SuspendLayout()
        CType(Me.grdEinkaufMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabMittel)
        Me.tabMain.Controls.Add(Me.tabMaterial)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(12, 12)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Size = New System.Drawing.Size(870, 500)
        Me.tabMain.TabIndex = 0
        '
        'tabMittel
        '
        Me.tabMittel.Controls.Add(Me.cmdDelEinkauf)
        Me.tabMittel.Controls.Add(Me.cmdAddEinkauf)
        Me.tabMittel.Controls.Add(Me.grdEinkauf)
        Me.tabMittel.Location = New System.Drawing.Point(4, 27)
        Me.tabMittel.Name = "tabMittel"
        Me.tabMittel.Size = New System.Drawing.Size(862, 469)
        Me.tabMittel.TabIndex = 0
        Me.tabMittel.Text = "Pflanzenschutz / Dünger"
        Me.tabMittel.UseVisualStyleBackColor = True
        '
        'grdEinkauf
        '
        Me.grdEinkauf.ColumnInfo = resources.GetString("grdEinkauf.ColumnInfo")
        Me.grdEinkauf.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdEinkauf.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEinkauf.Location = New System.Drawing.Point(6, 6)
        Me.grdEinkauf.Name = "grdEinkauf"
        Me.grdEinkauf.Size = New System.Drawing.Size(850, 410)
        Me.grdEinkauf.TabIndex = 0
        Me.grdEinkauf.Rows.Count = 1
        Me.grdEinkauf.Rows.DefaultSize = 23
        Me.grdEinkauf.StyleInfo = resources.GetString("grdEinkauf.StyleInfo")
        '
        'cmdAddEinkauf
        '
        Me.cmdAddEinkauf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddEinkauf.Location = New System.Drawing.Point(6, 424)
        Me.cmdAddEinkauf.Name = "cmdAddEinkauf"
        Me.cmdAddEinkauf.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddEinkauf.TabIndex = 1
        Me.cmdAddEinkauf.Text = "Neuer Einkauf"
        Me.cmdAddEinkauf.UseVisualStyleBackColor = True
        '
        'cmdDelEinkauf
        '
        Me.cmdDelEinkauf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelEinkauf.Location = New System.Drawing.Point(140, 424)
        Me.cmdDelEinkauf.Name = "cmdDelEinkauf"
        Me.cmdDelEinkauf.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelEinkauf.TabIndex = 2
        Me.cmdDelEinkauf.Text = "Einkauf löschen"
        Me.cmdDelEinkauf.UseVisualStyleBackColor = True
        '
        'tabMaterial
        '
        Me.tabMaterial.Controls.Add(Me.cmdDelEinkaufMaterial)
        Me.tabMaterial.Controls.Add(Me.cmdAddEinkaufMaterial)
        Me.tabMaterial.Controls.Add(Me.grdEinkaufMaterial)
        Me.tabMaterial.Location = New System.Drawing.Point(4, 27)
        Me.tabMaterial.Name = "tabMaterial"
        Me.tabMaterial.Size = New System.Drawing.Size(862, 469)
        Me.tabMaterial.TabIndex = 1
        Me.tabMaterial.Text = "Material"
        Me.tabMaterial.UseVisualStyleBackColor = True
        '
        'grdEinkaufMaterial
        '
        Me.grdEinkaufMaterial.ColumnInfo = resources.GetString("grdEinkaufMaterial.ColumnInfo")
        Me.grdEinkaufMaterial.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdEinkaufMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEinkaufMaterial.Location = New System.Drawing.Point(6, 6)
        Me.grdEinkaufMaterial.Name = "grdEinkaufMaterial"
        Me.grdEinkaufMaterial.Size = New System.Drawing.Size(850, 410)
        Me.grdEinkaufMaterial.TabIndex = 0
        Me.grdEinkaufMaterial.Rows.Count = 1
        Me.grdEinkaufMaterial.Rows.DefaultSize = 23
        Me.grdEinkaufMaterial.StyleInfo = resources.GetString("grdEinkaufMaterial.StyleInfo")
        '
        'cmdAddEinkaufMaterial
        '
        Me.cmdAddEinkaufMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddEinkaufMaterial.Location = New System.Drawing.Point(6, 424)
        Me.cmdAddEinkaufMaterial.Name = "cmdAddEinkaufMaterial"
        Me.cmdAddEinkaufMaterial.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddEinkaufMaterial.TabIndex = 1
        Me.cmdAddEinkaufMaterial.Text = "Neuer Einkauf"
        Me.cmdAddEinkaufMaterial.UseVisualStyleBackColor = True
        '
        'cmdDelEinkaufMaterial
        '
        Me.cmdDelEinkaufMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelEinkaufMaterial.Location = New System.Drawing.Point(140, 424)
        Me.cmdDelEinkaufMaterial.Name = "cmdDelEinkaufMaterial"
        Me.cmdDelEinkaufMaterial.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelEinkaufMaterial.TabIndex = 2
        Me.cmdDelEinkaufMaterial.Text = "Einkauf löschen"
        Me.cmdDelEinkaufMaterial.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(888, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmWareneinkauf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 524)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tabMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWareneinkauf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wareneinkauf"
        Me.tabMain.ResumeLayout(False)
        Me.tabMittel.ResumeLayout(False)
        CType(Me.grdEinkauf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMaterial.ResumeLayout(False)
        CType(Me.grdEinkaufMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabMittel As System.Windows.Forms.TabPage
    Friend WithEvents grdEinkauf As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddEinkauf As System.Windows.Forms.Button
    Friend WithEvents cmdDelEinkauf As System.Windows.Forms.Button
    Friend WithEvents tabMaterial As System.Windows.Forms.TabPage
    Friend WithEvents grdEinkaufMaterial As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddEinkaufMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdDelEinkaufMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
