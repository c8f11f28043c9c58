''' <summary>
''' Shows a schedule whose data lives in Kalender.xml under sAppPath: loading imports that file when
''' it exists, and closing exports the current data back to it, so edits carry over between
''' sessions. Load also restores the saved form position and sizes fKalender from frmMain, while
''' closing saves the position. Menu items switch the view type, jump to today or close the form,
''' and the constructor adds an entry to fForms.
''' </summary>
Public Class frmKalender

    Private Sub frmKalender_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        schedMain.DataStorage.Export(sAppPath & "\Kalender.xml", C1.C1Schedule.FileFormatEnum.XML)
        Call SaveFormPos(Me)
    End Sub

    Private Sub frmKalender_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadFormPos(Me)
        fKalender.StartPosition = FormStartPosition.Manual
        fKalender.Left = 1
        ' The width leaves room for frmMain's right tool strip plus 17 pixels, so a 1200-wide main
        ' form with a 150-wide tsright gives 1033.
        fKalender.Width = frmMain.Width - frmMain.tsright.Width - 17
        fKalender.Height = frmMain.Height - frmMain.tsmenu.Height - 42
        ' The import is skipped when no file has been saved yet, so the schedule then starts with
        ' no stored data.
        If System.IO.File.Exists(sAppPath & "\Kalender.xml") Then
            schedMain.DataStorage.Import(sAppPath & "\Kalender.xml", C1.C1Schedule.FileFormatEnum.XML)
        End If
    End Sub

    Private Sub TodayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodayToolStripMenuItem.Click
        schedMain.GoToDate(Date.Today)
    End Sub

    Private Sub MonthViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MonthViewToolStripMenuItem.Click
        schedMain.ViewType = C1.Win.C1Schedule.ScheduleViewEnum.MonthView
    End Sub

    Private Sub WeekViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WeekViewToolStripMenuItem.Click
        schedMain.ViewType = C1.Win.C1Schedule.ScheduleViewEnum.WeekView
    End Sub

    Private Sub WorkWeekViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WorkWeekViewToolStripMenuItem.Click
        schedMain.ViewType = C1.Win.C1Schedule.ScheduleViewEnum.WorkWeekView
    End Sub

    Private Sub DayViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DayViewToolStripMenuItem.Click
        schedMain.ViewType = C1.Win.C1Schedule.ScheduleViewEnum.DayView
    End Sub

    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fForms.Add("frmKalender", "frmKalender", Nothing, Nothing)
    End Sub
End Class
