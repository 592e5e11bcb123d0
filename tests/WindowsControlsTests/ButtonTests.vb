Imports System.Reflection

''' <summary>
''' Sends mouse and key input through a control's own protected handlers, as Windows Forms does.
''' </summary>
Public NotInheritable Class ControlInput

    Public Shared Sub Raise(control As Control, handler As String, Optional e As EventArgs = Nothing)
        ' Looks the handler up on Control by name and invokes it on the instance, so a derived
        ' control's override runs. When e is omitted, a left click at (5, 5) is passed, which
        ' suits the mouse handlers.
        Dim method = GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance)
        method.Invoke(control, New Object() {If(e, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
    End Sub

    Public Shared Sub Mouse(control As Control, handler As String, x As Integer, y As Integer)
        ' As Raise, with the mouse at the given point.
        ControlInput.Raise(control, handler, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Public Shared Sub Key(control As Control, keyData As Windows.Forms.Keys)
        ControlInput.Raise(control, "OnKeyDown", New KeyEventArgs(keyData))
    End Sub

    ''' <summary>Types characters into a text box: each one is inserted unless KeyPress handles it.</summary>
    Public Shared Sub Type(box As TextBox, characters As String)
        For Each character In characters
            Dim e As New KeyPressEventArgs(character)
            ControlInput.Raise(box, "OnKeyPress", e)
            ' The character is inserted at the caret, replacing any selection, only when no
            ' KeyPress handler marked it handled, as a text box does with typing.
            If Not e.Handled Then box.SelectedText = character
        Next
    End Sub

End Class

Public Class ButtonTests

    <Fact>
    Public Sub ButtonFadesOnHoverAndReportsItsActionWhenClicked()
        Dim button As New DraroTro.WindowsControls.Button("Go", 7)
        Dim actions As New List(Of Integer)
        ' The second constructor argument comes back as e.Action on every Click.
        AddHandler button.Click, Sub(sender, e) actions.Add(e.Action)
        Using form = Host(button)
            ControlInput.Raise(button, "OnMouseMove")
            Assert.Equal(BaseButton.eButtonState.Hover, button.ButtonState)
            ' The hover highlight fades in on the message loop, so Pump waits up to five seconds
            ' for full opacity.
            Pump(Function() button.HoverOpacity = 255)
            Assert.Equal(255, button.HoverOpacity)

            ControlInput.Raise(button, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(BaseButton.eButtonState.Normal, button.ButtonState)
            ' Leaving fades the highlight back to 0 the same way.
            Pump(Function() button.HoverOpacity = 0)
            Assert.Equal(0, button.HoverOpacity)

            ControlInput.Raise(button, "OnMouseDown")
            Assert.Equal(BaseButton.eButtonState.Pressed, button.ButtonState)
            ControlInput.Raise(button, "OnMouseUp")
            ControlInput.Raise(button, "OnClick", EventArgs.Empty)
            ' After release and click the state is Hover, not Normal, since the pointer has not
            ' left.
            Assert.Equal(BaseButton.eButtonState.Hover, button.ButtonState)
            button.PerformClick()
            ' PerformClick reports the action too, so both clicks give 7.
            Assert.Equal({7, 7}, actions)
            Assert.Equal(24, button.Height)
        End Using
    End Sub

    <Fact>
    Public Sub ToggleButtonStaysPressedUntilPressedAgain()
        Dim button As New DraroTro.WindowsControls.Button("Bold", 1) With {.Toggle = True}
        Using form = Host(button)
            ControlInput.Raise(button, "OnMouseDown")
            ControlInput.Raise(button, "OnMouseUp")
            ControlInput.Raise(button, "OnMouseLeave", EventArgs.Empty)
            ControlInput.Raise(button, "OnMouseMove")
            ' A toggle button stays Pressed after release, and leaving or re-entering does not
            ' change that.
            Assert.Equal(BaseButton.eButtonState.Pressed, button.ButtonState)

            ControlInput.Raise(button, "OnMouseDown")
            ControlInput.Raise(button, "OnMouseUp")
            ' The second press and release brings it back to Hover.
            Assert.Equal(BaseButton.eButtonState.Hover, button.ButtonState)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonTypeSetsTheDialogResultThatValueReturns()
        Dim expected As New Dictionary(Of DraroTro.WindowsControls.Button.eButtonType, DialogResult) From {
            {DraroTro.WindowsControls.Button.eButtonType.Ok, DialogResult.OK},
            {DraroTro.WindowsControls.Button.eButtonType.Save, DialogResult.Yes},
            {DraroTro.WindowsControls.Button.eButtonType.Yes, DialogResult.Yes},
            {DraroTro.WindowsControls.Button.eButtonType.No, DialogResult.No},
            {DraroTro.WindowsControls.Button.eButtonType.Cancel, DialogResult.Cancel},
            {DraroTro.WindowsControls.Button.eButtonType.Custom, DialogResult.None}}
        ' Each button type maps to a DialogResult, which Value reports too. Save and Yes both give
        ' Yes, and Custom gives None.
        For Each pair In expected
            Dim button As New DraroTro.WindowsControls.Button(pair.Key.ToString, pair.Key)
            Assert.Equal(pair.Value, button.DialogResult)
            Assert.Equal(pair.Value, button.Value)
        Next

        ' Setting Value on a button sets its DialogResult.
        Dim custom As New DraroTro.WindowsControls.Button With {.Value = DialogResult.Abort}
        Assert.Equal(DialogResult.Abort, custom.DialogResult)
    End Sub

    <Fact>
    Public Sub LockedCheckBoxRevertsAChangeAndValueFollowsChecked()
        Dim box As New DraroTro.WindowsControls.CheckBox("Registered", 3)
        Dim changes = 0
        AddHandler box.ValueChanged, Sub() changes += 1
        Using form = Host(box)
            box.Value = True
            Assert.True(box.Checked)
            Assert.Equal(1, changes)

            box.Locked = True
            ' While Locked, neither a click nor setting Checked changes the value, and no
            ' ValueChanged is raised.
            ControlInput.Raise(box, "OnClick", EventArgs.Empty)
            box.Checked = False
            Assert.Equal(True, box.Value)
            Assert.Equal(1, changes)

            box.Locked = False
            ' Value also takes text: "False" unchecks the box and counts as the second change.
            box.Value = "False"
            Assert.Equal(False, box.Value)
            Assert.Equal(2, changes)
        End Using
    End Sub

    <Fact>
    Public Sub ImageLabelTogglesOnEachPressAndFitsItsText()
        Dim label As New ImageLabel With {.Text = "Ask for a name", .Image = New Bitmap(16, 16), .Toggle = True}
        Dim clicks = 0
        AddHandler label.Click, Sub() clicks += 1
        Using form = Host(label)
            Dim fullWidth = label.Width
            Assert.Equal(18, label.Height)

            ControlInput.Raise(label, "OnMouseDown")
            ControlInput.Raise(label, "OnMouseUp")
            ControlInput.Raise(label, "OnClick", EventArgs.Empty)
            ' As a toggle, the label is pressed after one press and click, which raise Click once.
            ' The next MouseDown alone releases it.
            Assert.True(label.Pressed)
            Assert.Equal(1, clicks)
            ControlInput.Raise(label, "OnMouseDown")
            Assert.False(label.Pressed)

            ' Setting Value to Nothing empties the text, and the label shrinks to the 16-pixel
            ' image width.
            label.Value = Nothing
            Assert.Equal("", label.Text)
            Assert.Equal(16, label.Width)
            Assert.True(fullWidth > 16)
        End Using
    End Sub

End Class
