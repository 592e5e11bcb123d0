' Loads a DataTable or list into the grid, builds one typed column per source field, and handles
' selection, data-error messages, sorting and row grouping. SetDataSource clears the columns and
' raises BeforeDataSourceChanged. It then creates text, check box, date or combo columns from the
' source's ColumnInfos, binds the base grid, and raises DataLoaded and an initial
' SelectionChanged. Grouping sorts the underlying DataTable view or list by the group column and
' an optional secondary column. It then marks the first visible row of each run of equal values by
' storing the value in row.Tag and doubling its height. Sorted, CollapseGroup and ExpandGroup call
' ShowHideGroups and then GroupBy, so Tags, heights and visibility follow CollapsedGroups. The
' fields isGrouped, groupByColumnName, sortByColumnName and sortByDirection carry this state to
' the painting code.
Imports System.ComponentModel

Namespace DraroTro.WindowsControls
    Partial Public Class DataGridView

        Public Delegate Sub DataLoadedEventHandler(ByVal sender As Object, ByVal e As Library.DataEventArgs)
        ''' <summary>
        ''' Raised near the end of each SetDataSource call that gets past the Nothing check and the
        ''' type check, after the base grid is bound, with DataSource set to the new value.
        ''' </summary>
        Public Event DataLoaded As DataLoadedEventHandler
        Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal e As Library.RowEventArgs)
        ''' <summary>
        ''' Raised from the base grid's SelectionChanged through the handler that SetDataSource
        ''' attaches, carrying both the row index and the row object. SetDataSource also raises it
        ''' directly once per load with only RowIndex filled, 0 or -1.
        ''' </summary>
        Public Event SelectionChanged As SelectionChangedEventHandler
        Public Delegate Sub BeforeDataSourceChangedEventHandler(ByVal sender As Object, ByVal e As Library.DataEventArgs)
        ''' <summary>
        ''' Raised after the old columns are cleared and before any new column is built. It also
        ''' fires when the new value is Nothing, so handlers see every change, including unbinding.
        ''' </summary>
        Public Event BeforeDataSourceChanged As BeforeDataSourceChangedEventHandler
        ''' <summary>
        ''' Set to True by the column add, remove and rename handlers below.
        ''' </summary>
        Private columnsChanged As Boolean
        ''' <summary>
        ''' The bound table, kept by SetDataSource; GroupByEx sorts its DefaultView to bring each
        ''' group's rows together.
        ''' </summary>
        Private sourceTable As DataTable
        ''' <summary>
        ''' The list behind the grid. It is the late-bound DataSource of a value whose type name
        ''' contains BindingList, otherwise the value itself. GroupByEx sorts it in place through
        ''' ArrayList.Adapter.
        ''' </summary>
        Private sourceList As System.Collections.IList
        Public ReadOnly Property GroupByColumn() As String
            Get
                Return groupByColumnName
            End Get
        End Property
        ''' <summary>
        ''' True from the first GroupByEx run until ClearGroup. It decides whether the Sorted
        ''' handler regroups, whether ShowHideGroups does anything, and how headers and group rows
        ''' paint.
        ''' </summary>
        Private isGrouped As Boolean
        ''' <summary>
        ''' Column name last passed to GroupByEx; ShowHideGroups, CollapseGroup, ExpandGroup and the
        ''' Sorted handler regroup by it.
        ''' </summary>
        Private groupByColumnName As String
        Private groupBySortOrder As Library.eDirection
        ''' <summary>
        ''' Secondary sort column recorded by the Sorted handler while grouped. GroupByEx uses it as
        ''' the second sort key whenever it differs from the group column.
        ''' </summary>
        Private sortByColumnName As String
        Private sortByDirection As Library.eDirection
        ''' <summary>
        ''' Exposes no setter under this name; the grid is bound only through SetDataSource, which
        ''' assigns MyBase.DataSource after the columns are built.
        ''' </summary>
        Public Shadows ReadOnly Property DataSource() As Object
            Get
                Return MyBase.DataSource
            End Get
        End Property
        ''' <summary>
        ''' Set by SetDataSource to DataTable or List. GroupByEx picks its sort path from it and
        ''' throws InvalidDataSourceException for anything else, including before any load.
        ''' </summary>
        Private _DataSourceType As Library.eDataSourceType
        Private ReadOnly Property DataSourceType() As Library.eDataSourceType
            Get
                Return _DataSourceType
            End Get
        End Property
        ''' <summary>
        ''' Combo box sources added by AddComboDataSource, keyed by DisplayField. They are looked up
        ''' by BoundField, ignoring case and outer spaces.
        ''' </summary>
        Private _ComboboxDatatables As New Collection
        Private Property ComboboxDatatables() As Collection
            Get
                Return _ComboboxDatatables
            End Get
            Set(ByVal value As Collection)
                _ComboboxDatatables = value
            End Set
        End Property
        Private _SplitColumnHeaders As Boolean
        ''' <summary>
        ''' When True, SetDataSource replaces each new column's header, taken first from
        ''' ColumnInfo.Label, with Library.GetLabel of the column name.
        ''' </summary>
        Public Property SplitColumnHeaders() As Boolean
            Get
                Return _SplitColumnHeaders
            End Get
            Set(ByVal value As Boolean)
                _SplitColumnHeaders = value
            End Set
        End Property
        Private _AutoGroup As Boolean
        ''' <summary>
        ''' When True, every completed sort regroups by the sorted column in the grid's sort
        ''' direction, skipping the secondary-sort bookkeeping.
        ''' </summary>
        Public Property AutoGroup() As Boolean
            Get
                Return _AutoGroup
            End Get
            Set(ByVal value As Boolean)
                _AutoGroup = value
            End Set
        End Property
        ''' <summary>
        ''' Lower-cases the column's ValueType name and strips "system." before matching; e.g.
        ''' System.Int32 becomes "int32" and yields "Value must be a whole number". Unlisted types
        ''' return Nothing, so ShowError falls back to the exception text.
        ''' </summary>
        Private Function GetDataError(ByVal ColumnIndex As Integer) As String
            Dim colType As String = ""
            Try
                colType = Columns(ColumnIndex).ValueType.ToString.ToLower.Trim.Replace("system.", "")
                Select Case colType
                    Case "byte", "ushort", "uint", "ulong"
                        Return "Value must be a whole number greater than zero"
                    Case "sbyte", "short", "integer", "int16", "int32", "int64", "long"
                        Return "Value must be a whole number"
                    Case "double", "single", "decimal"
                        Return "Value must be a number"
                    Case "date", "datetime"
                        Return "Value must be a date"
                    Case "boolean"
                        Return "Value must be true or false"
                    Case Else
                        Return Nothing
                End Select
            Catch ex As Exception
                ' Reached when the column lookup or its ValueType throws. A column with no
                ' ValueType fails here too and gets the generic "Invalid value".
                Try
                    Return "Value must be of type: " & Columns(ColumnIndex).ValueType.ToString.Replace("System.", "")
                Catch ex2 As Exception
                    Return "Invalid value"
                End Try
            End Try
        End Function

        ''' <summary>
        ''' Column additions, removals and renames all set columnsChanged.
        ''' </summary>
        Private Sub DataGridView_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnAdded
            columnsChanged = True
        End Sub
        Private Sub DataGridView_ColumnRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnRemoved
            columnsChanged = True
        End Sub
        Private Sub DataGridView_ColumnNameChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnNameChanged
            columnsChanged = True
        End Sub
        ''' <summary>
        ''' Sets Cancel on the failed operation instead of letting the base grid report it. It
        ''' passes the type-based message and the exception text to ShowError, which uses the text
        ''' only when GetDataError returns Nothing.
        ''' </summary>
        Private Sub DataGridView_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles Me.DataError
            e.Cancel = True
            Dim errorMessage As String = ""
            If e.Exception IsNot Nothing Then errorMessage = e.Exception.Message
            ShowError(e.RowIndex, e.ColumnIndex, GetDataError(e.ColumnIndex), errorMessage)
        End Sub
        ''' <summary>
        ''' The work runs once per data source change. SetDataSource raises DataSourceHasChanged and
        ''' this handler clears it, so later binding notifications neither refit the columns nor
        ''' re-hide the id column (name "id" in any case).
        ''' </summary>
        Private Sub DraroTroGrid_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles Me.DataBindingComplete
            If Not DataSourceHasChanged Then Return

            If AutoSizeColumns Then FitColumns()
            If HideIDColumn Then
                For Each col As DataGridViewColumn In Columns
                    If col.Name.Equals("id", StringComparison.CurrentCultureIgnoreCase) Then col.Visible = False
                Next
            End If
            DataSourceHasChanged = False
        End Sub
        ''' <summary>
        ''' Without AutoGroup and while grouped, sorting a new column records it as the secondary
        ''' key in the grid's direction, and sorting the same column again flips the stored
        ''' direction. Sorting the group column regroups only when its direction changed. Sorting
        ''' any other column regroups with the stored group settings, keeping the group column as
        ''' the primary key.
        ''' </summary>
        Private Sub DataGridView_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Sorted

            Dim sortOrderDirection As Library.eDirection = GetDirectionFromSortOrder(Me.SortOrder)
            If AutoGroup Then
                GroupBy(SortedColumn.Name, sortOrderDirection)
            Else
                If isGrouped Then
                    If sortByColumnName <> SortedColumn.Name Then
                        sortByColumnName = SortedColumn.Name
                        sortByDirection = sortOrderDirection
                    Else
                        sortByDirection = IIf(sortByDirection = Library.eDirection.Ascending, Library.eDirection.Descending, Library.eDirection.Ascending)
                    End If
                    If SortedColumn.Name = groupByColumnName Then
                        If sortOrderDirection <> groupBySortOrder Then
                            GroupBy(SortedColumn.Name, sortOrderDirection)
                        End If
                    Else
                        GroupBy(groupByColumnName, groupBySortOrder)
                    End If
                End If
            End If
            ' After every sort while grouped, visibility for collapsed groups and the group header
            ' marks and heights are reapplied to the rows in their new order.
            If isGrouped Then
                ShowHideGroups()
                GroupBy(groupByColumnName, groupBySortOrder)
            End If
        End Sub

        ''' <summary>
        ''' Settings for one combo box column: BoundField names the grid column it applies to, and
        ''' HasComboData and GetComboboxDataTable match on it.
        ''' </summary>
        Public Structure ComboboxDataTable
            Dim DisplayField As String
            Dim ValueField As String
            Dim BoundField As String
            Dim DataSource As Object
            Dim Sorted As Boolean
        End Structure

        ''' <summary>
        ''' Must be called before SetDataSource for the column to become a DataGridViewComboColumn,
        ''' because HasComboData is checked while columns are created; FitColumns also widens such
        ''' columns. ValueField defaults to empty and Sorted to True.
        ''' </summary>
        Public Sub AddComboDataSource(ByVal DataSource As Object,
                                      ByVal BoundField As String,
                                      ByVal DisplayField As String,
                                      Optional ByVal ValueField As String = "",
                                      Optional ByVal Sorted As Boolean = True)

            Dim ctTable As New ComboboxDataTable
            ctTable.DisplayField = DisplayField
            ctTable.BoundField = BoundField
            ctTable.ValueField = ValueField
            ctTable.DataSource = DataSource
            ctTable.Sorted = Sorted

            Try
                ' The Collection key is DisplayField, so a second entry with an already used
                ' DisplayField makes Add throw. The error is rethrown as a plain Exception with
                ' the same message.
                ComboboxDatatables.Add(ctTable, DisplayField)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Sub
        ''' <summary>
        ''' Attached to the base SelectionChanged by SetDataSource. It looks up the selected row's
        ''' position in the source and the row object (a DataRow for DataTable sources) and
        ''' re-raises them.
        ''' </summary>
        Private Sub DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim row As New Library.RowEventArgs
            row.RowIndex = GetSelectedRowIndex()
            row.Row = GetSelectedRow()
            RaiseEvent SelectionChanged(Me, row)
        End Sub
        ''' <summary>
        ''' Does nothing on an empty grid. With the constructor's FullRowSelect and MultiSelect =
        ''' False, selecting row 0 replaces any other selection.
        ''' </summary>
        Public Sub SelectFirstRow()
            If Rows.Count <= 0 Then Exit Sub
            Rows(0).Selected = True
        End Sub
        ''' <summary>
        ''' Selects the first grid row whose Column cell equals Id under Visual Basic's late-bound
        ''' "=" comparison, and ignores a DBNull Id. DataSource.Rows is read late-bound, so this
        ''' overload expects a DataTable source.
        ''' </summary>
        Public Sub SelectRow(ByVal Column As String, ByVal Id As Object)
            If Id Is DBNull.Value Then Exit Sub
            If DataSource.Rows.Count > 0 Then
                For Each row As DataGridViewRow In Rows
                    If row.Cells(Column).Value = Id Then
                        row.Selected = True
                        Exit For
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' For a DataTable source, it matches the DataRow behind each row's DataRowView by
        ''' reference. For other sources, it compares a late-bound Object member of each bound item
        ''' with Row by reference. Only the first match is selected.
        ''' </summary>
        Public Sub SelectRow(ByVal Row As Object)
            If DataSource Is Nothing Then Exit Sub

            If TypeOf DataSource Is DataTable Then
                If DataSource.Rows.Count > 0 Then
                    For Each dgRow As DataGridViewRow In Rows
                        Dim drv As DataRowView = dgRow.DataBoundItem
                        If drv.Row Is Row Then
                            dgRow.Selected = True
                            Exit For
                        End If
                    Next
                End If
            Else
                If DataSource.Count > 0 Then
                    For Each dgRow As DataGridViewRow In Rows
                        Dim itm As Object = dgRow.DataBoundItem
                        If itm.Object Is Row Then
                            dgRow.Selected = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Selects by grid position, bounded by the table's row count; e.g. with 3 rows, Index 2
        ''' selects the last row and Index 3 does nothing.
        ''' </summary>
        Public Sub SelectRow(ByVal Index As Integer)
            If DataSource.Rows.Count >= Index + 1 Then
                Rows(Index).Selected = True
            End If
        End Sub

        ''' <summary>
        ''' Passing the instance already bound does nothing. Otherwise the grid is emptied and
        ''' BeforeDataSourceChanged fires, and Nothing stops there with no columns. For other
        ''' values, the optional RowIcon column comes first, then one column per ColumnInfo, each
        ''' named and bound by the source column name. Visibility, read-only state and display order
        ''' are set before the base grid is bound.
        ''' </summary>
        Public Sub SetDataSource(ByVal value As Object)
            If DataSource Is value Then Exit Sub
            ' Columns are removed before BeforeDataSourceChanged. Nothing leaves the grid with no
            ' columns. The current cell is left first: Mono's grid fails to clear the columns of
            ' bound rows while a cell is current.
            CurrentCell = Nothing
            Columns.Clear()
            ' Lets DataBindingComplete fit columns and hide the id column for this load.
            DataSourceHasChanged = True
            RaiseEvent BeforeDataSourceChanged(Me, New Library.DataEventArgs(value))
            If value Is Nothing Then Return

            ' A fixed 16 px image column with no header text. Its cells are filled only by
            ' painting, which raises RowIconPaint for each row.
            If ShowRowIcon Then
                Dim iconColumn As New DataGridViewImageColumn()
                iconColumn.Name = "RowIcon"
                iconColumn.HeaderText = ""
                iconColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                iconColumn.Width = 16
                Columns.Add(iconColumn)
            End If
            Dim rowCount As Integer = 0
            Dim colInfos As List(Of Library.ColumnInfo)
            If TypeOf value Is DataTable Then
                ' sourceTable keeps the table for GroupByEx, and rowCount decides which initial
                ' SelectionChanged is raised below.
                sourceTable = value
                colInfos = sourceTable.GetColumnInfos
                rowCount = sourceTable.Rows.Count
                _DataSourceType = Library.eDataSourceType.DataTable
            ElseIf TypeName(value).Contains("List") Then
                If TypeName(value).Contains("BindingList") Then
                    sourceList = value.DataSource
                Else
                    sourceList = value
                End If
                ' Columns come from a new instance of the element type, so this works on an empty
                ' list, but the element type needs a public parameterless constructor.
                Dim sampleItem As Object = Activator.CreateInstance(sourceList.AsQueryable.ElementType)
                colInfos = Library.GetColumnInfos(sampleItem)
                rowCount = value.Count
                _DataSourceType = Library.eDataSourceType.List
            Else
                ' Any other value raises InvalidDataSourceException after the old columns have
                ' already been cleared and BeforeDataSourceChanged raised.
                Throw New Library.InvalidDataSourceException
            End If

            'add the columns to the column collection
            For Each colInfo As Library.ColumnInfo In colInfos
                Dim displayName As String = colInfo.ColumnName
                Dim newColumn As DataGridViewColumn
                ' DateTime gets a date column whose minimum width fits today's date as "MMM dd,
                ' yyyy" plus 2 px. Names registered with AddComboDataSource get a combo column,
                ' Boolean gets a check box column sized to its header, and everything else gets a
                ' text box column.
                Select Case colInfo.DataType
                    Case GetType(DateTime)
                        newColumn = New DataGridViewDateTimeColumn

                        Using g As Graphics = Me.CreateGraphics
                            newColumn.MinimumWidth = g.MeasureString(Date.Today.ToString("MMM dd, yyyy"), DefaultCellStyle.Font).Width + 2
                        End Using
                    Case Else
                        If HasComboData(colInfo.ColumnName) Then
                            newColumn = New DataGridViewComboColumn
                        Else
                            If colInfo.DataType Is GetType(Boolean) Then
                                newColumn = New DataGridViewCheckBoxColumn
                                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                            Else
                                newColumn = New DataGridViewTextBoxColumn
                            End If
                        End If
                End Select

                ' Name and DataPropertyName are both the source column name, so Columns(name)
                ' lookups in grouping, visibility, display order and FitColumns all use source
                ' field names.
                newColumn.Name = displayName
                newColumn.HeaderText = colInfo.Label
                newColumn.DataPropertyName = displayName
                ' The painting and editing read the column's type; Mono's binding does not set it.
                newColumn.ValueType = colInfo.DataType
                Columns.Add(newColumn)

                If SplitColumnHeaders Then newColumn.HeaderText = Library.GetLabel(displayName)
                SetColumnVisibility(newColumn)

                ' Names in DisabledColumns match ignoring case and make the column read-only even
                ' when GridMode is EditMode.
                If DisabledColumns.Count > 0 Then
                    If DisabledColumns.Exists(Function(disabledCol) displayName.Equals(disabledCol, StringComparison.CurrentCultureIgnoreCase)) Then
                        newColumn.ReadOnly = True
                    End If
                End If
            Next
            ' Display order is applied only after every column exists, because it sets
            ' DisplayIndex by name.
            If DisplayOrderColumnNames.Count > 0 Then
                SetColumnDisplayOrder()
            End If
            ' Binding happens after the columns are configured. Sort modes then follow
            ' AllowUserToSortRows, and columns wider than MaxColumnWidth are capped.
            MyBase.DataSource = value
            EnableSorting(AllowUserToSortRows)
            FitColumnsOverMaxWidth()
            'update the column width to fit the new data
            DataSourceHasChanged = True

            ' Removing before adding keeps exactly one handler attached, however many times
            ' SetDataSource runs.
            RemoveHandler MyBase.SelectionChanged, AddressOf DataGridView_SelectionChanged
            AddHandler MyBase.SelectionChanged, AddressOf DataGridView_SelectionChanged
            Dim args As New Library.DataEventArgs
            args.DataSource = value
            RaiseEvent DataLoaded(Me, args)
            Dim selectionArgs As New Library.RowEventArgs
            ' The initial event carries only RowIndex, 0 when rows exist and -1 for an empty
            ' source; Row is not filled here, unlike events relayed from the base grid.
            If rowCount > 0 Then
                SelectFirstRow()
                selectionArgs.RowIndex = 0
                RaiseEvent SelectionChanged(Me, selectionArgs)
            Else
                selectionArgs.RowIndex = -1
                RaiseEvent SelectionChanged(Me, selectionArgs)
            End If
        End Sub

        ''' <summary>
        ''' An empty VisibleColumns list leaves every column visible. Otherwise a column stays
        ''' visible only if its name is listed, ignoring case; e.g. {"Name"} hides "Id" and "Age".
        ''' This method only hides columns and never shows one.
        ''' </summary>
        Private Sub SetColumnVisibility(ByVal column As DataGridViewColumn)
            If VisibleColumns.Count = 0 Then Return
            If VisibleColumns.Exists(Function(col) col.Equals(column.Name, StringComparison.CurrentCultureIgnoreCase)) Then Return 'displayed by default
            column.Visible = False
        End Sub

        ''' <summary>
        ''' Listed names take DisplayIndex 0, 1, 2 and so on in list order. Names with no column are
        ''' skipped without using an index; e.g. {"B", "X", "A"} gives B 0 and A 1.
        ''' </summary>
        Private Sub SetColumnDisplayOrder()
            Dim displayIndex As Integer = 0
            For Each columnName As String In DisplayOrderColumnNames
                Dim column As DataGridViewColumn = Columns(columnName)
                If column Is Nothing Then Continue For
                column.DisplayIndex = displayIndex
                displayIndex += 1
            Next
        End Sub

        ''' <summary>
        ''' Groups ascending.
        ''' </summary>
        Public Sub GroupBy(ByVal columnName As String)
            GroupBy(columnName, Library.eDirection.Ascending)
        End Sub
        Public Sub GroupBy(ByVal columnName As String,
                           ByVal direction As Library.eDirection)
            GroupByEx(columnName, direction)
            GroupByEx(columnName, direction)
        End Sub


        ''' <summary>
        ''' Stores the group settings, sorts the source so equal group values are adjacent, then
        ''' walks the grid rows to mark where each group starts. The secondary key is
        ''' sortByColumnName when set, else the grid's SortedColumn. It is used only when it differs
        ''' from the group column.
        ''' </summary>
        Private Sub GroupByEx(ByVal columnName As String,
                              ByVal direction As Library.eDirection)

            groupByColumnName = columnName
            groupBySortOrder = direction
            Dim groupDirectionText As String = Library.GetDirectionText(direction)
            Dim previousValue As String = ""
            Dim currentValue As String = ""

            Dim useAlternateSortColumn As Boolean

            If Not String.IsNullOrEmpty(sortByColumnName) Then
                useAlternateSortColumn = sortByColumnName <> columnName
            Else
                If SortedColumn IsNot Nothing Then useAlternateSortColumn = SortedColumn.Name <> columnName
            End If
            Select Case DataSourceType
                Case Library.eDataSourceType.DataTable

                    If useAlternateSortColumn Then
                        Dim sortBySortOrder As String = Library.GetDirectionText(sortByDirection)
                        Dim sortByColumn As String = IIf(String.IsNullOrEmpty(sortByColumnName), SortedColumn.Name, sortByColumnName)
                        ' e.g. grouping by City with Name as the secondary key gives a sort string
                        ' of the form "City <group direction text>, Name <secondary direction
                        ' text>".
                        sourceTable.DefaultView.Sort = String.Format("{0} {1}, {2} {3}", columnName, groupDirectionText, sortByColumn, sortBySortOrder)
                    Else
                        sourceTable.DefaultView.Sort = String.Format("{0} {1}", columnName, groupDirectionText)
                    End If


                Case Library.eDataSourceType.List
                    If useAlternateSortColumn Then
                        Dim sortBySortOrder As String = Library.GetDirectionText(sortByDirection)
                        Dim sortByColumn As String = IIf(String.IsNullOrEmpty(sortByColumnName), SortedColumn.Name, sortByColumnName)
                        ' ArrayList.Adapter sorts sourceList in place. SortBySortFields compares
                        ' property values as text, with the secondary key deciding only ties.
                        ArrayList.Adapter(sourceList).Sort(New SortBySortFields(columnName, direction, sortByColumn, sortByDirection))
                    Else
                        ArrayList.Adapter(sourceList).Sort(New SortBySortFields(columnName, direction))
                    End If
                Case Else
                    Throw New Library.InvalidDataSourceException
            End Select

            ' Each row's Tag is cleared first. Hidden rows are skipped, so they neither start a
            ' group nor end a run. previousValue starts empty, so leading rows whose value is
            ' empty text get no header.
            For Each row As DataGridViewRow In Rows
                'reset the grouping
                row.Tag = Nothing
                If Not (row.Visible) Then Continue For
                'check if the value in this row has changed. If so-the new group begins at this row
                currentValue = row.Cells(columnName).Value.ToString

                ' The first visible row of a new value gets Tag = value and double height (caption
                ' band plus data band) unless collapsed; following rows get single height. e.g.
                ' values A, A, B with 22 px rows give heights 44, 22, 44.
                If currentValue <> previousValue Then
                    previousValue = currentValue
                    row.Tag = currentValue
                    If IsGroupCollapsed(currentValue) Then
                        'close group
                        row.Height = RowTemplate.Height
                    Else
                        row.Height = RowTemplate.Height * 2
                    End If
                Else
                    row.Height = RowTemplate.Height
                End If
            Next
            isGrouped = True
            If GridMode = DataGridView.eGridMode.EditMode Then
                CurrentCell = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Only clears the flag; row Tags, heights and the source order stay as GroupByEx left
        ''' them.
        ''' </summary>
        Public Sub ClearGroup()
            isGrouped = False
        End Sub
        ''' <summary>
        ''' Group values, as stored in row.Tag text, that are collapsed. Matching is exact and
        ''' case-sensitive.
        ''' </summary>
        Private _CollapsedGroups As New List(Of String)
        Private ReadOnly Property CollapsedGroups() As List(Of String)
            Get
                Return _CollapsedGroups
            End Get
        End Property
        ''' <summary>
        ''' A name not yet listed hides that group's non-header rows and then regroups to restore
        ''' header marks and heights; an already collapsed name does nothing.
        ''' </summary>
        Public Sub CollapseGroup(ByVal groupName As String)
            If Not CollapsedGroups.Contains(groupName) Then
                CollapsedGroups.Add(groupName)
                ShowHideGroups()
                GroupBy(groupByColumnName, groupBySortOrder)
            End If
        End Sub
        ''' <summary>
        ''' Removes the name, shows the group's rows again and regroups; a name not collapsed does
        ''' nothing.
        ''' </summary>
        Public Sub ExpandGroup(ByVal groupName As String)
            If CollapsedGroups.Contains(groupName) Then
                CollapsedGroups.Remove(groupName)
                ShowHideGroups()
                GroupBy(groupByColumnName, groupBySortOrder)
            End If
        End Sub
        ''' <summary>
        ''' Works from the current Tags. In a collapsed group only the header row (Tag set) stays
        ''' visible. In expanded groups every row is shown at single height, and the GroupBy that
        ''' callers run next restores the header heights. The current cell is cleared before any row
        ''' is hidden.
        ''' </summary>
        Private Sub ShowHideGroups()
            If Not isGrouped Then Exit Sub
            CurrentCell = Nothing
            For Each row As DataGridViewRow In Rows
                Dim current As String = row.Cells(groupByColumnName).Value.ToString
                If IsGroupCollapsed(current) Then
                    If row.Tag Is Nothing Then
                        row.Visible = False
                    Else
                        row.Visible = True
                    End If
                Else
                    row.Visible = True
                    row.Height = RowTemplate.Height
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the first entry whose BoundField matches ColumnName, ignoring case and outer
        ''' spaces. No match, or an exception such as a null BoundField, yields the structure's
        ''' default value (empty fields, Sorted False), not a null reference.
        ''' </summary>
        Public Function GetComboboxDataTable(ByVal ColumnName As String) As ComboboxDataTable
            Try
                For Each boxData As ComboboxDataTable In ComboboxDatatables
                    If boxData.BoundField.ToLower.Trim = ColumnName.Trim.ToLower Then Return boxData
                Next
            Catch ex As Exception
                Return Nothing
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Same match as GetComboboxDataTable without the exception guard. The first match wins,
        ''' and an empty collection gives False.
        ''' </summary>
        Private Function HasComboData(ByVal ColumnName As String) As Boolean
            For Each boxData As ComboboxDataTable In ComboboxDatatables
                If boxData.BoundField.Trim.ToLower = ColumnName.Trim.ToLower Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' DateTime columns report the date picker and combo-bound columns the combo box. Any other
        ''' column, or a failed lookup, falls through to the enum default, None.
        ''' </summary>
        Private Function GetEditingControlType(ByVal ColumnIndex As Integer) As EditingColumnType

            Try
                Dim col As DataGridViewColumn = Columns(ColumnIndex)
                If col.ValueType Is GetType(DateTime) Then Return EditingColumnType.DatTimePicker
                If HasComboData(col.Name) Then Return EditingColumnType.ComboBox
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' For a DataTable source, returns the DataRow behind the first selected row's DataRowView;
        ''' for a list, returns the bound item itself. Returns Nothing with no source or no
        ''' selection.
        ''' </summary>
        Public Function GetSelectedRow() As Object
            If DataSource Is Nothing Then Return Nothing
            If SelectedRows.Count > 0 Then
                If TypeOf DataSource Is DataTable Then
                    Dim drv As DataRowView = SelectedRows(0).DataBoundItem
                    Return drv.Row
                End If
                Return SelectedRows(0).DataBoundItem
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' The position found is in the source's own order, by reference, not the grid's display
        ''' order. Sorting a DataTable's view leaves its Rows order unchanged, so a row shown first
        ''' may report 5. Returns -1 with no source, no selection or no match.
        ''' </summary>
        Public Function GetSelectedRowIndex() As Integer
            If DataSource Is Nothing Then Return -1
            Dim selectedRow As Object = GetSelectedRow()
            If TypeOf DataSource Is DataTable Then
                For i As Integer = 0 To DataSource.Rows.Count - 1
                    If DataSource.Rows(i) Is selectedRow Then Return i
                Next
            Else
                For i As Integer = 0 To DataSource.Count - 1
                    If DataSource(i) Is selectedRow Then Return i
                Next
            End If
            Return -1
        End Function

        Private Function GetDirectionFromSortOrder(ByVal order As SortOrder) As Library.eDirection
            Return IIf(Me.SortOrder = Windows.Forms.SortOrder.Descending, Library.eDirection.Descending, Library.eDirection.Ascending)
        End Function

    End Class
End Namespace
