Option Strict Off
Option Explicit On

Public Class frmKalenderTests
    ' Loading the calendar sizes it by frmMain (the licence check), so the form is not shown here.
    <Fact>
    Public Sub ClosingTheCalendarWritesKalenderXmlAndItsPlace()
        Dim sRun = TestRun.Open()
        Using d As New Dialogs, f As New frmKalender
            f.MonthViewToolStripMenuItem.PerformClick()
            Assert.Equal(C1.Win.C1Schedule.ScheduleViewEnum.MonthView, f.schedMain.ViewType)
            Raise(f, "OnFormClosing", New FormClosingEventArgs(CloseReason.UserClosing, False))
        End Using
        Assert.Equal("Appointments", XDocument.Load(Path.Combine(sRun, "Kalender.xml")).Root.Name.LocalName)
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM positionen WHERE name = 'frmKalender'"))
    End Sub
End Class
