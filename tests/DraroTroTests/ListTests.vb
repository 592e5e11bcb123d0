Imports DraroTro.WindowsControls

''' <summary>
''' The List as a form hosts it: bound or filled by AddItem, checked, filtered, sorted.
''' </summary>
Public Class ListTests

    Private Shared Function NewList(type As List.eListType) As List
        Return New List With {.Type = type, .Size = New Size(200, 300), .DisplayMember = "First Name", .ValueMember = "Id"}
    End Function

    <Fact>
    Public Sub CheckedList_ValueHoldsTheCheckedRows()
        Dim shown = NewList(List.eListType.CheckedList)
        Dim checkedRows As New List(Of Object)
        AddHandler shown.ItemCheckedChanged, Sub(s, e) checkedRows.Add(e.DataBoundItem)
        Using form = Host(shown)
            Dim data = DraroTro.WindowsControls.My.Functions.GetSampleData()
            shown.DataSource = data
            shown.SelectItemByHighlightIndex(1)
            shown.SelectItemByHighlightIndex(2)

            Assert.Equal({"John", "Chris"}, shown.CheckedItems.Select(Function(i) i.Text))
            Assert.Equal({data.Rows(1), data.Rows(2)}, checkedRows)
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
            shown.SelectItemByHighlightIndex(shown.TopIndex - 1)
            Assert.True(shown.SelectAll)
            Assert.Equal(20, shown.CheckedItems.Count)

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
            shown.Filter("w")
            Assert.Equal({"Wendy"}, shown.VisibleItems.Select(Function(i) i.Text))
            Assert.Equal("Wendy", shown.SelectedItem.Text)

            shown.Filter("S")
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
            people.Value = 5
            Assert.Equal(5, people.SelectedItem.Value)

            names.DataSource = DraroTro.WindowsControls.My.Functions.GetSampleList()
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
            shown.Sort()
            Assert.Equal({"a", "b", "c"}, shown.Items.Select(Function(i) i.Text))
            shown.SelectItemByHighlightIndex(0)
            Assert.Equal("a", shown.SelectedItem.Text)
            shown.SelectedIndex += 1
            Assert.Equal("b", shown.SelectedItem.Text)
        End Using
    End Sub

End Class
