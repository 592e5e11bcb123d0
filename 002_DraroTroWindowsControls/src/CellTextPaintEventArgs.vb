' Carries one cell's row and column index together with the text, font, text color and background
' color used to paint it. Every property is read-write, so a handler can change any of them.
Imports System.Drawing

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CellTextPaintEventArgs
    Inherits EventArgs

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property RowIndex As Integer
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ColumnIndex As Integer
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Text As String
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Font As Font
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Color As Color
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property BackColor As Color

End Class
