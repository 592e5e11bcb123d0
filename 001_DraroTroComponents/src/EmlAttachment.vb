''' <summary>
''' Attachment built from a CDO body part. The constructor reads the part's decoded content stream
''' through its COM IStream interface into a byte array sized to the stream. It sets Contents and
''' then FileName, whose setter writes those bytes to the temp folder. The parameterless constructor
''' reads nothing.
''' </summary>
Public Class EmlAttachment
    Inherits DraroTro.Components.EmailAttachment

    Private cdoAttachment As CDO.IBodyPart

#Region "Constructors"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Namesake constructor, Updates properties based on passed attachment.
    ''' </summary>
    ''' <param name="cdoAttachment">A CDO attachment.</param>
    Public Sub New(ByVal cdoAttachment As CDO.IBodyPart)
        Me.cdoAttachment = cdoAttachment
        UpdatePropertiesFromSafeAttachment()
    End Sub
#End Region

#Region "Methods"
    Private Sub UpdatePropertiesFromSafeAttachment()

        Dim cdoStream As ADODB.Stream = cdoAttachment.GetDecodedContentStream
        Dim rrStream As System.Runtime.InteropServices.ComTypes.IStream = cdoStream

        Dim bytes(cdoStream.Size - 1) As Byte
        Dim bytesRead As New IntPtr()
        rrStream.Read(bytes, cdoStream.Size, bytesRead)
        Me.Contents = bytes
        Me.FileName = cdoAttachment.FileName

    End Sub
#End Region

End Class
