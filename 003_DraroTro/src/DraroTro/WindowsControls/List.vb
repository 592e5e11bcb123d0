' Draws an owner-painted, scrollable list of ListItem rows with optional checkboxes, images and
' grey descriptions, filled by AddItem or by binding a DataTable, a DataGridViewColumnCollection
' or an IList. Mouse movement turns the cursor into HighlightIndex, an absolute position in
' VisibleItems. Pressing and releasing on one row selects and toggles that item and raises
' Validating1, and arrow keys move SelectedIndex. Painting starts at TopIndex, which the docked
' scroll bar, the wheel and selection changes move, while Render and ConfigureScrollBar size the
' control and bar from VisibleListItems. Each item's Index is its position in Items, which for
' bound data is also its source row.
Imports DraroTro.Library

Namespace DraroTro.WindowsControls
<System.Drawing.ToolboxBitmap(GetType(List), "List.bmp")> _
Public Class List
    Inherits System.Windows.Forms.UserControl
    Implements Library.IControl

#Region " Declarations "
    ''' <summary>
    ''' The list type decides whether a checkbox, an image, both or neither sit before the text, and
    ''' so sets the x offsets used by painting and by the width calculations.
    ''' </summary>
    Enum eListType
        Normal
        CheckedList
        ImageList
        CheckedImageList
    End Enum

    ''' <summary>
    ''' Row height in pixels, given to ItemHeight by the constructor; all row geometry is computed
    ''' from ItemHeight, so this only seeds it.
    ''' </summary>
    Private Const DefaultItemHeight As Integer = 22
    ''' <summary>
    ''' Left margin for the checkbox, for the image of an ImageList, and for the text of a Normal
    ''' list.
    ''' </summary>
    Private Const ItemPadding As Integer = 4
    ''' <summary>
    ''' Lower bound for both GetTotalWidth and GetMaxItemWidth, so short texts never make the list
    ''' narrower than 180 pixels.
    ''' </summary>
    Private Const MinWidth As Integer = 180

    ''' <summary>
    ''' Raised from Item_CheckedChanged with the item and, for a DataTable or IList source, the
    ''' source row found through the item's Index.
    ''' </summary>
    Event ItemCheckedChanged As EventHandler(Of ListItemEventArgs)
    ''' <summary>
    ''' Raised after each mouse toggle; a handler that sets IsError makes SelectItemByHighlightIndex
    ''' flip the item's check back.
    ''' </summary>
    Event Validating1 As EventHandler(Of Library.ValidatingEventArgs) Implements Library.IControl.Validating
    Event ItemDoubleClick As EventHandler(Of ListItemEventArgs)

    Private _ScrollBar As VScrollBar
    Private _DataSource As Object

    ' Individual item properties
    Private _Items As List(Of ListItem)
    ''' <summary>
    ''' Shared by every instance and overwritten by each constructor through SetCheckBoxSize; read
    ''' by all checkbox, image and text geometry.
    ''' </summary>
    Private Shared CheckBoxSize As Size
    Private _Type As eListType
    Private _ImageSize As Size
    Private _ItemHeight As Integer
    Private _IsFiltered As Boolean
    ''' <summary>
    ''' Cached width from GetTotalWidth; zero means not yet measured, and assigning a new DataSource
    ''' resets it to zero.
    ''' </summary>
    Private listWidth As Integer
    ''' <summary>
    ''' Nothing while unfiltered; Filter fills it with the matching items in Items order, and
    ''' VisibleItems returns it while IsFiltered is True.
    ''' </summary>
    Private FilteredItems As List(Of ListItem)

    ' Standard display properties
    Private _MaxListItems As Integer
    ''' <summary>
    ''' Number of rows that fit in the view; zero makes GetVisibleItemCount show every item.
    ''' </summary>
    Private _VisibleListItems As Integer
    Private _MaxHeight As Integer
    Private _BorderStyle As ButtonBorderStyle
    Private _BorderColor As Color = Styles.Colors.DefaultBorderColor
    Private _SelectAll As Boolean
    ''' <summary>
    ''' Position in Items of the selected item, with -2 meaning no selection. The constructor does
    ''' not set it, so it starts at 0 until the Items setter or a data load resets it.
    ''' </summary>
    Private _SelectedIndex As Integer
    Private _ShowSelectAll As Boolean

    ' Individual item highlight properties
    Private _HighlightIndex As Integer
    ''' <summary>
    ''' OnPaint draws the hover highlight only while this is True; MouseMove sets it and MouseLeave
    ''' clears it.
    ''' </summary>
    Private _IsHighlighting As Boolean
    ''' <summary>
    ''' Row the left button went down on, or -2. MouseUp compares it with HighlightIndex so a click
    ''' counts only when pressed and released on the same row, and PaintItem uses it to draw a
    ''' pressed checkbox.
    ''' </summary>
    Private _MouseDownIndex As Integer

    ' Scroll bar properties
    Private _TopIndex As Integer
    ''' <summary>
    ''' When True, Render sizes the control to its items, and the Resize handler no longer derives
    ''' VisibleListItems from the height.
    ''' </summary>
    Private _AutoFit As Boolean
    Private _Locked As Boolean

    ' Databinding properties
    Private _ValueMember As String
    Private _DisplayMember As String
    Private _ImageMember As String
    Private _DescriptionMember As String
    Private _CheckedMember As String
    Private _FilterOnValueMember As Boolean

    ' List-specific variables
    Dim isAddingData As Boolean

    ' Special local variables for listing items from various types
    Private Table As DataTable

    ''' <summary>
    ''' Table, Columns and DataList hold the current data source by its type; the DataSource setter
    ''' sets at most one of them and clears the other two.
    ''' </summary>
    Private Columns As DataGridViewColumnCollection

    Private DataList As IList
    Private _UseIntegralHeight As Boolean
#End Region

