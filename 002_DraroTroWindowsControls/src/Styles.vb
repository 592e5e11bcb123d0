' Gathers shared appearance defaults into three nested classes. ControlRendering holds sizes,
' paddings, timings and a font, Colors holds a named palette plus role colors built from it, and
' Formats holds a date display format. Constants are fixed at compile time, but the Shared fields
' are plain mutable fields, so assigning one changes it for every later reader. Colors fields are
' initialized in declaration order during type initialization. Each role color copies a Color
' value, so changing a palette entry afterwards does not update the roles derived from it.
Imports System.Drawing
Imports DraroTro.Library
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Styles

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class ControlRendering

        'Define the standard control widths
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlWidth As Integer = 180
        ''' <summary>
        ''' Labels are 7 shorter than the 20 default control height.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlHeight As Integer = 20
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultLabelHeight As Integer = 13

        'Define larger control heights
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlHeightTall As Integer = 24
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlHeightExtraTall As Integer = 28

        ''' <summary>
        ''' This equals DefaultControlHeightExtraTall but is a separate constant, so either can
        ''' change without moving the other.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultHeaderHeight As Integer = 28

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultToolbarItemHeight As Integer = 24

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultButtonWidth As Integer = 100

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultHorizontalTextPadding As Integer = 18

        ''' <summary>
        ''' The default width of 180 lies inside this 10 to 500 range.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlMinimumWidth As Integer = 10
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultControlMaximumWidth As Integer = 500

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultItemPadding As Integer = 4
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultItemPaddingSmall As Integer = 2
        ''' <summary>
        ''' Padding is a structure and cannot be Const, so this is a Shared field. It has no
        ''' initializer, so it stays zero on every side, like ZeroMargin, until something assigns
        ''' it.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultLayoutItemMargin As Padding

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultListItemHeight As Integer = 22

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultItemCornerRadius As Integer = 2

        ''' <summary>
        ''' The zero value comes only from the structure's default, and the field is writable, so an
        ''' assignment anywhere changes it for every caller.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared ZeroMargin As Padding

        'The width for the left/right zones in the image
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultImageSliceWidth As Integer = 24

        'The standard time to animate the fade-in
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultFadeInTime As Integer = 150

        'The standard time to animate the fade-out
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultFadeOutTime As Integer = 300

        'The default ratio between a text item's total height and the height that the top of the text takes up
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultItemTopRatio As Single = 0.55

        ''' <summary>
        ''' With no initializer this stays Nothing until assigned, so readers get Nothing before
        ''' then.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultFont As Font

    End Class

    ''' <summary>
    ''' Palette entries come first because the role colors further down read them during
    ''' initialization. A role placed above the entry it copies would read an empty Color.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class Colors
        'Define the standard Office colors
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared GreyWhite As Color = MyGraphics.GetColor("#F9F9F9")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared GreyBlueWhite As Color = MyGraphics.GetColor("#EBF3FD")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared GreyMedium As Color = MyGraphics.GetColor("#D0D0D0")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared Grey As Color = MyGraphics.GetColor("#A5ACB2")

        ''' <summary>
        ''' An alpha of 24 out of 255 over black gives about 9% opacity, a faint translucent shadow.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared GreyShadow As Color = Color.FromArgb(24, Color.Black)

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueLight As Color = MyGraphics.GetColor("#DEEFFF")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueLightMedium As Color = MyGraphics.GetColor("#C6DFFF")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueMedium As Color = MyGraphics.GetColor("#AFD2FF")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueGreyMedium As Color = MyGraphics.GetColor("#7BA2CE")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BluePurple As Color = MyGraphics.GetColor("#A3BAE9")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueMediumDark As Color = MyGraphics.GetColor("#3165A5")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueStealLight As Color = MyGraphics.GetColor("#5A6E85")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BlueStealDeep As Color = MyGraphics.GetColor("#29425A")

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared OrangeYellowLightLight As Color = MyGraphics.GetColor("#FFFFEF")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared OrangeYellowLight As Color = MyGraphics.GetColor("#FFEBAD")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared OrangeYellow As Color = MyGraphics.GetColor("#FFD763")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared OrangeLight As Color = MyGraphics.GetColor("#FFD9AA")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared OrangeMediumLight As Color = MyGraphics.GetColor("#FFBC6F")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared Orange As Color = MyGraphics.GetColor("#EF9210")

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared BrightRed As Color = MyGraphics.GetColor("#FF0000")
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared PaleRed As Color = MyGraphics.GetColor("#DD7870")

        'Now define the standard default colors for all controls
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultBackColor As Color = Color.White
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultBorderColor As Color = GreyMedium
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultFocusBorderColor As Color = BlueGreyMedium

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHighlightTopColor As Color = Color.White
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHighlightBottomColor As Color = BlueLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHighlightBorderColor As Color = BlueLightMedium

        ''' <summary>
        ''' This copies DefaultFocusBorderColor, which itself copied BlueGreyMedium. Both chains
        ''' resolve at initialization, so later changes to either source do not reach this field.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedBorderColor As Color = DefaultFocusBorderColor
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedTopColor As Color = BlueLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedBottomColor As Color = BlueLightMedium

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultInnerBorderColor As Color = BlueLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultGridLineColor As Color = GreyBlueWhite

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultTitleBarTopColor As Color = BlueLightMedium
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultTitleBarLightColor As Color = BlueLight

        ''' <summary>
        ''' Button colors come in pairs for the top and bottom. OrangeYellow is the second color in
        ''' three of the four pairs, and OrangeMediumLight is shared by the hover bottom and the
        ''' selected top.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHoverButtonTopColor1 As Color = OrangeYellowLightLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHoverButtonTopColor2 As Color = OrangeYellow

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHoverButtonBottomColor1 As Color = OrangeMediumLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultHoverButtonBottomColor2 As Color = OrangeYellow

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedButtonTopColor1 As Color = OrangeLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedButtonTopColor2 As Color = OrangeMediumLight

        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedButtonBottomColor1 As Color = Orange
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultSelectedButtonBottomColor2 As Color = OrangeYellow

        ''' <summary>
        ''' Disabled states reuse the grey palette: GreyBlueWhite fill, the same GreyMedium border
        ''' as DefaultBorderColor, and Grey text.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultDisabledBackColor As Color = GreyBlueWhite
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultDisabledBorderColor As Color = GreyMedium
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DefaultDisabledTextColor As Color = Grey

        ''' <summary>
        ''' Errors use two reds: the saturated BrightRed for ErrorColor and the softer PaleRed for
        ''' borders.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared ErrorColor As Color = BrightRed
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared ErrorBorderColor As Color = PaleRed

        ''' <summary>
        ''' The tab strip runs from BlueLight at the top to Grey at the bottom, inside a
        ''' BlueStealDeep border.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared TabStripBorderColor As Color = BlueStealDeep
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared TabStripTopColor As Color = BlueLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared TabStripBottomColor As Color = Grey

        ''' <summary>
        ''' The three form edges nest with the same deep blue on the inner and outer edges and the
        ''' lighter BlueStealLight between them.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DraroTroFormInnerEdgeColor As Color = BlueStealDeep
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DraroTroFormMiddleEdgeColor As Color = BlueStealLight
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Shared DraroTroFormOuterEdgeColor As Color = BlueStealDeep

    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class Formats

        ''' <summary>
        ''' This is a .NET custom date format: an abbreviated month name from the current culture, a
        ''' two-digit day with a leading zero, a comma, and a four-digit year.
        ''' </summary>
        <System.Runtime.InteropServices.ComVisible(True)> _
        Public Const DefaultDateDisplayFormat As String = "MMM dd, yyyy"

    End Class

End Class
