' Stand-in for the MSHTML document that the DHTML Edit control serves as its DOM: the mshtml
' interfaces of stubs/mshtml over an AngleSharp document, which parses and writes the HTML and CSS.
' The selection is an AngleSharp range set by the control's own calls (select all, pasteHTML,
' moveToPoint, the commands); "Control" is a selection that holds exactly one image, table, rule,
' form field or absolutely positioned element. Editing.vb holds the commands.
Imports AngleSharp
Imports AngleSharp.Css.Dom
Imports AngleSharp.Dom
Imports AngleSharp.Html.Parser
Imports mshtml

Partial Public Class Document
    Implements IHTMLDocument2, IHTMLDocument3

    Private Shared ReadOnly context As IBrowsingContext = BrowsingContext.[New](Configuration.Default.WithCss())

    Private ReadOnly surface As Control
    Friend ReadOnly Dom As AngleSharp.Html.Dom.IHtmlDocument
    Friend ReadOnly Range As IRange

    Friend Sub New(ByVal surface As Control, ByVal html As String)
        Me.surface = surface
        Dom = context.GetService(Of IHtmlParser)().ParseDocument(html)
        Range = Dom.CreateRange()
        Caret(Dom.Body, 0)
    End Sub

    Friend ReadOnly Property Html As String
        Get
            Return Dom.ToHtml()
        End Get
    End Property

    Friend Sub Caret(ByVal node As INode, ByVal offset As Integer)
        SetRange(node, offset, node, offset)
    End Sub

    ''' <summary>
    ''' AngleSharp moves a range on each change of the tree and can fail doing so; the selection
    ''' waits at the start of the document while a command changes the tree, then is set anew.
    ''' </summary>
    Friend Sub Park()
        Range.StartWith(Dom, 0)
        Range.Collapse(True)
    End Sub

    Friend Sub SetRange(ByVal head As INode, ByVal start As Integer, ByVal tail As INode, ByVal [end] As Integer)
        Park()
        Range.EndWith(tail, [end])
        Range.StartWith(head, start)
    End Sub

    Friend Sub SelectAll()
        Range.SelectContent(Dom.Body)
    End Sub

    ''' <summary>
    ''' The element a control selection holds, or Nothing for a text selection.
    ''' </summary>
    Friend Function ControlElement() As IElement
        If Range.IsCollapsed OrElse Range.Head IsNot Range.Tail Then Return Nothing
        Dim held As INode() = Range.Head.ChildNodes.Skip(Range.Start).Take(Range.End - Range.Start).Where(Function(n) Not (TypeOf n Is IText AndAlso n.TextContent.Trim() = "")).ToArray()
        If held.Length <> 1 OrElse Not TypeOf held(0) Is IElement Then Return Nothing
        Dim element As IElement = CType(held(0), IElement)
        If {"img", "table", "hr", "input", "button", "select", "textarea", "object", "embed", "iframe"}.Contains(element.LocalName) OrElse IsAbsolute(element) Then Return element
        Return Nothing
    End Function

    Friend Shared Function IsAbsolute(ByVal element As IElement) As Boolean
        Return element.GetStyle().GetPropertyValue("position") = "absolute"
    End Function

    Friend Function Wrap(ByVal node As IElement) As Element
        If node Is Nothing Then Return Nothing
        Select Case node.LocalName
            Case "table" : Return New TableElement(Me, node)
            Case "tr" : Return New TableRowElement(Me, node)
            Case "a" : Return New AnchorElement(Me, node)
            Case "img" : Return New ImgElement(Me, node)
            Case "span" : Return New SpanElement(Me, node)
        End Select
        Return New Element(Me, node)
    End Function

    Public ReadOnly Property body As IHTMLElement Implements IHTMLDocument2.body
        Get
            Return Wrap(Dom.Body)
        End Get
    End Property

    Public ReadOnly Property documentElement As IHTMLElement Implements IHTMLDocument3.documentElement
        Get
            Return Wrap(Dom.DocumentElement)
        End Get
    End Property

    Public ReadOnly Property selection As IHTMLSelectionObject Implements IHTMLDocument2.selection
        Get
            Return New Selection(Me)
        End Get
    End Property

    Public ReadOnly Property styleSheets As IHTMLStyleSheetsCollection Implements IHTMLDocument2.styleSheets
        Get
            Return New StyleSheets(Dom)
        End Get
    End Property

    Public Function createElement(ByVal eTag As String) As IHTMLElement Implements IHTMLDocument2.createElement
        Return Wrap(Dom.CreateElement(eTag))
    End Function

    ''' <summary>
    ''' Adds a style element to the head, at index among the sheets, or last for -1.
    ''' </summary>
    Public Function createStyleSheet(ByVal href As String, ByVal index As Integer) As IHTMLStyleSheet Implements IHTMLDocument2.createStyleSheet
        Dim style As IElement = Dom.CreateElement("style")
        Dim sheets As IHtmlCollection(Of IElement) = Dom.QuerySelectorAll("style")
        ' MSHTML adds a link element that loads href when one is given. This stub ignores href and
        ' always adds an empty style element, and index counts only style elements, not linked
        ' sheets.
        If index >= 0 AndAlso index < sheets.Length Then
            sheets(index).Parent.InsertBefore(style, sheets(index))
        Else
            Dom.Head.AppendChild(style)
        End If
        Return New StyleSheet(style)
    End Function

    ''' <summary>
    ''' Nothing is laid out, so the body is the element at every point of the surface.
    ''' </summary>
    Public Function elementFromPoint(ByVal x As Integer, ByVal y As Integer) As IHTMLElement Implements IHTMLDocument2.elementFromPoint
        ' MSHTML returns the innermost element laid out at the point. Here x and y only decide
        ' between body and Nothing.
        If surface.ClientRectangle.Contains(x, y) Then Return body
        Return Nothing
    End Function

End Class

Public Class Selection
    Implements IHTMLSelectionObject

    Private ReadOnly document As Document

    Friend Sub New(ByVal document As Document)
        Me.document = document
    End Sub

    Public ReadOnly Property type As String Implements IHTMLSelectionObject.type
        Get
            If document.ControlElement() IsNot Nothing Then Return "Control"
            Return If(document.Range.IsCollapsed, "None", "Text")
        End Get
    End Property

    Public Function createRange() As Object Implements IHTMLSelectionObject.createRange
        Dim element As IElement = document.ControlElement()
        If element IsNot Nothing Then Return New ControlRange(document.Wrap(element))
        Return New TxtRange(document)
    End Function

End Class

''' <summary>
''' The text range of the selection; what it does is done to the selection.
''' </summary>
Public Class TxtRange
    Implements IHTMLTxtRange, IHTMLTextRangeMetrics

    Private ReadOnly document As Document

    Friend Sub New(ByVal document As Document)
        Me.document = document
    End Sub

    Public ReadOnly Property text As String Implements IHTMLTxtRange.text
        Get
            Return String.Concat(document.SelectedTexts(False).Select(Function(t) document.SelectedPart(t)))
        End Get
    End Property

    Public Sub pasteHTML(ByVal html As String) Implements IHTMLTxtRange.pasteHTML
        document.Paste(html)
    End Sub

    ''' <summary>
    ''' The caret goes to the start of the element at the point.
    ''' </summary>
    Public Sub moveToPoint(ByVal x As Integer, ByVal y As Integer) Implements IHTMLTxtRange.moveToPoint
        Dim element As Element = CType(document.elementFromPoint(x, y), Element)
        If element Is Nothing Then Throw New ArgumentException("The point is outside the document.")
        document.Caret(element.Node, 0)
    End Sub

    Public ReadOnly Property boundingLeft As Integer Implements IHTMLTextRangeMetrics.boundingLeft
        Get
            ' This is always 0 in this stub, while MSHTML gives the left edge of the range's
            ' bounding rectangle.
            Return 0
        End Get
    End Property

    Public ReadOnly Property boundingTop As Integer Implements IHTMLTextRangeMetrics.boundingTop
        Get
            ' This is always 0 here, unlike MSHTML, which gives the top edge of the range's
            ' bounding rectangle.
            Return 0
        End Get
    End Property

End Class

Public Class ControlRange
    Implements IHTMLControlRange

    Private ReadOnly element As IHTMLElement

    Friend Sub New(ByVal element As IHTMLElement)
        Me.element = element
    End Sub

    Public Function commonParentElement() As IHTMLElement Implements IHTMLControlRange.commonParentElement
        Return element
    End Function

End Class

Public Class StyleSheets
    Implements IHTMLStyleSheetsCollection

    Private ReadOnly sheets As IHtmlCollection(Of IElement)

    Friend Sub New(ByVal dom As AngleSharp.Html.Dom.IHtmlDocument)
        ' Only style elements are listed, while the MSHTML collection also holds sheets loaded
        ' through link elements.
        sheets = dom.QuerySelectorAll("style")
    End Sub

    Public ReadOnly Property length As Integer Implements IHTMLStyleSheetsCollection.length
        Get
            Return sheets.Length
        End Get
    End Property

    Public Function item(ByVal index As Integer) As IHTMLStyleSheet Implements IHTMLStyleSheetsCollection.item
        Return New StyleSheet(sheets(index))
    End Function

End Class

Public Class StyleSheet
    Implements IHTMLStyleSheet

    Private ReadOnly style As IElement

    Friend Sub New(ByVal style As IElement)
        Me.style = style
    End Sub

    Public Property cssText As String Implements IHTMLStyleSheet.cssText
        Get
            Return style.TextContent
        End Get
        Set(ByVal value As String)
            style.TextContent = value
        End Set
    End Property

End Class

Public Class Element
    Implements IHTMLElement

    Protected ReadOnly Document As Document
    Friend ReadOnly Node As IElement

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        Me.Document = document
        Me.Node = node
    End Sub

    Public ReadOnly Property tagName As String Implements IHTMLElement.tagName
        Get
            Return Node.TagName
        End Get
    End Property

    Public ReadOnly Property style As IHTMLStyle Implements IHTMLElement.style
        Get
            Return CType(New Style(Node).GetTransparentProxy(), IHTMLStyle)
        End Get
    End Property

    Public Property innerHTML As String Implements IHTMLElement.innerHTML
        Get
            Return Node.InnerHtml
        End Get
        Set(ByVal value As String)
            Node.InnerHtml = value
        End Set
    End Property

    Public Property innerText As String Implements IHTMLElement.innerText
        Get
            Return Node.GetInnerText()
        End Get
        Set(ByVal value As String)
            Node.SetInnerText(value)
        End Set
    End Property

    Public ReadOnly Property outerHTML As String Implements IHTMLElement.outerHTML
        Get
            Return Node.OuterHtml
        End Get
    End Property

    Protected Property Attribute(ByVal name As String) As String
        Get
            Return If(Node.GetAttribute(name), "")
        End Get
        Set(ByVal value As String)
            Node.SetAttribute(name, value)
        End Set
    End Property

End Class

Public Class SpanElement
    Inherits Element
    Implements HTMLSpanElement

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        MyBase.New(document, node)
    End Sub

End Class

Public Class AnchorElement
    Inherits Element
    Implements IHTMLAnchorElement

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        MyBase.New(document, node)
    End Sub

    Public Property href As String Implements IHTMLAnchorElement.href
        Get
            ' This returns the raw attribute, or an empty string when it is missing, whereas
            ' MSHTML returns href resolved to an absolute URL.
            Return Attribute("href")
        End Get
        Set(ByVal value As String)
            Attribute("href") = value
        End Set
    End Property

End Class

Public Class ImgElement
    Inherits Element
    Implements IHTMLImgElement

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        MyBase.New(document, node)
    End Sub

    Public Property src As String Implements IHTMLImgElement.src
        Get
            ' As with href, this returns the raw attribute text rather than the resolved URL that
            ' MSHTML gives.
            Return Attribute("src")
        End Get
        Set(ByVal value As String)
            Attribute("src") = value
        End Set
    End Property

    Public Property alt As String Implements IHTMLImgElement.alt
        Get
            Return Attribute("alt")
        End Get
        Set(ByVal value As String)
            Attribute("alt") = value
        End Set
    End Property

    Public Property width As Integer Implements IHTMLImgElement.width
        Get
            ' Val reads the leading number of the attribute and gives 0 when it is missing. MSHTML
            ' gives the rendered width of the image instead.
            Return CInt(Val(Attribute("width")))
        End Get
        Set(ByVal value As Integer)
            Attribute("width") = value.ToString
        End Set
    End Property

    Public Property height As Integer Implements IHTMLImgElement.height
        Get
            ' As with width, this reads the attribute rather than the rendered height that MSHTML
            ' reports.
            Return CInt(Val(Attribute("height")))
        End Get
        Set(ByVal value As Integer)
            Attribute("height") = value.ToString
        End Set
    End Property

End Class

Public Class TableElement
    Inherits Element
    Implements IHTMLTable

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        MyBase.New(document, node)
    End Sub

    Public Property width As String Implements IHTMLTable.width
        Get
            Return Attribute("width")
        End Get
        Set(ByVal value As String)
            Attribute("width") = value
        End Set
    End Property

    Public Property height As String Implements IHTMLTable.height
        Get
            Return Attribute("height")
        End Get
        Set(ByVal value As String)
            Attribute("height") = value
        End Set
    End Property

    Public Property border As String Implements IHTMLTable.border
        Get
            Return Attribute("border")
        End Get
        Set(ByVal value As String)
            Attribute("border") = value
        End Set
    End Property

    Public Property cellPadding As String Implements IHTMLTable.cellPadding
        Get
            Return Attribute("cellpadding")
        End Get
        Set(ByVal value As String)
            Attribute("cellpadding") = value
        End Set
    End Property

    Public Property cellSpacing As String Implements IHTMLTable.cellSpacing
        Get
            Return Attribute("cellspacing")
        End Get
        Set(ByVal value As String)
            Attribute("cellspacing") = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a row to the table's last body, made first if the table has none.
    ''' </summary>
    Public Function insertRow() As IHTMLTableRow Implements IHTMLTable.insertRow
        Dim body As IElement = Node.Children.LastOrDefault(Function(c) c.LocalName = "tbody")
        If body Is Nothing Then body = CType(Node.AppendChild(Node.Owner.CreateElement("tbody")), IElement)
        Return CType(Document.Wrap(CType(body.AppendChild(Node.Owner.CreateElement("tr")), IElement)), IHTMLTableRow)
    End Function

End Class

Public Class TableRowElement
    Inherits Element
    Implements IHTMLTableRow

    Friend Sub New(ByVal document As Document, ByVal node As IElement)
        MyBase.New(document, node)
    End Sub

    Public Function insertCell() As IHTMLElement Implements IHTMLTableRow.insertCell
        Return Document.Wrap(CType(Node.AppendChild(Node.Owner.CreateElement("td")), IElement))
    End Function

End Class
