''' <summary>
''' Serializable recipient record; Email.GetRecipientString filters on Type and outputs
''' EmailAddress, not Address.
''' </summary>
<Serializable>
Public Class EmailRecipient

    Public Property IsSelected As Boolean
    Property Name As String
    Property Address As String
    Property EmailAddress As String
    Property Type As eRecipientType
    Private _IsPrimaryContac As Boolean
    Property IsPrimaryContact As Boolean
        Get
            Return _IsPrimaryContac
        End Get
        Set(value As Boolean)
            _IsPrimaryContac = value
        End Set
    End Property

End Class
