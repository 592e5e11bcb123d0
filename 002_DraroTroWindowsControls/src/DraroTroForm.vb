' Draws a borderless window whose title bar, three-line border, corners, caption buttons, resize
' grip and footer are painted in OnPaint from resource images, with all geometry recomputed from
' the current size on each call. The constructor builds a footer panel and then adds a busy
' picture, a status label and a nested button panel to it. On Load the standard buttons chosen by
' Buttons are created, controls flagged DockInFooter move into the button panel, and ResizeForm
' lays everything out. Clicks and keyboard shortcuts both raise the typed button event and then
' OnButtonClick. ShowDialog masks a DraroTroForm owner until the dialog closes.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DraroTro.Library.MyGraphics
Imports DraroTro.Library.Animation

<System.Runtime.InteropServices.ComVisibleAttribute(True)> Partial Public Class DraroTroForm
    Inherits Library.FormController

    ''' <summary>
    ''' Height of the footer strip. It is used by the body and footer rectangles, SetPadding,
    ''' PositionFooter and FitToContent, and Footer_Resize forces the footer panel back to this
    ''' height whenever it changes.
    ''' </summary>
    Protected Const FooterHeight As Integer = 38
    Protected Const ButtonSpacing As Integer = 3
    Protected Const FormMinWidth As Integer = 200
    Protected Const FormMinHeight As Integer = 150
    Protected Const IconDimension As Integer = 16
    ''' <summary>
    ''' Width of the painted frame. It sets the body inset, the icon's left edge, the footer's left
    ''' offset and padding, and part of the vertical budget in OuterHeight and FitToContent.
    ''' </summary>
    Protected Const BorderThickness As Integer = 3
    ''' <summary>
    ''' Target alpha, on the 0 to 255 scale of Color.FromArgb, for the black overlay that Mask fades
    ''' in over the captured snapshot.
    ''' </summary>
    Protected Const DefaultMaskOpacity As Integer = 50
    ''' <summary>
    ''' Passed as the duration argument to Animation.Animate, both when Mask fades the overlay in
    ''' and when UnMask fades it out.
    ''' </summary>
    Protected Const MaskTransitionTime As Integer = 150

    ''' <summary>
    ''' Raised by buttonClick for an Ok button and by the Enter shortcut in the form's KeyDown
    ''' handler. In both cases OnButtonClick is raised immediately after.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnOK As EventHandler

    ''' <summary>
    ''' Raised by a Cancel button click or by Escape, and followed in both cases by OnButtonClick.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnCancel As EventHandler

    ''' <summary>
    ''' Raised by a Save button click or by Ctrl+S, followed by OnButtonClick.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnSave As EventHandler

    ''' <summary>
    ''' Raised by a Yes button click or by the Y key, followed by OnButtonClick.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnYes As EventHandler

    ''' <summary>
    ''' Raised by a No button click or by the N key, followed by OnButtonClick.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnNo As EventHandler

    ''' <summary>
    ''' The generic click event, carrying the button's Action. It fires for every button type,
    ''' including Custom buttons, which raise nothing else.
    ''' </summary>
    <Category("Behavior")>
    Public Event OnButtonClick As EventHandler(Of ButtonClickEventArgs)

    ''' <summary>
    ''' Raised first thing in Mask. A handler may dispose the form, and Mask checks IsDisposed
    ''' straight after raising it.
    ''' </summary>
    Public Event BeforeMask As EventHandler

    ''' <summary>
    ''' Raised at the very end of UnMask, after IsMasked is cleared and a repaint has been
    ''' requested.
    ''' </summary>
    Public Event Unmasked As EventHandler

    ''' <summary>
    ''' Busy indicator inside the footer. It is visible only while Status is Busy, its position
    ''' shifts StatusRectangle, and EnableControls never disables it.
    ''' </summary>
    Private picBusy As System.Windows.Forms.PictureBox
    Private statusLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls switched off by EnableControls(False), kept so a later EnableControls(True) can
    ''' switch back exactly those. It is Nothing whenever nothing is being held disabled.
    ''' </summary>
    Private disabledControls As Collection
    ''' <summary>
    ''' Created only by AddProgressBar. While it exists and is visible, left clicks on the caption
    ''' buttons are ignored.
    ''' </summary>
    Private progressBar As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Outer footer panel, placed by PositionFooter. It holds picBusy, statusLabel and
    ''' footerButtons, and its Resize handler sizes footerButtons.
    ''' </summary>
    Private WithEvents footer As FormFooter
    ''' <summary>
    ''' Nested flow panel inside footer. GetButton and GetButtonFromAction search only here, and
    ''' DockToFooter moves controls into it.
    ''' </summary>
    Private WithEvents footerButtons As FormFooter
    Private WithEvents animation As Animation
    Private BodyBrush As SolidBrush
    Private FormTitleBrush As SolidBrush

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Enum eButtons
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> OKCancel
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> SaveCancel
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> YesNo
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> YesNoCancel
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> OK
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> Custom
    End Enum

    ''' <summary>
    ''' While True, OnPaint draws only the snapshot and the dark overlay instead of the window
    ''' chrome.
    ''' </summary>
    Protected Property IsMasked As Boolean
    ''' <summary>
    ''' Snapshot of the form taken in Mask before its child controls are hidden, so the masked form
    ''' still looks as it did.
    ''' </summary>
    Private Property MaskImage As Image

    ''' <summary>
    ''' Backing field for the overlay alpha. Mask writes it directly to reset to 0 without
    ''' triggering a repaint.
    ''' </summary>
    Private _maskOpacity As Integer
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property MaskOpacity As Integer
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _maskOpacity
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Integer)
            ' Each assignment repaints the whole form. This is what makes every step of the mask
            ' animation show on screen.
            _maskOpacity = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Set by ShowDialog(owner) when the owner is a DraroTroForm. After the dialog returns, it is
    ''' the form that gets unmasked.
    ''' </summary>
    Private _OpeningForm As DraroTroForm
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property OpeningForm As DraroTroForm
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _OpeningForm
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As DraroTroForm)
            _OpeningForm = value
        End Set
    End Property

    ''' <summary>
    ''' Recorded by Show or ShowDialog when the owner is a NativeWindow. FormClosed releases its
    ''' handle.
    ''' </summary>
    Private _NativeOwner As NativeWindow
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property NativeOwner As NativeWindow
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _NativeOwner
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As NativeWindow)
            _NativeOwner = value
        End Set
    End Property

    ''' <summary>
    ''' Total vertical space taken by the chrome: one border, the title bar and the footer. For
    ''' example, with a 24-pixel top edge image it is 3 + 24 + 38 = 65.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public ReadOnly Property OuterHeight As Integer
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return BorderThickness + TitleBarRectangle.Height + FooterRectangle.Height
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public ReadOnly Property BodyRectangle As Rectangle
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return GetBodyRectangle()
        End Get
    End Property

    ''' <summary>
    ''' Read only when AddButtons runs during Load, so it has to be set before the form loads.
    ''' </summary>
    Private _Buttons As eButtons = eButtons.Custom
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property Buttons As eButtons
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _Buttons
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As eButtons)
            _Buttons = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer and from serialization because SetPadding overwrites the padding on
    ''' every resize to keep content clear of the title bar, frame and footer.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Shadows Property Padding As Padding
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return MyBase.Padding
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Padding)
            MyBase.Padding = value
        End Set
    End Property

    ''' <summary>
    ''' When False, the close glyph is drawn disabled and a click on it does nothing. MouseMove also
    ''' stops refreshing its hover state.
    ''' </summary>
    Private _Closable As Boolean = True
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property Closable As Boolean
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _Closable
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Boolean)
            _Closable = value
        End Set
    End Property

    ''' <summary>
    ''' Turning this on also clears MinimizeBox and MaximizeBox. Turning it off again does not
    ''' restore them.
    ''' </summary>
    Private _IsDialog As Boolean = False
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property IsDialog As Boolean
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _IsDialog
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Boolean)
            _IsDialog = value
            If IsDialog Then
                Me.MinimizeBox = False
                Me.MaximizeBox = False
            End If
        End Set
    End Property

    Private _ShowFooter As Boolean = True
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property ShowFooter As Boolean
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _ShowFooter
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Boolean)
            _ShowFooter = value
        End Set
    End Property

    ''' <summary>
    ''' Default RightToLeft. The setter writes straight to footerButtons, and AddFooterButtons reads
    ''' the stored value when it creates that panel.
    ''' </summary>
    Private _FooterFlowDirection As FlowDirection = FlowDirection.RightToLeft
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FooterFlowDirection As FlowDirection
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FooterFlowDirection
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As FlowDirection)
            _FooterFlowDirection = value
            ' footerButtons is created in the constructor after InitializeComponent, so this line
            ' needs that panel to exist already.
            footerButtons.FlowDirection = value
        End Set
    End Property

    Private _FooterColor As Color = Color.Transparent
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FooterColor As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FooterColor
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            _FooterColor = value
        End Set
    End Property

    ''' <summary>
    ''' Colour passed to TextRenderer for the caption text in OnPaint.
    ''' </summary>
    Private _FormTitleColor As Color = Color.White
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FormTitleColor As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FormTitleColor
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            _FormTitleColor = value
        End Set
    End Property

    ''' <summary>
    ''' Pen colour for the innermost of the three border rectangles drawn in OnPaint.
    ''' </summary>
    Private _FormInnerEdge As Color = Styles.Colors.DraroTroFormInnerEdgeColor
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FormInnerEdge As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FormInnerEdge
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            _FormInnerEdge = value
        End Set
    End Property

    ''' <summary>
    ''' Pen colour for the middle border rectangle, which sits one pixel inside the outer one.
    ''' </summary>
    Private _FormMiddleEdgeColor As Color = Styles.Colors.DraroTroFormMiddleEdgeColor
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FormMiddleEdgeColor As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FormMiddleEdgeColor
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            _FormMiddleEdgeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Pen colour for the outer border. It is drawn after the title bar and footer images, so it
    ''' stays visible over them.
    ''' </summary>
    Private _FormOuterEdgeColor As Color = Styles.Colors.DraroTroFormOuterEdgeColor
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FormOuterEdgeColor As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FormOuterEdgeColor
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            _FormOuterEdgeColor = value
        End Set
    End Property

    <Category("Appearance")>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Overrides Property Font As Drawing.Font
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return MyBase.Font
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Drawing.Font)
            ' The caption itself is drawn with the fixed TitleFont. This font still feeds
            ' StatusFont, so the status area is affected by it too.
            MyBase.Font = value
            Invalidate(TitleBarRectangle)
        End Set
    End Property

    Private Property Dragging As Boolean

    ''' <summary>
    ''' When True, FitToContent runs as soon as the property is set, whenever a control is added,
    ''' and on every ResizeForm.
    ''' </summary>
    Private _AutoFit As Boolean
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property AutoFit As Boolean
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _AutoFit
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Boolean)
            _AutoFit = value
            If value Then
                FitToContent()
            End If
        End Set
    End Property

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Enum eStatus
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> Ready
        <System.Runtime.InteropServices.ComVisibleAttribute(True)> Busy
    End Enum

    Private _Status As eStatus
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property Status As eStatus
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _Status
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As eStatus)
            ' Setting the current value again does nothing, so a second Busy does not reset a
            ' custom StatusText back to the default.
            If value = Status Then Return
            _Status = value
            ' picBusy's visibility is set before the footer is invalidated because StatusRectangle
            ' moves its left edge past the picture only when the picture is visible.
            picBusy.Visible = value = DraroTroForm.eStatus.Busy
            ' For example, SetStatus(Busy, "Saving") first lands here and sets "Processing...",
            ' then SetStatus overwrites the text with "Saving".
            If value = DraroTroForm.eStatus.Busy Then
                StatusText = "Processing..."
                Me.Cursor = Cursors.AppStarting
                footer.Invalidate(StatusRectangle)
            Else
                StatusText = ""
                Me.Cursor = Cursors.Default
                footer.Invalidate(StatusRectangle)
            End If
            ' Full repaint so the caption buttons drop their hover highlight while busy, or regain
            ' it when ready.
            Invalidate()
        End Set
    End Property

    Private _StatusText As String = ""
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property StatusText As String
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _StatusText
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As String)
            ' The value is stored even if statusLabel cannot take it. Any exception from the
            ' label, including a Nothing label before AddStatusLabel has run, is caught and
            ' ignored.
            _StatusText = value
            Try
                statusLabel.Text = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private _FormBodycolor As Color = Styles.Colors.DefaultBackColor
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property FormBodyColor As Color
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _FormBodycolor
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Color)
            ' Assigning BackColor raises BackColorChanged, which rebuilds BodyBrush.
            _FormBodycolor = value
            Me.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Set by AddButton when it creates a Save button. Enter in hooked text boxes clicks it, and
    ''' the data-saved and row-changed handlers toggle its Enabled state.
    ''' </summary>
    Private _SaveButton As Button
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property SaveButton As Button
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _SaveButton
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Button)
            _SaveButton = value
        End Set
    End Property

    ''' <summary>
    ''' When set, it is drawn instead of the form's Icon, and its own size replaces the 16x16
    ''' default in IconRectangle.
    ''' </summary>
    Private _IconImage As Image
    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Property IconImage As Image
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Get
            Return _IconImage
        End Get
        <System.Runtime.InteropServices.ComVisibleAttribute(True)>
        Set(ByVal value As Image)
            _IconImage = value
        End Set
    End Property

