Option Strict Off
Option Explicit On

' Stand-in for the scheduler controls (C1Schedule, C1Calendar; namespaces C1.Win.C1Schedule and
' C1.C1Schedule) that Dalnerio's calendar window (frmKalender) uses. Written from the program's
' own calls; it is not the vendor's code. Kept plain: the schedule shows the days of the chosen
' view, each with its appointments; a double-click on a day adds one, on an appointment edits or
' deletes it. DataStorage.Export writes the appointments to an XML file and Import reads them back:
'   <Appointments><Appointment Start="2024-05-02T08:00:00" End="..." Subject="..." Location="...">Body</Appointment></Appointments>

Namespace C1.C1Schedule

    ''' <summary>
    ''' Appointments live in one list inside AppointmentStorage, and C1ScheduleStorage writes that
    ''' list to XML and reads it back. Its Changed event is raised after Import and after each
    ''' double-click that lands on a day or an appointment. That event makes C1Schedule repaint and
    ''' makes a linked C1Calendar rebuild its bold days from the appointments' start dates.
    ''' C1Schedule works out its visible days from the view type, the chosen date and
    ''' CalendarInfo.WeekStart, and each paint rebuilds the rectangle lists that its double-click
    ''' and the calendar's mouse-down search, so a click can only hit what was last drawn. A new
    ''' appointment starts at the clicked day plus StartDayTime and lasts one hour, and
    ''' AppointmentForm copies its fields back only on OK, moving an end that lies before the start
    ''' up to the start. Once a schedule is set, C1Calendar uses the schedule's CalendarInfo and
    ''' shows a clicked day there through GoToDate.
    ''' </summary>
    Public Enum FileFormatEnum
        XML = 0
    End Enum

    Friend Class Appointment
        Public Start As DateTime
        Public [End] As DateTime
        Public Subject As String = ""
        Public Location As String = ""
        Public Body As String = ""
    End Class

    ' Storage parts that the designer brackets with BeginInit/EndInit.
    Public Class BaseStorage
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class AppointmentStorage
        Inherits BaseStorage
        Friend ReadOnly Appointments As New List(Of Appointment)
    End Class

    Public Class C1ScheduleStorage
        Public ReadOnly AppointmentStorage As New AppointmentStorage
        Public ReadOnly CategoryStorage As New BaseStorage
        Public ReadOnly ContactStorage As New BaseStorage
        Public ReadOnly LabelStorage As New BaseStorage
        Public ReadOnly ResourceStorage As New BaseStorage
        Public ReadOnly StatusStorage As New BaseStorage
        Friend Event Changed As EventHandler

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Export(ByVal fileName As String, ByVal format As FileFormatEnum)
            Dim root As New XElement("Appointments")
            For Each a As Appointment In AppointmentStorage.Appointments
                root.Add(New XElement("Appointment",
                    New XAttribute("Start", a.Start.ToString("s", CultureInfo.InvariantCulture)),
                    New XAttribute("End", a.End.ToString("s", CultureInfo.InvariantCulture)),
                    New XAttribute("Subject", a.Subject),
                    New XAttribute("Location", a.Location),
                    a.Body))
            Next
            Dim doc As New XDocument(root)
            doc.Save(fileName)
        End Sub

        ' Replaces the appointments with those of the file.
        Public Sub Import(ByVal fileName As String, ByVal format As FileFormatEnum)
            Dim doc As XDocument = XDocument.Load(fileName)
            AppointmentStorage.Appointments.Clear()
            For Each x As XElement In doc.Root.Elements("Appointment")
                AppointmentStorage.Appointments.Add(New Appointment With {
                    .Start = DateTime.Parse(x.@Start, CultureInfo.InvariantCulture),
                    .End = DateTime.Parse(x.@End, CultureInfo.InvariantCulture),
                    .Subject = If(x.@Subject, ""),
                    .Location = If(x.@Location, ""),
                    .Body = x.Value})
            Next
            RaiseChanged()
        End Sub
    End Class

    Public Class CalendarInfo
        Public DateFormatString As String = "dd.MM.yyyy"
        Public StartDayTime As TimeSpan = TimeSpan.FromHours(7)
        Public EndDayTime As TimeSpan = TimeSpan.FromHours(19)
        Public FirstDate As DateTime = DateTime.MinValue
        Public LastDate As DateTime = DateTime.MaxValue
        Public TimeScale As TimeSpan = TimeSpan.FromMinutes(30)
        Public WeekStart As DayOfWeek = DayOfWeek.Monday
        Public ReadOnly WorkDays As New List(Of DayOfWeek)
    End Class

End Namespace

Namespace C1.Win.C1Schedule.UI
    Public Enum VisualStyle
        Custom = 0
        System = 1
        Office2007Blue = 2
        Office2010Blue = 3
    End Enum
End Namespace

Namespace C1.Win.C1Schedule

    Public Enum ScheduleViewEnum
        DayView = 0
        WorkWeekView = 1
        WeekView = 2
        MonthView = 3
    End Enum

    Public Class C1Schedule
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _storage As New Global.C1.C1Schedule.C1ScheduleStorage
        Private _viewType As ScheduleViewEnum = ScheduleViewEnum.DayView
        Private _date As DateTime = DateTime.Today
        Friend ReadOnly CalendarInfo As New Global.C1.C1Schedule.CalendarInfo
        Public FirstVisibleTime As TimeSpan
        ' Where each appointment was drawn, for the double-click.
        Private ReadOnly _hits As New List(Of KeyValuePair(Of Rectangle, Object))

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
            AddHandler _storage.Changed, Sub() Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property DataStorage As Global.C1.C1Schedule.C1ScheduleStorage
            Get
                Return _storage
            End Get
        End Property

        Public Property ViewType As ScheduleViewEnum
            Get
                Return _viewType
            End Get
            Set(ByVal value As ScheduleViewEnum)
                _viewType = value
                Invalidate()
            End Set
        End Property

        Public Sub GoToDate(ByVal d As DateTime)
            _date = d.Date
            Invalidate()
        End Sub

        ' The days the current view shows.
        Private Function ShownDays() As List(Of DateTime)
            Dim days As New List(Of DateTime)
            Dim weekStart As DateTime = _date.AddDays(-((7 + _date.DayOfWeek - CalendarInfo.WeekStart) Mod 7))
            Select Case _viewType
                Case ScheduleViewEnum.DayView
                    days.Add(_date)
                Case ScheduleViewEnum.WeekView
                    For i As Integer = 0 To 6 : days.Add(weekStart.AddDays(i)) : Next
                Case ScheduleViewEnum.WorkWeekView
                    For i As Integer = 0 To 6
                        Dim d As DateTime = weekStart.AddDays(i)
                        If CalendarInfo.WorkDays.Count = 0 OrElse CalendarInfo.WorkDays.Contains(d.DayOfWeek) Then days.Add(d)
                    Next
                Case ScheduleViewEnum.MonthView
                    Dim first As New DateTime(_date.Year, _date.Month, 1)
                    Dim start As DateTime = first.AddDays(-((7 + first.DayOfWeek - CalendarInfo.WeekStart) Mod 7))
                    For i As Integer = 0 To 41 : days.Add(start.AddDays(i)) : Next
            End Select
            Return days
        End Function

        Private Function DayRect(ByVal index As Integer, ByVal count As Integer) As Rectangle
            Dim cols As Integer = If(count = 42, 7, count)
            Dim rows As Integer = If(count = 42, 6, 1)
            Dim w As Integer = ClientSize.Width \ cols
            Dim h As Integer = ClientSize.Height \ rows
            Return New Rectangle((index Mod cols) * w, (index \ cols) * h, w, h)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            _hits.Clear()
            Dim days As List(Of DateTime) = ShownDays()
            Dim lineH As Integer = Font.Height + 2
            Dim bold As New Font(Font, FontStyle.Bold)
            For i As Integer = 0 To days.Count - 1
                Dim d As DateTime = days(i)
                Dim rc As Rectangle = DayRect(i, days.Count)
                If d = DateTime.Today Then
                    Using b As New SolidBrush(Color.LightYellow)
                        g.FillRectangle(b, rc)
                    End Using
                End If
                g.DrawRectangle(Pens.LightGray, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                Dim head As String = d.ToString("ddd ", CultureInfo.CurrentCulture) & d.ToString(CalendarInfo.DateFormatString, CultureInfo.CurrentCulture)
                Dim gray As Boolean = _viewType = ScheduleViewEnum.MonthView AndAlso d.Month <> _date.Month
                TextRenderer.DrawText(g, head, bold, New Rectangle(rc.X + 3, rc.Y + 2, rc.Width - 6, lineH), If(gray, SystemColors.GrayText, ForeColor), TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
                _hits.Add(New KeyValuePair(Of Rectangle, Object)(rc, d))
                Dim y As Integer = rc.Y + 4 + lineH
                For Each a As Global.C1.C1Schedule.Appointment In AppointmentsOf(d)
                    If y + lineH > rc.Bottom Then Exit For
                    Dim r As New Rectangle(rc.X + 3, y, rc.Width - 6, lineH - 1)
                    Using b As New SolidBrush(Color.FromArgb(220, 230, 245))
                        g.FillRectangle(b, r)
                    End Using
                    Dim txt As String = a.Start.ToString("HH:mm") & "-" & a.End.ToString("HH:mm") & " " & a.Subject & If(a.Location <> "", " (" & a.Location & ")", "")
                    TextRenderer.DrawText(g, txt, Font, r, ForeColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                    _hits.Add(New KeyValuePair(Of Rectangle, Object)(r, a))
                    y += lineH
                Next
            Next
            bold.Dispose()
            MyBase.OnPaint(e)
        End Sub

        Private Function AppointmentsOf(ByVal d As DateTime) As List(Of Global.C1.C1Schedule.Appointment)
            Return _storage.AppointmentStorage.Appointments.Where(Function(a) a.Start.Date <= d AndAlso a.End > d OrElse a.Start.Date = d).OrderBy(Function(a) a.Start).ToList()
        End Function

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim hit As Object = Nothing
            For Each h As KeyValuePair(Of Rectangle, Object) In _hits
                If h.Key.Contains(e.Location) Then hit = h.Value
            Next
            If hit Is Nothing Then Return
            Dim list As List(Of Global.C1.C1Schedule.Appointment) = _storage.AppointmentStorage.Appointments
            If TypeOf hit Is Global.C1.C1Schedule.Appointment Then
                Dim a As Global.C1.C1Schedule.Appointment = DirectCast(hit, Global.C1.C1Schedule.Appointment)
                Select Case AppointmentForm.Edit(FindForm(), a, True)
                    Case DialogResult.Abort : list.Remove(a)
                End Select
            Else
                Dim d As DateTime = CDate(hit)
                Dim a As New Global.C1.C1Schedule.Appointment With {.Start = d.Add(CalendarInfo.StartDayTime)}
                a.End = a.Start.AddHours(1)
                If AppointmentForm.Edit(FindForm(), a, False) = DialogResult.OK Then list.Add(a)
            End If
            _storage.RaiseChanged()
        End Sub
    End Class

    ' The dialog that adds or edits one appointment.
    Friend Class AppointmentForm
        Inherits Form
        Private ReadOnly dtStart As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd.MM.yyyy HH:mm", .Width = 160}
        Private ReadOnly dtEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd.MM.yyyy HH:mm", .Width = 160}
        Private ReadOnly txtSubject As New TextBox With {.Width = 300}
        Private ReadOnly txtLocation As New TextBox With {.Width = 300}
        Private ReadOnly txtBody As New TextBox With {.Width = 300, .Height = 80, .Multiline = True}

        Private Sub New(ByVal canDelete As Boolean)
            Text = "Termin"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(400, 270)
            Dim y As Integer = 10
            For Each pair As Object() In {New Object() {"Betreff", txtSubject}, New Object() {"Ort", txtLocation}, New Object() {"Beginn", dtStart}, New Object() {"Ende", dtEnd}, New Object() {"Notiz", txtBody}}
                Controls.Add(New Label With {.Text = CStr(pair(0)), .Location = New Point(10, y + 3), .AutoSize = True})
                Dim c As Control = DirectCast(pair(1), Control)
                c.Location = New Point(80, y)
                Controls.Add(c)
                y += c.Height + 8
            Next
            Dim ok As New Button With {.Text = "Speichern", .DialogResult = DialogResult.OK, .Location = New Point(80, 235)}
            Dim cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(305, 235)}
            Controls.Add(ok) : Controls.Add(cancel)
            If canDelete Then Controls.Add(New Button With {.Text = "Löschen", .DialogResult = DialogResult.Abort, .Location = New Point(190, 235)})
            AcceptButton = ok : CancelButton = cancel
        End Sub

        Friend Shared Function Edit(ByVal owner As IWin32Window, ByVal a As Global.C1.C1Schedule.Appointment, ByVal canDelete As Boolean) As DialogResult
            Using f As New AppointmentForm(canDelete)
                f.txtSubject.Text = a.Subject
                f.txtLocation.Text = a.Location
                f.txtBody.Text = a.Body
                f.dtStart.Value = a.Start
                f.dtEnd.Value = a.End
                Dim r As DialogResult = f.ShowDialog(owner)
                If r = DialogResult.OK Then
                    a.Subject = f.txtSubject.Text
                    a.Location = f.txtLocation.Text
                    a.Body = f.txtBody.Text
                    a.Start = f.dtStart.Value
                    a.End = If(f.dtEnd.Value < a.Start, a.Start, f.dtEnd.Value)
                End If
                Return r
            End Using
        End Function
    End Class

    ' The month calendar beside the schedule: months one below the other (as many as
    ' CalendarDimensions asks and the height holds), arrows in the top title page back and forth,
    ' a click on a day shows it in the schedule; days with appointments are bold.
    Public Class C1Calendar
        Inherits Control

        Private _schedule As C1Schedule
        Private ReadOnly _ownInfo As New Global.C1.C1Schedule.CalendarInfo
        Private _first As New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1)
        Private _selected As DateTime = DateTime.Today
        Private _bolded As DateTime() = New DateTime() {}
        Private _borderStyle As BorderStyle
        Private ReadOnly _days As New List(Of KeyValuePair(Of Rectangle, DateTime))
        Public CalendarDimensions As Integer = 1
        Public VisualStyle As Global.C1.Win.C1Schedule.UI.VisualStyle

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
        End Sub

        Public Property BorderStyle As BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As BorderStyle)
                _borderStyle = value
                Invalidate()
            End Set
        End Property

        Public Property BoldedDates As DateTime()
            Get
                Return _bolded
            End Get
            Set(ByVal value As DateTime())
                _bolded = If(value, New DateTime() {})
                Invalidate()
            End Set
        End Property

        Public Property Schedule As C1Schedule
            Get
                Return _schedule
            End Get
            Set(ByVal value As C1Schedule)
                _schedule = value
                If value IsNot Nothing Then AddHandler value.DataStorage.Changed, Sub() MarkDays()
            End Set
        End Property

        ' Shared with the schedule when one is set.
        Public ReadOnly Property CalendarInfo As Global.C1.C1Schedule.CalendarInfo
            Get
                Return If(_schedule IsNot Nothing, _schedule.CalendarInfo, _ownInfo)
            End Get
        End Property

        Private Sub MarkDays()
            BoldedDates = _schedule.DataStorage.AppointmentStorage.Appointments.Select(Function(a) a.Start.Date).Distinct().ToArray()
        End Sub

        Private ReadOnly Property CellSize As Size
            Get
                Return New Size(Math.Max(1, (ClientSize.Width - 4) \ 7), Font.Height + 4)
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            _days.Clear()
            Dim cs As Size = CellSize
            Dim monthH As Integer = cs.Height * 8 + 6
            Dim count As Integer = Math.Max(1, Math.Min(CalendarDimensions, Math.Max(1, ClientSize.Height \ monthH)))
            Dim bold As New Font(Font, FontStyle.Bold)
            Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
            For m As Integer = 0 To count - 1
                Dim month As DateTime = _first.AddMonths(m)
                Dim y As Integer = m * monthH
                Dim title As New Rectangle(2, y, cs.Width * 7, cs.Height)
                g.FillRectangle(SystemBrushes.Control, title)
                TextRenderer.DrawText(g, month.ToString("MMMM yyyy", CultureInfo.CurrentCulture), bold, title, ForeColor, flags)
                If m = 0 Then
                    TextRenderer.DrawText(g, "<", bold, New Rectangle(2, y, cs.Width, cs.Height), ForeColor, flags)
                    TextRenderer.DrawText(g, ">", bold, New Rectangle(2 + cs.Width * 6, y, cs.Width, cs.Height), ForeColor, flags)
                End If
                y += cs.Height
                For d As Integer = 0 To 6
                    Dim dow As DayOfWeek = CType((CalendarInfo.WeekStart + d) Mod 7, DayOfWeek)
                    TextRenderer.DrawText(g, CultureInfo.CurrentCulture.DateTimeFormat.GetShortestDayName(dow), Font, New Rectangle(2 + d * cs.Width, y, cs.Width, cs.Height), SystemColors.GrayText, flags)
                Next
                y += cs.Height
                Dim start As DateTime = month.AddDays(-((7 + month.DayOfWeek - CalendarInfo.WeekStart) Mod 7))
                For i As Integer = 0 To 41
                    Dim day As DateTime = start.AddDays(i)
                    If day.Month <> month.Month Then Continue For
                    Dim rc As New Rectangle(2 + (i Mod 7) * cs.Width, y + (i \ 7) * cs.Height, cs.Width, cs.Height)
                    If day = _selected Then g.FillRectangle(SystemBrushes.Highlight, rc)
                    If day = DateTime.Today Then g.DrawRectangle(Pens.Red, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                    Dim isBold As Boolean = Array.IndexOf(_bolded, day) >= 0
                    TextRenderer.DrawText(g, day.Day.ToString(), If(isBold, bold, Font), rc, If(day = _selected, SystemColors.HighlightText, ForeColor), flags)
                    _days.Add(New KeyValuePair(Of Rectangle, DateTime)(rc, day))
                Next
            Next
            bold.Dispose()
            If _borderStyle <> BorderStyle.None Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim cs As Size = CellSize
            If e.Y < cs.Height Then
                If e.X < 2 + cs.Width Then _first = _first.AddMonths(-1) : Invalidate()
                If e.X >= 2 + cs.Width * 6 Then _first = _first.AddMonths(1) : Invalidate()
                Return
            End If
            For Each d As KeyValuePair(Of Rectangle, DateTime) In _days
                If d.Key.Contains(e.Location) Then
                    _selected = d.Value
                    Invalidate()
                    If _schedule IsNot Nothing Then _schedule.GoToDate(d.Value)
                End If
            Next
        End Sub
    End Class

End Namespace
