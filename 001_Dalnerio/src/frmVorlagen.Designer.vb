Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVorlagen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmvorlagen") Then fForms.Remove("frmvorlagen")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVorlagen))
        Me.grdVorlagen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblVorlage = New System.Windows.Forms.Label()
        Me.lblBuchungsart = New System.Windows.Forms.Label()
        Me.cboBuchungsart = New System.Windows.Forms.ComboBox()
        Me.lblWiesen = New System.Windows.Forms.Label()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblPersonen = New System.Windows.Forms.Label()
        Me.grdPersonen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblMaschinen = New System.Windows.Forms.Label()
        Me.grdMaschinen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdNeu = New System.Windows.Forms.Button()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.cmdLoeschen = New System.Windows.Forms.Button()
        Me.cmdZeileLoeschen = New System.Windows.Forms.Button()
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdVorlagen
        '
        Me.grdVorlagen.ColumnInfo = resources.GetString("grdVorlagen.ColumnInfo")
        Me.grdVorlagen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdVorlagen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVorlagen.Location = New System.Drawing.Point(12, 12)
        Me.grdVorlagen.Name = "grdVorlagen"
        Me.grdVorlagen.Size = New System.Drawing.Size(250, 536)
        Me.grdVorlagen.TabIndex = 0
        Me.grdVorlagen.AllowEditing = False
        Me.grdVorlagen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdVorlagen.Rows.Count = 1
        Me.grdVorlagen.Rows.DefaultSize = 23
        Me.grdVorlagen.StyleInfo = resources.GetString("grdVorlagen.StyleInfo")
        '
        'lblVorlage
        '
        Me.lblVorlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorlage.AutoSize = True
        Me.lblVorlage.Location = New System.Drawing.Point(270, 12)
        Me.lblVorlage.Name = "lblVorlage"
        Me.lblVorlage.Size = New System.Drawing.Size(150, 18)
        Me.lblVorlage.Text = "Neue Vorlage"
        '
        'lblBuchungsart
        '
        Me.lblBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchungsart.AutoSize = True
        Me.lblBuchungsart.Location = New System.Drawing.Point(270, 42)
        Me.lblBuchungsart.Name = "lblBuchungsart"
        Me.lblBuchungsart.Size = New System.Drawing.Size(150, 18)
        Me.lblBuchungsart.Text = "Buchungsart:"
        '
        'cboBuchungsart
        '
        Me.cboBuchungsart.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBuchungsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuchungsart.FormattingEnabled = True
        Me.cboBuchungsart.Location = New System.Drawing.Point(380, 39)
        Me.cboBuchungsart.Name = "cboBuchungsart"
        Me.cboBuchungsart.Size = New System.Drawing.Size(220, 26)
        Me.cboBuchungsart.TabIndex = 1
        '
        'lblWiesen
        '
        Me.lblWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWiesen.AutoSize = True
        Me.lblWiesen.Location = New System.Drawing.Point(270, 72)
        Me.lblWiesen.Name = "lblWiesen"
        Me.lblWiesen.Size = New System.Drawing.Size(150, 18)
        Me.lblWiesen.Text = "Wiesenabschnitte:"
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(270, 92)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Size = New System.Drawing.Size(566, 190)
        Me.grdWiesen.TabIndex = 2
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 23
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        '
        'lblPersonen
        '
        Me.lblPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPersonen.AutoSize = True
        Me.lblPersonen.Location = New System.Drawing.Point(270, 290)
        Me.lblPersonen.Name = "lblPersonen"
        Me.lblPersonen.Size = New System.Drawing.Size(150, 18)
        Me.lblPersonen.Text = "Personen:"
        '
        'grdPersonen
        '
        Me.grdPersonen.ColumnInfo = resources.GetString("grdPersonen.ColumnInfo")
        Me.grdPersonen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPersonen.Location = New System.Drawing.Point(270, 310)
        Me.grdPersonen.Name = "grdPersonen"
        Me.grdPersonen.Size = New System.Drawing.Size(566, 110)
        Me.grdPersonen.TabIndex = 3
        Me.grdPersonen.Rows.Count = 1
        Me.grdPersonen.Rows.DefaultSize = 23
        Me.grdPersonen.StyleInfo = resources.GetString("grdPersonen.StyleInfo")
        '
        'lblMaschinen
        '
        Me.lblMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaschinen.AutoSize = True
        Me.lblMaschinen.Location = New System.Drawing.Point(270, 428)
        Me.lblMaschinen.Name = "lblMaschinen"
        Me.lblMaschinen.Size = New System.Drawing.Size(150, 18)
        Me.lblMaschinen.Text = "Maschinen:"
        '
        'grdMaschinen
        '
        Me.grdMaschinen.ColumnInfo = resources.GetString("grdMaschinen.ColumnInfo")
        Me.grdMaschinen.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdMaschinen.Location = New System.Drawing.Point(270, 448)
        Me.grdMaschinen.Name = "grdMaschinen"
        Me.grdMaschinen.Size = New System.Drawing.Size(566, 100)
        Me.grdMaschinen.TabIndex = 4
        Me.grdMaschinen.Rows.Count = 1
        Me.grdMaschinen.Rows.DefaultSize = 23
        Me.grdMaschinen.StyleInfo = resources.GetString("grdMaschinen.StyleInfo")
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(842, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdNeu
        '
        Me.cmdNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeu.Location = New System.Drawing.Point(842, 66)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(128, 39)
        Me.cmdNeu.TabIndex = 5
        Me.cmdNeu.Text = "Neue Vorlage"
        Me.cmdNeu.UseVisualStyleBackColor = True
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichern.Location = New System.Drawing.Point(842, 111)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(128, 39)
        Me.cmdSpeichern.TabIndex = 6
        Me.cmdSpeichern.Text = "Vorlage speichern"
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoeschen.Location = New System.Drawing.Point(842, 156)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(128, 39)
        Me.cmdLoeschen.TabIndex = 7
        Me.cmdLoeschen.Text = "Vorlage löschen"
        Me.cmdLoeschen.UseVisualStyleBackColor = True
        '
        'cmdZeileLoeschen
        '
        Me.cmdZeileLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZeileLoeschen.Location = New System.Drawing.Point(842, 218)
        Me.cmdZeileLoeschen.Name = "cmdZeileLoeschen"
        Me.cmdZeileLoeschen.Size = New System.Drawing.Size(128, 39)
        Me.cmdZeileLoeschen.TabIndex = 8
        Me.cmdZeileLoeschen.Text = "Zeile löschen"
        Me.cmdZeileLoeschen.UseVisualStyleBackColor = True
        '
        'frmVorlagen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 560)
        Me.Controls.Add(Me.cmdZeileLoeschen)
        Me.Controls.Add(Me.cmdLoeschen)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.cmdNeu)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdMaschinen)
        Me.Controls.Add(Me.lblMaschinen)
        Me.Controls.Add(Me.grdPersonen)
        Me.Controls.Add(Me.lblPersonen)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.lblWiesen)
        Me.Controls.Add(Me.cboBuchungsart)
        Me.Controls.Add(Me.lblBuchungsart)
        Me.Controls.Add(Me.lblVorlage)
        Me.Controls.Add(Me.grdVorlagen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVorlagen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Buchungsvorlagen"
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMaschinen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdVorlagen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblVorlage As System.Windows.Forms.Label
    Friend WithEvents lblBuchungsart As System.Windows.Forms.Label
    Friend WithEvents cboBuchungsart As System.Windows.Forms.ComboBox
    Friend WithEvents lblWiesen As System.Windows.Forms.Label
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblPersonen As System.Windows.Forms.Label
    Friend WithEvents grdPersonen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblMaschinen As System.Windows.Forms.Label
    Friend WithEvents grdMaschinen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdNeu As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmdLoeschen As System.Windows.Forms.Button
    Friend WithEvents cmdZeileLoeschen As System.Windows.Forms.Button
End Class
