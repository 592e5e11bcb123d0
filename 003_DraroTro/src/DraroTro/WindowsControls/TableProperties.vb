' Holds the row and column counts picked for a new table.
Namespace DraroTro.WindowsControls
Public Class TableProperties
	Public Property Cols As Integer
	Public Property Rows As Integer
End Class
End Namespace
