' Shows a borderless pop-up over a DataGridView that lists the grid's columns with check boxes and
' offers a group-by combo. The constructor builds one sorted column list, binds it to both
' controls and sizes the form from the list. Checking an item toggles that column's Visible.
' Picking a combo entry groups the grid and closes the form. Show(Form) records the owner and its
' location so the owner's Move events carry the pop-up along, and Close drops the owner before
' disposing.
Imports DraroTro.Library
Imports DraroTro.WindowsControls

Namespace DraroTro.WindowsControls
Public Class ColumnPickerForm : Inherits System.Windows.Forms.Form

	Protected Overrides ReadOnly Property CreateParams() As CreateParams
		Get
			Dim cp As CreateParams = MyBase.CreateParams
			' Or adds one class-style flag to the styles the base form already set instead of
			' replacing them.
			cp.ClassStyle = cp.ClassStyle Or &H20000
			Return cp
		End Get
	End Property

	Private Property FormFader() As FormFader

	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
	Private WithEvents _ParentForm As System.Windows.Forms.Form
	''' <summary>
	''' Backed by a WithEvents field, so assigning a form hooks its Move event and assigning Nothing
	''' unhooks it.
	''' </summary>
	Public Property ParentForm() As System.Windows.Forms.Form
		Get
			Return _ParentForm
		End Get
		Set(ByVal Value As System.Windows.Forms.Form)
			_ParentForm = Value
		End Set
	End Property

	Dim parentFormLocation As Point
	Dim parentDataGridView As DataGridView

	Public Sub New(ByVal parentDataGridView As DataGridView)

		MyBase.New()

		InitializeComponent()

		Me.parentDataGridView = parentDataGridView

		MyBase.TopLevel = True
		MyBase.FormBorderStyle = Windows.Forms.FormBorderStyle.None
		Me.SetFormRegion()

		FormFader = New FormFader(Me, 1)

		Me.AddColumns()

	End Sub

	Private Sub ColumnPickerForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Me.SetFormRegion()
	End Sub

	Private Sub _ParentForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ParentForm.Move
		' Moves by the owner's shift since the last recorded location, which is first set in Show.
		' An owner going from (100,100) to (130,90) moves this form 30 right and 10 up, and the
		' new location becomes the next baseline.
		Left += (ParentForm.Left - parentFormLocation.X)
		Top += (ParentForm.Top - parentFormLocation.Y)
		parentFormLocation = ParentForm.Location
	End Sub

	Private Sub columnsList_ItemCheckedChanged(ByVal sender As Object, ByVal e As ListItemEventArgs)
		Dim column As DataGridViewColumn = CType(e.DataBoundItem, DataGridViewColumn)
		If Not column Is Nothing Then
			column.Visible = e.ListItem.Checked
		End If
	End Sub

	Private Sub groupByCombo_ItemSelected(ByVal sender As Object, ByVal e As ComboBoxItemArgs) Handles groupByCombo.ItemSelected
		' Empty text means no column was picked, so nothing is grouped and the form stays open. The
		' combo shows header texts; its value is the column name that GroupBy takes.
		If groupByCombo.Text <> String.Empty Then
			parentDataGridView.GroupBy(groupByCombo.Value)
			Me.Close()
		End If
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		MyBase.OnPaint(e)
		' With FormBorderStyle None there is no frame, so a solid line is drawn around the client
		' area.
		ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Styles.Colors.DefaultBorderColor, ButtonBorderStyle.Solid)
	End Sub

	Private Sub SetFormRegion()
		' The region must match the current size. Resize re-runs this so the form is not clipped
		' to the size it had when the constructor first called it.
		Region = New Region(New Rectangle(0, 0, Width, Height))
	End Sub

	Private columns As List(Of DataGridViewColumn)
	Private Sub AddColumns()

		Dim column As Object

		Me.columns = New List(Of DataGridViewColumn)
		For Each column In parentDataGridView.Columns
			Me.columns.Add(column)
		Next

		' Sorted by Name, not by the header text shown. The same list instance feeds both the
		' check list and the combo, so both show this order.
		Me.columns.Sort(New SortByColumnName)

		columnsList.DisplayMember = "HeaderText"
		columnsList.DataSource = Me.columns

		Dim item As ListItem
		For Each item In columnsList.Items
			Dim col As DataGridViewColumn = CType(columnsList.GetDataboundItem(item.Index), DataGridViewColumn)
			' Check marks start from each column's current Visible value.
			item.Checked = col.Visible
		Next

		groupByCombo.ValueMember = "Name"
		groupByCombo.DisplayMember = "HeaderText"
		groupByCombo.DataSource = Me.columns
		If Not String.IsNullOrEmpty(parentDataGridView.GroupByColumn) Then
			' Preselects the grid's current grouping column by its name.
			groupByCombo.Value = parentDataGridView.GroupByColumn
		End If

		Me.Width = columnsList.GetTotalWidth
		' Changing the size raises Resize, which resets the region to these dimensions.
		Me.Height = columnsList.GetTotalHeight + LayoutItem1.Height

		' Hooked only after the initial check marks are set, so filling them in does not change
		' any column's visibility.
		AddHandler columnsList.ItemCheckedChanged, AddressOf columnsList_ItemCheckedChanged

	End Sub

	Public Overloads Sub Show(ByVal Form As System.Windows.Forms.Form)
		Me.ParentForm = Form
		Font = Form.Font
		parentFormLocation = Form.Location
		' The pop-up is shown as a form owned by Form.
		MyBase.Show(Form)
	End Sub

	Public Overloads Sub Close()
		Me.ParentForm = Nothing
		' Clearing ParentForm first unhooks the owner's Move handler. The form is then disposed
		' rather than hidden.
		Me.Dispose()
	End Sub

	Public Class SortByColumnName : Implements System.Collections.Generic.IComparer(Of DataGridViewColumn)
		Function Compare(ByVal x As DataGridViewColumn, ByVal y As DataGridViewColumn) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.DataGridViewColumn).Compare
			' String.CompareTo compares the names culture-aware, not ordinally.
			Return x.Name.CompareTo(y.Name)
		End Function
	End Class

End Class
End Namespace
