''' <summary>
''' Checks the shared Word.ConvertDocumentToHtml while a Word instance is held open by Using, and
''' how it fails. The second test shows that a missing file is reported even while Word runs, and
''' that after the instance is disposed, conversion of an existing file fails with its own message.
''' </summary>
Public Class WordTests

    <Fact>
    Public Sub ConvertsDocumentToHtml()
        Dim documentPath As String = Path.Combine(Path.GetTempPath(), "ComponentsTests-letter.doc")
        ' Each written line is expected to come out as a separate paragraph, with the & escaped as
        ' &amp;.
        File.WriteAllLines(documentPath, {"Dear Sam,", "Fish & chips at five."})

        Using app As New Word
            Dim html As String = Word.ConvertDocumentToHtml(documentPath)

            Assert.Contains("<p>Dear Sam,</p>", html)
            Assert.Contains("<p>Fish &amp; chips at five.</p>", html)

            ' A name with no extension is kept whole.
            Dim notePath As String = Path.Combine(Path.GetTempPath(), "ComponentsTests-note")
            File.WriteAllLines(notePath, {"Note"})
            Assert.Contains("<p>Note</p>", Word.ConvertDocumentToHtml(notePath))
        End Using
    End Sub

    <Fact>
    Public Sub ReportsMissingFilesAndWordNotStarted()
        Dim documentPath As String = Path.Combine(Path.GetTempPath(), "ComponentsTests-memo.doc")
        File.WriteAllText(documentPath, "Memo")

        Using app As New Word
            ' The missing path is reported as File not found even while Word is running.
            Assert.Equal("File not found", Assert.Throws(Of Exception)(Function() Word.ConvertDocumentToHtml(documentPath & ".missing")).Message)
        End Using
        ' Disposing quits Word, so the shared calls have no Word to open the document with.
        Assert.False(Word.WordIsInstalled())
        ' The file exists, so this failure comes from the lack of a running Word, not from the
        ' path.
        Assert.Equal("Error opening Word document", Assert.Throws(Of Exception)(Function() Word.ConvertDocumentToHtml(documentPath)).Message)
    End Sub

End Class
