''' <summary>
''' Exception that carries an eErrorType next to its message; every constructor but the
''' parameterless one sets that type, and the one taking an existing exception copies that
''' exception's message, inner exception and source rather than nesting the exception itself.
''' </summary>
Public Class ApiException
    Inherits Exception

    Public Property ErrorType As eErrorType

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal errorMessage As String, ByVal errorType As eErrorType)
        MyBase.New(errorMessage)
        Me.ErrorType = errorType
    End Sub

    Public Sub New(ByVal errorMessage As String, ByVal innerException As Exception, ByVal errorType As eErrorType)
        MyBase.New(errorMessage, innerException)
        Me.ErrorType = errorType
    End Sub

    Public Sub New(ByVal exception As Exception, ByVal errorType As eErrorType)
        MyBase.New(exception.Message, exception.InnerException)
        Me.Source = exception.Source
        Me.ErrorType = errorType
    End Sub

End Class