#Region " Type-independent members "
    Public Property IsHighlighting() As Boolean
        Get
            Return _IsHighlighting
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only on a change, so the repeated True from every MouseMove does not force
            ' a repaint each time.
            If value <> _IsHighlighting Then
                _IsHighlighting = value
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each assignment repaints, so the pressed checkbox appears on MouseDown and returns to normal
    ''' when MouseUp sets -2.
    ''' </summary>
    Private Property MouseDownIndex() As Integer
        Get
            Return _MouseDownIndex
        End Get
        Set(ByVal value As Integer)
            _MouseDownIndex = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' HighlightIndex, TopIndex and painting index into this list; while filtered those positions
    ''' differ from each item's Index, which stays its position in Items.
    ''' </summary>
    Public ReadOnly Property VisibleItems() As List(Of ListItem)
        Get
            If IsFiltered Then
                Return FilteredItems
            Else
                Return Items
            End If
        End Get
    End Property
    Public Property FilterOnValueMember() As Boolean
        Get
            Return _FilterOnValueMember
        End Get
        Set(ByVal value As Boolean)
            _FilterOnValueMember = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning True checks every item; assigning False unchecks them only when all are checked.
    ''' So after a user unchecks one item, the sync in SelectItemByHighlightIndex sets False without
    ''' touching the other checks.
    ''' </summary>
    Public Property SelectAll() As Boolean
        Get
            Return _SelectAll
        End Get
        Set(ByVal value As Boolean)
            _SelectAll = value
            If value Then
                SelectAllItems(True)
            ElseIf AllItemsAreSelected() Then
                SelectAllItems(False)
            End If
        End Set
    End Property

#Region " Items "
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Items() As List(Of ListItem)
        Get
            Return _Items
        End Get
        Set(ByVal value As List(Of ListItem))
            _Items = value
            ' -2 clears the selection; the SelectedIndex setter ignores negatives, so the field is
            ' written directly.
            _SelectedIndex = -2
            ' Set the index of each ListItem
            If value IsNot Nothing Then
                ' Renumbering makes Index equal each item's position, which selection, painting
                ' and the checked-index helpers rely on.
                Dim Index As Integer = 0
                For Each Item As ListItem In value
                    Item.Index = Index
                    Index += 1
                Next
                ' CaptureEvents walks the new _Items, so it must come after the assignment above.
                CaptureEvents()
            End If
            Render()
        End Set
    End Property

    Property MaxListItems() As Integer
        Get
            Return _MaxListItems
        End Get
        Set(ByVal value As Integer)
            _MaxListItems = value
        End Set
    End Property

    Private Property VisibleListItems() As Integer
        Get
            Return _VisibleListItems
        End Get
        Set(ByVal value As Integer)
            ' Adjust the list height to fit an equal number of items
            If value > MaxListItems AndAlso MaxListItems > 0 Then
                ' For example, with MaxListItems 8 a requested 12 rows becomes 8; a MaxListItems
                ' of 0 means no cap.
                value = MaxListItems
            End If
            _VisibleListItems = value
            ' Render runs first so the scroll bar's visibility matches the new row count, then
            ' ConfigureScrollBar resets the range and scrolls to the top.
            Render()
            ConfigureScrollBar()
        End Set
    End Property

    Property MaxHeight() As Integer
        Get
            Return _MaxHeight
        End Get
        Set(ByVal value As Integer)
            _MaxHeight = value
        End Set
    End Property

    Protected Property BorderColor() As System.Drawing.Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BorderColor = value
        End Set
    End Property

    Public ReadOnly Property CheckedItems() As List(Of ListItem)
        Get
            ' Reads Items rather than VisibleItems, so checked items hidden by a filter are still
            ' included.
            Return (From item In Items Where item.Checked).ToList()
        End Get
    End Property

#End Region

#Region " DataSource "
    Public Property DataSource() As Object
        Get
            Return _DataSource
        End Get
        Set(ByVal value As Object)
            ' The source is stored before the items are built, which is why the AddItem overloads
            ' rely on isAddingData to skip their databound check during a load.
            _DataSource = value
            ' Nothing becomes 0 for an Integer, which makes GetTotalWidth measure again.
            listWidth = Nothing
            If value IsNot Nothing Then

                ' The same list object is cleared and refilled. DisplayMember, ValueMember, the
                ' other members and Type must be set before this assignment, because the load
                ' routines read them now.
                Items.Clear()

                ' Set the items in the list based on the data source type
                If TypeOf value Is DataTable Then
                    ' A DataTable matches by TypeOf, so derived tables work; the column collection
                    ' must be that exact type; any other IList is tested last.
                    Dim Data As DataTable = value
                    ' Save a reference to the datatable
                    Table = Data
                    Columns = Nothing
                    DataList = Nothing
                    AddItemsFromDataTable(Data)
                ElseIf value.GetType Is GetType(DataGridViewColumnCollection) Then
                    Dim ColumnCollection As DataGridViewColumnCollection = value
                    ' Save a reference to the column collection
                    Columns = ColumnCollection
                    Table = Nothing
                    DataList = Nothing
                    AddGridColumns(ColumnCollection)
                ElseIf GetType(IList).IsAssignableFrom(value.GetType) Then
                    Dim _List As IList = value
                    DataList = _List
                    Columns = Nothing
                    Table = Nothing
                    AddItemsFromList(_List)
                Else
                    ' By this point the items are already cleared and DataSource already holds the
                    ' rejected value.
                    Throw New Exception("Invalid data type")
                End If
            Else
                ' Assigning Nothing drops the source references but keeps the current items.
                Table = Nothing
                Columns = Nothing
                DataList = Nothing
            End If
        End Set
    End Property
#End Region

#Region " ScrollBar "
    Property ScrollBar() As System.Windows.Forms.VScrollBar
        Get
            Return _ScrollBar
        End Get
        Set(ByVal value As System.Windows.Forms.VScrollBar)
            _ScrollBar = value
        End Set
    End Property

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property TopIndex() As Integer
        Get
            Return _TopIndex
        End Get
        Set(ByVal value As Integer)
            _TopIndex = value
        End Set
    End Property

    Property AutoFit() As Boolean
        Get
            Return _AutoFit
        End Get
        Set(ByVal value As Boolean)
            _AutoFit = value
        End Set
    End Property

#End Region

#Region " DockInFooter "
    ''' <summary>
    ''' Always False; the setter ignores the value.
    ''' </summary>
    Property DockInFooter() As Boolean Implements Library.IControl.DockInFooter
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
#End Region

#Region " Lock "
    Property Locked() As Boolean Implements Library.IControl.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property
#End Region

#Region " Value "
    ''' <summary>
    ''' Reading returns the checked source rows (see GetCheckedDataboundItems). Writing a DataTable
    ''' or list checks the matching items, while a single value selects, without checking, the first
    ''' item with an equal value; Nothing selects an item whose value equals an empty string.
    ''' </summary>
    Property Value() As Object Implements Library.IControl.Value
        Get
            Return GetCheckedDataboundItems()
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then
                SelectItemByValue("")
            Else
                If TypeOf value Is DataTable Then
                    SelectItemsByValue(DirectCast(value, DataTable))
                ElseIf GetType(IList).IsAssignableFrom(value.GetType) Then
                    SelectItemsByValue(DirectCast(value, List(Of Object)))
                Else
                    SelectItemByValue(value)
                End If
            End If
        End Set
    End Property
#End Region

#Region " Miscellaneous "
    ''' <summary>
    ''' Must be set before binding, because image members are read only for the two image types.
    ''' </summary>
    Property Type() As eListType
        Get
            Return _Type
        End Get
        Set(ByVal value As eListType)
            _Type = value
        End Set
    End Property

    Property ImageSize() As System.Drawing.Size
        Get
            Return _ImageSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            _ImageSize = value
        End Set
    End Property

    Property ItemHeight() As Integer
        Get
            Return _ItemHeight
        End Get
        Set(ByVal value As Integer)
            _ItemHeight = value
        End Set
    End Property

    ReadOnly Property IsFiltered() As Boolean
        Get
            Return _IsFiltered
        End Get
    End Property

    Property BorderStyle() As System.Windows.Forms.ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.ButtonBorderStyle)
            _BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The index of the selected ListItem
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property SelectedIndex() As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ' Negative values and positions past the end are ignored, so Up at the first item and
            ' Down at the last do nothing, and a cleared selection cannot be set through this
            ' setter.
            If value < 0 Then Exit Property
            If value > Items.Count - 1 Then Exit Property
            If _SelectedIndex = value Then Exit Property

            _SelectedIndex = value
            If value >= 0 Then
                ' Scrolls the item into view: with TopIndex 5 and 10 rows, value 3 scrolls to top
                ' 3, and value 17 scrolls to 8, so rows 8 to 17 show with 17 at the bottom.
                If value < TopIndex Then
                    SetScrollBarValue(value)
                ElseIf value > TopIndex + VisibleListItems - 1 Then
                    Dim NewValue As Integer = value - VisibleListItems + 1
                    If NewValue >= 0 Then
                        SetScrollBarValue(NewValue)
                    Else
                        SetScrollBarValue(0)
                    End If
                End If
            End If
            Invalidate()
        End Set
    End Property

    ReadOnly Property SelectedItem() As ListItem
        Get
            If SelectedIndex < 0 Then
                Return Nothing
            Else
                ' SelectedIndex is the item's Index, its position in Items, also while filtered.
                Return Items(SelectedIndex)
            End If
        End Get
    End Property
