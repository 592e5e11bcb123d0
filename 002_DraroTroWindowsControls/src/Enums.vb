''' <summary>
''' Where a LayoutItem puts its caption: beside or above the editor.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Enum eLabelPosition
    <System.Runtime.InteropServices.ComVisible(True)> Left
    <System.Runtime.InteropServices.ComVisible(True)> Top
End Enum

''' <summary>
''' Whether a LayoutItem's caption is as wide as its text or as LabelWidth.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Enum eLabelSizeMode
    <System.Runtime.InteropServices.ComVisible(True)> Auto
    <System.Runtime.InteropServices.ComVisible(True)> Manual
End Enum

''' <summary>
''' Normal shows a control at work; Design lets it be laid out.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Enum eMode
    <System.Runtime.InteropServices.ComVisible(True)> Normal
    <System.Runtime.InteropServices.ComVisible(True)> Design
End Enum
