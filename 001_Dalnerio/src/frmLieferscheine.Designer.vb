<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLieferscheine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)

        If DalnerioMod.fForms.Contains("frmLieferscheine") Then DalnerioMod.fForms.Remove("frmLieferscheine")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLieferscheine))
        Me.lblSucheLf = New System.Windows.Forms.Label()
        Me.txtSucheLf = New System.Windows.Forms.TextBox()
        Me.cmdSucheLf = New System.Windows.Forms.Button()
        Me.cmdDelLieferschein = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdAddLieferschein = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lbllieferscheincode = New System.Windows.Forms.Label()
        Me.lblBetrieb = New System.Windows.Forms.Label()
        Me.cboBetrieb = New System.Windows.Forms.ComboBox()
        Me.lblLieferscheinnr = New System.Windows.Forms.Label()
        Me.txtLieferscheinnr = New System.Windows.Forms.TextBox()
        Me.lblLieferscheindatum = New System.Windows.Forms.Label()
        Me.dtLieferscheindatum = New System.Windows.Forms.DateTimePicker()
        Me.lblQualitaet = New System.Windows.Forms.Label()
        Me.cboQualitaet = New System.Windows.Forms.ComboBox()
        Me.lblVermerk = New System.Windows.Forms.Label()
        Me.txtVermerk = New System.Windows.Forms.TextBox()
        Me.lblGewicht = New System.Windows.Forms.Label()
        Me.txtBrutto = New System.Windows.Forms.TextBox()
        Me.txtFahrzeug = New System.Windows.Forms.TextBox()
        Me.txtNettogewicht = New System.Windows.Forms.TextBox()
        Me.cmdAuswahl = New System.Windows.Forms.Button()
        Me.grdWiesen = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.picDelete = New System.Windows.Forms.PictureBox()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSucheLf
        '
        Me.lblSucheLf.AutoSize = True
        Me.lblSucheLf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucheLf.Location = New System.Drawing.Point(5, 12)
        Me.lblSucheLf.Name = "lblSucheLf"
        Me.lblSucheLf.Text = "Suche"
        '
        'txtSucheLf
        '
        Me.txtSucheLf.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSucheLf.Location = New System.Drawing.Point(70, 12)
        Me.txtSucheLf.Name = "txtSucheLf"
        Me.txtSucheLf.Size = New System.Drawing.Size(164, 24)
        '
        'cmdSucheLf
        '
        Me.cmdSucheLf.Location = New System.Drawing.Point(240, 10)
        Me.cmdSucheLf.Name = "cmdSucheLf"
        Me.cmdSucheLf.Size = New System.Drawing.Size(60, 28)
        Me.cmdSucheLf.Text = "Suchen"
        Me.cmdSucheLf.UseVisualStyleBackColor = True
        '
        'cmdDelLieferschein
        '
        Me.cmdDelLieferschein.Location = New System.Drawing.Point(240, 44)
        Me.cmdDelLieferschein.Name = "cmdDelLieferschein"
        Me.cmdDelLieferschein.Size = New System.Drawing.Size(60, 28)
        Me.cmdDelLieferschein.Text = "Löschen"
        Me.cmdDelLieferschein.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.ColumnInfo = resources.GetString("grdResults.ColumnInfo")
        Me.grdResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(3, 78)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 1
        Me.grdResults.Rows.DefaultSize = 21
        Me.grdResults.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResults.Size = New System.Drawing.Size(353, 436)
        Me.grdResults.StyleInfo = resources.GetString("grdResults.StyleInfo")
        '
        'cmdAddLieferschein
        '
        Me.cmdAddLieferschein.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddLieferschein.Location = New System.Drawing.Point(373, 3)
        Me.cmdAddLieferschein.Name = "cmdAddLieferschein"
        Me.cmdAddLieferschein.Size = New System.Drawing.Size(195, 39)
        Me.cmdAddLieferschein.Text = "Neuer Lieferschein"
        Me.cmdAddLieferschein.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(574, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(195, 39)
        Me.cmdSave.Text = "Lieferschein speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(840, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(97, 39)
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lbllieferscheincode
        '
        Me.lbllieferscheincode.Name = "lbllieferscheincode"
        Me.lbllieferscheincode.Visible = False
        '
        'lblBetrieb
        '
        Me.lblBetrieb.AutoSize = True
        Me.lblBetrieb.Location = New System.Drawing.Point(373, 55)
        Me.lblBetrieb.Name = "lblBetrieb"
        Me.lblBetrieb.Text = "Betrieb:"
        '
        'cboBetrieb
        '
        Me.cboBetrieb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBetrieb.Location = New System.Drawing.Point(373, 74)
        Me.cboBetrieb.Name = "cboBetrieb"
        Me.cboBetrieb.Size = New System.Drawing.Size(188, 24)
        '
        'lblLieferscheinnr
        '
        Me.lblLieferscheinnr.AutoSize = True
        Me.lblLieferscheinnr.Location = New System.Drawing.Point(574, 55)
        Me.lblLieferscheinnr.Name = "lblLieferscheinnr"
        Me.lblLieferscheinnr.Text = "Liefer. Nr.:"
        '
        'txtLieferscheinnr
        '
        Me.txtLieferscheinnr.Location = New System.Drawing.Point(574, 74)
        Me.txtLieferscheinnr.Name = "txtLieferscheinnr"
        Me.txtLieferscheinnr.Size = New System.Drawing.Size(88, 22)
        '
        'lblLieferscheindatum
        '
        Me.lblLieferscheindatum.AutoSize = True
        Me.lblLieferscheindatum.Location = New System.Drawing.Point(680, 55)
        Me.lblLieferscheindatum.Name = "lblLieferscheindatum"
        Me.lblLieferscheindatum.Text = "Lieferscheindatum:"
        '
        'dtLieferscheindatum
        '
        Me.dtLieferscheindatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtLieferscheindatum.Location = New System.Drawing.Point(680, 74)
        Me.dtLieferscheindatum.Name = "dtLieferscheindatum"
        Me.dtLieferscheindatum.Size = New System.Drawing.Size(101, 22)
        '
        'lblQualitaet
        '
        Me.lblQualitaet.AutoSize = True
        Me.lblQualitaet.Location = New System.Drawing.Point(373, 105)
        Me.lblQualitaet.Name = "lblQualitaet"
        Me.lblQualitaet.Text = "Qualität:"
        '
        'cboQualitaet
        '
        Me.cboQualitaet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQualitaet.Location = New System.Drawing.Point(373, 124)
        Me.cboQualitaet.Name = "cboQualitaet"
        Me.cboQualitaet.Size = New System.Drawing.Size(188, 24)
        '
        'lblVermerk
        '
        Me.lblVermerk.AutoSize = True
        Me.lblVermerk.Location = New System.Drawing.Point(574, 105)
        Me.lblVermerk.Name = "lblVermerk"
        Me.lblVermerk.Text = "Vermerk:"
        '
        'txtVermerk
        '
        Me.txtVermerk.Location = New System.Drawing.Point(574, 124)
        Me.txtVermerk.Name = "txtVermerk"
        Me.txtVermerk.Size = New System.Drawing.Size(281, 22)
        '
        'lblGewicht
        '
        Me.lblGewicht.AutoSize = True
        Me.lblGewicht.Location = New System.Drawing.Point(373, 160)
        Me.lblGewicht.Name = "lblGewicht"
        Me.lblGewicht.Text = "Gewicht KG (Brutto / Tara / Netto):"
        '
        'txtBrutto
        '
        Me.txtBrutto.Location = New System.Drawing.Point(373, 180)
        Me.txtBrutto.Name = "txtBrutto"
        Me.txtBrutto.Size = New System.Drawing.Size(79, 22)
        '
        'txtFahrzeug
        '
        Me.txtFahrzeug.Location = New System.Drawing.Point(460, 180)
        Me.txtFahrzeug.Name = "txtFahrzeug"
        Me.txtFahrzeug.Size = New System.Drawing.Size(79, 22)
        '
        'txtNettogewicht
        '
        Me.txtNettogewicht.Location = New System.Drawing.Point(547, 180)
        Me.txtNettogewicht.Name = "txtNettogewicht"
        Me.txtNettogewicht.Size = New System.Drawing.Size(79, 22)
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuswahl.Location = New System.Drawing.Point(373, 215)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(204, 28)
        Me.cmdAuswahl.Text = "Auswahl Wiesenabschnitte"
        Me.cmdAuswahl.UseVisualStyleBackColor = True
        '
        'grdWiesen
        '
        Me.grdWiesen.ColumnInfo = resources.GetString("grdWiesen.ColumnInfo")
        Me.grdWiesen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdWiesen.Location = New System.Drawing.Point(373, 248)
        Me.grdWiesen.Name = "grdWiesen"
        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.Rows.DefaultSize = 21
        Me.grdWiesen.Size = New System.Drawing.Size(557, 266)
        Me.grdWiesen.StyleInfo = resources.GetString("grdWiesen.StyleInfo")
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(25, 18)
        Me.picDelete.Visible = False
        '
        'frmLieferscheine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 523)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSucheLf, Me.txtSucheLf, Me.cmdSucheLf, Me.cmdDelLieferschein, Me.grdResults, Me.cmdAddLieferschein, Me.cmdSave, Me.cmdExit, Me.lbllieferscheincode, Me.lblBetrieb, Me.cboBetrieb, Me.lblLieferscheinnr, Me.txtLieferscheinnr, Me.lblLieferscheindatum, Me.dtLieferscheindatum, Me.lblQualitaet, Me.cboQualitaet, Me.lblVermerk, Me.txtVermerk, Me.lblGewicht, Me.txtBrutto, Me.txtFahrzeug, Me.txtNettogewicht, Me.cmdAuswahl, Me.grdWiesen, Me.picDelete})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLieferscheine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Erntelieferscheine"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdWiesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblSucheLf As System.Windows.Forms.Label
    Friend WithEvents txtSucheLf As System.Windows.Forms.TextBox
    Friend WithEvents cmdSucheLf As System.Windows.Forms.Button
    Friend WithEvents cmdDelLieferschein As System.Windows.Forms.Button
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddLieferschein As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbllieferscheincode As System.Windows.Forms.Label
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblLieferscheinnr As System.Windows.Forms.Label
    Friend WithEvents txtLieferscheinnr As System.Windows.Forms.TextBox
    Friend WithEvents lblLieferscheindatum As System.Windows.Forms.Label
    Friend WithEvents dtLieferscheindatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblQualitaet As System.Windows.Forms.Label
    Friend WithEvents cboQualitaet As System.Windows.Forms.ComboBox
    Friend WithEvents lblVermerk As System.Windows.Forms.Label
    Friend WithEvents txtVermerk As System.Windows.Forms.TextBox
    Friend WithEvents lblGewicht As System.Windows.Forms.Label
    Friend WithEvents txtBrutto As System.Windows.Forms.TextBox
    Friend WithEvents txtFahrzeug As System.Windows.Forms.TextBox
    Friend WithEvents txtNettogewicht As System.Windows.Forms.TextBox
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
End Class
