' Stand-in for MSHTML's IHTMLStyle, the inline style of an element: each property of the interface
' reads and writes the CSS property of its name (backgroundColor is background-color) in the
' element's style attribute, parsed and written by AngleSharp.Css. The four textDecoration flags
' read and write one keyword of text-decoration, the four pos values the number of top, left,
' width and height in pixels; a bare number given to a length is taken as pixels.
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Text.RegularExpressions
Imports AngleSharp.Css.Dom
Imports AngleSharp.Dom

Friend Class Style
    Inherits RealProxy

    Private ReadOnly element As IElement

    Friend Sub New(ByVal element As IElement)
        MyBase.New(GetType(mshtml.IHTMLStyle))
        Me.element = element
    End Sub

    Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
        Dim methodCall As IMethodCallMessage = CType(msg, IMethodCallMessage)
        Dim name As String = methodCall.MethodName.Substring(4)
        Dim result As Object = Nothing
        If methodCall.MethodName.StartsWith("set_") Then
            Write(name, methodCall.Args(0))
        Else
            result = Read(name)
        End If
        Return New ReturnMessage(result, Nothing, 0, methodCall.LogicalCallContext, methodCall)
    End Function

    Private Function Read(ByVal name As String) As Object
        Dim style As ICssStyleDeclaration = element.GetStyle()
        If name = "cssText" Then Return style.CssText
        If name.StartsWith("textDecoration") AndAlso name <> "textDecoration" Then Return Decorations(style).Contains(CssName(name.Substring(14)))
        If name.StartsWith("pos") Then Return CSng(Val(style.GetPropertyValue(CssName(name.Substring(3)))))
        Return style.GetPropertyValue(CssName(name))
    End Function

    Private Sub Write(ByVal name As String, ByVal value As Object)
        Dim style As ICssStyleDeclaration = element.GetStyle()
        If name = "cssText" Then
            style.CssText = CStr(value)
        ElseIf name.StartsWith("textDecoration") AndAlso name <> "textDecoration" Then
            Dim keyword As String = CssName(name.Substring(14))
            Dim keywords As List(Of String) = Decorations(style).Where(Function(k) k <> keyword AndAlso k <> "none").ToList()
            If CBool(value) Then keywords.Add(keyword)
            SetProperty(style, "text-decoration", String.Join(" ", keywords))
        ElseIf name.StartsWith("pos") Then
            SetProperty(style, CssName(name.Substring(3)), CSng(value) & "px")
        Else
            Dim text As String = CStr(value)
            If IsNumeric(text) AndAlso Not {"zIndex", "fontWeight", "lineHeight"}.Contains(name) Then text &= "px"
            SetProperty(style, CssName(name), text)
        End If
        element.SetAttribute("style", style.CssText)
    End Sub

    Private Shared Sub SetProperty(ByVal style As ICssStyleDeclaration, ByVal name As String, ByVal value As String)
        If value = "" Then
            style.RemoveProperty(name)
        Else
            style.SetProperty(name, value)
        End If
    End Sub

    Private Shared Function Decorations(ByVal style As ICssStyleDeclaration) As String()
        Return style.GetPropertyValue("text-decoration").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' backgroundColor gives background-color, LineThrough line-through.
    ''' </summary>
    Private Shared Function CssName(ByVal name As String) As String
        Return Regex.Replace(name, "(?<!^)([A-Z])", "-$1").ToLower()
    End Function

End Class
