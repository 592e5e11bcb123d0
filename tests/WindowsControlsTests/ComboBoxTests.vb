''' <summary>
''' Tests for a custom ComboBox that binds to a sample DataTable or a list of ComboBoxPerson through
''' DisplayMember, ValueMember and DataSource, then is hosted on a form and driven by typed text,
''' keys and mouse. The tests check text completion, drop-down filtering, value lookup, the
''' LimitToList focus rule, border painting and the Display All row. NewCombo builds every combo
''' under test. TypeAhead types through the underlying text box. DropDown reaches the popup that
''' holds the list box. Each test hosts its combo with Host and disposes the form at the end of its
''' Using block.
''' </summary>
Public Class ComboBoxPerson
    Public Property Id As Integer
    Public Property Name As String
End Class

''' <summary>A typed table, as a designer generates one.</summary>
Public Class ComboBoxPeopleTable
    Inherits DataTable
End Class

Public Class ComboBoxTests

    ''' <summary>
    ''' Returns a new list on each call, so the sort near the end of the second test changes no
    ''' other test's data. The tests depend on these ids and names: "ja" matches only Jane, Value 2
    ''' is John, and Simon has Id 1.
    ''' </summary>
    Private Shared Function People() As List(Of ComboBoxPerson)
        Return New List(Of ComboBoxPerson) From {
            New ComboBoxPerson With {.Id = 1, .Name = "Simon"},
            New ComboBoxPerson With {.Id = 2, .Name = "John"},
            New ComboBoxPerson With {.Id = 3, .Name = "Jane"}}
    End Function

    ''' <summary>
    ''' DisplayMember and ValueMember are assigned before DataSource, and ShowDisplayAllItem is set
    ''' in the initializer, so all of them are already in place when the source is assigned.
    ''' </summary>
    Private Shared Function NewCombo(source As Object, display As String, value As String, Optional displayAll As Boolean = False) As DraroTro.WindowsControls.ComboBox
        Dim combo As New DraroTro.WindowsControls.ComboBox With {.Location = New Point(10, 10), .Width = 200, .ShowDisplayAllItem = displayAll}
        combo.DisplayMember = display
        combo.ValueMember = value
        combo.DataSource = source
        Return combo
    End Function

    Private Shared Sub TypeAhead(combo As DraroTro.WindowsControls.ComboBox, typed As String)
        ' The condition given to Pump becomes true once completion has replaced the typed text.
        ' For example, "sa" becomes "Sam".
        combo.UnderlyingTextBox.Text = typed
        Pump(Function() combo.Text <> typed)
    End Sub

    Private Shared Function DropDown(combo As DraroTro.WindowsControls.ComboBox) As Form
        ' FindForm on the list box returns the popup form that contains it, not the host form.
        ' Visible and Opacity are therefore read from the popup.
        Return combo.ListBox.FindForm()
    End Function

    <Fact>
    Public Sub TypingCompletesFromTheTableAndEnterPicksTheItem()
        Dim combo = NewCombo(DraroTro.WindowsControls.My.Functions.GetSampleData(), "First Name", "Id")
        Dim picked As ListItem = Nothing
        AddHandler combo.ItemSelected, Sub(sender, e) picked = e.Item
        Using form = Host(combo)
            combo.Focus()
            TypeAhead(combo, "sa")
            Assert.Equal("Sam", combo.Text)
            ' Only the completed tail is selected, so the next keystroke overwrites "m" and the
            ' typed "sa" stays.
            Assert.Equal("m", combo.UnderlyingTextBox.SelectedText)
            Assert.True(DropDown(combo).Visible)
            Assert.Equal(3, combo.ListBox.Items.Count)

            ControlInput.Key(combo.UnderlyingTextBox, Windows.Forms.Keys.Enter)
            Assert.Equal("Sam", picked.Text)
            ' 13 is the Id of the Sam row in the sample table, read through ValueMember "Id".
            Assert.Equal(13, combo.Value)
            Assert.False(DropDown(combo).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ListSourceFiltersDrawsLooksUpAndSorts()
        Dim errors As New List(Of Exception)
        ' Exceptions thrown in handlers while messages are pumped go to
        ' Application.ThreadException rather than to the test. They are collected here and
        ' asserted empty at the end.
        Dim record As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, record
        Dim combo = NewCombo(People(), "Name", "Id")
        Dim drawn = 0
        ' Counts DrawItem events, to show that the filtered list is painted by the control's owner
        ' drawing.
        AddHandler combo.ListBox.DrawItem, Sub() drawn += 1
        Try
            Using form = Host(combo)
                combo.Focus()
                TypeAhead(combo, "ja")
                Assert.Equal("Jane", combo.Text)
                Assert.Equal(1, combo.ListBox.Items.Count)
                Pump(Function() drawn > 0)
                Assert.True(drawn > 0)

                ' Setting Value looks up the item whose Id is 2, which is John. It also clears the
                ' "ja" filter, so all three items return, in source order with Simon first.
                combo.Value = 2
                Assert.Equal("John", combo.Text)
                Assert.Equal(3, combo.ListBox.Items.Count)
                Assert.Equal("Simon", combo(0).Text)
            End Using
        Finally
            ' The handler is removed in Finally so that later tests never add to this test's list.
            RemoveHandler Application.ThreadException, record
        End Try
        Assert.Empty(errors)

        Dim sorted As New List(Of Object)(People())
        ' SortByDisplayMember compares the Name property, which puts Jane before John before
        ' Simon.
        sorted.Sort(New ComboList.SortByDisplayMember("Name"))
        Assert.Equal({"Jane", "John", "Simon"}, sorted.Select(Function(p) CType(p, ComboBoxPerson).Name))
    End Sub

    <Fact>
    Public Sub LimitToListKeepsFocusUntilTheTextIsAnItem()
        ' The same rule is checked once with a DataTable source and once with a list source.
        For Each combo In {NewCombo(DraroTro.WindowsControls.My.Functions.GetSampleData(), "First Name", "Id"), NewCombo(People(), "Name", "Id")}
            combo.LimitToList = True
            Dim other As New TextField With {.Location = New Point(10, 100)}
            Using form = Host(combo, other)
                combo.Focus()
                ' Text is set directly with no completion, and "Zed" matches no item. Leaving the
                ' control is refused, and the tooltip explains why.
                combo.UnderlyingTextBox.Text = "Zed"
                other.Focus()
                Pump()
                Assert.False(other.Focused)
                Assert.Equal("Please select an item from the list", combo.TextField.ToolTip.GetToolTip(combo.UnderlyingTextBox))

                TypeAhead(combo, "Simo")
                other.Focus()
                Pump()
                Assert.True(other.Focused)
                Assert.Equal("Simon", combo.Text)
                ' Simon has Id 1 in both sources, so one assertion covers both combos.
                Assert.Equal(1, combo.Value)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub TypedTextFindsItsValuePastRowsWithNoName()
        Dim table As New DataTable
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("Name")
        ' A row with a DBNull name comes before the match, so the text lookup has to pass over it
        ' to reach Ann with Id 2.
        table.Rows.Add(1, DBNull.Value)
        table.Rows.Add(2, "Ann")
        Dim combo = NewCombo(table, "Name", "Id")
        Dim other As New TextField With {.Location = New Point(10, 100)}
        Using form = Host(combo, other)
            combo.Focus()
            combo.UnderlyingTextBox.Text = "Ann"
            ' Moving focus away commits the typed text, which then resolves to a value.
            other.Focus()
            Pump()
            Assert.Equal(2, combo.Value)
        End Using
    End Sub

    <Fact>
    Public Sub KeysAndMouseOpenTheListAndPickAnItem()
        Dim combo = NewCombo(People(), "Name", "Id")
        Using form = Host(combo)
            combo.Focus()
            ControlInput.Key(combo.UnderlyingTextBox, Windows.Forms.Keys.F4)
            Assert.True(DropDown(combo).Visible)
            ' An Opacity of 1.0 shows that the popup is fully shown on F4.
            Assert.Equal(1.0, DropDown(combo).Opacity)
            ' Down moves the selection to John, the second item.
            ControlInput.Key(combo.UnderlyingTextBox, Windows.Forms.Keys.Down)
            Assert.Equal("John", combo.Text)
            ControlInput.Key(combo.UnderlyingTextBox, Windows.Forms.Keys.Escape)
            Assert.False(DropDown(combo).Visible)

            ' A mouse up 5 pixels from the right edge, on the drop-down area, opens the list.
            ControlInput.Mouse(combo, "OnMouseUp", combo.Width - 5, 5)
            Pump()
            Assert.True(DropDown(combo).Visible)
            ' The list shows three rows, so its height divided by 3 gives one row. With a 60 pixel
            ' list, rows are 20 high and y = 43 falls in the third row, Jane.
            Dim rowHeight = DropDown(combo).Controls(0).Height \ 3
            ' The move comes first so the row under the pointer is tracked before the mouse up
            ' picks it.
            ControlInput.Mouse(combo.ListBox, "OnMouseMove", 5, rowHeight * 2 + 3)
            ControlInput.Mouse(combo.ListBox, "OnMouseUp", 5, rowHeight * 2 + 3)
            Assert.Equal("Jane", combo.Text)
            Assert.Equal(3, combo.Value)
            Assert.False(DropDown(combo).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub BorderColorsSetOnTheComboBoxArePainted()
        Dim combo = NewCombo(People(), "Name", "Id")
        Dim other As New TextField With {.Location = New Point(10, 100)}
        combo.BorderColor = Color.Red
        combo.SelectionBorderColor = Color.Blue
        Using form = Host(combo, other)
            Dim edge = Function()
                           Using picture As New Bitmap(combo.Width, combo.Height)
                               combo.DrawToBitmap(picture, New Rectangle(Point.Empty, combo.Size))
                               ' The pixel at x 0, half way down, lies on the left border, so it
                               ' shows the border colour in use.
                               Return picture.GetPixel(0, combo.Height \ 2).ToArgb
                           End Using
                       End Function
            other.Focus()
            Pump()
            ' Red is BorderColor while unfocused, and Blue is SelectionBorderColor once the combo
            ' has focus.
            Assert.Equal(Color.Red.ToArgb, edge())
            combo.Focus()
            Pump()
            Assert.Equal(Color.Blue.ToArgb, edge())
        End Using
    End Sub

    <Fact>
    Public Sub DisplayAllRowLeadsTheListUntilItIsFiltered()
        Dim table As New ComboBoxPeopleTable
        ' Merge copies the 20 sample rows into the table subclass.
        table.Merge(DraroTro.WindowsControls.My.Functions.GetSampleData())
        For Each combo In {NewCombo(table, "First Name", "Id", True), NewCombo(People(), "Name", "Id", True)}
            Using form = Host(combo)
                ' The table gives 20 rows plus Display All, which is 21. The list gives 21 - 17 =
                ' 4, that is 3 people plus Display All.
                Assert.Equal(21 - If(combo.DataSource Is table, 0, 17), combo.ListBox.Items.Count)
                Assert.Equal("Display All", combo(0).Text)

                combo.Value = 2
                Assert.Equal("John", combo.Text)
                combo.Focus()
                TypeAhead(combo, "si")
                Assert.Equal("Simon", combo.Text)
                ' After filtering on "si", Display All no longer leads and Simon is first.
                Assert.Equal("Simon", combo(0).Text)
            End Using
        Next
        ' The Display All row is never added to the source table, which still has 20 rows.
        Assert.Equal(20, table.Rows.Count)
    End Sub

End Class
