' Shows a dialog that lists the style values of one HTML element in a grid and writes edits back
' to the element through an HTMLEditor. The constructor fills a collection that pairs style names
' with HTMLEditor.Style values, creates an empty table, then reads each style from the element
' into one table row and binds the table to the grid. These steps must run in that order, because
' each reads what the one before built. When a Value cell is validated, the grid row is mapped
' back to its table row and passed to HTMLEditor.SetStyle. If that succeeds, every row is reread
' from the element.
Imports Microsoft.VisualBasic

Imports DraroTro.Library
Imports System.Data

Namespace DraroTro.WindowsControls
Friend Class frmStyles
    Inherits System.Windows.Forms.Form

#Region "structures"

    ''' <summary>
    ''' Pairs a style name with the HTMLEditor.Style value used to read and write it. The name fills
    ''' the hidden Style column and is split into the visible label.
    ''' </summary>
    Public Structure ElementStyle
        Dim Style As String
        Dim eStyle As HTMLEditor.Style
    End Structure

#End Region

#Region "variables"

    ''' <summary>
    ''' The element being edited. Every style read and write goes to it, and the constructor reads
    ''' its tagName for the title, so the constructor needs a non-null element.
    ''' </summary>
    Private _El As mshtml.IHTMLElement
    Private HTML As HTMLEditor
    ''' <summary>
    ''' A 1-based VB Collection of ElementStyle values filled by LoadStyles. Its order becomes the
    ''' row order of ElementStyles.
    ''' </summary>
    Dim AvailableStyles As Collection
    ''' <summary>
    ''' Holds at most one row per HTMLEditor.Style, with columns Style, Label, eStyle and Value. It
    ''' becomes the grid's data source, so edits in the grid land in these rows.
    ''' </summary>
    Dim ElementStyles As DataTable


#End Region

#Region "form controls"

    Private ToolImages As New HtmlToolImages
    ''' <summary>
    ''' Declared WithEvents so the CellValidating handler is attached once the constructor assigns
    ''' dgProps to it. Validations raised before that assignment reach no handler.
    ''' </summary>
    Dim WithEvents GridView As DataGridView

#End Region

#Region "properties"

    Public Property Element() As mshtml.IHTMLElement
        Get
            Return _El
        End Get
        Set(ByVal Value As mshtml.IHTMLElement)
            _El = Value
        End Set
    End Property

#End Region

#Region "constructor"

    Public Sub New(ByVal H As HTMLEditor, ByVal E As mshtml.IHTMLElement)
        MyBase.New()
        InitializeComponent()
        ' For an unnamed colour, Color.Name is its ARGB value in hex, so "0" matches only pixels
        ' whose ARGB value is zero. Those pixels are turned white before the bitmap becomes the
        ' window icon.
        Dim BMP As Bitmap = ToolImages.GetIcon(HtmlToolImages.eIconName.styles)
        For i As Integer = 0 To BMP.Width - 1
            For ii As Integer = 0 To BMP.Height - 1
                If BMP.GetPixel(i, ii).Name = "0" Then BMP.SetPixel(i, ii, Color.White)
            Next
        Next
        Dim Icon As Icon = Icon.FromHandle(BMP.GetHicon)
        MyBase.Icon = Icon

        HTML = H
        Element = E
        ' LoadStyles fills AvailableStyles and NewTable creates ElementStyles, and
        ' GetElementStyles needs both. Element must already be set, because GetElementStyles reads
        ' from it.
        LoadStyles()
        NewTable()
        GetElementStyles()
        Me.Text = "Style Editor - " & Element.tagName
        GridView = Me.dgProps
    End Sub

#End Region

