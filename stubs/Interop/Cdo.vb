' Stand-in for CDO for Windows' Message and IBodyPart (CDO), with only the members that the .eml
' reader calls. The message bound to an ADO stream is parsed by MimeKit.
Imports MimeKit

Namespace Global.CDO

    Public Interface IDataSource
        Sub OpenObject(source As Object, interfaceName As String)
        Sub Save()
    End Interface

    Public Interface IBodyPart
        ReadOnly Property FileName As String
        Function GetDecodedContentStream() As ADODB.Stream
    End Interface

    Public Class Message
        Implements IDataSource

        Private mime As New MimeMessage
        Private source As ADODB.Stream

        Public ReadOnly Property DataSource As IDataSource
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Binds the message to an ADO stream and reads it from there.
        ''' </summary>
        Public Sub OpenObject(source As Object, interfaceName As String) Implements IDataSource.OpenObject
            Me.source = source
            Me.source.Data.Position = 0
            mime = MimeMessage.Load(Me.source.Data)
        End Sub

        ''' <summary>
        ''' Writes the message back to the stream it is bound to.
        ''' </summary>
        Public Sub Save() Implements IDataSource.Save
            source.Data.SetLength(0)
            mime.WriteTo(source.Data)
        End Sub

        Public ReadOnly Property From As String
            Get
                Return mime.From.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Addresses are separated by commas, as CDO gives them.
        ''' </summary>
        Public ReadOnly Property [To] As String
            Get
                Return mime.To.ToString()
            End Get
        End Property

        Public ReadOnly Property CC As String
            Get
                Return mime.Cc.ToString()
            End Get
        End Property

        Public ReadOnly Property BCC As String
            Get
                Return mime.Bcc.ToString()
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return If(mime.Subject, "")
            End Get
        End Property

        Public ReadOnly Property SentOn As Date
            Get
                Return mime.Date.LocalDateTime
            End Get
        End Property

        Public ReadOnly Property HTMLBody As String
            Get
                Return If(mime.HtmlBody, "")
            End Get
        End Property

        Public ReadOnly Property TextBody As String
            Get
                Return If(mime.TextBody, "")
            End Get
        End Property

        Public ReadOnly Property Attachments As List(Of IBodyPart)
            Get
                Return mime.Attachments.Select(Function(entity) CType(New BodyPart(entity), IBodyPart)).ToList()
            End Get
        End Property

        ''' <summary>
        ''' "urn:schemas:mailheader:" and a header's name give that header's value;
        ''' "urn:schemas:httpmail:importance" gives the Importance header as a number (0 low, 1 normal,
        ''' 2 high). A field that the message lacks is not found.
        ''' </summary>
        Public ReadOnly Property Fields(name As String) As ADODB.Field
            Get
                Const MailHeader As String = "urn:schemas:mailheader:"
                If name.StartsWith(MailHeader, StringComparison.OrdinalIgnoreCase) AndAlso mime.Headers.Contains(name.Substring(MailHeader.Length)) Then
                    Return New ADODB.Field With {.Value = mime.Headers(name.Substring(MailHeader.Length))}
                End If
                If name.Equals("urn:schemas:httpmail:importance", StringComparison.OrdinalIgnoreCase) AndAlso mime.Headers.Contains(HeaderId.Importance) Then
                    Return New ADODB.Field With {.Value = Array.IndexOf({MessageImportance.Low, MessageImportance.Normal, MessageImportance.High}, mime.Importance)}
                End If
                Throw New ArgumentException("Item cannot be found in the collection.", NameOf(name))
            End Get
        End Property

    End Class

    Friend Class BodyPart
        Implements IBodyPart

        Private ReadOnly entity As MimeEntity

        Public Sub New(entity As MimeEntity)
            Me.entity = entity
        End Sub

        Public ReadOnly Property FileName As String Implements IBodyPart.FileName
            Get
                Return If(entity.ContentDisposition?.FileName, entity.ContentType.Name)
            End Get
        End Property

        ''' <summary>
        ''' The content with its transfer encoding undone; an attached message as it stands.
        ''' </summary>
        Public Function GetDecodedContentStream() As ADODB.Stream Implements IBodyPart.GetDecodedContentStream
            Dim stream As New ADODB.Stream
            If TypeOf entity Is MessagePart Then
                DirectCast(entity, MessagePart).Message.WriteTo(stream.Data)
            Else
                DirectCast(entity, MimePart).Content.DecodeTo(stream.Data)
            End If
            stream.Data.Position = 0
            Return stream
        End Function

    End Class

End Namespace
