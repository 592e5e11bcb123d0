' Holds the header fields of an email and renders them as labelled lines in a fixed order.
' ToString without arguments separates lines with vbNewLine. The overload accepts any separator,
' which is also appended after the last field.
Imports System.Globalization
Imports System.Text

Public Class EmailHeaderInfo

    Public Property [To] As String
    Public Property From As String
    Public Property CC As String
    Public Property BCC As String
    Public Property SentOn As Date
    Public Property Subject As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal sentOn As Date, ByVal from As String, ByVal subject As String, ByVal [to] As String, ByVal cc As String, ByVal bcc As String)
        Me.SentOn = sentOn
        Me.From = from
        Me.Subject = subject
        Me.To = [to]
        Me.CC = cc
        Me.BCC = bcc
    End Sub

    ''' <summary>
    ''' Declared with Overloads rather than Overrides, so a call made through an Object reference
    ''' still runs Object.ToString.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return ToString(vbNewLine)
    End Function

    Public Overloads Function ToString(ByVal separator As String) As String
        Dim str As New StringBuilder
        ' Uses the installed UI culture's full date-time pattern, so the same date can render
        ' differently on each machine.
        str.Append(String.Format("Date: {0}{1}", SentOn.ToString(CultureInfo.InstalledUICulture.DateTimeFormat.FullDateTimePattern), separator))
        str.Append(String.Format("From: {0}{1}", From, separator))
        str.Append(String.Format("Subject: {0}{1}", Subject, separator))
        str.Append(String.Format("To: {0}{1}", [To], separator))
        str.Append(String.Format("CC: {0}{1}", CC, separator))
        str.Append(String.Format("BCC: {0}{1}", BCC, separator))
        Return str.ToString
    End Function

End Class
