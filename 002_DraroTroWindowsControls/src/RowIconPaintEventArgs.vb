''' <summary>
''' Raised when a grid paints a row's icon cell: the handler supplies the image for that row.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class RowIconPaintEventArgs
    Inherits EventArgs

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property RowIndex() As Integer
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ColumnIndex() As Integer
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Image() As Image
End Class
