' A hand-painted date picker that draws a header with the month and year, a weekday strip, a
' centre grid of days or of the twelve months, and a footer with an OK button. Mouse handlers set
' hover flags and the selection, and each setter invalidates only the area it changes. Navigation
' slides the grid: CaptureDaysImage snapshots the old grid, then ScrollAnimator drives
' ScrollAmount while DrawDaysImage offsets the snapshot and the new days. Switching between day
' and month views animates the paired opacities, which also drive the zoom geometry. DateSelected
' is raised when a day is clicked or when OK is pressed.
Imports DraroTro.Library
Imports DraroTro.Library.Extensions
Imports DraroTro.Library.MyGraphics
Imports DraroTro.Library.SharedFunctions
Imports DraroTro.Library.Animation
Imports DraroTro.WindowsControls.Styles.Colors
Imports DraroTro.WindowsControls.My.Resources

<System.Runtime.InteropServices.ComVisible(True), System.Drawing.ToolboxBitmap(GetType(DatePicker), "DatePicker.bmp")> _
Public Class DatePicker
    Inherits BaseCalendarControl

#Region "Constants"

#Region "Text"

    Private Const OkButtonText As String = "OK"

#End Region

#Region "Measurements"

    ''' <summary>
    ''' Heights in pixels of the header, weekday strip and footer. HeaderHeight plus DayPanelHeight
    ''' is 40, and the literal 40 is used as the grid's top by the day and month rectangle and
    ''' hit-test code, so those literals must change together with these constants.
    ''' </summary>
    Private Const FooterHeight As Integer = 30
    Private Const HeaderHeight As Integer = 22
    Private Const DayPanelHeight As Integer = 18

#End Region

#Region "Settings"

    ''' <summary>
    ''' Format strings passed to DateTime.ToString for the header: the full month name and a
    ''' four-digit year, which matches the four-character limit of the year text box.
    ''' </summary>
    Private Const MonthFormat As String = "MMMM"
    Private Const YearFormat As String = "yyyy"

#End Region

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with Me as sender, Nothing as the first argument and the current SelectedDate, both
    ''' from a day click in SelectDayByLocation and from the OK button.
    ''' </summary>
    Public Event DateSelected As EventHandler(Of CalendarDateEventArgs)

#End Region

#Region "Members"

#Region "Colours"

    ''' <summary>
    ''' Shared fields read from Styles.Colors once for the type, so every DatePicker instance paints
    ''' with the same values.
    ''' </summary>
    Private Shared BorderColor As Color = DefaultSelectedBorderColor
    Private Shared TitleOnColor As Color = DefaultSelectedBorderColor
    Private Shared DefaultTitleBarTopColor As Color = Styles.Colors.DefaultTitleBarTopColor
    Private Shared DayPanelBackColor As Color = DefaultTitleBarLightColor

#End Region

#Region "Images"

    ''' <summary>
    ''' Shared arrow images. The size of NavLeftOffImage also sets the padding and size of both
    ''' arrow hit areas.
    ''' </summary>
    Private Shared NavLeftOffImage As Image = nav_left_small_off
    Private Shared NavLeftOnImage As Image = nav_left_small_on
    Private Shared NavRightOffImage As Image = nav_right_small_off
    Private Shared NavRightOnImage As Image = nav_right_small_on

#End Region

#Region "Graphics"

    ''' <summary>
    ''' Shared by every instance, and each constructor sets the same centred alignment on it. A
    ''' copy: GenericTypographic itself is shared with the rest of the program.
    ''' </summary>
    Private Shared textFormat As StringFormat = New StringFormat(StringFormat _
        .GenericTypographic)

#End Region

    ''' <summary>
    ''' scrolling is set by ScrollImage and cleared by ScrollComplete, and MouseMove ignores hover
    ''' changes while it is set. animatingView is True only around the Animate call in the view-mode
    ''' handler; Paint draws both grids while it is set.
    ''' </summary>
    Private scrolling As Boolean
    Private animatingView As Boolean

