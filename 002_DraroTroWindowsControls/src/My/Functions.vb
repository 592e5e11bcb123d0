Imports System.Runtime.InteropServices
Imports DraroTro.Library

Namespace My
	''' <summary>
	''' Shared helpers for demos, folders, image slicing and dialogs. Every member is Shared, so no
	''' instance is needed.
	''' </summary>
	<ComVisible(True)> _
	Public Class Functions

        ''' <summary>
        ''' Builds a 20-row demo table of people. Columns added without a type default to String, so
        ''' First Name, Last Name and City are String columns.
        ''' </summary>
        <ComVisible(True)> _
        Public Shared Function GetSampleData() As DataTable
            ' Each call builds a new, independent table, so callers may edit or dispose it without
            ' affecting later calls. No primary key or unique constraint is declared, so the Id
            ' column would accept duplicates. The values 1 to 20 are unique only because they are
            ' written out that way below.
            Dim dt As New DataTable
            ' Id is typed as Integer, so sorting or filtering on it compares numbers. For example,
            ' 10 comes after 9, not after 1 as it would in a String column.
            dt.Columns.Add("Id", GetType(Integer))
            dt.Columns.Add("First Name")
            dt.Columns.Add("Last Name")
            dt.Columns.Add("City")
            dt.Columns.Add("Birthday", GetType(DateTime))
            dt.Columns.Add("Registered", GetType(Boolean))
            ' The Image column holds Image objects directly, so a grid bound to this table can
            ' show a picture in each row. Every row below takes its value from My.Resources.Add.
            dt.Columns.Add("Image", GetType(Image))

            ' NewRow gives a detached row that has this table's columns but is not yet part of the
            ' table; it joins only at Rows.Add. Reusing r is sound because each block assigns a
            ' fresh row from NewRow before setting values, so no row is added twice.
            Dim r As DataRow = dt.NewRow
            ' DataTable column lookup by name falls back to a case-insensitive match, so "ID"
            ' writes to the "Id" column.
            r("ID") = 1
            r("First Name") = "Simon"
            r("Last Name") = "Jones"
            r("City") = "London"
            ' Birthdays use the date-only DateTime constructor, so each value has a time of
            ' midnight and a Kind of Unspecified.
            r("Birthday") = New DateTime(1947, 2, 15)
            ' Across the twenty rows, Registered is True ten times and False ten times.
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 2
            r("First Name") = "John"
            r("Last Name") = "Roberts"
            r("City") = "Manchester"
            r("Birthday") = New DateTime(1952, 1, 12)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 3
            r("First Name") = "Chris"
            r("Last Name") = "Evans"
            r("City") = "Edinburgh"
            r("Birthday") = New DateTime(1961, 7, 2)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 4
            r("First Name") = "Sarah"
            r("Last Name") = "Sullivan"
            r("City") = "Madrid"
            r("Birthday") = New DateTime(1968, 2, 28)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 5
            r("First Name") = "Wendy"
            r("Last Name") = "McCormick"
            r("City") = "Birmingham"
            r("Birthday") = New DateTime(1979, 3, 23)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 6
            r("First Name") = "Robert"
            r("Last Name") = "Sanson"
            r("City") = "Plymouth"
            r("Birthday") = New DateTime(1958, 3, 29)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 7
            r("First Name") = "Sandy"
            r("Last Name") = "Richardson"
            r("City") = "Birmingham"
            r("Birthday") = New DateTime(1945, 4, 1)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 8
            r("First Name") = "Carol"
            r("Last Name") = "Jones"
            r("City") = "London"
            r("Birthday") = New DateTime(1946, 4, 4)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 9
            r("First Name") = "Jennifer"
            r("Last Name") = "Anderson"
            r("City") = "Glasgow"
            r("Birthday") = New DateTime(1963, 1, 10)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 10
            r("First Name") = "David"
            r("Last Name") = "Terrence"
            r("City") = "London"
            r("Birthday") = New DateTime(1984, 8, 15)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 11
            r("First Name") = "Suzan"
            r("Last Name") = "Miles"
            r("City") = "Wrexham"
            r("Birthday") = New DateTime(1962, 9, 18)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 12
            r("First Name") = "John"
            r("Last Name") = "Betts"
            r("City") = "Chester"
            r("Birthday") = New DateTime(1970, 3, 16)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 13
            r("First Name") = "Sam"
            r("Last Name") = "OKeefe"
            r("City") = "Liverpool"
            r("Birthday") = New DateTime(1941, 5, 23)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 14
            r("First Name") = "Julian"
            r("Last Name") = "Higgins"
            r("City") = "Manchester"
            r("Birthday") = New DateTime(1949, 4, 22)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 15
            r("First Name") = "Dan"
            r("Last Name") = "Hevlik"
            r("City") = "Plymouth"
            r("Birthday") = New DateTime(1950, 6, 27)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 16
            r("First Name") = "Erica"
            r("Last Name") = "Gould"
            r("City") = "London"
            r("Birthday") = New DateTime(1957, 1, 1)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 17
            r("First Name") = "Jan"
            r("Last Name") = "Herringway"
            r("City") = "Glasgow"
            r("Birthday") = New DateTime(1945, 2, 25)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 18
            r("First Name") = "Chris"
            r("Last Name") = "Baldock"
            r("City") = "Edinburgh"
            r("Birthday") = New DateTime(1966, 8, 31)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 19
            r("First Name") = "Hannah"
            r("Last Name") = "Samuels"
            r("City") = "Birmingham"
            r("Birthday") = New DateTime(1974, 7, 15)
            r("Registered") = False
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            r = dt.NewRow
            r("ID") = 20
            r("First Name") = "Deardry"
            r("Last Name") = "Jenkins"
            r("City") = "London"
            r("Birthday") = New DateTime(1943, 9, 30)
            r("Registered") = True
            r("Image") = My.Resources.Add
            dt.Rows.Add(r)

            ' Sorting the DefaultView does not reorder dt.Rows. Only readers that go through the
            ' default view, such as a binding to the table, see rows by first name; dt.Rows stays
            ' in Id order 1 to 20.
            Dim dv As DataView = dt.DefaultView
            ' No ASC or DESC suffix is given, so the view sorts ascending on that single column.
            ' Names such as Chris and John appear twice, and the sort gives no second key to order
            ' those equal rows.
            dv.Sort = "First Name"

            ' The sort is already set on DefaultView when the table is returned, so a caller that
            ' assigns its own Sort replaces it.
            Return dt
        End Function

        ''' <summary>
        ''' Returns a new list of eleven Person objects in the order they are added, with no
        ''' sorting. The first constructor argument is 1 in every entry, and the name Sarah appears
        ''' twice, so neither can serve as a unique key. Every date falls in 1979.
        ''' </summary>
        <ComVisible(True)> _
        Public Shared Function GetSampleList() As List(Of Person)
            Dim plist As New List(Of Person)
            plist.Add(New Person(1, "Simon", 31, New DateTime(1979, 6, 16)))
            plist.Add(New Person(1, "John", 27, New DateTime(1979, 3, 14)))
            plist.Add(New Person(1, "Chris", 28, New DateTime(1979, 3, 2)))
            plist.Add(New Person(1, "Sarah", 25, New DateTime(1979, 3, 1)))
            plist.Add(New Person(1, "Wendy", 25, New DateTime(1979, 7, 2)))
            plist.Add(New Person(1, "Wane", 27, New DateTime(1979, 1, 12)))
            plist.Add(New Person(1, "Carol", 67, New DateTime(1979, 7, 11)))
            plist.Add(New Person(1, "Sam", 87, New DateTime(1979, 6, 8)))
            plist.Add(New Person(1, "Sarah", 29, New DateTime(1979, 7, 7)))
            plist.Add(New Person(1, "Carl", 45, New DateTime(1979, 8, 6)))
            plist.Add(New Person(1, "Janet", 52, New DateTime(1979, 1, 2)))
            Return plist
        End Function

        <ComVisible(True)> _
        Public Shared Function GetAppFolderPath() As String
            ' CommonApplicationData is a machine-wide folder rather than a per-user one, so every
            ' account on the machine gets the same path. The subfolder name is fixed.
            Dim path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraroTro.WindowsControls")
            ' Directory.Exists also returns False when the path names a file or cannot be checked.
            ' In that case CreateDirectory throws, and the method falls back to an empty result.
            If Not IO.Directory.Exists(path) Then
                Try
                    IO.Directory.CreateDirectory(path)
                Catch ex As Exception
                    ' Any failure, such as missing write rights on the shared folder, gives an
                    ' empty string instead of an exception. Callers must test for an empty result
                    ' before combining file names with it.
                    path = ""
                End Try
            End If
            ' The result is the same folder path whether it already existed or was just created.
            ' Once the folder exists, later calls skip creation entirely.
            Return path
        End Function

        ' Gets the left image from a 3-part image
        <ComVisible(True)> _
        Public Shared Function GetLeftImage(ByVal image As Image) As Image
            ' A missing image returns Nothing instead of throwing. The middle and right slice
            ' functions handle a missing image the same way.
            If image Is Nothing Then
                Return Nothing
            End If
            ' All three slices use a fixed width of 24 pixels and the full image height. The left
            ' part always starts at x = 0.
            Return ImageProcessor.CutOut(image, 0, 0, Styles.ControlRendering.DefaultImageSliceWidth, image.Height)
        End Function

        ' Gets the middle image from a 3-part image
        <ComVisible(True)> _
        Public Shared Function GetMiddleImage(ByVal image As Image) As Image
            If image Is Nothing Then
                Return Nothing
            End If
            ' Centres a 24-pixel strip. Example: width 100 gives x = (100 - 24) / 2 = 38, covering
            ' 38 to 61. CInt rounds halves to even, so width 101 gives 38.5, rounded to 38, and
            ' width 103 gives 39.5, rounded to 40. Images narrower than 24 pixels give a negative
            ' x.
            Return ImageProcessor.CutOut(image, CInt((image.Width - Styles.ControlRendering.DefaultImageSliceWidth) / 2), 0, Styles.ControlRendering.DefaultImageSliceWidth, image.Height)
        End Function

        ' Gets the right image from a 3-part image
        <ComVisible(True)> _
        Public Shared Function GetRightImage(ByVal image As Image) As Image
            If image Is Nothing Then
                Return Nothing
            End If
            ' The strip ends at the right edge. Example: width 100 gives x = 76, covering 76 to
            ' 99. Images narrower than 24 pixels give a negative x.
            Return ImageProcessor.CutOut(image, image.Width - Styles.ControlRendering.DefaultImageSliceWidth, 0, Styles.ControlRendering.DefaultImageSliceWidth, image.Height)
        End Function

        ''' <summary>
        ''' Every MessageBox overload shows a modal dialog and returns its Result after it closes.
        ''' ShowDialog without an owner uses the active window as owner, and CenterParent centres
        ''' over that window. Overloads without an Icon argument hide the form icon.
        ''' </summary>
        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String) As MessageForm.MessageResult
            ' With no Buttons argument, the button set is whatever this MessageBox constructor
            ' chooses.
            Using msg As New MessageBox(Message, MessageForm.eMessageBoxType.Information)
                ' StartPosition is set before ShowDialog because it only controls where the form
                ' first appears.
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                ' ShowDialog blocks until the dialog closes, so Result already holds the user's
                ' choice on the next line.
                msg.ShowDialog()
                ' Return inside Using evaluates msg.Result first and disposes the form afterwards,
                ' so the value is read while the form still exists. Reading it after End Using
                ' would touch a disposed form.
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType) As MessageForm.MessageResult
            ' Follows the same flow as the one-argument overload, but passes the caller's message
            ' type to the constructor instead of Information.
            Using msg As New MessageBox(Message, MessageType)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
            ' The caller's Buttons go to the three-argument constructor. Type and buttons are both
            ' fixed before the form is shown.
            Using msg As New MessageBox(Message, MessageType, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As Icon) As MessageForm.MessageResult
            Using msg As New MessageBox(Message, MessageType, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                ' ShowIcon is turned on only in the overloads that take an Icon. If Icon is Nothing,
                ' the form falls back to its default icon.
                msg.ShowIcon = True
                ' The icon is assigned after ShowIcon and before ShowDialog, so it is in place
                ' when the form first appears.
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Icon As Icon) As MessageForm.MessageResult
            ' Without a Buttons argument, the button set is whatever the two-argument constructor
            ' chooses, as in the overload that takes only a message type. Only the visible icon
            ' differs.
            Using msg As New MessageBox(Message, MessageType)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = True
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String) As MessageForm.MessageResult
            ' The two-string constructor takes the title second, so the argument order matters
            ' here.
            Using msg As New MessageBox(Message, Title)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType) As MessageForm.MessageResult
            ' Message, title and type are passed in that order. A mix-up between the two String
            ' parameters would swap the body and the title without any error.
            Using msg As New MessageBox(Message, Title, MessageType)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
            ' Title, type and buttons are all given here, so nothing is left to the constructor's
            ' choice except the layout it builds.
            Using msg As New MessageBox(Message, Title, MessageType, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As Icon) As MessageForm.MessageResult
            ' Takes every option at once: title, type, buttons and icon. Its flow matches the
            ' four-argument form, with the icon shown.
            Using msg As New MessageBox(Message, Title, MessageType, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = True
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal MessageType As MessageForm.eMessageBoxType, ByVal Icon As Icon) As MessageForm.MessageResult
            ' With no Buttons argument, the three-argument constructor picks the buttons. The
            ' caller's icon is shown on the form.
            Using msg As New MessageBox(Message, Title, MessageType)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = True
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Icon As Icon) As MessageForm.MessageResult
            ' Uses the title-only constructor, so type and buttons come from that constructor.
            ' Only the shown icon differs from the overload taking just a message and a title.
            Using msg As New MessageBox(Message, Title)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = True
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageForm.MessageButtons) As MessageForm.MessageResult
            ' When only buttons are given, the type is fixed to Information.
            Using msg As New MessageBox(Message, Title, MessageForm.eMessageBoxType.Information, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = False
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        <ComVisible(True)> _
        Public Shared Function MessageBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageForm.MessageButtons, ByVal Icon As Icon) As MessageForm.MessageResult
            ' Fixes the type to Information, like the overload above, but shows the caller's icon.
            Using msg As New MessageBox(Message, Title, MessageForm.eMessageBoxType.Information, Buttons)
                msg.StartPosition = FormStartPosition.CenterParent
                msg.ShowIcon = True
                msg.Icon = Icon
                msg.ShowDialog()
                Return msg.Result
            End Using
        End Function

        ''' <summary>
        ''' Returns the typed text only when the dialog closes with OK. Any other result, including
        ''' closing the window, throws instead of returning a value. Callers must catch the
        ''' exception to handle cancellation, and an empty entry confirmed with OK is still returned
        ''' as a value.
        ''' </summary>
        <ComVisible(True)> _
        Public Shared Function InputBox(ByVal Message As String, ByVal Title As String) As String
            Using ib As New InputBox(Message, Title)
                ' Centres over the owning window the same way the MessageBox overloads do, because
                ' no owner is passed to ShowDialog.
                ib.StartPosition = FormStartPosition.CenterParent
                ib.ShowDialog()

                If ib.Result = MessageForm.MessageResult.OK Then
                    ' Value is read inside the Using block, before End Using disposes the dialog.
                    Return ib.Value
                Else
                    ' A plain Exception with the message "User cancelled" is thrown, and the Using
                    ' block still disposes the dialog as the exception leaves it.
                    Throw New Exception("User cancelled")
                End If
            End Using

        End Function

    End Class

End Namespace
