' Implements the drop-down list of a combo-style control. It is a borderless, owner-drawn list box
' that binds to either a DataTable or an IList, reads each item's text, value and image by member
' name, and raises ItemSelected when the user releases the mouse or presses Enter. Setting
' DataSource runs UpdateDataSource, which records the kind of source in DataSourceType, may add a
' "display all" entry at index 0, and binds Listbox1. Drawing, GetListItem, GetItemValue,
' SetSelectedValue and GetItemCount all branch on that kind. FilterItems narrows the items by
' prefix and sets IsFiltered, which those index-based lookups check.
Imports DraroTro.Library, DraroTro.Library.SharedFunctions, System.Reflection, System.ComponentModel
Imports System.Runtime.InteropServices

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ComboList

#Region "Enums"
    ''' <summary>
    ''' Directions accepted by Scroll and ScrollSelect. Scroll acts only on Up and Down, while
    ''' ScrollSelect handles all four.
    ''' </summary>
    <ComVisible(True)> Public Enum ScrollDirection
        <ComVisible(True)> Up
        <ComVisible(True)> Down
        <ComVisible(True)> PageUp
        <ComVisible(True)> PageDown
    End Enum

#End Region

    ''' <summary>
    ''' Comparer that orders items by the string form of the property named in SortByField. The
    ''' property is read through SharedFunctions.GetProperty, so any object type with that property
    ''' can be sorted.
    ''' </summary>
    <ComVisible(True)> Public Class SortByDisplayMember
        Implements System.Collections.Generic.IComparer(Of Object)

#Region "Private Fields"

        Private _SortByField As String

#End Region

#Region "Public Properties"

        <ComVisible(True)> Public Property SortByField() As String
            Set(ByVal value As String)
                _SortByField = value
            End Set
            Get
                Return _SortByField
            End Get
        End Property

#End Region

#Region "Constructor"

        Public Sub New(ByVal sortByField As String)
            Me.SortByField = sortByField
        End Sub

#End Region

        ''' <summary>
        ''' Both property values are turned into strings before comparing, so numbers sort as text:
        ''' "10" comes before "9". String.CompareTo is culture-sensitive.
        ''' </summary>
        <ComVisible(True)> Public Function Compare(ByVal item1 As Object, ByVal item2 As Object) As Integer Implements System.Collections.Generic.IComparer(Of Object).Compare
            Dim val1, val2 As String

            val1 = SharedFunctions.GetProperty(item1, SortByField).ToString
            val2 = SharedFunctions.GetProperty(item2, SortByField).ToString
            Return val1.CompareTo(val2)
        End Function
    End Class

#Region "Constants"

    ''' <summary>
    ''' Pixel gap used in DrawItem, both before the image and between the image (or the left edge)
    ''' and the text.
    ''' </summary>
    Private Const ItemPadding As Integer = 2

#End Region

#Region "Events"

#Region "Event Delegates"
    <ComVisible(True)> Delegate Sub ItemSelectedEventHandler(ByVal sender As Object, ByVal Item As ListItem)
    <ComVisible(True)> Delegate Sub SelectedIndexChangedEventHandler(ByVal sender As Object, ByVal Index As Integer)
#End Region

    Public Event ItemSelected As ItemSelectedEventHandler 'the DropDown event.  This should be used by a parent control
    ''' <summary>
    ''' Passes on Listbox1's SelectedIndexChanged with the new index. ItemList_MouseMove sets the
    ''' selection while the pointer hovers, so this also fires as the mouse moves over rows.
    ''' </summary>
    Public Event SelectedIndexChanged As SelectedIndexChangedEventHandler

#End Region

    ''' <summary>
    ''' Raised at the end of the DataSource setter, once the list box is bound.
    ''' </summary>
    Public Event DataSourceChanged As EventHandler
    Private Filter As String

#Region "Private fields"

    ''' <summary>
    ''' Matches built by FilterItems for list sources, or Nothing when unfiltered. While IsFiltered
    ''' is set, indexes in GetListItem, GetItemValue and SetSelectedValue refer to this list instead
    ''' of DataList.
    ''' </summary>
    Private FilteredList As System.Collections.IList
    ''' <summary>
    ''' Bound list recorded by UpdateDataSource for list sources. FilterItems binds it back to the
    ''' list box when the filter is cleared or replaced.
    ''' </summary>
    Private unfilteredItems As System.Collections.IList
    ''' <summary>
    ''' True while a non-empty filter is applied. DrawItem and GetListItem use it to stop treating
    ''' index 0 as the "display all" entry.
    ''' </summary>
    Private IsFiltered As Boolean
    ''' <summary>
    ''' The "display all" placeholder: a DataRow for table sources or an element instance for list
    ''' sources. It is created once per source, and the reference is used to find and remove it
    ''' later.
    ''' </summary>
    Private displayAllRow As Object

#End Region

#Region "Properties"


