Imports System.Reflection

''' <summary>
''' DraroTroForm.
''' </summary>
Public Class FormTests

    Private Shared Function ShowForm(buttons As DraroTroForm.eButtons, ParamArray controls As Control()) As DraroTroForm
        ' FadeInOut is off so Show and the later dispose need no fade.
        Dim form As New DraroTroForm With {.Size = New Size(500, 400), .FadeInOut = False, .Buttons = buttons}
        form.Controls.AddRange(controls)
        form.Show()
        Pump()
        Return form
    End Function

    Private Shared Function Texts(form As DraroTroForm) As String
        Return String.Join(" ", DialogTests.FooterButtons(form).Select(Function(b) b.Text))
    End Function

    <Fact>
    Public Sub EachButtonSetFillsTheFooterAndRaisesItsEvents()
        ' Custom puts no buttons in the footer, so its expected text is empty.
        Dim expected As New Dictionary(Of DraroTroForm.eButtons, String) From {
            {DraroTroForm.eButtons.OK, "OK"},
            {DraroTroForm.eButtons.OKCancel, "OK Cancel"},
            {DraroTroForm.eButtons.SaveCancel, "Save Cancel"},
            {DraroTroForm.eButtons.YesNo, "Yes No"},
            {DraroTroForm.eButtons.YesNoCancel, "Yes No Cancel"},
            {DraroTroForm.eButtons.Custom, ""}}
        For Each pair In expected
            Using form = ShowForm(pair.Key)
                Dim events As New List(Of String)
                AddHandler form.OnOK, Sub(s, e) events.Add("OK")
                AddHandler form.OnSave, Sub(s, e) events.Add("Save")
                AddHandler form.OnYes, Sub(s, e) events.Add("Yes")
                AddHandler form.OnNo, Sub(s, e) events.Add("No")
                AddHandler form.OnCancel, Sub(s, e) events.Add("Cancel")
                ' OnButtonClick passes the clicked Button as sender, whose text names the event.
                AddHandler form.OnButtonClick, Sub(s, e) events.Add(CType(s, DraroTro.WindowsControls.Button).Text & " click")
                Assert.Equal(pair.Value, Texts(form))
                For Each button In DialogTests.FooterButtons(form)
                    Assert.Equal(8.0F, button.Font.SizeInPoints)
                    button.PerformClick()
                Next
                ' Each click raises the button's own event and then OnButtonClick. "OK Cancel"
                ' expects OK, OK click, Cancel, Cancel click, and Custom expects nothing.
                Assert.Equal(pair.Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(t) {t, t & " click"}), events)
            End Using
        Next

        Using form = ShowForm(DraroTroForm.eButtons.Custom)
            Dim actions As New List(Of Integer)
            AddHandler form.OnButtonClick, Sub(s, e) actions.Add(e.Action)
            ' Each custom button carries an action number, and GetButtonFromAction finds a button
            ' by that number.
            form.AddButtons(New DraroTro.WindowsControls.Button("Print", 7), New DraroTro.WindowsControls.Button("Mail", 8))
            Assert.Equal("Print Mail", Texts(form))
            form.GetButtonFromAction(8).PerformClick()
            form.GetButtonFromAction(7).PerformClick()
            ' e.Action reports the action of the clicked button, in click order: 8 and then 7.
            Assert.Equal({8, 7}, actions)
        End Using
    End Sub

    <Fact>
    Public Sub ShortcutKeysRaiseTheEventsOfTheButtonsPresent()
        Using form = ShowForm(DraroTroForm.eButtons.OKCancel), save = ShowForm(DraroTroForm.eButtons.SaveCancel), yesNo = ShowForm(DraroTroForm.eButtons.YesNo)
            Dim events As New List(Of String)
            For Each f In {form, save, yesNo}
                AddHandler f.OnOK, Sub(s, e) events.Add("OK")
                AddHandler f.OnSave, Sub(s, e) events.Add("Save")
                AddHandler f.OnYes, Sub(s, e) events.Add("Yes")
                AddHandler f.OnNo, Sub(s, e) events.Add("No")
                AddHandler f.OnCancel, Sub(s, e) events.Add("Cancel")
            Next
            ControlInput.Key(form, Windows.Forms.Keys.Enter)
            ControlInput.Key(form, Windows.Forms.Keys.Escape)
            ' A plain S raises nothing; only Ctrl+S raises Save.
            ControlInput.Key(save, Windows.Forms.Keys.S)
            ControlInput.Key(save, Windows.Forms.Keys.S Or Windows.Forms.Keys.Control)
            ControlInput.Key(yesNo, Windows.Forms.Keys.Enter)
            ControlInput.Key(yesNo, Windows.Forms.Keys.Escape)
            ControlInput.Key(yesNo, Windows.Forms.Keys.Y)
            ControlInput.Key(yesNo, Windows.Forms.Keys.N)
            ' On the Yes No form, Enter and Escape raise nothing, while Y and N raise Yes and No.
            ' That leaves five events in all.
            Assert.Equal({"OK", "Cancel", "Save", "Yes", "No"}, events)
        End Using
    End Sub

    <Fact>
    Public Sub BusyStatusLastsWhileAFormStatusLivesAndBlocksTheCloseBox()
        Using form = ShowForm(DraroTroForm.eButtons.OK)
            ' The close box rectangle is not public, so it is read through reflection to find
            ' where to click.
            Dim closeBox As Rectangle = GetType(DraroTroForm).GetMethod("CloseButtonRectangle", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, Nothing)
            ' FormStatus sets Busy, its text and the AppStarting cursor for as long as it lives.
            ' Disposing it restores Ready, empty text and the default cursor.
            Using New FormStatus(form, DraroTroForm.eStatus.Busy, "Saving")
                Assert.Equal(DraroTroForm.eStatus.Busy, form.Status)
                Assert.Equal("Saving", form.StatusText)
                Assert.Equal(Cursors.AppStarting, form.Cursor)
                ' While the form is busy, a press on the close box is ignored.
                ControlInput.Mouse(form, "OnMouseDown", closeBox.X + 2, closeBox.Y + 2)
                Assert.True(form.Visible)
            End Using
            Assert.Equal(DraroTroForm.eStatus.Ready, form.Status)
            Assert.Equal("", form.StatusText)
            Assert.Equal(Cursors.Default, form.Cursor)
            ControlInput.Mouse(form, "OnMouseDown", closeBox.X + 2, closeBox.Y + 2)
            ' Once the form is ready again, the same press closes the form and disposes it.
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub EnableControlsReenablesOnlyWhatItDisabled()
        Dim field As New TextField With {.Location = New Point(10, 40)}
        Dim locked As New TextField With {.Location = New Point(10, 70), .Enabled = False}
        Using form = ShowForm(DraroTroForm.eButtons.OKCancel, field, locked)
            form.EnableControls(False)
            Assert.False(field.Enabled)
            Assert.All(DialogTests.FooterButtons(form), Sub(b) Assert.False(b.Enabled))
            ' A nested busy step disables again before the first one ends.
            form.EnableControls(False)
            ' A single True after two Falses re-enables everything, so disabling does not stack.
            form.EnableControls(True)
            Assert.True(field.Enabled)
            ' locked was disabled before EnableControls ran, so re-enabling leaves it off.
            Assert.False(locked.Enabled)
            Assert.All(DialogTests.FooterButtons(form), Sub(b) Assert.True(b.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub OwnerStaysMaskedWhileItsDialogIsOpen()
        Dim field As New TextField With {.Location = New Point(10, 40)}
        Using owner = Host(field)
            Dim events As New List(Of String)
            AddHandler owner.BeforeMask, Sub() events.Add("mask")
            AddHandler owner.Unmasked, Sub() events.Add("unmask")
            DialogTests.WhenDialogShows(Sub(dialog)
                                            ' While the dialog is open, the owner is masked and
                                            ' its field is hidden.
                                            events.Add("dialog, field visible " & field.Visible)
                                            DialogTests.FooterButtons(dialog).Single(Function(b) b.Text = "Yes").PerformClick()
                                        End Sub)
            Assert.Equal(MessageForm.MessageResult.Yes, owner.ShowConfirm("Sure?"))
            Assert.Equal({"mask", "dialog, field visible False", "unmask"}, events)
            ' After Unmasked, the owner's field is visible again.
            Assert.True(field.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AutoFitEndsTheFormBelowItsLowestControl()
        Dim field As New TextField With {.Location = New Point(10, 40)}
        Dim lowest As New TextField With {.Location = New Point(10, 120)}
        Using form = ShowForm(DraroTroForm.eButtons.OK, field, lowest)
            form.AutoFit = True
            Pump()
            Dim footer = form.Controls.OfType(Of FormFooter)().Single()
            ' With AutoFit on, the footer starts right below the lowest control's bottom margin.
            Assert.Equal(lowest.Bottom + lowest.Margin.Bottom, footer.Top)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSetAfterConstructionTakeEffect()
        ' The options are set after construction but before Show, to check that late changes are
        ' applied.
        Dim form As New DraroTroForm With {.Size = New Size(500, 400), .FadeInOut = False, .Buttons = DraroTroForm.eButtons.OKCancel}
        form.IsDialog = True
        ' A left to right footer flow gives the buttons in reverse, so the footer reads "Cancel
        ' OK".
        form.FooterFlowDirection = FlowDirection.LeftToRight
        form.FormBodyColor = Color.Linen
        form.Show()
        Pump()
        ' The form is created outside Using, which still disposes it once Show has run.
        Using form
            Assert.False(form.MinimizeBox)
            Assert.False(form.MaximizeBox)
            Assert.Equal("Cancel OK", Texts(form))
            Assert.Equal(Color.Linen, form.BackColor)
        End Using
    End Sub

End Class
