Option Strict Off
Option Explicit On

Public Class frmSelectWirtschaftsjahrTests
    <Fact>
    Public Sub ChosenYearIsStoredAndShownInTheMainWindow()
        TestRun.Open()
        ' The main window (frmMain's default instance, whose toolbar shows the year) is one that never
        ' ran its constructor, which would open the database through the licence check; it has only
        ' the year button.
        Dim fMain As frmMain = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmMain))
        fMain.tbWJahr = New ToolStripButton
        Global.Dalnerio.My.MyProject.Forms.m_frmMain = fMain
        Try
            Using d As New Dialogs
                fSelectWirtschaftsjahr = New frmSelectWirtschaftsjahr
                fSelectWirtschaftsjahr.Show()
                Application.DoEvents()
                Assert.Equal("2026", fSelectWirtschaftsjahr.cboWirtschaftsjahr.Text)
                fSelectWirtschaftsjahr.cboWirtschaftsjahr.SelectedItem = 2025
                fSelectWirtschaftsjahr.cmdExit.PerformClick()
            End Using
            Assert.Equal(2025L, TestRun.Scalar("SELECT Wirtschaftsjahr FROM Einstellungen"))
            Assert.Equal(2025, nWirtschaftsJahr)
            Assert.Equal("2025", fMain.tbWJahr.Text)
        Finally
            Global.Dalnerio.My.MyProject.Forms.m_frmMain = Nothing
        End Try
    End Sub
End Class