#Region "Controls"

    ''' <summary>
    ''' Declared WithEvents so that _OkButton_Click can handle its Click through a Handles clause.
    ''' </summary>
    Private WithEvents _OkButton As Button

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Turns on user painting with optimised double buffering and a redraw on resize, so all
    ''' drawing goes through DatePicker_Paint. The child controls are created before any layout or
    ''' view-mode code runs that positions them.
    ''' </summary>
    Public Sub New()
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.UpdateStyles()

        AddOkButton()
        AddYearTextBox()

        ' Fields are written here instead of the properties, so no Invalidate runs and the pair is
        ' set by hand to add up to 255: days fully shown, months hidden.
        _DaysImageOpacity = 255
        _MonthsImageOpacity = 0

        ' Every text measurement in the header layout (MeasureText, GetTitleRectangle) is based on
        ' Me.Font, so changing the font moves the month and year hit areas.
        Me.Font = New Font("Tahoma", 8.0, FontStyle.Regular)
        Me.Cursor = Cursors.Default
        CalendarViewMode = eCalendarViewMode.Month

        Me.TabStop = False

        textFormat.Alignment = StringAlignment.Center
        textFormat.LineAlignment = StringAlignment.Center
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Raises DateSelected with the current SelectedDate even when the user has not picked a new
    ''' day.
    ''' </summary>
    Private Sub _OkButton_Click(ByVal sender As Object, ByVal e As ButtonClickEventArgs) Handles _OkButton.Click
        RaiseEvent DateSelected(Me, New CalendarDateEventArgs(Nothing, Me.SelectedDate))
    End Sub

    ''' <summary>
    ''' Stops the shared ViewAnimator if it exists, or creates it on first use. It then animates the
    ''' opacity of the view being entered to 255. Because each opacity setter writes the complement
    ''' into the other field, the view being left fades out at the same rate.
    ''' </summary>
    Private Sub DatePicker_CalendarViewModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CalendarViewModeChanged

        Select Case CalendarViewMode
            Case eCalendarViewMode.Month
                ' Days are reloaded before the fade starts, so the grid that fades in belongs to
                ' the month just picked.
                LoadDays()

                If Not ViewAnimator Is Nothing Then
                    ViewAnimator.Stop()
                Else
                    ViewAnimator = New Animation()
                End If
                animatingView = True
                ViewAnimator.Animate(Me, "DaysImageOpacity", 255, 300, True)
                animatingView = False

            Case eCalendarViewMode.MonthPicker
                If Not ViewAnimator Is Nothing Then
                    ViewAnimator.Stop()
                Else
                    ViewAnimator = New Animation()
                End If
                animatingView = True
                ViewAnimator.Animate(Me, "MonthsImageOpacity", 255, 300, True)
                animatingView = False
        End Select

    End Sub

    ''' <summary>
    ''' Takes an initial snapshot of the grid, so a slide that starts before any mouse press still
    ''' has an outgoing image.
    ''' </summary>
    Private Sub DatePicker_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        CaptureDaysImage()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The year box is hidden first, so a click anywhere closes an open editor. The header checks
    ''' run after the grid hit-test.
    ''' </summary>
    Private Sub DatePicker_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        YearTextBox.Visible = False

        Select Case CalendarViewMode
            Case eCalendarViewMode.Month
                Me.SelectDayByLocation(e.Location)
            Case eCalendarViewMode.MonthPicker
                Me.SelectMonthByLocation(e.Location)
        End Select

        ' Clicking the month name switches to the month picker from either view.
        If GetMonthRectangle.Contains(e.Location) Then
            CalendarViewMode = eCalendarViewMode.MonthPicker
        End If

        ' Clicking the year places the text box over the year text, fills it with ActiveYear and
        ' selects all of it, so typing replaces the value.
        If GetYearRectangle.Contains(e.Location) Then
            PositionYearTextBox()
            YearTextBox.Visible = True
            YearTextBox.Text = ActiveYear.ToString
            YearTextBox.UnderlyingTextBox.SelectAll()
            YearTextBox.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Captures the days on screen before any click handler changes the month, so the slide that the
    ''' click starts (or the year editor it opens) moves these days out.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        CaptureDaysImage()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Each flag setter invalidates only its own area, and only when the flag actually changes. The
    ''' full Invalidate afterwards also repaints the grid.
    ''' </summary>
    Private Sub DatePicker_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        NavLeftOn = False
        NavRightOn = False
        MonthOn = False
        YearOn = False

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Hover updates are suspended during a slide, because the hit-test geometry does not follow
    ''' the moving images.
    ''' </summary>
    Private Sub DatePicker_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If scrolling Then
            Exit Sub
        End If

        ' Assigning the same value again costs nothing: the setters exit early, so a repaint
        ' happens only when the pointer crosses into or out of an area.
        Me.NavLeftOn = GetNavLeftRectangle.Contains(e.Location)
        Me.NavRightOn = GetNavRightRectangle.Contains(e.Location)

        Me.MonthOn = GetMonthRectangle.Contains(e.Location)
        Me.YearOn = GetYearRectangle.Contains(e.Location)

        Dim centreContent As Rectangle = GetCentreContentRectangle()

        Select Case CalendarViewMode
            Case eCalendarViewMode.Month
                ' The day under the current cursor position is looked up in client coordinates,
                ' which is the same space as e.Location.
                If centreContent.Contains(e.Location) Then
                    Me.HoverDay = GetDayFromLocation(Me.PointToClient(MousePosition))
                Else
                    ' Hover is cleared only when the pointer moves up into the weekday strip.
                    ' Leaving downwards into the footer keeps the last hovered day until
                    ' MouseLeave.
                    Dim dayPanel As Rectangle = GetDayPanelRectangle()
                    If dayPanel.Contains(e.Location) Then
                        Me.HoverDay = Nothing
                    End If
                End If

            Case eCalendarViewMode.MonthPicker
                If centreContent.Contains(e.Location) Then
                    Me.HoverMonth = GetMonthFromLocation(Me.PointToClient(MousePosition))
                Else
                    Dim daysPanel As Rectangle = GetDayPanelRectangle()
                    If daysPanel.Contains(e.Location) Then
                        ' Zero means that no month is hovered, because months are numbered 1 to
                        ' 12.
                        Me.HoverMonth = 0
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The OK button and year box positions depend on Width and Height, so they are recalculated on
    ''' every resize.
    ''' </summary>
    Private Sub DatePicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PositionOkButton()
        PositionYearTextBox()

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Painting order matters. The grid content is drawn first and DrawBackgroundImage last, so the
    ''' header, weekday strip and footer cover any day or month text that slides or zooms outside
    ''' the centre area.
    ''' </summary>
    Private Sub DatePicker_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.Clear(Color.White)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit


        Using brush As New SolidBrush(Color.White)
            e.Graphics.FillRectangle(brush, GetCentreContentRectangle)
        End Using


        ' During a view change both grids are drawn, each with the alpha from its own opacity
        ' property.
        If CalendarViewMode = eCalendarViewMode.Month OrElse animatingView Then
            Me.DrawDayHoverImage(e.Graphics)
            Me.DrawDaySelectionImage(e.Graphics)
            Me.DrawDaysImage(e.Graphics)
        End If

        If CalendarViewMode = eCalendarViewMode.MonthPicker OrElse animatingView Then
            Me.DrawMonthHoverImage(e.Graphics)
            Me.DrawMonthSelectionImage(e.Graphics)
            Me.DrawMonthsImage(e.Graphics)
        End If


        ' The chrome is drawn with TextRenderer, not Graphics.DrawString, so the ClearType hint
        ' set for the grid text is reset first.
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
        Me.DrawBackgroundImage(e.Graphics)

    End Sub

    ''' <summary>
    ''' Refreshes the cached SelectedDay from the base class and repaints only the grid.
    ''' </summary>
    Private Sub DatePicker_SelectedDateChanged(ByVal sender As Object, ByVal e As CalendarDateEventArgs) Handles Me.SelectedDateChanged
        Me.SelectedDay = GetSelectedDay()
        Me.Invalidate(GetCentreContentRectangle)
    End Sub

    ''' <summary>
    ''' A real direction starts a slide from the snapshot taken on mouse down. None, for example
    ''' when no month change happened, only repaints.
    ''' </summary>
    Private Sub DatePicker_Navigated(ByVal sender As Object, ByVal e As CalendarNavigateEventArgs) Handles Me.Navigated

        If e.NavigateDirection <> eNavigateDirection.None Then
            Me.ScrollImage(e.NavigateDirection)
        Else
            Me.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Attached to ScrollAnimator.AnimationComplete in ScrollImage. Clearing scrolling lets
    ''' MouseMove update hover again.
    ''' </summary>
    Private Sub ScrollComplete(ByVal sender As System.Object, ByVal e As System.EventArgs)
        scrolling = False
        Me.Invalidate()
    End Sub

#Region "Year TextBox"

    ''' <summary>
    ''' Enter calls ValidateChildren on the text field. Escape hides the box and leaves ActiveYear
    ''' unchanged.
    ''' </summary>
    Private Sub _YearTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _YearTextBox.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            YearTextBox.ValidateChildren()
        ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
            YearTextBox.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Accepts only text of exactly four characters that IsNumeric approves. The direction comes
    ''' from comparing the new year with ActiveYear: a larger year slides Forwards, a smaller one
    ''' Backwards. The same year just closes the box.
    ''' </summary>
    Private Sub _YearTextBox_Validating(ByVal sender As Object, ByVal e As ValidatingEventArgs) Handles _YearTextBox.Validating
        If YearTextBox.Text.Length = 4 AndAlso IsNumeric(YearTextBox.Text) Then
            Dim NewYear As Integer = Convert.ToInt32(YearTextBox.Value)

            Dim Direction As eNavigateDirection = eNavigateDirection.None

            If ActiveYear > NewYear Then
                Direction = eNavigateDirection.Backwards

            ElseIf ActiveYear < NewYear Then
                Direction = eNavigateDirection.Forwards
            Else
                YearTextBox.Visible = False
                Exit Sub
            End If

            ' ActiveYear and the days are updated before the slide starts, so the new days enter
            ' while the snapshot taken on the mouse down that opened the box moves out.
            ActiveYear = YearTextBox.Value
            LoadDays()
            YearTextBox.Visible = False

            ' NavigateDirection is read by DrawDaysImage and GetScrollOffset to decide where the
            ' old image and the new days are placed.
            NavigateDirection = Direction
            ScrollImage(Direction)
        Else
            ' On bad input the error text and flag are set on the validating arguments, and the
            ' box stays open.
            e.ErrorText = "Please enter a valid year"
            e.IsError = True
        End If
    End Sub

    ''' <summary>
    ''' Losing focus hides the editor without applying anything typed.
    ''' </summary>
    Private Sub _YearTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _YearTextBox.LostFocus
        YearTextBox.Visible = False
    End Sub

