' Models one calendar appointment: its start and end times, descriptive fields, and the layout
' data a calendar view fills in while drawing it. The StartTime and EndTime setters keep the start
' no later than the end once both are set. The day-based members derive calendar days from those
' two times. SortByDate orders appointments for display, and OverlapsWith decides whether two
' appointments collide. The text methods build the strings for month, week/day and hover views.
' Callers own the horizontal indices, rectangles and overlap lists; Init only gives the rectangles
' and indices starting values.
Imports DraroTro.Library

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Appointment

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class SortByDate
        Implements IComparer(Of Appointment)

        ''' <summary>
        ''' Orders by StartTime, then EndTime, then Description, then Id, so two appointments
        ''' compare equal only when all four match. For example, two 9:00 appointments ending at
        ''' 9:30 and 10:00 sort by their end times.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Function Compare(ByVal app1 As Appointment, ByVal app2 As Appointment) As Integer Implements System.Collections.Generic.IComparer(Of Appointment).Compare
            If app1.StartTime <> app2.StartTime Then
                Return app1.StartTime.CompareTo(app2.StartTime)
            ElseIf app1.EndTime <> app2.EndTime Then
                Return app1.EndTime.CompareTo(app2.EndTime)
            ElseIf app1.Description <> app2.Description Then
                Return String.Compare(app1.Description, app2.Description)
            ElseIf app1.Id <> app2.Id Then
                Return app1.Id.CompareTo(app2.Id)
            Else
                Return 0
            End If
        End Function

    End Class

    ' Mandatory
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property UniqueId As Integer

    ' Mandatory
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Id As Integer

    ' Mandatory (only day value is used) - time of appointment ignored
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property StartDate As Date
        Get
            ' DateSerial rebuilds the date at midnight, dropping the time of day, so 14:30 on a
            ' given day maps to 00:00 of that day.
            Return DateSerial(StartTime.Year, StartTime.Month, StartTime.Day)
        End Get
    End Property

    ' Mandatory (only day value is used) - time of appointment ignored
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property EndDate As Date
        Get
            Return DateSerial(EndTime.Year, EndTime.Month, EndTime.Day)
        End Get
    End Property

    ' Mandatory
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property StartTime As Date
        Get
            Return _StartTime
        End Get
        Set(ByVal value As Date)

            ' Ensure startdate is before enddate, unless enddate is default date
            If EndTime <> New Date() Then
                If value > EndTime Then
                    Throw New Exception("StartTime must be before EndTime")
                End If
            End If

            _StartTime = value
        End Set
    End Property
    Private _StartTime As Date

    ' Mandatory
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property EndTime As Date
        Get
            Return _EndTime
        End Get
        Set(ByVal value As Date)

            ' Ensure startdate is before enddate, unless startdate is default date
            If StartTime <> New Date() Then
                If value < StartTime Then
                    Throw New Exception("EndTime must be after StartTime")
                End If
            End If

            _EndTime = value
        End Set
    End Property
    Private _EndTime As Date

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Description As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Subject
        Get
            ' Falls back to "No Subject" when Description is Nothing or empty. Every display text
            ' method goes through here instead of reading Description directly.
            Return IIf(String.IsNullOrEmpty(Description), "No Subject", Description)
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Rep As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ContactId As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Contact As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Closed As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property MaxOverlapIndex As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property HorizontalStartIndex As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property HorizontalEndIndex As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Rectangles As List(Of RectangleF)

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property AllOverlappingAppointments As List(Of Appointment)

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property OverlappingAppointments As List(Of Appointment)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal StartTime As Date, ByVal EndTime As Date)
        Me.StartTime = StartTime
        Me.EndTime = EndTime
        Init()
    End Sub

    Private Sub Init()
        ' Rectangles starts as an empty list. The indices start at -1, which GetNumberOfOverlaps
        ' turns into a count of 1.
        Rectangles = New List(Of RectangleF)
        HorizontalStartIndex = -1
        HorizontalEndIndex = -1
    End Sub

    Private Function GetAppointmentTimeText() As String
        ' Separated by a space for the compact month cell, unlike the " - " form used in week/day
        ' and hover text.
        Return String.Format("{0} {1}", StartTime.ToShortTimeString(), EndTime.ToShortTimeString())
    End Function

    Private Function GetAppointmentFullTimeText() As String
        Return String.Format("{0} - {1}", StartTime.ToShortTimeString(), EndTime.ToShortTimeString())
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetAppointmentMonthViewText() As String
        Return String.Format("{0} {1}", GetAppointmentTimeText(), Subject)
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetWeekDayViewText() As String
        If String.IsNullOrEmpty(Contact) Then
            ' The time range goes on the first line and Rep on the second. Contact is appended
            ' after " / " only when it is set.
            Return String.Format("{0}{1}{2}", GetAppointmentFullTimeText(), Environment.NewLine, Rep)
        Else
            Return String.Format("{0}{1}{2} / {3}", GetAppointmentFullTimeText(), Environment.NewLine, Rep, Contact)
        End If
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetHoverText() As String
        If String.IsNullOrEmpty(Contact) Then
            ' Format slot {2} is the newline, so the result has three lines: subject, time range,
            ' and Rep (plus " / Contact" when set).
            Return String.Format("{0}{2}{1}{2}{3}", Subject, GetAppointmentFullTimeText(), Environment.NewLine, Rep)
        Else
            Return String.Format("{0}{2}{1}{2}{3} / {4}", Subject, GetAppointmentFullTimeText(), Environment.NewLine, Rep, Contact)
        End If
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetAppointmentLength(ByVal Day As Day) As TimeSpan
        ' A single-day appointment returns its exact duration. Multi-day appointments get the
        ' slice that falls on the given day, built from hours and minutes only, so seconds are
        ' dropped.
        If GetDaySpan() = 1 Then
            Return EndTime.Subtract(StartTime)
        Else

            ' Check to see if day is between start and end
            If StartDate < Day.Date And EndDate > Day.Date Then
                Return New TimeSpan(24, 0, 0)
            ElseIf StartDate < Day.Date Then
                Return New TimeSpan(EndTime.Hour, EndTime.Minute, 0)
            ElseIf EndDate > Day.Date Then
                Return (New TimeSpan(24, 0, 0) - New TimeSpan(StartTime.Hour, StartTime.Minute, 0))
            Else
                ' Nothing on a TimeSpan return is the default value, a zero-length span.
                Return Nothing
            End If

        End If

    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetNumberOfOverlaps() As Integer
        ' Counts the horizontal slots the appointment covers, inclusive: indices 0 to 2 give 3,
        ' and the initial -1/-1 gives 1.
        Return (HorizontalEndIndex - HorizontalStartIndex + 1)
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetDaySpan() As Integer
        ' Counts calendar days touched, inclusive of both ends. Mon 23:00 to Tue 01:00 gives 1 + 1
        ' = 2, and a same-day appointment gives 1.
        Return EndDate.Subtract(StartDate).Days + 1
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetSpannedDates() As List(Of Date)
        Dim D As Date
        Dim L As New List(Of Date)

        D = StartDate
        ' Yields one midnight date per spanned day, so the list length equals GetDaySpan.
        While D <= EndDate
            L.Add(D)
            D = D.AddDays(1)
        End While

        Return L
    End Function

    ' This function has been carefully tuned.
    ' Do not mess with it unless absolutely necessary
    ' Give any altered version to a new set of eyes to review!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function OverlapsWith(ByVal appointment As Appointment) As Boolean
        Dim start1, start2, end1, end2 As Date
        Dim spanMargin As TimeSpan

        start1 = StartTime
        end1 = EndTime

        start2 = appointment.StartTime
        end2 = appointment.EndTime

        ' Ensure appointments are at least 20 mins, for UI display purposes! - this is NOT for important subject to change!
        Const marginMinutes As Integer = 20

        ' The padding only changes the local copies, never the appointments themselves. It also
        ' guarantees both intervals have a positive length, which the three cases below depend on.
        spanMargin = New TimeSpan(0, marginMinutes, 0)
        If end1.Subtract(start1) < spanMargin Then
            end1 = start1.AddMinutes(marginMinutes)
        End If
        If end2.Subtract(start2) < spanMargin Then
            end2 = start2.AddMinutes(marginMinutes)
        End If

        ' Variable meanings:
        ' Start is the start of an appointment
        ' End is the end of an appointment

        ' Possibilities:

        ' 1 - appointment A starts during appointment B
        If start1 >= start2 And start1 < end2 Then
            Return True
        End If

        ' 2 - appointment A ends during appointment B
        If end1 > start2 And end1 <= end2 And start1 < end2 Then
            Return True
        End If

        ' 3 - appointment A starts before and ends after appointment B
        If start1 < start2 And end1 > end2 Then
            Return True
        End If

        ' This appointment does not overlap the other appointment
        Return False
    End Function

End Class
