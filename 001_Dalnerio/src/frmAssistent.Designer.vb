Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssistent
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmassistent") Then fForms.Remove("frmassistent")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSchritt = New System.Windows.Forms.Label()
        Me.panJahr = New System.Windows.Forms.Panel()
        Me.lblJahrInfo = New System.Windows.Forms.Label()
        Me.lblJahr = New System.Windows.Forms.Label()
        Me.cboWirtschaftsjahr = New System.Windows.Forms.ComboBox()
        Me.panBetrieb = New System.Windows.Forms.Panel()
        Me.lblBetriebInfo = New System.Windows.Forms.Label()
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.txtFirma = New System.Windows.Forms.TextBox()
        Me.lblMitgliedsnr = New System.Windows.Forms.Label()
        Me.txtMitgliedsnr = New System.Windows.Forms.TextBox()
        Me.lblOg = New System.Windows.Forms.Label()
        Me.cboOg = New System.Windows.Forms.ComboBox()
        Me.lblBenutzer = New System.Windows.Forms.Label()
        Me.txtBenutzer = New System.Windows.Forms.TextBox()
        Me.lblKennwort = New System.Windows.Forms.Label()
        Me.txtKennwort = New System.Windows.Forms.TextBox()
        Me.panFertig = New System.Windows.Forms.Panel()
        Me.lblFertig = New System.Windows.Forms.Label()
        Me.cmdZurueck = New System.Windows.Forms.Button()
        Me.cmdWeiter = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.panJahr.SuspendLayout()
        Me.panBetrieb.SuspendLayout()
        Me.panFertig.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSchritt
        '
        Me.lblSchritt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchritt.Location = New System.Drawing.Point(12, 12)
        Me.lblSchritt.Name = "lblSchritt"
        Me.lblSchritt.Size = New System.Drawing.Size(460, 25)
        Me.lblSchritt.Text = "Schritt 1 von 3: Wirtschaftsjahr"
        '
        'panJahr
        '
        Me.panJahr.Controls.Add(Me.cboWirtschaftsjahr)
        Me.panJahr.Controls.Add(Me.lblJahr)
        Me.panJahr.Controls.Add(Me.lblJahrInfo)
        Me.panJahr.Location = New System.Drawing.Point(12, 45)
        Me.panJahr.Name = "panJahr"
        Me.panJahr.Size = New System.Drawing.Size(460, 250)
        Me.panJahr.TabIndex = 0
        '
        'lblJahrInfo
        '
        Me.lblJahrInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJahrInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblJahrInfo.Name = "lblJahrInfo"
        Me.lblJahrInfo.Size = New System.Drawing.Size(460, 60)
        Me.lblJahrInfo.Text = "Willkommen bei Dalnerio. Der Assistent führt Sie durch die ersten Einstellungen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Wählen Sie zuerst das Wirtschaftsjahr, in dem Sie buchen."
        '
        'lblJahr
        '
        Me.lblJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJahr.Location = New System.Drawing.Point(0, 75)
        Me.lblJahr.Name = "lblJahr"
        Me.lblJahr.Size = New System.Drawing.Size(150, 18)
        Me.lblJahr.Text = "Wirtschaftsjahr:"
        '
        'cboWirtschaftsjahr
        '
        Me.cboWirtschaftsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWirtschaftsjahr.FormattingEnabled = True
        Me.cboWirtschaftsjahr.Location = New System.Drawing.Point(170, 72)
        Me.cboWirtschaftsjahr.Name = "cboWirtschaftsjahr"
        Me.cboWirtschaftsjahr.Size = New System.Drawing.Size(120, 26)
        Me.cboWirtschaftsjahr.TabIndex = 0
        '
        'panBetrieb
        '
        Me.panBetrieb.Controls.Add(Me.txtKennwort)
        Me.panBetrieb.Controls.Add(Me.lblKennwort)
        Me.panBetrieb.Controls.Add(Me.txtBenutzer)
        Me.panBetrieb.Controls.Add(Me.lblBenutzer)
        Me.panBetrieb.Controls.Add(Me.cboOg)
        Me.panBetrieb.Controls.Add(Me.lblOg)
        Me.panBetrieb.Controls.Add(Me.txtMitgliedsnr)
        Me.panBetrieb.Controls.Add(Me.lblMitgliedsnr)
        Me.panBetrieb.Controls.Add(Me.txtFirma)
        Me.panBetrieb.Controls.Add(Me.lblFirma)
        Me.panBetrieb.Controls.Add(Me.lblBetriebInfo)
        Me.panBetrieb.Location = New System.Drawing.Point(12, 45)
        Me.panBetrieb.Name = "panBetrieb"
        Me.panBetrieb.Size = New System.Drawing.Size(460, 250)
        Me.panBetrieb.TabIndex = 1
        '
        'lblBetriebInfo
        '
        Me.lblBetriebInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBetriebInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblBetriebInfo.Name = "lblBetriebInfo"
        Me.lblBetriebInfo.Size = New System.Drawing.Size(460, 60)
        Me.lblBetriebInfo.Text = "Geben Sie Ihren Betrieb ein. Benutzer und Kennwort sind die Zugangsdaten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "des Digitalen Betriebsheftes Ihres Vermarktungsbetriebes."
        '
        'lblFirma
        '
        Me.lblFirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirma.Location = New System.Drawing.Point(0, 73)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Size = New System.Drawing.Size(150, 18)
        Me.lblFirma.Text = "Betrieb (Firma):"
        '
        'txtFirma
        '
        Me.txtFirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirma.Location = New System.Drawing.Point(170, 70)
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(270, 24)
        Me.txtFirma.TabIndex = 0
        '
        'lblMitgliedsnr
        '
        Me.lblMitgliedsnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMitgliedsnr.Location = New System.Drawing.Point(0, 108)
        Me.lblMitgliedsnr.Name = "lblMitgliedsnr"
        Me.lblMitgliedsnr.Size = New System.Drawing.Size(150, 18)
        Me.lblMitgliedsnr.Text = "Mitgliedsnummer:"
        '
        'txtMitgliedsnr
        '
        Me.txtMitgliedsnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMitgliedsnr.Location = New System.Drawing.Point(170, 105)
        Me.txtMitgliedsnr.Name = "txtMitgliedsnr"
        Me.txtMitgliedsnr.Size = New System.Drawing.Size(270, 24)
        Me.txtMitgliedsnr.TabIndex = 1
        '
        'lblOg
        '
        Me.lblOg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOg.Location = New System.Drawing.Point(0, 143)
        Me.lblOg.Name = "lblOg"
        Me.lblOg.Size = New System.Drawing.Size(150, 18)
        Me.lblOg.Text = "Vermarktungsbetrieb:"
        '
        'cboOg
        '
        Me.cboOg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOg.FormattingEnabled = True
        Me.cboOg.Location = New System.Drawing.Point(170, 140)
        Me.cboOg.Name = "cboOg"
        Me.cboOg.Size = New System.Drawing.Size(270, 26)
        Me.cboOg.TabIndex = 2
        '
        'lblBenutzer
        '
        Me.lblBenutzer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBenutzer.Location = New System.Drawing.Point(0, 178)
        Me.lblBenutzer.Name = "lblBenutzer"
        Me.lblBenutzer.Size = New System.Drawing.Size(150, 18)
        Me.lblBenutzer.Text = "Benutzer:"
        '
        'txtBenutzer
        '
        Me.txtBenutzer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBenutzer.Location = New System.Drawing.Point(170, 175)
        Me.txtBenutzer.Name = "txtBenutzer"
        Me.txtBenutzer.Size = New System.Drawing.Size(270, 24)
        Me.txtBenutzer.TabIndex = 3
        '
        'lblKennwort
        '
        Me.lblKennwort.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKennwort.Location = New System.Drawing.Point(0, 213)
        Me.lblKennwort.Name = "lblKennwort"
        Me.lblKennwort.Size = New System.Drawing.Size(150, 18)
        Me.lblKennwort.Text = "Kennwort:"
        '
        'txtKennwort
        '
        Me.txtKennwort.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKennwort.Location = New System.Drawing.Point(170, 210)
        Me.txtKennwort.Name = "txtKennwort"
        Me.txtKennwort.Size = New System.Drawing.Size(270, 24)
        Me.txtKennwort.TabIndex = 4
        Me.txtKennwort.UseSystemPasswordChar = True
        '
        'panFertig
        '
        Me.panFertig.Controls.Add(Me.lblFertig)
        Me.panFertig.Location = New System.Drawing.Point(12, 45)
        Me.panFertig.Name = "panFertig"
        Me.panFertig.Size = New System.Drawing.Size(460, 250)
        Me.panFertig.TabIndex = 2
        '
        'lblFertig
        '
        Me.lblFertig.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFertig.Location = New System.Drawing.Point(0, 0)
        Me.lblFertig.Name = "lblFertig"
        Me.lblFertig.Size = New System.Drawing.Size(460, 250)
        Me.lblFertig.Text = ""
        '
        'cmdZurueck
        '
        Me.cmdZurueck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZurueck.Location = New System.Drawing.Point(12, 305)
        Me.cmdZurueck.Name = "cmdZurueck"
        Me.cmdZurueck.Size = New System.Drawing.Size(128, 39)
        Me.cmdZurueck.TabIndex = 3
        Me.cmdZurueck.Text = "< Zurück"
        Me.cmdZurueck.UseVisualStyleBackColor = True
        '
        'cmdWeiter
        '
        Me.cmdWeiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWeiter.Location = New System.Drawing.Point(178, 305)
        Me.cmdWeiter.Name = "cmdWeiter"
        Me.cmdWeiter.Size = New System.Drawing.Size(128, 39)
        Me.cmdWeiter.TabIndex = 4
        Me.cmdWeiter.Text = "Weiter >"
        Me.cmdWeiter.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(344, 305)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 39)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.Text = "Abbrechen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmAssistent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 356)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdWeiter)
        Me.Controls.Add(Me.cmdZurueck)
        Me.Controls.Add(Me.panFertig)
        Me.Controls.Add(Me.panBetrieb)
        Me.Controls.Add(Me.panJahr)
        Me.Controls.Add(Me.lblSchritt)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssistent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Startassistent"
        Me.panJahr.ResumeLayout(False)
        Me.panBetrieb.ResumeLayout(False)
        Me.panFertig.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSchritt As System.Windows.Forms.Label
    Friend WithEvents panJahr As System.Windows.Forms.Panel
    Friend WithEvents lblJahrInfo As System.Windows.Forms.Label
    Friend WithEvents lblJahr As System.Windows.Forms.Label
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents panBetrieb As System.Windows.Forms.Panel
    Friend WithEvents lblBetriebInfo As System.Windows.Forms.Label
    Friend WithEvents lblFirma As System.Windows.Forms.Label
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox
    Friend WithEvents lblMitgliedsnr As System.Windows.Forms.Label
    Friend WithEvents txtMitgliedsnr As System.Windows.Forms.TextBox
    Friend WithEvents lblOg As System.Windows.Forms.Label
    Friend WithEvents cboOg As System.Windows.Forms.ComboBox
    Friend WithEvents lblBenutzer As System.Windows.Forms.Label
    Friend WithEvents txtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents lblKennwort As System.Windows.Forms.Label
    Friend WithEvents txtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents panFertig As System.Windows.Forms.Panel
    Friend WithEvents lblFertig As System.Windows.Forms.Label
    Friend WithEvents cmdZurueck As System.Windows.Forms.Button
    Friend WithEvents cmdWeiter As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