#End Region

#Region " Databinding properties "
    Property ValueMember() As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal value As String)
            _ValueMember = value
        End Set
    End Property

    Property DisplayMember() As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal value As String)
            _DisplayMember = value
        End Set
    End Property

    Property ImageMember() As String
        Get
            Return _ImageMember
        End Get
        Set(ByVal value As String)
            _ImageMember = value
        End Set
    End Property

    Property DescriptionMember() As String
        Get
            Return _DescriptionMember
        End Get
        Set(ByVal value As String)
            _DescriptionMember = value
        End Set
    End Property

    Property CheckedMember() As String
        Get
            Return _CheckedMember
        End Get
        Set(ByVal value As String)
            _CheckedMember = value
        End Set
    End Property

    Property ShowSelectAll() As Boolean
        Get
            Return _ShowSelectAll
        End Get
        Set(ByVal value As Boolean)
            _ShowSelectAll = value
        End Set
    End Property
#End Region

#End Region

#Region " Type-specific members "

#Region " Individual item highlight properties "
    ''' <summary>
    ''' The index of the item currently highlighted
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False)> Friend Property HighlightIndex() As Integer
        Get
            Return _HighlightIndex
        End Get
        Set(ByVal value As Integer)
            ' Holds an absolute position in VisibleItems, not a row on screen; -2 means none, and
            ' TopIndex - 1 is the select-all row.
            If _HighlightIndex <> value Then
                _HighlightIndex = value
                Invalidate()
            End If
        End Set
    End Property
#End Region

    Property UseIntegralHeight() As Boolean
        Get
            Return _UseIntegralHeight
        End Get
        Set(ByVal value As Boolean)
            _UseIntegralHeight = value
        End Set
    End Property

#End Region

#Region " Constructor "
    ''' <summary>
    ''' SetCheckBoxSize and AddScrollBar run here so the glyph size and the scroll bar exist before
    ''' any sizing or painting reads them; the styles send all painting through OnPaint with double
    ''' buffering.
    ''' </summary>
    Sub New()
        Me.Cursor = Cursors.Default
        Me.BorderStyle = Windows.Forms.ButtonBorderStyle.Solid
        Me.BorderColor = Styles.Colors.DefaultBorderColor
        Me.BackColor = System.Drawing.Color.White
        Me.Padding = New Padding(0, 1, 1, 1)
        Me.AutoScroll = True
        Me.ItemHeight = DefaultItemHeight
        Me.ImageSize = New Size(16, 16)

        SetCheckBoxSize()
        AddScrollBar()

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()

        ' -2 is the "none" value for highlight and press, because a position of TopIndex - 1 is
        ' taken by the select-all row.
        _HighlightIndex = -2
        _MouseDownIndex = -2
        _Items = New List(Of ListItem)
    End Sub

    ''' <summary>
    ''' A double-click outside VisibleItems, such as on blank space below the items, throws on the
    ''' lookup and is ignored. The event carries only the item, without its source row.
    ''' </summary>
    Private Sub List_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        If Locked Then Exit Sub
        Dim Item As ListItem
        Try
            Item = VisibleItems(HighlightIndex)
        Catch ex As Exception
            Exit Sub
        End Try

        SelectedIndex = Item.Index
        RaiseEvent ItemDoubleClick(Me, New ListItemEventArgs(Item))
    End Sub

#End Region

#Region " Events "
    Private Sub CheckedList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Locked Then Exit Sub
        Me.Focus()
        ' Only a left press over a known row is recorded; -2 means the mouse has not moved over
        ' the list since it last left.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso HighlightIndex > -2 Then
            MouseDownIndex = HighlightIndex
        End If
    End Sub

    Private Sub CheckedList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        IsHighlighting = False
        HighlightIndex = -2
    End Sub


    Private Sub CheckedList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Locked Then Exit Sub
        IsHighlighting = True
        HighlightIndex = GetIndexFromLocation(e.Location)
    End Sub

    Private Sub CheckedList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If Locked Then Exit Sub
        ' A press on one row and a release on another toggles nothing; either way the pressed
        ' state is cleared.
        If MouseDownIndex = HighlightIndex Then
            SelectItemByHighlightIndex(HighlightIndex)
        End If
        MouseDownIndex = -2
    End Sub


    Private Sub CheckedList_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' One wheel notch has a Delta of 120 and scrolls one row; scrolling down gives a negative
        ' Delta and so raises the value. SetScrollBarValue ignores results outside its range.
        Dim Value As Integer = ScrollBar.Value - e.Delta / 120
        SetScrollBarValue(Value)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' Highlight the item with the mouse over it
            If IsHighlighting AndAlso HighlightIndex < GetVisibleItemCount() + TopIndex Then
                Dim HighlightPath As System.Drawing.Drawing2D.GraphicsPath = GetHighlightPath(HighlightIndex - TopIndex)
                Using hlBrush As New System.Drawing.Drawing2D.LinearGradientBrush(GetHighLightRectangle(HighlightIndex - TopIndex), Styles.Colors.DefaultHighlightTopColor, Styles.Colors.DefaultHighlightBottomColor, 90)
                    e.Graphics.FillPath(hlBrush, HighlightPath)
                End Using
                Using hlPen As New System.Drawing.Pen(Styles.Colors.DefaultHighlightBorderColor)
                    e.Graphics.DrawPath(hlPen, HighlightPath)
                End Using
                HighlightPath.Dispose()
            End If

            ' Draw the border
            ControlPaint.DrawBorder(e.Graphics, GetVisibleRectangle, Me.BorderColor, Me.BorderStyle)

            Dim ItemIndex As Integer = 0
            Dim VisibleIndex As Integer = 0
            Dim Item As ListItem
            ' Rows 0 to GetVisibleItemCount - 1 show VisibleItems from TopIndex on; PaintItem gets
            ' the absolute position to compare with HighlightIndex and MouseDownIndex, and the row
            ' number for geometry.
            For VisibleIndex = 0 To GetVisibleItemCount() - 1
                ItemIndex = VisibleIndex + TopIndex
                Item = VisibleItems(ItemIndex)
                PaintItem(e, Item, ItemIndex, VisibleIndex)
            Next

            If ShowSelectAll Then
                ' Paint the highlight for the select all item
                Dim hlRect As Rectangle = GetHighLightRectangle(-1)
                Using hlBrush As New SolidBrush(Styles.Colors.GreyWhite)
                    e.Graphics.FillRectangle(hlBrush, hlRect.ExtendAll(1).Move(0, -1))
                End Using
                Using hlPen As New Pen(Color.FromArgb(80, Color.Gray))
                    Dim BorderY As Integer = hlRect.Y + hlRect.Height - 1
                    e.Graphics.DrawLine(hlPen, 0, BorderY, Me.Width, BorderY)
                End Using

                ' Paint the select all item
                Item = GetSelectAllItem()
                ' A fresh item is built on every paint with its check mirroring SelectAll; passing
                ' TopIndex - 1 makes it draw hot or pressed when the mouse is over it.
                Item.Checked = SelectAll
                PaintItem(e, Item, TopIndex - 1, -1)
            End If

        Catch ex As Exception
        End Try
        MyBase.OnPaint(e)
    End Sub

    Private Sub Item_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Item As ListItem = sender
        Dim Data As Object = Nothing

        ' Raise the item checked event here for datatable
        ' and column collection since the data is not actually checked
        If Table IsNot Nothing Then
            ' Item.Index is the item's row position in the source, so this lookup depends on Sort
            ' keeping Index for bound lists. For a column collection neither branch applies and
            ' Data stays Nothing.
            Data = Table.Rows(Item.Index)
        ElseIf DataList IsNot Nothing Then
            Data = DataList.Item(Item.Index)
        End If

        RaiseEvent ItemCheckedChanged(Me, New ListItemEventArgs(Item, Data))
    End Sub

    Private Sub Scroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Me.Focus()
        ' The bar's new value becomes the first drawn row.
        TopIndex = e.NewValue
        Invalidate()
    End Sub

    ''' <summary>
    ''' Keys are swallowed so the scroll bar does not move on its own; arrow keys are handled by
    ''' ProcessCmdKey instead.
    ''' </summary>
    Private Sub Scroll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
        e.Handled = True
    End Sub

    Private Sub CheckedList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Adjust the number of items in the list based on the height
        If Not AutoFit Then
            ' For example, a height of 200 with ItemHeight 22 gives Int(9.09) = 9 rows, or 8 when
            ' ShowSelectAll takes the top row.
            VisibleListItems = Int(Me.Height / ItemHeight) - IIf(ShowSelectAll, 1, 0)
            ConfigureScrollBar()
        End If
        If UseIntegralHeight Then SetHeightToIntegralHeight()
    End Sub

    ''' <summary>
    ''' The handler is detached while the height changes so the assignment does not re-enter it.
    ''' </summary>
    Private Sub SetHeightToIntegralHeight()
        RemoveHandler Me.Resize, AddressOf CheckedList_Resize
        Me.Height = GetIntegralHeight()
        AddHandler Me.Resize, AddressOf CheckedList_Resize
    End Sub
