''' <summary>
''' MessageBox, MessageForm and InputBox dialogs; My.Functions MessageBox and InputBox.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Runs act on the next message dialog once it shows, from a timer, so that a modal ShowDialog
    ''' can return. A dialog still open five seconds on is closed, so no test can hang. The dialog's
    ''' fade-out is turned off: on Mono under Xvfb it can stall in X11 calls for minutes.
    ''' </summary>
    Public Shared Sub WhenDialogShows(act As Action(Of MessageForm))
        ' Ticks every 20 ms until the dialog has been handled or given up on.
        Dim timer As New Timer With {.Interval = 20}
        Dim watch = Diagnostics.Stopwatch.StartNew()
        Dim acted = False
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.OfType(Of MessageForm)().FirstOrDefault(Function(f) f.Visible)
                                   ' The acted flag makes act run only once, even though the
                                   ' dialog stays visible over several ticks.
                                   If dialog IsNot Nothing AndAlso Not acted Then
                                       acted = True
                                       dialog.FadeInOut = False
                                       act(dialog)
                                   ElseIf dialog IsNot Nothing AndAlso watch.ElapsedMilliseconds > 5000 Then
                                       dialog.Close()
                                   ElseIf dialog Is Nothing AndAlso (acted OrElse watch.ElapsedMilliseconds > 5000) Then
                                       timer.Dispose()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Public Shared Function Descendants(Of T As Control)(parent As Control) As List(Of T)
        ' Searches depth first, adding each control before its children. The parent itself is
        ' never included.
        Dim found As New List(Of T)
        For Each control As Control In parent.Controls
            If TypeOf control Is T Then found.Add(control)
            found.AddRange(Descendants(Of T)(control))
        Next
        Return found
    End Function

    ''' <summary>The footer buttons of a form, left to right.</summary>
    Public Shared Function FooterButtons(form As Control) As List(Of DraroTro.WindowsControls.Button)
        ' OrderBy is stable, so buttons that share a Left keep their tree order.
        Return Descendants(Of DraroTro.WindowsControls.Button)(form).OrderBy(Function(b) b.Left).ToList()
    End Function

    Private Shared Function Click(text As String) As Action(Of MessageForm)
        ' Single throws when no footer button, or more than one, has the given text.
        Return Sub(dialog) FooterButtons(dialog).Single(Function(b) b.Text = text).PerformClick()
    End Function

    <Fact>
    Public Sub DialogsReturnTheResultOfTheClickedButton()
        Using owner = Host()
            Dim titles As New List(Of String)
            Dim shown As New List(Of String)
            ' Records the title and the footer button texts before clicking, so what the dialog
            ' showed can be checked after it closes.
            Dim record = Function(text As String) As Action(Of MessageForm)
                             Return Sub(dialog)
                                        titles.Add(dialog.Title)
                                        shown.Add(String.Join(" ", FooterButtons(dialog).Select(Function(b) b.Text)))
                                        Click(text)(dialog)
                                    End Sub
                         End Function

            ' Each handler is armed before its call because the call is modal and only returns
            ' once the dialog closes.
            WhenDialogShows(record("OK"))
            Assert.Equal(MessageForm.MessageResult.OK, owner.ShowError("Disk full"))
            WhenDialogShows(record("No"))
            Assert.Equal(MessageForm.MessageResult.No, owner.ShowConfirm("Delete?", "Files"))
            WhenDialogShows(record("Cancel"))
            Assert.Equal(MessageForm.MessageResult.Cancel, owner.ShowConfirm("Save?", "Files", MessageForm.MessageButtons.YesNoCancel))
            WhenDialogShows(record("Yes"))
            Assert.Equal(MessageForm.MessageResult.Yes, DraroTro.WindowsControls.My.Functions.MessageBox("Go?", "Run", MessageForm.eMessageBoxType.Question, MessageForm.MessageButtons.YesNo))
            WhenDialogShows(record("OK"))
            Assert.Equal(MessageForm.MessageResult.OK, DraroTro.WindowsControls.My.Functions.MessageBox("Done", "Run", MessageForm.MessageButtons.OKCancel))

            ' ShowError gives the title "Error". ShowConfirm and MessageBox take the title that is
            ' passed in.
            Assert.Equal({"Error", "Files", "Files", "Run", "Run"}, titles)
            ' ShowConfirm with no buttons argument shows Yes No, and ShowError shows OK alone.
            Assert.Equal({"OK", "Yes No", "Yes No Cancel", "Yes No", "OK Cancel"}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub InputBoxReturnsTheTypedTextAndThrowsWhenCancelled()
        Using owner = Host()
            WhenDialogShows(Sub(dialog)
                                Dim field = Descendants(Of TextField)(dialog).Single()
                                Assert.True(field.Visible)
                                field.Text = "Ann"
                                Click("OK")(dialog)
                            End Sub)
            ' On OK, InputBox returns the text of the dialog's single TextField.
            Assert.Equal("Ann", owner.InputBox("Your name?", "Name"))

            WhenDialogShows(Sub(dialog)
                                Descendants(Of TextField)(dialog).Single().Text = "Bob"
                                ' Escape cancels, so "Bob" is dropped and InputBox throws instead
                                ' of returning.
                                ControlInput.Key(dialog, Windows.Forms.Keys.Escape)
                            End Sub)
            Dim cancelled = Assert.Throws(Of Exception)(Function() DraroTro.WindowsControls.My.Functions.InputBox("Your name?", "Name"))
            Assert.Equal("User cancelled", cancelled.Message)
        End Using
    End Sub

    <Fact>
    Public Sub EnterClicksOKAndEscapeClosesWithoutAResult()
        Dim ok As New DraroTro.WindowsControls.MessageBox("Saved", "Files", MessageForm.eMessageBoxType.Information, MessageForm.MessageButtons.OKCancel) With {.FadeInOut = False}
        ' Show is not modal, so keys can be sent straight to the box without the timer helper.
        ok.Show()
        ControlInput.Key(ok, Windows.Forms.Keys.Enter)
        Assert.Equal(MessageForm.MessageResult.OK, ok.Result)
        Assert.False(ok.Visible)

        Dim question As New DraroTro.WindowsControls.MessageBox("Delete?", "Files", MessageForm.eMessageBoxType.Question, MessageForm.MessageButtons.YesNo) With {.FadeInOut = False}
        question.Show()
        ' With Yes No buttons, Enter picks nothing and the box stays open.
        ControlInput.Key(question, Windows.Forms.Keys.Enter)
        Assert.True(question.Visible)
        ControlInput.Key(question, Windows.Forms.Keys.Escape)
        Assert.False(question.Visible)
        ' A box closed with Escape reads its Result as -1.
        Assert.Equal(-1, CInt(question.Result))
    End Sub

    <Fact>
    Public Sub SettingButtonsReplacesTheButtonSet()
        Using box As New DraroTro.WindowsControls.MessageBox("Delete?", "Files") With {.FadeInOut = False}
            ' Buttons set after construction replaces the constructor's button set before the box
            ' is shown.
            box.Buttons = MessageForm.MessageButtons.YesNo
            box.Show()
            Pump()
            Assert.Equal({"Yes", "No"}, FooterButtons(box).Select(Function(b) b.Text))
            ControlInput.Key(box, Windows.Forms.Keys.Enter)
            ' The replacement set is Yes No, so Enter leaves the box open as it does for the
            ' question box.
            Assert.True(box.Visible)
        End Using
    End Sub

End Class
