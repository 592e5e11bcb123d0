' Draws a skinnable push or toggle button whose background comes from three state images that
' subclasses supply. Each image is cut into a fixed-width left slice, a stretched middle and a
' right slice so that it fits the control's width. On every resize, AutoFit picks the width, the
' height is forced to the normal image's height, and SetButtonImages rebuilds the fitted bitmaps
' that Paint later draws. The mouse handlers move ButtonState between Normal, Hover and Pressed.
' Entering or leaving Hover animates HoverOpacity, so the hover image fades in or out over the
' normal one. Clicks are raised again as a Click event that carries the Action value.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports DraroTro.Library.Animation
Imports DraroTro.Library

''' <summary>
''' DefaultEvent points the designer at the Click event declared below, which carries
''' ButtonClickEventArgs instead of plain EventArgs.
''' </summary>
<System.ComponentModel.DefaultEvent("Click")> Public MustInherit Class BaseButton
    Inherits System.Windows.Forms.UserControl
    Implements System.Windows.Forms.IButtonControl

    ''' <summary>
    ''' Created on the first change into or out of Hover and reused after that; it is stopped before
    ''' each new fade so that only one animation drives HoverOpacity.
    ''' </summary>
    Private Animator As Animation
    ''' <summary>
    ''' Backgrounds cut and stretched to the current size by SetButtonImages; Paint draws from
    ''' these, not from the raw state images, so they must be rebuilt whenever Width or Height
    ''' changes.
    ''' </summary>
    Private fittedButtonImage As Image
    Private fittedHoverButtonImage As Image
    Private fittedSelectedButtonImage As Image
    ''' <summary>
    ''' Grayscale copy of the fitted normal image, drawn whenever the control is disabled, whatever
    ''' ButtonState is.
    ''' </summary>
    Private fittedDisabledButtonImage As Image

#Region "Properties"


    ''' <summary>
    ''' Subclasses supply the raw state images; ButtonImage's height sets the control's height and
    ''' the height of every slice rectangle, for all three states.
    ''' </summary>
    Public MustOverride Property ButtonImage() As Image

    Public MustOverride Property ButtonHoverImage() As Image

    Public MustOverride Property ButtonPressedImage() As Image

    ''' <summary>
    ''' With AutoSize on, this acts as a minimum width; with AutoSize off, it is the exact width;
    ''' zero leaves the width to AutoSize or to the caller, as AutoFit shows.
    ''' </summary>
    <ComponentModel.Description("Setting the fixed width fixes prevents users from changing the width of the button. Can be used to achieve uniformity in the appearance of buttons. Set to zero to disable")>
    Public Property FixedWidth As Integer = Styles.ControlRendering.DefaultButtonWidth

    ''' <summary>
    ''' Passed unchanged into every ButtonClickEventArgs raised by Button_Click and PerformClick.
    ''' </summary>
    <ComponentModel.Description("The action value (Internal use)")>
    Public Property Action As Integer

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible), ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            ' Only repaints; the width is not fitted to the new text until AutoFit runs again from
            ' a resize or an Image change.
            Invalidate()
        End Set
    End Property

    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so code holding the control as a plain Control sets the base
    ''' property directly and skips this repaint.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
            Invalidate()
        End Set
    End Property

    <ComponentModel.Description("Gets or sets a value indicating whether the button is a toggle button or not")>
    Public Property Toggle As Boolean

    <ComponentModel.Description("When true, the button resizes according to the length of its text property")>
    Property AutoSize() As Boolean

    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property ButtonState As eButtonState
        Get
            Return _ButtonState
        End Get
        Set(value As eButtonState)
            ' Equal values return early, so a repeated state neither restarts an animation nor
            ' raises ButtonStateChanged.
            If Me._ButtonState = value Then Return

            If value = eButtonState.Hover OrElse _ButtonState = eButtonState.Hover Then ' -- Unless the mouseOut Animator is still running we will create the Animator 
                If Animator Is Nothing Then
                    Animator = New Animation
                Else
                    ' Stopping first keeps a fade that is still running from fighting the new one
                    ' over HoverOpacity.
                    Animator.Stop()
                End If

                If (_ButtonState = eButtonState.Hover AndAlso value = eButtonState.Normal) Then ' -- Do fade animation 
                    _ButtonState = value
                    ' The state is set before the fade starts, so paints during the fade take the
                    ' Normal branch, which keeps drawing the hover image while HoverOpacity falls
                    ' toward 0. The property is named by a string here, so renaming HoverOpacity
                    ' means changing these strings too.
                    Animator.Animate(Me, "HoverOpacity", 0, Styles.ControlRendering.DefaultFadeOutTime)
                ElseIf value = eButtonState.Hover AndAlso _ButtonState = eButtonState.Normal Then ' -- Do fade animation
                    _ButtonState = value
                    Animator.Animate(Me, "HoverOpacity", 255, Styles.ControlRendering.DefaultFadeInTime)
                Else
                    _ButtonState = value
                    Invalidate()
                End If
            Else
                _ButtonState = value
                Invalidate()
            End If

            ' Raised once per real change, after the new state is stored, carrying the new state.
            RaiseEvent ButtonStateChanged(Me, New ButtonStateEventArgs(value))
        End Set
    End Property
    Private _ButtonState As eButtonState

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property HoverOpacity() As Integer
        Get
            Return _HoverOpacity
        End Get
        Set(ByVal value As Integer)
            _HoverOpacity = value
            Invalidate()
        End Set
    End Property
    Private _HoverOpacity As Integer

    <ComponentModel.Description("Gets or sets the image to be displayed on the button")>
    Public Property Image As Image
        Get
            Return _Image
        End Get
        Set(ByVal value As Image)
            _Image = value

            ' A width change made by AutoFit raises Resize, which rebuilds the fitted backgrounds;
            ' setting Nothing leaves the current width as it is.
            If value IsNot Nothing Then
                AutoFit()
            End If
        End Set
    End Property
    Private _Image As Image

    Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult

    <ComponentModel.Description("Gets or sets the fore color when the button is in the pressed state")>
    Public Property PressedTextColor() As Color = Color.Empty

#End Region

    Public Sub New()

        '! -- Default style
        Cursor = Cursors.Default
        BackColor = Color.Transparent

        ' -- Smooth backcolor transition
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()
    End Sub

    Private Sub Button_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Dim textColor As Color

        ' The backgrounds are already sized to ClientRectangle, so nearest-neighbour just copies
        ' their pixels without smoothing.
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        ' -- Draw Background
        If Not Enabled Then
            ' A disabled button always shows the gray background, whatever its ButtonState.
            e.Graphics.DrawImage(fittedDisabledButtonImage, ClientRectangle)
        Else
            Select Case ButtonState
                Case eButtonState.Pressed
                    e.Graphics.DrawImage(fittedSelectedButtonImage, ClientRectangle)

                Case eButtonState.Hover
                    ' The normal image is always drawn first, so the background also shows at
                    ' opacity 0, as when a fast click stops the fade-in.
                    e.Graphics.DrawImage(fittedButtonImage, ClientRectangle)

                    ' The hover image is layered over the normal background using HoverOpacity, so
                    ' the fade-in shows as a blend.
                    MyGraphics.DrawImage(e.Graphics, fittedHoverButtonImage, ClientRectangle, HoverOpacity)

                Case eButtonState.Normal
                    e.Graphics.DrawImage(fittedButtonImage, ClientRectangle)

                    If HoverOpacity > 0 Then ' -- When the cursor leaves the control, the Animator will eventually change the opacity such that only the unhoverred background will be displayed
                        MyGraphics.DrawImage(e.Graphics, fittedHoverButtonImage, ClientRectangle, HoverOpacity)
                    End If
            End Select
        End If

        ' -- Draw Image
        If Image IsNot Nothing Then
            If Enabled Then
                e.Graphics.DrawImage(Image, GetImageRectangle)
            Else
                ' A disabled icon is drawn as a grayscale copy at half opacity; Using disposes the
                ' copy after each paint.
                Using grayscaleImage As Image = ImageProcessor.ConvertToGrayscale(Image)
                    MyGraphics.DrawImage(e.Graphics, grayscaleImage, GetImageRectangle, , 0.5)
                End Using
            End If
        End If

        ' -- Draw text 
        Dim textRectangle As Rectangle = New Rectangle(0, -1, Width, Height)

        If ButtonState = eButtonState.Pressed AndAlso PressedTextColor <> Color.Empty Then
            textColor = PressedTextColor
        Else
            textColor = ForeColor
        End If

        If Enabled Then
            TextRenderer.DrawText(e.Graphics, Text, Font, textRectangle, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        Else
            ' Disabled text uses ForeColor at alpha 120 of 255, and PressedTextColor is ignored.
            TextRenderer.DrawText(e.Graphics, Text, Font, textRectangle, Color.FromArgb(120, ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub

    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' A latched toggle stays Pressed when the pointer leaves, while a held normal button drops
        ' to Normal.
        If Toggle AndAlso ButtonState = eButtonState.Pressed Then Exit Sub
        ButtonState = eButtonState.Normal
    End Sub

    Private Sub Button_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' While the button is pressed, moves do not switch it to Hover, so the pressed image stays
        ' until MouseUp.
        If ButtonState = eButtonState.Pressed Then Exit Sub
        ButtonState = eButtonState.Hover
    End Sub

    Private Sub Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Toggle buttons change state only on MouseDown.
        If Toggle Then Exit Sub

        ' Releasing outside the bounds goes straight to Normal with no fade, because the previous
        ' state was Pressed rather than Hover.
        If ClientRectangle.Contains(e.Location) Then
            ButtonState = eButtonState.Hover
        Else
            ButtonState = eButtonState.Normal
        End If
    End Sub

    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Toggle = False Then
            'normal button behaviour
            ButtonState = eButtonState.Pressed
        ElseIf ButtonState = eButtonState.Normal OrElse ButtonState = eButtonState.Hover Then
            'toggle | so press this button
            ButtonState = eButtonState.Pressed
        Else
            'toggle and currently pressed, so if within bounds of button, return to the hover state
            If ClientRectangle.Contains(e.Location) Then
                ButtonState = eButtonState.Hover
            Else
                ButtonState = eButtonState.Normal
            End If
        End If
    End Sub

    Private Sub Button_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The handler detaches itself because setting Width in AutoFit and Height below raise
        ' Resize again, and without this it would recurse; it is attached again before Invalidate.
        RemoveHandler Resize, AddressOf Button_Resize

        AutoFit()
        ' The height always follows the normal image, so the state images are never stretched
        ' vertically.
        Height = ButtonImage.Height
        ' Must run after the size is final, because CreateFittedImage sizes its bitmaps from Width
        ' and Height.
        SetButtonImages()

        AddHandler Resize, AddressOf Button_Resize

        Invalidate()
    End Sub

    Public Event ButtonStateChanged As EventHandler(Of ButtonStateEventArgs)

    ''' <summary>
    ''' Has the same name as Control.Click and hides it; handlers receive the Action value instead
    ''' of plain EventArgs.
    ''' </summary>
    Public Event Click(ByVal sender As Object, ByVal e As ButtonClickEventArgs)

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click(Me, New ButtonClickEventArgs(Action))
    End Sub

    ''' <summary>
    ''' The width is the text width plus 36 plus the icon width. For example, text measuring 50 with
    ''' no image gives 86, which a FixedWidth of 100 raises to 100, while text measuring 80 gives
    ''' 116, which wins over 100. With AutoSize off, a positive FixedWidth is applied exactly; with
    ''' both off, Width is left alone.
    ''' </summary>
    Protected Sub AutoFit()
        Dim textSize As Size, buttonWidth As Integer, imageWidth As Integer

        If AutoSize Then
            textSize = TextRenderer.MeasureText(Text, Font)
            ' GetImageRectangle is 0 wide when there is no Image, so the icon then adds nothing.
            imageWidth = GetImageRectangle.Width

            ' -- My extra adjustment
            buttonWidth = textSize.Width + 36 + imageWidth

            If FixedWidth > 0 Then
                If buttonWidth > FixedWidth Then
                    Width = buttonWidth
                Else
                    Width = FixedWidth
                End If
            Else
                Width = buttonWidth
            End If
        ElseIf FixedWidth > 0 Then
            Width = FixedWidth
        End If
    End Sub

    ''' <summary>
    ''' Raises the same Click with Action directly, rather than going through the base Click.
    ''' </summary>
    Public Sub PerformClick() Implements IButtonControl.PerformClick
        RaiseEvent Click(Me, New ButtonClickEventArgs(Action))
    End Sub

    Public Sub NotifyDefault(ByVal value As Boolean) Implements IButtonControl.NotifyDefault
    End Sub

    Private Sub SetButtonImages()
        ' Each state's image is cut into slices and redrawn at the current size; the disabled
        ' image comes from the fitted normal one, so it has to be made last.
        fittedButtonImage = CreateFittedImage(GetButtonBaseImage(eButtonState.Normal))
        fittedHoverButtonImage = CreateFittedImage(GetButtonBaseImage(eButtonState.Hover))
        fittedSelectedButtonImage = CreateFittedImage(GetButtonBaseImage(eButtonState.Pressed))
        fittedDisabledButtonImage = ImageProcessor.ConvertToGrayscale(fittedButtonImage)
    End Sub

    Private Function CreateFittedImage(ByVal image As Image)
        Dim fittedButtonImage As New Bitmap(Width, Height)
        Dim fittedButtonImageGraphics As Graphics = Graphics.FromImage(fittedButtonImage)
        Dim sideBarImage As Image = GetLeftImage(image)
        Dim midImage As Image = GetMiddleImage(image)
        Dim lastSideBarImage As Image = GetRightImage(image)

        ' The slices are drawn left, middle, right; the middle is one pixel wider than the gap,
        ' and the right slice, drawn after it, covers that overlap.
        MyGraphics.DrawImage(fittedButtonImageGraphics, sideBarImage, GetLeftRectangle)
        MyGraphics.DrawImage(fittedButtonImageGraphics, midImage, GetMidRectangle, eStretchMode.Full)
        MyGraphics.DrawImage(fittedButtonImageGraphics, lastSideBarImage, GetRightRectangle)

        ' The slice images are disposed after drawing, so only the fitted bitmap is kept.
        sideBarImage.Dispose()
        midImage.Dispose()
        lastSideBarImage.Dispose()
        fittedButtonImageGraphics.Dispose()

        Return fittedButtonImage
    End Function

    ''' <summary>
    ''' Any value other than the three states returns Nothing.
    ''' </summary>
    Private Function GetButtonBaseImage(ByVal state As eButtonState) As Image
        Select Case state
            Case eButtonState.Normal
                Return ButtonImage
            Case eButtonState.Hover
                Return ButtonHoverImage
            Case eButtonState.Pressed
                Return ButtonPressedImage
            Case Else

                Return Nothing
        End Select
    End Function

    Private Function GetLeftImage(ByVal image As Image) As Image
        Return My.Functions.GetLeftImage(image)
    End Function

    Private Function GetMiddleImage(ByVal image As Image) As Image
        Return My.Functions.GetMiddleImage(image)
    End Function

    Private Function GetRightImage(ByVal image As Image) As Image
        Return My.Functions.GetRightImage(image)
    End Function

    Protected Function GetLeftRectangle() As Rectangle
        Return New Rectangle(0, 0, Styles.ControlRendering.DefaultImageSliceWidth, ButtonImage.Height)
    End Function

    Protected Function GetMidRectangle() As Rectangle
        ' Starts after the left slice and spans Width minus both slices plus one; with a Width of
        ' 100 and a slice width of 5, it covers x 5 to 95, overlapping by one pixel the right
        ' slice that begins at 95.
        Dim midRectangle As RectangleF = New RectangleF(Styles.ControlRendering.DefaultImageSliceWidth, 0, Width - 2 * Styles.ControlRendering.DefaultImageSliceWidth + 1, ButtonImage.Height)
        Return Rectangle.Round(midRectangle)
    End Function

    Protected Function GetRightRectangle() As Rectangle
        Return New Rectangle(Width - Styles.ControlRendering.DefaultImageSliceWidth, 0, Styles.ControlRendering.DefaultImageSliceWidth, ButtonImage.Height)
    End Function

    Protected Function GetImageRectangle() As Rectangle
        Dim result As Rectangle

        If Image Is Nothing Then
            result = New Rectangle(0, 0, 0, 0)
        Else
            ' The icon sits 4 pixels from the left and is centred vertically; the division is
            ' floating-point and is rounded to an Integer, so a Height of 31 with a 16-pixel icon
            ' gives 7.5, which rounds to 8.
            result = New Rectangle(4, (Height - Image.Height) / 2, Image.Width, Image.Height)
        End If

        Return result
    End Function

#Region "Child Classes"

    ''' <summary>
    ''' Hover drives the fade logic in the ButtonState setter, and Pressed selects the pressed image
    ''' and text colour.
    ''' </summary>
    Public Enum eButtonState As Integer
        Normal = 0
        Pressed = 1
        Hover = 2
    End Enum

    ''' <summary>
    ''' Actions a button reports in its Click, as designers set Action; Click is the plain one.
    ''' </summary>
    Public Enum eButtonAction As Integer
        Click = 0
    End Enum

#End Region

End Class
