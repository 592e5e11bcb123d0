''' <summary>
''' Base class that keeps a list of CustomProperty entries keyed by name behind the ICustomProperty
''' interface. All three methods scan the list for an equal name and use the first hit, so if the
''' publicly settable list is filled with duplicates, later ones are never seen. SetCustomProperty
''' adds an entry only when no name matches and otherwise overwrites the value. GetCustomProperty
''' throws a plain Exception for an unknown name, so callers needing a fallback should call
''' CustomPropertyExists first.
''' </summary>
Public MustInherit Class CustomPropertyManager
    Implements DraroTro.Library.ICustomProperty

#Region "Properties"
    Public Property CustomProperties As New List(Of Library.CustomProperty) Implements Library.ICustomProperty.CustomProperties
#End Region

#Region "Methods"

    Public Sub SetCustomProperty([Property] As String, Value As Object) Implements Library.ICustomProperty.SetCustomProperty
        Dim thisProperty As Library.CustomProperty = CustomProperties.Where(Function(prop) prop.Property = [Property]).FirstOrDefault
        If thisProperty Is Nothing Then
            CustomProperties.Add(New Library.CustomProperty([Property], Value))
        Else
            thisProperty.Value = Value
        End If
    End Sub

    Public Function GetCustomProperty([Property] As String) As Object Implements Library.ICustomProperty.GetCustomProperty
        Dim thisProperty As Library.CustomProperty = CustomProperties.Where(Function(prop) prop.Property = [Property]).FirstOrDefault
        If thisProperty IsNot Nothing Then Return thisProperty.Value
        Throw New Exception("Custom property not found")
    End Function

    Public Function CustomPropertyExists([Property] As String) As Boolean Implements Library.ICustomProperty.CustomPropertyExists
        Dim thisProperty As Library.CustomProperty = CustomProperties.Where(Function(prop) prop.Property = [Property]).FirstOrDefault
        If thisProperty IsNot Nothing Then Return True
        Return False
    End Function
#End Region

End Class
