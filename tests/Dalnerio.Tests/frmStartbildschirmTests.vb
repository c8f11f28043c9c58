Option Strict Off
Option Explicit On

Public Class frmStartbildschirmTests
    ''' <summary>
    ''' The start shows the default instance (My.Application's splash); Connection_Open closes it
    ''' only on its licence paths, which a test does not take. Reachable: the splash as shown is
    ''' the one its check (FormIsLoaded by name) finds and its default-instance Close ends.
    ''' </summary>
    <Fact>
    Public Sub ShownSplashIsFoundAndClosedAsConnectionOpenDoes()
        TestRun.Open()
        Global.Dalnerio.My.MyProject.Forms.frmStartbildschirm.Show()
        Application.DoEvents()
        Assert.True(FormIsLoaded("frmStartbildschirm"))
        Global.Dalnerio.My.MyProject.Forms.frmStartbildschirm.Close()
        Application.DoEvents()
        Assert.False(FormIsLoaded("frmStartbildschirm"))
    End Sub

    ' The tray's "Dalnerio 2.0 Info" shows the name and version that the splash shows.
    <Fact>
    Public Sub TrayInfoShowsTheSplashScreensNameAndVersion()
        TestRun.Open()
        Using d As New Dialogs, s As New frmStartbildschirm
            s.Show()
            WithMainWindow(Sub(f)
                               f.Dalnerio20InfoToolStripMenuItem = New ToolStripMenuItem
                               f.Dalnerio20InfoToolStripMenuItem.PerformClick()
                           End Sub)
            Assert.Equal({"Dalnerio 2.0 Info: " & s.lblTitel.Text & vbNewLine & s.lblVersion.Text}, d.Seen)
        End Using
    End Sub
End Class
