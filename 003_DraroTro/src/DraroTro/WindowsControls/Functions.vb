Imports System.Data

Namespace DraroTro.WindowsControls
''' <summary>
''' Shared helpers for the control library: demo data, the common data folder, skin image slicing,
''' and modal message and input dialogs. All members are Shared, so no instance is needed.
''' </summary>
Public Class Functions

#Region "Sample Data"
    ''' <summary>
    ''' Builds a 20 row demo table of people with typed Id, Birthday, Registered and Image columns
    ''' and string name and city columns. Every row shows the same add resource image.
    ''' </summary>
    Public Shared Function GetSampleData() As System.Data.DataTable
        Dim dt As New System.Data.DataTable
        dt.Columns.Add("Id", GetType(Integer))
        ' Columns added without a type hold strings.
        dt.Columns.Add("First Name")
        dt.Columns.Add("Last Name")
        dt.Columns.Add("City")
        dt.Columns.Add("Birthday", GetType(DateTime))
        dt.Columns.Add("Registered", GetType(Boolean))
        dt.Columns.Add("Image", GetType(Image))
        Dim row As DataRow = dt.NewRow()
        ' The column was added as "Id". The lookup by "ID" still finds it because DataTable column
        ' names match without regard to case when no other column differs only by case.
        row("ID") = 1
        row("First Name") = "Simon"
        row("Last Name") = "Jones"
        row("City") = "London"
        row("Birthday") = New DateTime(1947, 2, 15)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 2
        row("First Name") = "John"
        row("Last Name") = "Roberts"
        row("City") = "Manchester"
        row("Birthday") = New DateTime(1952, 1, 12)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 3
        row("First Name") = "Chris"
        row("Last Name") = "Evans"
        row("City") = "Edinburgh"
        row("Birthday") = New DateTime(1961, 7, 2)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 4
        row("First Name") = "Sarah"
        row("Last Name") = "Sullivan"
        row("City") = "Madrid"
        row("Birthday") = New DateTime(1968, 2, 28)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 5
        row("First Name") = "Wendy"
        row("Last Name") = "McCormick"
        row("City") = "Birmingham"
        row("Birthday") = New DateTime(1979, 3, 23)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 6
        row("First Name") = "Robert"
        row("Last Name") = "Sanson"
        row("City") = "Plymouth"
        row("Birthday") = New DateTime(1958, 3, 29)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 7
        row("First Name") = "Sandy"
        row("Last Name") = "Richardson"
        row("City") = "Birmingham"
        row("Birthday") = New DateTime(1945, 4, 1)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 8
        row("First Name") = "Carol"
        row("Last Name") = "Jones"
        row("City") = "London"
        row("Birthday") = New DateTime(1946, 4, 4)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 9
        row("First Name") = "Jennifer"
        row("Last Name") = "Anderson"
        row("City") = "Glasgow"
        row("Birthday") = New DateTime(1963, 1, 10)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 10
        row("First Name") = "David"
        row("Last Name") = "Terrence"
        row("City") = "London"
        row("Birthday") = New DateTime(1984, 8, 15)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 11
        row("First Name") = "Suzan"
        row("Last Name") = "Miles"
        row("City") = "Wrexham"
        row("Birthday") = New DateTime(1962, 9, 18)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 12
        row("First Name") = "John"
        row("Last Name") = "Betts"
        row("City") = "Chester"
        row("Birthday") = New DateTime(1970, 3, 16)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 13
        row("First Name") = "Sam"
        row("Last Name") = "OKeefe"
        row("City") = "Liverpool"
        row("Birthday") = New DateTime(1941, 5, 23)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 14
        row("First Name") = "Julian"
        row("Last Name") = "Higgins"
        row("City") = "Manchester"
        row("Birthday") = New DateTime(1949, 4, 22)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 15
        row("First Name") = "Dan"
        row("Last Name") = "Hevlik"
        row("City") = "Plymouth"
        row("Birthday") = New DateTime(1950, 6, 27)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 16
        row("First Name") = "Erica"
        row("Last Name") = "Gould"
        row("City") = "London"
        row("Birthday") = New DateTime(1957, 1, 1)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 17
        row("First Name") = "Jan"
        row("Last Name") = "Herringway"
        row("City") = "Glasgow"
        row("Birthday") = New DateTime(1945, 2, 25)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 18
        row("First Name") = "Chris"
        row("Last Name") = "Baldock"
        row("City") = "Edinburgh"
        row("Birthday") = New DateTime(1966, 8, 31)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 19
        row("First Name") = "Hannah"
        row("Last Name") = "Samuels"
        row("City") = "Birmingham"
        row("Birthday") = New DateTime(1974, 7, 15)
        row("Registered") = False
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("ID") = 20
        row("First Name") = "Deardry"
        row("Last Name") = "Jenkins"
        row("City") = "London"
        row("Birthday") = New DateTime(1943, 9, 30)
        row("Registered") = True
        row("Image") = My.Resources.add
        dt.Rows.Add(row)

        ' The sort applies to the table's DefaultView only. dt.Rows keep insertion order, which is
        ' ID order, while controls bound to the table show the rows sorted by first name.
        Dim dv As DataView = dt.DefaultView
        dv.Sort = "First Name"

        Return dt
    End Function

#End Region

