' Panel with a painted title bar that collapses to a strip the thickness of the header along one
' side, then expands back to its saved size. Clicking the header button flips Collapsed. Its
' setter hides the visible children, then either resizes at once through Collapse and Expand or
' starts the shared Animator on Width or Height, and finally restores the children and raises the
' collapsed or expanded event. Anchor selects the direction and, through Orientation, whether
' width or height shrinks; it also sets where the icon, caption and button sit. Hovering fades the
' button in through ArrowOpacity, and the Paint handler draws everything from the rectangle
' helpers and the state flags.
Option Explicit On

Imports DraroTro.Library
Imports DraroTro.SharedLibrary
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<ToolboxBitmap(GetType(CollapsiblePanel), "CollapsiblePanel.bmp")> _
Public Class CollapsiblePanel
    Inherits Panel

#Region "Fields"
    Private Const IconPadding As Integer = 4
    ''' <summary>
    ''' Title bar thickness in pixels; it also becomes the collapsed width or height, and header
    ''' height plus one gives the 29-pixel top padding that keeps docked children below the bar.
    ''' </summary>
    Private Const HeaderHeight As Integer = 28
#End Region

#Region "Events"
    Public Event PanelChanged As EventHandler
    Public Event PanelCollapsed As EventHandler
    Public Event PanelExpanded As EventHandler
    Public Event IconChanged As EventHandler
#End Region

