<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBitteWarten
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)

        If fForms.Contains("frmBitteWarten") Then fForms.Remove("frmBitteWarten")

    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBitteWarten))
        Me.lblBitteWarten = New System.Windows.Forms.Label()
        Me.ttTimer = New System.Windows.Forms.Timer(Me.components)
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblBitteWarten
        '
        Me.lblBitteWarten.AutoSize = True
        Me.lblBitteWarten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBitteWarten.Location = New System.Drawing.Point(12, 9)
        Me.lblBitteWarten.MinimumSize = New System.Drawing.Size(470, 60)
        Me.lblBitteWarten.Name = "lblBitteWarten"
        Me.lblBitteWarten.Size = New System.Drawing.Size(470, 60)
        Me.lblBitteWarten.TabIndex = 0
        Me.lblBitteWarten.Text = "Bitte haben Sie einen Moment Geduld ! " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Die Daten für Ihre Auswertung werden gerade bereitge" & _
    "stellt !"
        Me.lblBitteWarten.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ttTimer
        '
        Me.ttTimer.Interval = 1000
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(15, 72)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(466, 23)
        Me.progBar.TabIndex = 1
        '
        'frmBitteWarten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 116)
        Me.ControlBox = False
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.lblBitteWarten)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(512, 150)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(512, 150)
        Me.Name = "frmBitteWarten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dalnerio 2.0"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBitteWarten As System.Windows.Forms.Label
    Friend WithEvents ttTimer As System.Windows.Forms.Timer
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
End Class
