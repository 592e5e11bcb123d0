''' <summary>
''' Checks that EmlEmail reads .eml files into its subject, sender, date, body, importance,
''' recipients, attachments and raw header fields. WriteEml puts each sample message in the temp
''' folder, and each test then builds an EmlEmail from that path, either with the constructor or
''' with the shared FromEml. The samples cover a multipart message with an HTML part and a base64
''' attachment, quoted display names that contain commas, and a groupware header that replaces the
''' usual recipient lists.
''' </summary>
Public Class EmlEmailTests

    ''' <summary>
    ''' Lines are joined with CRLF, and a final CRLF is added so the last header or body line is
    ''' terminated as in a real .eml file. The same file name rewrites the earlier file on each run.
    ''' </summary>
    Private Shared Function WriteEml(fileName As String, ParamArray lines As String()) As String
        Dim emlPath As String = Path.Combine(Path.GetTempPath(), fileName)
        File.WriteAllText(emlPath, String.Join(vbCrLf, lines) & vbCrLf)
        Return emlPath
    End Function

    <Fact>
    Public Sub ReadsEmlFile()
        ' A two-part message: an HTML body part, then a plain-text attachment encoded in base64,
        ' both separated by the quoted boundary "part".
        Dim emlPath As String = WriteEml("ComponentsTests-report.eml",
            "From: ""Ann Lee"" <ann@example.com>",
            "To: ""Jane Doe"" <jane@example.com>, bob@example.com",
            "Subject: Quarterly report",
            "Date: Mon, 03 Mar 2025 09:15:00 +0000",
            "Importance: high",
            "MIME-Version: 1.0",
            "Content-Type: multipart/mixed; boundary=""part""",
            "",
            "--part",
            "Content-Type: text/html; charset=utf-8",
            "",
            "<p>See the notes.</p>",
            "--part",
            "Content-Type: text/plain; name=""notes.txt""",
            "Content-Disposition: attachment; filename=""notes.txt""",
            "Content-Transfer-Encoding: base64",
            "",
            Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("Line one" & vbCrLf & "Line two")),
            "--part--")

        ' The constructor reads from the path directly; the other tests use the shared FromEml for
        ' the same purpose.
        Dim message As New EmlEmail(emlPath)

        Assert.Equal("Quarterly report", message.Subject)
        Assert.Equal("Ann Lee", message.SenderName)
        Assert.Equal("ann@example.com", message.SenderEmailAddress)
        ' The header's +0000 time is expected as the machine's local time, so SentOn is converted
        ' from the header's offset rather than kept as written.
        Assert.Equal(New DateTimeOffset(2025, 3, 3, 9, 15, 0, TimeSpan.Zero).LocalDateTime, message.SentOn)
        Assert.Contains("<p>See the notes.</p>", message.Body)
        Assert.Equal(Email.eImportance.High, message.Importance)
        ' Quotes around a display name are removed, and a bare address with no display name gets
        ' the address as its Name.
        Assert.Equal({"Jane Doe jane@example.com To", "bob@example.com bob@example.com To"},
                     message.Recipients.Select(Function(r) String.Format("{0} {1} {2}", r.Name, r.EmailAddress, r.Type)))
        Dim attachment As EmailAttachment = Assert.Single(message.Attachments)
        Assert.Equal("notes.txt", attachment.FileName)
        ' The attachment is decoded from base64 and written to disk, so the file holds the
        ' original two lines with their CRLF.
        Assert.Equal("Line one" & vbCrLf & "Line two", File.ReadAllText(attachment.FilePath))
    End Sub

    <Fact>
    Public Sub SplitsRecipientsAtCommasOutsideQuotes()
        ' FromEml builds the message from a file path, in the same way as the constructor.
        Dim email As EmlEmail = EmlEmail.FromEml(WriteEml("ComponentsTests-recipients.eml",
            "From: ann@example.com",
            "To: ""Doe, Jane"" <jane@example.com>, bob@example.com",
            "Cc: carl@example.com",
            "Subject: Team",
            "",
            "Hello"))

        ' The comma inside the quoted "Doe, Jane" does not split the recipient, while the comma
        ' after the closing angle bracket does. Cc entries get the CC type.
        Assert.Equal({"Doe, Jane jane@example.com To", "bob@example.com bob@example.com To", "carl@example.com carl@example.com CC"},
                     email.Recipients.Select(Function(r) String.Format("{0} {1} {2}", r.Name, r.EmailAddress, r.Type)))
        ' Trimmed because the body may keep the line break that ends the file.
        Assert.Equal("Hello", email.Body.Trim())
    End Sub

    <Fact>
    Public Sub ReadsHeaderLinesAndGroupwareRecipients()
        ' The X-Notes-Item value is a semicolon-separated list of name <address> entries, followed
        ' by the word Recipients.
        Dim email As EmlEmail = EmlEmail.FromEml(WriteEml("ComponentsTests-notes.eml",
            "From: ann@example.com",
            "To: bob@example.com",
            "X-Notes-Item: Kim <kim@example.com>;Lou <lou@example.com>;Recipients",
            "Subject: Status",
            "Date: Mon, 03 Mar 2025 09:15:00 +0000",
            "",
            "Hello"))

        ' The groupware recipients replace To, CC and BCC.
        Assert.Equal({"Kim kim@example.com Unknown", "Lou lou@example.com Unknown"},
                     email.Recipients.Select(Function(r) String.Format("{0} {1} {2}", r.Name, r.EmailAddress, r.Type)))
        ' The field value keeps the space that follows the header's colon.
        Assert.Equal(" Status", email.EmlFields.Single(Function(f) f.Name = "Subject").Value)
        ' A value that holds colons is kept whole.
        Assert.Equal(" Mon, 03 Mar 2025 09:15:00 +0000", email.EmlFields.Single(Function(f) f.Name = "Date").Value)
    End Sub

End Class
