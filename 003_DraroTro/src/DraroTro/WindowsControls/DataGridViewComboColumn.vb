Namespace DraroTro.WindowsControls
''' <summary>
''' The grid's column for a field that has combo data (AddComboDataSource): its cells pick their
''' value from that data once the column is in the grid.
''' </summary>
Public Class DataGridViewComboColumn
	Inherits DataGridViewComboBoxColumn

	Protected Overrides Sub OnDataGridViewChanged()
		MyBase.OnDataGridViewChanged()
		Dim grid As DataGridView = TryCast(DataGridView, DataGridView)
		If grid Is Nothing Then Exit Sub
		Dim comboData As DataGridView.ComboboxDataTable = grid.GetComboboxDataTable(Name)
		DataSource = comboData.DataSource
		DisplayMember = comboData.DisplayField
		ValueMember = If(String.IsNullOrEmpty(comboData.ValueField), comboData.DisplayField, comboData.ValueField)
	End Sub

End Class
End Namespace
