''' <summary>
''' Draws one image-plus-text radio item on a caller's paint surface, rather than being a control
''' itself. The Checked and Hover flags choose one of four shared images. Its size is worked out
''' from the image width plus the measured text width, on a fixed 20-pixel row. Changing Checked
''' through the property raises CheckedChanged, but the constructor sets the backing field directly,
''' so building an item never raises the event. The caller's paint code is expected to call Paint,
''' and the caller uses GetRectangle or Size for hit-testing and layout.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CalendarRadio

    ''' <summary>
    ''' The images are loaded once per type and shared by every item, so replacing one changes the
    ''' look of all radios.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared RadioButtonUncheckedImage As Image = My.Resources.radio_unchecked

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared RadioButtonUncheckedHoverImage As Image = My.Resources.radio_unchecked_on

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared RadioButtonCheckedImage As Image = My.Resources.radio_checked

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shared RadioButtonCheckedHoverImage As Image = My.Resources.radio_checked_on

    Public Event CheckedChanged As EventHandler

    Public Sub New(ByVal Text As String, ByVal Action As Integer, ByVal Checked As Boolean, ByVal Font As Font, ByVal Location As Point)

        Me.Action = Action
        Me.Text = Text
        Me._Checked = Checked
        Me.Font = Font
        Me.Location = Location

    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Const DefaultHeight As Integer = 20

    ' Number of pixels between items
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Const ItemPadding As Integer = 1

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Font As Font

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property [Group] As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Action As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Text As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Checked As Boolean
        Get
            Return Me._Checked
        End Get
        Set(ByVal value As Boolean)
            ' Setting the same value returns early, so handlers run only on a real change.
            If _Checked = value Then Exit Property
            _Checked = value
            RaiseEvent CheckedChanged(Me, New EventArgs())
        End Set
    End Property
    Private _Checked As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Hover As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Location As Point

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Size() As Size
        Get
            Return New Size(GetTotalWidth(), DefaultHeight)
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Image() As Image
        Get
            ' Checked selects the image pair, and Hover then selects the highlighted variant
            ' within it.
            If Checked Then
                If Hover Then
                    Return RadioButtonCheckedHoverImage
                Else
                    Return RadioButtonCheckedImage
                End If
            Else
                If Hover Then
                    Return RadioButtonUncheckedHoverImage
                Else
                    Return RadioButtonUncheckedImage
                End If
            End If
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The image is drawn first, and the text is placed one pixel to the right of it. NoPrefix
        ' shows "&" literally, and EndEllipsis trims text that does not fit.
        e.Graphics.DrawImage(Image, GetImageRectangle())
        TextRenderer.DrawText(e.Graphics, Text, Font, GetTextRectangle(), Color.Black, TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)

    End Sub

    Private Function GetTextSize() As Size

        Dim measuredSize As Size
        ' The size passed in is effectively unlimited, so the text is measured on one line at full
        ' width. The extra 3 pixels leave room so the drawn text is not clipped by EndEllipsis.
        measuredSize = TextRenderer.MeasureText(Me.Text, Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix)
        measuredSize.Width += 3
        Return measuredSize

    End Function

    Private Function GetImageRectangle() As Rectangle

        ' Centers the image vertically in the DefaultHeight row. With a 13-pixel image, (20 - 13)
        ' / 2 = 3.5, and CInt rounds half to even, so the offset is 4.
        Return New Rectangle(Me.Location.X, CInt(Me.Location.Y + (DefaultHeight - Me.Image.Height) / 2), Image.Width, Image.Height)

    End Function

    Private Function GetTextRectangle() As Rectangle

        Dim textSize As Size = GetTextSize()
        ' The text is centered vertically with a 0.5-pixel upward bias before rounding. A 15-pixel
        ' text height gives (20 - 15) / 2 - 0.5 = 2. A 14-pixel height gives 2.5, which CInt
        ' rounds to 2.
        Return New Rectangle((GetImageRectangle().Right) + 1, CInt(Me.Location.Y + (DefaultHeight - textSize.Height) / 2 - 0.5), textSize.Width, textSize.Height)

    End Function

    Private Function GetTotalWidth() As Integer

        Dim textRange As Rectangle = Me.GetTextRectangle()
        ' Spans from the image's left edge to the text's right edge, so the total width includes
        ' the 1-pixel gap and the 3-pixel measurement slack.
        Return textRange.Right - Me.GetImageRectangle().Left

    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetRectangle() As Rectangle

        ' The height is always DefaultHeight, whatever the text height, so item rows stay uniform.
        Return New Rectangle(Me.Location.X, Me.Location.Y, GetTotalWidth(), DefaultHeight)

    End Function

End Class
