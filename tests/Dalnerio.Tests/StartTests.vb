Option Strict Off
Option Explicit On

Public Class StartTests
    <Fact>
    Public Sub EinheitenOpens()
        TestRun.Open()
        Using d As New Dialogs, f As New frmEinheiten
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
        End Using
    End Sub
End Class
