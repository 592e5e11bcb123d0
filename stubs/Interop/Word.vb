' Stand-in for Microsoft Word's automation object (ProgId Word.Application), with only the members
' that the HTML conversion calls. A document is read as plain text, one paragraph a line, and
' SaveAs in Word's HTML format (8) writes those paragraphs as HTML.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices

Namespace Word

    <ProgId("Word.Application")>
    Public Class Application
        Public Property DisplayAlerts As Integer
        Public ReadOnly Property Documents As New Documents

        Public Sub Quit()
            Documents.Items.Clear()
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly Items As New List(Of Document)

        Public Function Open(fileName As String) As Document
            Dim document As New Document(Me, File.ReadAllLines(fileName))
            Items.Add(document)
            Return document
        End Function
    End Class

    Public Class Document
        Private Const wdFormatHTML As Integer = 8
        Private ReadOnly owner As Documents
        Private ReadOnly paragraphs As String()

        Friend Sub New(owner As Documents, paragraphs As String())
            Me.owner = owner
            Me.paragraphs = paragraphs
        End Sub

        Public Sub SaveAs(fileName As String, fileFormat As Integer)
            If fileFormat <> wdFormatHTML Then Throw New NotSupportedException("Only the HTML format is written.")
            Dim body As String = String.Concat(paragraphs.Select(Function(text) String.Format("<p>{0}</p>", WebUtility.HtmlEncode(text))))
            File.WriteAllText(fileName, String.Format("<html><body>{0}</body></html>", body))
        End Sub

        Public Sub Close(saveChanges As Boolean)
            owner.Items.Remove(Me)
        End Sub
    End Class

End Namespace