#Region "Public Functions"

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function GetButton(ByVal Type As Button.eButtonType) As Button
        ' Walks only footerButtons and returns the first Button of the given type. Controls still
        ' sitting directly on the form are not found, and Nothing comes back when there is no
        ' match.
        For Each Control In footerButtons.Controls
            If TypeOf (Control) Is Button Then
                If CType(Control, Button).Type = Type Then Return Control
            End If
        Next
        Return Nothing
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function GetButtonFromAction(ByVal Action As Integer) As Button
        ' Same linear search as GetButton, matched on the integer Action instead of the type. The
        ' first match wins.
        For Each Control In footerButtons.Controls
            If TypeOf (Control) Is Button Then
                If CType(Control, Button).Action = Action Then Return Control
            End If
        Next
        Return Nothing
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function TextHalfSize(ByVal Font As Font) As Integer
        ' Height of a sample string in the given font, halved. The Double result is converted to
        ' Integer with banker's rounding, so 13 gives 6 and 15 gives 8.
        Return TextRenderer.MeasureText("Test", Font, New Size(Int32.MaxValue, Int32.MaxValue), TextFormatFlags.NoPrefix).Height / 2
    End Function

    Private Function TitleTop() As Integer
        ' Caption text top that centres the text in the title bar, lifted one pixel. With a
        ' 24-pixel bar and a 13-pixel font this is 12 - 6 - 1 = 5. The value is also the close
        ' button's right margin.
        Return (TitleBarRectangle.Height / 2) - TextHalfSize(TitleFont()) - 1
    End Function

    Private Function ButtonTop() As Integer
        ' The Using disposes the bitmap that the resource getter returns, because it is only
        ' needed here for its height.
        Using closeImage = My.Resources.CloseOn
            ' Centres the caption button images vertically in the title bar.
            Return (TitleBarRectangle.Height / 2) - (closeImage.Height / 2)
        End Using
    End Function

    Private Function TitleBarRectangle() As Rectangle
        Using topEdgeImage = My.Resources.TopEdge
            ' The title bar height always equals the TopEdge image's height, and the bar spans the
            ' full form width.
            Return New Rectangle(0, 0, Me.Width, topEdgeImage.Height)
        End Using
    End Function

    Private Function GetBodyRectangle() As Rectangle
        ' The body is inset 3 on each side and runs from the title bar down to just above the
        ' footer. A 400-wide, 400-high form with a 24-pixel bar gives (3, 24, 394, 336).
        Return New Rectangle(3, TitleBarRectangle.Height, Me.Width - 6, Me.Height - TitleBarRectangle.Height - FooterHeight - 3 + 1)
    End Function

    Private Function FooterRectangle() As Rectangle
        ' The footer band sits 2 pixels above the bottom edge. A 400-high form gives a top of 400
        ' - 38 - 2 = 360 and a bottom of 398.
        Return New Rectangle(2, Me.Height - FooterHeight - 3 + 1, Me.Width - 2, FooterHeight)
    End Function

    Private Function ResizeRectangle() As Rectangle
        ' Places the grip image 3 pixels in from the bottom-right corner. StatusRectangle also
        ' subtracts its width.
        Return New Rectangle(Me.Width - My.Resources.resizer_trans.Width - 3, Me.Height - My.Resources.resizer_trans.Height - 3, My.Resources.resizer_trans.Width, My.Resources.resizer_trans.Height)
    End Function

    Private Function CloseButtonRectangle() As Rectangle
        Using closeImage = My.Resources.CloseOff
            ' The right margin equals TitleTop + 1, matching the caption's vertical offset. With
            ' Width 400, a 16-pixel image and TitleTop 5, the button starts at x = 378.
            Return New Rectangle(Me.Width - closeImage.Width - TitleTop - 1, ButtonTop, closeImage.Width, closeImage.Height)
        End Using
    End Function

    Private Function MaximizeButtonRectangle() As Rectangle
        Using minImage = My.Resources.MinOn, closeImage = My.Resources.CloseOn
            ' One slot to the left of the close button, spaced by the minimize image width plus 3.
            ' The size comes from the close image, so every caption button has the same box.
            Return New Rectangle(CloseButtonRectangle.Left - minImage.Width - 3, ButtonTop, closeImage.Width, closeImage.Height)
        End Using
    End Function

    Private Function MinimizeButtonRectangle() As Rectangle
        Using minImage = My.Resources.MinOn, closeImage = My.Resources.CloseOn
            ' Always one slot left of the maximize position, whether or not maximize is drawn.
            ' This is why OnPaint keeps a disabled maximize glyph in that gap.
            Return New Rectangle(MaximizeButtonRectangle.Left - minImage.Width - 3, ButtonTop, closeImage.Width, closeImage.Height)
        End Using
    End Function

    Private Function OuterBorderRectangle() As Rectangle
        ' DrawRectangle with a one-pixel pen covers width + 1 pixels. On a 400-wide form this
        ' outline therefore spans x 0 to 398.
        Return New Rectangle(0, 0, Me.Width - 2, Me.Height - 2)
    End Function

    Private Function MiddleBorderRectangle() As Rectangle
        ' BorderThickness - 2 gives an offset of 1. On a 400-wide form the outline spans x 1 to
        ' 397, one pixel inside the outer line.
        Return New Rectangle(BorderThickness - 2, BorderThickness - 2, Me.Width - 4, Me.Height - 4)
    End Function

    Private Function InnerBorderRectangle() As Rectangle
        ' Spans x 2 to 396 on a 400-wide form, so the three outlines nest one pixel apart.
        Return New Rectangle(2, 2, Me.Width - 6, Me.Height - 6)
    End Function

    Private Function TopLeftCornerRect() As Rectangle
        ' Each corner rectangle is sized by its own resource image and pinned to its corner of the
        ' form. OnPaint draws these last so they sit over the borders.
        Return New Rectangle(0, 0, My.Resources.TopLeftCorner.Width, My.Resources.TopLeftCorner.Height)
    End Function

    Private Function ToprightCornerRect() As Rectangle
        Return New Rectangle(Me.Width - My.Resources.TopRightCorner.Width, 0, My.Resources.TopRightCorner.Width, My.Resources.TopRightCorner.Height)
    End Function

    Private Function BottomLeftCornerRect() As Rectangle
        Return New Rectangle(0, Me.Height - My.Resources.BottomLeftCorner.Height, My.Resources.BottomLeftCorner.Width, My.Resources.BottomLeftCorner.Height)
    End Function

    Private Function BottomRightCornerRect() As Rectangle
        Return New Rectangle(Me.Width - My.Resources.BottomRightCorner.Width, Me.Height - My.Resources.BottomRightCorner.Height, My.Resources.BottomRightCorner.Width, My.Resources.BottomRightCorner.Height)
    End Function

    Private Function IconRectangle() As Rectangle
        If IconImage Is Nothing Then
            ' Without an IconImage, a 16x16 slot is reserved and centred in the bar, then raised
            ' one pixel. With a 24-pixel bar its top is (24 - 16) / 2 - 1 = 3.
            Return New Rectangle(BorderThickness, (TitleBarRectangle.Height - IconDimension) / 2 - 1, IconDimension, IconDimension)
        End If
        Return New Rectangle(BorderThickness, (TitleBarRectangle.Height - IconImage.Height) / 2 - 1, IconImage.Width, IconImage.Height)
    End Function

    Private Function StatusFont() As Drawing.Font
        ' Builds a new regular-style Font from the form font's family and size on every call.
        Return New Font(Font.FontFamily, Font.Size, FontStyle.Regular)
    End Function

    Private Function TitleFont() As Drawing.Font
        ' The caption font is fixed and does not follow the Font property.
        Return New Font("Tahoma", 8, FontStyle.Bold)
    End Function

    Private Function StatusRectangle() As Rectangle
        Dim Left = 5
        ' When the busy picture shows, the text starts after its right edge plus a 4-pixel gap.
        ' Otherwise it starts at x 5.
        If picBusy.Visible Then Left = BorderThickness + 1 + picBusy.Width + picBusy.Left
        ' The band is 20 high and starts from the form bottom, adjusted by half the status font
        ' height. It runs right up to the resize grip.
        Return New Rectangle(Left, Me.Height - 19 - TextHalfSize(StatusFont) - 1, Me.Width - Left - ResizeRectangle.Width, 20)
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub SetStatus(ByVal Status As eStatus)
        ' Changes status without touching the text beyond what the Status setter itself sets.
        SetStatus(Status, "")
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub SetStatus(ByVal Status As eStatus, ByVal StatusText As String)
        Me.Status = Status
        ' An empty text keeps whatever the Status setter chose, for example "Processing..." for
        ' Busy.
        If StatusText <> "" Then
            Me.StatusText = StatusText
            Me.Invalidate(FooterRectangle)
            ' Pumps the message queue so the new status text is painted while the caller keeps the
            ' UI thread busy. Any other queued input or timer handlers also run at this point.
            Application.DoEvents()
        End If
    End Sub

