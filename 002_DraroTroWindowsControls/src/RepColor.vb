''' <summary>
''' Pairs a Rep string with a top, bottom and border colour, given directly or derived from one base
''' colour by ProcessColor. The top and bottom getters apply the shared Opacity as alpha on every
''' read, so changing Opacity after construction changes both. BorderColor keeps whatever alpha it
''' was stored with.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class RepColor

#Region "Shade constants"

    ''' <summary>
    ''' Added to each channel for the top colour, while borderShadeDifference is subtracted for the
    ''' border.
    ''' </summary>
    Const shadeDifference As Integer = 50
    Const borderShadeDifference As Integer = 80

#End Region

#Region "Constructor"

    Public Sub New(ByVal rep As String, ByVal baseColor As Color)

        ' Opacity is applied when TopColor and BottomColor are read, but never to BorderColor.
        Me.Opacity = 200

        Me.Rep = rep
        Me.BottomColor = baseColor
        ' Top is 50 lighter per channel and the border 80 darker, clamped to 0-255: (100,150,230)
        ' gives top (150,200,255) and border (20,70,150).
        Me.TopColor = ProcessColor(baseColor, shadeDifference)
        Me.BorderColor = ProcessColor(baseColor, -borderShadeDifference)

    End Sub

    ''' <summary>
    ''' Colours are stored as given, but the alpha of top and bottom is still replaced by Opacity on
    ''' read; the border's alpha is kept.
    ''' </summary>
    Public Sub New(ByVal rep As String, ByVal topColor As Color, ByVal bottomColor As Color, ByVal borderColor As Color)

        Me.Opacity = 200

        Me.Rep = rep
        Me.BottomColor = bottomColor
        Me.TopColor = topColor
        Me.BorderColor = borderColor

    End Sub

#End Region

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Opacity As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Rep As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property TopColor() As Color
        Get
            ' Replaces the stored alpha with Opacity, which must be 0-255 or Color.FromArgb
            ' throws.
            Return Color.FromArgb(Me.Opacity, _TopColor)
        End Get
        Set(ByVal Value As Color)
            _TopColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the assigned alpha, which only the getter overrides.
    ''' </summary>
    Private _TopColor As Color

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BottomColor() As Color
        Get
            Return Color.FromArgb(Me.Opacity, _BottomColor)
        End Get
        Set(ByVal Value As Color)
            _BottomColor = Value
        End Set
    End Property
    Private _BottomColor As Color

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BorderColor() As Color
        Get
            ' From the base-colour constructor this alpha is 255, because ProcessColor builds it
            ' opaque.
            Return _BorderColor
        End Get
        Set(ByVal Value As Color)
            _BorderColor = Value
        End Set
    End Property
    Private _BorderColor As Color

''' <summary>
''' Shifts all three channels by the same signed amount and clamps each one separately, so a channel
''' can saturate while the others keep shifting: R=30 with amount -80 becomes 0.
''' </summary>
Private Function ProcessColor(ByVal sourceColor As Color, ByVal amount As Integer) As Color
    Dim r, g, b As Integer
    ' Byte plus Integer widens to Integer, so the sum cannot overflow before the clamping below.
    r = sourceColor.R + amount
    g = sourceColor.G + amount
    b = sourceColor.B + amount

    If r < 0 Then
        r = 0
    End If
    If r > 255 Then
        r = 255
    End If
    If g < 0 Then
        g = 0
    End If
    If g > 255 Then
        g = 255
    End If
    If b < 0 Then
        b = 0
    End If
    If b > 255 Then
        b = 255
    End If

    ' The result is always fully opaque; the source alpha is discarded.
    Return Color.FromArgb(255, r, g, b)
End Function

End Class