#Region "Public"

    ''' <summary>
    ''' Set only by UpdateDataSource. Every data lookup in this class branches on it.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Friend Property DataSourceType As eDataSourceType
    ''' <summary>
    ''' Table bound to the list box. When ShowDisplayAllItem is on, this is a DataTable.Copy of the
    ''' caller's table, so the placeholder row is never added to the caller's table.
    ''' </summary>
    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    <ComVisible(True)> Friend Property DataTable As DataTable
    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    <ComVisible(True)> Friend Property DataList As System.Collections.IList
    ''' <summary>
    ''' For tables, returns a new table built from DefaultView.ToTable, so the row filter applies
    ''' but the rows are not the bound rows. For lists, returns FilteredList while filtered,
    ''' otherwise the list box's own item collection.
    ''' </summary>
    <ComVisible(True)> ReadOnly Property VisibleItems As Object
        Get
            Select Case DataSourceType
                Case eDataSourceType.DataTable
                    Return DataTable.DefaultView.ToTable
                Case eDataSourceType.List
                    If IsFiltered Then
                        Return FilteredList
                    Else
                        Return Items
                    End If
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Stored locally and pushed to Listbox1 at once, so the binding and the lookups here use the
    ''' same member name.
    ''' </summary>
    <ComVisible(True)> Property ValueMember() As String
        Set(ByVal value As String)
            _ValueField = value
            Listbox1.ValueMember = value
        End Set
        Get
            Return _ValueField
        End Get
    End Property
    <ComVisible(True)> Property DisplayMember() As String
        Set(ByVal value As String)
            _DisplayField = value
            Listbox1.DisplayMember = value
        End Set
        Get
            Return _DisplayField
        End Get
    End Property
    ''' <summary>
    ''' Fixed height given to every row in MeasureItem. It is also used for the mouse hit-test in
    ''' GetListIndex and for the size math in GetListHeight.
    ''' </summary>
    <ComVisible(True)> Property ItemHeight As Integer
    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    <ComVisible(True)> Property SelectedIndex() As Integer
        Set(ByVal value As Integer)
            Listbox1.SelectedIndex = value
        End Set
        Get
            Return Listbox1.SelectedIndex
        End Get
    End Property
    ''' <summary>
    ''' Colour of the one-pixel frame drawn by ComboList_Paint.
    ''' </summary>
    <ComVisible(True)> Property BorderColor() As Color = Styles.Colors.DefaultFocusBorderColor
    <ComVisible(True)> Property SelectionBorderColor() As Color = Styles.Colors.DefaultFocusBorderColor
    <ComVisible(True)> Property SelectionBackColor() As Color = Styles.Colors.BlueLight

    ''' <summary>
    ''' Number of rows shown before GetListHeight stops growing the list. It is also the page size
    ''' for PageUp and PageDown in ScrollSelect.
    ''' </summary>
    <ComVisible(True)> Property MaxListItems As Integer = 8

    <ComVisible(True)> ReadOnly Property SelectedListItem As ListItem
        Get
            Return GetSelectedItem()
        End Get
    End Property
    ''' <summary>
    ''' Default indexer, so the control can be indexed directly. It resolves through GetListItem,
    ''' which follows the same filtered or unfiltered index scheme.
    ''' </summary>
    <ComVisible(True)> Default Public ReadOnly Property ListItems(ByVal index As Integer) As ListItem
        Get
            Return GetListItem(index)
        End Get
    End Property
    <ComVisible(True)> Public ReadOnly Property Items() As System.Windows.Forms.ListBox.ObjectCollection
        Get
            Return Listbox1.Items
        End Get
    End Property

#Region "Overrides"

    ''' <summary>
    ''' Also applied to the inner list box, so item text is drawn and measured with the same font as
    ''' the control.
    ''' </summary>
    <ComVisible(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible), Browsable(True)> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            ListBox.Font = value
        End Set
    End Property
#End Region
    <ComVisible(True)> ReadOnly Property ListBox() As DoubleBufferedListBox
        Get
            Return Listbox1
        End Get
    End Property
    ''' <summary>
    ''' Member holding each item's image. When set, DrawItem draws the image and GetMaxItemWidth
    ''' adds 40 px of padding instead of 20.
    ''' </summary>
    <ComVisible(True)> Public Property ImageField() As String
        Get
            Return _ImageField
        End Get
        Set(ByVal value As String)
            _ImageField = value
        End Set
    End Property

#End Region

#End Region

#Region "Private Variables"

    Private _ValueField As String
    Private _DisplayField As String
    Private _ImageField As String
    Private _AutoFitDropDownList As Boolean
    Private _DataSource As Object
    Private _DropDownListWidth As Integer
    Private _ShowDisplayAllItem As Boolean

