' Stand-in for the editing commands of MSHTML (IHTMLDocument2.execCommand and queryCommandValue)
' and of the DHTML Edit control (tables, positioning), done on the AngleSharp document and its
' selection. Text formats wrap each selected piece of text; alignment, indent and lists act on the
' blocks holding the selection, text outside a block getting a p. Pasted content leaves the caret
' after it. Undo and redo restore whole snapshots of the document.
Imports System.Drawing.Printing
Imports System.Net
Imports AngleSharp.Css.Dom
Imports AngleSharp.Dom
Imports DHTMLEDLib
Imports mshtml

Partial Public Class Document

    Private Shared ReadOnly Blocks As String() = {"p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "blockquote", "pre", "address", "fieldset", "center"}
    Private ReadOnly undo As New Stack(Of String)
    Private ReadOnly redo As New Stack(Of String)

    Public Function execCommand(ByVal cmdID As String, ByVal showUI As Boolean, ByVal value As Object) As Boolean Implements IHTMLDocument2.execCommand
        Select Case cmdID.ToLower
            Case "undo" : Return Restore(undo, redo)
            Case "redo" : Return Restore(redo, undo)
            Case "copy" : Return Copy()
            Case "cut"
                If Not Copy() Then Return False
                Record()
                Range.ClearContent()
            Case "delete"
                Record()
                Range.ClearContent()
            Case "paste"
                Dim data As IDataObject = If(TryCast(value, IDataObject), Clipboard.GetDataObject())
                If data Is Nothing Then Return False
                If data.GetDataPresent(DataFormats.Html) Then
                    Paste(Fragment(CStr(data.GetData(DataFormats.Html))))
                ElseIf data.GetDataPresent(DataFormats.Text) Then
                    Paste(WebUtility.HtmlEncode(CStr(data.GetData(DataFormats.Text))))
                End If
            Case "bold" : ToggleInline("strong", "b")
            Case "italic" : ToggleInline("em", "i")
            Case "underline" : ToggleInline("u")
            Case "strikethrough" : ToggleInline("strike", "s")
            Case "justifyleft" : Align("left")
            Case "justifycenter" : Align("center")
            Case "justifyright" : Align("right")
            Case "justifyfull" : Align("justify")
            Case "indent" : Indent()
            Case "outdent" : Outdent()
            Case "fontname" : WrapTexts("font", "face", CStr(value))
            Case "forecolor" : WrapTexts("font", "color", CStr(value))
            Case "backcolor" : WrapTexts("font", "style", "background-color: " & CStr(value))
            Case "insertfieldset" : Paste("<fieldset></fieldset>")
            Case "inserthorizontalrule" : Paste("<hr>")
            Case "insertimage" : Return InsertImage(showUI, CStr(value))
            Case "unlink" : Unlink()
            Case "insertunorderedlist" : ToggleList("ul")
            Case "insertorderedlist" : ToggleList("ol")
            Case "print" : Return Print(showUI)
            Case Else : Return False
        End Select
        Return True
    End Function

    Public Function queryCommandValue(ByVal cmdID As String) As Object Implements IHTMLDocument2.queryCommandValue
        Select Case cmdID.ToLower
            Case "bold" : Return InInline("strong", "b")
            Case "italic" : Return InInline("em", "i")
            Case "underline" : Return InInline("u")
            Case "strikethrough" : Return InInline("strike", "s")
            Case "justifyleft" : Return Aligned("left")
            Case "justifycenter" : Return Aligned("center")
            Case "justifyright" : Return Aligned("right")
            Case "justifyfull" : Return Aligned("justify")
            Case "insertunorderedlist" : Return SelectedHolder("ul") IsNot Nothing
            Case "insertorderedlist" : Return SelectedHolder("ol") IsNot Nothing
            Case "fontname"
                Dim family As String = StartElement().ComputeCurrentStyle().GetPropertyValue("font-family")
                Return family.Split(","c)(0).Trim(" "c, """"c, "'"c)
        End Select
        Return Nothing
    End Function

#Region "Selection"

    ''' <summary>
    ''' The element holding the start of the selection.
    ''' </summary>
    Friend Function StartElement() As IElement
        If TypeOf Range.Head Is IElement Then Return CType(Range.Head, IElement)
        Return Range.Head.ParentElement
    End Function

    ''' <summary>
    ''' The nearest element of the selector that holds the selected text, or the caret where no
    ''' text is selected.
    ''' </summary>
    Private Function SelectedHolder(ByVal selector As String) As IElement
        Dim texts As List(Of IText) = VisibleTexts(False)
        Return If(texts.Count > 0, texts(0).ParentElement, StartElement()).Closest(selector)
    End Function

    ''' <summary>
    ''' The text nodes the selection holds. With split, the nodes it holds in part are split first,
    ''' so that it holds each one whole.
    ''' </summary>
    Friend Function SelectedTexts(ByVal split As Boolean) As List(Of IText)
        If Range.IsCollapsed Then Return New List(Of IText)
        If split Then
            Dim head As INode = Range.Head, start As Integer = Range.Start, tail As INode = Range.Tail, [end] As Integer = Range.End
            If TypeOf tail Is IText AndAlso [end] > 0 AndAlso [end] < CType(tail, IText).Length Then CType(tail, IText).Split([end])
            If TypeOf head Is IText AndAlso start > 0 AndAlso start < CType(head, IText).Length Then
                Dim rest As IText = CType(head, IText).Split(start)
                If tail Is head Then
                    tail = rest
                    [end] -= start
                End If
                head = rest
                start = 0
            End If
            SetRange(head, start, tail, [end])
        End If
        Return Range.CommonAncestor.GetDescendantsAndSelf().OfType(Of IText)().Where(Function(t) t.Length > 0 AndAlso Range.Intersects(t) AndAlso
            Not (t Is Range.Head AndAlso Range.Start = t.Length) AndAlso Not (t Is Range.Tail AndAlso Range.End = 0)).ToList()
    End Function

    Friend Function SelectedPart(ByVal text As IText) As String
        Dim start As Integer = If(text Is Range.Head, Range.Start, 0)
        Return text.Data.Substring(start, If(text Is Range.Tail, Range.End, text.Length) - start)
    End Function

    Private Function VisibleTexts(ByVal split As Boolean) As List(Of IText)
        Return SelectedTexts(split).Where(Function(t) t.Data.Trim() <> "").ToList()
    End Function

    Private Sub SelectTexts(ByVal texts As List(Of IText))
        If texts.Count > 0 Then
            SetRange(texts.First, 0, texts.Last, texts.Last.Length)
        Else
            Caret(Dom.Body, 0)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the selection with the markup and leaves the caret at the end of what it put in.
    ''' </summary>
    Friend Sub Paste(ByVal html As String)
        Record()
        Dim holder As IElement = Dom.CreateElement("div")
        holder.InnerHtml = html
        Dim nodes As INode() = holder.ChildNodes.ToArray()
        Dim content As IDocumentFragment = Dom.CreateDocumentFragment()
        For Each node As INode In nodes
            content.AppendChild(node)
        Next
        Range.ClearContent()
        Range.Insert(content)
        If nodes.Length > 0 Then Caret(nodes.Last().Parent, nodes.Last().Index() + 1)
    End Sub

    ''' <summary>
    ''' The fragment of clipboard HTML, which may come with a header and fragment marks.
    ''' </summary>
    Private Shared Function Fragment(ByVal html As String) As String
        Dim start As Integer = html.IndexOf("<!--StartFragment-->")
        Dim [end] As Integer = html.IndexOf("<!--EndFragment-->")
        If start < 0 OrElse [end] < start Then Return html
        Return html.Substring(start + 20, [end] - start - 20)
    End Function

    Private Function Copy() As Boolean
        If Range.IsCollapsed Then Return False
        Dim holder As IElement = Dom.CreateElement("div")
        holder.AppendChild(Range.CopyContent())
        Dim data As New DataObject()
        data.SetData(DataFormats.Html, holder.InnerHtml)
        data.SetData(DataFormats.Text, holder.TextContent)
        Clipboard.SetDataObject(data, True)
        Return True
    End Function

    Private Sub Record()
        undo.Push(Dom.DocumentElement.InnerHtml)
        redo.Clear()
    End Sub

    Private Function Restore(ByVal from As Stack(Of String), ByVal [to] As Stack(Of String)) As Boolean
        If from.Count = 0 Then Return False
        [to].Push(Dom.DocumentElement.InnerHtml)
        Park()
        Dom.DocumentElement.InnerHtml = from.Pop()
        Caret(Dom.Body, 0)
        Return True
    End Function

#End Region

#Region "Text"

    Private Function InInline(ByVal ParamArray tags As String()) As Boolean
        Dim texts As List(Of IText) = VisibleTexts(False)
        If texts.Count = 0 Then Return StartElement().Closest(String.Join(",", tags)) IsNot Nothing
        Return texts.All(Function(t) t.ParentElement.Closest(String.Join(",", tags)) IsNot Nothing)
    End Function

    Private Sub ToggleInline(ByVal tag As String, ByVal ParamArray others As String())
        If Not InInline({tag}.Concat(others).ToArray()) Then
            WrapTexts(tag, Nothing, Nothing)
            Exit Sub
        End If
        Dim texts As List(Of IText) = VisibleTexts(True)
        Record()
        Park()
        For Each text As IText In texts
            Dim format As IElement = text.ParentElement.Closest(String.Join(",", {tag}.Concat(others)))
            If format IsNot Nothing Then Unwrap(format)
        Next
        SelectTexts(texts)
    End Sub

    Private Sub WrapTexts(ByVal tag As String, ByVal attribute As String, ByVal value As String)
        Dim texts As List(Of IText) = VisibleTexts(True)
        If texts.Count = 0 Then Exit Sub
        Record()
        Park()
        For Each text As IText In texts
            Dim wrapper As IElement = Dom.CreateElement(tag)
            If attribute IsNot Nothing Then wrapper.SetAttribute(attribute, value)
            text.Parent.ReplaceChild(wrapper, text)
            wrapper.AppendChild(text)
        Next
        SelectTexts(texts)
    End Sub

    Private Sub Unlink()
        Dim texts As List(Of IText) = VisibleTexts(False)
        Dim links As IEnumerable(Of IElement) = If(texts.Count = 0, {StartElement()}, texts.Select(Function(t) t.ParentElement)).Select(Function(e) e.Closest("a")).Where(Function(a) a IsNot Nothing).Distinct().ToList()
        If Not links.Any() Then Exit Sub
        Record()
        Park()
        For Each link As IElement In links
            Unwrap(link)
        Next
        SelectTexts(texts)
    End Sub

    Private Shared Sub Unwrap(ByVal element As IElement)
        If element.Parent Is Nothing Then Exit Sub
        Do While element.HasChildNodes
            element.Parent.InsertBefore(element.FirstChild, element)
        Loop
        element.Remove()
    End Sub

    ''' <summary>
    ''' With showUI this stub offers only a file picker and inserts the chosen file's URI. MSHTML
    ''' instead shows its own image dialog, where a source URL and alternate text are entered.
    ''' </summary>
    Private Function InsertImage(ByVal showUI As Boolean, ByVal src As String) As Boolean
        If showUI Then
            Using dialog As New OpenFileDialog With {.Title = "Insert Image", .Filter = "Images|*.png;*.gif;*.jpg;*.jpeg;*.bmp"}
                If dialog.ShowDialog() <> DialogResult.OK Then Return False
                src = New Uri(dialog.FileName).AbsoluteUri
            End Using
        End If
        If String.IsNullOrEmpty(src) Then Return False
        Dim image As IElement = Dom.CreateElement("img")
        image.SetAttribute("src", src)
        Paste(image.OuterHtml)
        Return True
    End Function

    ''' <summary>
    ''' This stub prints only the plain text of the body, drawn in the surface's font inside the
    ''' margins of a single page, so any text past that page is lost and no layout, images or
    ''' styling appear. MSHTML's print command prints the laid-out document instead.
    ''' </summary>
    Private Function Print(ByVal showUI As Boolean) As Boolean
        Dim text As String = Dom.Body.TextContent
        Using printing As New PrintDocument
            AddHandler printing.PrintPage, Sub(sender, e) e.Graphics.DrawString(text, surface.Font, Brushes.Black, e.MarginBounds)
            If showUI Then
                Using dialog As New PrintDialog With {.Document = printing}
                    If dialog.ShowDialog() <> DialogResult.OK Then Return False
                End Using
            End If
            printing.Print()
        End Using
        Return True
    End Function

#End Region

#Region "Blocks"

    ''' <summary>
    ''' The blocks that hold the selection. A run of text and inline elements that no block holds
    ''' is put in a new p.
    ''' </summary>
    Private Function SelectedBlocks(ByVal texts As List(Of IText), ByVal head As INode, ByVal offset As Integer) As List(Of IElement)
        Dim starts As List(Of INode) = texts.Cast(Of INode)().ToList()
        If starts.Count = 0 Then starts.Add(head)
        Dim result As New List(Of IElement)
        For Each start As INode In starts
            Dim block As IElement = Nothing
            Dim top As INode = start
            Do Until IsHolder(top) OrElse IsHolder(top.Parent)
                If TypeOf top Is IElement AndAlso Blocks.Contains(top.NodeName.ToLower) Then Exit Do
                top = top.Parent
            Loop
            If TypeOf top Is IElement AndAlso Blocks.Contains(top.NodeName.ToLower) Then
                block = CType(top, IElement)
            ElseIf IsHolder(top) Then
                block = Dom.CreateElement("p")
                top.InsertBefore(block, If(top Is head AndAlso offset < top.ChildNodes.Length, top.ChildNodes(offset), Nothing))
            Else
                block = WrapRun(top)
            End If
            If Not result.Contains(block) Then result.Add(block)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Puts the node and the inline nodes beside it in a new p.
    ''' </summary>
    Private Function WrapRun(ByVal node As INode) As IElement
        Dim first As INode = node, last As INode = node
        Do While first.PreviousSibling IsNot Nothing AndAlso Not IsBlock(first.PreviousSibling)
            first = first.PreviousSibling
        Loop
        Do While last.NextSibling IsNot Nothing AndAlso Not IsBlock(last.NextSibling)
            last = last.NextSibling
        Loop
        Dim paragraph As IElement = Dom.CreateElement("p")
        first.Parent.InsertBefore(paragraph, first)
        Dim current As INode = first
        Do
            Dim following As INode = current.NextSibling
            paragraph.AppendChild(current)
            If current Is last Then Exit Do
            current = following
        Loop
        Return paragraph
    End Function

    ''' <summary>
    ''' The body and table cells hold blocks but are none.
    ''' </summary>
    Private Function IsHolder(ByVal node As INode) As Boolean
        Return node Is Dom.Body OrElse {"td", "th"}.Contains(node.NodeName.ToLower)
    End Function

    Private Shared Function IsBlock(ByVal node As INode) As Boolean
        Return TypeOf node Is IElement AndAlso (Blocks.Contains(node.NodeName.ToLower) OrElse {"table", "ul", "ol", "hr"}.Contains(node.NodeName.ToLower))
    End Function

    Private Sub BlocksCommand(ByVal action As Action(Of List(Of IElement)))
        Dim texts As List(Of IText) = VisibleTexts(False)
        Dim head As INode = Range.Head, offset As Integer = Range.Start
        Record()
        Park()
        Dim found As List(Of IElement) = SelectedBlocks(texts, head, offset)
        action(found)
        If texts.Count > 0 Then
            SelectTexts(texts)
        ElseIf found.Count > 0 AndAlso found(0).Parent IsNot Nothing Then
            Caret(found(0), 0)
        End If
    End Sub

    Private Sub Align(ByVal value As String)
        BlocksCommand(Sub(found) found.ForEach(Sub(b) b.SetAttribute("align", value)))
    End Sub

    Private Function Aligned(ByVal value As String) As Boolean
        Dim block As IElement = SelectedHolder(String.Join(",", Blocks))
        Dim align As String = If(block Is Nothing, Nothing, block.GetAttribute("align"))
        Return align = value OrElse (align Is Nothing AndAlso value = "left")
    End Function

    Private Sub Indent()
        BlocksCommand(Sub(found)
                          For Each block As IElement In found
                              Dim quote As IElement = Dom.CreateElement("blockquote")
                              block.Parent.ReplaceChild(quote, block)
                              quote.AppendChild(block)
                          Next
                      End Sub)
    End Sub

    Private Sub Outdent()
        BlocksCommand(Sub(found)
                          For Each block As IElement In found
                              Dim quote As IElement = block.Closest("blockquote")
                              If quote IsNot Nothing Then Unwrap(quote)
                          Next
                      End Sub)
    End Sub

    ''' <summary>
    ''' In a list of the kind, its items become paragraphs; else the blocks become its items.
    ''' </summary>
    Private Sub ToggleList(ByVal tag As String)
        Dim list As IElement = SelectedHolder(tag)
        If list IsNot Nothing Then
            Record()
            Park()
            For Each item As IElement In list.Children.ToArray()
                Dim paragraph As IElement = Dom.CreateElement("p")
                Do While item.HasChildNodes
                    paragraph.AppendChild(item.FirstChild)
                Loop
                list.Parent.InsertBefore(paragraph, list)
            Next
            list.Remove()
            Caret(Dom.Body, 0)
            Exit Sub
        End If
        BlocksCommand(Sub(found)
                          list = Dom.CreateElement(tag)
                          found(0).Parent.InsertBefore(list, found(0))
                          For Each block As IElement In found
                              Dim item As IElement = Dom.CreateElement("li")
                              Do While block.HasChildNodes
                                  item.AppendChild(block.FirstChild)
                              Loop
                              list.AppendChild(item)
                              block.Remove()
                          Next
                      End Sub)
    End Sub

#End Region

#Region "Tables and positions"

    ''' <summary>
    ''' The table cells the selection touches.
    ''' </summary>
    Friend Function SelectedCells() As List(Of IElement)
        Return Dom.QuerySelectorAll("td,th").Where(Function(c) Range.Intersects(c) AndAlso
            Not c.QuerySelectorAll("td,th").Any(Function(inner) Range.Intersects(inner))).ToList()
    End Function

    Friend Sub TableCommand(ByVal cmdID As DHTMLEDITCMDID)
        Dim cells As List(Of IElement) = SelectedCells()
        Dim first As IElement = cells(0)
        Dim table As IElement = first.Closest("table")
        Dim rows As List(Of IElement) = table.QuerySelectorAll("tr").Where(Function(r) r.Closest("table") Is table).ToList()
        Record()
        Park()
        Select Case cmdID
            Case DHTMLEDITCMDID.DECMD_INSERTROW
                Dim row As IElement = first.ParentElement
                Dim added As IElement = Dom.CreateElement("tr")
                For Each cell As IElement In row.Children
                    added.AppendChild(Dom.CreateElement("td"))
                Next
                row.Parent.InsertBefore(added, row)
            Case DHTMLEDITCMDID.DECMD_INSERTCOL
                Dim column As Integer = ColumnOf(first)
                For Each row As IElement In rows
                    row.InsertBefore(Dom.CreateElement("td"), If(column < row.Children.Length, row.Children(column), Nothing))
                Next
            Case DHTMLEDITCMDID.DECMD_DELETEROWS
                Caret(table.Parent, table.Index())
                Dim removed As List(Of IElement) = cells.Select(Function(c) c.ParentElement).Distinct().ToList()
                Dim at As Integer = rows.IndexOf(removed(0)), column As Integer = ColumnOf(first)
                For Each row As IElement In removed
                    row.Remove()
                Next
                If Not table.QuerySelectorAll("tr").Any() Then table.Remove()
                ' The caret goes to the row below what was removed, else to the one above.
                CaretInRow(rows.Skip(at).Concat(rows.Take(at).Reverse()).FirstOrDefault(Function(r) r.Parent IsNot Nothing), column)
                Exit Sub
            Case DHTMLEDITCMDID.DECMD_DELETECOLS
                Caret(table.Parent, table.Index())
                Dim columns As List(Of Integer) = cells.Select(Function(c) ColumnOf(c)).Distinct().OrderByDescending(Function(c) c).ToList()
                For Each column As Integer In columns
                    For Each row As IElement In rows
                        If column < row.Children.Length Then row.Children(column).Remove()
                    Next
                Next
                If Not table.QuerySelectorAll("td,th").Any() Then table.Remove()
                CaretInRow(first.ParentElement, columns.Last())
                Exit Sub
            Case DHTMLEDITCMDID.DECMD_MERGECELLS
                For Each group As IGrouping(Of IElement, IElement) In cells.GroupBy(Function(c) c.ParentElement)
                    Dim kept As IElement = group.First()
                    Dim span As Integer = group.Sum(Function(c) Math.Max(1, CInt(Val(c.GetAttribute("colspan")))))
                    For Each other As IElement In group.Skip(1)
                        Do While other.HasChildNodes
                            kept.AppendChild(other.FirstChild)
                        Loop
                        other.Remove()
                    Next
                    If span > 1 Then kept.SetAttribute("colspan", span.ToString)
                Next
            Case Else
                ' This stub carries out only row and column insertion, row and column deletion and
                ' cell merging. The DHTML Edit control's other table commands, such as inserting a
                ' table or splitting a cell, throw NotSupportedException here.
                Throw New NotSupportedException(cmdID.ToString)
        End Select
        Caret(first, 0)
    End Sub

    ''' <summary>
    ''' Puts the caret in the row's cell at the column, or in its last cell, while it has cells.
    ''' </summary>
    Private Sub CaretInRow(ByVal row As IElement, ByVal column As Integer)
        If row IsNot Nothing AndAlso row.Children.Length > 0 Then Caret(row.Children(Math.Min(column, row.Children.Length - 1)), 0)
    End Sub

    Private Shared Function ColumnOf(ByVal cell As IElement) As Integer
        Return Array.IndexOf(cell.ParentElement.Children.ToArray(), cell)
    End Function

    ''' <summary>
    ''' The element a control selection holds, else the one holding the caret, short of the body.
    ''' </summary>
    Friend Function PositionTarget() As IElement
        Dim element As IElement = If(ControlElement(), StartElement())
        If element Is Dom.Body OrElse element Is Dom.DocumentElement Then Return Nothing
        Return element
    End Function

    Friend Sub Position(ByVal cmdID As DHTMLEDITCMDID)
        Dim element As IElement = PositionTarget()
        Dim style As ICssStyleDeclaration = element.GetStyle()
        Record()
        Select Case cmdID
            Case DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE
                If IsAbsolute(element) Then
                    style.RemoveProperty("position")
                Else
                    style.SetProperty("position", "absolute")
                End If
            Case DHTMLEDITCMDID.DECMD_BRING_FORWARD
                style.SetProperty("z-index", (CInt(Val(style.GetPropertyValue("z-index"))) + 1).ToString)
            Case DHTMLEDITCMDID.DECMD_SEND_BACKWARD
                style.SetProperty("z-index", (CInt(Val(style.GetPropertyValue("z-index"))) - 1).ToString)
        End Select
        element.SetAttribute("style", style.CssText)
    End Sub

#End Region

End Class
