Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeuanpflanzung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmNeuanpflanzung") Then fForms.Remove("frmNeuanpflanzung")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNeuanpflanzung))
        Me.grdWiesenabschnitte = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grpRodung = New System.Windows.Forms.GroupBox()
        Me.lblRodedatum = New System.Windows.Forms.Label()
        Me.dtRodung = New System.Windows.Forms.DateTimePicker()
        Me.cmdRodung = New System.Windows.Forms.Button()
        Me.grpNeuanpflanzung = New System.Windows.Forms.GroupBox()
        Me.lblKultur = New System.Windows.Forms.Label()
        Me.cboKultur = New System.Windows.Forms.ComboBox()
        Me.lblSorte = New System.Windows.Forms.Label()
        Me.cboSorte = New System.Windows.Forms.ComboBox()
        Me.lblKlon = New System.Windows.Forms.Label()
        Me.cboKlon = New System.Windows.Forms.ComboBox()
        Me.lblPflanzjahr = New System.Windows.Forms.Label()
        Me.txtPflanzjahr = New System.Windows.Forms.TextBox()
        Me.lblPflanzmenge = New System.Windows.Forms.Label()
        Me.txtPflanzmenge = New System.Windows.Forms.TextBox()
        Me.cmdNeuanpflanzung = New System.Windows.Forms.Button()
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRodung.SuspendLayout()
        Me.grpNeuanpflanzung.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdWiesenabschnitte
        '
        Me.grdWiesenabschnitte.ColumnInfo = resources.GetString("grdWiesenabschnitte.ColumnInfo")
        Me.grdWiesenabschnitte.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdWiesenabschnitte.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesenabschnitte.Location = New System.Drawing.Point(12, 12)
        Me.grdWiesenabschnitte.Name = "grdWiesenabschnitte"
        Me.grdWiesenabschnitte.Size = New System.Drawing.Size(620, 500)
        Me.grdWiesenabschnitte.TabIndex = 0
        Me.grdWiesenabschnitte.AllowEditing = False
        Me.grdWiesenabschnitte.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdWiesenabschnitte.Rows.Count = 1
        Me.grdWiesenabschnitte.Rows.DefaultSize = 23
        Me.grdWiesenabschnitte.StyleInfo = resources.GetString("grdWiesenabschnitte.StyleInfo")
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(766, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 48)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'grpRodung
        '
        Me.grpRodung.Controls.Add(Me.cmdRodung)
        Me.grpRodung.Controls.Add(Me.dtRodung)
        Me.grpRodung.Controls.Add(Me.lblRodedatum)
        Me.grpRodung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRodung.Location = New System.Drawing.Point(638, 66)
        Me.grpRodung.Name = "grpRodung"
        Me.grpRodung.Size = New System.Drawing.Size(260, 120)
        Me.grpRodung.TabIndex = 1
        Me.grpRodung.TabStop = False
        Me.grpRodung.Text = "Rodung"
        '
        'lblRodedatum
        '
        Me.lblRodedatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRodedatum.AutoSize = True
        Me.lblRodedatum.Location = New System.Drawing.Point(12, 25)
        Me.lblRodedatum.Name = "lblRodedatum"
        Me.lblRodedatum.Size = New System.Drawing.Size(100, 18)
        Me.lblRodedatum.Text = "Rodungsdatum:"
        '
        'dtRodung
        '
        Me.dtRodung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtRodung.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtRodung.Location = New System.Drawing.Point(12, 45)
        Me.dtRodung.Name = "dtRodung"
        Me.dtRodung.Size = New System.Drawing.Size(236, 24)
        Me.dtRodung.TabIndex = 0
        '
        'cmdRodung
        '
        Me.cmdRodung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRodung.Location = New System.Drawing.Point(12, 75)
        Me.cmdRodung.Name = "cmdRodung"
        Me.cmdRodung.Size = New System.Drawing.Size(236, 35)
        Me.cmdRodung.TabIndex = 1
        Me.cmdRodung.Text = "Rodung eintragen"
        Me.cmdRodung.UseVisualStyleBackColor = True
        '
        'grpNeuanpflanzung
        '
        Me.grpNeuanpflanzung.Controls.Add(Me.cmdNeuanpflanzung)
        Me.grpNeuanpflanzung.Controls.Add(Me.txtPflanzmenge)
        Me.grpNeuanpflanzung.Controls.Add(Me.lblPflanzmenge)
        Me.grpNeuanpflanzung.Controls.Add(Me.txtPflanzjahr)
        Me.grpNeuanpflanzung.Controls.Add(Me.lblPflanzjahr)
        Me.grpNeuanpflanzung.Controls.Add(Me.cboKlon)
        Me.grpNeuanpflanzung.Controls.Add(Me.lblKlon)
        Me.grpNeuanpflanzung.Controls.Add(Me.cboSorte)
        Me.grpNeuanpflanzung.Controls.Add(Me.lblSorte)
        Me.grpNeuanpflanzung.Controls.Add(Me.cboKultur)
        Me.grpNeuanpflanzung.Controls.Add(Me.lblKultur)
        Me.grpNeuanpflanzung.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNeuanpflanzung.Location = New System.Drawing.Point(638, 192)
        Me.grpNeuanpflanzung.Name = "grpNeuanpflanzung"
        Me.grpNeuanpflanzung.Size = New System.Drawing.Size(260, 320)
        Me.grpNeuanpflanzung.TabIndex = 2
        Me.grpNeuanpflanzung.TabStop = False
        Me.grpNeuanpflanzung.Text = "Neuanpflanzung"
        '
        'lblKultur
        '
        Me.lblKultur.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKultur.AutoSize = True
        Me.lblKultur.Location = New System.Drawing.Point(12, 25)
        Me.lblKultur.Name = "lblKultur"
        Me.lblKultur.Size = New System.Drawing.Size(100, 18)
        Me.lblKultur.Text = "Kultur:"
        '
        'cboKultur
        '
        Me.cboKultur.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKultur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKultur.FormattingEnabled = True
        Me.cboKultur.Location = New System.Drawing.Point(12, 45)
        Me.cboKultur.Name = "cboKultur"
        Me.cboKultur.Size = New System.Drawing.Size(236, 26)
        Me.cboKultur.TabIndex = 0
        '
        'lblSorte
        '
        Me.lblSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSorte.AutoSize = True
        Me.lblSorte.Location = New System.Drawing.Point(12, 75)
        Me.lblSorte.Name = "lblSorte"
        Me.lblSorte.Size = New System.Drawing.Size(100, 18)
        Me.lblSorte.Text = "Sorte:"
        '
        'cboSorte
        '
        Me.cboSorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSorte.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorte.FormattingEnabled = True
        Me.cboSorte.Location = New System.Drawing.Point(12, 95)
        Me.cboSorte.Name = "cboSorte"
        Me.cboSorte.Size = New System.Drawing.Size(236, 26)
        Me.cboSorte.TabIndex = 1
        '
        'lblKlon
        '
        Me.lblKlon.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKlon.AutoSize = True
        Me.lblKlon.Location = New System.Drawing.Point(12, 125)
        Me.lblKlon.Name = "lblKlon"
        Me.lblKlon.Size = New System.Drawing.Size(100, 18)
        Me.lblKlon.Text = "Klon:"
        '
        'cboKlon
        '
        Me.cboKlon.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKlon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKlon.FormattingEnabled = True
        Me.cboKlon.Location = New System.Drawing.Point(12, 145)
        Me.cboKlon.Name = "cboKlon"
        Me.cboKlon.Size = New System.Drawing.Size(236, 26)
        Me.cboKlon.TabIndex = 2
        '
        'lblPflanzjahr
        '
        Me.lblPflanzjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPflanzjahr.AutoSize = True
        Me.lblPflanzjahr.Location = New System.Drawing.Point(12, 175)
        Me.lblPflanzjahr.Name = "lblPflanzjahr"
        Me.lblPflanzjahr.Size = New System.Drawing.Size(100, 18)
        Me.lblPflanzjahr.Text = "Pflanzjahr:"
        '
        'txtPflanzjahr
        '
        Me.txtPflanzjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPflanzjahr.Location = New System.Drawing.Point(12, 195)
        Me.txtPflanzjahr.Name = "txtPflanzjahr"
        Me.txtPflanzjahr.Size = New System.Drawing.Size(100, 24)
        Me.txtPflanzjahr.TabIndex = 3
        '
        'lblPflanzmenge
        '
        Me.lblPflanzmenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPflanzmenge.AutoSize = True
        Me.lblPflanzmenge.Location = New System.Drawing.Point(12, 225)
        Me.lblPflanzmenge.Name = "lblPflanzmenge"
        Me.lblPflanzmenge.Size = New System.Drawing.Size(100, 18)
        Me.lblPflanzmenge.Text = "Anzahl Bäume:"
        '
        'txtPflanzmenge
        '
        Me.txtPflanzmenge.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPflanzmenge.Location = New System.Drawing.Point(12, 245)
        Me.txtPflanzmenge.Name = "txtPflanzmenge"
        Me.txtPflanzmenge.Size = New System.Drawing.Size(100, 24)
        Me.txtPflanzmenge.TabIndex = 4
        '
        'cmdNeuanpflanzung
        '
        Me.cmdNeuanpflanzung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeuanpflanzung.Location = New System.Drawing.Point(12, 277)
        Me.cmdNeuanpflanzung.Name = "cmdNeuanpflanzung"
        Me.cmdNeuanpflanzung.Size = New System.Drawing.Size(236, 35)
        Me.cmdNeuanpflanzung.TabIndex = 5
        Me.cmdNeuanpflanzung.Text = "Neuanpflanzung eintragen"
        Me.cmdNeuanpflanzung.UseVisualStyleBackColor = True
        '
        'frmNeuanpflanzung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 524)
        Me.Controls.Add(Me.grpNeuanpflanzung)
        Me.Controls.Add(Me.grpRodung)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.grdWiesenabschnitte)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNeuanpflanzung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neuanpflanzung - Rodung"
        CType(Me.grdWiesenabschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRodung.ResumeLayout(False)
        Me.grpNeuanpflanzung.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdWiesenabschnitte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grpRodung As System.Windows.Forms.GroupBox
    Friend WithEvents lblRodedatum As System.Windows.Forms.Label
    Friend WithEvents dtRodung As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdRodung As System.Windows.Forms.Button
    Friend WithEvents grpNeuanpflanzung As System.Windows.Forms.GroupBox
    Friend WithEvents lblKultur As System.Windows.Forms.Label
    Friend WithEvents cboKultur As System.Windows.Forms.ComboBox
    Friend WithEvents lblSorte As System.Windows.Forms.Label
    Friend WithEvents cboSorte As System.Windows.Forms.ComboBox
    Friend WithEvents lblKlon As System.Windows.Forms.Label
    Friend WithEvents cboKlon As System.Windows.Forms.ComboBox
    Friend WithEvents lblPflanzjahr As System.Windows.Forms.Label
    Friend WithEvents txtPflanzjahr As System.Windows.Forms.TextBox
    Friend WithEvents lblPflanzmenge As System.Windows.Forms.Label
    Friend WithEvents txtPflanzmenge As System.Windows.Forms.TextBox
    Friend WithEvents cmdNeuanpflanzung As System.Windows.Forms.Button
End Class