#End Region

#Region "Control Event Handlers"

    ''' <summary>
    ''' Every button created by AddButton or AddButtons is wired here. Typed buttons raise their
    ''' specific event first and then OnButtonClick with the button as sender, while Custom raises
    ''' only OnButtonClick.
    ''' </summary>
    Private Sub buttonClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btn = CType(sender, Button)
        Select Case btn.Type
            Case Button.eButtonType.Cancel
                RaiseEvent OnCancel(btn, New EventArgs)
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
            Case Button.eButtonType.No
                RaiseEvent OnNo(btn, New EventArgs)
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
            Case Button.eButtonType.Ok
                RaiseEvent OnOK(btn, New EventArgs)
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
            Case Button.eButtonType.Save
                RaiseEvent OnSave(btn, New EventArgs)
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
            Case Button.eButtonType.Yes
                RaiseEvent OnYes(btn, New EventArgs)
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
            Case Button.eButtonType.Custom
                RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
        End Select
    End Sub

    ''' <summary>
    ''' Attached to inner text boxes by CaptureControlEvents. Enter in those boxes clicks SaveButton
    ''' whenever one exists.
    ''' </summary>
    Private Sub ControlKeyDown(sender As Object, e As KeyEventArgs)
        If Not SaveButton Is Nothing AndAlso e.KeyCode = Windows.Forms.Keys.Enter Then
            SaveButton.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' After data is saved, Save is disabled and the Enter-to-save hooks are removed from the
    ''' form's input controls.
    ''' </summary>
    Private Sub _EntityManager_DataSaved(sender As Object, e As EventArgs)
        If Not SaveButton Is Nothing Then
            SaveButton.Enabled = False
            CaptureControlEvents(True)
        End If
    End Sub

    ''' <summary>
    ''' Any row change re-enables Save and attaches the Enter-to-save hooks again.
    ''' </summary>
    Private Sub _EntityManager_RowChanged(sender As Object, e As Library.RowEventArgs)
        If Not SaveButton Is Nothing Then
            SaveButton.Enabled = True
            CaptureControlEvents(False)
        End If
    End Sub

