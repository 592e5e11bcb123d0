Imports DraroTro.WindowsControls

''' <summary>A typed table, as a designer generates one.</summary>
Public Class PeopleTable
    Inherits DataTable
End Class

''' <summary>
''' The List as a form hosts it: bound or filled by AddItem, checked, filtered, sorted.
''' </summary>
Public Class ListTests

    Private Shared Function NewList(type As List.eListType) As List
        ' DisplayMember and ValueMember name the sample data's "First Name" and "Id" columns,
        ' which the later assertions read.
        Return New List With {.Type = type, .Size = New Size(200, 300), .DisplayMember = "First Name", .ValueMember = "Id"}
    End Function

    <Fact>
    Public Sub CheckedList_ValueHoldsTheCheckedRows()
        Dim shown = NewList(List.eListType.CheckedList)
        Dim checkedRows As New List(Of Object)
        AddHandler shown.ItemCheckedChanged, Sub(s, e) checkedRows.Add(e.DataBoundItem)
        Using form = Host(shown)
            Dim data As New PeopleTable
            ' Merging into PeopleTable makes the source a DataTable subclass, as a
            ' designer-generated typed table would be.
            data.Merge(DraroTro.WindowsControls.My.Functions.GetSampleData())
            shown.DataSource = data
            ' In a checked list, highlighting an index checks that item. Rows 1 and 2 are checked
            ' here, and each raises one ItemCheckedChanged that carries its bound row.
            shown.SelectItemByHighlightIndex(1)
            shown.SelectItemByHighlightIndex(2)

            Assert.Equal({"John", "Chris"}, shown.CheckedItems.Select(Function(i) i.Text))
            Assert.Equal({data.Rows(1), data.Rows(2)}, checkedRows)
            ' For a checked list bound to a table, Value is a DataTable of the checked rows, here
            ' Ids 2 and 3.
            Dim value As DataTable = shown.Value
            Assert.Equal({2, 3}, value.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Id"))))
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllRow_ChecksAndUnchecksEveryItem()
        Dim shown = NewList(List.eListType.CheckedList)
        shown.ShowSelectAll = True
        Using form = Host(shown)
            shown.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' With ShowSelectAll, the select-all row is addressed at TopIndex - 1. Checking it
            ' checks all 20 sample rows.
            shown.SelectItemByHighlightIndex(shown.TopIndex - 1)
            Assert.True(shown.SelectAll)
            Assert.Equal(20, shown.CheckedItems.Count)

            ' Unchecking one item clears SelectAll and leaves 19. Checking it again sets SelectAll
            ' back, and the select-all row then unchecks everything.
            shown.SelectItemByHighlightIndex(0)
            Assert.False(shown.SelectAll)
            Assert.Equal(19, shown.CheckedItems.Count)

            shown.SelectItemByHighlightIndex(0)
            Assert.True(shown.SelectAll)
            shown.SelectItemByHighlightIndex(shown.TopIndex - 1)
            Assert.Empty(shown.CheckedItems)
        End Using
    End Sub

    <Fact>
    Public Sub Filter_ShowsMatchesAndSelectsTheFirst()
        Dim shown = NewList(List.eListType.Normal)
        Using form = Host(shown)
            shown.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' Scrolled down first: the one match is the list's top row.
            shown.TopIndex = 5
            ' Filtering selects the first remaining row and scrolls back, so TopIndex goes from 5
            ' to 0.
            shown.Filter("w")
            Assert.Equal({"Wendy"}, shown.VisibleItems.Select(Function(i) i.Text))
            Assert.Equal("Wendy", shown.SelectedItem.Text)
            Assert.Equal(0, shown.TopIndex)

            shown.Filter("S")
            ' Highlight indexes count visible rows, so index 1 under the filter picks
            ' VisibleItems(1).
            shown.SelectItemByHighlightIndex(1)
            Assert.Equal(shown.VisibleItems(1).Text, shown.SelectedItem.Text)

            shown.ClearFilter()
            Assert.Equal(20, shown.VisibleItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Value_SetByValue()
        Dim people = NewList(List.eListType.Normal)
        Dim names = New List With {.Type = List.eListType.CheckedList, .Size = New Size(200, 300), .Left = 250, .DisplayMember = "Name", .ValueMember = "Name"}
        Using form = Host(people, names)
            people.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' In a normal list, Value takes a ValueMember value and selects the matching item.
            people.Value = 5
            Assert.Equal(5, people.SelectedItem.Value)

            names.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleList()
            ' In a checked list, Value takes a list of ValueMember values and checks those items.
            ' It reads back as the bound Person objects, not the names.
            names.Value = New List(Of Object) From {"Carol", "Sam"}
            Assert.Equal({"Carol", "Sam"}, names.CheckedItems.Select(Function(i) i.Text))
            Dim value As List(Of Object) = names.Value
            Assert.Equal({"Carol", "Sam"}, value.Select(Function(p) CType(p, Person).Name))
        End Using
    End Sub

    <Fact>
    Public Sub Sort_OrdersTheItemsAndTheSelectionFollows()
        Dim shown As New List With {.Size = New Size(200, 300)}
        Using form = Host(shown)
            shown.AddItem("b", 2)
            shown.AddItem("a", 1)
            shown.AddItem("c", 3)
            ' Items added by AddItem, with no data source, sort by their text. SelectedIndex then
            ' moves within that order.
            shown.Sort()
            Assert.Equal({"a", "b", "c"}, shown.Items.Select(Function(i) i.Text))
            shown.SelectItemByHighlightIndex(0)
            Assert.Equal("a", shown.SelectedItem.Text)
            shown.SelectedIndex += 1
            Assert.Equal("b", shown.SelectedItem.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CheckedList_AddedItemsRaiseOneCheckEachAndGridColumnsAreItsValue()
        Dim added = NewList(List.eListType.CheckedList)
        Dim columns = NewList(List.eListType.CheckedList)
        columns.Left = 250
        Dim grid As New Windows.Forms.DataGridView
        grid.Columns.Add("City", "Town")
        grid.Columns.Add("Name", "Name")
        Dim raised As Integer
        AddHandler added.ItemCheckedChanged, Sub(s, e) raised += 1
        Using form = Host(added, columns)
            added.AddItem("a", 1)
            added.AddItem("b", 2)
            added.AddItem("c", 3)
            added.SelectItemByHighlightIndex(0)
            ' AddItem raises no check events. Only the one check does, so raised is 1.
            Assert.Equal(1, raised)

            ' Bound to a grid's column collection, a checked list's Value holds the checked
            ' DataGridViewColumn objects themselves, here the Name column at index 1.
            columns.DataSource = grid.Columns
            columns.SelectItemByHighlightIndex(1)
            Dim value As List(Of Object) = columns.Value
            Assert.Same(grid.Columns("Name"), value.Single)
        End Using
    End Sub

    <Fact>
    Public Sub AutoFit_KeepsToMaxHeightWithDescriptionsInside()
        Dim shown = NewList(List.eListType.Normal)
        shown.ForeColor = Color.Red
        shown.AutoFit = True
        ' 90 px holds four 22 px rows but not their 6 px of padding.
        shown.MaxHeight = 90
        shown.DescriptionMember = "City"
        Using form = Host(shown)
            shown.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleData()
            ' AutoFit sizes the list to its rows but keeps it within MaxHeight.
            Assert.InRange(shown.Height, 1, 90)
            ' The grey description is drawn beside the text, inside the list.
            Using shot As New Bitmap(shown.Width, shown.Height)
                shown.DrawToBitmap(shot, New Rectangle(Point.Empty, shown.Size))
                Assert.Contains(Enumerable.Range(2, shown.Width - 4).Select(Function(x) shot.GetPixel(x, 14)), Function(c) c.R = c.G AndAlso c.G = c.B AndAlso c.R < 200)
            End Using
        End Using
    End Sub

End Class
