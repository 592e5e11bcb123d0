' Holds the shared sizes, date format and colour palette that the WindowsControls code reads when
' laying out and drawing controls and forms. Nested classes group them: Formats for text patterns,
' ControlRendering for sizes, margins, timings and the font, and Colors for the palette. Colors
' first builds named base colours, mostly from MyGraphics.GetColor, and then defines role colours
' such as borders and highlights by copying those bases. Everything is Shared; the Const members
' are fixed, but the other fields can be reassigned at run time by any caller.
Imports System.Drawing
Imports DraroTro.Library

Namespace DraroTro.WindowsControls

    ''' <summary>
    ''' Style definitions and constants used to render controls and forms
    ''' </summary>
    Public Class Styles

        Public Class Formats
            ''' <summary>
            ''' A .NET custom pattern giving the abbreviated month name, a two-digit day and a
            ''' four-digit year; the month name follows the formatting culture.
            ''' </summary>
            Public Const DefaultDateDisplayFormat As String = "MMM dd, yyyy"
        End Class

        ''' <summary>
        ''' Const values are compiled into the code that reads them, so other assemblies only see a
        ''' changed value after they are rebuilt.
        ''' </summary>
        Public Class ControlRendering
            ''' <summary>
            ''' Control Sizing related
            ''' </summary>
            Public Const DefaultControlWidth As Integer = 180
            ''' <summary>
            ''' The standard, tall and extra-tall heights are 20, 24 and 28, so each step adds 4,
            ''' the same as DefaultItemPadding.
            ''' </summary>
            Public Const DefaultControlHeight As Integer = 20
            Public Const DefaultLabelHeight As Integer = 13
            Public Const DefaultControlHeightTall As Integer = 24
            Public Const DefaultControlHeightExtraTall As Integer = 28
            Public Const DefaultHeaderHeight As Integer = 28
            Public Const DefaultToolbarItemHeight As Integer = 24
            Public Const DefaultButtonWidth As Integer = 100
            Public Const DefaultHorizontalTextPadding As Integer = 18
            ''' <summary>
            ''' Minimum 10 and maximum 500 bracket the default width of 180; keep that order if any
            ''' of the three changes.
            ''' </summary>
            Public Const DefaultControlMinimumWidth As Integer = 10
            Public Const DefaultControlMaximumWidth As Integer = 500
            Public Const DefaultItemPadding As Integer = 4
            Public Const DefaultItemPaddingSmall As Integer = 2
            ''' <summary>
            ''' Padding(10) sets all four sides to 10. Padding is a structure, so code that reads
            ''' this field gets its own copy.
            ''' </summary>
            Public Shared DefaultLayoutItemMargin As New Padding(10)
            Public Const DefaultListItemHeight As Integer = 22
            Public Const DefaultItemCornerRadius As Integer = 2
            Public Shared ZeroMargin As New Padding(0)

            Public Const DefaultImageSliceWidth As Integer = 24
            Public Const DefaultFadeInTime As Integer = 150
            ''' <summary>
            ''' Fade-out, at 300, takes twice as long as fade-in, at 150.
            ''' </summary>
            Public Const DefaultFadeOutTime As Integer = 300
            ''' <summary>
            ''' Declared as Single rather than Integer, so it holds a fraction and not a whole
            ''' count.
            ''' </summary>
            Public Const DefaultItemTopRatio As Single = 0.55

            ''' <summary>
            ''' Has no initializer, so it stays Nothing until some code assigns it.
            ''' </summary>
            Public Shared DefaultFont As Font

        End Class

        Public Class Colors
            Public Shared GreyWhite As Color = MyGraphics.GetColor("#F9F9F9")
            Public Shared GreyBlueWhite As Color = MyGraphics.GetColor("#EBF3FD")
            Public Shared GreyMedium As Color = MyGraphics.GetColor("#D0D0D0")
            Public Shared Grey As Color = MyGraphics.GetColor("#A5ACB2")
            ''' <summary>
            ''' Keeps black's RGB but sets alpha to 24 of 255, about 9% opacity.
            ''' </summary>
            Public Shared GreyShadow As Color = Color.FromArgb(24, Color.Black)

            Public Shared BlueLight As Color = MyGraphics.GetColor("#DEEFFF")
            Public Shared BlueLightMedium As Color = MyGraphics.GetColor("#C6DFFF")
            Public Shared BlueMedium As Color = MyGraphics.GetColor("#AFD2FF")
            Public Shared BlueGreyMedium As Color = MyGraphics.GetColor("#7BA2CE")
            Public Shared BluePurple As Color = MyGraphics.GetColor("#A3BAE9")
            Public Shared BlueMediumDark As Color = MyGraphics.GetColor("#3165A5")
            Public Shared BlueStealLight As Color = MyGraphics.GetColor("#5A6E85")
            Public Shared BlueStealDeep As Color = MyGraphics.GetColor("#29425A")

            Public Shared OrangeYellowLightLight As Color = MyGraphics.GetColor("#FFFFEF")
            Public Shared OrangeYellowLight As Color = MyGraphics.GetColor("#FFEBAD")
            Public Shared OrangeYellow As Color = MyGraphics.GetColor("#FFD763")
            Public Shared OrangeLight As Color = MyGraphics.GetColor("#FFD9AA")
            Public Shared OrangeMediumLight As Color = MyGraphics.GetColor("#FFBC6F")
            Public Shared Orange As Color = MyGraphics.GetColor("#EF9210")

            Public Shared BrightRed As Color = MyGraphics.GetColor("#FF0000")
            Public Shared PaleRed As Color = MyGraphics.GetColor("#DD7870")

            Public Shared DefaultBackColor As Color = Color.White

            ''' <summary>
            ''' Shared field initializers run in declaration order and Color is a structure, so each
            ''' role colour copies its base once. Reassigning GreyMedium later does not change
            ''' DefaultBorderColor.
            ''' </summary>
            Public Shared DefaultBorderColor As Color = GreyMedium
            Public Shared DefaultFocusBorderColor As Color = BlueGreyMedium
            Public Shared DefaultHighlightTopColor As Color = Color.White
            Public Shared DefaultHighlightBottomColor As Color = BlueLight
            Public Shared DefaultHighlightBorderColor As Color = BlueLightMedium
            ''' <summary>
            ''' Reads DefaultFocusBorderColor, so that field must stay declared above this one. If
            ''' it were declared below, this field would get Color.Empty.
            ''' </summary>
            Public Shared DefaultSelectedBorderColor As Color = DefaultFocusBorderColor
            Public Shared DefaultSelectedTopColor As Color = BlueLight
            Public Shared DefaultSelectedBottomColor As Color = BlueLightMedium
            Public Shared DefaultInnerBorderColor As Color = BlueLight
            Public Shared DefaultGridLineColor As Color = GreyBlueWhite

            Public Shared DefaultTitleBarTopColor As Color = BlueLightMedium
            Public Shared DefaultTitleBarLightColor As Color = BlueLight

            ''' <summary>
            ''' Hover and selected buttons each take two colours for the top and two for the bottom;
            ''' OrangeYellow is reused in three of those slots.
            ''' </summary>
            Public Shared DefaultHoverButtonTopColor1 As Color = OrangeYellowLightLight
            Public Shared DefaultHoverButtonTopColor2 As Color = OrangeYellow

            Public Shared DefaultHoverButtonBottomColor1 As Color = OrangeMediumLight
            Public Shared DefaultHoverButtonBottomColor2 As Color = OrangeYellow

            Public Shared DefaultSelectedButtonTopColor1 As Color = OrangeLight
            Public Shared DefaultSelectedButtonTopColor2 As Color = OrangeMediumLight

            Public Shared DefaultSelectedButtonBottomColor1 As Color = Orange
            Public Shared DefaultSelectedButtonBottomColor2 As Color = OrangeYellow

            Public Shared DefaultDisabledBackColor As Color = GreyBlueWhite
            Public Shared DefaultDisabledBorderColor As Color = GreyMedium
            Public Shared DefaultDisabledTextColor As Color = Grey

            Public Shared ErrorColor As Color = BrightRed
            Public Shared ErrorBorderColor As Color = PaleRed

            Public Shared TabStripBorderColor As Color = BlueStealDeep
            Public Shared TabStripTopColor As Color = BlueLight
            Public Shared TabStripBottomColor As Color = Grey

            ''' <summary>
            ''' Inner and outer edges share BlueStealDeep, while the middle edge uses the lighter
            ''' BlueStealLight.
            ''' </summary>
            Public Shared DraroTroFormInnerEdgeColor As Color = BlueStealDeep
            Public Shared DraroTroFormMiddleEdgeColor As Color = BlueStealLight
            Public Shared DraroTroFormOuterEdgeColor As Color = BlueStealDeep

        End Class
    End Class
End Namespace
