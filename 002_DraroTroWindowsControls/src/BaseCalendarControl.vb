' An abstract WinForms calendar control that tracks an active year, month and day alongside a
' selected date, and rebuilds a list of Day entries for the current view mode. The two sets of
' state are kept in step through their setters. The active-part setters derive the selected date
' through SetSelectedDate, and the SelectedDate setter moves the active parts through
' SetActiveDateSerial. Either route ends in LoadDays when the selected date leaves the visible
' list. Derived classes supply the navigation hit rectangles, and left clicks and arrow or page
' keys drive navigation through the same setters. On Load the days are built, and then
' LoadComplete is raised.
Imports System.Runtime.InteropServices
Imports DraroTro.Library

<ComVisible(True)>
Public MustInherit Class BaseCalendarControl
    Inherits UserControl

#Region "Public Enums"

    ''' <summary>
    ''' Each day is its own bit, so a work week is an Or of several days. Monday through Friday
    ''' gives 64+1+2+4+8 = 79, and Saturday (16) is then excluded because 79 And 16 is 0.
    ''' </summary>
    <Flags()>
    <ComVisible(True)>
    Public Enum eWeekDay
        <ComVisible(True)> Monday = 64
        <ComVisible(True)> Tuesday = 1
        <ComVisible(True)> Wednesday = 2
        <ComVisible(True)> Thursday = 4
        <ComVisible(True)> Friday = 8
        <ComVisible(True)> Saturday = 16
        <ComVisible(True)> Sunday = 32
    End Enum

    ''' <summary>
    ''' The backing field defaults to 0, which is Month. MonthPicker, YearPicker and Unspecified
    ''' produce no Day entries in LoadDays.
    ''' </summary>
    <ComVisible(True)>
    Public Enum eCalendarViewMode
        <ComVisible(True)> Month = 0
        <ComVisible(True)> Day = 1
        <ComVisible(True)> Week = 2

        <ComVisible(True)> Unspecified = 9

        <ComVisible(True)> MonthPicker = 4
        <ComVisible(True)> YearPicker = 5

    End Enum

    ''' <summary>
    ''' Full makes the week view list all seven dates, while Work keeps only dates that
    ''' IsDayWorkingDay accepts.
    ''' </summary>
    <ComVisible(True)>
    Public Enum eWeekMode
        <ComVisible(True)> Full
        <ComVisible(True)> Work
    End Enum

    <ComVisible(True)>
    Public Enum eNavigateDirection
        <ComVisible(True)> None
        <ComVisible(True)> Forwards
        <ComVisible(True)> Backwards
    End Enum

    <ComVisible(True)>
    Public Enum eStatus
        <ComVisible(True)> Loading
        <ComVisible(True)> Ready
    End Enum

#End Region

