' Attachment that writes its byte contents to a file in the temp folder so that file can be opened
' and shown with its file-type icon. Contents must be set before FileName, because the FileName
' setter writes Contents to disk, records FilePath and then loads the icon from that file.
' ImageTextField pairs the name with that icon for display.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports DraroTro.Library
Imports System.ComponentModel

Public Class EmailAttachment

#Region "Declarations"
    Private _icon As Image
    Private _FileName As String
#End Region

#Region "Properties"
    Public Property IsSelected As Boolean
    Public ReadOnly Property Icon As Image
        Get
            Return _icon
        End Get
    End Property
    Public ReadOnly Property ImageTextField As Library.ImageTextField
        Get
            Return New Library.ImageTextField(FileName, Icon)
        End Get
    End Property
    Public Property FileName As String
        Set(value As String)
            _FileName = value
            ' A failed write is rethrown, but _FileName has already changed by then.
            Try
                SaveContentsToDisk()
            Catch ex As Exception
                Throw New Exception("Error copying attachment to disk", ex)
            End Try
            If File.Exists(FilePath) Then
                ' An unreadable icon is ignored, leaving Icon unchanged (Nothing at first).
                Try
                    _icon = FileIconInfo.GetSmallIconFromFile(FilePath).ToBitmap
                Catch ex As Exception
                End Try
            End If
        End Set
        Get
            Return _FileName
        End Get
    End Property
    Public Property FilePath As String

    Public Property Contents As Byte()
#End Region

    Private Sub SaveContentsToDisk()
        Dim tempFolder As String = Path.GetFullPath(Path.GetTempPath())
        ' GetFileName drops any folder part, so "..\x\report.pdf" becomes "report.pdf" directly
        ' under the temp folder.
        Dim safeFilePath As String = Path.GetFullPath(Path.Combine(tempFolder, Path.GetFileName(FileName)))
        ' Rejects a result outside the temp folder, or the folder itself; an empty name combines
        ' to the bare folder path, matches its length and is refused.
        If Not safeFilePath.StartsWith(tempFolder, StringComparison.OrdinalIgnoreCase) OrElse safeFilePath.Length <= tempFolder.Length Then
            Throw New IOException("Invalid attachment file name")
        End If
        SharedMethods.CopyResourceToDisk(Contents, safeFilePath)
        FilePath = safeFilePath
    End Sub

End Class
