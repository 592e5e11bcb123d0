''' <summary>
''' Raised when a calendar's date changes or is picked: the date before and the new date.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CalendarDateEventArgs
    Inherits EventArgs

    Public Sub New(ByVal oldDate As Date, ByVal newDate As Date)
        Me.OldDate = oldDate
        Me.NewDate = newDate
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property OldDate() As Date
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property NewDate() As Date
End Class
