' A label-like user control that draws an optional image followed by its text, and can also act as
' a toggle button. Mouse handlers set the hover, down and pressed flags, and each change calls
' Invalidate. Paint then raises PaintBackground and draws the image, in gray when the control is
' disabled. It then draws the text, underlined according to the two underline flags. While
' AutoSize is true, AutoFit recomputes Height and Width from the image and the measured text
' whenever Text, Image or AutoSize changes and on every Layout.
#Region "Imports"
Imports DraroTro.Library
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports DraroTro
Imports DraroTro.SharedControls

#End Region

<ToolboxBitmap(GetType(System.Windows.Forms.Label)), Serializable, System.Runtime.InteropServices.ComVisible(True)> _
Public Class ImageLabel

    Inherits UserControl

    Implements IControl
    Implements IMenuItem

    ''' <summary>
    ''' GetFixedHeight uses this height only when an image is set.
    ''' </summary>
    Private Const FixedHeight As Integer = 18

#Region "Event declarations"

    ''' <summary>
    ''' Raised at the start of each paint, before the image and text are drawn, so handlers can draw
    ''' beneath them.
    ''' </summary>
    Public Event PaintBackground As EventHandler(Of PaintEventArgs)
    Public Event Validating As EventHandler(Of ValidatingEventArgs) Implements IControl.Validating
    Public Event TextChanged As EventHandler
    Protected Event IsMouseHoverChanged As EventHandler
    Public Event DisplayIndexChanged As EventHandler(Of IndexEventArgs) Implements IMenuItem.DisplayIndexChanged
    Public Event MenuItemAnchorChanged As EventHandler Implements IMenuItem.MenuItemAnchorChanged

#End Region

#Region "_______Properties_______"
    '-------------------------------------------------
    Protected Property IsMouseHover() As Boolean
        Get
            Return _IsMouseHover
        End Get
        Set(ByVal value As Boolean)
            ' An unchanged value returns early, so no repaint happens and no event is raised.
            If _IsMouseHover = value Then Return
            _IsMouseHover = value
            Invalidate()
            RaiseEvent IsMouseHoverChanged(Me, New EventArgs)
        End Set
    End Property
    Private _IsMouseHover As Boolean

    Protected Property IsMouseDown() As Boolean
        Get
            Return _IsMouseDown
        End Get
        Set(ByVal value As Boolean)
            _IsMouseDown = value
            ' In toggle mode, pressing clears hover, so underline-on-hover stops while the control
            ' is pressed.
            If value AndAlso Toggle Then IsMouseHover = False
            Invalidate()
        End Set
    End Property
    Private _IsMouseDown As Boolean


    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Pressed() As Boolean
        Get
            Return _Pressed
        End Get
        Set(ByVal value As Boolean)
            _Pressed = value
            ' Pressed changes the drawn state only in toggle mode; otherwise it is just stored.
            If Toggle Then
                IsMouseDown = Pressed
            End If
        End Set
    End Property
    Private _Pressed As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property UnderlineText() As Boolean
        Get
            Return _UnderlineText
        End Get
        Set(ByVal value As Boolean)
            _UnderlineText = value
        End Set
    End Property
    Private _UnderlineText As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property UnderlineTextOnMouseOver() As Boolean
        Get
            Return _UnderlineTextOnMouseOver
        End Get
        Set(ByVal value As Boolean)
            _UnderlineTextOnMouseOver = value
        End Set
    End Property
    Private _UnderlineTextOnMouseOver As Boolean

    <System.ComponentModel.Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), System.Runtime.InteropServices.ComVisible(True)> _
    Public Overloads Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value

            ' AutoFit runs after the base text is set, so the width is measured against the new
            ' text.
            AutoFit()

            RaiseEvent TextChanged(Me, New EventArgs)
        End Set
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal value As Integer)
            _Index = value
        End Set
    End Property
    Private _Index As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal value As Image)
            _Image = value
            AutoFit()
        End Set
    End Property
    Private _Image As Image

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property AutoSize() As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal value As Boolean)

            _AutoSize = value

            AutoFit()

        End Set
    End Property
    Private _AutoSize As Boolean

#End Region

#Region "Properties for ControlExtender"

    ''' <summary>Flag so PanelMenu does not move control to the footer. Used by the ControlExtender</summary>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DockInFooter As Boolean Implements IControl.DockInFooter

    ''' <summary>Not relevant. Here to support the interface</summary>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Locked As Boolean Implements IControl.Locked

    ''' <summary>Not relevant. Here to support the interface</summary>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Value As Object Implements IControl.Value
        Get
            Return Text
        End Get
        Set(ByVal value As Object)
            ' Nothing becomes an empty string, so Text is never set to Nothing from here.
            If value Is Nothing Then
                Text = ""
            Else
                Text = value.ToString
            End If
        End Set
    End Property

    ''' <summary>Flag to indicate whether this control behaves as toggle button.</summary>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Toggle() As Boolean
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DisplayIndex As Integer Implements IMenuItem.DisplayIndex
        Get
            Return _DisplayIndex
        End Get
        Set(ByVal value As Integer)

            ' The old index is captured for the event arguments, and the event fires even when the
            ' value is unchanged.
            Dim oldIndex As Integer = _DisplayIndex

            _DisplayIndex = value

            RaiseEvent DisplayIndexChanged(Me, New IndexEventArgs(oldIndex, value))

        End Set
    End Property
    Private _DisplayIndex As Integer

    Private _menuItemAnchor As eMenuItemAnchor
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property MenuItemAnchor As eMenuItemAnchor Implements IMenuItem.MenuItemAnchor
        Get
            Return _menuItemAnchor
        End Get
        Set(ByVal value As eMenuItemAnchor)
            _menuItemAnchor = value
            ' Raised on every set, including when the anchor is unchanged.
            RaiseEvent MenuItemAnchorChanged(Me, New System.EventArgs)
        End Set
    End Property

#End Region

#Region "Event handlers"

#Region "Constructors"
    '-------------------------------------------------
    Public Sub New()

        Init()

    End Sub

#End Region

#Region "Render"

    Private Sub ImageLabel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' AutoFit changes Height and Width, so layout is suspended while it runs.
        SuspendLayout()
        AutoFit()
        ResumeLayout()
    End Sub

#End Region

#Region "EventHandlers"

    Private Sub ImageLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter

        ' A pressed toggle ignores mouse enter, which keeps the hover cleared by the IsMouseDown
        ' setter.
        If Toggle And IsMouseDown Then Return

        IsMouseHover = True

    End Sub

    Private Sub ImageLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        If Toggle Then
            ' Each mouse down flips Pressed, and MouseUp is ignored in toggle mode, so two clicks
            ' press and then release the control.
            Pressed = Not Pressed
        Else
            IsMouseDown = True
        End If

    End Sub

    Private Sub ImageLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If Toggle Then Return

        IsMouseDown = False

    End Sub
    Private Sub ImageLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave

        IsMouseHover = False

    End Sub

    Private Sub ImageLabel_FocusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus, MyBase.LostFocus
        Invalidate()
    End Sub

    Private Sub ImageLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        RaiseEvent PaintBackground(Me, e)

        If Not Image Is Nothing Then
            If Enabled Then
                e.Graphics.DrawImage(Image, GetImageRectangle)
            Else
                ' When disabled, the image is drawn as a grayscale copy, released once drawn.
                Using grayscaleImage As Image = ImageProcessor.ConvertToGrayscale(Image)
                    e.Graphics.DrawImage(grayscaleImage, GetImageRectangle)
                End Using
            End If
        End If

        Dim mainFont As Font

        ' UnderlineText always wins; otherwise the text is underlined only while the mouse hovers
        ' and UnderlineTextOnMouseOver is set.
        If UnderlineText Then
            mainFont = New Font(Font.FontFamily, Font.Size, FontStyle.Underline)
        ElseIf UnderlineTextOnMouseOver And IsMouseHover Then
            mainFont = New Font(Font.FontFamily, Font.Size, FontStyle.Underline)
        Else
            mainFont = Font
        End If
        Dim textColor As Color

        If Enabled Then
            textColor = ForeColor
        Else
            textColor = Styles.Colors.DefaultDisabledTextColor
        End If

        ' NoPrefix draws an ampersand literally, and VerticalCenter centers the text in the
        ' full-height text rectangle.
        TextRenderer.DrawText(e.Graphics, Text, mainFont, GetTextRectangle, textColor, TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
        ' Only a font created above is disposed, never the control's own Font.
        If mainFont IsNot Font Then mainFont.Dispose()

    End Sub

#End Region

    Private Sub Init()

        DoubleBuffered = True  'Mandatory at startup

        BackColor = Color.Transparent

        ' The AutoSize setter already calls AutoFit, but the call below runs again after the
        ' padding is zeroed.
        AutoSize = True
        Padding = New Padding(0)
        Margin = New Padding(0)
        AutoFit()

    End Sub
#End Region

    Private Sub AutoFit()

        ' When AutoSize is off, the size is left to the caller.
        If Not AutoSize Then Return

        Height = GetFixedHeight()
        ' For example, a 16-pixel-wide image with zero left padding and text measuring 40 pixels
        ' gives a width of 56.
        Width = GetTotalWidth()

    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Shadows Sub Focus() Implements IControl.Focus
        MyBase.Focus()
    End Sub


#Region "RectangleSizes"
    '-------------------------------------------------

    Private Function GetImageRectangle() As Rectangle

        If Image Is Nothing Then
            ' Without an image, a zero-size rectangle at the left padding makes the text start
            ' right there.
            Return New Rectangle(Padding.Left, 0, 0, 0)
        End If

        ' The image is centered vertically, so a 16-pixel image in an 18-pixel control gets a top
        ' of (18 - 16) / 2 = 1.
        Return Rectangle.Round(New RectangleF(Padding.Left, (Height - Image.Height) / 2, Image.Width, Image.Height))

    End Function

    Private Function GetTextRectangle() As Rectangle

        ' Measured with the control's Font, not the underlined font that Paint may use.
        Dim size As Size = TextRenderer.MeasureText(Text, Font)

        ' The text starts at the image's right edge and spans the full control height.
        Return New Rectangle(GetImageRectangle.Right, 0, size.Width, Height)

    End Function

    Private Function GetTotalWidth() As Integer

        ' Padding.Right is added only when there is no text, so an empty label is as wide as its
        ' image plus its right padding.
        If System.String.IsNullOrEmpty(Text) Then
            Return GetTextRectangle.Right + Padding.Right
        Else
            Return GetTextRectangle.Right
        End If

    End Function


#End Region

#Region "_______Image_______"
    '-------------------------------------------------

    Private Function GetImageWidth() As Integer

        If Image Is Nothing Then Return 0 Else Return Image.Width

    End Function

#End Region

    ''' <summary>
    ''' Overridable so derived controls can choose another height; it returns FixedHeight when an
    ''' image is set and the style default otherwise.
    ''' </summary>
    Protected Overridable Function GetFixedHeight() As Integer

        If Image Is Nothing Then Return Styles.ControlRendering.DefaultLabelHeight
        Return FixedHeight

    End Function

End Class
