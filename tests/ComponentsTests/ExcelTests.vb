''' <summary>
''' Checks that Excel.ExportDatasetToExcel writes each DataTable to its own sheet, sizes the
''' columns, and then saves and quits or, without a path, leaves the workbook shown. ReadSheets
''' reads the saved file back as text. In that text each sheet starts with a bracketed name line,
''' followed by a line of tab-separated column widths, then one line per row.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' Each sheet of a saved workbook: its name, its column widths and its rows of cells.
    ''' </summary>
    Private Shared Function ReadSheets(fileName As String) As List(Of (Name As String, Widths As String(), Rows As List(Of String)))
        Dim sheets As New List(Of (Name As String, Widths As String(), Rows As List(Of String)))
        Dim lines As String() = File.ReadAllLines(fileName)
        For i As Integer = 0 To lines.Length - 1
            If lines(i).StartsWith("[") Then
                ' The next line holds the sheet's column widths, split on tabs. The i += 1 skips
                ' that line so it is not read as a row.
                sheets.Add((lines(i).Trim("["c, "]"c), lines(i + 1).Split(vbTab), New List(Of String)))
                i += 1
            Else
                ' Any other line is a row of the latest sheet, with tabs turned into | so a whole
                ' row compares as one string. A row that came before any bracketed line would fail
                ' on Last.
                sheets.Last().Rows.Add(lines(i).Replace(vbTab, "|"))
            End If
        Next
        Return sheets
    End Function

    <Fact>
    Public Sub ExportsEachTableToItsOwnSheet()
        Dim data As New DataSet
        Dim customers As DataTable = data.Tables.Add("Customers")
        customers.Columns.Add("Id", GetType(Integer))
        customers.Columns.Add("Name")
        customers.Rows.Add(1, "Acme")
        customers.Rows.Add(2, "Globex")
        Dim orders As DataTable = data.Tables.Add("Orders")
        orders.Columns.Add("Order")
        orders.Rows.Add("A-7")
        Dim workbookPath As String = Path.Combine(Path.GetTempPath(), "ComponentsTests-export.xls")
        Dim exporter As New Excel

        exporter.ExportDatasetToExcel(data, workbookPath)

        Dim sheets = ReadSheets(workbookPath)
        ' After the exported tables, the workbook also keeps a sheet named Sheet1.
        Assert.Equal({"Customers", "Orders", "Sheet1"}, sheets.Select(Function(s) s.Name))
        Assert.Equal({"Id|Name", "1|Acme", "2|Globex"}, sheets(0).Rows)
        Assert.Equal({"Order", "A-7"}, sheets(1).Rows)
        ' With the workbook saved and closed, Excel is quit.
        Assert.Null(exporter.Application)
    End Sub

    <Fact>
    Public Sub WritesLongValuesWholeAndCapsTheirColumns()
        Dim data As New DataSet
        Dim wide As DataTable = data.Tables.Add("Wide")
        For c As Integer = 1 To 28
            wide.Columns.Add("C" & c)
        Next
        Dim longText As New String("x"c, 1000)
        ' A single row in which columns 1 to 27 hold v1 to v27 and column 28 holds the
        ' 1000-character value.
        wide.Rows.Add(Enumerable.Range(1, 27).Select(Function(c) CObj("v" & c)).Concat({longText}).ToArray())
        Dim after As DataTable = data.Tables.Add("After")
        after.Columns.Add("Note")
        after.Rows.Add("short")
        Dim workbookPath As String = Path.Combine(Path.GetTempPath(), "ComponentsTests-wide.xls")

        Call New Excel().ExportDatasetToExcel(data, workbookPath)

        Dim sheets = ReadSheets(workbookPath)
        ' 28 columns run to column AB, and the long value is written whole after the 910-character cut.
        Assert.Equal(String.Join("|", Enumerable.Range(1, 27).Select(Function(c) "v" & c)) & "|" & longText, sheets(0).Rows(1))
        ' The long value's column width is capped at 100, while the first column, whose longest
        ' text is two characters (C1, v1), is 2 wide.
        Assert.Equal("100", sheets(0).Widths.Last())
        Assert.Equal("2", sheets(0).Widths.First())
        ' The long value stays on its own sheet.
        Assert.Equal({"Note", "short"}, sheets(1).Rows)
    End Sub

    <Fact>
    Public Sub ShowsTheWorkbookWhenNoPathIsGiven()
        Dim table As New DataTable("Items")
        table.Columns.Add("Name")
        table.Rows.Add("Pen")
        Dim exporter As New Excel

        exporter.ExportDatasetToExcel(table)

        ' With no path, the workbook is shown rather than saved, and Application stays set instead
        ' of being cleared.
        Assert.True(exporter.Application.Visible)
    End Sub

End Class
