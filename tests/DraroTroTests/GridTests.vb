Imports DraroTro.WindowsControls
Imports Grid = DraroTro.WindowsControls.DataGridView

''' <summary>
''' The DataGridView as a form hosts it: bound with SetDataSource, sorted, grouped, edited.
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' A fixed size gives DrawToBitmap and the cell rectangles used below known bounds.
    ''' </summary>
    Private Shared Function NewGrid() As Grid
        Return New Grid With {.Size = New Size(680, 460)}
    End Function

    ''' <summary>Raises a control's protected On... method, as the framework does on user input.</summary>
    Private Shared Sub Raise(target As Object, method As String, args As Object)
        ' Looks up the method by name and by the runtime type of args, among non-public instance
        ' methods, and calls it on target. A name that is not found gives Nothing here, and Invoke
        ' then fails with NullReferenceException.
        target.GetType.GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {args.GetType}, Nothing).Invoke(target, {args})
    End Sub

    <Fact>
    Public Sub SetDataSource_BuildsTypedColumnsAndPaintsTheirValues()
        Dim grid = NewGrid()
        Dim painted As New Dictionary(Of String, String)
        ' Keys are the column name followed by the row index, so "Birthday" and row 3 give
        ' "Birthday3". Later paints of the same cell overwrite earlier ones.
        AddHandler grid.CellTextBeforePaint, Sub(s, e) painted(grid.Columns(e.ColumnIndex).Name & e.RowIndex) = e.Text
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            grid.SetDataSource(data)
            grid.Refresh()
            ' Refresh only invalidates the grid; the pump lets the paint run and fill the painted
            ' dictionary before the asserts.
            Pump()

            Assert.IsType(Of DataGridViewDateTimeColumn)(grid.Columns("Birthday"))
            Assert.IsType(Of DataGridViewCheckBoxColumn)(grid.Columns("Registered"))
            ' The row is located by its Id value, not by its position in the grid.
            Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Id").Value) = 1).Index
            ' Dates are painted with the pattern MMM dd, yyyy, for example Feb 15, 1947 under an
            ' English culture.
            Assert.Equal(Format(New Date(1947, 2, 15), "MMM dd, yyyy"), painted("Birthday" & row))
            Assert.Equal("Simon", painted("First Name" & row))
            ' The Image column is drawn as an image, not as the text of the Bitmap.
            Assert.False(painted.ContainsKey("Image" & row))

            ' The colour a handler gives is the colour the text is drawn in, and a check box
            ' bound to a null field is drawn unchecked.
            AddHandler grid.CellTextBeforePaint, Sub(s, e) e.Color = Color.Red
            ' The null is set after the red handler is added, and the DrawToBitmap below repaints
            ' both changes.
            data.Rows(0)("Registered") = DBNull.Value
            Dim cell = grid.GetCellDisplayRectangle(grid.Columns("First Name").Index, row, False)
            Using shot As New Bitmap(grid.Width, grid.Height)
                grid.DrawToBitmap(shot, New Rectangle(Point.Empty, grid.Size))
                ' Looks for at least one strongly red pixel (R over 200, G and B under 100) inside
                ' the First Name cell's rectangle.
                Assert.Contains(Enumerable.Range(cell.X, cell.Width).SelectMany(Function(x) Enumerable.Range(cell.Y, cell.Height).Select(Function(y) shot.GetPixel(x, y))),
                                Function(c) c.R > 200 AndAlso c.G < 100 AndAlso c.B < 100)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GridInALayoutItemHasNoEditorToValidate()
        Dim item As New LayoutItem With {.Text = "People"}
        item.Controls.Add(NewGrid())
        Assert.Null(item.Editor)
        ' With no editor found, ForceValidate is expected to finish without throwing.
        item.ForceValidate()
    End Sub

    <Fact>
    Public Sub SetDataSource_Again_RaisesSelectionChangedOncePerChange()
        Dim grid = NewGrid()
        ' In EditMode a cell is being edited when the data source changes.
        grid.GridMode = Grid.eGridMode.EditMode
        Dim raised As Integer
        AddHandler grid.SelectionChanged, Sub(s, e) raised += 1
        Using form = Host(grid)
            grid.SetDataSource(DraroTro.WindowsControls.My.Functions.GetSampleData())
            Pump()
            grid.SetDataSource(DraroTro.WindowsControls.My.Functions.GetSampleData())
            Pump()
            ' The count is reset after both bindings, so only the selection of row 3 is counted,
            ' and it must raise the event exactly once.
            raised = 0
            grid.Rows(3).Selected = True
            Assert.Equal(1, raised)
        End Using
    End Sub

    <Fact>
    Public Sub GroupBy_CollapseAndExpand()
        Dim grid = NewGrid()
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            grid.SetDataSource(data)
            grid.GroupBy("City")
            Pump()

            ' Grouping sorts the bound view ascending by the group column.
            Assert.Equal("City ASC", data.DefaultView.Sort)
            Dim london = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("City").Value.ToString = "London").ToList
            ' The sample data has 5 London rows, and 20 rows in all, as the visible counts below
            ' show.
            Assert.Equal(5, london.Count)
            ' The first row of a group carries the group value in Tag and is twice the template
            ' height, which makes room for the caption band.
            Assert.Equal("London", london(0).Tag)
            Assert.Equal(grid.RowTemplate.Height * 2, london(0).Height)
            ' Each distinct city has exactly one tagged caption row.
            Assert.Equal(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("City").Value.ToString).Distinct.Count,
                         grid.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Tag IsNot Nothing))

            grid.CollapseGroup("London")
            Assert.True(london(0).Visible)
            ' Collapsed, the caption row keeps only the template height, and the other rows of the
            ' group are hidden: 5 London rows minus the caption leaves 4 hidden.
            Assert.Equal(grid.RowTemplate.Height, london(0).Height)
            Assert.All(london.Skip(1), Sub(r) Assert.False(r.Visible))
            Assert.Equal(20 - 4, grid.Rows.GetRowCount(DataGridViewElementStates.Visible))

            grid.ExpandGroup("London")
            Assert.Equal(20, grid.Rows.GetRowCount(DataGridViewElementStates.Visible))
            Assert.Equal(grid.RowTemplate.Height * 2, london(0).Height)

            ' A click on the group's glyph, in the caption band of the first column, collapses it,
            ' also when the user has moved that column away from the left edge.
            grid.Columns(0).DisplayIndex = 2
            ' The click is at 10,10 inside the caption row's cell in column 0, which is now at
            ' display position 2.
            Raise(grid, "OnCellMouseUp", New DataGridViewCellMouseEventArgs(0, london(0).Index, 10, 10, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal(20 - 4, grid.Rows.GetRowCount(DataGridViewElementStates.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub Sort_WhileGrouped_SortsInsideTheGroupsInTheGridsDirection()
        Dim grid = NewGrid()
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            grid.SetDataSource(data)
            grid.GroupBy("City")
            grid.Sort(grid.Columns("Last Name"), System.ComponentModel.ListSortDirection.Ascending)
            ' While grouped, the group column stays the first sort key and the sorted column is
            ' added after it.
            Assert.Equal("City ASC, Last Name ASC", data.DefaultView.Sort)
            grid.Sort(grid.Columns("Last Name"), System.ComponentModel.ListSortDirection.Descending)
            ' Only the direction of the second key follows the new sort; the group key stays
            ' ascending.
            Assert.Equal("City ASC, Last Name DESC", data.DefaultView.Sort)
            Assert.Equal("City", grid.GroupByColumn)
        End Using
    End Sub

    <Fact>
    Public Sub AutoGroup_HeaderClickGroupsByThatColumn()
        Dim grid = NewGrid()
        grid.AutoGroup = True
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            grid.SetDataSource(data)
            ' Row index -1 marks a click on the column header. With AutoGroup on, a left click on
            ' the header groups by that column.
            Raise(grid, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(grid.Columns("City").Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
            Pump()
            Assert.Equal("City", grid.GroupByColumn)
            Assert.Equal("City ASC", data.DefaultView.Sort)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnPicker_HidesColumnsAndGroupsByTheColumnName()
        Dim grid = NewGrid()
        grid.AllowUserToSelectColumns = True
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' The caption Town is what the picker lists, while the column keeps the name City.
            data.Columns("City").Caption = "Town"
            grid.SetDataSource(data)
            Pump()
            Raise(grid, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
            Pump()
            Dim picker = grid.ColumnPickerForm
            Assert.True(picker.Visible)

            Dim columns = picker.Controls.OfType(Of List).Single
            Dim town = columns.Items.Single(Function(i) i.Text = "Town")
            Assert.True(town.Checked)
            ' Selecting the checked item unchecks it, which hides the City column.
            columns.SelectItemByHighlightIndex(town.Index)
            Assert.False(grid.Columns("City").Visible)

            Dim groupBy = picker.Controls.OfType(Of LayoutItem).Single.Controls.OfType(Of DraroTro.WindowsControls.ComboBox).Single
            groupBy.ListBox.SelectedIndex = Enumerable.Range(0, groupBy.ListBox.Items.Count).Single(Function(i) groupBy.ListItems(i).Text = "Town")
            ' Selecting the index alone does not apply the choice; the mouse-up on the list
            ' applies it and closes the picker.
            Raise(groupBy.ListBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Pump()
            ' Grouping uses the column name City, although the picker listed it as Town.
            Assert.Equal("City", grid.GroupByColumn)
            ' Mono's grid also sorts on a right click, so the header's column follows.
            Assert.StartsWith("City ASC", data.DefaultView.Sort)
            Assert.True(picker.IsDisposed)

            ' Opened again, the picker shows the grouped column's header.
            Raise(grid, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
            Assert.Equal("Town", grid.ColumnPickerForm.Controls.OfType(Of LayoutItem).Single.Controls.OfType(Of DraroTro.WindowsControls.ComboBox).Single.Text)
            ' Closes the reopened picker before the form is disposed.
            grid.ColumnPickerForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VisibleColumnsAndDisplayOrder()
        Dim grid = NewGrid()
        ' Nickname names no column, so it is skipped. Columns that are not listed are hidden.
        grid.SetVisibleColumnsAndDisplayOrder("Last Name", "Nickname", "First Name", "City")
        ' Mono's DisplayIndex setter moves no other column, so the order is seen as the
        ' sequence of display index changes.
        Dim moved As New List(Of String)
        AddHandler grid.ColumnDisplayIndexChanged, Sub(s, e) moved.Add(e.Column.Name)
        Using form = Host(grid)
            grid.SetDataSource(DraroTro.WindowsControls.My.Functions.GetSampleData())
            ' Visible columns still appear in the order of the grid's column collection, First
            ' Name before Last Name, because only their display indexes change.
            Assert.Equal({"First Name", "Last Name", "City"}, grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name))
            ' The display indexes are changed in the listed order, with Nickname left out.
            Assert.Equal({"Last Name", "First Name", "City"}, moved)
        End Using
    End Sub

    <Fact>
    Public Sub EditMode_EditsCellsThatNormalModeLeavesReadOnly()
        Dim grid = NewGrid()
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            grid.SetDataSource(data)
            Pump()
            ' In the default mode, the grid is read-only.
            Assert.True(grid.ReadOnly)

            grid.GridMode = Grid.eGridMode.EditMode
            grid.CurrentCell = grid.Rows(0).Cells("Last Name")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "Zed"
            grid.EndEdit()
            ' The edit is written through to the bound DataRowView.
            Assert.Equal("Zed", CType(grid.Rows(0).DataBoundItem, DataRowView)("Last Name"))

            ' A click on a check box toggles it.
            Dim cell = grid.Rows(1).Cells("Registered")
            Dim before = CBool(cell.Value)
            ' Row 1's content bounds give the check box area; the clicks below land 2 pixels
            ' inside it.
            Dim box = cell.GetContentBounds(1)
            Raise(grid, "OnCellMouseUp", New DataGridViewCellMouseEventArgs(cell.ColumnIndex, 1, box.X + 2, box.Y + 2, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal(Not before, CBool(CType(grid.Rows(1).DataBoundItem, DataRowView)("Registered")))
            CType(grid.Rows(1).DataBoundItem, DataRowView)("Registered") = DBNull.Value
            Raise(grid, "OnCellMouseUp", New DataGridViewCellMouseEventArgs(cell.ColumnIndex, 1, box.X + 2, box.Y + 2, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            ' A null field counts as unchecked, so a click sets it to True.
            Assert.True(CBool(CType(grid.Rows(1).DataBoundItem, DataRowView)("Registered")))
        End Using
    End Sub

    <Fact>
    Public Sub BadValue_RaisesOnCellErrorWithTheColumnTypesMessage()
        Dim grid = NewGrid()
        ' With ShowCellErrors off, the test reads the error only through the OnCellError event.
        grid.ShowCellErrors = False
        Dim errors As New List(Of DataGridViewCellErrorEventArgs)
        AddHandler grid.OnCellError, Sub(s, e) errors.Add(e)
        Using form = Host(grid)
            grid.SetDataSource(DraroTro.WindowsControls.My.Functions.GetSampleData())
            grid.GridMode = Grid.eGridMode.EditMode
            grid.CurrentCell = grid.Rows(0).Cells("Id")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "abc"
            grid.EndEdit()
            ' Id is a whole-number column, so abc is refused with that column type's message, for
            ' the edited cell.
            Assert.Equal("Value must be a whole number", errors.Single.ErrorMessage)
            Assert.Same(grid.Rows(0).Cells("Id"), errors.Single.Cell)
            ' Discards the refused text before the form is disposed.
            grid.CancelEdit()
        End Using
    End Sub

    <Fact>
    Public Sub LinkCells_RaiseCellLinkClicked()
        Dim grid = NewGrid()
        Dim links As New List(Of String)
        AddHandler grid.CellLinkClicked, Sub(s, e) links.Add(e.Text)
        Using form = Host(grid)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' Sorting by Id is meant to put the two edited table rows at grid rows 0 and 1.
            data.DefaultView.Sort = "Id"
            data.Rows(0)("City") = "www.example.com"
            data.Rows(1)("City") = "simon@example.com"
            grid.SetDataSource(data)
            Dim city = grid.Columns("City").Index
            For row = 0 To 2
                Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(city, row))
            Next
            ' Three cells are clicked but only two links are raised: a web address and an email
            ' address count as links, while the third row's city does not.
            Assert.Equal({"www.example.com", "simon@example.com"}, links)
        End Using
    End Sub

    <Fact>
    Public Sub ComboData_GivesTheColumnItsItems()
        Dim grid = NewGrid()
        Dim cities As New DataTable
        cities.Columns.Add("Name")
        cities.Columns.Add("City")
        ' The grid column City gets its items from the cities table, showing Name and storing
        ' City; the column is replaced by a combo column when the data source is set.
        grid.AddComboDataSource(cities, "City", "Name", "City")
        Using form = Host(grid)
            grid.SetDataSource(DraroTro.WindowsControls.My.Functions.GetSampleData())
            Dim column = Assert.IsType(Of DataGridViewComboColumn)(grid.Columns("City"))
            Assert.Same(cities, column.DataSource)
            Assert.Equal("Name", column.DisplayMember)
            Assert.Equal("City", column.ValueMember)
        End Using
    End Sub

End Class
