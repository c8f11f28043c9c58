<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatenbanken
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If DalnerioMod.fForms.Contains("frmDatenbanken") Then DalnerioMod.fForms.Remove("frmDatenbanken")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatenbanken))
        Me.grdDatenbanken = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdNeu = New System.Windows.Forms.Button()
        Me.cmdAkt = New System.Windows.Forms.Button()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.chkMaschinen = New System.Windows.Forms.CheckBox()
        Me.chkPersonen = New System.Windows.Forms.CheckBox()
        Me.chkbetrieb = New System.Windows.Forms.CheckBox()
        Me.cmdStandard = New System.Windows.Forms.Button()
        Me.chkMittelDuenger = New System.Windows.Forms.CheckBox()
        Me.grpKataster = New System.Windows.Forms.GroupBox()
        Me.radKat_no_Globalgap = New System.Windows.Forms.RadioButton()
        Me.radAllKat = New System.Windows.Forms.RadioButton()
        Me.radkeineKat = New System.Windows.Forms.RadioButton()
        CType(Me.grdDatenbanken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKataster.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdDatenbanken
        '
        Me.grdDatenbanken.ColumnInfo = resources.GetString("grdDatenbanken.ColumnInfo")
        Me.grdDatenbanken.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdDatenbanken.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDatenbanken.Location = New System.Drawing.Point(3, 10)
        Me.grdDatenbanken.Name = "grdDatenbanken"
        Me.grdDatenbanken.Rows.Count = 1
        Me.grdDatenbanken.Rows.DefaultSize = 23
        Me.grdDatenbanken.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdDatenbanken.Size = New System.Drawing.Size(443, 416)
        Me.grdDatenbanken.StyleInfo = resources.GetString("grdDatenbanken.StyleInfo")
        Me.grdDatenbanken.TabIndex = 1
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(734, 408)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 119
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(618, 10)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(141, 48)
        Me.cmdExit.TabIndex = 120
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdNeu
        '
        Me.cmdNeu.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeu.Location = New System.Drawing.Point(618, 64)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(141, 66)
        Me.cmdNeu.TabIndex = 121
        Me.cmdNeu.Text = "Neue Datenbank/Neuer Betrieb"
        Me.cmdNeu.UseVisualStyleBackColor = True
        '
        'cmdAkt
        '
        Me.cmdAkt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAkt.Location = New System.Drawing.Point(618, 136)
        Me.cmdAkt.Name = "cmdAkt"
        Me.cmdAkt.Size = New System.Drawing.Size(141, 66)
        Me.cmdAkt.TabIndex = 122
        Me.cmdAkt.Text = "Betriebsliste aktualisieren"
        Me.cmdAkt.UseVisualStyleBackColor = True
        '
        'cmdSelect
        '
        Me.cmdSelect.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelect.Location = New System.Drawing.Point(452, 10)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(160, 120)
        Me.cmdSelect.TabIndex = 123
        Me.cmdSelect.Text = "Ausgewählten Betrieb laden"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'chkMaschinen
        '
        Me.chkMaschinen.AutoSize = True
        Me.chkMaschinen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMaschinen.Location = New System.Drawing.Point(452, 264)
        Me.chkMaschinen.Name = "chkMaschinen"
        Me.chkMaschinen.Size = New System.Drawing.Size(92, 20)
        Me.chkMaschinen.TabIndex = 124
        Me.chkMaschinen.Text = "Maschinen"
        Me.chkMaschinen.UseVisualStyleBackColor = True
        '
        'chkPersonen
        '
        Me.chkPersonen.AutoSize = True
        Me.chkPersonen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPersonen.Location = New System.Drawing.Point(452, 287)
        Me.chkPersonen.Name = "chkPersonen"
        Me.chkPersonen.Size = New System.Drawing.Size(85, 20)
        Me.chkPersonen.TabIndex = 125
        Me.chkPersonen.Text = "Personen"
        Me.chkPersonen.UseVisualStyleBackColor = True
        '
        'chkbetrieb
        '
        Me.chkbetrieb.AutoSize = True
        Me.chkbetrieb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbetrieb.Location = New System.Drawing.Point(452, 241)
        Me.chkbetrieb.Name = "chkbetrieb"
        Me.chkbetrieb.Size = New System.Drawing.Size(111, 20)
        Me.chkbetrieb.TabIndex = 127
        Me.chkbetrieb.Text = "Betriebsdaten"
        Me.chkbetrieb.UseVisualStyleBackColor = True
        '
        'cmdStandard
        '
        Me.cmdStandard.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStandard.Location = New System.Drawing.Point(452, 138)
        Me.cmdStandard.Name = "cmdStandard"
        Me.cmdStandard.Size = New System.Drawing.Size(160, 64)
        Me.cmdStandard.TabIndex = 128
        Me.cmdStandard.Text = "Standard-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "betrieb laden"
        Me.cmdStandard.UseVisualStyleBackColor = True
        '
        'chkMittelDuenger
        '
        Me.chkMittelDuenger.AutoSize = True
        Me.chkMittelDuenger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMittelDuenger.Location = New System.Drawing.Point(452, 218)
        Me.chkMittelDuenger.Name = "chkMittelDuenger"
        Me.chkMittelDuenger.Size = New System.Drawing.Size(106, 20)
        Me.chkMittelDuenger.TabIndex = 129
        Me.chkMittelDuenger.Text = "Mittel/Dünger"
        Me.chkMittelDuenger.UseVisualStyleBackColor = True
        '
        'grpKataster
        '
        Me.grpKataster.Controls.Add(Me.radkeineKat)
        Me.grpKataster.Controls.Add(Me.radAllKat)
        Me.grpKataster.Controls.Add(Me.radKat_no_Globalgap)
        Me.grpKataster.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpKataster.Location = New System.Drawing.Point(452, 313)
        Me.grpKataster.Name = "grpKataster"
        Me.grpKataster.Size = New System.Drawing.Size(256, 95)
        Me.grpKataster.TabIndex = 131
        Me.grpKataster.TabStop = False
        Me.grpKataster.Text = "Katasterdaten"
        '
        'radKat_no_Globalgap
        '
        Me.radKat_no_Globalgap.AutoSize = True
        Me.radKat_no_Globalgap.Location = New System.Drawing.Point(30, 16)
        Me.radKat_no_Globalgap.Name = "radKat_no_Globalgap"
        Me.radKat_no_Globalgap.Size = New System.Drawing.Size(214, 20)
        Me.radKat_no_Globalgap.TabIndex = 0
        Me.radKat_no_Globalgap.TabStop = True
        Me.radKat_no_Globalgap.Text = "Katasterdaten (nicht Globalgap)"
        Me.radKat_no_Globalgap.UseVisualStyleBackColor = True
        '
        'radAllKat
        '
        Me.radAllKat.AutoSize = True
        Me.radAllKat.Location = New System.Drawing.Point(30, 39)
        Me.radAllKat.Name = "radAllKat"
        Me.radAllKat.Size = New System.Drawing.Size(135, 20)
        Me.radAllKat.TabIndex = 1
        Me.radAllKat.TabStop = True
        Me.radAllKat.Text = "Alle Katasterdaten"
        Me.radAllKat.UseVisualStyleBackColor = True
        '
        'radkeineKat
        '
        Me.radkeineKat.AutoSize = True
        Me.radkeineKat.Location = New System.Drawing.Point(30, 62)
        Me.radkeineKat.Name = "radkeineKat"
        Me.radkeineKat.Size = New System.Drawing.Size(146, 20)
        Me.radkeineKat.TabIndex = 2
        Me.radkeineKat.TabStop = True
        Me.radkeineKat.Text = "Keine Katasterdaten"
        Me.radkeineKat.UseVisualStyleBackColor = True
        '
        'frmDatenbanken
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 438)
        Me.Controls.Add(Me.grpKataster)
        Me.Controls.Add(Me.chkMittelDuenger)
        Me.Controls.Add(Me.cmdStandard)
        Me.Controls.Add(Me.chkbetrieb)
        Me.Controls.Add(Me.chkPersonen)
        Me.Controls.Add(Me.chkMaschinen)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.cmdAkt)
        Me.Controls.Add(Me.cmdNeu)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.grdDatenbanken)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDatenbanken"
        Me.Text = "Datenbanken"
        CType(Me.grdDatenbanken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKataster.ResumeLayout(False)
        Me.grpKataster.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdDatenbanken As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdNeu As System.Windows.Forms.Button
    Friend WithEvents cmdAkt As System.Windows.Forms.Button
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents chkMaschinen As System.Windows.Forms.CheckBox
    Friend WithEvents chkPersonen As System.Windows.Forms.CheckBox
    Friend WithEvents chkbetrieb As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStandard As System.Windows.Forms.Button
    Friend WithEvents chkMittelDuenger As System.Windows.Forms.CheckBox
    Friend WithEvents grpKataster As System.Windows.Forms.GroupBox
    Friend WithEvents radAllKat As System.Windows.Forms.RadioButton
    Friend WithEvents radKat_no_Globalgap As System.Windows.Forms.RadioButton
    Friend WithEvents radkeineKat As System.Windows.Forms.RadioButton
End Class
