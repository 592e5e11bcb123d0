''' <summary>
''' Layout: LayoutItem, FlowLayoutPanel, Panel (FormFooter: see FormTests).
''' </summary>
Public Class LayoutTests

    ''' <summary>
    ''' The item is 300 wide and the editor fills what the caption leaves: with LabelTextWidth w,
    ''' the editor gets x = w and width 300 − w, at y 2 with height 20.
    ''' </summary>
    <Fact>
    Public Sub LayoutItemPlacesItsEditorBesideOrBelowItsCaption()
        Dim item As New LayoutItem With {.Text = "Email", .Width = 300, .ForeColor = Color.Black}
        Dim field As New TextField
        item.Controls.Add(field)
        Dim validated As Object = Nothing
        ' Records the sender of the item's Validating event, which the end of the test expects to
        ' be the editor rather than the item.
        AddHandler item.Validating, Sub(s, e) validated = s
        Using form = Host(item)
            Assert.Same(field, item.Editor)
            Assert.Equal(New Rectangle(item.LabelTextWidth, 2, 300 - item.LabelTextWidth, 20), field.Bounds)
            Using caption As New Bitmap(item.Width, item.Height)
                item.DrawToBitmap(caption, New Rectangle(Point.Empty, caption.Size))
                ' Passes if any column left of the editor holds a pixel whose red is below 128,
                ' which shows the black caption is painted in the space kept for it.
                Assert.Contains(Enumerable.Range(0, item.LabelTextWidth), Function(x) Enumerable.Range(0, item.Height).Any(Function(y) caption.GetPixel(x, y).R < 128))
            End Using

            ' With the caption on top, the editor moves below it and takes the full 300 width, and
            ' the item becomes 41 high.
            item.LabelPosition = eLabelPosition.Top
            Pump()
            Assert.Equal(41, item.Height)
            Assert.Equal(New Rectangle(0, 15, 300, 20), field.Bounds)

            item.LabelPosition = eLabelPosition.Left
            ' Manual sizing lets LabelWidth set the split: 120 for the caption leaves 300 − 120 =
            ' 180 for the editor, starting at x 120.
            item.LabelSizeMode = eLabelSizeMode.Manual
            item.LabelWidth = 120
            Pump()
            Assert.Equal(New Rectangle(120, 2, 180, 20), field.Bounds)

            item.ForceValidate()
            Assert.Same(field, validated)
        End Using
    End Sub

    <Fact>
    Public Sub LayoutItemTakesOneEditorOfAnAcceptedType()
        Dim item As New LayoutItem With {.Text = "Name"}
        item.Controls.Add(New TextField)
        ' A second editor is refused with this exact message, even though its type is accepted.
        Assert.Equal("Only one control may be added to a Layout Item control", Assert.Throws(Of Exception)(Sub() item.Controls.Add(New TextField)).Message)
        Dim check As New LayoutItem With {.Text = "Registered", .Width = 200}
        Dim plain As New TextBox
        ' Under the default restriction a plain TextBox is refused; removing it from check leaves
        ' it without a parent before the unrestricted item takes it.
        Assert.Equal("Invalid control type", Assert.Throws(Of Exception)(Sub() check.Controls.Add(plain)).Message)
        check.Controls.Remove(plain)
        Dim open As New LayoutItem With {.RestrictControlTypes = False}
        open.Controls.Add(plain)

        Dim box As New DraroTro.WindowsControls.CheckBox With {.Text = "Registered"}
        check.Controls.Add(box)
        Using form = Host(check)
            ' The library's CheckBox is an accepted type and, once hosted, its left edge is 2
            ' pixels in from the item's left edge.
            Assert.Equal(2, box.Left)
        End Using
    End Sub

    <Fact>
    Public Sub PanelsDrawTheirBorderInTheirBorderColor()
        Dim panel As New DraroTro.WindowsControls.Panel With {.BorderStyle = BorderStyle.FixedSingle, .BorderColor = Color.Red}
        Dim flow As New DraroTro.WindowsControls.FlowLayoutPanel With {.BorderStyle = BorderStyle.FixedSingle, .BorderColor = Color.Blue}
        Dim plain As New DraroTro.WindowsControls.Panel With {.BorderColor = Color.Red}
        Using form = Host(panel, flow, plain)
            For Each control As Control In {panel, flow, plain}
                control.BackColor = Color.White
                control.Size = New Size(50, 40)
            Next
            Dim corners = Function(control As Control) As Color()
                              Using image As New Bitmap(50, 40)
                                  control.DrawToBitmap(image, New Rectangle(0, 0, 50, 40))
                                  ' The white centre shows the background is painted, so the
                                  ' corner checks test only the border.
                                  Assert.Equal(Color.White.ToArgb(), image.GetPixel(25, 20).ToArgb())
                                  Return {image.GetPixel(0, 0), image.GetPixel(49, 39)}
                              End Using
                          End Function
            Assert.All(corners(panel), Sub(c) Assert.Equal(Color.Red.ToArgb(), c.ToArgb()))
            Assert.All(corners(flow), Sub(c) Assert.Equal(Color.Blue.ToArgb(), c.ToArgb()))
            ' Without a BorderStyle the BorderColor is not drawn, and the corners keep the white
            ' background.
            Assert.All(corners(plain), Sub(c) Assert.Equal(Color.White.ToArgb(), c.ToArgb()))
        End Using
    End Sub

End Class
