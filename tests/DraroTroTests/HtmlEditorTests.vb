Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports AxDHTMLEDLib
Imports DHTMLEDLib
Imports DraroTro.WindowsControls
Imports Icon = DraroTro.WindowsControls.HtmlToolImages.eIconName

''' <summary>
''' The HTML editor as a form hosts it, on the DHTML Edit stand-in (stubs/DHTMLEdit).
''' </summary>
Public Class HtmlEditorTests

    ''' <summary>
    ''' Searches the control tree depth first and returns the first control of type T whose Name
    ''' equals name, or of any name when name is Nothing. Each control is tested before its
    ''' children, so an outer match wins over a nested one. Nothing comes back when no control
    ''' matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, Optional name As String = Nothing) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso (name Is Nothing OrElse child.Name = name) Then Return CType(child, T)
            Dim found As T = Find(Of T)(child, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Sub Click(editor As HTMLEditor, button As Icon)
        ' The toolbar item is looked up by the icon's enum name, so each button's Name must equal
        ' that name. The cast throws if the item is not a ToolStripButton. PerformClick runs the
        ' command at once, including any modal dialog it opens.
        CType(Find(Of HtmlToolStrip)(editor).Items(button.ToString), ToolStripButton).PerformClick()
    End Sub

    Private Shared Sub ClickControl(control As Control)
        ' Calls the protected OnClick through reflection, which raises Click on any control,
        ' including the table picker's cells, which have no PerformClick.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Private Shared Sub SelectAll(editor As HTMLEditor)
        ' Selects the whole document inside the edit control itself, so the toolbar commands that
        ' follow act on all of the body.
        Find(Of AxDHTMLEdit)(editor).ExecCommand(DHTMLEDITCMDID.DECMD_SELECTALL)
    End Sub

    ''' <summary>Runs the action on the dialog of the name once it shows.</summary>
    Private Shared Sub OnDialog(name As String, action As Action(Of Form))
        ' Click does not return until a modal dialog closes, so the work is done from a 20 ms
        ' timer, whose ticks the dialog's own message loop still delivers. A form counts only once
        ' it is visible and has its controls.
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = name AndAlso f.Visible AndAlso f.Controls.Count > 0)
                                   If dialog Is Nothing Then Exit Sub
                                   ' Disposing the timer before the action stops further ticks, so
                                   ' the action runs once even if it pumps messages.
                                   timer.Dispose()
                                   action(dialog)
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Load(editor As HTMLEditor, html As String, Optional css As String = "") As String
        editor.LoadHtml(html, css)
        ' Pump gives the edit control about 100 ms of message processing to finish loading before
        ' Html is read back.
        Pump()
        Return editor.Html
    End Function

    <Fact>
    Public Sub NewDocumentCarriesTheDefaultStyle()
        Dim editor As New HTMLEditor
        Using Host(editor)
            ' Waits up to five seconds for the serialised document to contain a style element
            ' before the style is checked.
            Pump(Function() editor.Html.Contains("<style>"))
            Assert.NotEqual("", editor.CssText)
            Assert.Contains("<style>" & editor.CssText & "</style>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub LoadHtmlGivesTheBodyBackWithItsCss()
        Dim editor As New HTMLEditor
        Using Host(editor)
            ' The CSS is passed apart from the markup and comes back as a style element, while the
            ' markup becomes the body.
            Dim html As String = Load(editor, "<p>Hello</p>", "p { color: red; }")
            Assert.Contains("<style>p { color: red; }</style>", html)
            Assert.Contains("<body><p>Hello</p></body>", html)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllThenBoldWrapsTheText()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>Hello world</p>")
            SelectAll(editor)
            Click(editor, Icon.bold)
            Assert.Contains("<p><strong>Hello world</strong></p>", editor.Html)
            ' A second Bold over the same selection removes the strong element, so the command
            ' toggles.
            Click(editor, Icon.bold)
            Assert.Contains("<p>Hello world</p>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub BulletsOnThenOffOverTheWholeListLeaveNoList()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>One</p><p>Two</p>")
            SelectAll(editor)
            Click(editor, Icon.bulletlist)
            Assert.Contains("<body><ul><li>One</li><li>Two</li></ul></body>", editor.Html)
            ' The selection is made again so the second click covers both items and the paragraphs
            ' come back unwrapped.
            SelectAll(editor)
            Click(editor, Icon.bulletlist)
            Assert.Contains("<body><p>One</p><p>Two</p></body>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub TableInsertedFromTheGridThenARowAdded()
        Dim editor As New HTMLEditor
        Using Host(editor)
            ' The handler is set before Click because the picker is modal. Row and Col are read by
            ' late binding on each control, and the cell at row 2, column 3 gives a table of two
            ' rows and three columns, as the next assertion shows.
            OnDialog("frmCells", Sub(cells) ClickControl(cells.Controls.Cast(Of Control)().First(Function(c) CObj(c).Row = 2 AndAlso CObj(c).Col = 3)))
            Click(editor, Icon.addtable)
            Assert.Contains("<table width=""100%"" height=""400"" border=""1"" cellpadding=""3"" cellspacing=""0""><tbody><tr><td></td><td></td><td></td></tr><tr><td></td><td></td><td></td></tr></tbody></table>", editor.Html)
            SelectAll(editor)
            Click(editor, Icon.addrowabove)
            ' With all selected, one Add Row Above adds a single empty row, so the three-cell row
            ' matches 2 + 1 = 3 times.
            Assert.Equal(3, Regex.Matches(editor.Html, "<tr><td></td><td></td><td></td></tr>").Count)
        End Using
    End Sub

    <Fact>
    Public Sub EscapeClosesTheTablePicker()
        Dim editor As New HTMLEditor
        Dim escaped As Boolean
        Using Host(editor)
            OnDialog("frmCells", Sub(cells)
                                     Dim closing As Boolean
                                     AddHandler cells.FormClosing, Sub() closing = True
                                     Dim square As Control = cells.Controls(0)
                                     ' &H100 is the Win32 key-down message. Passing it to the
                                     ' cell's WndProc sends Escape through the control's own key
                                     ' handling.
                                     Dim escape As Message = Message.Create(square.Handle, &H100, New IntPtr(Windows.Forms.Keys.Escape), IntPtr.Zero)
                                     GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(square, {escape})
                                     ' escaped is read after Click returns. If Escape did not
                                     ' close the picker, the test closes it so that Click can
                                     ' return.
                                     escaped = closing
                                     If Not escaped Then cells.Close()
                                 End Sub)
            Click(editor, Icon.addtable)
            Assert.True(escaped)
        End Using
    End Sub

    <Fact>
    Public Sub RowThenColumnRemovedFromAThreeByThreeTable()
        Dim editor As New HTMLEditor
        Using Host(editor)
            ' Three rows of two cells, all selected, and adding a column gives the three by three
            ' table of the name. Trace: [a b][c d][e f] becomes [_ a b][_ c d][_ e f]. Then the
            ' first row goes, and the middle column after it, which leaves [_ d][_ f].
            Load(editor, "<table><tbody><tr><td>a</td><td>b</td></tr><tr><td>c</td><td>d</td></tr><tr><td>e</td><td>f</td></tr></tbody></table>")
            SelectAll(editor)
            Click(editor, Icon.addcolumntoleft)
            Click(editor, Icon.removerow)
            Click(editor, Icon.removecolumn)
            Assert.Contains("<tbody><tr><td></td><td>d</td></tr><tr><td></td><td>f</td></tr></tbody>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub LinkAndImageInsertedThroughTheirDialogs()
        Dim editor As New HTMLEditor
        ' A real 40 by 20 PNG is written, and that size comes back as the image's width and height
        ' attributes.
        Dim image As String = Path.Combine(Path.GetTempPath(), "HtmlEditorTests.png")
        Using bitmap As New Bitmap(40, 20)
            bitmap.Save(image, Imaging.ImageFormat.Png)
        End Using
        Using Host(editor)
            Load(editor, "<p>Home</p>")
            SelectAll(editor)
            OnDialog("frmInsertLink", Sub(dialog)
                                          ' The selected word becomes the link text once the
                                          ' address is typed and Insert is clicked.
                                          Find(Of TextField)(dialog, "txtURL").Text = "http://example.com/"
                                          ClickControl(Find(Of Control)(dialog, "btnInsert"))
                                      End Sub)
            Click(editor, Icon.link)
            Assert.Contains("<body><a href=""http://example.com/"">Home</a></body>", editor.Html)

            OnDialog("frmInsertImage", Sub(dialog)
                                           Find(Of TextField)(dialog, "txtSrc").Text = image
                                           Find(Of TextField)(dialog, "txtAlternateText").Text = "Logo"
                                           ClickControl(Find(Of Control)(dialog, "btnInsert"))
                                       End Sub)
            Click(editor, Icon.image)
            ' The image goes in after the link, with the file's path, its pixel size and the
            ' alternate text.
            Assert.Contains("Home</a><img src=""" & image & """ width=""40"" height=""20"" alt=""Logo""></body>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub StyleValueEditedInTheStylesDialogReachesTheElement()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>Hi</p>")
            ' With nothing selected, the style edited in this dialog lands on the body element, as
            ' the last assertion shows.
            OnDialog("frmStyles", Sub(dialog)
                                      Dim grid As Windows.Forms.DataGridView = Find(Of Windows.Forms.DataGridView)(dialog, "dgProps")
                                      ' The user sorts the rows first.
                                      grid.Sort(grid.Columns("Label"), System.ComponentModel.ListSortDirection.Descending)
                                      Dim color As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("Style").Value) = "color")
                                      ' When the grid enters edit mode on the Value cell, the text
                                      ' goes through its editing control. Otherwise EditingControl
                                      ' is Nothing and nothing is typed.
                                      grid.CurrentCell = color.Cells("Value")
                                      If grid.EditingControl IsNot Nothing Then grid.EditingControl.Text = "red"
                                      ' Moving to the row above ends the edit and commits it
                                      ' before the dialog closes. color.Index - 1 needs the colour
                                      ' row not to be first after the sort.
                                      grid.CurrentCell = grid.Rows(color.Index - 1).Cells("Value")
                                      dialog.Close()
                                  End Sub)
            CType(Find(Of AxDHTMLEdit)(editor).ContextMenuStrip.Items("StyleToolStripMenuItem1"), ToolStripMenuItem).PerformClick()
            ' The red typed in the grid comes back on the body in rgba form.
            Assert.Contains("<body style=""color: rgba(255, 0, 0, 1)"">", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub SourceViewEditsComeBackToTheDesign()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>One</p>")
            Click(editor, Icon.html)
            ' The html button shows the source in a RichTextBox. Find returns the first one under
            ' the editor.
            Dim source As RichTextBox = Find(Of RichTextBox)(editor)
            Assert.Contains("<p>One</p>", source.Text)
            source.Text = source.Text.Replace("One", "Two")
            ' Switching back to design loads the edited source, and Pump lets that finish before
            ' Html is read.
            Click(editor, Icon.form)
            Pump()
            Assert.Contains("<body><p>Two</p></body>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub HasChangesAfterAnEditAndNotAfterClearChanges()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>Text</p>")
            Assert.False(editor.HasChanges)
            editor.InsertHtml("<b>More</b>")
            Assert.True(editor.HasChanges)
            editor.ClearChanges()
            Assert.False(editor.HasChanges)
        End Using
    End Sub

    <Fact>
    Public Sub LookingAtTheSourceKeepsTheDocumentAndItsChanges()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>Text</p>")
            editor.InsertHtml("<b>More</b>")
            ' A round trip through the source view and back keeps the change flag that the insert
            ' set.
            Click(editor, Icon.html)
            Click(editor, Icon.form)
            Pump()
            Assert.True(editor.HasChanges)
        End Using
    End Sub

    <Fact>
    Public Sub FontPickedFromTheListIsApplied()
        Dim editor As New HTMLEditor
        Using Host(editor)
            Load(editor, "<p>Hi</p>")
            SelectAll(editor)
            Dim fonts As ToolStripComboBox = CType(Find(Of HtmlToolStrip)(editor).Items("font"), ToolStripComboBox)
            ' Setting SelectedIndex alone applies the font to the selection. The face written is
            ' the item's display text.
            fonts.SelectedIndex = 1
            Assert.Contains("<p><font face=""" & fonts.ComboBox.GetItemText(fonts.SelectedItem) & """>Hi</font></p>", editor.Html)
        End Using
    End Sub

    <Fact>
    Public Sub HtmAndDocFilesLoad()
        Dim editor As New HTMLEditor
        Dim htm As String = Path.Combine(Path.GetTempPath(), "HtmlEditorTests.htm")
        Dim doc As String = Path.Combine(Path.GetTempPath(), "HtmlEditorTests.doc")
        File.WriteAllText(htm, "<html><body><h1>Title</h1></body></html>")
        File.WriteAllText(doc, "First line")
        ' The Word component stays alive across both loads and is disposed with the form. The
        ' plain-text .doc comes back as one paragraph, and the .htm comes back as its body
        ' content.
        Using word As New DraroTro.Components.Word, form As Form = Host(editor)
            editor.LoadDocumentFromFile(htm)
            Assert.Contains("<body><h1>Title</h1></body>", editor.Html)
            editor.LoadDocumentFromFile(doc)
            Assert.Contains("<body><p>First line</p></body>", editor.Html)
        End Using
    End Sub

End Class
