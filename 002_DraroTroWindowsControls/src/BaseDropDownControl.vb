Imports DraroTro.Library.Animation
Imports DraroTro.Library.Extensions

''' <summary>
''' Provides the drop down and base functionality for drop down controls
''' </summary>
''' <remarks></remarks>
<Runtime.InteropServices.ComVisible(True)> Public MustInherit Class BaseDropDownControl
    Inherits UserControl
    Protected WithEvents ParentForm As Form
    Private WithEvents underlyingTextBox As DraroTroTextBox
    ''' <summary>
    ''' Holds the parent form's KeyPreview as captured when the drop down opens, so it can be put
    ''' back on hide or close.
    ''' </summary>
    Private parentKeyPreview As Boolean
    ''' <summary>
    ''' Delays the hide decision so focus has time to settle on the text box or the drop down form
    ''' before it is checked.
    ''' </summary>
    Private WithEvents lostFocusTimer As Timer
    Private Property Animator As Animation

    ''' <summary>
    ''' The value of the control
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> Public MustOverride Property Value() As Object

    ''' <summary>
    ''' Indicates the image to display for the dropdown button control underlay in the open state
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Property DropDownOnImage() As Drawing.Image

    ''' <summary>
    ''' Indicates the image to display for the dropdown button control underlay in the closed state
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Property DropDownOffImage() As Drawing.Image
        Get
            Return _DropDownOffImage
        End Get
        Set(ByVal value As Drawing.Image)
            _DropDownOffImage = value
            ' Setting the Off image also reserves its width as right padding.
            SetPadding() 'Once the Off image has been set, we can calculate the padding value
        End Set
    End Property
    ''' <summary>
    ''' Holds the drop down arrow
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)> Private Overloads Property Padding() As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As Padding)
            MyBase.Padding = value
        End Set
    End Property
    Private _DropDownOffImage As Drawing.Image

    ''' <summary>
    ''' Indicates whether the cursor if hovering over the drop down button
    ''' </summary>
    ''' <remarks></remarks>
    Private Property DropDownButtonHover() As Boolean
        Get
            Return _DropDownButtonHover
        End Get
        Set(ByVal value As Boolean)
            ' Acts only on a change, so MouseMove over the arrow does not restart the fade on
            ' every pixel.
            If _DropDownButtonHover <> value Then
                _DropDownButtonHover = value
                ' The running fade is stopped before the reverse one starts, so two animations
                ' never drive OnImageOpacity at once. The animator is created on first use.
                If Animator IsNot Nothing Then
                    Animator.Stop()
                Else
                    Animator = New Animation
                End If
                If value Then
                    ' The fade-out is given twice the value of the fade-in.
                    Animator.Animate(Me, "OnImageOpacity", 1, Styles.ControlRendering.DefaultFadeInTime)
                Else
                    Animator.Animate(Me, "OnImageOpacity", 0, Styles.ControlRendering.DefaultFadeOutTime)
                End If
            End If
        End Set
    End Property
    Dim _DropDownButtonHover As Boolean

    ''' <summary>
    ''' The border color to draw when the control is not focused
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Property BorderColor() As Drawing.Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Drawing.Color)
            _BorderColor = value
        End Set
    End Property
    Dim _BorderColor As Drawing.Color = Styles.Colors.DefaultBorderColor

    ''' <summary>
    ''' The border color to draw when the control is focused
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Property FocusBorderColor() As Drawing.Color
        Get
            Return _FocusBorderColor
        End Get
        Set(ByVal value As Drawing.Color)
            _FocusBorderColor = value
        End Set
    End Property
    Dim _FocusBorderColor As Drawing.Color = Styles.Colors.DefaultFocusBorderColor

    ''' <summary>
    ''' Internal property used by the animator
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False), Runtime.InteropServices.ComVisible(True)> Property OnImageOpacity() As Single
        Get
            Return _OnImageOpacity
        End Get
        Set(ByVal value As Single)
            ' The animator sets this property by its name string, so renaming it stops the fade.
            ' Each step repaints only the arrow rectangle.
            _OnImageOpacity = value
            Me.Invalidate(GetDropDownArrowRectangle())
        End Set
    End Property
    Private _OnImageOpacity As Single

    Private WithEvents _TextField As TextField
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False), Runtime.InteropServices.ComVisible(True)> Overloads Property TextField() As TextField
        Get
            Return _TextField
        End Get
        Set(ByVal value As TextField)
            _TextField = value
            If value IsNot Nothing Then
                ' WithEvents moves the GotFocus, LostFocus, KeyDown and TabKeyPressed handlers
                ' onto the new text box.
                underlyingTextBox = value.UnderlyingTextBox
            End If
        End Set
    End Property

    ''' <summary>
    ''' While True, the text box LostFocus handler does nothing. FocusEditorControl uses it to move
    ''' focus without starting the hide timer.
    ''' </summary>
    Protected Property IgnoreFocusEvents() As Boolean

    ''' <summary>
    ''' Contains the drop down window object
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected MustOverride Property DropDownForm() As BaseDropDownForm

    ''' <summary>
    ''' Called when the drop down button is clicked
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub DropDownClick()

    ''' <summary>
    ''' Provides the user control the UI state of being a simple drop down control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Double buffering with user paint lets the border and arrow be drawn in one pass without
        ' flicker. UpdateStyles applies the flags.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.UpdateStyles()
        lostFocusTimer = New Timer
        lostFocusTimer.Interval = 30
        Me.Width = 100 'Ensure a reasonable width
    End Sub

    ''' <summary>
    ''' Forwards the focus call to the underlying TextBox which takes the focus
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Base_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' TextField must be set before the control can take focus, or this call throws.
        underlyingTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Reports when ther underlying text box has been focused, this helps retain the white background color
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub underlyingTextbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles underlyingTextBox.GotFocus
        Invalidate() 'Re-draw the background
    End Sub

    ''' <summary>
    ''' Reports when the underlying text box has lost focus, this helps retain the white background color
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub underlyingTextbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles underlyingTextBox.LostFocus
        If IgnoreFocusEvents Then Exit Sub
        Me.Invalidate() 'Re-draw the background
        ' On leaving, the whole text is selected so it is highlighted when focus comes back.
        underlyingTextBox.SelectionStart = 0
        underlyingTextBox.SelectAll()
        ' The hide is not done here, because focus may be moving into the drop down form. It is
        ' deferred to the timer.
        OnFocusLost()
    End Sub

    ''' <summary>
    ''' Provides generic keyboard 'short' keys for list selection
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BaseDropDownControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles underlyingTextBox.KeyDown, Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            HideDropDownForm()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Windows.Forms.Keys.Return Then
            HideDropDownForm()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Windows.Forms.Keys.F4 AndAlso Not e.Alt Then
            If DropDownForm.Visible Then HideDropDownForm() Else DropDownClick()
            e.SuppressKeyPress = True
        ElseIf e.Shift And e.KeyCode = Windows.Forms.Keys.Tab Then 'ignore shift tab and allow form to do its thing
            HideDropDownForm()
        End If
    End Sub

    ''' <summary>
    ''' Called when the drop down control is dropped on a form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BaseDropDownControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ParentForm = Me.GetParentForm
        ' DropDownForm must exist by Load, or its LostFocus is never wired and losing focus to it
        ' will not hide it.
        If DropDownForm IsNot Nothing Then InitDropDownForm()
    End Sub

    Private Sub BaseDropDownControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        DropDownButtonHover = False
    End Sub

    Private Sub BaseDropDownControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        DropDownButtonHover = GetDropDownArrowRectangle.Contains(e.Location)
    End Sub

    Private Sub BaseDropDownControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If GetDropDownArrowRectangle.Contains(e.Location) Then
            underlyingTextBox.Focus()
            ' DropDownClick runs only if focus really landed, since another control's validation
            ' can refuse the focus change.
            If underlyingTextBox.Focused Then DropDownClick()
        End If
    End Sub

    ''' <summary>
    ''' Draws the control with a special drop down arrow area
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BaseDropDownControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Clear the background
        e.Graphics.Clear(Drawing.Color.White)
        'Draw a border
        Dim borderDrawColor As Drawing.Color
        ' Requires TextField to be set.
        If Focused Or TextField.Focused Then borderDrawColor = FocusBorderColor Else borderDrawColor = BorderColor
        Windows.Forms.ControlPaint.DrawBorder(e.Graphics, New Drawing.Rectangle(0, 0, Width, Height), borderDrawColor, Windows.Forms.ButtonBorderStyle.Solid)
        'Draw the dropdown button area
        Dim rect As Drawing.Rectangle = GetDropDownArrowRectangle()
        ' DropDownOffImage must be set before the first paint, or DrawImage throws.
        e.Graphics.DrawImage(DropDownOffImage, rect)

        'Base the on image opacity on the mouse position over the dropdown button.
        Library.MyGraphics.DrawImage(e.Graphics, DropDownOnImage, rect, , OnImageOpacity)

    End Sub

    Private Sub BaseDropDownControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Detach the Resize event to prevent re-entry while the height is adjusted
        RemoveHandler Me.Resize, AddressOf BaseDropDownControl_Resize
        'Adjust the height of the control to match the height of the on rectangle. That way the off rectangle lines up in the middle as it doesn't resize
        If DropDownOffImage IsNot Nothing Then Me.Height = DropDownOffImage.Height
        'Re-attach the Resize event
        AddHandler Me.Resize, AddressOf BaseDropDownControl_Resize
    End Sub

    Private Sub DropDownForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' KeyPreview is restored however the drop down form is closed.
        ResetParentKeyPreview()
    End Sub

    Private Sub underlyingTextBox_TabKeyPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles underlyingTextBox.TabKeyPressed
        HideDropDownForm()
    End Sub

    Private Sub lostFocusTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lostFocusTimer.Tick
        OnFocusLostEx()
    End Sub

    Private Sub DropDownForm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        OnFocusLost()
    End Sub

    Private Sub OnFocusLost()
        ' Turning the timer off and on restarts the countdown, so several focus losses within 30
        ' ms lead to a single check.
        lostFocusTimer.Enabled = False 'Drop and reset the timer
        lostFocusTimer.Enabled = True
    End Sub

    Private Sub OnFocusLostEx()
        ' One check per restart. Focus anywhere in the text box, the control or the hosted list
        ' keeps the drop down open.
        lostFocusTimer.Enabled = False 'Drop and reset the timer
        'Are we in the footer or on the control?
        If Not IsActiveOrFocusedControl() Then HideDropDownForm()
    End Sub

    ''' <summary>
    ''' Sets up the DropDown inner reference
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDropDownForm()
        AddHandler DropDownForm.LostFocus, AddressOf DropDownForm_LostFocus
    End Sub

    ''' <summary>
    ''' Shows the drop down form
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ShowDropDownForm()
        ' Syncs the list selection with the current value before it is shown.
        DropDownForm.SelectedValue = Value
        ' Turned off so the parent form does not see keys such as Escape and Return first while
        ' the list is open.
        DisableParentKeyPreview()
        RemoveHandler DropDownForm.FormClosed, AddressOf DropDownForm_Closed
        AddHandler DropDownForm.FormClosed, AddressOf DropDownForm_Closed
        DropDownForm.Show()
        ' Takes focus back to the text box, so typing carries on while the list is shown. Focusing
        ' the control itself would make Mono validate the text box, which hides the list again.
        underlyingTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Hides the drop down form
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub HideDropDownForm()
        If DropDownForm IsNot Nothing Then
            Try
                ' Any exception from Hide is swallowed, so KeyPreview is restored even if hiding
                ' fails.
                If DropDownForm.Visible Then DropDownForm.Hide()
            Catch ex As Exception
            End Try
            ResetParentKeyPreview()
        End If
    End Sub

    ''' <summary>
    ''' Sets the drop down form width
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SetDropdownFormWidth(ByVal width As Integer)
        If DropDownForm Is Nothing Then Exit Sub
        ' Equal minimum and maximum widths fix the width. Height may range from 10 to 500.
        DropDownForm.MaximumSize = New Drawing.Size(width, 500)
        DropDownForm.MinimumSize = New Drawing.Size(width, 10)
        DropDownForm.Width = width
    End Sub

    ''' <summary>
    ''' Refreshes the control DISPLAY content
    ''' </summary>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> Sub RefreshControlContent()
        'Re-populate the control
        Invalidate(GetTextBoxRectangle())
    End Sub

    ''' <summary>
    ''' Calculates the drop down arrow width after the underlayer image has been set.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPadding()
        ' Right padding equal to the arrow width keeps child content out of the arrow area.
        If DropDownOffImage IsNot Nothing Then Padding = New Padding(0, 0, DropDownOffImage.Width, 0)
    End Sub

    Private Sub DisableParentKeyPreview()
        Dim parentform As Form = Me.GetParentForm
        If parentform IsNot Nothing Then
            ' Captured before it is set to False, so ResetParentKeyPreview can restore it.
            parentKeyPreview = Me.GetParentForm.KeyPreview
            parentform.KeyPreview = False
        End If
    End Sub

    Private Sub ResetParentKeyPreview()
        Dim parentform As Form = Me.GetParentForm
        If parentform IsNot Nothing Then parentform.KeyPreview = parentKeyPreview
    End Sub

    ''' <summary>
    ''' Sets focus to the underlying TextBox
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub FocusEditorControl()
        ' Suppresses the LostFocus handling raised during the focus move, so the text is not
        ' reselected and the hide timer is not started.
        IgnoreFocusEvents = True
        underlyingTextBox.Focus()
        IgnoreFocusEvents = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the rectangle where the drop down arrow will be drawn, the rectangles for the fixed part of the control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDropDownArrowRectangle() As Drawing.Rectangle
        ' With no image the rectangle is empty, so hover and click on the arrow never fire.
        If DropDownOffImage Is Nothing Then Return New Drawing.Rectangle(0, 0, 0, 0)
        'Determine the top of the drop down arrow as a multiple of the height of the two arrow images
        Dim top As Integer
        ' Floating-point division rounded on assignment. Height 44 with an image height of 22
        ' gives 1. Height 22 gives 0.5, which rounds to 0. An image height of 0 gives infinity,
        ' the conversion overflows, and the catch leaves top at 0.
        Try : top = Height / DropDownOffImage.Height / 2
        Catch ex As Exception
        End Try
        ' The arrow is always right-aligned, with the Off image's own size.
        Return New Drawing.Rectangle(Width - DropDownOffImage.Width, top, DropDownOffImage.Width, DropDownOffImage.Height) 'Here is where the dropdown arrow is drawn
    End Function

    ''' <summary>
    ''' Returns the rectangle where text is drawn
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTextBoxRectangle() As Drawing.Rectangle
        If DropDownOffImage Is Nothing Then Return New Drawing.Rectangle(0, 0, Width, Height)
        ' The text area is the client width minus the arrow width.
        Return New Drawing.Rectangle(0, 0, Width - DropDownOffImage.Width, Height)
    End Function

    Private Function IsActiveControlMe() As Boolean
        ' Requires DropDownForm and its HostedControl to be set.
        Return If(Me.IsActiveControl, True, If(underlyingTextBox.IsActiveControl, True, If(DropDownForm.HostedControl.IsActiveControl, True, False)))
    End Function

    Private Function IsFocusedControlMe() As Boolean
        Return If(Me.Focused, True, If(underlyingTextBox.Focused, True, If(DropDownForm.HostedControl.Focused, True, False)))
    End Function

    Friend Function IsActiveOrFocusedControl() As Boolean
        ' Counts as still in the control if any of the three parts is either active or focused.
        Return If(IsActiveControlMe, True, If(IsFocusedControlMe, True, False))
    End Function

End Class