#End Region

#Region "Form Events"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The masked path draws only the snapshot and a black overlay at MaskOpacity alpha. It
        ' skips the chrome and MyBase.OnPaint, so Paint subscribers do not run while masked.
        If IsMasked Then
            e.Graphics.DrawImage(MaskImage, Me.ClientRectangle)
            Using br As New SolidBrush(Color.FromArgb(MaskOpacity, Color.Black))
                e.Graphics.FillRectangle(br, Me.ClientRectangle)
            End Using
        Else
            ' Nearest-neighbour scaling keeps the stretched title and footer images free of
            ' blurred edges. It is reset to Default before the text is drawn.
            e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
            e.Graphics.Clear(Me.BackColor)

            ' draw inner border
            Using p As New Pen(FormInnerEdge)
                e.Graphics.DrawRectangle(p, InnerBorderRectangle)
            End Using

            ' draw middle border
            Using p As New Pen(FormMiddleEdgeColor)
                e.Graphics.DrawRectangle(p, MiddleBorderRectangle)
            End Using

            ' draw top edge and background
            Dim rect = TitleBarRectangle()
            ' The title bar image is drawn after the inner and middle borders, so it covers their
            ' lines across the top band.
            Library.MyGraphics.DrawImage(e.Graphics, My.Resources.TopEdge, rect, Library.eStretchMode.Stretch)

            ' draw footer background
            rect = FooterRectangle()
            Library.MyGraphics.DrawImage(e.Graphics, My.Resources.FooterBackground, rect, Library.eStretchMode.Stretch)

            ' draw outer border
            Using p As New Pen(FormOuterEdgeColor)
                ' The outer outline is drawn after both band images so it frames them.
                e.Graphics.DrawRectangle(p, OuterBorderRectangle)
            End Using

            ' draw corners
            DrawImage(e.Graphics, My.Resources.TopLeftCorner, TopLeftCornerRect)
            DrawImage(e.Graphics, My.Resources.TopRightCorner, ToprightCornerRect)
            DrawImage(e.Graphics, My.Resources.BottomLeftCorner, BottomLeftCornerRect)
            DrawImage(e.Graphics, My.Resources.BottomRightCorner, BottomRightCornerRect)

            ' The grip is drawn only for resizable forms that are not maximized.
            If Resizable AndAlso Me.WindowState <> FormWindowState.Maximized Then e.Graphics.DrawImage(My.Resources.resizer_trans, ResizeRectangle)

            ' draw form buttons
            Dim mp = Me.PointToClient(MousePosition)
            If Closable Then
                ' The highlighted image is shown only when the pointer is over the button and the
                ' form is Ready, so a Busy form never looks clickable.
                If CloseButtonRectangle.Contains(mp) And Status = eStatus.Ready Then
                    e.Graphics.DrawImage(My.Resources.CloseOn, CloseButtonRectangle)
                Else
                    e.Graphics.DrawImage(My.Resources.CloseOff, CloseButtonRectangle)
                End If
            Else
                e.Graphics.DrawImage(My.Resources.CloseDis, CloseButtonRectangle)
            End If

            ' A maximize glyph is drawn as Restore when the window is already maximized.
            If Resizable And Me.MaximizeBox Then
                If MaximizeButtonRectangle.Contains(mp) And Status = eStatus.Ready Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        e.Graphics.DrawImage(My.Resources.RestoreOn, MaximizeButtonRectangle)
                    Else
                        e.Graphics.DrawImage(My.Resources.MaxOn, MaximizeButtonRectangle)
                    End If
                Else
                    If Me.WindowState = FormWindowState.Maximized Then
                        e.Graphics.DrawImage(My.Resources.RestoreOff, MaximizeButtonRectangle)
                    Else
                        e.Graphics.DrawImage(My.Resources.MaxOff, MaximizeButtonRectangle)
                    End If
                End If
            Else
                ' When maximize is unavailable but minimize is shown, a disabled glyph fills the
                ' gap between the close and minimize buttons.
                If Me.MinimizeBox Then e.Graphics.DrawImage(My.Resources.MaxDis, MaximizeButtonRectangle)
            End If

            If Me.MinimizeBox Then
                If MinimizeButtonRectangle.Contains(mp) And Status = eStatus.Ready Then
                    e.Graphics.DrawImage(My.Resources.MinOn, MinimizeButtonRectangle)
                Else
                    e.Graphics.DrawImage(My.Resources.MinOff, MinimizeButtonRectangle)
                End If
            End If

            ' draw title
            e.Graphics.InterpolationMode = InterpolationMode.Default

            ' The caption starts one pixel right of the icon slot when the icon is shown, and
            ' otherwise one pixel in from the slot's left edge.
            If Me.ShowIcon Then
                TextRenderer.DrawText(e.Graphics, Me.Text, TitleFont, New Point(IconRectangle.Left + IconRectangle.Width + 1, TitleTop), FormTitleColor, TextFormatFlags.NoPrefix)
            Else
                TextRenderer.DrawText(e.Graphics, Me.Text, TitleFont, New Point(IconRectangle.Left + 1, TitleTop), FormTitleColor, TextFormatFlags.NoPrefix)
            End If
            If Me.ShowIcon Then
                If IconImage Is Nothing Then
                    ' The form's Icon is converted to a bitmap on every paint when no IconImage is
                    ' set.
                    e.Graphics.DrawImage(Icon.ToBitmap, IconRectangle)
                Else
                    e.Graphics.DrawImage(IconImage, IconRectangle)
                End If
            End If
            ' Called last so Paint subscribers draw on top of the custom chrome.
            MyBase.OnPaint(e)

        End If
    End Sub

    Private Sub DraroTroForm_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        ' Keeps BodyBrush in step with BackColor, including the change made in the constructor and
        ' by FormBodyColor.
        BodyBrush = New SolidBrush(Me.BackColor)
    End Sub

    Private Sub DraroTroForm_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Refits after each control is added when AutoFit is on. This is in addition to the refit
        ' that ResizeForm does.
        If AutoFit Then FitToContent()
    End Sub

    Private Sub DraroTroForm_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        FormTitleBrush = New SolidBrush(FormTitleColor)
    End Sub

    Private Sub DraroTroForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the NativeWindow handle that Show or ShowDialog recorded as the owner.
        If Not Me.NativeOwner Is Nothing Then NativeOwner.ReleaseHandle()
    End Sub

    Private Sub DraroTroForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' These shortcuts work because KeyPreview sends keys here before the focused child gets
        ' them. They raise the events directly, without clicking, and do not check the button's
        ' Enabled state.
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Dim btn = GetButton(Button.eButtonType.Cancel)
                If Not btn Is Nothing Then
                    RaiseEvent OnCancel(btn, New EventArgs)
                    RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
                End If
            Case Windows.Forms.Keys.Enter
                Dim btn = GetButton(Button.eButtonType.Ok)
                If Not btn Is Nothing Then
                    RaiseEvent OnOK(btn, New EventArgs)
                    RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
                End If
            ' Only Ctrl+S triggers Save. A plain S does nothing here.
            Case Windows.Forms.Keys.S
                If e.Control Then
                    Dim btn = GetButton(Button.eButtonType.Save)
                    If Not btn Is Nothing Then
                        RaiseEvent OnSave(btn, New EventArgs)
                        RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
                    End If
                End If
            ' Y and N fire on any modifiers and whatever child has focus, provided a Yes or No
            ' button is in the footer.
            Case Windows.Forms.Keys.Y
                Dim btn = GetButton(Button.eButtonType.Yes)
                If Not btn Is Nothing Then
                    RaiseEvent OnYes(btn, New EventArgs)
                    RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
                End If
            Case Windows.Forms.Keys.N
                Dim btn = GetButton(Button.eButtonType.No)
                If Not btn Is Nothing Then
                    RaiseEvent OnNo(btn, New EventArgs)
                    RaiseEvent OnButtonClick(btn, New ButtonClickEventArgs(btn.Action))
                End If
        End Select
    End Sub

    Private Sub DraroTroForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The order matters: standard buttons are created, every DockInFooter control is moved
        ' into the footer, and then the layout is computed on the final set of controls.
        AddButtons()
        DockFooterControls()
        ResizeForm()
    End Sub

    Private Sub DraroTroForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown

        ' Only left clicks are handled. Nothing happens while a visible progress bar is present.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Return
        If Not (progressBar Is Nothing) AndAlso progressBar.Visible Then Return

        If Status <> eStatus.Busy Then
            ' Hit tests run in the order close, minimize, maximize, and the first match returns.
            ' All three are skipped while Busy.
            If Closable AndAlso CloseButtonRectangle.Contains(e.Location) Then
                Me.Close()
                Return
            End If

            If Me.MinimizeBox AndAlso MinimizeButtonRectangle.Contains(e.Location) Then
                Me.WindowState = FormWindowState.Minimized
                Return
            End If

            If (Resizable And Me.MaximizeBox) AndAlso MaximizeButtonRectangle.Contains(e.Location) Then
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                Else
                    ' MaximizedBounds is refreshed just before maximizing so the window fills the
                    ' working area of the screen it is on now.
                    SetMaxBounds()
                    Me.WindowState = FormWindowState.Maximized
                End If
                ' Redraws so the glyph switches between Max and Restore.
                Invalidate()
                Return
            End If

        End If


    End Sub

    Private Sub DraroTroForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each size change rebuilds the rounded region and repositions the footer and progress
        ' bar.
        ResizeForm()
    End Sub

    Private Sub DraroTroForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Repaints once when first shown so the chrome reflects the final size and hover state.
        Invalidate()
    End Sub

    Private Sub DraroTroForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' Only the title bar is redrawn, since that is where the caption text appears.
        Invalidate(TitleBarRectangle)
    End Sub

    Private Sub Footer_Resize(sender As Object, e As EventArgs) Handles footer.Resize
        ' Locks the footer's height to FooterHeight whatever tried to resize it.
        footer.Height = FooterHeight
        Try
            ' The button panel gets the width that is left after the label and busy picture, plus
            ' 6. For example, 394 - 60 - 16 + 6 = 324. If this runs before statusLabel or picBusy
            ' exist, the exception is swallowed.
            footerButtons.Width = footer.Width - statusLabel.Width - picBusy.Width + 6
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Constructors"

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set max size
        SetMaxBounds()

        ' Make form round
        MakeFormRound()

        ' Add any initialization after the InitializeComponent() call.

        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Together with UserPaint, these styles make OnPaint draw the whole window into an
        ' off-screen buffer, which avoids flicker from separate background erasing.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        ' Applies the style bits set above to the existing window.
        Me.UpdateStyles()

        ' KeyPreview lets DraroTroForm_KeyDown see keys before the focused child control,
        ' which the footer shortcuts rely on.
        Me.KeyPreview = True
        ' No system frame is drawn, so every part of the frame comes from OnPaint.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Applies the default body colour, which also builds BodyBrush through BackColorChanged.
        Me.BackColor = FormBodyColor
        Me.Font = New Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
        Me.ForeColor = Styles.Colors.BlueStealDeep

        Me.StartPosition = FormStartPosition.CenterScreen

        ' Set default options
        Me.Movable = True
        Me.Resizable = True
        Me.HideControlsWhenResizing = True
        Me.MakeTransparentOnResize = True
        Me.FormControlBoxButtons = eFormControlBoxButtons.None
        Me.FadeInDuration = 150
        Me.FadeOutDuration = 150
        Me.FadeInOut = True

        ' The footer must come first: the next three calls add their controls into it, and
        ' AddFooterButtons also reads footer.Padding.
        AddFooter()
        AddLoadingPicture()
        AddStatusLabel()
        AddFooterButtons()
    End Sub

