Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKloneSorten
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If bListed Then fForms.Remove("frmKlone")
        bListed = False
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKloneSorten))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabKulturen = New System.Windows.Forms.TabPage()
        Me.grdKulturen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddKultur = New System.Windows.Forms.Button()
        Me.cmdDelKultur = New System.Windows.Forms.Button()
        Me.tabSorten = New System.Windows.Forms.TabPage()
        Me.grdSorten = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddSorte = New System.Windows.Forms.Button()
        Me.cmdDelSorte = New System.Windows.Forms.Button()
        Me.tabKlone = New System.Windows.Forms.TabPage()
        Me.grdKlone = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddKlon = New System.Windows.Forms.Button()
        Me.cmdDelKlon = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tabKulturen.SuspendLayout()
        CType(Me.grdKulturen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSorten.SuspendLayout()
        CType(Me.grdSorten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKlone.SuspendLayout()
        CType(Me.grdKlone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabKulturen)
        Me.tabMain.Controls.Add(Me.tabSorten)
        Me.tabMain.Controls.Add(Me.tabKlone)
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(12, 12)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(720, 500)
        Me.tabMain.TabIndex = 0
        '
        'tabKulturen
        '
        Me.tabKulturen.Controls.Add(Me.cmdDelKultur)
        Me.tabKulturen.Controls.Add(Me.cmdAddKultur)
        Me.tabKulturen.Controls.Add(Me.grdKulturen)
        Me.tabKulturen.Location = New System.Drawing.Point(4, 27)
        Me.tabKulturen.Name = "tabKulturen"
        Me.tabKulturen.Size = New System.Drawing.Size(712, 469)
        Me.tabKulturen.TabIndex = 0
        Me.tabKulturen.Text = "Kulturen"
        Me.tabKulturen.UseVisualStyleBackColor = True
        '
        'grdKulturen
        '
        Me.grdKulturen.ColumnInfo = resources.GetString("grdKulturen.ColumnInfo")
        Me.grdKulturen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdKulturen.Location = New System.Drawing.Point(6, 6)
        Me.grdKulturen.Name = "grdKulturen"
        Me.grdKulturen.Rows.Count = 1
        Me.grdKulturen.Rows.DefaultSize = 23
        Me.grdKulturen.Size = New System.Drawing.Size(560, 455)
        Me.grdKulturen.StyleInfo = resources.GetString("grdKulturen.StyleInfo")
        Me.grdKulturen.TabIndex = 0
        '
        'cmdAddKultur
        '
        Me.cmdAddKultur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddKultur.Location = New System.Drawing.Point(572, 6)
        Me.cmdAddKultur.Name = "cmdAddKultur"
        Me.cmdAddKultur.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddKultur.TabIndex = 1
        Me.cmdAddKultur.Text = "Neue Kultur"
        Me.cmdAddKultur.UseVisualStyleBackColor = True
        '
        'cmdDelKultur
        '
        Me.cmdDelKultur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelKultur.Location = New System.Drawing.Point(572, 51)
        Me.cmdDelKultur.Name = "cmdDelKultur"
        Me.cmdDelKultur.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelKultur.TabIndex = 2
        Me.cmdDelKultur.Text = "Kultur löschen"
        Me.cmdDelKultur.UseVisualStyleBackColor = True
        '
        'tabSorten
        '
        Me.tabSorten.Controls.Add(Me.cmdDelSorte)
        Me.tabSorten.Controls.Add(Me.cmdAddSorte)
        Me.tabSorten.Controls.Add(Me.grdSorten)
        Me.tabSorten.Location = New System.Drawing.Point(4, 27)
        Me.tabSorten.Name = "tabSorten"
        Me.tabSorten.Size = New System.Drawing.Size(712, 469)
        Me.tabSorten.TabIndex = 1
        Me.tabSorten.Text = "Sorten"
        Me.tabSorten.UseVisualStyleBackColor = True
        '
        'grdSorten
        '
        Me.grdSorten.ColumnInfo = resources.GetString("grdSorten.ColumnInfo")
        Me.grdSorten.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdSorten.Location = New System.Drawing.Point(6, 6)
        Me.grdSorten.Name = "grdSorten"
        Me.grdSorten.Rows.Count = 1
        Me.grdSorten.Rows.DefaultSize = 23
        Me.grdSorten.Size = New System.Drawing.Size(560, 455)
        Me.grdSorten.StyleInfo = resources.GetString("grdSorten.StyleInfo")
        Me.grdSorten.TabIndex = 0
        '
        'cmdAddSorte
        '
        Me.cmdAddSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddSorte.Location = New System.Drawing.Point(572, 6)
        Me.cmdAddSorte.Name = "cmdAddSorte"
        Me.cmdAddSorte.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddSorte.TabIndex = 1
        Me.cmdAddSorte.Text = "Neue Sorte"
        Me.cmdAddSorte.UseVisualStyleBackColor = True
        '
        'cmdDelSorte
        '
        Me.cmdDelSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelSorte.Location = New System.Drawing.Point(572, 51)
        Me.cmdDelSorte.Name = "cmdDelSorte"
        Me.cmdDelSorte.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelSorte.TabIndex = 2
        Me.cmdDelSorte.Text = "Sorte löschen"
        Me.cmdDelSorte.UseVisualStyleBackColor = True
        '
        'tabKlone
        '
        Me.tabKlone.Controls.Add(Me.cmdDelKlon)
        Me.tabKlone.Controls.Add(Me.cmdAddKlon)
        Me.tabKlone.Controls.Add(Me.grdKlone)
        Me.tabKlone.Location = New System.Drawing.Point(4, 27)
        Me.tabKlone.Name = "tabKlone"
        Me.tabKlone.Size = New System.Drawing.Size(712, 469)
        Me.tabKlone.TabIndex = 2
        Me.tabKlone.Text = "Klone"
        Me.tabKlone.UseVisualStyleBackColor = True
        '
        'grdKlone
        '
        Me.grdKlone.ColumnInfo = resources.GetString("grdKlone.ColumnInfo")
        Me.grdKlone.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdKlone.Location = New System.Drawing.Point(6, 6)
        Me.grdKlone.Name = "grdKlone"
        Me.grdKlone.Rows.Count = 1
        Me.grdKlone.Rows.DefaultSize = 23
        Me.grdKlone.Size = New System.Drawing.Size(560, 455)
        Me.grdKlone.StyleInfo = resources.GetString("grdKlone.StyleInfo")
        Me.grdKlone.TabIndex = 0
        '
        'cmdAddKlon
        '
        Me.cmdAddKlon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddKlon.Location = New System.Drawing.Point(572, 6)
        Me.cmdAddKlon.Name = "cmdAddKlon"
        Me.cmdAddKlon.Size = New System.Drawing.Size(128, 39)
        Me.cmdAddKlon.TabIndex = 1
        Me.cmdAddKlon.Text = "Neuer Klon"
        Me.cmdAddKlon.UseVisualStyleBackColor = True
        '
        'cmdDelKlon
        '
        Me.cmdDelKlon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelKlon.Location = New System.Drawing.Point(572, 51)
        Me.cmdDelKlon.Name = "cmdDelKlon"
        Me.cmdDelKlon.Size = New System.Drawing.Size(128, 39)
        Me.cmdDelKlon.TabIndex = 2
        Me.cmdDelKlon.Text = "Klon löschen"
        Me.cmdDelKlon.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.Location = New System.Drawing.Point(738, 66)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(128, 57)
        Me.cmdImport.TabIndex = 2
        Me.cmdImport.Text = "Import aus Verbandsdaten"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(738, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmKloneSorten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(878, 524)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.tabMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKloneSorten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kulturen / Sorten / Klone"
        Me.tabMain.ResumeLayout(False)
        Me.tabKulturen.ResumeLayout(False)
        CType(Me.grdKulturen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSorten.ResumeLayout(False)
        CType(Me.grdSorten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKlone.ResumeLayout(False)
        CType(Me.grdKlone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabKulturen As System.Windows.Forms.TabPage
    Friend WithEvents grdKulturen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddKultur As System.Windows.Forms.Button
    Friend WithEvents cmdDelKultur As System.Windows.Forms.Button
    Friend WithEvents tabSorten As System.Windows.Forms.TabPage
    Friend WithEvents grdSorten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddSorte As System.Windows.Forms.Button
    Friend WithEvents cmdDelSorte As System.Windows.Forms.Button
    Friend WithEvents tabKlone As System.Windows.Forms.TabPage
    Friend WithEvents grdKlone As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddKlon As System.Windows.Forms.Button
    Friend WithEvents cmdDelKlon As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
