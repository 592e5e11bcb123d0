' Loads a saved .eml message through CDO and fills the inherited Email properties from it. Import
' reads the file into an ADODB stream, binds a CDO.Message to it, keeps both the path and the
' message, then runs UpdatePropertiesFromCdoMessage. That step first rereads the raw file into
' name/value EmlFields, because the recipient lookup searches those fields for a Lotus Notes
' recipient list before it falls back to the To, CC and BCC headers. Address strings are split on
' commas or semicolons outside quotes, and each piece is parsed into a name and a validated
' address.
Imports System.Text.RegularExpressions
Imports DraroTro.Library
Imports CDO
Imports ADODB

Public Class EmlEmail
    Inherits Email
    Public Property EmlFields() As List(Of EmlField)
        Get
            Return m_EmlFields
        End Get
        Set(ByVal value As List(Of EmlField))
            m_EmlFields = value
        End Set
    End Property
    Private m_EmlFields As List(Of EmlField)

    ''' <summary>
    ''' Importance is read from this field first, and from the X-Priority header only when this one
    ''' cannot be fetched.
    ''' </summary>
    Private Const OutlookExpressImportanceField As String = "urn:schemas:httpmail:importance"
    Private Const OutlookImportanceField As String = "urn:schemas:mailheader:X-Priority"
    ''' <summary>
    ''' EmlFields whose name is exactly this text are searched for a recipient list; the match is
    ''' case-sensitive.
    ''' </summary>
    Private Const XNotesItem As String = "X-Notes-Item"
    ''' <summary>
    ''' CDO separates addresses with commas; a comma or semicolon inside a quoted name separates
    ''' nothing.
    ''' </summary>
    Private Const RecipientSeparator As String = "[,;](?=(?:[^""]*""[^""]*"")*[^""]*$)"

    ''' <summary>
    ''' Kept so GetEmlFields can read the raw file a second time after CDO has parsed it.
    ''' </summary>
    Private emlFilePath As String
    ''' <summary>
    ''' Nothing for instances made with the parameterless constructor until Import runs; the Get
    ''' methods read from it.
    ''' </summary>
    Private cdoMessage As CDO.Message

#Region "Methods"

    Public Sub New()
    End Sub

    Public Sub New(ByVal emlFilePath As String)
        Me.Import(emlFilePath)
    End Sub

    Private Sub UpdatePropertiesFromCdoMessage()
        ' Must run before UpdateRecipients, which filters EmlFields; while EmlFields is still
        ' Nothing the Where call there would throw.
        UpdateFields()
        UpdateAttachments()
        UpdateRecipients()
        SetDirection()

        Me.BCC = cdoMessage.BCC
        ' The HTML body is preferred, and the plain text body is used only when the HTML one is
        ' null or empty.
        Me.Body = cdoMessage.HTMLBody
        If (String.IsNullOrEmpty(Me.Body)) Then
            Me.Body = cdoMessage.TextBody
        End If
        CC = cdoMessage.CC
        Importance = GetImportance()
        ' When From holds no valid address, Sender becomes Nothing and SenderEmailAddress and
        ' SenderName keep whatever they held before.
        Sender = GetRecipientFromRecipientString(cdoMessage.From)
        If (Sender IsNot Nothing) Then
            SenderEmailAddress = Sender.EmailAddress
            SenderName = Sender.Name
        End If
        From = cdoMessage.From
        SentOn = cdoMessage.SentOn
        Subject = cdoMessage.Subject
        [To] = cdoMessage.To
    End Sub

    Private Sub UpdateRecipients()
        ' Recipients from a Lotus Notes item win outright; the To, CC and BCC headers are parsed
        ' only when that list comes back empty.
        Recipients = GetLotusNotesRecipients()
        If (Recipients.Count = 0) Then
            Recipients = GetRecipientsFromToCcBccFields()
        End If
    End Sub

    Private Sub UpdateFields()
        EmlFields = GetEmlFields()
    End Sub

    Private Sub UpdateAttachments()
        If (Me.cdoMessage IsNot Nothing) Then
            For Each attachment As Object In Me.cdoMessage.Attachments
                Dim emlAttachment As New EmlAttachment(attachment)
                ' Attachments are appended rather than replaced, so importing again into the same
                ' instance adds to the list already there.
                Me.Attachments.Add(emlAttachment)
            Next
        End If
    End Sub

    Public Sub Import(ByVal emlFilePath As String)
        Dim loadedMessage As New CDO.Message
        Dim fileStream As New ADODB.Stream
        fileStream.Open(Type.Missing, ADODB.ConnectModeEnum.adModeUnknown, ADODB.StreamOpenOptionsEnum.adOpenStreamUnspecified, String.Empty, String.Empty)
        fileStream.LoadFromFile(emlFilePath)
        fileStream.Flush()
        ' The stream is opened and filled first, then handed to the message's data source so CDO
        ' parses the loaded file.
        loadedMessage.DataSource.OpenObject(fileStream, "_Stream")
        loadedMessage.DataSource.Save()
        ' Both fields are set before the update runs, since GetEmlFields reads the path and the
        ' other Get methods read the message.
        Me.emlFilePath = emlFilePath
        Me.cdoMessage = loadedMessage
        Me.UpdatePropertiesFromCdoMessage()
    End Sub

    Private Sub SetDirection()
        Me.Direction = Me.GetDirection()
    End Sub

    Public Shared Function FromEml(ByVal emlFilePath As String) As EmlEmail
        Dim email As New EmlEmail
        email.Import(emlFilePath)
        Return email
    End Function

    Public Function GetDirection() As eEmailDirection
        Dim direction As eEmailDirection
        Try
            direction = eEmailDirection.Inbound
        Catch ex As Exception
            Return eEmailDirection.Outbound
        End Try
        Return direction
    End Function

    Private Function GetField(ByVal fieldName As String) As ADODB.Field
        Try
            ' Any exception from the lookup comes back as Nothing, which GetImportance tests for.
            Return Me.cdoMessage.Fields(fieldName)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Private Function GetEmlFields() As List(Of EmlField)
        ' A path that is Nothing also fails this check, because File.Exists returns False for it.
        If (Not System.IO.File.Exists(Me.emlFilePath)) Then
            Throw New Exception("File not found")
        End If
        Dim eml As String = System.IO.File.ReadAllText(Me.emlFilePath)
        ' Only CRLF counts as a line break, so a file with bare LF endings becomes one line and
        ' gives at most one field. Body lines that hold a colon are collected too, and folded
        ' header lines without one are dropped.
        Dim lines As String() = Regex.Split(eml, vbCrLf)
        Dim fields As New List(Of EmlField)
        For Each line As String In lines
            ' Each line is split at its first colon only, and lines without one are left out.
            ' "Subject: Hi" gives Name "Subject" and Value " Hi"; a value that holds colons, such
            ' as a time, is kept whole.
            Dim fielbits As String() = line.Split(New Char() {":"c}, 2)
            If (fielbits.Length = 2) Then
                Dim field As New EmlField
                field.Name = fielbits(0)
                field.Value = fielbits(1)
                fields.Add(field)
            End If

        Next
        Return fields
    End Function

    Private Function GetImportance() As eImportance
        Dim importance As eImportance = eImportance.Normal
        Dim field As ADODB.Field = GetField(OutlookExpressImportanceField)
        If (field Is Nothing) Then
            field = GetField(OutlookImportanceField)
        End If
        Try
            ' When both lookups return Nothing, field.Value throws inside this Try and the result
            ' is Normal, as it is for any text that Enum.Parse rejects. Text that names a member
            ' is parsed into that member, and a digit string is taken as the underlying number.
            importance = [Enum].Parse(GetType(eImportance), field.Value.ToString())
        Catch ex As Exception
            importance = eImportance.Normal
        End Try
        Return importance
    End Function


    Private Function GetRecipientsFromToCcBccFields() As List(Of EmailRecipient)
        Dim recipients As New List(Of EmailRecipient)
        Dim recipientStrings() As String = Regex.Split(Me.cdoMessage.To, RecipientSeparator)
        For Each recipientString As String In recipientStrings
            Dim recipient As EmailRecipient = GetRecipientFromRecipientString(recipientString)
            If (recipient IsNot Nothing) Then
                ' Type records which header the address came from; the CC and BCC loops below
                ' differ only in the header they read and this value.
                recipient.Type = eRecipientType.To
                recipients.Add(recipient)
            End If
        Next

        recipientStrings = Regex.Split(Me.cdoMessage.CC, RecipientSeparator)
        For Each recipientString As String In recipientStrings
            Dim recipient As EmailRecipient = GetRecipientFromRecipientString(recipientString)
            If (recipient IsNot Nothing) Then
                recipient.Type = eRecipientType.CC
                recipients.Add(recipient)
            End If
        Next

        recipientStrings = Regex.Split(Me.cdoMessage.BCC, RecipientSeparator)
        For Each recipientString As String In recipientStrings
            Dim recipient As EmailRecipient = GetRecipientFromRecipientString(recipientString)
            If (recipient IsNot Nothing) Then
                recipient.Type = eRecipientType.BCC
                recipients.Add(recipient)
            End If
        Next
        Return recipients
    End Function

    Private Function GetRecipientFromRecipientString(recipientString As String) As EmailRecipient
        If (String.IsNullOrEmpty(recipientString)) Then
            Return Nothing
        End If
        With recipientString
            Dim recipientStringBits As String() = .Split("<")
            Dim name As String = recipientStringBits.First().Replace("""", "").Trim()
            Dim emailAddress As String = recipientStringBits.Last().Replace(">", "").Replace("""", "").Trim()
            ' A piece whose address fails SharedFunctions.IsValidEmail becomes Nothing, and the
            ' recipient loops skip Nothing, so stray text between separators is dropped.
            If (Not SharedFunctions.IsValidEmail(emailAddress)) Then
                Return Nothing
            End If
            Dim recipient As New EmailRecipient
            recipient.Name = name
            recipient.EmailAddress = emailAddress
            Return recipient
        End With
    End Function

    Private Function GetLotusNotesRecipients() As List(Of EmailRecipient)
        Dim recipients As New List(Of EmailRecipient)
        ' An instance that was never imported has no message and gets an empty list.
        If (Me.cdoMessage Is Nothing) Then
            Return recipients
        End If
        Dim recipientFields As List(Of EmlField) = EmlFields.Where(Function(f As EmlField) f.Name.Equals(XNotesItem)).ToList()
        Dim recipientString As String = ""
        For Each field As EmlField In recipientFields
            ' Only the first X-Notes-Item whose value contains Recipients is used, and its whole
            ' value, label included, is split below.
            If (field.Value.Contains("Recipients")) Then
                recipientString = field.Value
                Exit For
            End If
        Next
        ' With no matching item the string stays empty, splits into one empty piece and yields no
        ' recipients, which sends UpdateRecipients to the header fallback.
        Dim recipientStrings() As String = recipientString.Split(";")
        For Each recipientStringItem As String In recipientStrings
            Dim recipient As EmailRecipient = GetRecipientFromRecipientString(recipientStringItem)
            If (recipient IsNot Nothing) Then
                ' The Notes item gives no To, CC or BCC role, so every recipient taken from it is
                ' Unknown.
                recipient.Type = eRecipientType.Unknown
                recipients.Add(recipient)
            End If
        Next
        Return recipients
    End Function
#End Region

End Class