#Region "functions"

    Public Sub AddAvailableStyle(ByVal Style As String, ByVal eStyle As HTMLEditor.Style)
        Dim E As ElementStyle
        E.Style = Style
        E.eStyle = eStyle
        AvailableStyles.Add(E)
    End Sub

    ''' <summary>
    ''' Replaces the table and discards all rows. eStyle is typed Int32 to hold the enum's number,
    ''' and Value is Object so whatever GetStyle returns is stored unchanged.
    ''' </summary>
    Public Sub NewTable()
        ElementStyles = New DataTable
        With ElementStyles
            .Columns.Add("Style")
            .Columns.Add("Label")
            .Columns.Add("eStyle", Type.GetType("System.Int32"))
            .Columns.Add("Value", Type.GetType("System.Object"))
        End With
    End Sub

    ''' <summary>
    ''' Updates the value if a row for eStyle already exists, and otherwise adds a new row. A
    ''' duplicate eStyle therefore keeps its first row's Style and Label and takes the newer value.
    ''' </summary>
    Public Sub GetElementStyle(ByVal Style As String, ByVal eStyle As HTMLEditor.Style, ByVal Value As Object)
        Dim DataRow As DataRow
        For Each DataRow In ElementStyles.Rows
            If DataRow("eStyle") = eStyle Then
                DataRow("Value") = Value
                Exit Sub
            End If
        Next
        ' Any failure while building or adding the row is swallowed, so that style is simply
        ' missing from the grid.
        Try
            DataRow = ElementStyles.NewRow
            DataRow("Style") = Style
            DataRow("Label") = GetReadableLabel(Style)
            DataRow("eStyle") = eStyle
            DataRow("Value") = Value
            ElementStyles.Rows.Add(DataRow)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the element's current value for each available style, in LoadStyles order, and then
    ''' binds the table. Only Label and Value stay visible, and only Value can be edited.
    ''' </summary>
    Public Sub GetElementStyles()
        For Each ElementStyle As ElementStyle In AvailableStyles
            Me.GetElementStyle(ElementStyle.Style, ElementStyle.eStyle, HTML.GetStyle(Element, ElementStyle.eStyle))
        Next
        Me.dgProps.SetDataSource(Me.ElementStyles)
        Me.dgProps.Columns("eStyle").Visible = False
        Me.dgProps.Columns("Label").ReadOnly = True
        Me.dgProps.Columns("Style").Visible = False
        Me.dgProps.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
    End Sub

    Public Sub UpdateElementStyles()
        ' After GetElementStyles this is the ElementStyles table itself, so refreshed values show
        ' up in the bound grid.
        Dim DT As DataTable = Me.dgProps.DataSource
        For Each DR As DataRow In DT.Rows
            Try
                ' A style that fails to read keeps its previous value instead of stopping the
                ' refresh.
                DR("Value") = HTML.GetStyle(Element, DR("eStyle"))
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns False for an index with no row. Returns True only when SetStyle reports success. If
    ''' SetStyle returns False or throws, control falls off the end and the function's default
    ''' result, False, is returned.
    ''' </summary>
    Public Function SetElementStyle(ByVal RowIndex As Integer, ByVal Value As Object) As Boolean
        Dim DataRow As DataRow
        Try
            DataRow = ElementStyles.Rows(RowIndex)
        Catch ex As Exception
            Return False
        End Try
        Try
            If HTML.SetStyle(Element, DataRow("eStyle"), Value, True) Then
                ' Rereads every row rather than only the edited one, so the grid shows whatever
                ' the element now reports for all styles after the change.
                UpdateElementStyles()
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the list from scratch. The order of these calls is the order of the table rows, so
    ''' background, added last, becomes the last row.
    ''' </summary>
    Public Sub LoadStyles()
        AvailableStyles = New Collection
        Me.AddAvailableStyle("display", HTMLEditor.Style.display)
        Me.AddAvailableStyle("backgroundColor", HTMLEditor.Style.backgroundColor)
        Me.AddAvailableStyle("backgroundImage", HTMLEditor.Style.backgroundImage)
        Me.AddAvailableStyle("backgroundPosition", HTMLEditor.Style.backgroundPosition)
        Me.AddAvailableStyle("backgroundPositionX", HTMLEditor.Style.backgroundPositionX)
        Me.AddAvailableStyle("backgroundPositionY", HTMLEditor.Style.backgroundPositionY)
        Me.AddAvailableStyle("backgroundRepeat", HTMLEditor.Style.backgroundRepeat)
        Me.AddAvailableStyle("border", HTMLEditor.Style.border)
        Me.AddAvailableStyle("borderBottom", HTMLEditor.Style.borderBottom)
        Me.AddAvailableStyle("borderBottomColor", HTMLEditor.Style.borderBottomColor)
        Me.AddAvailableStyle("borderBottomStyle", HTMLEditor.Style.borderBottomStyle)
        Me.AddAvailableStyle("borderBottomWidth", HTMLEditor.Style.borderBottomWidth)
        Me.AddAvailableStyle("borderColor", HTMLEditor.Style.borderColor)
        Me.AddAvailableStyle("borderLeft", HTMLEditor.Style.borderLeft)
        Me.AddAvailableStyle("borderLeftColor", HTMLEditor.Style.borderLeftColor)
        Me.AddAvailableStyle("borderLeftStyle", HTMLEditor.Style.borderLeftStyle)
        Me.AddAvailableStyle("borderLeftWidth", HTMLEditor.Style.borderLeftWidth)
        Me.AddAvailableStyle("borderRight", HTMLEditor.Style.borderRight)
        Me.AddAvailableStyle("borderRightColor", HTMLEditor.Style.borderRightColor)
        Me.AddAvailableStyle("borderRightStyle", HTMLEditor.Style.borderRightStyle)
        Me.AddAvailableStyle("borderRightWidth", HTMLEditor.Style.borderRightWidth)
        Me.AddAvailableStyle("borderStyle", HTMLEditor.Style.borderStyle)
        Me.AddAvailableStyle("borderTop", HTMLEditor.Style.borderTop)
        Me.AddAvailableStyle("borderTopColor", HTMLEditor.Style.borderTopColor)
        Me.AddAvailableStyle("borderTopStyle", HTMLEditor.Style.borderTopStyle)
        Me.AddAvailableStyle("borderTopWidth", HTMLEditor.Style.borderTopWidth)
        Me.AddAvailableStyle("borderWidth", HTMLEditor.Style.borderWidth)
        Me.AddAvailableStyle("clip", HTMLEditor.Style.clip)
        Me.AddAvailableStyle("color", HTMLEditor.Style.color)
        Me.AddAvailableStyle("cssText", HTMLEditor.Style.cssText)
        Me.AddAvailableStyle("cursor", HTMLEditor.Style.cursor)
        Me.AddAvailableStyle("filter", HTMLEditor.Style.filter)
        Me.AddAvailableStyle("font", HTMLEditor.Style.font)
        Me.AddAvailableStyle("fontFamily", HTMLEditor.Style.fontFamily)
        Me.AddAvailableStyle("fontSize", HTMLEditor.Style.fontSize)
        Me.AddAvailableStyle("fontStyle", HTMLEditor.Style.fontStyle)
        Me.AddAvailableStyle("fontVariant", HTMLEditor.Style.fontVariant)
        Me.AddAvailableStyle("fontWeight", HTMLEditor.Style.fontWeight)
        Me.AddAvailableStyle("getAttribute", HTMLEditor.Style.getAttribute)
        Me.AddAvailableStyle("height", HTMLEditor.Style.height)
        Me.AddAvailableStyle("left", HTMLEditor.Style.left)
        Me.AddAvailableStyle("letterSpacing", HTMLEditor.Style.letterSpacing)
        Me.AddAvailableStyle("lineHeight", HTMLEditor.Style.lineHeight)
        Me.AddAvailableStyle("listStyle", HTMLEditor.Style.listStyle)
        Me.AddAvailableStyle("listStyleImage", HTMLEditor.Style.listStyleImage)
        Me.AddAvailableStyle("listStylePosition", HTMLEditor.Style.listStylePosition)
        Me.AddAvailableStyle("listStyleType", HTMLEditor.Style.listStyleType)
        Me.AddAvailableStyle("margin", HTMLEditor.Style.margin)
        Me.AddAvailableStyle("marginBottom", HTMLEditor.Style.marginBottom)
        Me.AddAvailableStyle("marginLeft", HTMLEditor.Style.marginLeft)
        Me.AddAvailableStyle("marginRight", HTMLEditor.Style.marginRight)
        Me.AddAvailableStyle("marginTop", HTMLEditor.Style.marginTop)
        Me.AddAvailableStyle("overflow", HTMLEditor.Style.overflow)
        Me.AddAvailableStyle("padding", HTMLEditor.Style.padding)
        Me.AddAvailableStyle("paddingBottom", HTMLEditor.Style.paddingBottom)
        Me.AddAvailableStyle("paddingLeft", HTMLEditor.Style.paddingLeft)
        Me.AddAvailableStyle("paddingRight", HTMLEditor.Style.paddingRight)
        Me.AddAvailableStyle("paddingTop", HTMLEditor.Style.paddingTop)
        Me.AddAvailableStyle("pageBreakAfter", HTMLEditor.Style.pageBreakAfter)
        Me.AddAvailableStyle("pageBreakBefore", HTMLEditor.Style.pageBreakBefore)
        Me.AddAvailableStyle("posHeight", HTMLEditor.Style.posHeight)
        Me.AddAvailableStyle("position", HTMLEditor.Style.position)
        Me.AddAvailableStyle("posLeft", HTMLEditor.Style.posLeft)
        Me.AddAvailableStyle("posTop", HTMLEditor.Style.posTop)
        Me.AddAvailableStyle("posWidth", HTMLEditor.Style.posWidth)
        Me.AddAvailableStyle("textAlign", HTMLEditor.Style.textAlign)
        Me.AddAvailableStyle("textDecoration", HTMLEditor.Style.textDecoration)
        Me.AddAvailableStyle("textDecorationLineThrough", HTMLEditor.Style.textDecorationLineThrough)
        Me.AddAvailableStyle("textDecorationNone", HTMLEditor.Style.textDecorationNone)
        Me.AddAvailableStyle("textDecorationOverline", HTMLEditor.Style.textDecorationOverline)
        Me.AddAvailableStyle("textDecorationUnderline", HTMLEditor.Style.textDecorationUnderline)
        Me.AddAvailableStyle("textIndent", HTMLEditor.Style.textIndent)
        Me.AddAvailableStyle("textTransform", HTMLEditor.Style.textTransform)
        Me.AddAvailableStyle("top", HTMLEditor.Style.top)
        Me.AddAvailableStyle("verticalAlign", HTMLEditor.Style.verticalAlign)
        Me.AddAvailableStyle("visibility", HTMLEditor.Style.visibility)
        Me.AddAvailableStyle("whiteSpace", HTMLEditor.Style.whiteSpace)
        Me.AddAvailableStyle("width", HTMLEditor.Style.width)
        Me.AddAvailableStyle("wordSpacing", HTMLEditor.Style.wordSpacing)
        Me.AddAvailableStyle("zIndex", HTMLEditor.Style.zIndex)
        Me.AddAvailableStyle("background", HTMLEditor.Style.background)
    End Sub

    Private Sub GridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles GridView.CellValidating
        ' This fires whenever a cell loses focus, even if it is unchanged. Only the Value column
        ' is applied, to the ElementStyles row that the grid row shows, also once it is sorted.
        If Me.dgProps.Columns(e.ColumnIndex).Name <> "Value" Then Exit Sub
        ' DataBoundItem gives the DataRowView behind the grid row, and IndexOf finds its position
        ' in ElementStyles. For example, after a sort by Label, grid row 0 shows Background, but
        ' its table index is the last one. e.FormattedValue is the text in the cell. The Boolean
        ' result is not used to cancel the event, so focus leaves the cell either way.
        SetElementStyle(ElementStyles.Rows.IndexOf(CType(Me.dgProps.Rows(e.RowIndex).DataBoundItem, DataRowView).Row), e.FormattedValue)
    End Sub

    ''' <summary>
    ''' Splits a camel-case name into proper-cased words joined by spaces. A new word starts at each
    ''' character that equals its own upper-case form. For example, "zIndex" becomes "Z Index" and
    ''' "backgroundPositionX" becomes "Background Position X". An empty name returns an empty
    ''' string.
    ''' </summary>
    Public Function GetReadableLabel(ByVal strFieldTable As String) As String
        Dim i As Integer
        Dim strL As String = String.Empty
        Dim C As New Collection
        Dim w As String
        For i = 0 To strFieldTable.Length - 1
            w = strFieldTable.Substring(i, 1)
            ' Digits and spaces also equal their upper-case form, so each one starts a word of its
            ' own; the later steps join digits back together and collapse spaces.
            If w = w.ToUpper Then
                If Not strL = String.Empty Then C.Add(StrConv(strL, VbStrConv.ProperCase))
                strL = String.Empty
            End If
            strL = strL & w
        Next
        If Not strL = String.Empty Then C.Add(StrConv(strL, VbStrConv.ProperCase))
        strL = String.Empty
        For i = 1 To C.Count
            strL += C(i) & " "
        Next
        strL = strL.Trim()

        ' Only a trailing "I D" is merged. For example, "userID" first becomes "User I D" and then
        ' "User ID".
        If strL.EndsWith("I D") Then strL = strL.Replace("I D", "ID")


        ' Rejoins digit runs that the split broke apart. For example, "col12" becomes "Col 1 2"
        ' and then "Col 12".
        For x As Integer = 0 To 9
            For y As Integer = 0 To 9
                strL = strL.Replace(x.ToString + " " + y.ToString, x.ToString + y.ToString)
            Next
        Next
        ' A space inside the name becomes its own word, padded by the joining spaces. For example,
        ' "a b" gives "A   B", which collapses here to "A B".
        strL = RemoveDoubleSpaces(strL)
        Return strL
    End Function

    ''' <summary>
    ''' Repeats Replace until no double space is left, because a single pass only halves each run.
    ''' For example, four spaces become two and then one.
    ''' </summary>
    Public Function RemoveDoubleSpaces(ByVal Str As String) As String
        Do Until Str.IndexOf("  ") < 0
            Str = Str.Replace("  ", " ")

        Loop


        Return Str
    End Function

#End Region

End Class
End Namespace
