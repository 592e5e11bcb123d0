' Implements a combo box that pairs an editable text field with a drop-down form holding a
' filterable list, bound to a DataTable or IList through DisplayMember and ValueMember. Typing
' restarts a 100 ms timer, and when it fires UpdateText runs on the UI thread: it filters the
' list, autocompletes the text with the matching item and opens or hides the drop-down. Items are
' committed through SelectItem, whether picked with the mouse, Enter or Tab, or after the text
' field validates; SelectItem sets the text and stored value and raises ItemSelected and
' SelectionChanged. The ignoreTextChangeEvents and isFilteringTextbox flags are raised whenever
' the control writes the text itself, so those writes do not restart filtering. The constructor
' must build the drop-down form before anything touches comboList, since many properties forward
' straight to it.
Imports System.Timers
Imports System.Threading
Imports DraroTro.Library


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ComboBox
    Inherits DraroTro.WindowsControls.BaseDropDownControl
    Implements DraroTro.Library.IControl, DraroTro.Library.IMenuItem

    ''' <summary>
    ''' Signature used with Control.Invoke so the timer's Elapsed handler can run UpdateText on the
    ''' UI thread.
    ''' </summary>
    Public Delegate Sub UpdateTextCallback()

    Public Event SelectionChanged As EventHandler
    Public Event ItemSelected As EventHandler(Of DraroTro.WindowsControls.ComboBoxItemArgs)
    Public Event DroppedDownChanged As EventHandler
    Public Event DataSourceChanged As EventHandler(Of DraroTro.Library.DataEventArgs)
    Public Event ComboboxTextChanged As EventHandler
    Public Event Validating As EventHandler(Of DraroTro.Library.ValidatingEventArgs) Implements DraroTro.Library.IControl.Validating
    Public Event ValueChanged As EventHandler
    Public Event DisplayIndexChanged As EventHandler(Of DraroTro.Library.IndexEventArgs) Implements DraroTro.Library.IMenuItem.DisplayIndexChanged
    Public Event MenuItemAnchorChanged As EventHandler Implements DraroTro.Library.IMenuItem.MenuItemAnchorChanged

    ''' <summary>
    ''' Debounce timer for typing. No SynchronizingObject is set, so Elapsed comes on a thread-pool
    ''' thread, hence the Invoke in tFilter_Elapsed.
    ''' </summary>
    Dim WithEvents filterTimer As System.Timers.Timer
    Private WithEvents textBox As DraroTroTextBox
    Dim WithEvents comboList As ComboList
    Private WithEvents _listBox As DoubleBufferedListBox

    ''' <summary>
    ''' Shared, so every instance uses the same two arrow bitmaps, loaded once from resources.
    ''' </summary>
    Private Shared DropDownArrowOffImage As System.Drawing.Bitmap = My.Resources.dropdownoff
    Private Shared DropDownArrowOnImage As System.Drawing.Bitmap = My.Resources.dropdownon1

    ''' <summary>
    ''' Set only while UpdateText writes the autocompleted text, so that write doesn't restart the
    ''' timer.
    ''' </summary>
    Private isFilteringTextbox As Boolean
    ''' <summary>
    ''' While True, TextBox_TextChanged ignores changes. Most writers save and restore it;
    ''' UpdateTextFromHighlightedListBoxItem and the Value setter reset it to False instead.
    ''' </summary>
    Private ignoreTextChangeEvents As Boolean
    ''' <summary>
    ''' Length of the prefix the user typed; the selected autocomplete tail starts right after it.
    ''' </summary>
    Private textLength As Integer
    ''' <summary>
    ''' Text of the item last matched by UpdateText, or empty when the filter found none.
    ''' </summary>
    Private filter As String

    Dim _LabelText As String = ""
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property LabelText() As String
        Get
            Return _LabelText
        End Get
        Set(ByVal value As String)
            _LabelText = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Locked As Boolean Implements DraroTro.Library.IControl.Locked
        Get
            Return txtCombo.Locked
        End Get
        Set(value As Boolean)
            txtCombo.Locked = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property AllowNullValue As Boolean
        Get
            Return TextField.AllowNullValue
        End Get
        Set(ByVal value As Boolean)
            TextField.AllowNullValue = value
        End Set
    End Property
    ''' <summary>
    ''' Writing Text goes to the text field and, unless a suppression flag is set, restarts the
    ''' filter timer through TextBox_TextChanged.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Overrides Property Text As String
        Get
            Return txtCombo.Text
        End Get
        Set(ByVal value As String)
            txtCombo.Text = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Font As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(value As System.Drawing.Font)
            ' The font is pushed to the text field and the drop-down form so the list text matches
            ' the box.
            MyBase.Font = value
            txtCombo.Font = value
            _dropDownForm.Font = value
            Me.Refresh()
        End Set
    End Property
    Private _Value As Object
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Overrides Property Value() As Object Implements DraroTro.Library.IControl.Value
        Get
            Return _Value
        End Get
        Set(ByVal Value As Object)
            ' The flag keeps the Text writes below from starting a filter pass.
            ignoreTextChangeEvents = True
            _Value = Value

            ' Clearing the filter first lets SetSelectedValue find the value among all items, not
            ' only those left by the last typed filter.
            comboList.FilterItems("")

            If Value IsNot Nothing Then
                comboList.SetSelectedValue(Value)
                Me.Text = comboList.GetSelectedItem.Text
            Else
                ' Nothing clears both the list selection and the text.
                comboList.SelectedIndex = -1
                Me.Text = ""
            End If
            ignoreTextChangeEvents = False

        End Set
    End Property
    Private _MaxListItems As Integer = 8
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property MaxListItems As Integer
        Get
            Return _MaxListItems
        End Get
        Set(ByVal value As Integer)
            _MaxListItems = value

            comboList.MaxListItems = value
        End Set
    End Property
    Private _BorderColor As Color = Styles.Colors.DefaultBorderColor
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
            ' The border is painted from the base class's colour.
            MyBase.BorderColor = value
        End Set
    End Property
    Private _Datasource As Object
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DataSource As Object
        Get
            Return _Datasource
        End Get
        Set(ByVal value As Object)
            _Datasource = value

            ' The list takes the source; the Friend DataSourceType, DataTable and DataList
            ' properties are then read back from it.
            comboList.DataSource = value

        End Set
    End Property
    Private _ValueMember As String = ""
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ValueMember As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal value As String)
            _ValueMember = value

            comboList.ValueMember = value

            ' Each member falls back to the other when that one is empty. Example: setting
            ' ValueMember to "Id" with no DisplayMember makes both "Id"; a later DisplayMember of
            ' "Name" leaves ValueMember at "Id" because it is no longer empty.
            If String.IsNullOrEmpty(DisplayMember) Then
                _DisplayMember = value
                comboList.DisplayMember = value
            End If

        End Set
    End Property
    Private _DisplayMember As String = ""
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DisplayMember As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal value As String)
            _DisplayMember = value

            comboList.DisplayMember = value

            If String.IsNullOrEmpty(ValueMember) Then
                _ValueMember = value
                comboList.ValueMember = value
            End If

        End Set
    End Property

    Private _selectionBorderColor As Color = Styles.Colors.DefaultFocusBorderColor
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property SelectionBorderColor As Color
        Get
            Return _selectionBorderColor
        End Get
        Set(ByVal value As Color)
            _selectionBorderColor = value
            ' The focus border drawn by the base class takes this colour.
            MyBase.FocusBorderColor = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property VisibleItems As Object
        Get
            Return comboList.VisibleItems
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ItemHeight As Integer
        Get
            Return comboList.ItemHeight
        End Get
        Set(ByVal value As Integer)
            comboList.ItemHeight = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property SelectedIndex As Integer
        Get
            Return comboList.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            comboList.SelectedIndex = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ListBorderColor As Color
        Get
            Return comboList.BorderColor
        End Get
        Set(ByVal value As Color)
            comboList.BorderColor = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ListSelectionBorderColor As Color
        Get
            Return comboList.SelectionBorderColor
        End Get
        Set(ByVal value As Color)
            comboList.SelectionBorderColor = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ListSelectionBackColor As Color
        Get
            Return comboList.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            comboList.SelectionBackColor = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Default Public ReadOnly Property ListItems(ByVal Index As Integer) As ListItem
        Get
            Return comboList(Index)
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property SelectedListItem As ListItem
        Get
            Return comboList.SelectedListItem
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Items As ListBox.ObjectCollection
        Get
            Return comboList.Items
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property ListBox As ListBox
        Get
            Return _listBox
        End Get
    End Property
    Private _ForceSelection As Boolean
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ForceSelection As Boolean
        Get
            Return _ForceSelection
        End Get
        Set(ByVal value As Boolean)
            _ForceSelection = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property UnderlyingTextBox As System.Windows.Forms.TextBox
        Get
            Return textBox
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DockInFooter As Boolean Implements DraroTro.Library.IControl.DockInFooter

    <System.ComponentModel.Description("Forces the user to select an item from the list")> _
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property LimitToList As Boolean
    Private _ImageField As String
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ImageField As String
        Get
            Return _ImageField
        End Get
        Set(ByVal value As String)
            _ImageField = value

            comboList.ImageField = value
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property SelectionMode As System.Windows.Forms.SelectionMode
        Get
            Return ListBox.SelectionMode
        End Get
        Set(ByVal value As System.Windows.Forms.SelectionMode)
            ListBox.SelectionMode = value
        End Set
    End Property
    Private WithEvents _dropDownForm As ComboDropDownForm
    Private _AutoFitDropDownList As Boolean
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property AutoFitDropDownList As Boolean
        Get
            Return _AutoFitDropDownList
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change is forwarded and refits the drop-down form to its content.
            If _AutoFitDropDownList <> value Then
                _AutoFitDropDownList = value
                comboList.AutoFitDropDownList = value
                _dropDownForm.FitToContent()
            End If

        End Set
    End Property
    Protected Overrides Property DropDownForm As DraroTro.WindowsControls.BaseDropDownForm
        Get
            Return _dropDownForm
        End Get
        Set(ByVal value As DraroTro.WindowsControls.BaseDropDownForm)
            _dropDownForm = value
        End Set
    End Property
    Friend ReadOnly Property DataSourceType As eDataSourceType
        Get
            Return comboList.DataSourceType
        End Get
    End Property
    Friend ReadOnly Property DataTable As System.Data.DataTable
        Get
            Return comboList.DataTable
        End Get
    End Property
    Friend ReadOnly Property DataList As System.Collections.IList
        Get
            Return comboList.DataList
        End Get
    End Property
    Private _DisplayIndex As Integer
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DisplayIndex As Integer Implements DraroTro.Library.IMenuItem.DisplayIndex
        Get
            Return _DisplayIndex
        End Get
        Set(value As Integer)
            Dim oldValue As Integer = _DisplayIndex
            _DisplayIndex = value

            ' Raised on every set, with the old and new index, even when the two are equal.
            RaiseEvent DisplayIndexChanged(Me, New DraroTro.Library.IndexEventArgs(oldValue, value))

        End Set
    End Property
    Private _MenuItemAnchor As eMenuItemAnchor
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property MenuItemAnchor As eMenuItemAnchor Implements DraroTro.Library.IMenuItem.MenuItemAnchor
        Get
            Return _MenuItemAnchor
        End Get
        Set(value As eMenuItemAnchor)
            _MenuItemAnchor = value
            RaiseEvent MenuItemAnchorChanged(Me, New EventArgs())
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Action As Integer
    Private _ShowDisplayAllItem As Boolean
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ShowDisplayAllItem As Boolean
        Get
            Return _ShowDisplayAllItem
        End Get
        Set(ByVal value As Boolean)
            _ShowDisplayAllItem = value

            comboList.ShowDisplayAllItem = value

        End Set
    End Property
    Private _DisplayAllText As String = "Display All"
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DisplayAllText As String
        Get
            Return _DisplayAllText
        End Get
        Set(ByVal value As String)
            _DisplayAllText = value

            comboList.DisplayAllText = value

        End Set
    End Property

    ''' <summary>
    ''' When the list is open, Tab commits the highlighted item before focus moves on; any exception
    ''' from the commit is discarded.
    ''' </summary>
    Private Sub textBox_TabKeyPressed(ByVal sender As Object, ByVal e As EventArgs) Handles textBox.TabKeyPressed
        If comboList IsNot Nothing Then
            If comboList.Visible = True Then
                Try
                    SelectCurrentItem()

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub txtCombo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCombo.ValueChanged
        RaiseEvent ValueChanged(Me, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Re-applies the control's font at load, so a font that reached the control without passing
    ''' through the Font setter still reaches the text field and the list.
    ''' </summary>
    Private Sub ComboBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _dropDownForm.Font = Font
        txtCombo.Font = Font
    End Sub

    Private Sub txtCombo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textBox.MouseWheel

        ' A negative wheel delta (wheel turned toward the user) scrolls the list down, a positive
        ' one up; zero does nothing.
        If e.Delta < 0 Then
            comboList.Scroll(ComboList.ScrollDirection.Down)
        ElseIf e.Delta > 0 Then
            comboList.Scroll(ComboList.ScrollDirection.Up)
        End If

    End Sub
    Private Sub txtCombo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textBox.KeyDown

        ' Each navigation key moves the list highlight, marks the key handled so the text box
        ' caret stays put, then copies the highlighted item's text into the box without starting a
        ' filter pass.
        If e.KeyCode = Windows.Forms.Keys.Up Then
            comboList.ScrollSelect(ComboList.ScrollDirection.Up)
            e.Handled = True
            UpdateTextFromHighlightedListBoxItem()
        ElseIf e.KeyCode = Windows.Forms.Keys.Down Then
            ' Down on a closed list first clears the filter and opens the drop-down, so the whole
            ' list can be walked.
            If _dropDownForm.Visible = False Then
                FilterComboFromText("")
                ShowDropDownForm()
            End If
            comboList.ScrollSelect(ComboList.ScrollDirection.Down)
            e.Handled = True
            UpdateTextFromHighlightedListBoxItem()
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Enter commits the highlighted item.
            SelectCurrentItem()
        ElseIf e.KeyCode = Windows.Forms.Keys.PageDown Then
            comboList.ScrollSelect(ComboList.ScrollDirection.PageDown)
            e.Handled = True
            UpdateTextFromHighlightedListBoxItem()
        ElseIf e.KeyCode = Windows.Forms.Keys.PageUp Then
            comboList.ScrollSelect(ComboList.ScrollDirection.PageUp)
            e.Handled = True
            UpdateTextFromHighlightedListBoxItem()
        End If


    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBox.TextChanged
        If ignoreTextChangeEvents = True Then Exit Sub
        If isFilteringTextbox = True Then Exit Sub

        ' Turning the timer off and on restarts its 100 ms interval, so UpdateText runs once after
        ' typing pauses. Example: three keys 50 ms apart give one filter pass, 100 ms after the
        ' third.
        filterTimer.Enabled = False
        filterTimer.Enabled = True
    End Sub
    Private Sub tFilter_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles filterTimer.Elapsed

        Try
            ' Invoke runs UpdateText on the UI thread and waits for it; exceptions, such as an
            ' Invoke after the control's handle is gone, are discarded. The timer keeps repeating
            ' until UpdateText turns it off.
            Me.Invoke(New UpdateTextCallback(AddressOf UpdateText))
        Catch ex As Exception

        End Try

    End Sub
    Private Sub txtCombo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCombo.TextChanged
        ' Raised for every change, including the control's own writes, since no suppression flag
        ' is checked here.
        RaiseEvent ComboboxTextChanged(Me, New System.EventArgs())
    End Sub
    Private Sub txtCombo_Validated(ByVal sender As Object, ByVal e As DraroTro.WindowsControls.ValidationResultEventArgs) Handles txtCombo.Validated
        ' On successful validation the typed text is committed as an item, with its value looked
        ' up by display text; text with no match gets the value "".
        If e.ValidationResult.Validated = True Then
            Dim lItem As New ListItem With {.Value = GetValueFromText(Text), .Text = Text}
            SelectItem(lItem)
        End If
    End Sub
    Private Sub ComboList1_ItemSelected(ByVal Item As DraroTro.WindowsControls.ListItem) Handles _dropDownForm.ItemSelected
        SelectItem(Item)
        ' After a pick from the list, focus goes back to the box with its text selected, so typing
        ' replaces it.
        textBox.SelectAll()
        textBox.Focus()
    End Sub
    Private Sub comboList_SelectedIndexChanged(ByVal sender As Object, ByVal Index As Integer) Handles comboList.SelectedIndexChanged


        ' IgnoreFocusEvents brackets the focus move below. The text box is refocused only when the
        ' change happened while the list, its form or the list box had focus; otherwise the GoTo
        ' skips straight to resetting the flag.
        IgnoreFocusEvents = True

        If comboList.Focused = False Then
            If DropDownForm.Focused = False Then
                If ListBox.Focused = False Then
                    GoTo lIgnore
                End If
            End If
        End If

        textBox.Focus()

lIgnore:

        IgnoreFocusEvents = False

    End Sub
    Private Sub Me_Validating(ByVal sender As Object, ByVal e As Library.ValidatingEventArgs)
        ' Hooked to txtCombo.Validating in the constructor, not through Handles.
        Dim ErrorText As String = "Please select an item from the list"

        ' With LimitToList, text that matches no item's display value is flagged as an error; a
        ' data source of any other type is not checked.
        If Me.LimitToList = True Then
            If Me.DataSourceType = eDataSourceType.DataTable Then
                ' Single quotes are doubled for the filter expression. For example, O'Neil becomes
                ' [DisplayMember] = 'O''Neil'. The column name is bracketed, so a name with a space
                ' such as "First Name" works.
                If DataTable.Select(String.Format("[{0}] = '{1}'", DisplayMember, Replace(Me.Text, "'", "''"))).Count = 0 Then
                    e.ErrorText = ErrorText
                    e.IsError = True
                End If
            ElseIf Me.DataSourceType = eDataSourceType.List Then
                ' String.Equals here is ordinal and case-sensitive, so "apple" fails against an
                ' item shown as "Apple".
                Dim lList As System.Collections.IList = (From Item In DataList Where SharedFunctions.GetProperty(Item, Me.DisplayMember).ToString.Equals(Me.Text)).ToList

                If lList.Count = 0 Then
                    e.ErrorText = ErrorText
                    e.IsError = True
                End If
            End If
        End If

        ' Value is refreshed from the list selection whether or not an error was flagged;
        ' subscribers then get the same args and may change IsError or ErrorText.
        If comboList.SelectedListItem IsNot Nothing Then
            Me.Value = comboList.SelectedListItem.Value
        End If


        RaiseEvent Validating(Me, e)


    End Sub
    ''' <summary>
    ''' It keeps focus in the text box when the list is clicked.
    ''' </summary>
    Private Sub _listBox_MouseDown(ByVal sender As Object, ByVal e As EventArgs) Handles _listBox.MouseDown
        txtCombo.TextBox.Focus()
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Order matters: the drop-down form must exist before comboList and _listBox are taken
        ' from it, and those must be set before AutoFitDropDownList and other forwarding
        ' properties are used.
        DropDownForm = New ComboDropDownForm(Me)

        comboList = _dropDownForm.ComboList1

        _listBox = comboList.Listbox1

        ' TextField is the base class's editor reference; AllowNullValue reads and writes through
        ' it.
        Me.TextField = txtCombo

        textBox = txtCombo.TextBox

        textBox.IsComboBox = True

        DropDownOffImage = DropDownArrowOffImage

        DropDownOnImage = DropDownArrowOnImage

        ' The backing field starts False, so this set passes the change check, pushes the setting
        ' to the list and refits the form.
        AutoFitDropDownList = True

        Me.Cursor = Cursors.Default

        filterTimer = New System.Timers.Timer()
        ' Milliseconds between the last keystroke and the filter pass.
        filterTimer.Interval = 100

        txtCombo.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        _dropDownForm.Height = 0

        ' Routes the text field's validation through Me_Validating, which adds the LimitToList
        ' check before raising this control's Validating.
        AddHandler Me.txtCombo.Validating, AddressOf Me_Validating

    End Sub

    Protected Overrides Sub DropDownClick()

        ' The arrow does nothing with no data source or an empty one; GetItemCount counts the
        ' source, not the filtered list.
        If DataSource Is Nothing Then Exit Sub
        If GetItemCount() < 1 Then Exit Sub

        If _dropDownForm.Visible = True Then
            HideDropDownForm()
        Else
            ' Opening clears any typed filter so the whole list shows.
            FilterComboFromText("")
            RefreshControlContent()
            ShowDropDownForm()
            If textBox.Focused = False Then FocusEditorControl()
            ' DoEvents lets the just-shown form process pending messages before SelectByText
            ' highlights the item matching the current text.
            Application.DoEvents()
            comboList.SelectByText(Me.Text)
        End If

    End Sub
    Private Sub UpdateText()
        filterTimer.Enabled = False

        ' The timer can fire after focus has left the control; then no filtering or autocompletion
        ' happens.
        If txtCombo.Focused = False And textBox.Focused = False Then
            Exit Sub
        End If

        ' The caller's flag value is kept and restored at the end.
        Dim bIgnore As Boolean = ignoreTextChangeEvents
        Dim bListItem As ListItem = Nothing
        ' textLength starts as the length of the text in the box, which is what the user has typed
        ' unless Backspace adjusts it below.
        textLength = Text.Length

        isFilteringTextbox = True
        ignoreTextChangeEvents = True


        ' Backspace with an autocomplete tail selected only deletes the tail, so one more
        ' character is dropped from the kept prefix. Example: after typing "ap" the box shows
        ' "Apple" with "ple" selected; Backspace leaves "ap", textLength becomes 1, the text is
        ' set back to "Apple" and "pple" is selected.
        If textBox.BackspacePressed = True Then
            textLength -= 1
            textBox.BackspacePressed = False
        End If

        Try
            ' The returned item, if any, supplies the autocomplete text; exceptions from filtering
            ' are discarded.
            bListItem = FilterComboFromText(Text)

            If bListItem Is Nothing Then
                filter = ""
            Else
                filter = bListItem.Text
            End If


        Catch ex As Exception

        End Try

        ' A match opens the drop-down, but only when there is text; no match hides it.
        If String.IsNullOrEmpty(filter) = False Then
            If _dropDownForm.Visible = False Then
                If String.IsNullOrEmpty(Text) = False Then
                    ShowDropDownForm()
                End If
            End If
        Else
            HideDropDownForm()
        End If

        ' With empty text or no match the box is left as typed.
        If Text = "" Or filter = "" Then

        Else
            ' The box takes the full matched text, including the item's casing, and the untyped
            ' tail is selected so the next key replaces it. Example: typed "ap", match "Apple":
            ' SelectionStart 2, SelectionLength 3.
            Me.Text = filter
            textBox.SelectionStart = textLength

            If filter <> "" Then
                textBox.SelectionLength = filter.Length - textLength
            End If

            If bListItem IsNot Nothing Then
                ' The list selection follows the match.
                comboList.SetSelectedValue(bListItem.Value)
            Else
                comboList.SelectedIndex = -1
            End If

            FocusEditorControl()

        End If

        isFilteringTextbox = False
        ignoreTextChangeEvents = bIgnore

    End Sub
    Private Sub SelectItem(ByVal Item As ListItem)

        Dim bIgnore As Boolean = ignoreTextChangeEvents
        ignoreTextChangeEvents = True

        ' The text box is written directly and _Value is set without the Value setter, so the list
        ' is not searched again.
        textBox.Text = Item.Text
        Me._Value = Item.Value

        ' Only single-selection lists close after a pick; multi-select lists stay open.
        If Me.SelectionMode = Windows.Forms.SelectionMode.One Then
            HideDropDownForm()
        End If

        RaiseEvent ItemSelected(Me, New ComboBoxItemArgs(Item))
        RaiseEvent SelectionChanged(Me, New System.EventArgs())

        ignoreTextChangeEvents = bIgnore

    End Sub
    Private Sub UpdateTextFromHighlightedListBoxItem()
        ignoreTextChangeEvents = True
        ' ListBox.Text is the highlighted item's text; selecting it all lets the next key replace
        ' it.
        Text = ListBox.Text
        textBox.SelectAll()
        ignoreTextChangeEvents = False
    End Sub
    <System.Runtime.InteropServices.ComVisible(True)> _
    Sub Focus() Implements DraroTro.Library.IControl.Focus
        UnderlyingTextBox.Focus()
    End Sub
    Private Sub SelectCurrentItem()
        ' With nothing highlighted, nothing is committed unless LimitToList is set, in which case
        ' the call still goes on to the list.
        If ListBox.SelectedIndex = -1 AndAlso LimitToList = False Then Exit Sub
        comboList.SelectCurrentItem()
    End Sub
    Private Function GetValueFromText(Text As String) As Object
        ' Returns "" when there is no data source or no match. Rows with a DBNull display value
        ' are skipped.
        If DataSource Is Nothing Then Return ""

        If Me.DataSourceType = eDataSourceType.DataTable Then
            ' A DataTable source needs a ValueMember; without one this throws.
            If String.IsNullOrEmpty(ValueMember) Then Throw New Exception("ValueField is null")

            Dim lRows As DataRowCollection = DataTable.Rows

            For Each dr As DataRow In lRows
                If dr(DisplayMember) Is DBNull.Value Then Continue For
                ' The first row whose display value equals the text supplies the value.
                If dr(DisplayMember) = Text Then Return dr(ValueMember)
            Next

        ElseIf Me.DataSourceType = eDataSourceType.List Then


            For Each bItem As Object In DataList
                Dim strDisplay As String = SharedFunctions.GetProperty(bItem, DisplayMember).ToString

                ' Matching ignores case and culture, and the first match wins; with no ValueMember
                ' the whole item is returned as the value.
                If strDisplay.Equals(Text, StringComparison.InvariantCultureIgnoreCase) Then
                    If String.IsNullOrEmpty(ValueMember) Then Return bItem
                    Return SharedFunctions.GetProperty(bItem, ValueMember)
                End If
            Next

        End If
        Return ""

    End Function
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function IsValid() As Boolean

        ' Empty text fails unless null values are allowed, and ForceSelection also needs a
        ' selected index of 0 or more. LimitToList is not checked here.
        If AllowNullValue = False AndAlso Me.Text = "" Then Return False

        If Me.ForceSelection = True Then
            If Me.SelectedIndex < 0 Then
                Return False
            End If
        End If

        Return True

    End Function
    Private Function GetItemCount() As Integer
        ' Counts rows or elements of the bound source, ignoring any filter; other source types
        ' give 0.
        If Me.DataSourceType = eDataSourceType.DataTable Then
            Return DataTable.Rows.Count
        ElseIf Me.DataSourceType = eDataSourceType.List Then
            Return DataList.Count
        End If
        Return 0

    End Function
    Private Function FilterComboFromText(ByVal text As String) As ListItem

        ' Returns the item ComboList reports as matching the text, then refits the drop-down form
        ' to the filtered content.
        Dim bListItem As ListItem = comboList.FilterItems(text)
        _dropDownForm.FitToContent()
        Return bListItem

    End Function
End Class
