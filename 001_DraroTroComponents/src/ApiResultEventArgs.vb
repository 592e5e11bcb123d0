''' <summary>
''' Event data that reports the outcome of an API call, with optional description text and error.
''' </summary>
Public Class ApiResultEventArgs
    Inherits System.EventArgs

    Public Property Result As Library.eResult
    Public Property Description As String
    Public Property Exception As ApiException

    ' Methods
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Namesake constructor.
    ''' </summary>
    ''' <param name="result">eResult enumeration value.</param>
    Public Sub New(ByVal result As Library.eResult)
        Me.Result = result
    End Sub

    ''' <summary>
    ''' Namesake constructor.
    ''' </summary>
    ''' <param name="result">eResult enumeration value.</param>
    ''' <param name="Description">String describing what was processed.</param>
    Public Sub New(ByVal result As Library.eResult, ByVal description As String)
        Me.Result = result
        Me.Description = description
    End Sub

    ''' <summary>
    ''' Namesake constructor
    ''' </summary>
    ''' <param name="result">eResult enumeration value.</param>
    ''' <param name="exception">ApiException object that contains the error message.</param>
    Public Sub New(ByVal result As Library.eResult, ByVal exception As ApiException)
        Me.Result = result
        ' Description takes the exception's message, so a Nothing exception throws here.
        Me.Description = exception.Message
        Me.Exception = exception
    End Sub

End Class
