''' <summary>
''' MAPI property tags read from Outlook objects.
''' </summary>
Public Class MapiPropertyTags

    ''' <summary>
    ''' The SMTP address of a mail user (PT_UNICODE).
    ''' </summary>
    Public Const PR_SMTP_ADDRESS As Integer = &H39FE001F

End Class