#End Region

#Region " Methods "

#Region " Paint "
    ''' <summary>
    ''' index is the absolute position in VisibleItems (TopIndex - 1 for select-all) and
    ''' visibleIndex the on-screen row; every rectangle is computed from visibleIndex.
    ''' </summary>
    Private Sub PaintItem(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal item As ListItem, ByVal index As Integer, ByVal visibleIndex As Integer)
        ' Draw the overlay (highlight and/or selected) if the item is selected
        If SelectedIndex = item.Index Then

            ' Selection is matched on item.Index, the position in Items, so the selected item
            ' stays marked while filtered or scrolled; the select-all item has Index -1 and is
            ' never drawn as selected.
            Dim Path As System.Drawing.Drawing2D.GraphicsPath = GetHighlightPath(visibleIndex)
            Dim InnerPath As System.Drawing.Drawing2D.GraphicsPath = GetInnerHighlightPath(visibleIndex)

            ' Fill the rounded rectangle
            Using lgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(GetHighLightRectangle(visibleIndex), Styles.Colors.DefaultSelectedTopColor, Styles.Colors.DefaultSelectedBottomColor, 90)
                e.Graphics.FillPath(lgBrush, Path)
            End Using

            ' Draw the rectangle border
            Using outerPen As New Pen(Styles.Colors.DefaultSelectedBorderColor)
                e.Graphics.DrawPath(outerPen, Path)
            End Using

            ' Draw the inner path border
            Using innerPen As New Pen(Styles.Colors.DefaultInnerBorderColor)
                e.Graphics.DrawPath(innerPen, InnerPath)
            End Using

            Path.Dispose()
            InnerPath.Dispose()
        End If

        If Type = eListType.CheckedImageList Or Type = eListType.CheckedList Then
            Dim CheckRect As Rectangle = GetItemCheckRectangle(visibleIndex)
            If item.Checked Then
                ' Pressed wins over hot, so a held mouse button shows the pressed box even while
                ' hovering.
                If MouseDownIndex = index Then
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.CheckedPressed)
                ElseIf HighlightIndex = index Then
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.CheckedHot)
                Else
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.CheckedNormal)
                End If
            Else
                If MouseDownIndex = index Then
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.UncheckedPressed)
                ElseIf HighlightIndex = index Then
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.UncheckedHot)
                Else
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(CheckRect.X, CheckRect.Y), VisualStyles.CheckBoxState.UncheckedNormal)
                End If
            End If
        End If

        ' Draw the item image
        If Type = eListType.ImageList Or Type = eListType.CheckedImageList Then
            Dim ImageRect As Rectangle = GetItemImageRectangle(visibleIndex)
            If item.Image IsNot Nothing Then
                e.Graphics.DrawImage(item.Image, ImageRect)
            End If
        End If

        ' Draw the item text
        Dim ItemTextRect As Rectangle = GetItemTextRectangle(visibleIndex, item.Text)
        Dim ForeColor As Color
        If Me.Enabled Then
            ForeColor = Me.ForeColor
        Else
            ForeColor = Color.Gray
        End If
        ' EndEllipsis cuts long text at the rectangle's width, and NoPrefix keeps an ampersand
        ' from being drawn as a mnemonic.
        TextRenderer.DrawText(e.Graphics, item.Text, Me.Font, ItemTextRect, ForeColor, Windows.Forms.TextFormatFlags.EndEllipsis Or Windows.Forms.TextFormatFlags.NoPrefix Or Windows.Forms.TextFormatFlags.VerticalCenter)

        If Not String.IsNullOrEmpty(item.Description) Then
            ' The description starts right where the measured text ends, in an italic grey copy of
            ' the control font.
            Dim DescRect As Rectangle = GetItemDescriptionRectangle(visibleIndex, item.Description, ItemTextRect)
            TextRenderer.DrawText(e.Graphics, "(" & item.Description & ")", GetDescriptionFont(), DescRect, Color.Gray, Windows.Forms.TextFormatFlags.EndEllipsis Or Windows.Forms.TextFormatFlags.NoPrefix Or Windows.Forms.TextFormatFlags.VerticalCenter)
        End If
    End Sub

    ''' <summary>
    ''' Scroll bar visibility follows the item count against VisibleListItems; in AutoFit mode the
    ''' control is also resized to its rows and its widest text.
    ''' </summary>
    Private Sub Render()
        Dim TotalHeight As Integer = GetTotalHeight()
        Dim NeedsScrollBar As Boolean = VisibleItems.Count > VisibleListItems
        ScrollBar.Visible = NeedsScrollBar
        If AutoFit Then
            If MaxHeight > 0 AndAlso TotalHeight > MaxHeight Then
                ' Set the List height so the items and their padding fit evenly inside the lists
                VisibleListItems = Int((MaxHeight - GetItemVerticalPadding() * 2) / ItemHeight)
                TotalHeight = CalculateHeightFromItems(VisibleListItems)
            End If
            Me.Height = TotalHeight
            ' The width uses NeedsScrollBar as computed before any row change in this call.
            Me.Width = GetMaxItemWidth(NeedsScrollBar)
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' The glyph size is measured from the renderer rather than fixed, and the Graphics is disposed
    ''' right after.
    ''' </summary>
    Private Sub SetCheckBoxSize()
        Dim Graphics As System.Drawing.Graphics = Me.CreateGraphics
        CheckBoxSize = CheckBoxRenderer.GetGlyphSize(Graphics, VisualStyles.CheckBoxState.CheckedNormal)
        Graphics.Dispose()
    End Sub
#End Region

