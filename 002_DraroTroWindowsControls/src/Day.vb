' Represents one date cell of a calendar control and answers questions about it for drawing: where
' it sits in the grid, what title it shows and what background it uses. Every answer is read live
' from the owning calendar (active month and year, selected date, view mode, working days), so
' results change as the calendar changes and nothing is cached. The constructor records the
' calendar's current Days count as Index, which fits a caller that creates a Day and then appends
' it.
Imports DraroTro.Library

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Day

    Sub New(ByVal Calendar As BaseCalendarControl, ByVal [Date] As Date)

        Me.Calendar = Calendar
        Me.Date = [Date]

        ' Index becomes the position the new day will take if appended next. If the calendar has
        ' no Days list yet, it falls back to 0.
        If Me.Calendar.Days IsNot Nothing Then
            Me.Index = Me.Calendar.Days.Count
        Else
            Me.Index = 0
        End If

    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Calendar As BaseCalendarControl

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Index As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property [Date] As Date

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property IsToday As Boolean
        Get
            ' This is exact equality with Today at midnight, so Date is expected to carry no time
            ' of day.
            Return [Date] = Today
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property IsInCurrentMonth As Boolean
        Get
            ' Compares both the month and the year.
            Return ([Date].Month = Today.Month AndAlso [Date].Year = Today.Year)
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property IsInActiveMonth As Boolean
        Get
            ' Only the month number is compared, not ActiveYear.
            Return ([Date].Month = Calendar.ActiveMonth)
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Selected As Boolean
        Get
            ' An exact Date match, so a SelectedDate with a time part never matches.
            Return ([Date] = Calendar.SelectedDate)
        End Get
    End Property

    ' Helper functions
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetPosition() As Point
        ' The column comes from DayNumber and the row from GetRow.
        Return New Point(DayNumber([Date]), Me.GetRow())
    End Function

    Private Function GetRow() As Integer

        ' If month view is different, always return 0
        If [Date].Month < Calendar.ActiveMonth Then
            If Calendar.ActiveMonth = 12 Then
                If [Date].Month > 1 Then
                    Return 0
                End If
            Else
                Return 0
            End If
        ElseIf ([Date].Month = 12 And Calendar.ActiveMonth = 1) Then
            Return 0
        End If

        Dim firstDayOffset As Integer = DayNumber(DateSerial(Calendar.ActiveYear, Calendar.ActiveMonth, 1)) - 1
        Dim Row As Integer

        Dim TheDate As Date = [Date]
        ' Days after the active month are clamped to its last day, so they share the final row.
        If [Date].Month > Calendar.ActiveMonth Or [Date].Year > Calendar.ActiveYear Then
            TheDate = DateSerial(Calendar.ActiveYear, Calendar.ActiveMonth, Date.DaysInMonth(Calendar.ActiveYear, Calendar.ActiveMonth))
        End If

        ' Int floors the value. With a first-day offset of 2, day 4 gives Int(6 / 7) = 0 and day 5
        ' gives Int(7 / 7) = 1.
        Row = Int((TheDate.Day + firstDayOffset) / 7)
        Return Row
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetTitleText() As String
        Select Case Calendar.CalendarViewMode
            ' In month view the title includes the month name, such as "1 Mar", on the 1st of any
            ' month. It also does so for a day outside the active month whose DayNumber is 0.
            ' Other days show just the day number.
            Case BaseCalendarControl.eCalendarViewMode.Month
                Dim D As String = [Date].ToString("d MMM")
                If ([Date].Day = 1) Then Return D
                If Calendar.ActiveMonth <> [Date].Month Then
                    If DayNumber([Date]) = 0 Then Return D
                    Return [Date].Day.ToString()
                Else
                    Return [Date].Day.ToString()
                End If
            Case BaseCalendarControl.eCalendarViewMode.Week
                Return [Date].Day.ToString()
            Case BaseCalendarControl.eCalendarViewMode.Day
                ' Day view has no title. Any other mode also gets an empty string.
                Return ""
        End Select
        Return ""
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetWeekDayName() As String
        Return [Date].ToString("dddd")
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetWeekDayNameShort() As String
        Return [Date].ToString("ddd")
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetBackColor() As Color
        Select Case Calendar.CalendarViewMode
            ' In month view, selection takes priority over the active-month shading. Any other
            ' view mode falls through, so the function returns the default Color value.
            Case BaseCalendarControl.eCalendarViewMode.Month
                If Selected Then Return SelectedBackColor
                If IsInActiveMonth Then Return WorkingColor
                Return DifferentMonthBackColor
            Case BaseCalendarControl.eCalendarViewMode.Day
                If Calendar.IsDayWorkingDay([Date]) Then Return WorkingColor
                Return NotWorkingBackColor
        End Select
    End Function

    ''' <summary>
    ''' These colors are shared across all Day instances, so changing one restyles every day.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared NotWorkingBackColor As Color = Styles.Colors.GreyBlueWhite

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared SelectedBackColor As Color = Styles.Colors.BlueLightMedium

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared WorkingColor As Color = Color.White

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared DifferentMonthBackColor As Color = Styles.Colors.BlueGreyMedium

End Class
