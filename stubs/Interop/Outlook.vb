' Stand-in for Microsoft Outlook's automation object (ProgId Outlook.Application) and for the
' current mail user object (ProgId DraroTroCRMOutlookTools.DraroTroCurrentUser), with only the
' members that the Outlook class calls. The current user is the account that runs the program,
' with its mail address on this machine.
Imports System.Runtime.InteropServices

Namespace Outlook

    <ProgId("Outlook.Application")>
    Public Class Application

        Public Function GetNameSpace(type As String) As [NameSpace]
            If type <> "MAPI" Then Throw New ArgumentException("Only the MAPI namespace is supported.", NameOf(type))
            Return New [NameSpace]
        End Function

        ''' <summary>
        ''' Outlook's item types: 0 mail, 1 appointment, 2 contact, 3 task.
        ''' </summary>
        Public Function CreateItem(itemType As Integer) As Object
            Select Case itemType
                Case 0 : Return New MailItem
                Case 1 : Return New AppointmentItem
                Case 2 : Return New ContactItem
                Case 3 : Return New TaskItem
            End Select
            Throw New ArgumentException("Unsupported item type.", NameOf(itemType))
        End Function

        Public Sub Quit()
        End Sub

    End Class

    Public Class [NameSpace]
    End Class

    Public Class MailItem
    End Class

    Public Class AppointmentItem
    End Class

    Public Class ContactItem
    End Class

    Public Class TaskItem
    End Class

    <ProgId("DraroTroCRMOutlookTools.DraroTroCurrentUser")>
    Public Class CurrentUser
        Private Const PR_SMTP_ADDRESS As Integer = &H39FE001F

        Public ReadOnly Property Name As String = Environment.UserName

        Public ReadOnly Property Fields(propTag As Integer) As Object
            Get
                If propTag <> PR_SMTP_ADDRESS Then Throw New ArgumentException("Property not found.", NameOf(propTag))
                Return String.Format("{0}@{1}", Environment.UserName, Environment.MachineName).ToLowerInvariant()
            End Get
        End Property

    End Class

End Namespace