#Region " DataBind "
    Private Sub CaptureEvents()
        ' Capture checked events from the items
        For Each Item As ListItem In Items
            ' An item that already has the handler is not given it twice.
            RemoveHandler Item.ItemCheckedChanged, AddressOf Item_CheckedChanged
            AddHandler Item.ItemCheckedChanged, AddressOf Item_CheckedChanged
        Next
    End Sub

    ''' <summary>
    ''' Index is the count before the add, which is the new item's position. This overload has no
    ''' databound check. Render is not called, so scroll bar visibility and the AutoFit size update
    ''' only on the next Render.
    ''' </summary>
    Public Sub AddItem(ByVal Text As String)
        Dim Item As New ListItem(Text)
        Item.Index = Items.Count
        Items.Add(Item)
        If Not isAddingData Then
            CaptureEvents()
            ConfigureScrollBar()
        End If
    End Sub

    ''' <summary>
    ''' While isAddingData is set, the databound check and the per-item handler and scroll bar work
    ''' are skipped, and the load does them once at the end. Outside a load, a bound list rejects
    ''' the call by throwing.
    ''' </summary>
    Public Sub AddItem(ByVal Text As String, ByVal Value As Object)
        Dim Item As New ListItem(Text, Value)
        Item.Index = Items.Count
        Items.Add(Item)
        If Not isAddingData Then
            If DataSource IsNot Nothing Then
                Throw New Exception("You cannot add items to a databound list")
            Else
                CaptureEvents()
                ConfigureScrollBar()
            End If
        End If
    End Sub

    Public Sub AddItem(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean)
        Dim Item As New ListItem(Text, Value, Checked)
        Item.Index = Items.Count
        Items.Add(Item)
        If Not isAddingData Then
            If DataSource IsNot Nothing Then
                Throw New Exception("You cannot add items to a databound list")
            Else
                CaptureEvents()
                ConfigureScrollBar()
            End If
        End If
    End Sub

    Public Sub AddItem(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean, ByVal Image As System.Drawing.Image)
        Dim Item As New ListItem(Text, Value, Checked, Image)
        Item.Index = Items.Count
        Items.Add(Item)
        If Not isAddingData Then
            If DataSource IsNot Nothing Then
                Throw New Exception("You cannot add items to a databound list")
            Else
                CaptureEvents()
                ConfigureScrollBar()
            End If
        End If
    End Sub

    Public Sub AddItem(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean, ByVal Image As System.Drawing.Image, ByVal Description As String)
        Dim Item As New ListItem(Text, Value, Checked, Image, Description)
        Item.Index = Items.Count
        Items.Add(Item)
        If Not isAddingData Then
            If DataSource IsNot Nothing Then
                Throw New Exception("You cannot add items to a databound list")
            Else
                CaptureEvents()
                ConfigureScrollBar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each row becomes one item in row order, so Index equals the row position later used by
    ''' GetDataboundItem and Item_CheckedChanged.
    ''' </summary>
    Private Sub AddItemsFromDataTable(ByVal Table As DataTable)
        isAddingData = True
        Dim textColumn As String = DisplayMember
        Dim valueColumn As String = ValueMember

        ' A missing DisplayMember or ValueMember borrows the other: DisplayMember "Name" with no
        ' ValueMember uses Name for both. With neither set, the first column supplies both text
        ' and value.
        If String.IsNullOrEmpty(textColumn) Then
            textColumn = valueColumn
        ElseIf String.IsNullOrEmpty(valueColumn) Then
            valueColumn = textColumn
        End If

        Dim iImage As Image = Nothing

        For Each Row As DataRow In Table.Rows
            Dim Text As String
            Dim Value As Object
            If String.IsNullOrEmpty(textColumn) Then
                Text = Row(0).ToString
                Value = Row(0)
            Else
                Text = Row(textColumn).ToString
                Value = Row(valueColumn)
            End If

            Dim Checked As Boolean
            If String.IsNullOrEmpty(CheckedMember) Then
                Checked = False
            Else
                Checked = Convert.ToBoolean(Row(CheckedMember))
            End If

            Dim Description As String
            If Not String.IsNullOrEmpty(DescriptionMember) Then
                Description = Row(DescriptionMember).ToString
            Else
                Description = String.Empty
            End If

            ' Only the two image types read ImageMember; other types always get no image.
            If Type = eListType.CheckedImageList Or Type = eListType.ImageList Then
                If String.IsNullOrEmpty(ImageMember) Then
                    iImage = Nothing
                Else
                    iImage = CType(Row(ImageMember), Image)
                End If
                AddItem(Text, Value, Checked, iImage, Description)
            Else
                AddItem(Text, Value, Checked, Nothing, Description)
            End If
        Next
        ' The load ends by clearing the selection, attaching handlers once and sizing the scroll
        ' bar and the control.
        isAddingData = False
        _SelectedIndex = -2
        CaptureEvents()
        ConfigureScrollBar()
        Render()
    End Sub

    Private Sub AddItemsFromList(ByVal List As IList)
        isAddingData = True
        Dim textColumn As String = DisplayMember
        Dim valueColumn As String = ValueMember

        ' Same fallback as for tables; with no members at all each object's ToString is both text
        ' and value, so the value is a string rather than the object.
        If String.IsNullOrEmpty(textColumn) Then
            textColumn = valueColumn
        ElseIf String.IsNullOrEmpty(valueColumn) Then
            valueColumn = textColumn
        End If

        Dim iImage As Image = Nothing

        For Each Row As Object In List
            Dim Text As String
            Dim Value As Object
            If String.IsNullOrEmpty(textColumn) Then
                Text = Row.ToString
                Value = Row.ToString
            Else
                Text = Library.SharedFunctions.GetProperty(Row, textColumn).ToString
                Value = Library.SharedFunctions.GetProperty(Row, valueColumn)
            End If

            Dim Checked As Boolean
            If String.IsNullOrEmpty(CheckedMember) Then
                Checked = False
            Else
                Checked = Convert.ToBoolean(Library.SharedFunctions.GetProperty(Row, CheckedMember))
            End If

            Dim Description As String
            If Not String.IsNullOrEmpty(DescriptionMember) Then
                Try
                    ' A failing property lookup or a null description gives an empty description
                    ' instead of stopping the load.
                    Description = Library.SharedFunctions.GetProperty(Row, DescriptionMember).ToString
                Catch ex As Exception
                    Description = String.Empty
                End Try
            Else
                Description = String.Empty
            End If

            If Type = eListType.CheckedImageList Or Type = eListType.ImageList Then
                If String.IsNullOrEmpty(ImageMember) Then
                    iImage = Nothing
                Else
                    iImage = Library.SharedFunctions.GetProperty(Row, ImageMember)
                End If
                AddItem(Text, Value, Checked, iImage, Description)
            Else
                AddItem(Text, Value, Checked, Nothing, Description)
            End If
        Next
        isAddingData = False
        _SelectedIndex = -2
        CaptureEvents()
        ConfigureScrollBar()
        Render()
    End Sub

    ''' <summary>
    ''' Each column's header text is shown and its Name is the value; Index is the column's position
    ''' in the collection.
    ''' </summary>
    Private Sub AddGridColumns(ByVal Columns As DataGridViewColumnCollection)
        isAddingData = True
        For Each Column As DataGridViewColumn In Columns
            AddItem(Column.HeaderText, Column.Name)
        Next
        isAddingData = False
        _SelectedIndex = -2
        CaptureEvents()
        ConfigureScrollBar()
        Render()
    End Sub

    ''' <summary>
    ''' Matching ignores case and every item is set, so items not in the list become unchecked.
    ''' Assigning SelectAll afterwards only syncs its flag, because the pass above has already set
    ''' each item's check.
    ''' </summary>
    Public Sub SelectItemsByText(ByVal SelectedValues As List(Of String))
        For Each Item As ListItem In Items
            Item.Checked = SelectedValues.Exists(Function(value As String) value.Equals(Item.Text, StringComparison.InvariantCultureIgnoreCase))
        Next
        ' Set Select All here
        SelectAll = AllItemsAreSelected()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Nothing unchecks all. Matching calls Equals on the given values, so types must match: an
    ''' Integer 1 does not equal a Long 1. SelectAll is not updated here.
    ''' </summary>
    Public Sub SelectItemsByValue(ByVal Values As List(Of Object))
        For Each Item As ListItem In Items
            Dim CurrentValue As Object = Item.Value
            If Values Is Nothing Then
                Item.Checked = False
            Else
                Item.Checked = Values.Exists(Function(itemValue As Object) itemValue.Equals(CurrentValue))
            End If
        Next
        Invalidate()
    End Sub

    Public Sub SelectItemsByValue(ByVal Data As DataTable)
        For Each Item As ListItem In Items
            Dim ItemValue As Object = Item.Value
            If Data.Rows.Count > 0 Then
                Try
                    ' Each item's value is looked up in the first column as a quoted string, with
                    ' quotes doubled, so a'b becomes 'a''b'. An item whose lookup throws keeps its
                    ' earlier check; an empty table unchecks all.
                    Item.Checked = (Data.Select(String.Format("[{0}] = '{1}'", Data.Columns(0).ColumnName, Item.Value.ToString.Replace("'", "''"))).Count > 0)
                Catch ex As Exception

                End Try
            Else
                Item.Checked = False
            End If

        Next
        Invalidate()
    End Sub
#End Region

#Region " ScrollBar "
    ''' <summary>
    ''' Docked right, the bar takes width from the client area, which GetHighlightWidth subtracts
    ''' while it shows; it starts hidden until Render finds more items than rows.
    ''' </summary>
    Private Sub AddScrollBar()
        ScrollBar = New Windows.Forms.VScrollBar
        Me.Controls.Add(ScrollBar)
        ScrollBar.SmallChange = 1
        ScrollBar.Visible = False
        ScrollBar.Minimum = 0
        ScrollBar.Dock = DockStyle.Right
        AddHandler ScrollBar.KeyDown, AddressOf Scroll_KeyDown
        AddHandler ScrollBar.Scroll, AddressOf Scroll_Scroll
    End Sub

    ''' <summary>
    ''' Example with 30 items and 10 rows: ScrollableItemCount = 19. LChange = 19 / 4 = 4.75, which
    ''' becomes 5 on integer assignment, so Maximum = 24. The highest value the scroll bar reaches
    ''' is Maximum - LargeChange + 1 = 20, which shows items 20 to 29. When every item fits, the
    ''' method only moves TopIndex back to the top and leaves the bar as it was.
    ''' </summary>
    Private Sub ConfigureScrollBar()
        ' With 11 items and 10 rows this is 0; LChange clamps to 1 and Maximum becomes 1, so the
        ' bar reaches value 1 and shows items 1 to 10. With 10 items it is -1 and the method
        ' returns early.
        Dim ScrollableItemCount As Integer = VisibleItems.Count - VisibleListItems - 1
        If ScrollableItemCount < 0 Then
            TopIndex = 0
            Exit Sub
        End If
        ' Integer assignment rounds half to even: 18 / 4 = 4.5 gives 4, while 19 / 4 = 4.75 gives
        ' 5.
        Dim LChange As Integer = ScrollableItemCount / 4
        If LChange > ScrollableItemCount Then LChange = ScrollableItemCount
        If LChange < 1 Then LChange = 1

        ScrollBar.LargeChange = LChange
        ScrollBar.Maximum = ScrollableItemCount + LChange

        ' Every reconfiguration scrolls back to the top.
        TopIndex = 0
        ScrollBar.Value = 0
    End Sub

    Friend Sub SetScrollBarValue(ByVal Value As Integer)
        If Value < 0 Then Exit Sub
        ' The upper limit is items minus shown rows: 30 items and 10 rows allow 0 to 20, the same
        ' range the bar itself can reach.
        If Value > VisibleItems.Count - GetVisibleItemCount() Then Exit Sub

        ScrollBar.Value = Value
        TopIndex = ScrollBar.Value
        ' The rows under the cursor have shifted, so the highlight is recomputed from the current
        ' mouse position.
        HighlightIndex = GetIndexFromLocation(Me.PointToClient(Cursor.Position))
        Invalidate()
    End Sub
#End Region

#Region " Filter "
    Public Sub Sort()
        ' Order By uses the default comparer on Text. Assigning the field directly skips the Items
        ' setter, so handlers stay attached and the selection is not cleared, and an active filter
        ' keeps its old order until Filter runs again.
        Dim SortedItems As List(Of ListItem) = (From i In Items Order By i.Text Select i).ToList
        _Items = SortedItems
        ' Selection and the keys use Index as the position in Items. A bound list keeps each
        ' item's Index, because it is the item's row in the source.
        If DataSource Is Nothing Then
            For Index As Integer = 0 To _Items.Count - 1
                _Items(Index).Index = Index
            Next
        End If
        Render()
    End Sub

    Public Sub Filter(ByVal FilterText As String)
        ' Blank or spaces-only text clears the filter; either path then selects the first shown
        ' row for list types without checkboxes.
        If Trim(FilterText) = "" Then
            ClearFilter()
        Else
            _IsFiltered = True
            If FilterOnValueMember Then
                ' Matching is a case-insensitive prefix test: "ab" matches "Abbey" but not "Cab".
                FilteredItems = Items.Where(Function(item As ListItem) item.Value.ToString.ToLower.StartsWith(FilterText.ToLower)).ToList
            Else
                FilteredItems = Items.Where(Function(item As ListItem) item.Text.ToLower.StartsWith(FilterText.ToLower)).ToList
            End If
            Render()
            ' ConfigureScrollBar resets TopIndex to 0, so SelectFirstVisibleItem below works on
            ' the first match.
            ConfigureScrollBar()
        End If
        SelectFirstVisibleItem()
    End Sub

    Public Sub ClearFilter()
        FilteredItems = Nothing
        _IsFiltered = False
        Render()
        ConfigureScrollBar()
    End Sub
    Private Sub SelectFirstVisibleItem()
        If Type = eListType.CheckedList Or Type = eListType.CheckedImageList Then
            Return
        Else
            ' Goes through the click path, so besides selecting it also toggles that item's check
            ' and raises Validating1; with no matches the lookup throws and nothing happens.
            SelectItemByHighlightIndex(TopIndex)
        End If
    End Sub
#End Region

#Region " Select "
    ''' <summary>
    ''' The parameter is an absolute position in VisibleItems and shadows the property, so
    ''' Me.HighlightIndex is needed for the property. Positions outside VisibleItems throw and are
    ''' ignored.
    ''' </summary>
    Public Sub SelectItemByHighlightIndex(ByVal HighlightIndex As Integer)
        Dim Item As ListItem
        Try
            ' With ShowSelectAll, the row just above TopIndex is the select-all row, which flips
            ' SelectAll and so checks or unchecks every item.
            If HighlightIndex - TopIndex = -1 AndAlso ShowSelectAll Then
                SelectAll = Not SelectAll
                Exit Sub
            Else
                Item = VisibleItems(HighlightIndex)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' Selection uses the item's Index, its position in Items, not the visible position.
        SelectedIndex = Item.Index
        Item.Checked = Not Item.Checked
        Dim NewData As New Library.ValidatingEventArgs

        ' Trigger the Validating event
        RaiseEvent Validating1(Me, NewData)

        If NewData.IsError Then
            ' Not sure why, but was originally inverting this value.
            ' Not if this is correct or not, but if the issue arises again
            ' then this is probably something to fiddle with...
            Item.Checked = Not Item.Checked
        End If
        If Me.HighlightIndex <> HighlightIndex Then Me.HighlightIndex = HighlightIndex
        ' Keeps the select-all checkbox in step after a single item changes.
        SelectAll = AllItemsAreSelected()

        Me.Invalidate(GetItemCheckRectangle(Me.HighlightIndex))
    End Sub

    ''' <summary>
    ''' Checks or unchecks every item in Items, including those hidden by a filter, and raises no
    ''' Validating1 of its own.
    ''' </summary>
    Public Sub SelectAllItems(ByVal value As Boolean)
        For Each Item As ListItem In Items
            Item.Checked = value
        Next
    End Sub

    ''' <summary>
    ''' Clears any filter first so the selected item can be shown. The comparison is a late-bound =
    ''' on the values, only the first match is selected, and no match leaves the selection as it
    ''' was.
    ''' </summary>
    Private Sub SelectItemByValue(ByVal value As Object)
        ClearFilter()
        For Each Item As ListItem In Items
            If Item.Value = value Then
                Me.SelectedIndex = Item.Index
                Exit For
            End If
        Next
    End Sub

#End Region

#Region " Focus "
    ''' <summary>
    ''' Overloads hides the inherited Focus so the interface member can map to it.
    ''' </summary>
    Overloads Sub Focus() Implements Library.IControl.Focus
        MyBase.Focus()
    End Sub
