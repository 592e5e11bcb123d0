Imports System.Globalization

Public Class EmailModelTests

    <Fact>
    Public Sub HeaderInfoLabelsEveryLine()
        Dim sentOn As New Date(2025, 3, 3, 9, 15, 0)
        ' CC is an empty string and BCC is Nothing, and both are expected to print as empty
        ' labelled lines.
        Dim info As New EmailHeaderInfo(sentOn, "ann@example.com", "Report", "bob@example.com", "", Nothing)

        ' The date uses the installed UI culture's full date-time pattern, and each line,
        ' including the last, is followed by the separator.
        Assert.Equal(String.Format("Date: {0}|From: ann@example.com|Subject: Report|To: bob@example.com|CC: |BCC: |",
                                   sentOn.ToString(CultureInfo.InstalledUICulture.DateTimeFormat.FullDateTimePattern)),
                     info.ToString("|"))
    End Sub

    <Fact>
    Public Sub AttachmentIsWrittenToTheTempFolderByItsNameAlone()
        Dim attachment As New EmailAttachment With {.Contents = {1, 2, 3}}
        attachment.FileName = "../ComponentsTests-data.bin"

        ' Only the name part of the assigned FileName is kept, so the leading ../ is dropped and
        ' the file lands directly in the temp folder; setting FileName writes Contents there.
        Assert.Equal(Path.Combine(Path.GetFullPath(Path.GetTempPath()), "ComponentsTests-data.bin"), attachment.FilePath)
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(attachment.FilePath))
        Dim unnamed As New EmailAttachment With {.Contents = {1}}
        ' Setting an empty name fails with a generic Exception that carries this message.
        Assert.Equal("Error copying attachment to disk", Assert.Throws(Of Exception)(Sub() unnamed.FileName = "").Message)
    End Sub

End Class
