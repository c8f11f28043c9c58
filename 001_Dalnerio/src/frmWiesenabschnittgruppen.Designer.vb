<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWiesenabschnittgruppen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmWiesenabschnittgruppen") Then fForms.Remove("frmWiesenabschnittgruppen")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWiesenabschnittgruppen))
        Me.picDelete = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.grdVorlagen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdVorlageerstellen = New System.Windows.Forms.Button()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdWabSelect = New System.Windows.Forms.Button()
        Me.lblGesamtherbizidFlaeche = New System.Windows.Forms.Label()
        Me.lblGesamtFlaeche = New System.Windows.Forms.Label()
        Me.lblHl = New System.Windows.Forms.Label()
        Me.lblGesamthl = New System.Windows.Forms.Label()
        Me.cmdEmptyrow = New System.Windows.Forms.Button()
        Me.cmdDeleteGroup = New System.Windows.Forms.Button()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(905, 421)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.TabIndex = 7
        Me.picDelete.TabStop = False
        Me.picDelete.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(814, 445)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(116, 48)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'grdVorlagen
        '
        Me.grdVorlagen.ColumnInfo = resources.GetString("grdVorlagen.ColumnInfo")
        Me.grdVorlagen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdVorlagen.Location = New System.Drawing.Point(3, 12)
        Me.grdVorlagen.Name = "grdVorlagen"
        Me.grdVorlagen.Rows.Count = 1
        Me.grdVorlagen.Rows.DefaultSize = 19
        Me.grdVorlagen.Size = New System.Drawing.Size(293, 481)
        Me.grdVorlagen.StyleInfo = resources.GetString("grdVorlagen.StyleInfo")
        Me.grdVorlagen.TabIndex = 8
        '
        'cmdVorlageerstellen
        '
        Me.cmdVorlageerstellen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorlageerstellen.Location = New System.Drawing.Point(302, 424)
        Me.cmdVorlageerstellen.Name = "cmdVorlageerstellen"
        Me.cmdVorlageerstellen.Size = New System.Drawing.Size(148, 69)
        Me.cmdVorlageerstellen.TabIndex = 9
        Me.cmdVorlageerstellen.Text = "Gruppe speichern"
        Me.cmdVorlageerstellen.UseVisualStyleBackColor = True
        '
        'grdWiesen
        '
        Me.grdWiesen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.ExtendLastCol = True
        Me.grdWiesen.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesen.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdWiesen.Location = New System.Drawing.Point(302, 12)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 19
        Me.grdWiesen.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdWiesen.Size = New System.Drawing.Size(628, 374)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        Me.grdWiesen.TabIndex = 157
        Me.grdWiesen.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'cmdWabSelect
        '
        Me.cmdWabSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWabSelect.Location = New System.Drawing.Point(621, 424)
        Me.cmdWabSelect.Name = "cmdWabSelect"
        Me.cmdWabSelect.Size = New System.Drawing.Size(187, 69)
        Me.cmdWabSelect.TabIndex = 158
        Me.cmdWabSelect.Text = "Neue Gruppe erstellen und Wiesenabschnitte auswählen"
        Me.cmdWabSelect.UseVisualStyleBackColor = True
        '
        'lblGesamtherbizidFlaeche
        '
        Me.lblGesamtherbizidFlaeche.AutoSize = True
        Me.lblGesamtherbizidFlaeche.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamtherbizidFlaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtherbizidFlaeche.Location = New System.Drawing.Point(628, 389)
        Me.lblGesamtherbizidFlaeche.MinimumSize = New System.Drawing.Size(80, 0)
        Me.lblGesamtherbizidFlaeche.Name = "lblGesamtherbizidFlaeche"
        Me.lblGesamtherbizidFlaeche.Size = New System.Drawing.Size(80, 18)
        Me.lblGesamtherbizidFlaeche.TabIndex = 162
        Me.lblGesamtherbizidFlaeche.Text = "0,00"
        Me.lblGesamtherbizidFlaeche.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGesamtFlaeche
        '
        Me.lblGesamtFlaeche.AutoSize = True
        Me.lblGesamtFlaeche.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamtFlaeche.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamtFlaeche.Location = New System.Drawing.Point(533, 389)
        Me.lblGesamtFlaeche.MinimumSize = New System.Drawing.Size(80, 0)
        Me.lblGesamtFlaeche.Name = "lblGesamtFlaeche"
        Me.lblGesamtFlaeche.Size = New System.Drawing.Size(80, 18)
        Me.lblGesamtFlaeche.TabIndex = 161
        Me.lblGesamtFlaeche.Text = "0,00"
        Me.lblGesamtFlaeche.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHl
        '
        Me.lblHl.AutoSize = True
        Me.lblHl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblHl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHl.Location = New System.Drawing.Point(871, 389)
        Me.lblHl.Name = "lblHl"
        Me.lblHl.Size = New System.Drawing.Size(21, 18)
        Me.lblHl.TabIndex = 160
        Me.lblHl.Text = "hl"
        '
        'lblGesamthl
        '
        Me.lblGesamthl.AutoSize = True
        Me.lblGesamthl.BackColor = System.Drawing.Color.GreenYellow
        Me.lblGesamthl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGesamthl.Location = New System.Drawing.Point(811, 389)
        Me.lblGesamthl.MinimumSize = New System.Drawing.Size(60, 0)
        Me.lblGesamthl.Name = "lblGesamthl"
        Me.lblGesamthl.Size = New System.Drawing.Size(60, 18)
        Me.lblGesamthl.TabIndex = 159
        Me.lblGesamthl.Text = "0,00"
        Me.lblGesamthl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdEmptyrow
        '
        Me.cmdEmptyrow.Location = New System.Drawing.Point(302, 391)
        Me.cmdEmptyrow.Name = "cmdEmptyrow"
        Me.cmdEmptyrow.Size = New System.Drawing.Size(148, 30)
        Me.cmdEmptyrow.TabIndex = 163
        Me.cmdEmptyrow.Text = "Neue Zeile einfügen"
        Me.cmdEmptyrow.UseVisualStyleBackColor = True
        '
        'cmdDeleteGroup
        '
        Me.cmdDeleteGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteGroup.Location = New System.Drawing.Point(456, 424)
        Me.cmdDeleteGroup.Name = "cmdDeleteGroup"
        Me.cmdDeleteGroup.Size = New System.Drawing.Size(148, 69)
        Me.cmdDeleteGroup.TabIndex = 164
        Me.cmdDeleteGroup.Text = "Gruppe löschen"
        Me.cmdDeleteGroup.UseVisualStyleBackColor = True
        '
        'frmWiesenabschnittgruppen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 499)
        Me.Controls.Add(Me.cmdDeleteGroup)
        Me.Controls.Add(Me.cmdEmptyrow)
        Me.Controls.Add(Me.lblGesamtherbizidFlaeche)
        Me.Controls.Add(Me.lblGesamtFlaeche)
        Me.Controls.Add(Me.lblHl)
        Me.Controls.Add(Me.lblGesamthl)
        Me.Controls.Add(Me.cmdWabSelect)
        Me.Controls.Add(Me.grdWiesen)
        Me.Controls.Add(Me.cmdVorlageerstellen)
        Me.Controls.Add(Me.grdVorlagen)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.cmdExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWiesenabschnittgruppen"
        Me.Text = "Wiesenabschnittgruppen"
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents grdVorlagen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdVorlageerstellen As System.Windows.Forms.Button
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdWabSelect As System.Windows.Forms.Button
    Friend WithEvents lblGesamtherbizidFlaeche As System.Windows.Forms.Label
    Friend WithEvents lblGesamtFlaeche As System.Windows.Forms.Label
    Friend WithEvents lblHl As System.Windows.Forms.Label
    Friend WithEvents lblGesamthl As System.Windows.Forms.Label
    Friend WithEvents cmdEmptyrow As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteGroup As System.Windows.Forms.Button
End Class
