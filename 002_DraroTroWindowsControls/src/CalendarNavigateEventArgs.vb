''' <summary>
''' Raised when a calendar moves to another month, with the direction it moved in.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CalendarNavigateEventArgs
    Inherits EventArgs

    Public Sub New(ByVal navigateDirection As BaseCalendarControl.eNavigateDirection)
        Me.NavigateDirection = navigateDirection
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property NavigateDirection() As BaseCalendarControl.eNavigateDirection
End Class
