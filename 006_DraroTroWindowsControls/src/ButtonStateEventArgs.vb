''' <summary>
''' Raised when a button's state changes, with the new state.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ButtonStateEventArgs
    Inherits EventArgs

    Public Sub New(ByVal buttonState As BaseButton.eButtonState)
        Me.ButtonState = buttonState
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ButtonState() As BaseButton.eButtonState
End Class