#Region "Variables"

    Public Enum eAnchor
        Left
        Top
        Right
        Bottom
    End Enum
    Public Enum eOrientation
        Vertical
        Horizontal
    End Enum
    ''' <summary>
    ''' Children this panel hid on its last collapse, kept so that expanding re-shows only those and
    ''' leaves children that were already hidden alone.
    ''' </summary>
    Private HiddenControls As List(Of Control)
    ''' <summary>
    ''' True between the Animator's start and completion events; while set, Paint skips the caption
    ''' and draws the arrow as for the in-motion state.
    ''' </summary>
    Private IsAnimating As Boolean
    ''' <summary>
    ''' Created on first hover change and reused; it only fades ArrowOpacity, separately from the
    ''' size animation.
    ''' </summary>
    Private ButtonAnimator As Library.Animation.Animation

    Private _Collapsible As Boolean = True
    <Description("Determines whether the panel can collapse or not")> Public Property Collapsible As Boolean
        Get
            Return _Collapsible
        End Get
        Set(value As Boolean)
            _Collapsible = value
            ' Only the header area is repainted, since the button is the only thing this flag
            ' changes.
            Invalidate(GetTopRectangle)
        End Set
    End Property
    ''' <summary>
    ''' Declared WithEvents so its started, frame and complete events reach the handlers in the
    ''' Animate region.
    ''' </summary>
    Private WithEvents _Animator As Library.Animation.Animation
    Friend Property Animator As Library.Animation.Animation
        Get
            Return _Animator
        End Get
        Set(value As Library.Animation.Animation)
            _Animator = value
        End Set
    End Property
    Private _Animated As Boolean = False
    ''' <summary>
    ''' Only read by the Collapsed setter, so changing it has no effect on a collapse or expand
    ''' already under way.
    ''' </summary>
    <Description("Determines whether the panel uses animation or not when collapsing and expanding")> Public Property UseAnimation As Boolean
        Get
            Return _Animated
        End Get
        Set(value As Boolean)
            _Animated = value
        End Set
    End Property
    ''' <summary>
    ''' Re-exposes Text in the designer, which Panel normally hides, and repaints the whole control
    ''' because the caption may sit in the header or run rotated along a collapsed strip.
    ''' </summary>
    <Browsable(True)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property
    Private _Collapsed As Boolean = False
    <Description("Indicates whether the panel is in a collapsed state or not")> Public Property Collapsed As Boolean
        Get
            Return _Collapsed
        End Get
        Set(value As Boolean)
            ' Setting the current value again does nothing, so no events fire and the stored
            ' children list is not replaced.
            If value = _Collapsed Then Exit Property
            ' Clearing hover first fades the button out, since the button moves or the panel
            ' changes size under the cursor.
            CollapseButtonMouseOn = False
            ' Children are hidden before any resizing so they are not laid out inside the
            ' shrinking area.
            If value Then ShowControls(Not value) 'Hide all controls inside the panel
            If UseAnimation Then
                If value Then
                    'Collapse
                    'Don't show any of the child controls - since we are animating it
                    AnimateCollapse()
                Else
                    'Expand
                    AnimateExpand()
                End If
            Else
                If value Then
                    Collapse()
                Else
                    Expand()
                End If
                Refresh()
                RaiseEvent PanelChanged(Me, New EventArgs)
            End If
            ' The animated path only starts the resize, so the flag is stored here; on the
            ' immediate path Collapse and Expand have already set it.
            _Collapsed = value
            ' On expand the recorded children are shown again. With animation this runs right
            ' after the size animation is started, not when it completes.
            If Not value Then ShowControls(Not value)
            'If we aren't collapsing then show the controls
            If value Then
                RaiseEvent PanelCollapsed(Me, New EventArgs)
            Else
                RaiseEvent PanelExpanded(Me, New EventArgs)
            End If
        End Set
    End Property

    Private _Anchor As eAnchor
    ''' <summary>
    ''' This Anchor hides the inherited Control.Anchor; it selects the collapse direction only and
    ''' does not tie the panel to its parent's edges.
    ''' </summary>
    <Description("Determines in which direction the panel collapses")> Public Property Anchor As eAnchor
        Get
            Return _Anchor
        End Get
        Set(value As eAnchor)
            If value = _Anchor Then Exit Property
            _Anchor = value
            Refresh()
        End Set
    End Property
    Private _CollapseButtonMouseOn As Boolean
    Private Property CollapseButtonMouseOn As Boolean
        Get
            Return _CollapseButtonMouseOn
        End Get
        Set(value As Boolean)
            ' Repeated mouse moves inside or outside the button return here, so the fade is
            ' restarted only when hover actually changes.
            If _CollapseButtonMouseOn = value Then Exit Property
            _CollapseButtonMouseOn = value
            If ButtonAnimator IsNot Nothing Then
                ' Any fade in progress is stopped before the new one starts, so quick enter and
                ' leave moves do not leave two fades driving the same value.
                ButtonAnimator.Stop()
            Else
                ButtonAnimator = New Library.Animation.Animation
            End If
            If value Then
                ' The fade targets the property by its name string, so that string must stay in
                ' step with the ArrowOpacity property. At 255 the button is fully opaque; at 0 it
                ' is invisible.
                ButtonAnimator.Animate(Me, "ArrowOpacity", 255, Styles.ControlRendering.DefaultFadeInTime)
            Else
                ButtonAnimator.Animate(Me, "ArrowOpacity", 0, Styles.ControlRendering.DefaultFadeOutTime)
            End If

        End Set
    End Property
    Private _OriginalSize As Size
    ''' <summary>
    ''' Size saved by the last collapse; Expand and AnimateExpand return to it.
    ''' </summary>
    Private Property OriginalSize As Size
        Get
            Return _OriginalSize
        End Get
        Set(value As Size)
            _OriginalSize = value
        End Set
    End Property
    Private _Index As Integer
    Public Property Index As Integer
        Get
            Return _Index
        End Get
        Set(value As Integer)
            _Index = value
        End Set
    End Property
    ''' <summary>
    ''' Starts equal to HeaderHeight, so a collapsed panel is exactly as thick as its title bar, for
    ''' example 28 pixels wide when anchored Left.
    ''' </summary>
    Private _CollapsedWidthHeight As Integer = HeaderHeight
    Friend ReadOnly Property CollapsedWidthHeight As Integer
        Get
            Return _CollapsedWidthHeight
        End Get
    End Property
    Private _Icon As Image
    <Description("The image which appears on the title bar")> Public Property Icon As Image
        Get
            Return _Icon
        End Get
        Set(value As Image)
            _Icon = value
            Invalidate(GetTopRectangle)
            RaiseEvent IconChanged(Me, New EventArgs)
        End Set
    End Property
    Private _HeaderVisible As Boolean = True
    <Description("Determines whether the title bar is visible or not")> Public Property ShowTitleBar As Boolean
        Get
            Return _HeaderVisible
        End Get
        Set(value As Boolean)
            _HeaderVisible = value
            If value Then
                ' Top padding is header height plus one, 28 + 1 = 29, the same value the
                ' constructor sets, so child controls start just below the bar.
                Padding = New Padding(1, GetTopRectangle.Height + 1, 1, 2)
            Else
                Padding = New Padding(0)
            End If
        End Set
    End Property
    Private ReadOnly Property TopLineRectangle As Rectangle
        Get
            Return New Rectangle(1, 1, Width - 2, 1)

        End Get
    End Property
    Private ReadOnly Property LeftLineRectangle As Rectangle
        Get
            Return New Rectangle(1, 1, 1, My.Resources.TopMiddle.Height - 2)
        End Get
    End Property
    Private ReadOnly Property IconRectangle As Rectangle
        Get
            If Icon IsNot Nothing Then
                If Anchor = eAnchor.Right Then
                    ' With a right anchor the icon sits at the right edge, because the button is
                    ' moved to the left there. The icon is centered vertically in the header: a
                    ' 16-pixel icon gives (28 - 16) / 2 = 6 from the top.
                    Return New Rectangle(Width - Icon.Width - IconPadding, (GetTopRectangle.Height - Icon.Height) / 2, Icon.Width, Icon.Height)
                Else
                    Return New Rectangle(IconPadding, (GetTopRectangle.Height - Icon.Height) / 2, Icon.Width, Icon.Height)
                End If
            Else
                ' Without an icon an empty rectangle is returned, so the caption offsets that add
                ' its width or height add zero.
                Return New Rectangle(0, 0, 0, 0)
            End If
        End Get
    End Property
    Private _ArrowOpacity As Integer
    ''' <summary>
    ''' Kept out of the designer and not serialized; it is driven only by the hover fade and is used
    ''' as the alpha of the button's fill and border.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property ArrowOpacity As Integer
        Get
            Return _ArrowOpacity
        End Get
        Set(value As Integer)
            If _ArrowOpacity = value Then Exit Property
            _ArrowOpacity = value
            ' Only the button area is repainted per fade step, which keeps each hover frame small.
            Invalidate(GetArrowRectangle)
        End Set
    End Property
    <Description("Determines whether the panel is positioned vertically or horizontally")> Public ReadOnly Property Orientation As eOrientation
        Get
            Select Case Anchor
                ' Left and Right anchors collapse sideways, shrinking Width; Top and Bottom
                ' collapse vertically, shrinking Height.
                Case eAnchor.Left, eAnchor.Right : Return eOrientation.Vertical
                Case eAnchor.Top, eAnchor.Bottom : Return eOrientation.Horizontal
            End Select
        End Get
    End Property