#End Region

#Region " Render "
    ''' <summary>
    ''' Declared without a return type, so it returns an Object. Int floors, so above the first row
    ''' the result goes negative: with ShowSelectAll, padding 25 and ItemHeight 22, Y = 10 gives
    ''' Int(-0.68) = -1, which is TopIndex - 1, the select-all row; Y = 50 gives TopIndex + 1.
    ''' </summary>
    Private Function GetIndexFromLocation(ByVal Location As Point)
        Return Int((Location.Y - GetItemVerticalPadding) / ItemHeight) + TopIndex
    End Function

    Private Function GetVisibleRectangle() As System.Drawing.Rectangle
        Return New System.Drawing.Rectangle(0, 0, Me.Width, Me.Height)
    End Function

    ''' <summary>
    ''' Shown rows: 30 items with 10 rows gives 10, 4 items gives 4, and a VisibleListItems of 0
    ''' shows all 30.
    ''' </summary>
    Private Function GetVisibleItemCount() As Integer
        If VisibleItems.Count > VisibleListItems AndAlso VisibleListItems > 0 Then
            Return VisibleListItems
        Else
            Return VisibleItems.Count
        End If
    End Function

    Private Function GetBottomIndex() As Integer
        Return TopIndex + GetVisibleItemCount() - 1
    End Function

    ''' <summary>
    ''' Rows plus padding above and below: 4 rows of 22 give 88 + 6 = 94, or 88 + 50 = 138 with
    ''' ShowSelectAll.
    ''' </summary>
    Friend Function GetTotalHeight() As Integer
        Return CalculateHeightFromItems(GetVisibleItemCount()) + GetItemVerticalPadding() * 2
    End Function

    ''' <summary>
    ''' Measured once and cached in listWidth until a new DataSource resets it; each item needs its
    ''' text width plus the type's extra width plus the scroll bar width, and the result is never
    ''' below MinWidth.
    ''' </summary>
    Friend Function GetTotalWidth() As Integer
        If listWidth = 0 Then

            ' Get max width of items
            Dim Width As Integer = MinWidth
            Dim ExtraItemWidth As Integer = 0

            If VisibleItems Is Nothing Then
                Return Width
            End If

            Select Case Type
                Case eListType.CheckedImageList
                    ExtraItemWidth = 10 + ImageSize.Width + CheckBoxSize.Width
                Case eListType.CheckedList
                    ExtraItemWidth = 6 + CheckBoxSize.Width
                Case eListType.ImageList
                    ExtraItemWidth = 6 + ImageSize.Width
                Case Else
                    ExtraItemWidth = 4
            End Select

            For Each Item As ListItem In Items
                Dim ItemWidth As Integer = TextRenderer.MeasureText(Item.Text, Me.Font).Width + ExtraItemWidth + ScrollBar.Width
                If ItemWidth > Width Then Width = ItemWidth
            Next
            listWidth = Width
        End If
        Return listWidth
    End Function

    Function CalculateHeightFromItems(ByVal itemCount As Integer) As Object
        Return itemCount * ItemHeight
    End Function

    ''' <summary>
    ''' Measures with Graphics.MeasureString over VisibleItems only, adds GetExtraItemWidth and
    ''' floors at MinWidth. For example, widest text 120 in an ImageList with 16-pixel images gives
    ''' 120 + 28 = 148, raised to 180, plus the bar's width when it shows.
    ''' </summary>
    Private Function GetMaxItemWidth(ByVal ScrollBarVisible As Boolean) As Object
        Dim Width As Single = 0.0F
        Dim CompareWidth As Single = 0.0F
        Dim Graphics As Drawing.Graphics = Me.CreateGraphics
        Dim SBWidth As Integer = 0

        For Each Item As ListItem In VisibleItems
            Width = Graphics.MeasureString(Item.Text, Me.Font).Width
            If Width > CompareWidth Then
                CompareWidth = Width
            End If
        Next

        Graphics.Dispose()

        Dim ImageWidth As Integer = GetExtraItemWidth()
        Dim MaxItemWidth As Integer = CompareWidth + ImageWidth
        If MaxItemWidth < MinWidth Then MaxItemWidth = MinWidth
        If ScrollBarVisible Then SBWidth = ScrollBar.Width

        Return MaxItemWidth + SBWidth
    End Function

    ''' <summary>
    ''' Leaves 2 pixels on each side of the highlight, and the scroll bar's width while it is shown.
    ''' </summary>
    Private Function GetHighlightWidth() As Integer
        If ScrollBar.Visible Then
            Return Me.Width - 4 - ScrollBar.Width
        Else
            Return Me.Width - 4
        End If
    End Function