#Region "Unique Events"

    ''' <summary>
    ''' Raised both by the SelectedDate setter and by SetSelectedDate, so a change to the year or
    ''' month also reports a date change.
    ''' </summary>
    Public Event SelectedDateChanged As EventHandler(Of CalendarDateEventArgs)
    Public Event CalendarViewModeChanged As EventHandler
    ''' <summary>
    ''' Raised only after Days is rebuilt for Month, Week or Day view.
    ''' </summary>
    Public Event DaysLoaded As EventHandler
    ''' <summary>
    ''' Raised on every left click, including clicks outside all three rectangles, which report
    ''' None.
    ''' </summary>
    Public Event Navigated As EventHandler(Of CalendarNavigateEventArgs)
    Public Event LoadComplete As EventHandler

#End Region

#Region "Private Properties"
    ''' <summary>
    ''' Starts at 0, which is Month, so a new control builds a month grid.
    ''' </summary>
    Private _CalendarViewMode As BaseCalendarControl.eCalendarViewMode

    ''' <summary>
    ''' The field initializers run before the constructor body, so the constructor can build today's
    ''' date from them. Derived classes that write these fields directly skip SetSelectedDate and
    ''' the reload.
    ''' </summary>
    Protected _ActiveYear As Integer = Today.Year
    Protected _ActiveMonth As Integer = Today.Month
    Protected _ActiveDay As Integer = Today.Day
    ''' <summary>
    ''' Starts as the default Date, so the constructor's assignment always differs from it and runs
    ''' the full setter.
    ''' </summary>
    Protected _SelectedDate As Date

    Private _Days As List(Of Day)
    Private _WeekMode As eWeekMode
    ''' <summary>
    ''' Starts at 0, so in Work mode no date passes IsDayWorkingDay until flags are assigned.
    ''' </summary>
    Private _WorkDays As eWeekDay
    Private _NavigateDirection As eNavigateDirection

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Assigning SelectedDate reaches SetActiveDateSerial while Days is still Nothing, which counts
    ''' as not visible, so today's month grid is built here.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        SelectedDate = DateSerial(ActiveYear, ActiveMonth, ActiveDay)
    End Sub

#End Region

#Region "Private Events"
    ''' <summary>
    ''' Days are rebuilt once more on Load, and LoadComplete follows DaysLoaded.
    ''' </summary>
    Private Sub Calendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        LoadDays()
        RaiseEvent LoadComplete(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only left clicks navigate, and NavigateByLocation hit-tests them against the derived
    ''' rectangles.
    ''' </summary>
    Private Sub BaseCalendarControl_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            NavigateByLocation(e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Keys act only in Month view. Each change goes through the SelectedDate setter, so moving
    ''' onto a date that is shown in the grid keeps the active month. Moving onto a date outside the
    ''' grid switches the active month and reloads.
    ''' </summary>
    Private Sub Calendar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case CalendarViewMode
            Case eCalendarViewMode.Month
                Dim intReturnValue As Integer = 0
                If e.KeyCode = Windows.Forms.Keys.Left Then
                    SelectedDate = SelectedDate.AddDays(-1)
                ElseIf e.KeyCode = Windows.Forms.Keys.Right Then
                    SelectedDate = SelectedDate.AddDays(1)
                ElseIf e.KeyCode = Windows.Forms.Keys.Up Then
                    SelectedDate = SelectedDate.AddDays(-7)
                ElseIf e.KeyCode = Windows.Forms.Keys.Down Then
                    SelectedDate = SelectedDate.AddDays(7)
                ElseIf e.KeyCode = Windows.Forms.Keys.PageUp Then
                    SelectedDate = SelectedDate.AddMonths(-1)
                ElseIf e.KeyCode = Windows.Forms.Keys.PageDown Then
                    SelectedDate = SelectedDate.AddMonths(1)
                Else

                    Exit Select
                End If

                If SelectedDate = Nothing Then Exit Select
        End Select
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' eCalendarViewMode
    ''' </summary>
    ''' <value>Month, Day, Week, MonthPicker, YearPicker or Unspecified</value>

    <ComVisible(True)>
    Public Property CalendarViewMode As eCalendarViewMode
        Get
            Return _CalendarViewMode
        End Get
        Set(value As eCalendarViewMode)
            ' Returning early on an unchanged value avoids a redundant event and reload.
            If _CalendarViewMode = value Then Exit Property
            _CalendarViewMode = value

            ' The event fires before Days is rebuilt, so handlers still see the old list.
            RaiseEvent CalendarViewModeChanged(Me, New EventArgs())

            Select Case value
                ' The picker and Unspecified modes keep whatever Days list the previous view left
                ' behind.
                Case eCalendarViewMode.MonthPicker, eCalendarViewMode.YearPicker, eCalendarViewMode.Unspecified
                    Exit Property
            End Select

            LoadDays()
        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(False), ComVisible(True)>
    Public Property ActiveYear As Integer
        Set(value As Integer)
            ' Changing the year re-derives the selected date with the current active month and
            ' day, then rebuilds the days unconditionally.
            If _ActiveYear = value Then Exit Property

            _ActiveYear = value
            SetSelectedDate()
            LoadDays()
        End Set

        Get
            Return _ActiveYear
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(False), ComVisible(True)>
    Public Property ActiveMonth As Integer
        Get
            Return _ActiveMonth
        End Get

        Set(value As Integer)
            ' The stored _ActiveDay is not clamped. ActiveDay 31 with month 2 selects 28 February
            ' 2023, and a later move to month 3 selects 31 March again.
            If _ActiveMonth = value Then Exit Property

            _ActiveMonth = value
            SetSelectedDate()
            LoadDays()

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(False), ComVisible(True)>
    Public Property ActiveDay As Integer
        Get
            Return _ActiveDay
        End Get

        Set(value As Integer)
            ' A day change only reloads when the new selected date is not already in Days.
            If _ActiveDay = value Then Exit Property

            _ActiveDay = value
            SetSelectedDate()
            If Not IsSelectedDayVisible() Then LoadDays()
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(False), ComVisible(True)>
    Public Property SelectedDate As Date
        Get
            Return _SelectedDate
        End Get

        Set(value As Date)
            ' Comparison uses the full Date, so the same day with a different time still counts as
            ' a change.
            If _SelectedDate = value Then Exit Property

            Dim DateBefore As Date = _SelectedDate
            ' The default Date is replaced by Now, which includes the current time of day.
            If value = Nothing Then value = Now
            _SelectedDate = value

            ' The active parts and Days are updated before the event, so handlers see the new
            ' view.
            SetActiveDateSerial()

            ' Raise event
            RaiseEvent SelectedDateChanged(Me, New CalendarDateEventArgs(DateBefore, value))
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(False), ComVisible(True)>
    Public Property Days As List(Of Day)
        Get
            Return _Days
        End Get
        Set(ByVal value As List(Of Day))
            ' Replacing the list does not raise DaysLoaded or repaint.
            _Days = value
        End Set
    End Property

    <ComVisible(True)>
    Public Property WeekMode As eWeekMode
        Get
            Return _WeekMode
        End Get

        Set(value As eWeekMode)
            ' Changing the mode rebuilds Days, so Work mode filtering applies at once.
            If _WeekMode = value Then Exit Property

            _WeekMode = value
            LoadDays()
        End Set
    End Property

    <ComVisible(True)>
    Public Property WorkDays As eWeekDay
        Get
            Return _WorkDays
        End Get

        Set(value As eWeekDay)
            ' Unlike WeekMode, this setter does not reload, so new flags reach the week list on
            ' the next LoadDays.
            _WorkDays = value
        End Set
    End Property

    ''' <summary>
    ''' Used to detect when the user is navigating in the TVP calendar. This is needed
    ''' when changing months but we don't want to change the active month by only selecting a
    ''' date, we want to change it by navigating.
    ''' </summary>
    ''' <returns>eNavigateDirection</returns>
    <ComponentModel.Browsable(True),
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Protected Property NavigateDirection As eNavigateDirection
        Get
            Return _NavigateDirection
        End Get
        Set(value As eNavigateDirection)
            _NavigateDirection = value
        End Set
    End Property
#End Region

#Region "Public Methods"

    Protected Sub SetSelectedDate()
        Dim DateBefore As Date = _SelectedDate
        ' A day past the end of the month takes the month's last day, so ActiveMonth 2 with
        ' ActiveDay 31 in 2023 gives 28 February 2023. The field is written directly so the
        ' SelectedDate setter and its reload are skipped, and the event is raised even when the
        ' date is unchanged.
        _SelectedDate = GetActiveDateSerial()
        Dim EventArgs As New CalendarDateEventArgs(DateBefore, _SelectedDate)
        RaiseEvent SelectedDateChanged(Me, EventArgs)
    End Sub

    ''' <summary>
    ''' Brings the active parts in line with the selected date. The active day follows the selection
    ''' only within the active month. The active year and month move only when the selection is not
    ''' already shown.
    ''' </summary>
    Protected Sub SetActiveDateSerial()

        ' Selecting a trailing next-month date shown in the month grid leaves the active month and
        ' day untouched.
        If SelectedDate.Month = ActiveMonth Then _ActiveDay = SelectedDate.Day

        ' Any date missing from Days, including every date before the first load, rewrites all
        ' three active fields and rebuilds the list.
        If Not IsSelectedDayVisible() Then
            _ActiveYear = SelectedDate.Year
            _ActiveMonth = SelectedDate.Month
            _ActiveDay = SelectedDate.Day
            LoadDays()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Days from scratch for the current view, then raises DaysLoaded and repaints.
    ''' </summary>
    Protected Sub LoadDays()

        ' The list is replaced before the mode check, so the picker modes end with an empty list,
        ' no DaysLoaded and no repaint.
        Days = New List(Of Day)

        Select Case CalendarViewMode
            Case eCalendarViewMode.Month
                AddMonthViewDays()
            Case eCalendarViewMode.Week
                AddWeekViewDays()
            Case eCalendarViewMode.Day
                AddDayViewDays()
            Case Else
                Exit Sub
        End Select

        RaiseEvent DaysLoaded(Me, New EventArgs())
        Invalidate()
    End Sub

    ''' <summary>
    ''' The grid is leading days from the previous month, then every day of the active month, then
    ''' trailing days. The leading count is the first day's DayNumber, and the trailing count is 6
    ''' minus the last day's DayNumber.
    ''' </summary>
    Protected Sub AddMonthViewDays()
        AddLastMonthDays()

        For i As Integer = 1 To Date.DaysInMonth(ActiveYear, ActiveMonth)
            Dim ThisDate As Date = DateSerial(ActiveYear, ActiveMonth, i)
            Days.Add(New Day(Me, ThisDate))
        Next

        AddNextMonthDays()
    End Sub

    Protected Sub AddLastMonthDays()
        Dim FirstDayOfMonth As Date = DateSerial(ActiveYear, ActiveMonth, 1)

        ' The dates are added earliest first. A first day with DayNumber 3 adds the dates 3, 2 and
        ' 1 days before it, in that order.
        For i As Integer = FirstDayOfMonth.DayNumber To 1 Step -1
            Dim ThisDate As Date = FirstDayOfMonth.AddDays(-i)
            Days.Add(New Day(Me, ThisDate))
        Next
    End Sub

    Protected Sub AddNextMonthDays()
        Dim DayCount As Integer = Date.DaysInMonth(ActiveYear, ActiveMonth)
        Dim InternalCalDay As Integer = 1
        ' When the active month is 12, month 13 passed to DateSerial rolls over to January of the
        ' next year.
        For i As Integer = DateSerial(ActiveYear, ActiveMonth, DayCount).DayNumber + 1 To 6
            Dim ThisDate As Date = DateSerial(ActiveYear, ActiveMonth + 1, InternalCalDay)
            Days.Add(New Day(Me, ThisDate))
            InternalCalDay += 1
        Next
    End Sub

    ''' <summary>
    ''' The week starts at GetFirstDayOfWeek and spans seven consecutive dates.
    ''' </summary>
    Protected Sub AddWeekViewDays()
        Dim ThisDate As Date = GetFirstDayOfWeek()
        If WeekMode = eWeekMode.Full Then
            For i = 1 To 7
                Days.Add(New Day(Me, ThisDate))
                ThisDate = ThisDate.AddDays(1)
            Next
        Else
            For i = 1 To 7
                ' The Work filter can yield fewer than seven days, or none when WorkDays is 0.
                If IsDayWorkingDay(ThisDate.Date) Then Days.Add(New Day(Me, ThisDate))
                ThisDate = ThisDate.AddDays(1)
            Next
        End If
    End Sub

    Protected Sub AddDayViewDays()
        Dim ThisDate As Date = SelectedDate
        Days.Add(New Day(Me, ThisDate))
    End Sub

    ''' <summary>
    ''' The rectangles are tested in order: left, then right, then today, and the first hit wins.
    ''' Direction is reset first so a miss reports None.
    ''' </summary>
    Protected Sub NavigateByLocation(Location As Point)
        NavigateDirection = eNavigateDirection.None

        If GetNavLeftRectangle.Contains(Location) Then
            NavigateDirection = eNavigateDirection.Backwards
            Select Case CalendarViewMode
                Case eCalendarViewMode.Month
                    ' Wrapping from January sets the year and then the month. Each setter reloads
                    ' and raises SelectedDateChanged, so one click rebuilds Days twice.
                    If ActiveMonth = 1 Then
                        ActiveYear -= 1
                        ActiveMonth = 12
                    Else
                        ActiveMonth -= 1
                    End If
                Case eCalendarViewMode.Week
                    ' Week and Day views move through SelectedDate, whose setter reloads only when
                    ' the new date leaves the list.
                    SelectedDate = SelectedDate.AddDays(-7)
                Case eCalendarViewMode.Day
                    SelectedDate = SelectedDate.AddDays(-1)
            End Select

        ElseIf GetNavRightRectangle.Contains(Location) Then
            NavigateDirection = eNavigateDirection.Forwards
            Select Case CalendarViewMode
                Case eCalendarViewMode.Month
                    If ActiveMonth = 12 Then
                        ActiveYear += 1
                        ActiveMonth = 1
                    Else
                        ActiveMonth += 1
                    End If
                Case eCalendarViewMode.Week
                    SelectedDate = SelectedDate.AddDays(7)
                Case eCalendarViewMode.Day
                    SelectedDate = SelectedDate.AddDays(1)
            End Select

        ElseIf GetTodayRectangle.Contains(Location) Then
            ' The direction compares year, then month, of now against the selection. Today in
            ' March with December of the previous year selected gives Forwards, and the same month
            ' gives None.
            If Now.Year < SelectedDate.Year Then
                NavigateDirection = eNavigateDirection.Backwards
            ElseIf Now.Year > SelectedDate.Year Then
                NavigateDirection = eNavigateDirection.Forwards
            Else
                If Now.Month < SelectedDate.Month Then
                    NavigateDirection = eNavigateDirection.Backwards
                ElseIf Now.Month > SelectedDate.Month Then
                    NavigateDirection = eNavigateDirection.Forwards
                Else
                    NavigateDirection = eNavigateDirection.None
                End If
            End If

            SelectedDate = Today
        End If

        RaiseEvent Navigated(Me, New CalendarNavigateEventArgs(NavigateDirection))
    End Sub

    ''' <summary>
    ''' Derived classes supply the hit areas that are tested against mouse locations in the
    ''' control's coordinates.
    ''' </summary>
    Protected MustOverride Function GetNavRightRectangle() As Rectangle
    Protected MustOverride Function GetNavLeftRectangle() As Rectangle
    Protected MustOverride Function GetTodayRectangle() As Rectangle
#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Reporting the arrow keys as input keys lets them reach KeyDown instead of being taken for
    ''' focus movement.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If keyData = Windows.Forms.Keys.Left Then
            Return True
        ElseIf keyData = Windows.Forms.Keys.Right Then
            Return True
        ElseIf keyData = Windows.Forms.Keys.Up Then
            Return True
        ElseIf keyData = Windows.Forms.Keys.Down Then
            Return True
        End If

        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Function GetLastDay() As Day

        ' Returns the final entry, which in month view is the last trailing date.
        If Days Is Nothing Then Return Nothing
        Return Days.LastOrDefault

    End Function

    Protected Function IsSelectedDayVisible() As Boolean
        ' Nothing converts to False here, so an unbuilt list counts as not showing the selected
        ' date.
        If Days Is Nothing Then Return Nothing
        ' The match compares Day.Date with SelectedDate exactly, including any time part.
        Return Days.Where(Function(d) d.Date = SelectedDate).Count > 0
    End Function

    Protected Function GetFirstDayOfWeek() As Date

        Dim FirstDayOfWeek As Date = SelectedDate
        ' Steps back one day at a time until DayNumber is no longer above 0. A selection already
        ' at 0 is returned as is.
        Do While FirstDayOfWeek.DayNumber > 0
            FirstDayOfWeek = FirstDayOfWeek.AddDays(-1)
        Loop

        Return FirstDayOfWeek
    End Function

    Protected Function GetLastDayOfWeek() As Date
        Dim LastDayOfWeek As Date = SelectedDate
        ' Steps forward until DayNumber reaches 6.
        Do While LastDayOfWeek.DayNumber < 6
            LastDayOfWeek = LastDayOfWeek.AddDays(1)
        Loop

        Return LastDayOfWeek
    End Function

    <ComVisible(True)>
    Public Function IsDayWorkingDay([Date] As Date) As Boolean
        Dim WeekDay As eWeekDay = DayOfWeekToWeeDay([Date].DayOfWeek)
        ' The check is a bit test. A date whose flag is set in WorkDays gives back that flag, and
        ' any other date gives 0.
        Return (Me.WorkDays And WeekDay) = WeekDay
    End Function

    Protected Function DayOfWeekToWeeDay(DayOfWeek As DayOfWeek) As eWeekDay

        Select Case DayOfWeek
            Case System.DayOfWeek.Monday
                Return eWeekDay.Monday
            Case System.DayOfWeek.Tuesday
                Return eWeekDay.Tuesday
            Case System.DayOfWeek.Wednesday
                Return eWeekDay.Wednesday
            Case System.DayOfWeek.Thursday
                Return eWeekDay.Thursday
            Case System.DayOfWeek.Friday
                Return eWeekDay.Friday
            Case System.DayOfWeek.Saturday
                Return eWeekDay.Saturday
            Case System.DayOfWeek.Sunday
                Return eWeekDay.Sunday
            Case Else
                ' An unmatched value maps to 0, and IsDayWorkingDay treats 0 as a working day.
                Return Nothing
        End Select
    End Function

    Protected Function GetSelectedDay() As Day
        ' Returns the first Day flagged Selected, or Nothing when none is.
        Return Days.Where(Function(day As Day) day.Selected).FirstOrDefault
    End Function

    Protected Function GetActiveDateSerial() As Date
        Return DateSerial(ActiveYear, ActiveMonth, Math.Min(ActiveDay, Date.DaysInMonth(ActiveYear, ActiveMonth)))
    End Function
#End Region

End Class
