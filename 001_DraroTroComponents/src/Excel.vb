Imports DraroTro.Library

''' <summary>
''' Creates its own Excel instance on construction, and again for an export after it was quit. Each
''' export call adds one new workbook with one sheet per table, then either saves and closes it,
''' quitting Excel when no workbook is left open, or leaves it open for the user.
''' </summary>
Public Class Excel


	'---------------------------------------------------------------
	' Constants
	'---------------------------------------------------------------
	Const xlWorkbookNormal As Integer = -4143
	Const xlWorksheet As Integer = -4167
	Const xlExclusive As Integer = 3

	''' <summary>
	''' Holds a full-length value that is written after the bulk range write. Row and Column are
	''' 1-based sheet positions.
	''' </summary>
	Structure Cell
		Dim Row As Integer
		Dim Column As Integer
		Dim Value As Object
	End Structure

	'---------------------------------------------------------------
	' Declare variables
	'---------------------------------------------------------------
	''' <summary>
	''' Gets or sets the open Excel Application object
	''' </summary>
	''' <value>Open Excel Application object</value>
	''' <returns>Open Excel Application object</returns>
	Property Application() As Object

	'---------------------------------------------------------------
	' Constructor
	'---------------------------------------------------------------
	Sub New()
		CreateExcelApplication()
	End Sub


	'---------------------------------------------------------------
	' Methods - PUBLIC methods
	'---------------------------------------------------------------

	'---------------------------------------------------------------
	' Application Level methods
	'---------------------------------------------------------------
	Private Sub CreateExcelApplication()
		Try
			' The object is late bound, so every Excel member used in this class is resolved at
			' run time.
			Application = CreateObject("Excel.Application")
		Catch ex As Exception
			' Only the original message is carried over, not the original exception.
			Throw New Exception("Error creating Excel application. Details: " & ex.Message)
		End Try
	End Sub

	Private Sub DestroyExcelApplication()
		If (Application IsNot Nothing) Then
			Application = Nothing
		End If
	End Sub

	''' <summary>
	''' Exports the dataset with multiple tables to Excel
	''' </summary>
	''' <param name="Dataset"></param>
	Public Sub ExportDatasetToExcel(ByVal Dataset As DataSet)
		ExportDatasetToExcel(Dataset, "")
	End Sub

	''' <summary>
	''' Exports the datatable to Excel
	''' </summary>
	''' <param name="DataTable"></param>
	Public Sub ExportDatasetToExcel(ByVal DataTable As DataTable)
		' The table is copied because a DataTable can belong to only one DataSet, and adding the
		' caller's table here would fail if it already belongs to one.
		Dim Dataset As New DataSet
		Dataset.Tables.Add(DataTable.Copy)
		ExportDatasetToExcel(Dataset, "")
	End Sub

	''' <summary>
	''' Exports the datatable to Excel, and if required saves it to a file
	''' </summary>
	''' <param name="DataTable">Datatable to export to Excel</param>
	''' <param name="OutputPath">File to save Excel to. Leave blank for not saving</param>
	Public Sub ExportDatasetToExcel(ByVal DataTable As DataTable, ByVal OutputPath As String)
		Dim Dataset As New DataSet
		Dataset.Tables.Add(DataTable.Copy)
		ExportDatasetToExcel(Dataset, OutputPath)
	End Sub

	''' <summary>
	''' Exports the dataset to Excel, and if required saves it to a file
	''' </summary>
	''' <param name="Dataset">Dataset to export to Excel</param>
	''' <param name="OutputPath">File to save Excel to. Leave blank for not saving</param>
	Public Sub ExportDatasetToExcel(ByVal Dataset As DataSet, ByVal OutputPath As String)
		'---------------------------------------------------------------
		' Declare a new workbook
		'---------------------------------------------------------------
		Dim wbXL As Object
		' A new workbook starts with Excel's default sheets. The exported sheets are inserted
		' ahead of them.
		If Application Is Nothing Then CreateExcelApplication()
		wbXL = Application.Workbooks.Add(Type.Missing)

		Dim Sht As Object
		Dim SQLTable As DataTable
		Dim shtCount As Integer = 0
		Dim Excells As New List(Of Cell)
		Dim Excess As Cell
		Dim r As Integer
		Dim c As Integer
		Dim fld As Object
		Dim cellText As Object

		' Each table is built into a 2-D array and written with one range assignment. The array
		' has Rows.Count + 1 rows because VB array bounds are inclusive, and row 0 holds the
		' column names.
		For Each SQLTable In Dataset.Tables

			'---------------------------------------------------------------
			' Setup current Sheet
			'---------------------------------------------------------------
			shtCount += 1

			'---------------------------------------------------------------
			' Create Array with data
			'---------------------------------------------------------------
			Dim xlVals(SQLTable.Rows.Count, SQLTable.Columns.Count - 1)

			' Format column names
			For c = 0 To SQLTable.Columns.Count - 1
				xlVals(0, c) = SQLTable.Columns(c).ColumnName
			Next

			' process each row
			For r = 0 To SQLTable.Rows.Count - 1

				' process each field
				For c = 0 To SQLTable.Columns.Count - 1
					fld = SQLTable.Rows(r).ItemArray(c).ToString
					If fld Is Convert.DBNull Then
						fld = ""
					Else
						' Deal with blocks of text larger than 1024 characters
						' XL is not great when exporting large fields, so get around the
						' problem by setting the first 910 characters, and then include the
						' complete field afterwards
						If Len(fld) > 910 Then

							' get the field into a cell
							Excess = New Cell
							' The sheet is 1-based and row 1 holds the headers, so data row r = 0
							' lands on sheet row 2 and column c = 0 lands on column 1.
							Excess.Row = r + 2
							Excess.Column = c + 1
							Excess.Value = fld

							' get the first 910 characters of the data into the array
							cellText = Mid(fld.ToString, 1, 910)

							' store the detail
							xlVals(r + 1, c) = cellText

							'copy to the cells complete detail into the array
							Excells.Add(Excess)
						Else
							xlVals(r + 1, c) = fld
						End If
					End If
				Next
			Next

			'---------------------------------------------------------------
			' Setup the data for writing
			'---------------------------------------------------------------
			Dim ColumnCode As String = String.Empty
			Dim strVal As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
			Dim lenVal As Integer = strVal.Length
			If SQLTable.Columns.Count > lenVal Then
				' Gives the last column's letters. For example, 3 columns give (3 - 1) Mod 26 = 2,
				' which is "C". 28 columns give a first letter at index 27 \ 26 - 1 = 0 ("A") and
				' a second at 27 Mod 26 = 1 ("B"), so "AB".
				ColumnCode = strVal.Substring(((SQLTable.Columns.Count - 1) \ lenVal) - 1, 1)
			End If
			ColumnCode &= strVal.Substring((SQLTable.Columns.Count - 1) Mod lenVal, 1)

			'---------------------------------------------------------------
			' Create the new sheet
			'---------------------------------------------------------------
			Sht = wbXL.Sheets.Add(wbXL.Sheets(shtCount), Type.Missing, 1, xlWorksheet)

			'---------------------------------------------------------------
			' Give the new sheet the appropriate name
			'---------------------------------------------------------------
			Sht.Name = SQLTable.TableName

			'---------------------------------------------------------------
			' Get the range to save the values in
			'---------------------------------------------------------------
			Dim CellLoc As String = String.Format("A1:{0}{1}", ColumnCode, SQLTable.Rows.Count + 1)
			Try
				' The range must match the array's size. For example, 3 columns and 10 rows give
				' "A1:C11".
				Sht.Range(CellLoc, Type.Missing).value2 = xlVals

			Catch ex As System.Runtime.InteropServices.COMException
				Throw New Exception(String.Format("Error exporitng data. {0}", ex.Message))
			End Try

			'---------------------------------------------------------------
			' Push the cells with large fields into the sheet
			'---------------------------------------------------------------
			For Each Excess In Excells
				' This must run after the bulk write, or the 910-character prefix in the array
				' would overwrite the full values.
				Sht.Cells(Excess.Row, Excess.Column).Value = Excess.Value
			Next
			' The list is shared across tables, so clearing it keeps one table's long values out
			' of the next sheet.
			Excells.Clear()

			'---------------------------------------------------------------
			' Format the sheet
			'---------------------------------------------------------------
			FormatSheet(Sht)

			'---------------------------------------------------------------
			' Release the sheet for reuse
			'---------------------------------------------------------------
			Sht = Nothing
		Next

		'---------------------------------------------------------------
		' If we have an export path, then save the file and close
		'---------------------------------------------------------------
		If OutputPath <> "" Then
			' Arguments are positional. The second is the file format and the seventh is the
			' access mode.
			wbXL.SaveAs(OutputPath, xlWorkbookNormal, Type.Missing, Type.Missing, Type.Missing, Type.Missing, xlExclusive, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)
			wbXL.Close(True, Type.Missing, Type.Missing)
			If Application.Workbooks.Count = 0 Then
				Application.Quit()
				DestroyExcelApplication()
			End If

			'---------------------------------------------------------------
			' After using Excel you must always call GC.Collect
			'---------------------------------------------------------------
			wbXL = Nothing
			' Collecting and then waiting for finalizers lets the runtime drop its COM wrappers
			' for the closed workbook.
			GC.Collect()
			GC.WaitForPendingFinalizers()

		Else
			' With no path, the workbook stays open in a visible Excel and the application is not
			' quit.
			Application.Visible = True
			wbXL = Nothing
			Try
				' A failure to focus the window is ignored because the data has already been
				' written.
				Api.FocusApplicationWindow("Excel")
			Catch ex As Exception

			End Try
		End If
	End Sub

	''' <summary>
	''' Formats the spreadsheet after an export has occured.
	''' </summary>
	''' <param name="Sht">Reference to the spreadsheet being formatted</param>
	Public Sub FormatSheet(ByVal Sht As Object)
		' The whole sheet is reset first so that only row 1 ends up bold.
		Sht.Cells.Font.Bold = False
		Sht.Range("1:1").Font.Bold = True
		With Sht.Cells
			.Font.Size = 8
			.Font.Name = "Verdana"

			'---------------------------------------------------------------
			' Set the columns to autofit
			'---------------------------------------------------------------
			.EntireColumn.AutoFit()
		End With


		'---------------------------------------------------------------
		' Check all column widths. If any are > 100 then fix them as 100. 
		' This is to stop massive columns due to blocks of text
		'---------------------------------------------------------------
		For Each headerCell As Object In Application.Range(Sht.Range("A1"), Sht.Range("IV1").End(-4159)) 'xlToLeft = -4159
			If headerCell.EntireColumn.ColumnWidth > 100 Then headerCell.EntireColumn.ColumnWidth = 100
		Next

		'---------------------------------------------------------------
		' Freeze Top Row
		'---------------------------------------------------------------
		Application.ActiveWindow.SplitRow = 1
		' This acts on the active window rather than on Sht, which relies on a newly added sheet
		' becoming active. SplitRow must be set before freezing so that exactly the header row
		' stays fixed.
		Application.ActiveWindow.FreezePanes = True

	End Sub

End Class