#Region " CheckedList "
    Private Function GetItemCheckRectangle(ByVal Index As Integer) As Rectangle
        ' Centers the glyph vertically in its row: for row 2, ItemHeight 22 and a 13-pixel glyph,
        ' 44 + 4.5 + 3 = 51.5, which rounds to 52.
        Dim Y As Integer = (Index * ItemHeight) + ((ItemHeight - CheckBoxSize.Height) / 2) + GetItemVerticalPadding()
        Return New Rectangle(ItemPadding, Y, CheckBoxSize.Width, CheckBoxSize.Height)
    End Function
#End Region

#Region " ImageList "
    ''' <summary>
    ''' Types without an image fall through and return an empty rectangle; PaintItem calls this only
    ''' for image types.
    ''' </summary>
    Private Function GetItemImageRectangle(ByVal Index As Integer) As Rectangle
        Dim Y As Integer = (Index * ItemHeight) + ((ItemHeight - ImageSize.Height) / 2) + GetItemVerticalPadding()
        If Type = eListType.CheckedImageList Then
            Return New Rectangle(8 + CheckBoxSize.Width, Y, ImageSize.Width, ImageSize.Height)
        ElseIf Type = eListType.ImageList Then
            Return New Rectangle(ItemPadding, Y, ImageSize.Width, ImageSize.Height)
        End If
    End Function
#End Region

    Private Function GetHighLightRectangle(ByVal Index As Integer) As Rectangle
        ' Index is the on-screen row; row 0 starts below the top padding of 3, or of 25 with
        ' ShowSelectAll.
        Return New Rectangle(2, (Index * ItemHeight) + GetItemVerticalPadding(), GetHighlightWidth(), ItemHeight)
    End Function

    Private Function GetHighlightPath(ByVal Index As Integer) As Drawing2D.GraphicsPath
        Return Library.MyGraphics.GetRoundedRectangle(GetHighLightRectangle(Index), 2)
    End Function

    Private Function GetInnerHighlightPath(ByVal Index As Integer) As Drawing2D.GraphicsPath
        ' Inset by one pixel on each side for the inner border drawn inside the selected item's
        ' outline.
        Dim Rect As Rectangle = GetHighLightRectangle(Index)
        Rect.X += 1
        Rect.Y += 1
        Rect.Width -= 2
        Rect.Height -= 2
        Return Library.MyGraphics.GetRoundedRectangle(Rect, 2)
    End Function

