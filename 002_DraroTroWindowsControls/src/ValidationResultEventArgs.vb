''' <summary>
''' Raised after a control validated its value, with the result of the validation.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ValidationResultEventArgs
    Inherits EventArgs

    Public Sub New(ByVal validationResult As ValidationResult)
        Me.ValidationResult = validationResult
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ValidationResult() As ValidationResult
End Class
