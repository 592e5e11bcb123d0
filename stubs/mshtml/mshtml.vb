' Stand-in for Microsoft's mshtml interop assembly (the MSHTML document object model), which no
' package registry serves. It declares only the interfaces and members that the HTML editor of
' 003 and its dialogs call. A stand-in of the DHTML Edit control implements them.
Namespace mshtml

    Public Interface IHTMLDocument2
        ReadOnly Property body() As IHTMLElement
        ReadOnly Property selection() As IHTMLSelectionObject
        ReadOnly Property styleSheets() As IHTMLStyleSheetsCollection
        Function createElement(ByVal eTag As String) As IHTMLElement
        ''' <summary>
        ''' Both arguments are required in this stub, unlike the MSHTML interop, where href defaults
        ''' to an empty string and index to -1.
        ''' </summary>
        Function createStyleSheet(ByVal href As String, ByVal index As Integer) As IHTMLStyleSheet
        Function elementFromPoint(ByVal x As Integer, ByVal y As Integer) As IHTMLElement
        ''' <summary>
        ''' In this stub, showUI and value must always be passed, unlike the MSHTML interop, where
        ''' showUI defaults to False and value is optional.
        ''' </summary>
        Function execCommand(ByVal cmdID As String, ByVal showUI As Boolean, ByVal value As Object) As Boolean
        Function queryCommandValue(ByVal cmdID As String) As Object
    End Interface

    Public Interface IHTMLDocument3
        ReadOnly Property documentElement() As IHTMLElement
    End Interface

    Public Interface IHTMLElement
        ReadOnly Property tagName() As String
        ReadOnly Property style() As IHTMLStyle
        Property innerHTML() As String
        Property innerText() As String
        ReadOnly Property outerHTML() As String
    End Interface

    Public Interface HTMLSpanElement
        Inherits IHTMLElement
    End Interface

    Public Interface IHTMLAnchorElement
        Property href() As String
    End Interface

    Public Interface IHTMLImgElement
        Property src() As String
        Property alt() As String
        Property width() As Integer
        Property height() As Integer
    End Interface

    Public Interface IHTMLTable
        Property width() As String
        Property height() As String
        Property border() As String
        Property cellPadding() As String
        Property cellSpacing() As String
        ''' <summary>
        ''' In this stub, insertRow takes no index and returns a typed row, unlike the MSHTML
        ''' interop, whose insertRow takes an optional index (default -1) and returns Object.
        ''' </summary>
        Function insertRow() As IHTMLTableRow
    End Interface

    Public Interface IHTMLTableRow
        Function insertCell() As IHTMLElement
    End Interface

    ''' <summary>
    ''' type is "Text" for a caret or text selection and "Control" for a selected element.
    ''' createRange gives an IHTMLTxtRange for the first and an IHTMLControlRange for the second;
    ''' the editor calls pasteHTML on it late-bound.
    ''' </summary>
    Public Interface IHTMLSelectionObject
        ReadOnly Property type() As String
        Function createRange() As Object
    End Interface

    Public Interface IHTMLTxtRange
        ReadOnly Property text() As String
        Sub pasteHTML(ByVal html As String)
        Sub moveToPoint(ByVal x As Integer, ByVal y As Integer)
    End Interface

    Public Interface IHTMLTextRangeMetrics
        ReadOnly Property boundingLeft() As Integer
        ReadOnly Property boundingTop() As Integer
    End Interface

    Public Interface IHTMLControlRange
        Function commonParentElement() As IHTMLElement
    End Interface

    Public Interface IHTMLStyleSheetsCollection
        ReadOnly Property length() As Integer
        Function item(ByVal index As Integer) As IHTMLStyleSheet
    End Interface

    Public Interface IHTMLStyleSheet
        Property cssText() As String
    End Interface

    ''' <summary>
    ''' Inline style of an element, one property per CSS property. Unset reads as "". The four
    ''' textDecoration flags and the four pos values (numbers in the units of top, left, width and
    ''' height) are the only ones not held as text.
    ''' </summary>
    Public Interface IHTMLStyle
        ''' <summary>
        ''' Every property in this stub is a String, unlike the MSHTML interop, where width, height,
        ''' top, left, zIndex, fontSize, the margins and the paddings are Object.
        ''' </summary>
        Property background() As String
        Property backgroundColor() As String
        Property backgroundImage() As String
        Property backgroundPosition() As String
        Property backgroundPositionX() As String
        Property backgroundPositionY() As String
        Property backgroundRepeat() As String
        Property border() As String
        Property borderBottom() As String
        Property borderBottomColor() As String
        Property borderBottomStyle() As String
        Property borderBottomWidth() As String
        Property borderColor() As String
        Property borderLeft() As String
        Property borderLeftColor() As String
        Property borderLeftStyle() As String
        Property borderLeftWidth() As String
        Property borderRight() As String
        Property borderRightColor() As String
        Property borderRightStyle() As String
        Property borderRightWidth() As String
        Property borderStyle() As String
        Property borderTop() As String
        Property borderTopColor() As String
        Property borderTopStyle() As String
        Property borderTopWidth() As String
        Property borderWidth() As String
        Property clear() As String
        Property clip() As String
        Property color() As String
        Property cssText() As String
        Property cursor() As String
        Property display() As String
        Property filter() As String
        Property font() As String
        Property fontFamily() As String
        Property fontSize() As String
        Property fontStyle() As String
        Property fontVariant() As String
        Property fontWeight() As String
        Property height() As String
        Property left() As String
        Property letterSpacing() As String
        Property lineHeight() As String
        Property listStyle() As String
        Property listStyleImage() As String
        Property listStylePosition() As String
        Property listStyleType() As String
        Property margin() As String
        Property marginBottom() As String
        Property marginLeft() As String
        Property marginRight() As String
        Property marginTop() As String
        Property overflow() As String
        Property padding() As String
        Property paddingBottom() As String
        Property paddingLeft() As String
        Property paddingRight() As String
        Property paddingTop() As String
        Property pageBreakAfter() As String
        Property pageBreakBefore() As String
        Property textAlign() As String
        Property textDecoration() As String
        Property textIndent() As String
        Property textTransform() As String
        Property top() As String
        Property verticalAlign() As String
        Property visibility() As String
        Property whiteSpace() As String
        Property width() As String
        Property wordSpacing() As String
        Property zIndex() As String
        Property textDecorationLineThrough() As Boolean
        Property textDecorationNone() As Boolean
        Property textDecorationOverline() As Boolean
        Property textDecorationUnderline() As Boolean
        Property posHeight() As Single
        Property posLeft() As Single
        Property posTop() As Single
        Property posWidth() As Single
    End Interface

End Namespace
