Namespace DraroTro.WindowsControls
''' <summary>
''' The grid's column for DateTime data: its cells show the date as "MMM dd, yyyy".
''' </summary>
Public Class DataGridViewDateTimeColumn
	Inherits DataGridViewTextBoxColumn

	Public Sub New()
		ValueType = GetType(DateTime)
		DefaultCellStyle.Format = "MMM dd, yyyy"
	End Sub

End Class
End Namespace
