Imports System.Reflection

''' <summary>
''' CollapsiblePanel.
''' </summary>
Public Class PanelTests

    ''' <summary>
    ''' Clicks the collapse arrow without real mouse input. The non-public GetArrowRectangle gives
    ''' the arrow's area, and the protected OnMouseClick is invoked with a left click at its centre;
    ''' a 20×20 rectangle at (170, 4) gives a click at (180, 14).
    ''' </summary>
    Private Shared Sub ClickCollapseButton(panel As CollapsiblePanel)
        Dim button As Rectangle = GetType(CollapsiblePanel).GetMethod("GetArrowRectangle", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(panel, Nothing)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, button.X + button.Width \ 2, button.Y + button.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(panel, {e})
    End Sub

    <Fact>
    Public Sub CollapsiblePanelCollapsesAndExpandsTowardsEachAnchor()
        ' Each anchor value runs both with and without animation, so both settings must reach the
        ' same sizes and raise the same events.
        For Each animated In {False, True}
            For Each anchor As CollapsiblePanel.eAnchor In [Enum].GetValues(GetType(CollapsiblePanel.eAnchor))
                Dim child As New TextField
                Dim panel As New CollapsiblePanel With {.Text = "Panel", .Size = New Size(200, 150), .Anchor = anchor, .UseAnimation = animated}
                panel.Controls.Add(child)
                Dim events As New List(Of String)
                AddHandler panel.PanelCollapsed, Sub() events.Add("collapsed")
                AddHandler panel.PanelExpanded, Sub() events.Add("expanded")
                ' Vertical panels collapse across their width and keep the height of 150; the
                ' other panels keep the width of 200 and drop to a height of 28.
                Dim collapsedSize = If(panel.Orientation = CollapsiblePanel.eOrientation.Vertical, New Size(28, 150), New Size(200, 28))
                Using form = Host(panel)
                    ClickCollapseButton(panel)
                    ' Waits up to five seconds for the size, which gives an animated collapse time
                    ' to finish.
                    Pump(Function() panel.Size = collapsedSize)
                    Assert.Equal(collapsedSize, panel.Size)
                    Assert.True(panel.Collapsed)
                    Assert.False(child.Visible)

                    ClickCollapseButton(panel)
                    Pump(Function() panel.Size = New Size(200, 150))
                    Assert.Equal(New Size(200, 150), panel.Size)
                    Assert.False(panel.Collapsed)
                    Assert.True(child.Visible)
                    ' Each toggle raises its event exactly once, in order.
                    Assert.Equal({"collapsed", "expanded"}, events)
                End Using
            Next
        Next
    End Sub

    <Fact>
    Public Sub TitleBarOffThenOnGivesBackTheHeaderPadding()
        Dim panel As New CollapsiblePanel With {.Text = "Panel"}
        ' The padding is captured before the title bar is switched off, so switching it back on
        ' must restore exactly this value.
        Dim headerPadding As Padding = panel.Padding
        panel.ShowTitleBar = False
        panel.ShowTitleBar = True
        Assert.Equal(headerPadding, panel.Padding)
    End Sub

    ''' <summary>No licence is installed here and the activation service refuses: the check reports that, and the panel works on.</summary>
    <Fact>
    Public Sub LicenceCheckRunsWhenTheFormIsShownAndRefusesWithoutStoppingThePanel()
        Dim errors As New List(Of String)
        Dim onError As EventHandler(Of DraroTro.Library.ExceptionEventArgs) = Sub(sender, e) errors.Add(e.Exception.Message)
        ' OnError is a shared event, so the Finally block removes the handler to keep it from
        ' collecting errors raised in later tests.
        AddHandler DraroTro.Library.Licensing.OnError, onError
        Try
            Dim panel As New CollapsiblePanel With {.Text = "Panel", .Size = New Size(200, 150), .Anchor = CollapsiblePanel.eAnchor.Top}
            Using form = Host(panel)
                ' The check runs after the form is shown, so the test pumps until an error arrives
                ' or five seconds pass.
                Pump(Function() errors.Count > 0)
                Assert.Equal({DraroTro.Library.Keys.ErrorMessages.MissingSoftwareLicense}, errors)
                panel.Collapsed = True
                ' After the refused check, collapsing still gives a height of 28.
                Assert.Equal(28, panel.Height)
            End Using
        Finally
            RemoveHandler DraroTro.Library.Licensing.OnError, onError
        End Try
    End Sub

End Class