#End Region

    ''' <summary>
    ''' When False, GetDropDownWidth skips measuring and returns 0.
    ''' </summary>
    <ComVisible(True)> Public Property AutoFitDropDownList() As Boolean
        Get
            Return _AutoFitDropDownList
        End Get
        Set(ByVal value As Boolean)
            _AutoFitDropDownList = value

        End Set
    End Property
    ''' <summary>
    ''' UpdateDataSource reads DataSource, so the raw value is stored first. UpdateDataSource may
    ''' then replace _DataSource with the table or list it actually binds.
    ''' </summary>
    <ComVisible(True)> Public Property DataSource() As Object
        Set(ByVal value As Object)

            _DataSource = value
            'reset the dummy row that is inserted into the DataSource if ShowDisplayAll.
            displayAllRow = Nothing

            ' Member names are pushed before binding so the list box resolves display and value
            ' members against the new source.
            Listbox1.DisplayMember = DisplayMember
            Listbox1.ValueMember = ValueMember
            UpdateDataSource()

            ' UpdateDataSource may have swapped in a copy that holds the "display all" entry.
            Listbox1.DataSource = _DataSource
            RaiseEvent DataSourceChanged(Me, New EventArgs)

        End Set
        Get
            Return _DataSource
        End Get
    End Property

#Region "Layout Properties"

    <ComVisible(True)> Property DropDownListWidth As Integer
        Get
            Return _DropDownListWidth
        End Get
        Set(ByVal value As Integer)
            _DropDownListWidth = value

        End Set
    End Property

    ''' <summary>
    ''' UpdateDataSource runs only when the value actually changes, so setting the same value again
    ''' does not add or remove the placeholder.
    ''' </summary>
    Friend Property ShowDisplayAllItem As Boolean
        Get
            Return _ShowDisplayAllItem
        End Get
        Set(ByVal value As Boolean)
            If Not _ShowDisplayAllItem = value Then
                _ShowDisplayAllItem = value
                UpdateDataSource()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The placeholder's label. DrawItem shows it as "- Display All -", centred, and GetListItem
    ''' returns it as the item Text.
    ''' </summary>
    Friend Property DisplayAllText As String = "Display All"

#End Region

#Region "Construction"

    ''' <summary>
    ''' User painting with double buffering lets ComboList_Paint draw the border without flicker.
    ''' Turning off Selectable and TabStop keeps the control out of the focus and tab order.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ItemHeight = Styles.ControlRendering.DefaultListItemHeight

        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, False)
        UpdateStyles()

        TabStop = False
        BorderStyle = BorderStyle.None
        Listbox1.SendToBack()
        ' OwnerDrawVariable makes the list box raise MeasureItem for each row, which is where
        ' ItemHeight is applied.
        Listbox1.DrawMode = DrawMode.OwnerDrawVariable
        'Add any initialization after the InitializeComponent() call.
        AddHandler Me.Paint, AddressOf ComboList_Paint

    End Sub

#End Region

#Region "Event Handlers"