#End Region

#End Region

#Region "Properties"

    Private Property OkButton() As Button
        Get
            Return _OkButton
        End Get
        Set(ByVal value As Button)
            _OkButton = value
        End Set
    End Property

    ''' <summary>
    ''' Each hover flag below follows the same pattern. The setter returns early when the value is
    ''' unchanged; otherwise it invalidates just that area.
    ''' </summary>
    Private Property NavLeftOn() As Boolean
        Get
            Return _NavLeftOn
        End Get
        Set(ByVal value As Boolean)
            If _NavLeftOn = value Then
                Exit Property
            End If

            _NavLeftOn = value
            Me.Invalidate(GetNavLeftRectangle)
        End Set
    End Property
    Private _NavLeftOn As Boolean

    Private Property NavRightOn() As Boolean
        Get
            Return _NavRightOn
        End Get
        Set(ByVal value As Boolean)
            If _NavRightOn = value Then
                Exit Property
            End If

            _NavRightOn = value
            Me.Invalidate(GetNavRightRectangle)
        End Set
    End Property
    Private _NavRightOn As Boolean

    Private Property MonthOn() As Boolean
        Get
            Return _MonthOn
        End Get
        Set(ByVal value As Boolean)
            If _MonthOn = value Then
                Exit Property
            End If

            _MonthOn = value
            Me.Invalidate(GetMonthRectangle())
        End Set
    End Property
    Private _MonthOn As Boolean


    Private Property YearOn() As Boolean
        Get
            Return _YearOn
        End Get
        Set(ByVal value As Boolean)
            If _YearOn = value Then
                Exit Property
            End If

            _YearOn = value
            Me.Invalidate(GetYearRectangle)
        End Set
    End Property
    Private _YearOn As Boolean

    ''' <summary>
    ''' Two days count as the same hover when their Dates match. The early exit needs both values to
    ''' be non-null, so assigning Nothing always repaints the grid.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True), System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property HoverDay() As Day
        Get
            Return _HoverDay
        End Get
        Set(ByVal value As Day)
            If Not (HoverDay Is Nothing OrElse value Is Nothing) AndAlso HoverDay.Date = value.Date Then
                Exit Property
            End If

            _HoverDay = value
            Me.Invalidate(GetCentreContentRectangle)

        End Set
    End Property
    Private _HoverDay As Day

    ''' <summary>
    ''' Compared by Date like HoverDay. DrawDayHoverImage, however, compares HoverDay with this
    ''' value by reference.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True), System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedDay() As Day
        Get
            Return _SelectedDay
        End Get
        Set(ByVal value As Day)
            If Not (value Is Nothing OrElse _SelectedDay Is Nothing) AndAlso _SelectedDay.Date = value.Date Then
                Exit Property
            End If

            _SelectedDay = value
            Me.Invalidate(GetCentreContentRectangle)

        End Set
    End Property
    Private _SelectedDay As Day

#Region "Animators"

    ''' <summary>
    ''' Created lazily by the view-mode handler and reused for every later view change.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ViewAnimator() As Animation
        Get
            Return _ViewAnimator
        End Get
        Set(ByVal value As Animation)
            _ViewAnimator = value
        End Set
    End Property
    Private _ViewAnimator As Animation

    ''' <summary>
    ''' Animated by name through the string "ScrollAmount", so the property must stay public under
    ''' this name. It runs between 0 and Width, and every set repaints the grid.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ScrollAmount() As Integer
        Get
            Return _ScrollAmount
        End Get
        Set(ByVal value As Integer)
            _ScrollAmount = value
            Me.Invalidate(GetCentreContentRectangle)
        End Set
    End Property
    Private _ScrollAmount As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ScrollAnimator() As Animation
        Get
            Return _ScrollAnimator
        End Get
        Set(ByVal value As Animation)
            _ScrollAnimator = value
        End Set
    End Property
    Private _ScrollAnimator As Animation

#End Region

#Region "Month"

    ''' <summary>
    ''' Holds 1 to 12 for a hovered month cell, or 0 for none.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property HoverMonth() As Integer
        Get
            Return _HoverMonth
        End Get
        Set(ByVal value As Integer)
            If _HoverMonth = value Then
                Exit Property
            End If

            _HoverMonth = value
            Me.Invalidate(GetCentreContentRectangle)
        End Set
    End Property
    Private _HoverMonth As Integer

#End Region

#Region "Opacity"

    ''' <summary>
    ''' Setting this writes 255 minus the value into the months opacity, so the pair always adds up
    ''' to 255 when set through either property. For example, 200 gives months 55. The value also
    ''' sets the zoom geometry: only at 255 does GetDayRectangle use the plain layout.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True), System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DaysImageOpacity() As Integer
        Get
            Return _DaysImageOpacity
        End Get
        Set(ByVal value As Integer)
            _DaysImageOpacity = value
            _MonthsImageOpacity = (255 - value)
            Me.Invalidate()
        End Set
    End Property
    Private _DaysImageOpacity As Integer

    ''' <summary>
    ''' Mirror of DaysImageOpacity and animated by name. GetMonthRectangle uses the plain month
    ''' layout only at 255.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True), System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MonthsImageOpacity() As Integer
        Get
            Return _MonthsImageOpacity
        End Get
        Set(ByVal value As Integer)
            _MonthsImageOpacity = value
            _DaysImageOpacity = (255 - value)
            Me.Invalidate()
        End Set
    End Property
    Private _MonthsImageOpacity As Integer

#End Region

#Region "TextFields"

    ''' <summary>
    ''' Declared WithEvents so the KeyDown, Validating and LostFocus handlers above can attach
    ''' through Handles clauses.
    ''' </summary>
    Private WithEvents _YearTextBox As TextField
    Private Property YearTextBox() As TextField
        Get
            Return _YearTextBox
        End Get
        Set(ByVal value As TextField)
            _YearTextBox = value
        End Set
    End Property

#End Region

#Region "Images"

    ''' <summary>
    ''' The last grid snapshot, drawn moving out during a slide. It is replaced on every capture.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property PreviousDaysImage() As Image
        Get
            Return _PreviousDaysImage
        End Get
        Set(ByVal value As Image)
            _PreviousDaysImage = value
        End Set
    End Property
    Private _PreviousDaysImage As Image

#End Region

#End Region

#Region "Methods"

