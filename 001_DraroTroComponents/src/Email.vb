' Models an email message: addresses, subject, body and format, plus recipient and attachment
' lists that the constructor creates empty so callers can add to them at once. Subclasses can use
' GetRecipientString to flatten the recipients of one type into a single semicolon-separated
' address string.
Imports System.Text

Public Class Email

#Region "Enumerations"
    ''' <summary>
    ''' Values start at 1, so a zero value matches none of the named formats; new instances default
    ''' to HTML.
    ''' </summary>
    Public Enum eBodyFormat
        PlainText = 1
        HTML = 2
        RichText = 3
    End Enum

    Public Enum eImportance
        Low
        Normal
        High
    End Enum
#End Region

#Region "Properties"
    Public ReadOnly Property Attachments As List(Of DraroTro.Components.EmailAttachment)
    Public Property From As String = String.Empty
    Public Property Importance As eImportance = eImportance.Normal
    Public Property [To] As String = String.Empty
    Public Property CC As String = String.Empty
    Public Property Name As String = String.Empty
    Public Property BCC As String = String.Empty
    Public Property Subject As String = String.Empty
    Public Property Sender As EmailRecipient
    Public Property SenderEmailAddress As String
    Public Property SenderName As String
    Public Property Body As String = String.Empty
    Public Property BodyFormat As eBodyFormat = eBodyFormat.HTML
    Public Property SentOn As Date
    Public Property Recipients As List(Of EmailRecipient)
    Public Property Direction As eEmailDirection
#End Region

#Region "Constructors"
    Public Sub New()
        Init()
    End Sub
#End Region

#Region "Methods"
    Private Sub Init()
        ' Backing fields are assigned here because Attachments is read-only and this is the only
        ' place it gets a list.
        _Recipients = New List(Of EmailRecipient)
        _Attachments = New List(Of EmailAttachment)
    End Sub

    ''' <summary>
    ''' Only EmailAddress is output, and the separator goes before every match after the first. For
    ''' example, two matching recipients "a@x" and "b@x" give "a@x;b@x", and no matches give an
    ''' empty string.
    ''' </summary>
    Protected Function GetRecipientString(ByVal recipientType As eRecipientType) As String
        Dim str As New StringBuilder
        For Each recipient As EmailRecipient In Recipients
            If recipient.Type = recipientType Then
                If str.Length > 0 Then str.Append(";")
                str.Append(String.Format("{0}", recipient.EmailAddress))
            End If
        Next
        Return str.ToString
    End Function
#End Region

End Class
