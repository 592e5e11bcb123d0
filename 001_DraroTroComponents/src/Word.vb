Imports System.IO
Imports DraroTro.Library.SharedFunctions

Public Class Word
    Implements IDisposable

    ''' <summary>
    ''' Shared across all instances, so constructing another Word quits and replaces this
    ''' application, and disposing any instance quits it for all.
    ''' </summary>
    Private Shared wordApplication As Object

    Public Sub New()
        If Not wordApplication Is Nothing Then
            Try
                wordApplication.DisplayAlerts = 0
                wordApplication.Quit()
            Catch ex As Exception
            End Try
            wordApplication = Nothing
        End If
        Try
            ' If Word cannot be started, the error is ignored and wordApplication stays Nothing,
            ' which WordIsInstalled reports as false.
            wordApplication = CreateObject("Word.Application")
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function WordIsInstalled() As Boolean
        Return (Not wordApplication Is Nothing)
    End Function

    Public Shared Function BrowseForDocument() As String
        Try
            Return BrowseForFile("Word Documents", "Word Document|*.doc")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return ""
        End Try
    End Function

    Public Shared Function ConvertDocumentToHtml(ByVal documentPath As String) As String

        If Not File.Exists(documentPath) Then Throw New Exception("File not found")

        Dim document As Object, htmlPath As String, fileInfo As New FileInfo(documentPath), filename As String, html As String

        ' Only the last extension is removed, so "report.v2.doc" gives "report.v2"; a name
        ' with no dot is kept whole.
        filename = Path.GetFileNameWithoutExtension(fileInfo.Name)

        Try
            document = wordApplication.Documents.Open(documentPath)

        Catch ex As Exception
            Throw New Exception("Error opening Word document", ex)

        End Try

        ' For example "report.doc" becomes "report.htm" in the temp folder, replacing any
        ' earlier file with that name.
        htmlPath = String.Format("{0}.htm", Path.Combine(Path.GetTempPath(), filename))

        Try

            ' 8 is Word's HTML save format.
            document.SaveAs(htmlPath, 8)
            document.Close(False)

            html = File.ReadAllText(htmlPath)

        Catch ex As Exception
            Try
                document.Close(False)
            Catch closeEx As Exception
            End Try
            Throw New Exception("Error converting Word Document to html file.", ex)

        End Try

        Return html

    End Function

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If Not wordApplication Is Nothing Then
                Try

                    ' Turning alerts off keeps Quit from waiting on a dialog.
                    wordApplication.DisplayAlerts = 0
                    wordApplication.Quit()
                    wordApplication = Nothing
                Catch ex As Exception

                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region "IDisposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
