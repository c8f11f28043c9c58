' Shows the wait text from sBitteWarten in a centered label and saves and restores the form's
' position.
Imports Dalnerio.DalnerioMod
Public Class frmBitteWarten

    Public Sub New()
        InitializeComponent()
        fForms.Add("frmBitteWarten", "frmBitteWarten")
    End Sub

    Private Sub frmBitteWarten_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DalnerioMod.SaveFormPos(Me)
    End Sub

    Private Sub frmBitteWarten_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        DalnerioMod.LoadFormPos(Me)

        lblBitteWarten.Text = sBitteWarten
        lblBitteWarten.TextAlign = ContentAlignment.MiddleCenter

        ' Only the download message keeps the form open; any other text starts the timer, whose
        ' first tick closes the form.
        If sBitteWarten <> "Bitte haben Sie einen Moment Geduld !" & vbNewLine & "Die Daten werden gerade heruntergeladen ......" Then
            ttTimer.Start()
        End If

    End Sub

    Private Sub ttTimer_Tick(sender As Object, e As System.EventArgs) Handles ttTimer.Tick
        ' Stopping first keeps the close from repeating.
        ttTimer.Stop()
        Me.Close()
    End Sub
End Class
