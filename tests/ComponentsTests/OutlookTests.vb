''' <summary>
''' Checks that Outlook.CreateItem makes each of the four supported item types and refuses any
''' other, and that CurrentUser and CurrentUserEmailAddress agree with the current-user COM object
''' read directly. The first test holds an Outlook instance open in a Using block for these shared
''' calls.
''' </summary>
Public Class OutlookTests

    <Fact>
    Public Sub CreatesItemsAndReadsTheCurrentUser()
        Using session As New Outlook
            Assert.Equal("MailItem", TypeName(Outlook.CreateItem(OlItemType.olMailItem)))
            Assert.Equal("AppointmentItem", TypeName(Outlook.CreateItem(OlItemType.olAppointmentItem)))
            Assert.Equal("ContactItem", TypeName(Outlook.CreateItem(OlItemType.olContactItem)))
            Assert.Equal("TaskItem", TypeName(Outlook.CreateItem(OlItemType.olTaskItem)))

            Dim user As Object = CreateObject("DraroTroCRMOutlookTools.DraroTroCurrentUser")
            Assert.Equal(CStr(user.Name), Outlook.CurrentUser)
            ' The address is read from the same object through the PR_SMTP_ADDRESS field, so both
            ' sides come from one source.
            Assert.Equal(CStr(user.Fields(MapiPropertyTags.PR_SMTP_ADDRESS)), Outlook.CurrentUserEmailAddress)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesOtherItemTypes()
        ' 5 is none of the four types created above, so CreateItem throws NotSupportedException.
        Assert.Throws(Of NotSupportedException)(Function() Outlook.CreateItem(CType(5, OlItemType)))
    End Sub

End Class