#Region "Listbox Events"

    ''' <summary>
    ''' Paints one row: the background first, then an optional image, then the text. The text comes
    ''' from the bound DataRowView column for tables, or from the item's property for lists.
    ''' </summary>
    Private Sub ItemList_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Listbox1.DrawItem
        Dim tmpText As String = ""
        Dim itmImage As Image = Nothing
        Dim ProposedBounds As New Rectangle(0, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim drv As DataRowView
        Dim MyImageBounds As Rectangle
        Dim MyTextSize As SizeF
        Dim left, top, width As Integer

        ' e.State is tested against four exact flag combinations. Only those get the highlight;
        ' any other combination of flags paints a plain white row.
        If e.State = DrawItemState.Focus + DrawItemState.Selected Or _
        e.State = DrawItemState.Selected _
        Or e.State = DrawItemState.Selected + DrawItemState.Inactive + DrawItemState.NoAccelerator Or e.State = DrawItemState.Focus + DrawItemState.Selected + DrawItemState.Inactive + DrawItemState.NoAccelerator Then

            Dim path As Drawing2D.GraphicsPath = GetHighlightPath(ProposedBounds)

            ' The gradient runs top to bottom (90 degrees) across a rectangle inset 2 px on each
            ' side. The path it fills spans the full row width.
            Using gradientBrush As New Drawing2D.LinearGradientBrush(GetHighLightRectangle(e.Bounds), Styles.Colors.DefaultHighlightTopColor, Styles.Colors.DefaultHighlightBottomColor, 90.0F)
                e.Graphics.FillPath(gradientBrush, path)
            End Using
            Using pn As New Pen(Styles.Colors.DefaultHighlightBorderColor)
                e.Graphics.DrawPath(pn, path)
            End Using
            path.Dispose()
        Else
            Using sb As New SolidBrush(Color.White)
                e.Graphics.FillRectangle(sb, ProposedBounds)
            End Using
        End If



        ' The background is painted before this check, so a call with index -1 (for example on an
        ' empty list) still clears the area.
        If Not e.Index >= 0 Then Exit Sub

        If DataSourceType = eDataSourceType.DataTable Then
            drv = CType(Items(e.Index), DataRowView)
            tmpText = drv(DisplayMember)
            If Not String.IsNullOrEmpty(ImageField) Then itmImage = CType(drv(ImageField), Image)
        ElseIf DataSourceType = eDataSourceType.List Then
            Dim item As Object = Items(e.Index)
            If item IsNot Nothing Then
                tmpText = SharedFunctions.GetProperty(item, DisplayMember).ToString

                If Not String.IsNullOrEmpty(ImageField) Then itmImage = CType(SharedFunctions.GetProperty(item, ImageField), Image)

            End If
        End If

        If itmImage IsNot Nothing Then
            ' Only MyImageBounds.Left + Width is used, to place the text. The image itself is
            ' always drawn 16x16 at the row's top. With a 16 px image the text starts at 2+16+2 =
            ' 20; with a 24 px image it starts at 28.
            MyImageBounds = New Rectangle(ItemPadding, (e.Bounds.Height - itmImage.Width) / 2, itmImage.Width, itmImage.Height)
            e.Graphics.DrawImage(itmImage, ItemPadding, e.Bounds.Y, 16, 16)
        Else
            MyImageBounds = New Rectangle(0, 0, 0, 0)
        End If

        MyTextSize = MeasureText(tmpText)
        ' With no image the bounds are empty, so the text starts at 0+0+2 = 2 px.
        left = (MyImageBounds.Left + MyImageBounds.Width) + ItemPadding
        top = e.Bounds.Y - 1
        width = e.Bounds.Width - left

        Dim MyBounds As New Rectangle(left, top, width, e.Bounds.Height)
        Dim MyFlags As TextFormatFlags

        ' The placeholder holds only " " as its data, so its label is substituted here. This
        ' happens only at index 0 while unfiltered; in a filtered list, index 0 is a real match.
        If ShowDisplayAllItem AndAlso e.Index = 0 AndAlso Not IsFiltered Then
            tmpText = String.Format("- {0} -", DisplayAllText)
            MyFlags = (TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
        Else
            MyFlags = (TextFormatFlags.Top Or (TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter))
        End If

        TextRenderer.DrawText(e.Graphics, tmpText, Font, MyBounds, ForeColor, MyFlags)

    End Sub


    ''' <summary>
    ''' Draws a one-pixel frame over the whole control. The list box is kept 2 px smaller by
    ''' ComboList_Resize, which leaves room for it.
    ''' </summary>
    Private Sub ComboList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim MyBounds As New Rectangle(0, 0, Width, Height)
        ControlPaint.DrawBorder(e.Graphics, MyBounds, BorderColor, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' Enter confirms the current selection the same way a mouse release does.
    ''' </summary>
    Private Sub Listbox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Listbox1.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            RaiseItemSelectedEvent()
        End If
    End Sub

    Private Sub ItemList_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Listbox1.MeasureItem
        e.ItemHeight = ItemHeight
    End Sub

    ''' <summary>
    ''' Hot tracking: the row under the pointer becomes selected. With TopIndex 5, ItemHeight 20 and
    ''' Y 47, the index is 5 + Int(2.35) = 7. An index past the end makes the list box throw; the
    ''' error is swallowed and the selection stays as it was.
    ''' </summary>
    Private Sub ItemList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Listbox1.MouseMove
        Dim index As Integer
        Try
            index = Listbox1.TopIndex + GetListIndex(e.Location)
            Listbox1.SelectedIndex = index
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Any mouse release over the list confirms the selection. Because MouseMove already selected
    ''' the row under the pointer, that row is the one reported.
    ''' </summary>
    Private Sub Listbox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Listbox1.MouseUp
        RaiseItemSelectedEvent()
    End Sub

    Private Sub Listbox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Listbox1.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(Me, Listbox1.SelectedIndex)
    End Sub


#End Region

#Region "Component Events"

    ''' <summary>
    ''' The handler is detached while the list box is resized and reattached afterwards, so resizing
    ''' cannot re-enter it. The list box is kept 2 px smaller than the control in each direction.
    ''' </summary>
    Private Sub ComboList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RemoveHandler Me.Resize, AddressOf Me.ComboList_Resize
        Listbox1.Height = Height - 2
        Listbox1.Width = Width - 2
        AddHandler Me.Resize, AddressOf Me.ComboList_Resize
    End Sub

#End Region

#End Region

#Region "Public Methods"

#Region "Overrides"

    ''' <summary>
    ''' Moves the view without changing the selection. Up stops at TopIndex 0, and errors on Down
    ''' are ignored. PageUp and PageDown do nothing here.
    ''' </summary>
    <ComVisible(True)> Public Overloads Sub Scroll(ByVal scrollDirection As ScrollDirection)
        Select Case scrollDirection
            Case ScrollDirection.Up
                If ListBox.TopIndex > 0 Then
                    ListBox.TopIndex -= 1
                End If
            Case ScrollDirection.Down
                Try
                    ListBox.TopIndex += 1
                Catch ex As Exception
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Moves the selection itself, relying on the list box to reject out-of-range indexes. PageUp
    ''' from index 3 with MaxListItems 8 tries -5, which throws, so it falls back to 0. From index 7
    ''' it tries -1, which the list box accepts as "no selection". PageDown from 15 of 20 items
    ''' tries 23, which throws, so it falls back to 19.
    ''' </summary>
    <ComVisible(True)> Public Overloads Sub ScrollSelect(ByVal scrollDirection As ScrollDirection)
        Select Case scrollDirection
            Case ScrollDirection.Up
                Try
                    If Listbox1.SelectedIndex > 0 Then Listbox1.SelectedIndex -= 1
                Catch ex As Exception
                    'no item count at 0
                End Try

            Case ScrollDirection.Down
                Try
                    Listbox1.SelectedIndex += 1
                Catch ex As Exception
                    'end of list
                End Try
            Case ScrollDirection.PageUp
                Try
                    Listbox1.SelectedIndex -= MaxListItems
                Catch ex As Exception
                    Try
                        Listbox1.SelectedIndex = 0
                    Catch ex2 As Exception
                    End Try
                End Try
            Case ScrollDirection.PageDown
                Try
                    Listbox1.SelectedIndex += MaxListItems
                Catch ex As Exception
                    Try
                        Listbox1.SelectedIndex = (Listbox1.Items.Count - 1)
                    Catch ex2 As Exception

                    End Try
                End Try
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Setting SelectedIndex to its current value changes nothing. The effect of this call is to
    ''' raise ItemSelected for the current row.
    ''' </summary>
    Friend Sub SelectCurrentItem()
        SelectedIndex = ListBox.SelectedIndex
        RaiseItemSelectedEvent()
    End Sub
    ''' <summary>
    ''' The event carries Nothing when no row is selected. Any exception thrown by a handler is
    ''' swallowed here.
    ''' </summary>
    Private Sub RaiseItemSelectedEvent()
        Dim MyItem As ListItem

        MyItem = GetSelectedItem()
        Try
            RaiseEvent ItemSelected(Me, MyItem)
        Catch ex As Exception
            'EventHandlerNotAvailable
        End Try

    End Sub

    ''' <summary>
    ''' Finds the first visible item whose display text matches Text, ignoring case. It then selects
    ''' it by value through SetSelectedValue, which scans for the index of the first item with that
    ''' value. Any error leaves the selection unchanged.
    ''' </summary>
    Friend Sub SelectByText(ByVal Text As String)

        Listbox1.SuspendLayout()
        Try
            If DataSourceType = eDataSourceType.List Then

                For Each MyItem As Object In VisibleItems
                    If SharedFunctions.GetProperty(MyItem, DisplayMember).ToString.Equals(Text, StringComparison.CurrentCultureIgnoreCase) Then
                        SetSelectedValue(SharedFunctions.GetProperty(MyItem, ValueMember))
                        Exit For
                    End If
                Next

            ElseIf DataSourceType = eDataSourceType.DataTable Then
                Dim i As Integer
                ' VisibleItems is typed Object here, so Rows is resolved late-bound. The rows come
                ' from the filtered DefaultView.
                For Each dr As DataRow In VisibleItems.Rows
                    If dr(DisplayMember).ToString.ToLower = Text.ToLower Then
                        SetSelectedValue(dr(ValueMember))
                        Exit For
                    End If
                    i += 1
                Next
            End If
        Catch ex As Exception

        End Try

        Listbox1.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Works out the kind of source, prepares DataTable or DataList, adds or removes the
    ''' placeholder, and binds the result to the list box. The DataTable check comes first; any
    ''' other IList is treated as a list. Any other type clears the bound data and throws, so the
    ''' DataSource setter never raises DataSourceChanged for it.
    ''' </summary>
    <ComVisible(True)> Public Sub UpdateDataSource()

        If DataSource IsNot Nothing Then
            If TypeOf DataSource Is DataTable Then
                DataSourceType = eDataSourceType.DataTable
                DataList = Nothing

                If ShowDisplayAllItem Then
                    ' Copying keeps the placeholder row out of the caller's table.
                    DataTable = CType(DataSource, DataTable).Copy()
                Else
                    DataTable = CType(DataSource, DataTable)
                End If
            ElseIf GetType(System.Collections.IList).IsAssignableFrom(DataSource.GetType) Then
                DataSourceType = eDataSourceType.List
                DataTable = Nothing

                If ShowDisplayAllItem Then
                    DataList = CType(DataSource, System.Collections.IList).Copy()
                Else
                    DataList = CType(DataSource, System.Collections.IList)
                End If
            Else
                DataTable = Nothing
                DataList = Nothing
                FilteredList = Nothing
                DataSourceType = eDataSourceType.Unsupported
                Throw New Exception("Invalid data source")
            End If
        Else
            DataTable = Nothing
            DataList = Nothing
        End If

        'now set the datasource for listbox
        If DataSource Is Nothing Then
            ' No source yet, as when ShowDisplayAllItem is set first: there is nothing to bind.
        ElseIf DataSourceType = eDataSourceType.DataTable Then
            If ShowDisplayAllItem Then
                If displayAllRow Is Nothing Then
                    ' The placeholder is a new row built from the bound table's schema. Its
                    ' display column is set to " ", and its other columns keep their default
                    ' values.
                    Dim MyRow = DataTable.NewRow
                    MyRow(DisplayMember) = " "
                    displayAllRow = MyRow
                End If
                ' The new row stays detached until it is inserted, so it goes in once.
                If CType(displayAllRow, DataRow).RowState = DataRowState.Detached Then DataTable.Rows.InsertAt(displayAllRow, 0)
            Else
                If displayAllRow IsNot Nothing Then
                    ' The row is found by reference, so only the placeholder itself is removed,
                    ' never a real row with matching data.
                    For Each item In DataTable.Rows
                        If Object.ReferenceEquals(item, displayAllRow) Then
                            DataTable.Rows.Remove(displayAllRow)
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Replacing _DataSource means the DataSource getter returns the bound table, which may
            ' be the copy.
            _DataSource = DataTable
            ListBox.DataSource = DataTable

        ElseIf DataSourceType = eDataSourceType.List Then

            If ShowDisplayAllItem Then
                If displayAllRow Is Nothing Then
                    Dim item As Object
                    ' The placeholder is a new instance of the list's element type, so that type
                    ' needs a public parameterless constructor.
                    item = Activator.CreateInstance(DataList.AsQueryable().ElementType)
                    SharedMethods.SetProperty(item, DisplayMember, " ")
                    displayAllRow = item
                End If
                ' The Contains check keeps repeated calls from inserting the placeholder twice.
                If Not DataList.Contains(displayAllRow) Then
                    DataList.Insert(0, displayAllRow)
                End If
            Else
                If displayAllRow IsNot Nothing AndAlso DataList.Contains(displayAllRow) Then
                    DataList.Remove(displayAllRow)
                End If
            End If
            _DataSource = DataList
            ListBox.DataSource = DataList
        End If

        ' Kept only for list sources. Table sources filter through DefaultView, so they never need
        ' to be rebound.
        If DataSourceType = eDataSourceType.List Then unfilteredItems = _DataSource
        ListBox.DisplayMember = DisplayMember
        ListBox.ValueMember = ValueMember


    End Sub

    ''' <summary>
    ''' Selects the first row whose value equals selectedValue, scanning in display order. If
    ''' nothing matches, the selection is left as it was. Indexes come from GetItemValue, which
    ''' reads from the same filtered or unfiltered list chosen here.
    ''' </summary>
    Friend Sub SetSelectedValue(ByVal selectedValue As Object)
        'set the current value in the listbox
        If DataSourceType = eDataSourceType.List Then
            Dim list As System.Collections.IList
            If IsFiltered Then
                list = FilteredList
            Else
                list = DataList
            End If
            For i As Integer = 0 To (list.Count - 1)
                Dim listValue As Object = GetItemValue(i)
                ' '=' on two Object values is resolved at run time, so values of different numeric
                ' types can still compare equal.
                If listValue = selectedValue Then
                    ListBox.SelectedIndex = i
                    Exit For
                End If
            Next

        ElseIf DataSourceType = eDataSourceType.DataTable Then
            ' DefaultView.Count respects the current row filter, matching the rows shown in the
            ' list box.
            For i As Integer = 0 To (DataTable.DefaultView.Count - 1)
                Dim listValue As Object = GetItemValue(i)
                ' '=' is not defined for DBNull (the "display all" row holds one), so DBNull
                ' matches only DBNull.
                If If(IsDBNull(listValue) OrElse IsDBNull(selectedValue), listValue Is selectedValue, listValue = selectedValue) Then
                    ListBox.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            Throw New InvalidDataSourceException
        End If
    End Sub

    ''' <summary>
    ''' Height needed to show the list plus the 2 px border. With ItemHeight 20 and MaxListItems 8:
    ''' 3 items give 62, 12 items are capped at 8*20+2 = 162, and 0 items return a bare 20.
    ''' </summary>
    Friend Function GetListHeight() As Integer
        If GetItemCount() < 1 Then Return ItemHeight

        Dim height As Integer = 0
        If GetItemCount() > MaxListItems Then
            height = GetMaxItemHeight() + 2
        Else
            height = (ItemHeight * GetItemCount()) + 2
        End If
        Return height

    End Function

    ''' <summary>
    ''' Counts the visible items, so the count follows the filter. For tables, each call builds a
    ''' new table through VisibleItems. Any failure, such as no table being bound, returns 0.
    ''' </summary>
    <ComVisible(True)> Public Function GetItemCount() As Integer
        Try
            Select Case DataSourceType
                Case eDataSourceType.DataTable
                    Return CType(VisibleItems, DataTable).Rows.Count
                Case eDataSourceType.List
                    Return CType(VisibleItems, System.Collections.IList).Count

                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Row offset from the top of the visible area. The division result is truncated, so a point
    ''' anywhere inside a row maps to that row.
    ''' </summary>
    Private Function GetListIndex(ByVal Pos As Point) As Integer
        Return Int(Pos.Y / ItemHeight)
    End Function

    <ComVisible(True)> Public Function GetMaxItemHeight() As Integer
        Return MaxListItems * ItemHeight
    End Function

    ''' <summary>
    ''' Applies a case-insensitive prefix filter on display text and returns the first match as a
    ''' ListItem, or Nothing. Tables are filtered through a DataView RowFilter using LIKE. Lists get
    ''' a new list of matches bound to the list box. An empty FilterText clears the filter, and for
    ''' lists the first item of the full list is returned.
    ''' </summary>
    Friend Function FilterItems(ByVal FilterText As String) As ListItem
        Dim FirstFoundItem As ListItem = Nothing
        Try
            Select Case DataSourceType

                Case eDataSourceType.DataTable
                    Try
                        Dim dv As DataView = DataTable.DefaultView
                        ' EscapeLikeValue keeps characters such as % or ' in FilterText literal. A
                        ' FilterText of Nothing becomes an empty string, so the pattern is '%'.
                        dv.RowFilter = String.Format("[{0}] LIKE '{1}%'", DisplayMember, EscapeLikeValue(FilterText))
                        ' DrawItem labels row 0 "display all" only while unfiltered.
                        IsFiltered = Not String.IsNullOrEmpty(FilterText)
                        ' When no row matches, dv(0) throws and the method returns Nothing. By
                        ' then the filter has already been applied and IsFiltered set.
                        FirstFoundItem = New ListItem(dv(0)(DisplayMember), dv(0)(ValueMember))
                    Catch ex As Exception

                    End Try
                Case eDataSourceType.List
                    Dim MyObject As Object = Nothing

                    If String.IsNullOrEmpty(FilterText) Then
                        IsFiltered = False
                        FilteredList = Nothing

                        Try
                            MyObject = DataList(0)
                        Catch ex As Exception

                        End Try

                        If unfilteredItems IsNot Nothing Then
                            Listbox1.DataSource = (unfilteredItems)
                        End If
                    Else

                        If unfilteredItems IsNot Nothing Then
                            Listbox1.DataSource = (unfilteredItems)
                        End If

                        Dim TempList As System.Collections.IList
                        ' The result list is a new instance of DataList's runtime type, so that
                        ' type needs a public parameterless constructor.
                        TempList = Activator.CreateInstance(DataList.GetType)

                        For Each o As Object In DataList
                            Dim s As String = SharedFunctions.GetProperty(o, DisplayMember).ToString
                            If s.StartsWith(FilterText, StringComparison.CurrentCultureIgnoreCase) Then
                                TempList.Add(o)
                            End If
                        Next

                        FilteredList = TempList
                        Listbox1.DataSource = (FilteredList)
                        ' When nothing matches, this index throws and the outer Catch returns
                        ' Nothing. The empty list stays bound, and IsFiltered is not set to True.
                        MyObject = FilteredList(0)

                        IsFiltered = True

                    End If

                    If MyObject IsNot Nothing Then
                        FirstFoundItem = New ListItem(SharedFunctions.GetProperty(MyObject, DisplayMember), SharedFunctions.GetProperty(MyObject, ValueMember))
                    End If
            End Select
        Catch ex As Exception

        End Try

        Return FirstFoundItem
    End Function

    ''' <summary>
    ''' Makes text safe to embed in a DataColumn LIKE pattern. Wildcards and brackets are wrapped in
    ''' brackets, and single quotes are doubled for the quoted literal. For example, 50%'s becomes
    ''' 50[%]''s.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Measures with GDI+ on a temporary Graphics object, which is disposed before returning.
    ''' </summary>
    Private Function MeasureText(ByVal Text As String) As SizeF
        Dim MyGraphics As Graphics = Me.CreateGraphics
        Dim MySizeF As SizeF = MyGraphics.MeasureString(Text, Font)
        MyGraphics.Dispose()
        Return MySizeF
    End Function

    ''' <summary>
    ''' Insets the rectangle 2 px on each side horizontally. For example, (0, 40, 200, 20) becomes
    ''' (2, 40, 196, 20).
    ''' </summary>
    Private Function GetHighLightRectangle(ByVal rectangle As Rectangle) As Rectangle
        Return New Rectangle(rectangle.X + 2, rectangle.Y, rectangle.Width - 4, rectangle.Height)
    End Function

    Private Function GetHighlightPath(ByVal rectangle As Rectangle) As System.Drawing.Drawing2D.GraphicsPath
        Return DraroTro.Library.MyGraphics.GetRoundedRectangle(rectangle, 2)
    End Function
    Private Function GetInnerHighlightPath(ByVal rectangle As Rectangle) As System.Drawing.Drawing2D.GraphicsPath
        rectangle.X += 1
        rectangle.Y += 1
        rectangle.Width -= 2
        rectangle.Height -= 2
        Return DraroTro.Library.MyGraphics.GetRoundedRectangle(rectangle, 2)
    End Function
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Returns the measured item width only when AutoFitDropDownList is set. Otherwise the function
    ''' ends without a Return and yields 0, the Integer default.
    ''' </summary>
    Friend Function GetDropDownWidth() As Integer
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        If AutoFitDropDownList Then
            Return GetMaxItemWidth()
        End If
    End Function

    ''' <summary>
    ''' Measures every item's display text on one unbounded line. It goes through all rows of
    ''' DataTable or all of DataList, so the filter is ignored and the placeholder is included.
    ''' Padding is then added: the widest text at 130 px gives 150, or 170 with an image. With no
    ''' DataSource the result is just the padding.
    ''' </summary>
    Private Function GetMaxItemWidth() As Integer
        Dim maxWidth As Integer = 0

        If DataSource IsNot Nothing Then
            If DataSourceType = eDataSourceType.DataTable Then
                For Each dr As DataRow In DataTable.Rows
                    Dim s As String = dr(DisplayMember).ToString
                    Dim w As Integer = TextRenderer.MeasureText(s, Font, New Size(Int32.MaxValue, Int32.MaxValue), Windows.Forms.TextFormatFlags.NoPrefix).Width

                    If w > maxWidth Then maxWidth = w
                Next

            ElseIf DataSourceType = eDataSourceType.List Then
                For Each o As Object In DataList
                    Dim s As String = SharedFunctions.GetProperty(o, DisplayMember).ToString
                    Dim w As Integer = TextRenderer.MeasureText(s, Font, New Size(Int32.MaxValue, Int32.MaxValue), Windows.Forms.TextFormatFlags.NoPrefix).Width

                    If w > maxWidth Then maxWidth = w
                Next
            Else
                Return 0
            End If
        End If

        'add some padding to max width for the scrollbar and item image
        If Not String.IsNullOrEmpty(ImageField) Then
            maxWidth += 40
        Else
            maxWidth += 20
        End If
        Return maxWidth

    End Function

    ''' <summary>
    ''' A selection of -1 (nothing selected) returns Nothing rather than an empty ListItem.
    ''' </summary>
    Friend Function GetSelectedItem() As ListItem
        If SelectedIndex = -1 Then Return Nothing
        Return GetListItem(SelectedIndex)
    End Function

    ''' <summary>
    ''' Builds a ListItem for a display index. For tables the index goes through DefaultView, so it
    ''' follows the row filter, and the placeholder is recognised by reference. For lists it uses
    ''' FilteredList or DataList; an out-of-range index yields an empty ListItem instead of
    ''' throwing.
    ''' </summary>
    Friend Function GetListItem(ByVal index As Integer) As ListItem
        Dim MyItem As New ListItem
        Dim item As Object
        Select Case DataSourceType

            Case eDataSourceType.DataTable
                Dim drv As DataRowView = DataTable.DefaultView.Item(index)
                Try
                    MyItem.Text = drv.Item(DisplayMember)
                    MyItem.Value = drv.Item(ValueMember)
                Catch ex As Exception
                End Try
                If ShowDisplayAllItem AndAlso Object.ReferenceEquals(drv.Row, displayAllRow) Then
                    MyItem.Text = DisplayAllText
                End If
            Case eDataSourceType.List

                Try
                    If IsFiltered Then
                        item = FilteredList(index)
                    Else
                        item = DataList(index)
                    End If
                Catch ex As Exception
                    'index out of range
                End Try

                If item IsNot Nothing Then
                    Try
                        MyItem.Text = SharedFunctions.GetProperty(item, DisplayMember).ToString
                        MyItem.Value = SharedFunctions.GetProperty(item, ValueMember)
                    Catch ex As Exception
                    End Try
                    ' The placeholder is recognised by position here: index 0 while
                    ' ShowDisplayAllItem is on and the list is unfiltered.
                    If ShowDisplayAllItem AndAlso index = 0 AndAlso Not IsFiltered Then MyItem.Text = DisplayAllText
                End If

            Case eDataSourceType.Unsupported
                Throw New NotSupportedException
        End Select

        Return MyItem
    End Function

    ''' <summary>
    ''' Reads only the value member, using the same index scheme as GetListItem. SetSelectedValue
    ''' relies on this when it scans for a matching value.
    ''' </summary>
    Friend Function GetItemValue(ByVal index As Integer) As Object

        Select Case DataSourceType

            Case eDataSourceType.DataTable
                Dim drv As DataRowView = DataTable.DefaultView.Item(index)
                Return drv(ValueMember)

            Case eDataSourceType.List
                Dim item As Object
                If IsFiltered Then
                    Try
                        item = FilteredList(index)
                    Catch ex As Exception
                        'index out of range
                    End Try
                Else
                    item = DataList(index)
                End If

                Return SharedFunctions.GetProperty(item, ValueMember)


        End Select

    End Function

#End Region

End Class
