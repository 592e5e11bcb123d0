''' <summary>
''' Wraps a late-bound attachment object and, as soon as it is constructed, copies the bytes from
''' AsArray and the FileName into the inherited EmailAttachment properties. The object is kept only
''' so Dispose can pass it once to Methods.ReleaseComObject and then clear it. Later Dispose calls
''' do nothing, and an instance from the parameterless constructor holds nothing to release.
''' </summary>
Public Class OutlookAttachment
    Inherits EmailAttachment
    Implements IDisposable

#Region "Fields"

    Private safeAttachment As Object
    Private disposedValue As Boolean
#End Region

#Region "Methods"

    Public Sub New()
    End Sub

    Public Sub New(ByVal safeAttachment As Object)
        Me.safeAttachment = safeAttachment
        UpdatePropertiesFromSafeAttachment()
    End Sub

    Private Sub UpdatePropertiesFromSafeAttachment()
        Me.Contents = safeAttachment.AsArray()
        Me.FileName = safeAttachment.FileName.ToString()
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If Not Me.safeAttachment Is Nothing Then
                Methods.ReleaseComObject(Me.safeAttachment)
                Me.safeAttachment = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    'Do not change or add Overridable to this method
    'Put cleanup code in Dispose(ByVal disposing As Boolean) above
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
