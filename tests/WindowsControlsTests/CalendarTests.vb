Imports System.Reflection

''' <summary>
''' DatePicker and DateTimePicker, calendar model.
''' </summary>
Public Class CalendarTests

    Private Shared Sub Raise(control As Control, method As String, e As EventArgs)
        ' Looks the handler up on the control's runtime type, so the control's own override is
        ' invoked.
        control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    Private Shared Sub Press(control As Control, key As Windows.Forms.Keys)
        Raise(control, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Private Shared Sub Click(control As Control, point As Point)
        ' A click here is only a press and a release at one point. OnClick is not raised.
        Raise(control, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0))
        Raise(control, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0))
    End Sub

    ''' <summary>Centre of one of the picker's own header rectangles (title, year, arrows).</summary>
    Private Shared Function Header(picker As DatePicker, name As String) As Point
        ' Invokes the picker's non-public parameterless method of that name, which returns the
        ' rectangle. Type.EmptyTypes selects the overload with no arguments. The centre uses
        ' integer halves: X 10 with width 31 gives 25.
        Dim area As Rectangle = GetType(DatePicker).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing).Invoke(picker, Nothing)
        Return New Point(area.X + area.Width \ 2, area.Y + area.Height \ 2)
    End Function

    ''' <summary>Centre of a day's cell: the grid fills the area between the 40-pixel header and the 30-pixel footer.</summary>
    Private Shared Function DayCell(picker As DatePicker, day As Date) As Point
        ' GetPosition gives the day's column and row, and the last day's row plus one is the row
        ' count. At 210 by 195 with six rows, cell (2, 1) gives x = 2.5 * 210 / 7 = 75 and y = 40
        ' + 1.5 * 126 / 6 = 71.5, which CInt rounds to 72.
        Dim cell = picker.Days.First(Function(d) d.Date = day).GetPosition()
        Dim rows = picker.Days.Last().GetPosition().Y + 1
        Return New Point(CInt((cell.X + 0.5) * picker.Width / 7), CInt(40 + (cell.Y + 0.5) * (picker.Height - 69) / rows))
    End Function

    Private Shared Function MonthCell(picker As DatePicker, month As Integer) As Point
        ' The month picker is a 4 by 3 grid. For November, month 11, the column is 10 Mod 4 = 2,
        ' so x = 2.5 * 210 / 4 = 131.25, or 131. The row is 10 \ 4 = 2, so y = 40 + 2.5 * 126 / 3
        ' = 145.
        Return New Point(CInt(((month - 1) Mod 4 + 0.5) * picker.Width / 4), CInt(40 + ((month - 1) \ 4 + 0.5) * (picker.Height - 69) / 3))
    End Function

    Private Shared Function At(hour As Integer, minute As Integer) As Date
        Return New Date(2024, 3, 5, hour, minute, 0)
    End Function

    <Fact>
    Public Sub DatePickerLeavesTheProgramsTypographicFormatNearAligned()
        Using picker As New DatePicker
            ' Reads the typographic format after a picker is built and expects both alignments
            ' still Near.
            Assert.Equal(StringAlignment.Near, StringFormat.GenericTypographic.Alignment)
            Assert.Equal(StringAlignment.Near, StringFormat.GenericTypographic.LineAlignment)
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerPicksDatesByKeysArrowsMonthGridAndYearEditor()
        Dim picker As New DatePicker With {.Size = New Size(210, 195)}
        Dim picked As New List(Of Date)
        AddHandler picker.DateSelected, Sub(sender, e) picked.Add(e.NewDate)
        Using form = Host(picker)
            ' From the 31st, the next month keeps to its own last day.
            picker.SelectedDate = New Date(2024, 1, 31)
            Click(picker, Header(picker, "GetNavRightRectangle"))
            ' 2024 is a leap year, so January 31 moves to February 29.
            Assert.Equal(New Date(2024, 2, 29), picker.SelectedDate)
            Assert.Equal(2, picker.ActiveMonth)
            ' GetMonthText is read through reflection and must match the month name in the current
            ' culture.
            Assert.Equal(New Date(2024, 2, 1).ToString("MMMM"), GetType(DatePicker).GetMethod("GetMonthText", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(picker, Nothing))

            picker.SelectedDate = New Date(2024, 1, 10)
            Press(picker, Windows.Forms.Keys.Right)
            Press(picker, Windows.Forms.Keys.Down)
            ' Right adds a day and Down a week, so 10 + 1 + 7 = 18. PageDown then moves one month,
            ' and the active month moves with it.
            Assert.Equal(New Date(2024, 1, 18), picker.SelectedDate)
            Press(picker, Windows.Forms.Keys.PageDown)
            Assert.Equal(New Date(2024, 2, 18), picker.SelectedDate)
            Assert.Equal(2, picker.ActiveMonth)

            Click(picker, Header(picker, "GetNavRightRectangle"))
            Assert.Equal(New Date(2024, 3, 18), picker.SelectedDate)
            Click(picker, Header(picker, "GetNavLeftRectangle"))
            Click(picker, DayCell(picker, New Date(2024, 2, 21)))
            ' Arrows, keys and setting SelectedDate raise no DateSelected. Only the click on a day
            ' cell does, after the left arrow brought February back.
            Assert.Equal({New Date(2024, 2, 21)}, picked)

            Click(picker, Header(picker, "GetMonthRectangle"))
            ' A click on the month title opens the month grid. Picking November returns to the day
            ' view and keeps the day, 21.
            Assert.Equal(BaseCalendarControl.eCalendarViewMode.MonthPicker, picker.CalendarViewMode)
            Click(picker, MonthCell(picker, 11))
            Assert.Equal(BaseCalendarControl.eCalendarViewMode.Month, picker.CalendarViewMode)
            Assert.Equal(New Date(2024, 11, 21), picker.SelectedDate)

            Click(picker, Header(picker, "GetYearRectangle"))
            ' The year title shows the picker's single TextField holding the year. Enter with four
            ' digits applies it and hides the box.
            Dim yearBox = picker.Controls.OfType(Of TextField)().Single()
            Assert.True(yearBox.Visible)
            Assert.Equal("2024", yearBox.Text)
            yearBox.Text = "2031"
            Press(yearBox.UnderlyingTextBox, Windows.Forms.Keys.Enter)
            Assert.False(yearBox.Visible)
            Assert.Equal(New Date(2031, 11, 21), picker.SelectedDate)

            ' The picker's one Button raises DateSelected again for the current date.
            picker.Controls.OfType(Of DraroTro.WindowsControls.Button)().Single().PerformClick()
            Assert.Equal(New Date(2031, 11, 21), picked.Last())
        End Using
    End Sub

    <Fact>
    Public Sub YearEditorKeepsTheYearOnATextThatIsNotFourDigitsOrOnEscape()
        Dim picker As New DatePicker With {.Size = New Size(210, 195)}
        Using form = Host(picker)
            picker.SelectedDate = New Date(2024, 5, 6)
            Click(picker, Header(picker, "GetYearRectangle"))
            Dim yearBox = picker.Controls.OfType(Of TextField)().Single()
            yearBox.Text = "20"
            Press(yearBox.UnderlyingTextBox, Windows.Forms.Keys.Enter)
            ' A two-digit year is not applied and the box stays open. Escape then closes it and
            ' drops 2030, so the date is unchanged.
            Assert.True(yearBox.Visible)
            yearBox.Text = "2030"
            Press(yearBox.UnderlyingTextBox, Windows.Forms.Keys.Escape)
            Assert.False(yearBox.Visible)
            Assert.Equal(New Date(2024, 5, 6), picker.SelectedDate)
        End Using
    End Sub

    ''' <summary>Each month slide moves out the days that were on screen when the arrow was clicked.</summary>
    <Fact>
    Public Sub MonthSlideStartsFromTheDaysOnScreen()
        Dim picker As New DatePicker With {.Size = New Size(210, 195)}
        Using form = Host(picker)
            picker.SelectedDate = New Date(2024, 2, 14)
            Click(picker, Header(picker, "GetNavRightRectangle"))
            ' CaptureDaysImage snapshots the days on screen after the first slide. The next arrow
            ' click must start its slide from that same image, compared pixel by pixel.
            GetType(DatePicker).GetMethod("CaptureDaysImage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(picker, Nothing)
            Dim onScreen = CType(picker.PreviousDaysImage, Bitmap)
            Click(picker, Header(picker, "GetNavRightRectangle"))
            Dim outgoing = CType(picker.PreviousDaysImage, Bitmap)
            Assert.Equal(onScreen.Size, outgoing.Size)
            For x = 0 To onScreen.Width - 1
                For y = 0 To onScreen.Height - 1
                    Assert.Equal(onScreen.GetPixel(x, y), outgoing.GetPixel(x, y))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DateTimePickerTakesATypedDateAndOneFromItsDropDownCalendar()
        Dim dateField As New DraroTro.WindowsControls.DateTimePicker With {.Width = 200}
        Using form = Host(dateField)
            ' The text is in the current culture's short date format, and setting it updates Date.
            ' With the whole text selected, Up adds one day.
            dateField.UnderlyingTextBox.Text = New Date(2024, 3, 14).ToString("d")
            Assert.Equal(New Date(2024, 3, 14), dateField.Date)
            dateField.UnderlyingTextBox.Focus()
            dateField.UnderlyingTextBox.SelectAll()
            Press(dateField.UnderlyingTextBox, Windows.Forms.Keys.Up)
            Assert.Equal(New Date(2024, 3, 15), dateField.Date)

            ' A click on the arrow at the right end drops the calendar down on the field's date.
            Click(dateField, New Point(dateField.Width - 5, dateField.Height \ 2))
            ' DropDownForm is non-public and is read through reflection. Pump waits up to five
            ' seconds for it to become visible.
            Dim dropDown = CType(GetType(DraroTro.WindowsControls.DateTimePicker).GetProperty("DropDownForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dateField), DateTimePickerForm)
            Pump(Function() dropDown.Visible)
            ' It opens on the field's date, the 15th after the Up key.
            Assert.Equal(New Date(2024, 3, 15), dropDown.DatePicker.SelectedDate)

            Click(dropDown.DatePicker, DayCell(dropDown.DatePicker, New Date(2024, 3, 20)))
            Assert.Equal(New Date(2024, 3, 20), dateField.Date)
            ' Picking a day writes it to the field and hides the drop-down.
            Assert.False(dropDown.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub WorkWeekAndDayViewsFollowWorkDays()
        Dim picker As New DatePicker With {.Size = New Size(210, 195)}
        Using form = Host(picker)
            picker.SelectedDate = New Date(2024, 1, 10)
            picker.WorkDays = BaseCalendarControl.eWeekDay.Tuesday Or BaseCalendarControl.eWeekDay.Wednesday Or BaseCalendarControl.eWeekDay.Thursday
            picker.WeekMode = BaseCalendarControl.eWeekMode.Work
            picker.CalendarViewMode = BaseCalendarControl.eCalendarViewMode.Week
            ' 10 January 2024 is a Wednesday, so with Tuesday to Thursday as work days the work
            ' week shows the 9th to the 11th. The arrow moves a whole week.
            Assert.Equal({9, 10, 11}, picker.Days.Select(Function(d) d.Date.Day))
            Click(picker, Header(picker, "GetNavRightRectangle"))
            Assert.Equal({16, 17, 18}, picker.Days.Select(Function(d) d.Date.Day))

            picker.CalendarViewMode = BaseCalendarControl.eCalendarViewMode.Day
            Assert.Equal(DraroTro.WindowsControls.Day.WorkingColor, picker.Days.Single().GetBackColor())
            picker.SelectedDate = New Date(2024, 1, 15)
            ' In day view the colour follows WorkDays. The 15th is a Monday, which is not a work
            ' day until Monday is added, and that takes effect at once.
            Assert.Equal(DraroTro.WindowsControls.Day.NotWorkingBackColor, picker.Days.Single().GetBackColor())
            picker.WorkDays = picker.WorkDays Or BaseCalendarControl.eWeekDay.Monday
            Assert.Equal(DraroTro.WindowsControls.Day.WorkingColor, picker.Days.Single().GetBackColor())
        End Using
    End Sub

    ''' <summary>Hit testing reads Days(column + 7 * row) while painting places each day at GetPosition.</summary>
    <Fact>
    Public Sub EveryDayOfTheMonthGridSitsAtItsPlaceInTheList()
        Dim picker As New DatePicker With {.Size = New Size(210, 195)}
        For offset As Integer = 0 To 23
            ' Twenty-four months are checked. Each grid is whole weeks, and index i sits at column
            ' i Mod 7, row i \ 7, so index 9 is at (2, 1).
            picker.SelectedDate = New Date(2024, 1, 15).AddMonths(offset)
            Assert.Equal(0, picker.Days.Count Mod 7)
            For index = 0 To picker.Days.Count - 1
                Assert.Equal(New Point(index Mod 7, index \ 7), picker.Days(index).GetPosition())
            Next
        Next
    End Sub

    <Fact>
    Public Sub AppointmentsOverlapWhenTheirTimesCrossOrAreUnderTwentyMinutesApart()
        Dim tenToEleven As New Appointment(At(10, 0), At(11, 0))
        ' Crossing times overlap whichever appointment asks, and so does one inside the other.
        Assert.True(tenToEleven.OverlapsWith(New Appointment(At(10, 30), At(12, 0))))
        Assert.True(New Appointment(At(10, 30), At(12, 0)).OverlapsWith(tenToEleven))
        Assert.True(tenToEleven.OverlapsWith(New Appointment(At(10, 15), At(10, 45))))
        Assert.True(New Appointment(At(9, 0), At(12, 0)).OverlapsWith(tenToEleven))
        ' Ending at the moment the other starts is no overlap.
        Assert.False(tenToEleven.OverlapsWith(New Appointment(At(11, 0), At(12, 0))))
        Assert.False(New Appointment(At(11, 0), At(12, 0)).OverlapsWith(tenToEleven))
        ' A 10-minute gap is under twenty minutes, so these count as overlapping.
        Assert.True(New Appointment(At(12, 0), At(12, 5)).OverlapsWith(New Appointment(At(12, 15), At(13, 0))))
    End Sub

    <Fact>
    Public Sub AppointmentsSortByStartEndDescriptionAndId()
        Dim list As New List(Of Appointment) From {
            New Appointment(At(10, 0), At(11, 0)) With {.Description = "B", .Id = 1},
            New Appointment(At(10, 0), At(12, 0)) With {.Description = "A", .Id = 4},
            New Appointment(At(9, 0), At(10, 0)) With {.Description = "Z", .Id = 2},
            New Appointment(At(10, 0), At(11, 0)) With {.Description = "B", .Id = 0},
            New Appointment(At(10, 0), At(11, 0)) With {.Id = 3}}
        Dim sorter As New Appointment.SortByDate
        ' With equal start and end, the appointment with no Description sorts before "B".
        Assert.True(sorter.Compare(list(4), list(0)) < 0)
        list.Sort(sorter)
        ' Start decides first, so Id 2 at 9:00 leads. Among the 10 to 11 ones, no description
        ' comes before "B", and Id 0 before Id 1. Id 4 ends at 12, so it comes last.
        Assert.Equal({2, 3, 0, 1, 4}, list.Select(Function(a) a.Id))
    End Sub

    <Fact>
    Public Sub CalendarRadioRaisesCheckedChangedOnlyOnAChangeAndShowsItsState()
        Dim radio As New CalendarRadio("Week", 2, True, New Font(FontFamily.GenericSansSerif, 8), New Point(10, 10))
        Dim changes As Integer
        AddHandler radio.CheckedChanged, Sub() changes += 1
        ' Setting Checked to True raises nothing, so the radio starts checked. Image follows both
        ' Checked and Hover.
        radio.Checked = True
        Assert.Equal(0, changes)
        Assert.Same(CalendarRadio.RadioButtonCheckedImage, radio.Image)
        radio.Checked = False
        radio.Hover = True
        Assert.Equal(1, changes)
        Assert.Same(CalendarRadio.RadioButtonUncheckedHoverImage, radio.Image)
    End Sub

End Class
