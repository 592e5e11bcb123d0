''' <summary>
''' Raised when a grid cell refuses a value: the cell, the error text and the screen position
''' where the error can be shown.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DataGridViewCellErrorEventArgs
    Inherits EventArgs

    Public Sub New(ByVal cell As DataGridViewCell, ByVal errorMessage As String, ByVal location As Point)
        Me.Cell = cell
        Me.ErrorMessage = errorMessage
        Me.Location = location
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Cell() As DataGridViewCell
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ErrorMessage() As String
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Location() As Point
End Class
