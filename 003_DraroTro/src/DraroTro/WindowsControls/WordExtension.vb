Imports System.IO
Imports DraroTro.Library

Namespace DraroTro.WindowsControls

    ''' <summary>
    ''' Word is quit and released after a conversion, also when opening or converting fails.
    ''' </summary>
    Public Class WordExtension

        Private Word As Object

        Public Sub New()
            If Not Me.WordIsInstalled Then
                Err.Raise(9911, Nothing, "Unable to load Word Application")
                Me.Finalize()
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Starts a Word instance as a side effect and keeps it in Word. Returns False only when
        ''' CreateObject throws.
        ''' </summary>
        Public Function WordIsInstalled() As Boolean
            Try
                Word = CreateObject("Word.Application")
                WordIsInstalled = True
            Catch ex As Exception
            End Try
        End Function

        Public Function BrowseForDocument() As String
            Try
                Return SharedFunctions.BrowseForFile("Word Documents", "Word Document|*.doc")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Open the document and save it as an html document so the text can be read
        ''' </summary>
        Public Function ConvertDocToHTML(ByVal DocPath As String) As String
            If Not File.Exists(DocPath) Then
                Err.Raise(9923, , "File does not exist")
                Return ""
            End If

            Dim fiDoc As New FileInfo(DocPath)
            ' Strips only the last extension, so "Report.v2.doc" gives "Report.v2". A name with no
            ' dot is kept whole.
            Dim fileName As String = Path.GetFileNameWithoutExtension(fiDoc.Name)
            Dim doc

            Try
                doc = Word.Documents.Open(DocPath)
            Catch ex As Exception
                QuitWord()
                Err.Raise(9945, , "Error opening Word Document. Details: " & ex.Message)
                Return ""
            End Try

            Dim appFolder As String = My.Functions.GetAppFolderPath()
            ' The parts are joined without a separator, so the folder path must end with one.
            ' Documents with the same base name overwrite the same .htm file.
            Dim htmPath As String = appFolder & fileName & ".htm"

            Try
                doc.SaveAs(htmPath, 8) 'Save word document as an html document so the text can be read
                doc.Close(False)
                ConvertDocToHTML = File.ReadAllText(htmPath)
            Catch
                Try
                    doc.Close(False)
                Catch
                End Try
                QuitWord()
                Err.Raise(9956, , "Error converting Word Document to html file.")
                Return ""
            End Try

            QuitWord()
        End Function

        Private Sub QuitWord()
            Try
                Word.DisplayAlerts = 0
                Word.Quit()
                Word = Nothing
            Catch
            End Try
        End Sub

    End Class
End Namespace