#Region "Textbox"

    ''' <summary>
    ''' A numeric field limited to four characters, kept hidden until the year text is clicked.
    ''' </summary>
    Private Sub AddYearTextBox()
        YearTextBox = New TextField
        Me.Controls.Add(YearTextBox)
        YearTextBox.FieldType = TextField.eFieldType.Number
        YearTextBox.MaxLength = 4
        YearTextBox.Visible = False

    End Sub

    ''' <summary>
    ''' Makes the box 4 pixels wider than the year text and shifts it 1 left and 4 up so it covers
    ''' the text. It is repositioned each time it opens, because the year's width depends on the
    ''' text.
    ''' </summary>
    Private Sub PositionYearTextBox()
        Dim yearRectangle As Rectangle = GetYearRectangle()
        YearTextBox.Width = (yearRectangle.Size.Width + 4)
        YearTextBox.Left = (yearRectangle.Location.X - 1)
        YearTextBox.Top = (yearRectangle.Location.Y - 4)
    End Sub

#End Region

#Region "Buttons"

    Private Sub AddOkButton()
        OkButton = New Button
        OkButton.Text = OkButtonText
        Me.Controls.Add(OkButton)
        PositionOkButton()
    End Sub

    Private Sub PositionOkButton()
        If Not OkButton Is Nothing Then
            ' Centres the button in the footer. For example, Height 200 and a button 24 high give
            ' Top 170 + 3 = 173. Odd leftovers produce .5 values that are rounded when assigned to
            ' the Integer properties.
            OkButton.Top = (Me.Height - FooterHeight) + ((FooterHeight - OkButton.Height) / 2)
            OkButton.Left = ((Me.Width - OkButton.Width) / 2)
        End If
    End Sub

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Draws the seven weekday titles, indexes 0 to 6, each rectangle widened by 1 and moved up 1,
    ''' using the first two characters of GetWeekDay.
    ''' </summary>
    Private Sub DrawWeekDays(ByVal graphics As Graphics)
        For dayCount = 0 To 6
            Dim dayRectangle As Rectangle = GetDayTitleRectangle(dayCount).Extend(1, 0).Move(0, -1)
            Dim text As String = Me.GetDayTitleText(dayCount)
            TextRenderer.DrawText(graphics, text, Me.Font, dayRectangle, Me.ForeColor _
                                  , TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
        Next
    End Sub

    ''' <summary>
    ''' Does nothing outside a day cell. Otherwise it sets SelectedDate, which raises
    ''' SelectedDateChanged through the base class, and then raises DateSelected.
    ''' </summary>
    Private Sub SelectDayByLocation(ByVal Location As Point)
        Dim newDay As Day = Me.GetDayFromLocation(Location)
        If Not newDay Is Nothing Then
            Me.SelectedDate = newDay.Date
            RaiseEvent DateSelected(Me, New CalendarDateEventArgs(Nothing, Me.SelectedDate))
        End If
    End Sub

    ''' <summary>
    ''' Any positive cell number becomes ActiveMonth, and the view always returns to days, which
    ''' reloads them and starts the fade.
    ''' </summary>
    Private Sub SelectMonthByLocation(ByVal Location As Point)
        Dim Month As Integer = GetMonthFromLocation(Location)
        If Month > 0 Then
            If ActiveMonth <> Month Then
                ActiveMonth = Month
                Me.Invalidate()
            End If

            CalendarViewMode = eCalendarViewMode.Month
        End If
    End Sub


#Region "DrawingImages"

    ''' <summary>
    ''' Draws the chrome on top of the grid. Each band is filled and then outlined in BorderColor,
    ''' and the footer gets a vertical highlight gradient. Arrows appear only in the day view, the
    ''' month and year text changes colour while hovered, and the outer border is drawn last over
    ''' everything.
    ''' </summary>
    Private Sub DrawBackgroundImage(ByVal graphics As Graphics)
        Dim newRectangle As New Rectangle(0, 0, Me.Width, Me.Height)

        Dim headerRectangle As Rectangle = GetHeaderRectangle()
        Using brush As New SolidBrush(DefaultTitleBarTopColor)
            graphics.FillRectangle(brush, headerRectangle)
        End Using

        Using pen As New Pen(BorderColor)
            graphics.DrawRectangle(pen, headerRectangle)
        End Using


        Dim dayPanel As Rectangle = GetDayPanelRectangle()
        Using dayPanelBrush As New SolidBrush(DayPanelBackColor)
            graphics.FillRectangle(dayPanelBrush, dayPanel)
        End Using

        Using dayPanelPen As New Pen(BorderColor)
            graphics.DrawRectangle(dayPanelPen, dayPanel)
        End Using


        Dim footerRectangle As Rectangle = GetFooterRectangle()
        Using footerBrush As New Drawing2D.LinearGradientBrush(footerRectangle, DefaultHighlightTopColor, DefaultHighlightBottomColor, Drawing2D.LinearGradientMode.Vertical)
            graphics.FillRectangle(footerBrush, footerRectangle)
        End Using

        Using footerPen As New Pen(BorderColor)
            graphics.DrawRectangle(footerPen, footerRectangle)
        End Using

        If CalendarViewMode = eCalendarViewMode.Month Then
            If NavLeftOn Then
                graphics.DrawImage(NavLeftOnImage, GetNavLeftRectangle)
            Else
                graphics.DrawImage(NavLeftOffImage, GetNavLeftRectangle)
            End If

            If NavRightOn Then
                graphics.DrawImage(NavRightOnImage, GetNavRightRectangle)
            Else
                graphics.DrawImage(NavRightOffImage, GetNavRightRectangle)
            End If
        End If


        ' IIf returns Object, so the chosen colour is converted back to Color by the assignment.
        Dim monthTextColor As Color = IIf(MonthOn, TitleOnColor, Me.ForeColor)
        TextRenderer.DrawText(graphics, GetMonthText(), Me.Font, GetMonthRectangle.Extend(1, 0), monthTextColor _
              , TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)

        Dim yearTextColor As Color = IIf(YearOn, TitleOnColor, Me.ForeColor)
        TextRenderer.DrawText(graphics, GetYearText(), Me.Font, GetYearRectangle().Extend(1, 0), yearTextColor _
              , TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)


        If CalendarViewMode = eCalendarViewMode.Month Then
            Me.DrawWeekDays(graphics)
        End If

        ControlPaint.DrawBorder(graphics, newRectangle, BorderColor, ButtonBorderStyle.Solid)

    End Sub

    ''' <summary>
    ''' Slide trace with Width 200. Forwards: ScrollAmount rises from 0 to 200, the snapshot moves
    ''' from x 0 to -200, and the new days move from 200 to 0. Backwards: ScrollAmount falls from
    ''' 200 to 0, the snapshot moves from 0 to 200, and the new days move from -200 to 0. With
    ''' direction None no snapshot is drawn.
    ''' </summary>
    Private Sub DrawDaysImage(ByVal graphics As Graphics)
        Dim scrollOffset As Integer = Me.GetScrollOffset()

        If Not Me.PreviousDaysImage Is Nothing Then
            Select Case Me.NavigateDirection
                Case eNavigateDirection.Backwards
                    graphics.DrawImage(Me.PreviousDaysImage, Me.GetCentreContentRectangle.ExtendAll(-1).Move(Me.Width - Me.ScrollAmount, 0))
                Case eNavigateDirection.Forwards
                    graphics.DrawImage(Me.PreviousDaysImage, Me.GetCentreContentRectangle.ExtendAll(-1).Move(-Me.ScrollAmount, 0))
            End Select
        End If

        For Each day As Day In Me.Days
            Dim dayRectangle As Rectangle = GetDayRectangle(day).Move(scrollOffset, 0)
            Dim dateText As String = day.Date.Day.ToString
            Dim isHoverDay As Boolean = False
            If Not HoverDay Is Nothing AndAlso HoverDay.Date = day.Date Then
                isHoverDay = True
            End If

            Dim textColor As Color

            ' Colour priority: the hovered day is blue, the selected day and days of the active
            ' month use ForeColor, and days from the neighbouring months are grey. The alpha
            ' follows DaysImageOpacity so the text fades with the view change.
            If isHoverDay Then
                textColor = Color.Blue
            ElseIf day.Date = Me.SelectedDate Then
                textColor = Me.ForeColor
            ElseIf day.Date.Month = Me.ActiveMonth Then
                textColor = Me.ForeColor
            Else
                textColor = Color.FromArgb(255, 160, 160, 160)
            End If

            Using brush As New SolidBrush(Color.FromArgb(Me.DaysImageOpacity, textColor))
                graphics.DrawString(dateText, Me.Font, brush, dayRectangle, textFormat)
            End Using

        Next
    End Sub

    ''' <summary>
    ''' Draws the selected day's bubble, grown by 1 on each side and moved down 1. It slides with
    ''' the same offset as the days, and its gradient and border fade with DaysImageOpacity.
    ''' </summary>
    Private Sub DrawDaySelectionImage(ByVal graphics As Graphics)
        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim selectedDay As Day = Me.GetSelectedDay()
        If Not selectedDay Is Nothing Then
            Dim scrollOffset As Integer = Me.GetScrollOffset()

            Dim daySelectionRectangle As Rectangle = GetDayRectangle(selectedDay).ExtendAll(1).Move(scrollOffset, 1)
            If daySelectionRectangle.Width < 0 Then
                Exit Sub
            End If

            If daySelectionRectangle.Width >= 0 Then
                Dim bubblePadding As Integer = GetBubblePadding()
                Dim daySelectionPath As Drawing2D.GraphicsPath = daySelectionRectangle.GetRoundedRectangle(4, bubblePadding)

                Using daySelectionBrush As New Drawing2D.LinearGradientBrush(daySelectionRectangle, Color.FromArgb(Me.DaysImageOpacity, DefaultSelectedTopColor), Color.FromArgb(Me.DaysImageOpacity, DefaultSelectedBottomColor), 90.0F)
                    graphics.FillPath(daySelectionBrush, daySelectionPath)
                End Using

                Using daySelectionPen As New Pen(Color.FromArgb(Me.DaysImageOpacity, DefaultSelectedBorderColor))
                    graphics.DrawPath(daySelectionPen, daySelectionPath)
                End Using

                daySelectionPath.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The hover bubble is skipped when HoverDay is the same object as SelectedDay. Unlike the
    ''' selection bubble, it is not shifted by the scroll offset.
    ''' </summary>
    Private Sub DrawDayHoverImage(ByVal graphics As Graphics)
        If Not Me.HoverDay Is Nothing AndAlso Me.HoverDay IsNot Me.SelectedDay Then
            Dim bubblePadding As Integer = Me.GetBubblePadding()
            Dim dayHoverRectangle As Rectangle = GetDayRectangle(Me.HoverDay).ExtendAll(1)

            Dim dayHoverPath As Drawing2D.GraphicsPath = dayHoverRectangle.GetRoundedRectangle(4, bubblePadding)

            If dayHoverRectangle.Width = 0 Then
                Exit Sub
            End If


            If dayHoverRectangle.Height <> 0 Then

                Using dayHoverBrush As New Drawing2D.LinearGradientBrush(dayHoverRectangle, Color.FromArgb(Me.DaysImageOpacity, DefaultHighlightTopColor), Color.FromArgb(Me.DaysImageOpacity, DefaultHighlightBottomColor), 90.0F)
                    graphics.FillPath(dayHoverBrush, dayHoverPath)
                End Using

                Using dayHoverPen As New Pen(Color.FromArgb(Me.DaysImageOpacity, DefaultHighlightBorderColor))
                    graphics.DrawPath(dayHoverPen, dayHoverPath)
                End Using

                dayHoverPath.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the twelve short month names in the 4 by 3 grid. The active month is blue, and the
    ''' alpha follows MonthsImageOpacity.
    ''' </summary>
    Private Sub DrawMonthsImage(ByVal graphics As Graphics)

        For month As Integer = 1 To 12
            Dim monthRectangle As Rectangle = GetMonthRectangle(month)
            Dim monthName As String = GetMonthShortName(month)

            Dim textColor As Color
            If month = Me.ActiveMonth Then
                textColor = Color.Blue
            Else
                textColor = Me.ForeColor
            End If

            Using brush As New SolidBrush(Color.FromArgb(Me.MonthsImageOpacity, textColor))
                graphics.DrawString(monthName, Me.Font, brush, monthRectangle, textFormat)
            End Using
        Next

    End Sub

    ''' <summary>
    ''' The active month's bubble is drawn whenever this runs. When the months are hidden its alpha
    ''' is simply 0. The rectangle is extended by 1 vertically only.
    ''' </summary>
    Private Sub DrawMonthSelectionImage(ByVal graphics As Graphics)
        Dim bubblePadding As Integer = 2
        Dim monthSelectionRectangle As Rectangle = GetMonthRectangle(Me.ActiveMonth).Extend(0, 1)
        Dim monthSelectionPath As Drawing2D.GraphicsPath = monthSelectionRectangle.GetRoundedRectangle(4, bubblePadding)

        Dim monthName As String = GetMonthShortName(Me.ActiveMonth)

        If monthSelectionRectangle.Width = 0 Then
            Exit Sub
        End If

        If monthSelectionRectangle.Width <> 0 Then
            Using monthSelectionBrush As New Drawing2D.LinearGradientBrush(monthSelectionRectangle _
                       , Color.FromArgb(Me.MonthsImageOpacity, DefaultSelectedTopColor) _
                       , Color.FromArgb(Me.MonthsImageOpacity, DefaultSelectedBottomColor) _
                       , 90.0F)

                graphics.FillPath(monthSelectionBrush, monthSelectionPath)
            End Using

            Using monthSelectionPen As New Pen(Color.FromArgb(Me.MonthsImageOpacity, DefaultSelectedBorderColor))
                graphics.DrawPath(monthSelectionPen, monthSelectionPath)
            End Using

            monthSelectionPath.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Draws a hover bubble only for a hovered month other than the active one, with the same
    ''' extended rectangle and fade as the selection bubble.
    ''' </summary>
    Private Sub DrawMonthHoverImage(ByVal graphics As Graphics)
        If Me.HoverMonth > 0 AndAlso Me.HoverMonth <> Me.ActiveMonth Then
            Dim bubblePadding As Integer = 2
            Dim monthHoverRectangle As Rectangle = GetMonthRectangle(Me.HoverMonth).Extend(0, 1)
            Dim monthName As String = GetMonthShortName(Me.HoverMonth)
            Dim monthHoverPath As Drawing2D.GraphicsPath = monthHoverRectangle.GetRoundedRectangle(4, bubblePadding)

            If monthHoverRectangle.Width = 0 Then
                Exit Sub
            End If

            If monthHoverRectangle.Height <> 0 Then
                Using monthHoverBrush As New Drawing2D.LinearGradientBrush(monthHoverRectangle _
                       , Color.FromArgb(Me.MonthsImageOpacity, DefaultHighlightTopColor) _
                       , Color.FromArgb(Me.MonthsImageOpacity, DefaultHighlightBottomColor) _
                       , 90.0F)
                    graphics.FillPath(monthHoverBrush, monthHoverPath)
                End Using

                Using monthHoverPen As New Pen(Color.FromArgb(Me.MonthsImageOpacity, DefaultHighlightBorderColor))
                    graphics.DrawPath(monthHoverPen, monthHoverPath)
                End Using

                monthHoverPath.Dispose()
            End If

        End If
    End Sub

#Region "Animations"

    ''' <summary>
    ''' The animator is created once, at 50 frames per second, with its completion handler attached
    ''' only at creation, so the handler is never added twice. Later calls stop any slide in
    ''' progress and restart from the direction's start value.
    ''' </summary>
    Private Sub ScrollImage(ByVal navigateDirection As eNavigateDirection)
        scrolling = True

        If Not ScrollAnimator Is Nothing Then
            ScrollAnimator.Stop()
        Else
            ScrollAnimator = New Animation()
            ScrollAnimator.FramesPerSecond = 50
            AddHandler ScrollAnimator.AnimationComplete, AddressOf Me.ScrollComplete

        End If

        Select Case navigateDirection
            Case eNavigateDirection.Backwards
                ScrollAmount = Me.Width
                ' Backwards starts with ScrollAmount at Width and animates it to 0. Forwards below
                ' runs from 0 to Width. Both use the same duration of 300.
                ScrollAnimator.Animate(Me, "ScrollAmount", 0, 300, True)
            Case eNavigateDirection.Forwards
                ScrollAmount = 0
                ScrollAnimator.Animate(Me, "ScrollAmount", Me.Width, 300, True)
            Case eNavigateDirection.None
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Captures the grid area, shrunk by 1 pixel on each side so the borders are not included, from
    ''' the control's current drawing.
    ''' </summary>
    Private Sub CaptureDaysImage()
        Dim dimensions As Rectangle = Me.GetCentreContentRectangle.ExtendAll(-1)
        PreviousDaysImage = CaptureImageFromControl(Me, dimensions)

    End Sub
#End Region

#Region "Dimensions"

#Region "Standards"

    ''' <summary>
    ''' The fixed bands: the header at the top, the weekday strip directly under it, and the footer
    ''' at the bottom, all as wide as the control.
    ''' </summary>
    Private Function GetHeaderRectangle() As Rectangle
        Return New Rectangle(0, 0, Me.Width, HeaderHeight)
    End Function
    Private Function GetDayPanelRectangle() As Rectangle
        Return New Rectangle(0, HeaderHeight, Me.Width, DayPanelHeight)
    End Function

    Private Function GetFooterRectangle() As Rectangle
        Return New Rectangle(0, Me.Height - FooterHeight, Me.Width, FooterHeight)
    End Function


#End Region

#Region "Menu"

    ''' <summary>
    ''' Both header strings come from the base class's active date, so they change with ActiveMonth
    ''' and ActiveYear.
    ''' </summary>
    Private Function GetMonthText() As String
        Return GetActiveDateSerial().ToString(MonthFormat)
    End Function

    Private Function GetYearText() As String
        Return GetActiveDateSerial().ToString(YearFormat)
    End Function

    ''' <summary>
    ''' Measures "month year" with a space between them and centres that size in the header. For
    ''' example, Width 200 and text 90 by 13 give Left 55 and Top 4.5, which the Integer rectangle
    ''' rounds.
    ''' </summary>
    Private Function GetTitleRectangle() As Rectangle
        Dim TitleSize As SizeF = MeasureText(String.Format("{0} {1}", GetMonthText, GetYearText))
        Dim Left As Single = ((Me.Width - TitleSize.Width) / 2)
        Dim Top As Single = ((HeaderHeight - TitleSize.Height) / 2)
        Return New Rectangle(Left, Top, TitleSize.Width, TitleSize.Height)
    End Function

    ''' <summary>
    ''' The month area starts at the title's left and is as wide as the month text alone. The year
    ''' area in GetYearRectangle begins where this width ends.
    ''' </summary>
    Private Function GetMonthRectangle() As Rectangle
        Dim TitleRectangle As RectangleF = GetTitleRectangle()
        Dim MonthSize As SizeF = MeasureText(GetMonthText)

        Return New Rectangle(TitleRectangle.Left, TitleRectangle.Top, MonthSize.Width, MonthSize.Height)
    End Function

    Private Function GetYearRectangle() As Rectangle
        Dim TitleRectangle As Rectangle = GetTitleRectangle()
        Dim MonthSize As SizeF = MeasureText(GetMonthText)
        Dim YearSize As SizeF = MeasureText(GetYearText)

        Return New Rectangle(TitleRectangle.Left + MonthSize.Width, TitleRectangle.Top, YearSize.Width, YearSize.Height)
    End Function


    ''' <summary>
    ''' Measures with an effectively unbounded size so the text never wraps. NoPrefix stops "&amp;"
    ''' from being treated as a mnemonic.
    ''' </summary>
    Private Function MeasureText(ByVal text As String) As Size
        Return MeasureText(text, Me.Font)
    End Function


    Private Function MeasureText(ByVal text As String, ByVal font As Font) As Size
        Return TextRenderer.MeasureText(text, font, New Size(Int32.MaxValue, Int32.MaxValue), TextFormatFlags.NoPrefix)
    End Function

#End Region

#Region "Nav"

    ''' <summary>
    ''' Centres the arrow vertically in the header. The same amount is used as the side margin. For
    ''' example, an image 16 high gives (22 - 16) / 2 = 3.
    ''' </summary>
    Private Function GetNavPadding() As Integer
        Return (HeaderHeight - NavLeftOffImage.Height) / 2
    End Function

    Protected Overrides Function GetNavLeftRectangle() As Rectangle
        Dim NavPadding As Integer = GetNavPadding()

        Return New Rectangle(NavPadding, NavPadding, NavLeftOffImage.Width, NavLeftOffImage.Height)
    End Function

    ''' <summary>
    ''' Mirrors the left arrow from the right edge, using the same image size and padding.
    ''' </summary>
    Protected Overrides Function GetNavRightRectangle() As Rectangle
        Dim NavPadding As Integer = GetNavPadding()
        Dim Left As Integer = Me.Width - NavLeftOffImage.Width - NavPadding

        Return New Rectangle(Left, NavPadding, NavLeftOffImage.Width, NavLeftOffImage.Height)
    End Function

#End Region

#Region "Today"

    ''' <summary>
    ''' An empty rectangle, so this control has no today area.
    ''' </summary>
    Protected Overrides Function GetTodayRectangle() As Rectangle
        Return New Rectangle(0, 0, 0, 0)
    End Function

#End Region

#Region "DayTitles"

    ''' <summary>
    ''' One seventh of the width as a Single, for example 200 / 7 = 28.57.
    ''' </summary>
    Private Function GetDayWidth() As Single
        Return GetDayWidth(Me.Width)
    End Function

    Private Function GetDayWidth(ByVal width As Integer) As Single
        Return width / 7
    End Function

    Private Function GetDayTitleText(ByVal day As Integer) As String
        Return GetWeekDay(day).Substring(0, 2)
    End Function

    Private Function GetDayTitleTextRectangle(ByVal day As Integer) As Rectangle
        Return GetDayTitleRectangle(day).Extend(1, 0)
    End Function

    ''' <summary>
    ''' The width is rounded to an Integer, so with Width 200 each column is 29. Column 6 starts at
    ''' 174, and because 174 + 29 reaches the edge its width drops to 28. Top is 23, one pixel below
    ''' the header.
    ''' </summary>
    Private Function GetDayTitleRectangle(ByVal day As Integer) As Rectangle
        Dim width As Integer = GetDayWidth()
        Dim left As Integer = CInt(day * width)
        If left + width >= Me.Width Then
            width -= 1
        End If

        Return New Rectangle(left, (40 - DayPanelHeight) + 1, width, DayPanelHeight)
    End Function
#End Region

#Region "Days"

    ''' <summary>
    ''' The space left between the fixed bands, plus 1 so the grid overlaps the footer's top line.
    ''' For example, Height 200 gives 200 - 70 + 1 = 131.
    ''' </summary>
    Private Function GetDaysPanelHeight() As Integer
        Return Me.Height - (HeaderHeight + DayPanelHeight + FooterHeight) + 1
    End Function

    Private Function GetCentreContentRectangle() As Rectangle
        Return New Rectangle(0, HeaderHeight + DayPanelHeight, Me.Width, GetDaysPanelHeight)
    End Function

    Private Function GetDayHeight() As Single
        Return GetDayHeight(GetDaysPanelHeight())
    End Function

    ''' <summary>
    ''' Divides the panel by the number of rows, which is the last day's row plus one. For example,
    ''' 131 over 6 rows gives 21.83. It returns 0 when there are no days.
    ''' </summary>
    Private Function GetDayHeight(ByVal height As Integer) As Single
        If GetLastDay() Is Nothing Then
            Return 0
        End If
        Return height / (GetLastDay.GetPosition().Y + 1)
    End Function

    ''' <summary>
    ''' Places the day by its column and row from GetPosition. A day whose Date.DayNumber is 6 is
    ''' stretched to the right edge minus 0.5, and the last row fills the rest of the panel. For
    ''' example, with Width 200, column 6 starts at 171.43 and is 28.07 wide.
    ''' </summary>
    Private Function GetDayStandardRectangle(ByVal day As Day) As Rectangle
        Dim location As Point = day.GetPosition
        Dim width As Single = GetDayWidth()
        Dim height As Single = GetDayHeight()
        Dim x As Single = location.X * width
        Dim y As Single = location.Y * height
        If day.Date.DayNumber = 6 Then
            width = (Me.Width - x) - 0.5
        End If

        If location.Y = GetLastDay.GetPosition.Y Then
            height = GetDaysPanelHeight() - y
        End If
        Dim newRectangle As New RectangleF(x, 40 + y, width, height)

        Return Rectangle.Round(newRectangle)
    End Function

    ''' <summary>
    ''' During a view change the seven-column grid is laid into the shrinking or growing rectangle
    ''' from GetViewAnimatingDaysRectangle, so the days zoom into or out of the active month's cell.
    ''' The offsets of +1 in x and -1 in y apply only here.
    ''' </summary>
    Private Function GetDayRectangle(ByVal day As Day) As Rectangle
        If Me.DaysImageOpacity = 255 Then
            Return GetDayStandardRectangle(day)
        End If

        Dim scrollDimensions As Rectangle = GetViewAnimatingDaysRectangle()
        Dim location As Point = day.GetPosition
        Dim width As Single = GetDayWidth(scrollDimensions.Width)
        Dim height As Single = GetDayHeight(scrollDimensions.Height)
        Dim x As Single = scrollDimensions.Left + (location.X * width) + 1
        Dim y As Single = scrollDimensions.Top + (location.Y * height) - 1
        Dim newRectangle As New RectangleF(x, 40 + y, width, height)

        Return Rectangle.Round(newRectangle)
    End Function

#End Region

#Region "Months"

    Private Function GetMonthWidth() As Single
        Return GetMonthWidth(Me.Width)
    End Function

    Private Function GetMonthWidth(ByVal width As Integer) As Single
        Return width / 4
    End Function

    Private Function GetMonthHeight() As Single
        Return GetMonthHeight(GetDaysPanelHeight())
    End Function

    Private Function GetMonthHeight(ByVal height As Integer) As Single
        Return height / 3
    End Function

    ''' <summary>
    ''' The months form 4 columns by 3 rows, and rows after the first are moved up 1. For example,
    ''' month 6 with Width 200 and panel 131 is at x 50 and y 40 + 43.67 - 1, which rounds to 83,
    ''' with size 50 by 44.
    ''' </summary>
    Private Function GetMonthStandardRectangle(ByVal month As Integer) As Rectangle
        Dim width As Single = GetMonthWidth()
        Dim height As Single = GetMonthHeight()
        Dim coordinates As Point = GetMonthCoordinates(month)

        Dim x As Single = coordinates.X * width
        Dim y As Single = coordinates.Y * height
        If coordinates.Y > 0 Then
            y -= 1
        End If
        Dim newRectangle As New RectangleF(x, 40 + y, width, height)

        Return Rectangle.Round(newRectangle)
    End Function

    ''' <summary>
    ''' Lays the month grid into the rectangle from GetViewAnimatingMonthsRectangle, which is 4 by 3
    ''' times the animated days area. This keeps the active month's cell on top of the days area
    ''' throughout the zoom.
    ''' </summary>
    Private Function GetMonthRectangle(ByVal month As Integer) As Rectangle
        If Me.MonthsImageOpacity = 255 Then
            Return GetMonthStandardRectangle(month)
        End If

        Dim scrollDimensions As Rectangle = Me.GetViewAnimatingMonthsRectangle()
        Dim width As Single = GetMonthWidth(scrollDimensions.Width)
        Dim height As Single = GetMonthHeight(scrollDimensions.Height)
        Dim coordinates As Point = GetMonthCoordinates(month)
        Dim x As Single = scrollDimensions.Left + (coordinates.X * width)
        Dim y As Single = scrollDimensions.Top + (coordinates.Y * height)
        Dim newRectangle As New RectangleF(x, 40 + y, width, height)

        Return Rectangle.Round(newRectangle)
    End Function

#End Region

#Region "Location"

    ''' <summary>
    ''' Points within the bubble padding of the grid's right or bottom edge, or of the control's
    ''' left or top edge, return Nothing. The index is column + row * 7. For example, Width 200, row
    ''' height 21.83 and point (100, 90) give column 3, row 2 and index 17. Any exception from the
    ''' lookup is swallowed and Nothing is returned.
    ''' </summary>
    Private Function GetDayFromLocation(ByVal Location As Point) As Day
        If Days Is Nothing Then
            Return Nothing
        End If

        Dim bubblePadding As Integer = GetBubblePadding()
        If Location.X > GetCentreContentRectangle.Right - bubblePadding OrElse Location.Y > GetCentreContentRectangle.Bottom - bubblePadding Then
            Return Nothing
        End If

        If Location.X < bubblePadding OrElse Location.Y < bubblePadding Then
            Return Nothing
        End If

        Dim xCoordinate As Integer = Int(Location.X / GetDayWidth())
        ' The literal 40 is the grid's top. A point above it gives a negative row, and the failed
        ' lookup below then returns Nothing.
        Dim yCoordinate As Integer = Int((Location.Y - 40) / GetDayHeight())
        Dim Index As Integer = xCoordinate + (yCoordinate * 7)

        Dim day As Day = Nothing
        Try
            day = Days(Index)
        Catch ex As Exception

        End Try

        Return day
    End Function

    ''' <summary>
    ''' Returns a 1-based cell number: column + 1 + row * 4. For example, point (120, 90) with cells
    ''' 50 by 43.67 gives column 3, row 1 and month 7. Points in the edge margins return 0.
    ''' </summary>
    Private Function GetMonthFromLocation(ByVal Location As Point) As Integer
        Dim bubblePadding As Integer = GetBubblePadding()
        If Location.X > GetCentreContentRectangle.Right - bubblePadding OrElse Location.Y > GetCentreContentRectangle.Bottom - bubblePadding Then
            Return 0
        End If

        If Location.X < bubblePadding OrElse Location.Y < bubblePadding Then
            Return 0
        End If

        Dim xCoordinate As Integer = Int(Location.X / GetMonthWidth()) + 1
        Dim yCoordinate As Integer = Int((Location.Y - 40) / GetMonthHeight())
        Dim index As Integer = 0
        Try
            index = xCoordinate + (yCoordinate * 4)
        Catch ex As Exception

        End Try

        Return index
    End Function

    ''' <summary>
    ''' The padding is 3 plus 4 minus the last row index: 2 when there are six rows, 3 for five and
    ''' 4 for four. Fewer rows make taller cells and a larger padding. The same value is the
    ''' hit-test margin.
    ''' </summary>
    Private Function GetBubblePadding() As Integer
        If Days.Count > 0 Then
            Return 3 + (4 - GetLastDay.GetPosition.Y)
        Else
            Return 3
        End If
    End Function

#End Region

#End Region

#Region "View Animations"

    ''' <summary>
    ''' The offset of the new days during a slide. Backwards uses -ScrollAmount, and Forwards uses
    ''' Width - ScrollAmount, so the days reach 0 when the animation ends. Any other direction gives
    ''' 0.
    ''' </summary>
    Private Function GetScrollOffset() As Integer
        Dim Offset As Integer

        Select Case Me.NavigateDirection
            Case eNavigateDirection.Backwards
                Offset = -Me.ScrollAmount
            Case eNavigateDirection.Forwards
                Offset = Me.Width - Me.ScrollAmount
            Case Else
                Offset = 0
        End Select

        Return Offset
    End Function

    ''' <summary>
    ''' 0 while the days are fully shown and 1 when they are hidden. For example, an opacity of 128
    ''' gives about 0.498.
    ''' </summary>
    Private Function GetDaysInflationFactor() As Single
        Return 1 - (Me.DaysImageOpacity / 255)
    End Function

    ''' <summary>
    ''' Interpolates from the whole centre area (factor 0) to the active month's plain cell (factor
    ''' 1). x and y are taken relative to the centre area's origin because GetDayRectangle adds the
    ''' 40 back. For example, at factor 0.5 with centre 200 by 131 and month 6's cell at (50, 83,
    ''' 50, 44), the result is (25, 22, 125, 88).
    ''' </summary>
    Private Function GetViewAnimatingDaysRectangle() As Rectangle
        Dim monthStandard As Rectangle = GetMonthStandardRectangle(Me.ActiveMonth)
        Dim centreContent As Rectangle = GetCentreContentRectangle()

        Dim inflationFactor As Single = GetDaysInflationFactor()
        Dim isZoomingIn As Boolean = Me.animatingView
        Dim x As Single = (monthStandard.X - centreContent.X) * inflationFactor
        Dim y As Single = (monthStandard.Y - centreContent.Y) * inflationFactor
        Dim width As Single = centreContent.Width + (monthStandard.Width - centreContent.Width) * inflationFactor
        Dim height As Single = centreContent.Height + (monthStandard.Height - centreContent.Height) * inflationFactor

        Dim newRectangle As New RectangleF(x, y, width, height)
        Return Rectangle.Round(newRectangle)
    End Function

    ''' <summary>
    ''' Sizes the months grid at 4 times the days width and 3 times the days height. It is
    ''' positioned so the active month's column and row land on the days area. For example, with
    ''' days at x 25 and width 125 and month column 1, x = 150 - 250 = -100, and that cell starts at
    ''' -100 + 125 = 25.
    ''' </summary>
    Private Function GetViewAnimatingMonthsRectangle() As Rectangle
        Dim daysRectangle As Rectangle = GetCentreContentRectangle()
        Dim monthCoordinates As Point = GetMonthCoordinates(Me.ActiveMonth)
        Dim standardMonthRectangle As Rectangle = GetMonthStandardRectangle(Me.ActiveMonth)
        Dim daysAnimatingRectangle As Rectangle = GetViewAnimatingDaysRectangle()
        Dim daysWidth As Single = daysAnimatingRectangle.Width
        Dim daysHeight As Single = daysAnimatingRectangle.Height
        Dim daysInflationFactor As Single
        If GetDaysInflationFactor > 0 Then
            daysInflationFactor = 1 / GetDaysInflationFactor()
        Else
            daysInflationFactor = 1
        End If
        Dim width As Single = daysWidth * 4
        Dim height As Single = daysHeight * 3
        Dim x As Single = daysAnimatingRectangle.Right - (daysWidth * (monthCoordinates.X + 1))
        Dim y As Single = daysAnimatingRectangle.Bottom - (daysHeight * (monthCoordinates.Y + 1))

        Dim newRectangle As New RectangleF(x, y, width, height)
        Return Rectangle.Round(newRectangle)
    End Function

    ''' <summary>
    ''' Zero-based column and row in the 4 by 3 grid. For example, month 7 gives (2, 1) and month 12
    ''' gives (3, 2).
    ''' </summary>
    Private Function GetMonthCoordinates(ByVal month As Integer) As Point
        Dim x As Integer = ((month - 1) Mod 4)
        Dim y As Integer = Int((month - 1) / 4)

        Return New Point(x, y)
    End Function

#End Region

#End Region

#End Region

#End Region



End Class
