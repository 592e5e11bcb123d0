''' <summary>
''' Integer enumerations of fixed option values. Every one starts at zero except eBodyFormat, whose
''' members start at one.
''' </summary>
Public Enum eBodyFormat As Integer
    PlainText = 1
    HTML = 2
    RichText = 3
End Enum

Public Enum eDetailForm As Integer
    Activity = 0
    Contact = 1
End Enum

Public Enum eEmailDirection As Integer
    Inbound = 0
    Outbound = 1
End Enum

Public Enum eErrorType As Integer
    AuthenticationError = 0
    ConnectionError = 1
    Unknown = 2
End Enum

Public Enum eImportance As Integer
    Low = 0
    Normal = 1
    High = 2
End Enum

Public Enum eRecipientType As Integer
    ''' <summary>
    ''' Unknown is zero, so a new eRecipientType variable defaults to Unknown rather than To.
    ''' </summary>
    Unknown = 0
    [To] = 1
    CC = 2
    BCC = 3
End Enum

Public Enum eReportType As Integer
    Analytics = 0
    Custom = 1
End Enum

''' <summary>
''' Outlook's item types, with Outlook's own values, as CreateItem takes them.
''' </summary>
Public Enum OlItemType As Integer
    olMailItem = 0
    olAppointmentItem = 1
    olContactItem = 2
    olTaskItem = 3
End Enum