#End Region

#Region "Private Methods"

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub AddButtons(ParamArray Buttons As Button())
        ' create a backwards copy of the array
        Dim buttonList As New List(Of Button)
        ' For example, AddButtons(a, b, c) builds the list c, b, a.
        For Each b In Buttons
            buttonList.Insert(0, b)
        Next

        ' add the buttons using the reverse array so they will be docked correctly
        For Each b In buttonList
            ' Each button is added to the form, wired to buttonClick, and then moved into
            ' footerButtons, so its typed events fire like those of standard buttons.
            Controls.Add(b)
            AddHandler b.Click, AddressOf buttonClick
            DockToFooter(b)
        Next
    End Sub

    Private Sub MakeFormRound()
        ' Rebuilt from the current size on every ResizeForm because a Region does not follow later
        ' size changes.
        MakeFormRound(Me)
    End Sub

    Private Sub MakeFormRound(ByVal Form As Form)
        ' Make form round
        Dim g = Library.MyGraphics.GetRoundedRectangle(New Size(Form.Width, Form.Height), 1)
        ' The window is clipped to the rounded outline. The path is disposed once the Region has
        ' been built from it.
        Form.Region = New Region(g)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Builds one standard button from the enum value, using the enum name as both Text and Name.
    ''' Setting DockInFooter lets DockFooterControls move it into the footer during Load.
    ''' </summary>
    Private Sub AddButton(ByVal ButtonType As Button.eButtonType)
        Dim btn = New Button

        ' Set text to type
        btn.Text = ButtonType.ToString

        'Spell "Ok" properly
        If btn.Text = "Ok" Then btn.Text = "OK"

        ' Set the name
        btn.Name = ButtonType.ToString

        ' Add to form
        Me.Controls.Add(btn)

        ' Dock it in the footer
        btn.DockInFooter = True

        ' Set type
        btn.Type = ButtonType

        ' Add click event
        AddHandler btn.Click, AddressOf buttonClick

        ' If more than one Save button is created, the last one becomes SaveButton.
        If ButtonType = Button.eButtonType.Save Then SaveButton = btn
    End Sub

    Private Sub AddButtons()
        ' Buttons are created in their reading order, for example Yes, No, Cancel.
        ' DockFooterControls then reverses that order. Custom falls through and creates none.
        Select Case Buttons
            Case DraroTroForm.eButtons.OK
                AddButton(Button.eButtonType.Ok)
            Case DraroTroForm.eButtons.OKCancel
                AddButton(Button.eButtonType.Ok)
                AddButton(Button.eButtonType.Cancel)
            Case DraroTroForm.eButtons.SaveCancel
                AddButton(Button.eButtonType.Save)
                AddButton(Button.eButtonType.Cancel)
            Case DraroTroForm.eButtons.YesNo
                AddButton(Button.eButtonType.Yes)
                AddButton(Button.eButtonType.No)
            Case DraroTroForm.eButtons.YesNoCancel
                AddButton(Button.eButtonType.Yes)
                AddButton(Button.eButtonType.No)
                AddButton(Button.eButtonType.Cancel)
        End Select
    End Sub

    Private Sub DockToFooter(ByVal Control As Object)
        ' This is pretty ugly, but we want late binding for Height property
        If Control.Parent Is footer Then Return
        If Control Is footer Then Return
        If Control IsNot picBusy Then
            If TypeOf (Control) Is Button Then
                ' Buttons only get a top and left gap. Other controls are stretched to the button
                ' panel's height so their vertical position lines up.
                Control.Margin = New Padding(3, 3, 0, 0)
            Else
                Control.Height = footerButtons.Height
                Control.Margin = New Padding(3, 0, 0, 0)
            End If
        End If
        footerButtons.Controls.Add(Control)
        ' Refresh repaints at once rather than waiting, so the moved control appears in its new
        ' place immediately.
        Me.Refresh()
    End Sub

    Private Sub CaptureControlEvents(Optional deactivate As Boolean = False)
        ' Only the form's top-level controls are visited. Nested containers are not searched,
        ' apart from the one-child LayoutItem case below.
        For Each ctrl As Control In Me.Controls
            CaptureControlEvents(ctrl, deactivate)
        Next
    End Sub

    Private Sub CaptureControlEvents(ctrl As Control, Optional deactivate As Boolean = False)
        ' A LayoutItem that wraps exactly one control is unwrapped one level, so the hook goes on
        ' the wrapped field instead.
        If TypeOf (ctrl) Is LayoutItem Then
            Dim layout = CType(ctrl, LayoutItem)
            If layout.Controls.Count = 1 Then
                ctrl = layout.Controls.Item(0)
            End If
        End If

        ' Only TextField, ComboBox and DateTimePicker are hooked, each through its
        ' UnderlyingTextBox. Every other control type is skipped.
        If TypeOf (ctrl) Is TextField Then
            Dim field = CType(ctrl, TextField)
            If deactivate Then
                RemoveHandler field.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            Else
                AddHandler field.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            End If
        ElseIf TypeOf (ctrl) Is ComboBox Then
            Dim combo = CType(ctrl, ComboBox)
            If deactivate Then
                RemoveHandler combo.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            Else
                AddHandler combo.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            End If
        ElseIf TypeOf (ctrl) Is DateTimePicker Then
            Dim datepicker = CType(ctrl, DateTimePicker)
            If deactivate Then
                RemoveHandler datepicker.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            Else
                AddHandler datepicker.UnderlyingTextBox.KeyDown, AddressOf ControlKeyDown
            End If
        End If
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub DockFooterControls()

        ' Fetch all the controls that implement IControl and DockInFooter
        Dim ctrl_list = New List(Of Control)
        ' Candidates are gathered first rather than moved while looping, because moving a control
        ' out of Me.Controls would change the collection being iterated.
        For Each c As Control In Me.Controls
            If GetType(Library.IControl).IsAssignableFrom(c.GetType()) Then
                Dim icontrol = DirectCast(c, Library.IControl)
                If icontrol.DockInFooter Then
                    ' Inserting at the front reverses the order. For example, Ok and Cancel added
                    ' in that order are docked Cancel first, then Ok.
                    ctrl_list.Insert(0, c)
                End If
            End If
        Next

        ' Dock them
        For Each c In ctrl_list
            DockToFooter(c)
        Next
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub EnableControls(Optional ByVal bEnable As Boolean = True)
        ' Only controls that are enabled at this call are recorded, so controls that were
        ' already disabled stay disabled after re-enabling. A second disabling call adds to
        ' the list, and re-enabling empties it.
        If Not bEnable Then
            ' Each disabling call appends to the existing collection. It is replaced only after a
            ' re-enable has set it back to Nothing.
            If disabledControls Is Nothing Then disabledControls = New Collection
            For Each o As Control In Me.Controls
                ' Inside the footer, each direct child is handled separately. footerButtons is one
                ' of those children, so disabling it takes all docked buttons with it.
                If o Is footer Then
                    'special case handling for footer -- if any controls in the footer are disabled, those we disable are not displayed anyway, so there's no point
                    'in dealing with them when we re-enable the footer controls.
                    For Each ctrl As Control In footer.Controls
                        'special exemption for the status label and loading image. we don't want to disable those.
                        If ctrl Is statusLabel Or ctrl Is picBusy Then Continue For
                        If ctrl.Enabled Then
                            ctrl.Enabled = False
                            disabledControls.Add(ctrl)
                        End If
                    Next
                Else
                    ' Controls that are already disabled are not recorded, so a later re-enable
                    ' leaves them off.
                    If o.Enabled Then
                        o.Enabled = False
                        disabledControls.Add(o)
                    End If
                End If
            Next
        Else
            If Not disabledControls Is Nothing Then
                For Each o As Control In disabledControls
                    ' Errors while re-enabling a recorded control are ignored, so one failing
                    ' control does not stop the rest.
                    Try
                        o.Enabled = True
                    Catch ex As Exception

                    End Try
                Next
                ' Clearing the collection makes a second re-enable call do nothing.
                disabledControls = Nothing
            End If
        End If
    End Sub

    Private Sub AddStatusLabel()
        statusLabel = New System.Windows.Forms.Label
        ' AutoSize lets the label grow with its text. Footer_Resize then subtracts the label's
        ' width from the button panel.
        statusLabel.AutoSize = True
        statusLabel.ForeColor = Drawing.Color.FromArgb(243, 244, 245)
        statusLabel.Font = Font
        statusLabel.Text = StatusText
        Dim size As Integer = TextRenderer.MeasureText(StatusText, Font, New Size(Int32.MaxValue, Int32.MaxValue)).Height
        ' Top padding is a third of the measured height of the text at creation time, which pushes
        ' the text down inside the footer.
        statusLabel.Padding = New Padding(0, size / 3, 0, 0)
        If Not footer Is Nothing Then footer.Controls.Add(statusLabel)
    End Sub

    Private Sub AddFooterButtons()
        footerButtons = New FormFooter

        ' Set properties
        footerButtons.BackColor = Color.Transparent

        ' Make sure the controls fit!
        footerButtons.Height = FooterHeight - footer.Padding.Size.Height - BorderThickness

        ' Make the style default!
        footerButtons.BorderStyle = Windows.Forms.BorderStyle.None

        ' Set the padding to 0
        footerButtons.Padding = New Padding(0, 0, 0, 0)

        ' Takes the stored FooterFlowDirection, which is RightToLeft unless changed earlier.
        footerButtons.FlowDirection = FooterFlowDirection

        If Not footer Is Nothing Then footer.Controls.Add(footerButtons)
    End Sub

    Private Sub AddFooter()
        ' Created before the other footer parts because they are added into this panel.
        footer = New FormFooter

        ' Set properties
        footer.BackColor = Color.Transparent

        ' Make sure the controls fit!
        footer.Height = FooterHeight

        'Add to form
        Controls.Add(footer)

        ' Make the style default!
        footer.BorderStyle = Windows.Forms.BorderStyle.None

        ' Set the margin to 0
        footer.Margin = New Padding(0, 0, 0, 0)
        ' Left and top padding of 3 keep the footer's contents off the frame line, and that top
        ' value also shapes footerButtons' height.
        footer.Padding = New Padding(BorderThickness, BorderThickness, 0, 0)
    End Sub

    Private Sub AddProgressBar()
        progressBar = New System.Windows.Forms.ProgressBar
        Controls.Add(progressBar)
        ' Positioned at once so it does not appear at its default location until the next resize.
        PositionProgressBar()
    End Sub

    Private Sub PositionProgressBar()
        ' Does nothing unless AddProgressBar has created the bar.
        If progressBar Is Nothing Then Return
        progressBar.Left = 40
        ' Keeps 40 pixels of margin on each side. On a 400-wide form the bar is 320 wide, starting
        ' at x 40.
        progressBar.Width = Me.Width - 80
        ' Centres the bar vertically in the body area. BringToFront keeps it above body controls
        ' that overlap it.
        progressBar.Top = GetBodyRectangle.Top + (GetBodyRectangle.Height / 2) - (progressBar.Height / 2)
        progressBar.BringToFront()
    End Sub

    Private Sub AddLoadingPicture()
        picBusy = New System.Windows.Forms.PictureBox()
        picBusy.Size = New Size(My.Resources.loading.Width, My.Resources.loading.Height)
        picBusy.BackColor = Color.Transparent
        picBusy.Image = My.Resources.loading
        picBusy.Visible = False
        picBusy.Padding = New Padding(0, 1, 0, 0)
        If Not footer Is Nothing Then footer.Controls.Add(picBusy)
    End Sub

    Private Sub SetMaxBounds()
        ' Fetch available bounds for looking up maximum active height
        Dim bounds = Screen.GetWorkingArea(Me)
        Me.MaximizedBounds = bounds
    End Sub

    Private Sub DraroTroForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Only the rectangle under the pointer is invalidated, so its hover glyph updates without
        ' redrawing the whole form.
        If CloseButtonRectangle.Contains(e.Location) And Closable Then
            Me.Invalidate(CloseButtonRectangle)
        ElseIf MinimizeButtonRectangle.Contains(e.Location) And Me.MinimizeBox Then
            Me.Invalidate(MinimizeButtonRectangle)
        ElseIf MaximizeButtonRectangle.Contains(e.Location) And Me.MaximizeBox Then
            Me.Invalidate(MaximizeButtonRectangle)
        ElseIf TitleBarRectangle.Contains(e.Location) Then
            Me.Invalidate(TitleBarRectangle)
        End If
    End Sub

    Private Sub SetPadding()
        ' Left 3, top the title bar height, right 4, bottom 40. Docked and anchored children
        ' therefore stay inside the painted frame and above the footer.
        Me.Padding = New Padding(BorderThickness, TitleBarRectangle.Height, BorderThickness + 1, FooterHeight + 2)
    End Sub

    Private Sub PositionFooter()
        If Not footer Is Nothing Then
            ' The footer fills the width between the side borders and sits 43 pixels above the
            ' bottom. A 400 by 400 form gives x 3, top 357, width 394.
            footer.Width = Me.Width - BorderThickness - BorderThickness
            footer.Left = BorderThickness
            footer.Top = Me.Height - FooterHeight - BorderThickness - 2
        End If
    End Sub

    Private Sub ResizeForm()
        ' The region is rebuilt first. AutoFit may then change Height, which raises Resize again,
        ' so padding, progress bar and footer are placed from the final size.
        MakeFormRound()
        If AutoFit Then FitToContent()
        SetPadding()
        PositionProgressBar()
        PositionFooter()
        Me.Invalidate()
    End Sub

    Private Sub FitToContent()
        ' Find the bottom-most control
        Dim bottomCtrl As Control = Nothing
        For Each c As Control In Me.Controls
            ' The footer is skipped. Controls already moved into it are not top-level, so they are
            ' never considered either.
            If c Is footer Then Continue For
            If Not bottomCtrl Is Nothing Then
                ' The control with the greatest top edge wins, and ties keep the first one found.
                ' Its Bottom is what sets the height.
                If c.Location.Y > bottomCtrl.Location.Y Then bottomCtrl = c
            Else
                bottomCtrl = c
            End If
        Next c

        ' Adjust height
        If bottomCtrl Is Nothing Then Return
        ' The footer starts just below the control's bottom margin. Example: a control at Y 300
        ' that is 20 high with a bottom margin of 3 gives Height = 300 + 20 + 3 + 38 + 3 + 2 = 366.
        Me.Height = bottomCtrl.Bottom + bottomCtrl.Margin.Bottom + FooterHeight + BorderThickness + 2
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Overloads Sub Show()
        ' Shows the form without an owner, so nothing is recorded for release.
        MyBase.Show()
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Overloads Sub Show(owner As IWin32Window)

        ' Only a NativeWindow owner is kept, so FormClosed can release its handle.
        If TypeOf (owner) Is NativeWindow Then
            Me.NativeOwner = owner
        End If

        MyBase.Show(owner)

    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Overloads Sub ShowDialog()
        ' Runs modally with no owner. No mask is applied, and the dialog result from the base call
        ' is not returned.
        MyBase.ShowDialog()
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)>
    Public Overloads Sub ShowDialog(owner As IWin32Window)
        ' If owner is the opening DraroTroForm, mask it.
        If TypeOf (owner) Is DraroTroForm Then
            ' The mask is applied only when the owner is a DraroTroForm. For other owners,
            ' OpeningForm keeps whatever value it already had.
            Me.OpeningForm = owner
            OpeningForm.Mask()
        End If

        If TypeOf (owner) Is NativeWindow Then
            Me.NativeOwner = owner
        End If

        ' Blocks until this dialog closes, so the unmask below runs only after it is gone.
        MyBase.ShowDialog(owner)

        ' If an OpeningForm was used to mask a window, unmask it now.
        If Not OpeningForm Is Nothing Then
            ' Runs whenever OpeningForm holds a form, including one assigned before this call.
            OpeningForm.UnMask()
        End If
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub Mask()

        ' Raised before the snapshot, so handlers can change the form's appearance first, or
        ' dispose it.
        RaiseEvent BeforeMask(Me, New EventArgs)

        ' The presence of the BeforeMask handler could have disposed the form, so check before continuing
        If Me.IsDisposed Then Return

        ' The snapshot is taken while the controls are still visible. After HideControls, it
        ' stands in for them on screen.
        MaskImage = CaptureImageFromControl(Me)
        HideControls()
        IsMasked = True
        ' The alpha starts from transparent without a repaint, and the animation then steps
        ' MaskOpacity up to DefaultMaskOpacity.
        _maskOpacity = 0
        Dim a As New Animation
        a.Animate(Me, "MaskOpacity", DefaultMaskOpacity, MaskTransitionTime, True)
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Sub UnMask()
        Dim a As New Animation
        ' Fades the overlay alpha back toward 0 through the MaskOpacity setter, which repaints on
        ' each step.
        a.Animate(Me, "MaskOpacity", 0, MaskTransitionTime, True)

        ShowControls()
        ' Pumps messages so the restored controls can paint before the masked drawing is turned
        ' off.
        Windows.Forms.Application.DoEvents()
        ' Clearing this flag and invalidating switches OnPaint back to drawing the full chrome.
        IsMasked = False
        MyBase.Invalidate()

        RaiseEvent Unmasked(Me, New EventArgs)
    End Sub

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowError(ByVal Message As String) As MessageForm.MessageResult
        ' Shows a modal exclamation box titled "Error", centred on this form. It returns the
        ' result the box recorded, and the box is disposed on leaving.
        Using msgForm As New MessageBox(Message, "Error", MessageForm.eMessageBoxType.Exclamation)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowInfo(ByVal Message As String) As MessageForm.MessageResult
        ' Information box titled with the assembly's product name. Apart from the title and icon
        ' type, it works like ShowError.
        Using msgForm As New MessageBox(Message, AssemblyInfo.ProductName, MessageForm.eMessageBoxType.Information)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowInfo(ByVal Message As String, ByVal Title As String) As MessageForm.MessageResult
        ' Same as the single-argument ShowInfo, but with a title chosen by the caller.
        Using msgForm As New MessageBox(Message, Title, MessageForm.eMessageBoxType.Information)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowConfirm(ByVal Message As String) As MessageForm.MessageResult
        ' Question box with Yes and No buttons and the product name as title. The caller reads the
        ' chosen answer from the returned result.
        Using msgForm As New MessageBox(Message, AssemblyInfo.ProductName, MessageForm.eMessageBoxType.Question, MessageForm.MessageButtons.YesNo)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowConfirm(ByVal Message As String, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
        ' Lets the caller choose the button set, with the product name as title.
        Using msgForm As New MessageBox(Message, AssemblyInfo.ProductName, MessageForm.eMessageBoxType.Question, Buttons)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowConfirm(ByVal Message As String, ByVal Title As String) As MessageForm.MessageResult
        ' Yes/No question with a title chosen by the caller.
        Using msgForm As New MessageBox(Message, Title, MessageForm.eMessageBoxType.Question, MessageForm.MessageButtons.YesNo)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function ShowConfirm(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
        ' Both the title and the button set are chosen by the caller, and the question icon is
        ' kept.
        Using msgForm As New MessageBox(Message, Title, MessageForm.eMessageBoxType.Question, Buttons)
            msgForm.StartPosition = FormStartPosition.CenterParent
            msgForm.ShowIcon = False
            msgForm.ShowDialog(Me)
            Return msgForm.Result
        End Using
    End Function

    <System.Runtime.InteropServices.ComVisibleAttribute(True)>
    Public Function InputBox(ByVal Message As String, ByVal Title As String) As String
        ' Shows a modal input prompt centred on this form and disposes it on leaving.
        Using input As New InputBox(Message, Title)
            input.StartPosition = FormStartPosition.CenterParent
            input.ShowDialog(Me)
            ' Any result other than OK throws, so callers must catch the exception to detect a
            ' cancel.
            If input.Result = MessageForm.MessageResult.OK Then
                ' The entered text is returned only when the result is OK.
                Return input.Value
            Else
                Throw New Exception("User cancelled")
            End If
        End Using
    End Function

#End Region

End Class
