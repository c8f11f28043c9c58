Option Strict Off
Option Explicit On

''' <summary>
''' Splash screen shown while frmMain starts. Connection_Open closes it once the database is open.
''' </summary>
Public Class frmStartbildschirm

    Private Sub frmStartbildschirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version " & Application.ProductVersion
    End Sub

End Class
