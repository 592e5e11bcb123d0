''' <summary>
''' Carries a validation pass flag and its description; it runs no checks itself.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ValidationResult
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Validated() As Boolean
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Description() As String
End Class
