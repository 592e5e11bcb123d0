''' <summary>
''' Pairs an error category with its message text, as a plain data holder.
''' </summary>
Public Class ApiError

    Public Property ErrorType As eErrorType
    Public Property ErrorText As String

End Class