#Region "Theme Colors"
    ''' <summary>
    ''' The color setters below only store the value; the new color appears at the next paint.
    ''' </summary>
    Private Shared DefaultTopColor As Color = Styles.Colors.BlueLight
    Private _TopColor As Color = DefaultTopColor
    <Description("The color of the upper-most part of the title bar")> Public Property TopTitleBarColor As Color
        Get
            Return _TopColor
        End Get
        Set(value As Color)
            _TopColor = value
        End Set
    End Property
    Private Shared DefaultBottomColor As Color = Styles.Colors.BlueMedium
    Private _BottomColor As Color = DefaultBottomColor
    <Description("The color of the bottom part of the title bar")> Public Property BottomTitleBarColor As Color
        Get
            Return _BottomColor
        End Get
        Set(value As Color)
            _BottomColor = value
        End Set
    End Property
    Private Shared DefaultInnerBorderColor As Color = Color.White
    Private _InnerTitleBarBorderColor As Color = DefaultInnerBorderColor
    <Description("The color of the inner border of the title bar")> Public Property InnerTitleBarBorderColor As Color
        Get
            Return _InnerTitleBarBorderColor
        End Get
        Set(value As Color)
            _InnerTitleBarBorderColor = value
        End Set
    End Property
    Private Shared DefaultBorderColor As Color = Styles.Colors.DefaultFocusBorderColor
    Private _BorderColor As Color = DefaultBorderColor
    <Description("The color of the outer border")> Public Property OuterBorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(value As Color)
            _BorderColor = value
        End Set
    End Property

    Private Shared DefaultArrowTopColor As Color = MyGraphics.GetColor("#F7FBE7")
    Private _ArrowTopColor As Color = DefaultArrowTopColor
    <Description("The upper-most color of the collapse button")> Public Property CollapseButtonTopColor As Color
        Get
            Return _ArrowTopColor
        End Get
        Set(value As Color)
            _ArrowTopColor = value
        End Set
    End Property
    Private Shared DefaultArrowBottomColor As Color = MyGraphics.GetColor("#FFD763")
    Private _ArrowBottomColor As Color = DefaultArrowBottomColor
    <Description("The bottom color of the collapse button")> Public Property CollapseButtonBottomColor As Color
        Get
            Return _ArrowBottomColor
        End Get
        Set(value As Color)
            _ArrowBottomColor = value
        End Set
    End Property
    Private Shared DefaultArrowBorderColor As Color = MyGraphics.GetColor("#3165A5")
    Private _ArrowBorderColor As Color = DefaultArrowBorderColor
    <Description("The border color of the collapse button")> Public Property CollapseButtonBorderColor As Color
        Get
            Return _ArrowBorderColor
        End Get
        Set(value As Color)
            _ArrowBorderColor = value
        End Set
    End Property
#End Region
#End Region

#Region "Methods"

#Region "Events"
    Private Sub CollapsiblePanel_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick


        ' Clicks count only when collapsing is allowed and the header is shown, and only inside
        ' the button area with the left button.
        If (Not Collapsible) Then Exit Sub
        If Not ShowTitleBar Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If GetArrowRectangle.Contains(e.Location) Then
                Collapsed = Not Collapsed
            End If
        End If
    End Sub
    Private Sub CollapsiblePanel_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' Leaving the control always ends hover, because no MouseMove arrives once the pointer is
        ' outside.
        CollapseButtonMouseOn = False
    End Sub
    Private Sub CollapsiblePanel_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If (Not Collapsible) Then Exit Sub
        If GetArrowRectangle.Contains(e.Location) Then
            CollapseButtonMouseOn = True
        Else
            CollapseButtonMouseOn = False
        End If
    End Sub
    Private Sub PanelPaint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The whole client area is cleared and repainted on each paint, including the region under
        ' the children.
        e.Graphics.Clear(BackColor)
        If ShowTitleBar Then
            Dim TopRect As Rectangle = GetTopRectangle()
            ' Same size as the header but offset by one pixel, so the inner border sits just
            ' inside the outer one.
            Dim FillRect As New Rectangle(1, 1, TopRect.Width, TopRect.Height)
            ' An angle of 90 degrees runs the gradient from top to bottom, from TopTitleBarColor
            ' to BottomTitleBarColor.
            Using LGB As New LinearGradientBrush(TopRect, TopTitleBarColor, BottomTitleBarColor, 90)
                e.Graphics.FillRectangle(LGB, TopRect)
            End Using
            Using InnerBorderPen As New Pen(InnerTitleBarBorderColor)
                e.Graphics.DrawRectangle(InnerBorderPen, FillRect)
            End Using
            Using OuterBorder As New Pen(OuterBorderColor)
                e.Graphics.DrawRectangle(OuterBorder, TopRect)
            End Using
        End If
        Using OuterBorderPen As New Pen(OuterBorderColor)
            e.Graphics.DrawRectangle(OuterBorderPen, GetPanelRectangle)
        End Using
        ' The icon is left out while collapsed, because the strip may be narrower than the icon.
        If (Icon IsNot Nothing) And (Not Collapsed) Then
            e.Graphics.DrawImage(Icon, IconRectangle)
        End If
        Dim buttonRectangle As Rectangle = GetArrowRectangle.Extend(1)
        If Collapsible Then
            ' Both gradient stops take ArrowOpacity as alpha, so at opacity 0 the button
            ' background is fully transparent and only the arrow image shows.
            Using ArrowBrush As New LinearGradientBrush(buttonRectangle, Color.FromArgb(ArrowOpacity, CollapseButtonTopColor), Color.FromArgb(ArrowOpacity, CollapseButtonBottomColor), LinearGradientMode.Vertical)
                Using RoundRectangle = MyGraphics.GetRoundedRectangle(buttonRectangle, 3, 1)
                    e.Graphics.FillPath(ArrowBrush, RoundRectangle)
                    e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                    Using OuterBorder As New Pen(Color.FromArgb(ArrowOpacity, CollapseButtonBorderColor))
                        e.Graphics.DrawPath(OuterBorder, RoundRectangle)
                    End Using
                End Using
            End Using
            ' Each arrow points in the direction the next click will move the panel. For Left and
            ' Right, animation shows the collapsed-state arrow; for Top and Bottom it shows the
            ' expanded-state arrow.
            Select Case Anchor
                Case eAnchor.Left
                    If (Not Collapsed) And (Not IsAnimating) Then
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitLeftArrow, GetArrowRectangle)
                    Else
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitRightArrow, GetArrowRectangle.Move(1, 0))
                    End If
                Case eAnchor.Top
                    If Collapsed And (Not IsAnimating) Then
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitDownArrow, GetArrowRectangle.Move(1, 1))
                    Else
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitUpArrow, GetArrowRectangle.Move(1, 1))
                    End If
                Case eAnchor.Right
                    If (Not Collapsed) And (Not IsAnimating) Then
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitRightArrow, GetArrowRectangle.Move(1, 0))
                    Else
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitLeftArrow, GetArrowRectangle)
                    End If
                Case eAnchor.Bottom
                    If Collapsed And (Not IsAnimating) Then
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitUpArrow, GetArrowRectangle.Move(1, 1))
                    Else
                        Library.MyGraphics.DrawImage(e.Graphics, My.Resources.SplitDownArrow, GetArrowRectangle.Move(1, 1))
                    End If
            End Select
        End If
        ' The caption is skipped during animation, since the size changes every frame.
        If (Not String.IsNullOrEmpty(Text)) AndAlso (Not IsAnimating) Then
            Dim textBrush As New SolidBrush(ForeColor)
            ' A collapsed vertical strip has no room for horizontal text. The origin is moved to
            ' the bottom-left corner and rotated 270 degrees so the caption reads bottom to top,
            ' and the title location is then read in that rotated space.
            If Collapsed And (Orientation = eOrientation.Vertical) Then
                Dim Rect As New Rectangle(0, 0, Width, Height)
                e.Graphics.TranslateTransform(0, Rect.Height)
                e.Graphics.RotateTransform(270)
                e.Graphics.DrawString(Text, Font, textBrush, GetTitleRectangle.Location)
                e.Graphics.ResetTransform()
            Else
                ' Horizontal caption: truncated with an ellipsis, ampersands shown literally, and
                ' centered vertically in its rectangle.
                TextRenderer.DrawText(e.Graphics, Text, Font, GetTitleRectangle.Move(0, -1), ForeColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            End If
            textBrush.Dispose()
        End If

    End Sub
    Public Sub New()
        MyBase.New()
        Dim LM As New Library.LicenseMonitor(Me, "Collapsible Panel", My.Resources.DraroTro_WindowsControls_CollapsiblePanel_Redist, "DraroTro.WindowsControls.CollapsiblePanel.Redist.zip")
        Cursor = Cursors.Default
        Animator = New Library.Animation.Animation
        ' Top padding of 29 matches the header height plus one, the same value ShowTitleBar sets
        ' when the title bar is shown.
        Padding = New Padding(1, 29, 1, 2)
        Cursor = Cursors.Default
        BackColor = Color.White
    End Sub
#Region "Animate"
    'Animation Events
    Private Sub _Animation_AnimationComplete() Handles _Animator.AnimationComplete
        ' Clearing the flag before raising the event lets listeners repaint with the caption and
        ' the final arrow.
        IsAnimating = False
        RaiseEvent PanelChanged(Me, New EventArgs)
    End Sub
    Private Sub _Animation_AnimationFrameComplete() Handles _Animator.AnimationFrameComplete
        Invalidate()
        ' PanelChanged is raised on every frame as well as at completion, so listeners can follow
        ' the changing size as it happens.
        RaiseEvent PanelChanged(Me, New EventArgs)
    End Sub
    Private Sub _Animation_AnimationStarted() Handles _Animator.AnimationStarted
        IsAnimating = True
    End Sub
    Private Sub CaptureOriginalSize()
        OriginalSize = Me.Size
    End Sub
    Private Sub Expand()
        ' Returns to the size saved at the last collapse. Both dimensions are restored, not only
        ' the collapsed one.
        Size = OriginalSize
        _Collapsed = False
        Refresh()
    End Sub
    Private Sub Collapse()
        ' The size is captured before shrinking, so each collapse overwrites the size that the
        ' next expand will restore.
        CaptureOriginalSize()
        Size = GetCollapsedSize
        _Collapsed = True
        Refresh()
    End Sub
    Private Sub AnimateCollapse()
        CaptureOriginalSize()
        Select Case Orientation
            Case eOrientation.Vertical
                Dim targetWidth As Integer = GetCollapsedSize.Width
                ' The animator is given the property name and target, here the header thickness of
                ' 28 as the width, with a duration of 200.
                Animator.Animate(Me, "Width", targetWidth, 200)
            Case Else
                Dim targetHeight As Integer = GetCollapsedSize.Height
                Animator.Animate(Me, "Height", targetHeight, 200)
        End Select
    End Sub
    Private Sub AnimateExpand()
        Select Case Orientation
            Case eOrientation.Vertical
                Dim targetWidth As Integer = OriginalSize.Width
                ' Expanding goes back to the saved width; it is given a duration of 10, against
                ' 200 for collapsing.
                Animator.Animate(Me, "Width", targetWidth, 10)
            Case Else
                Dim targetHeight As Integer = OriginalSize.Height
                Animator.Animate(Me, "Height", targetHeight, 10)
        End Select

    End Sub
#End Region
    Private Sub ShowControls(Optional bShow As Boolean = True) ' When the value is False hide the controls, otherwise show them
        If Not bShow Then
            ' A new list on each hide, so only children visible at this collapse are recorded.
            HiddenControls = New List(Of Control)
            For Each ctl In Controls
                If ctl.Visible Then
                    ctl.Visible = bShow
                    HiddenControls.Add(ctl)
                End If
            Next
        Else
            If HiddenControls IsNot Nothing Then
                For Each ctl In HiddenControls
                    Try
                        ' Each child is restored in its own Try, so a failure on one does not stop
                        ' the rest from being shown.
                        ctl.Visible = True
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
    End Sub
#End Region


#Region "Rectangles"
    Private Function GetPanelRectangle() As Rectangle
        ' One pixel less than the client size, because DrawRectangle covers width plus one pixels
        ' and would otherwise lose the right and bottom border lines.
        Return New Rectangle(0, 0, Width - 1, Height - 1)
    End Function

    Protected Function GetTopRectangle() As Rectangle
        ' Width minus one for the same DrawRectangle reason. Its height, HeaderHeight, sets the
        ' header's size for padding, centering and the gradient.
        Return New Rectangle(0, 0, Width - 1, HeaderHeight)
    End Function
    Private Function GetTopLeftRectangle() As Rectangle
        Return New Rectangle(0, 0, My.Resources.TopLeft.Width, My.Resources.TopLeft.Height)
    End Function
    Private Function TopMiddleRectangle() As Rectangle
        Return New Rectangle(0, 0, Width - My.Resources.TopMiddle.Width - My.Resources.TopRight.Width, My.Resources.TopMiddle.Height)
    End Function
    Private Function GetTopRightRectangle() As Rectangle
        Return New Rectangle(Width - My.Resources.TopRight.Width, 0, My.Resources.TopRight.Width, My.Resources.TopRight.Height)
    End Function
#End Region

#Region "Sizes & positions"
    Protected Overridable Function GetTextSize() As Size
        ' Measured on one unbounded line with prefixes off, matching how the caption is drawn, so
        ' it gives the full unwrapped size.
        Return TextRenderer.MeasureText(Text, Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix)
    End Function
    Private Function GetTextGap() As Single
        If Collapsed And (Orientation = eOrientation.Vertical) Then
            ' Centers the rotated caption across the collapsed strip. A width of 28 and a text
            ' height of 15 give (28 - 15) / 2 = 6.5.
            Return (Width - GetTextSize.Height) / 2
        Else
            ' Centers the caption in the header and then shifts it one pixel down. A text height
            ' of 15 gives (28 - 15) / 2 + 1 = 7.5.
            Return (GetTopRectangle.Height - GetTextSize.Height) / 2 + 1
        End If
    End Function
    Protected Function GetTitleRectangle() As Rectangle
        ' When anchored right and collapsible, the caption starts past the button. It is also pushed
        ' down by the icon height.
        If (Orientation = eOrientation.Vertical) And (Anchor = eAnchor.Right) And (Collapsible) Then
            ' The caption starts 12 pixels plus the button width from the left. For example, with
            ' a 16-pixel button it starts at 28.
            Return New Rectangle(12 + GetArrowRectangle.Width, GetTextGap + IconRectangle.Height, GetTitleWidth, GetTextSize.Height)
        Else
            ' The caption starts 6 pixels past the icon, or at 6 when there is no icon.
            Return New Rectangle(6 + IconRectangle.Width, GetTextGap, GetTitleWidth, GetTextSize.Height)
        End If
    End Function
    Private Function GetArrowTop() As Integer
        ' The image is used only for its height; the button is centered vertically in the header.
        Using arrowImage = My.Resources.LeftArrowOff
            Return (GetTopRectangle.Height - arrowImage.Height) / 2
        End Using
    End Function
    Protected Overridable Function GetTitleWidth() As Integer
        Return GetTextSize.Width
    End Function
    Protected Function GetArrowRectangle() As Rectangle
        Using arrowImage = My.Resources.LeftArrowOff
            If Anchor = eAnchor.Right Then
                ' A right anchor puts the button 6 pixels from the left edge. Every other anchor
                ' puts it 6 pixels from the right edge, so the button sits on the side opposite
                ' the anchor.
                Return New Rectangle(6, GetArrowTop, arrowImage.Width, arrowImage.Height)
            Else
                Return New Rectangle(Width - arrowImage.Width - 6, GetArrowTop, arrowImage.Width, arrowImage.Height)
            End If
        End Using
    End Function
    Private Function GetCollapsedSize(Optional Adjustment As Integer = 0) As Size
        Select Case Orientation
            ' Only the collapsing dimension changes: vertical panels keep their height and become
            ' CollapsedWidthHeight plus Adjustment wide, and horizontal panels keep their width.
            Case eOrientation.Vertical : Return New Size(CollapsedWidthHeight + Adjustment, Height)
            Case eOrientation.Horizontal : Return New Size(Width, CollapsedWidthHeight + Adjustment)
        End Select
    End Function
    Private Function GetOriginalSize(Optional Adjustment As Integer = 0) As Size
        Select Case Orientation
            ' Mirrors GetCollapsedSize but uses the saved size for the collapsing dimension and
            ' keeps the current size for the other one.
            Case eOrientation.Vertical : Return New Size(OriginalSize.Width + Adjustment, Height)
            Case eOrientation.Horizontal : Return New Size(Width, OriginalSize.Height + Adjustment)
        End Select
    End Function
#End Region

#End Region

End Class
