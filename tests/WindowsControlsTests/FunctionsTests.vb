''' <summary>
''' My.Functions: sample data, app folder, image slices.
''' </summary>
Public Class FunctionsTests

    <Fact>
    Public Sub SampleDataAndListHoldTheDemoPeople()
        Dim table = DraroTro.WindowsControls.My.Functions.GetSampleData()
        ' The sample table has 20 rows in seven columns, and the last row holds an Image.
        Assert.Equal(20, table.Rows.Count)
        Assert.Equal({"Id", "First Name", "Last Name", "City", "Birthday", "Registered", "Image"}, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal("Simon", table.Rows(0)("First Name"))
        Assert.Equal(New Date(1947, 2, 15), table.Rows(0)("Birthday"))
        Assert.IsAssignableFrom(Of Image)(table.Rows(19)("Image"))
        ' A binding reads the default view, which is sorted by first name.
        Assert.Equal("Carol", table.DefaultView(0)("First Name"))
        Assert.Equal("Wendy", table.DefaultView(19)("First Name"))

        Dim people = DraroTro.WindowsControls.My.Functions.GetSampleList()
        ' The sample list holds 11 people, ending with Janet.
        Assert.Equal(11, people.Count)
        Assert.Equal("Janet", people.Last().Name)
    End Sub

    <Fact>
    Public Sub AppFolderIsMadeUnderTheCommonApplicationData()
        Dim expected = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraroTro.WindowsControls")
        ' Remembers whether the folder already existed, so the test deletes only a folder that it
        ' created itself.
        Dim existed = IO.Directory.Exists(expected)
        Try
            Assert.Equal(expected, DraroTro.WindowsControls.My.Functions.GetAppFolderPath())
            Assert.True(IO.Directory.Exists(expected))
        Finally
            If Not existed AndAlso IO.Directory.Exists(expected) Then IO.Directory.Delete(expected)
        End Try
    End Sub

    <Fact>
    Public Sub ImageSlicesAreTheLeftMiddleAndRightTwentyFourPixelStrips()
        ' 100 wide: left strip 0-23 red, middle strip 38-61 green, right strip 76-99 blue.
        Using image As New Bitmap(100, 10), graphics = Drawing.Graphics.FromImage(image)
            graphics.Clear(Color.White)
            graphics.FillRectangle(Brushes.Red, 0, 0, 24, 10)
            ' The middle strip starts at (100 - 24) / 2 = 38, and the right strip at 100 - 24 =
            ' 76.
            graphics.FillRectangle(Brushes.Lime, 38, 0, 24, 10)
            graphics.FillRectangle(Brushes.Blue, 76, 0, 24, 10)
            For Each slice In {(DraroTro.WindowsControls.My.Functions.GetLeftImage(image), Color.Red),
                               (DraroTro.WindowsControls.My.Functions.GetMiddleImage(image), Color.Lime),
                               (DraroTro.WindowsControls.My.Functions.GetRightImage(image), Color.Blue)}
                Dim strip = CType(slice.Item1, Bitmap)
                Assert.Equal(New Size(24, 10), strip.Size)
                ' Both corners of each 24 by 10 strip are checked, so a slice that is off by a
                ' single pixel would pick up white.
                Assert.Equal(slice.Item2.ToArgb(), strip.GetPixel(0, 0).ToArgb())
                Assert.Equal(slice.Item2.ToArgb(), strip.GetPixel(23, 9).ToArgb())
            Next
        End Using
        ' GetMiddleImage returns Nothing when given Nothing.
        Assert.Null(DraroTro.WindowsControls.My.Functions.GetMiddleImage(Nothing))
    End Sub

End Class