#Region "Common methods"
    ''' <summary>
    ''' Returns the shared data folder under the all-users application data path, creating it when
    ''' absent. Returns an empty string when creation fails, so callers must check for that before
    ''' combining paths with it.
    ''' </summary>
    Public Shared Function GetAppFolderPath() As String
        Dim folder As String
        folder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraroTro.WindowsControls")

        ' An existing folder is returned as it is, without checking that it can be written to.
        If System.IO.Directory.Exists(folder) = False Then
            Try
                System.IO.Directory.CreateDirectory(folder)
            Catch ex As Exception
                ' Any failure to create the folder is caught here and shows up only as the empty
                ' result.
                folder = ""
            End Try
        End If

        Return folder
    End Function

    ''' <summary>
    ''' Returns the left 24 pixel strip of a skin image at full height, or Nothing when no image is
    ''' given.
    ''' </summary>
    Public Shared Function GetLeftImage(ByVal image As Image) As Image
        If image Is Nothing = True Then Return Nothing

        Return DraroTro.Library.ImageProcessor.CutOut(image, 0, 0, 24, image.Height)
    End Function

    ''' <summary>
    ''' Returns a 24 pixel strip from the horizontal centre of a skin image at full height, or
    ''' Nothing when no image is given.
    ''' </summary>
    Public Shared Function GetMiddleImage(ByVal image As Image) As Image
        If image Is Nothing = True Then Return Nothing

        ' The slice starts halfway into the width left over after 24 pixels, so it sits centred.
        ' The division is floating point and CInt rounds half to even. A width of 75 gives 51 / 2
        ' = 25.5, which becomes 26. A width of 73 gives 24.5, which becomes 24.
        Return DraroTro.Library.ImageProcessor.CutOut(image, CInt(((image.Width - 24) / 2)), 0, 24, image.Height)
    End Function

    ''' <summary>
    ''' Returns the right-most 24 pixel strip of a skin image at full height, or Nothing when no
    ''' image is given.
    ''' </summary>
    Public Shared Function GetRightImage(ByVal image As Image) As Image
        If image Is Nothing = True Then Return Nothing

        ' Starts 24 pixels in from the right edge, so a 100 pixel wide image gives a slice
        ' covering x 76 to 99.
        Return DraroTro.Library.ImageProcessor.CutOut(image, (image.Width - 24), 0, 24, image.Height)
    End Function

#End Region

#Region "Message/InputBox"
    ''' <summary>Displays a message to the user with the default information icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String) As MessageForm.MessageResult
        Using f As New MessageBox(Message, MessageForm.eMessageBoxType.MB_INFORMATION)
            ' CenterParent centres on the owner. ShowDialog without an owner takes the active window
            ' as owner, so the dialog centres on whichever form is active.
            f.StartPosition = FormStartPosition.CenterParent
            ' The overloads that take no Icon hide the window icon, and those that take one show it.
            f.ShowIcon = False
            f.ShowDialog()
            ' ShowDialog hides the modal form rather than disposing it, so Result can still be read
            ' once it returns.
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType) As MessageForm.MessageResult
        Using f As New MessageBox(Message, MessageType)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified icon and buttons.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
        Using f As New MessageBox(Message, MessageType, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified icon and buttons.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, MessageType, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            ' The caller's Icon replaces the form's window icon.
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified icon and buttons.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, MessageType)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title, MessageType)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title, icon, and buttons.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title, MessageType, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title, icon, buttons, and icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title, MessageType, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title, icon, and icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="MessageType">Icon to display with the message</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title, MessageType)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title and icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title and buttons.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
        ' Without a MessageType the information type is used, matching the single-argument
        ' overload.
        Using f As New MessageBox(Message, Title, MessageForm.eMessageBoxType.MB_INFORMATION, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = False
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Display a message to the user with the specified title, buttons and icon.</summary>
    ''' <param name="Message">Message to display to the user</param>
    ''' <param name="Title">Title to display with the message</param>
    ''' <param name="Buttons">The buttons to be displayed on the form</param>
    ''' <param name="Icon">The icon to be displayed on the form</param>
    ''' <returns>MessageResult</returns>
    Public Overloads Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As System.Drawing.Icon) As MessageForm.MessageResult
        Using f As New MessageBox(Message, Title, MessageForm.eMessageBoxType.MB_INFORMATION, Buttons)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowIcon = True
            f.Icon = Icon
            f.ShowDialog()
            Return f.Result
        End Using
    End Function

    ''' <summary>Displays an input box to the user with the specified text prompt.</summary>
    ''' <param name="Message">The message to be displayed to the user.</param>
    ''' <returns>User's response</returns>
    Public Overloads Shared Function InputBox(ByVal Message As String, ByVal Title As String) As String
        ' Asks the user for text and returns it only when the dialog closes with MR_OK.
        Using f As New InputBox(Message, Title)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowDialog()

            ' Any result other than MR_OK falls through to the exception below, so no result ever
            ' comes back as an empty string.
            If f.Result = MessageForm.MessageResult.MR_OK Then
                Return f.Value
            End If
        End Using
        ' A cancel reaches the caller only as this exception, so callers must catch it to tell a
        ' cancel apart from an answer. An empty answer confirmed with OK is returned as normal.
        Throw New Exception("User cancelled")
    End Function
#End Region

End Class
End Namespace
