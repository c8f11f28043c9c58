<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKalender
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmKalender") Then fForms.Remove("frmKalender")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKalender))
        Me.calMain = New C1.Win.C1Schedule.C1Calendar()
        Me.schedMain = New C1.Win.C1Schedule.C1Schedule()
        Me.mnuKalender = New System.Windows.Forms.MenuStrip()
        Me.DayViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkWeekViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WeekViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.schedMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.AppointmentStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.CategoryStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.ContactStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.LabelStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.ResourceStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.schedMain.DataStorage.StatusStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuKalender.SuspendLayout()
        Me.SuspendLayout()
        '
        'calMain
        '
        Me.calMain.BoldedDates = New Date(-1) {}
        Me.calMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.calMain.CalendarDimensions = 12
        Me.calMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.calMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.calMain.Location = New System.Drawing.Point(0, 0)
        Me.calMain.Name = "calMain"
        Me.calMain.Schedule = Me.schedMain
        Me.calMain.Size = New System.Drawing.Size(237, 623)
        Me.calMain.TabIndex = 0
        Me.calMain.VisualStyle = C1.Win.C1Schedule.UI.VisualStyle.Office2010Blue
        '
        'schedMain
        '
        Me.schedMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calMain.CalendarInfo.DateFormatString = "dd.MM.yyyy"
        Me.calMain.CalendarInfo.EndDayTime = System.TimeSpan.Parse("19:00:00")
        Me.calMain.CalendarInfo.FirstDate = New Date(2007, 9, 4, 0, 0, 0, 0)
        Me.calMain.CalendarInfo.LastDate = New Date(2020, 1, 1, 0, 0, 0, 0)
        Me.calMain.CalendarInfo.StartDayTime = System.TimeSpan.Parse("07:00:00")
        Me.calMain.CalendarInfo.TimeScale = System.TimeSpan.Parse("00:30:00")
        Me.calMain.CalendarInfo.WeekStart = System.DayOfWeek.Monday
        Me.calMain.CalendarInfo.WorkDays.AddRange(New System.DayOfWeek() {System.DayOfWeek.Monday, System.DayOfWeek.Tuesday, System.DayOfWeek.Wednesday, System.DayOfWeek.Thursday, System.DayOfWeek.Friday})
        Me.schedMain.FirstVisibleTime = System.TimeSpan.Parse("00:00:00")
        Me.schedMain.Location = New System.Drawing.Point(246, 27)
        Me.schedMain.Name = "schedMain"
        Me.schedMain.Size = New System.Drawing.Size(696, 596)
        Me.schedMain.TabIndex = 1
        Me.schedMain.ViewType = C1.Win.C1Schedule.ScheduleViewEnum.WeekView
        '
        'mnuKalender
        '
        Me.mnuKalender.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DayViewToolStripMenuItem, Me.WorkWeekViewToolStripMenuItem, Me.WeekViewToolStripMenuItem, Me.MonthViewToolStripMenuItem, Me.TodayToolStripMenuItem, Me.SchliessenToolStripMenuItem})
        Me.mnuKalender.Location = New System.Drawing.Point(237, 0)
        Me.mnuKalender.Name = "mnuKalender"
        Me.mnuKalender.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.mnuKalender.Size = New System.Drawing.Size(705, 24)
        Me.mnuKalender.TabIndex = 2
        Me.mnuKalender.Text = "MenuStrip1"
        '
        'DayViewToolStripMenuItem
        '
        Me.DayViewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DayViewToolStripMenuItem.Image = CType(resources.GetObject("DayViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DayViewToolStripMenuItem.Name = "DayViewToolStripMenuItem"
        Me.DayViewToolStripMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.DayViewToolStripMenuItem.Text = "Tagesansicht"
        '
        'WorkWeekViewToolStripMenuItem
        '
        Me.WorkWeekViewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WorkWeekViewToolStripMenuItem.Image = CType(resources.GetObject("WorkWeekViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WorkWeekViewToolStripMenuItem.Name = "WorkWeekViewToolStripMenuItem"
        Me.WorkWeekViewToolStripMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.WorkWeekViewToolStripMenuItem.Text = "Arbeitswochenansicht"
        '
        'WeekViewToolStripMenuItem
        '
        Me.WeekViewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WeekViewToolStripMenuItem.Image = CType(resources.GetObject("WeekViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WeekViewToolStripMenuItem.Name = "WeekViewToolStripMenuItem"
        Me.WeekViewToolStripMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.WeekViewToolStripMenuItem.Text = "Wochenansicht"
        '
        'MonthViewToolStripMenuItem
        '
        Me.MonthViewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MonthViewToolStripMenuItem.Image = CType(resources.GetObject("MonthViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MonthViewToolStripMenuItem.Name = "MonthViewToolStripMenuItem"
        Me.MonthViewToolStripMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.MonthViewToolStripMenuItem.Text = "Monatsansicht"
        '
        'TodayToolStripMenuItem
        '
        Me.TodayToolStripMenuItem.Name = "TodayToolStripMenuItem"
        Me.TodayToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.TodayToolStripMenuItem.Text = "Heute"
        '
        'SchliessenToolStripMenuItem
        '
        Me.SchliessenToolStripMenuItem.Name = "SchliessenToolStripMenuItem"
        Me.SchliessenToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.SchliessenToolStripMenuItem.Text = "Schliessen"
        '
        'frmKalender
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 623)
        Me.Controls.Add(Me.schedMain)
        Me.Controls.Add(Me.mnuKalender)
        Me.Controls.Add(Me.calMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKalender"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kalender"
        CType(Me.schedMain.DataStorage.AppointmentStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain.DataStorage.CategoryStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain.DataStorage.ContactStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain.DataStorage.LabelStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain.DataStorage.ResourceStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain.DataStorage.StatusStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.schedMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuKalender.ResumeLayout(False)
        Me.mnuKalender.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents calMain As C1.Win.C1Schedule.C1Calendar
    Friend WithEvents schedMain As C1.Win.C1Schedule.C1Schedule
    Friend WithEvents mnuKalender As System.Windows.Forms.MenuStrip
    Friend WithEvents DayViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WorkWeekViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WeekViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TodayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