#Region " Item text "
    ''' <summary>
    ''' A new Font is built on every call.
    ''' </summary>
    Private Function GetDescriptionFont() As System.Drawing.Font
        Return New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Italic)
    End Function

    Private Function GetTextSize(ByVal Text As String) As SizeF
        Dim Graphics As Drawing.Graphics = Me.CreateGraphics
        Dim TextSize As SizeF = Graphics.MeasureString(Text, Me.Font)
        Graphics.Dispose()
        Return TextSize
    End Function

    Private Function GetDescriptionTextSize(ByVal Text As String) As SizeF
        Dim Graphics As Drawing.Graphics = Me.CreateGraphics
        Dim TextSize As SizeF = Graphics.MeasureString(Text, GetDescriptionFont)
        Graphics.Dispose()
        Return TextSize
    End Function

    Private Function GetItemTextRectangle(ByVal Index As Integer, ByVal Text As String) As Rectangle
        Dim Y As Single = Index * ItemHeight + GetItemVerticalPadding()
        Dim X As Integer = 0

        ' The offsets leave room for the checkbox and image: a CheckedList text starts at the
        ' glyph width + 6, an ImageList text at the image width + 6.
        Select Case Type
            Case eListType.CheckedImageList
                X = 10 + ImageSize.Width + CheckBoxSize.Width
            Case eListType.CheckedList
                X = 6 + CheckBoxSize.Width
            Case eListType.ImageList
                X = 6 + ImageSize.Width
            Case Else
                X = ItemPadding
        End Select

        ' The text is as wide as it measures, up to the right edge, so a description can follow it.
        Return New Rectangle(X, Y - 1, Math.Min(TextRenderer.MeasureText(Text, Me.Font, New Size(Integer.MaxValue, Integer.MaxValue), Windows.Forms.TextFormatFlags.NoPrefix).Width, Me.Width - X), ItemHeight)
    End Function

    ''' <summary>
    ''' Vertically centers the parenthesized description by its italic height, but keeps the text
    ''' rectangle's height.
    ''' </summary>
    Private Function GetItemDescriptionRectangle(ByVal Index As Integer, ByVal Description As String, ByVal TextRect As System.Drawing.RectangleF) As Rectangle
        Dim DescSize As SizeF = GetDescriptionTextSize("(" & Description & ")")
        Dim Top As Single = ((Index * ItemHeight) + ((ItemHeight - DescSize.Height) / 2)) + GetItemVerticalPadding()
        Return New Rectangle(TextRect.Left + TextRect.Width, Top, DescSize.Width, TextRect.Height)
    End Function
#End Region

    ''' <summary>
    ''' Returns an Object holding an Integer: the text offset from GetItemTextRectangle plus a right
    ''' margin of 6 pixels, or 4 for a Normal list.
    ''' </summary>
    Private Function GetExtraItemWidth() As Object
        Dim Width As Integer = 0

        Select Case Type
            Case eListType.CheckedImageList
                Width += CheckBoxSize.Width + ImageSize.Width + 16
            Case eListType.CheckedList
                Width += CheckBoxSize.Width + 12
            Case eListType.ImageList
                Width += ImageSize.Width + 12
            Case Else
                Width += 8
        End Select

        Return Width
    End Function
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Indices are positions in Items, which for a bound list are source row positions; they come
    ''' in Items order, so after Sort they follow the sorted text.
    ''' </summary>
    Public Function GetCheckedIndices() As List(Of Integer)
        Return (From item In CheckedItems Select item.Index).ToList()
    End Function
    ''' <summary>
    ''' Looks up by the item's Index in the stored source, so callers pass that Index, not a visible
    ''' position.
    ''' </summary>
    Function GetDataboundItem(ByVal Index As Integer) As Object
        If DataSource IsNot Nothing Then

            If TypeOf DataSource Is DataTable Then
                Return Table.Rows(Index)
            ElseIf DataSource.GetType Is GetType(DataGridViewColumnCollection) Then
                Return Columns(Index)
            ElseIf GetType(IList).IsAssignableFrom(DataSource.GetType) Then
                Return DataList.Item(Index)
            Else
                Throw New Exception("Invalid data type")
            End If

        Else
            Return Nothing
        End If
    End Function
    Public Function GetCheckedDataboundItems() As Object
        ' Return the value!
        Dim IndicesList As List(Of Integer) = GetCheckedIndices()

        If DataSource IsNot Nothing Then

            ' Clone copies only the schema, so the result holds new rows with the checked rows'
            ' values, not the original DataRow objects.
            If TypeOf DataSource Is DataTable Then
                ' Return a new datatable that has the selected items
                Dim TableItems As DataTable = Table.Clone
                For Each Index As Integer In IndicesList
                    TableItems.Rows.Add(Table.Rows(Index).ItemArray)
                Next
                Return TableItems
            ElseIf GetType(IList).IsAssignableFrom(DataSource.GetType) Then
                Dim iListItems As List(Of Object) = New List(Of Object)
                For Each Index As Integer In IndicesList
                    iListItems.Add(GetDataboundItem(Index))
                Next

                Return iListItems
            Else
                Throw New Exception("Invalid data type")
            End If

        Else
            Return Nothing
        End If
    End Function

#Region " Special types "
    ''' <summary>
    ''' The top band above the first row: 3 pixels, or one extra row plus 3 while the select-all row
    ''' is shown.
    ''' </summary>
    Friend Function GetItemVerticalPadding() As Integer
        If ShowSelectAll Then
            Return ItemHeight + 3
        Else
            Return 3
        End If
    End Function
    ''' <summary>
    ''' Index -1 keeps it from matching SelectedIndex or any source row.
    ''' </summary>
    Function GetSelectAllItem() As ListItem
        Dim Item As New ListItem("-Select All-", "-Select All-")
        Item.Index = -1
        Return Item
    End Function
#End Region

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' True for an empty list as well, since no item is unchecked.
    ''' </summary>
    Private Function AllItemsAreSelected() As Boolean
        Return (Items.Where(Function(item As ListItem) Not item.Checked).Count = 0)
    End Function

    ''' <summary>
    ''' CInt rounds to nearest, so the height can grow: 200 / 22 = 9.09 gives 198, while 210 / 22 =
    ''' 9.55 gives 220.
    ''' </summary>
    Private Function GetIntegralHeight() As Integer
        Return CInt(Me.Height / ItemHeight) * ItemHeight
    End Function

#End Region

#Region " Overrides "
    ''' <summary>
    ''' Up and Down move SelectedIndex through its setter, which scrolls the item into view; Space
    ''' toggles the selected item's check directly, without Validating1. The key is then passed on
    ''' to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Windows.Forms.Keys.Up Then
            SelectedIndex -= 1
        ElseIf keyData = Windows.Forms.Keys.Down Then
            SelectedIndex += 1
        ElseIf keyData = Windows.Forms.Keys.Space Then
            ' Toggle the checkbox for the selected index
            If SelectedIndex >= 0 Then
                Try
                    Dim Item As ListItem = Items.Item(SelectedIndex)
                    Item.Checked = Not Item.Checked
                    Invalidate()
                Catch ex As Exception

                End Try
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

#End Region

End Class
End Namespace
