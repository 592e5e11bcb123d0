' Stand-in for Microsoft Excel's automation object (ProgId Excel.Application), with only the members
' that the export calls. It keeps the cells it is given, and SaveAs writes each sheet to the file
' as plain text: a line "[name]", a line of column widths, then a line a row with its cells
' separated by tabs (a backslash, tab or line break in a value is written \\, \t, \r or \n).
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks
        Public ReadOnly Property ActiveWindow As New Window

        ''' <summary>
        ''' Ends the application: its open workbooks are dropped unsaved.
        ''' </summary>
        Public Sub Quit()
            Workbooks.Items.Clear()
        End Sub

        ''' <summary>
        ''' The range that spans both ranges, on the sheet of the first.
        ''' </summary>
        Public Function Range(cell1 As Range, cell2 As Range) As Range
            Return New Range(cell1.Sheet, Math.Min(cell1.Row1, cell2.Row1), Math.Min(cell1.Column1, cell2.Column1), Math.Max(cell1.Row2, cell2.Row2), Math.Max(cell1.Column2, cell2.Column2))
        End Function
    End Class

    Public Class Window
        Public Property SplitRow As Integer
        Public Property FreezePanes As Boolean
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Add(Optional template As Object = Nothing) As Workbook
            Dim book As New Workbook(Me)
            Items.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Public ReadOnly Property Sheets As New Sheets

        Friend Sub New(owner As Workbooks)
            Me.owner = owner
            Sheets.Add()
        End Sub

        Public Sub SaveAs(fileName As String, ParamArray options() As Object)
            Using writer As New StreamWriter(fileName)
                For Each sheet As Worksheet In Sheets.Items
                    sheet.WriteTo(writer)
                Next
            End Using
        End Sub

        Public Sub Close(ParamArray options() As Object)
            owner.Items.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Items As New List(Of Worksheet)

        Default Public ReadOnly Property Item(index As Integer) As Worksheet
            Get
                Return Items(index - 1)
            End Get
        End Property

        ''' <summary>
        ''' The new sheet goes before the sheet given, else after the sheet given, else first.
        ''' </summary>
        Public Function Add(Optional before As Object = Nothing, Optional after As Object = Nothing, Optional count As Object = Nothing, Optional type As Object = Nothing) As Worksheet
            Dim sheet As New Worksheet With {.Name = "Sheet" & (Items.Count + 1)}
            If TypeOf before Is Worksheet Then
                Items.Insert(Items.IndexOf(before), sheet)
            ElseIf TypeOf after Is Worksheet Then
                Items.Insert(Items.IndexOf(after) + 1, sheet)
            Else
                Items.Insert(0, sheet)
            End If
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private Const DefaultWidth As Double = 8.43
        Friend ReadOnly Values As New Dictionary(Of (Row As Integer, Column As Integer), Object)
        Friend ReadOnly Widths As New Dictionary(Of Integer, Double)

        Public Property Name As String

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>
        ''' An address such as "A1", "A1:C11" or "1:1" (a whole row).
        ''' </summary>
        Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Dim corners As String() = CStr(cell1).Split(":"c)
            Dim first = Corner(corners.First(), False)
            Dim last = Corner(corners.Last(), True)
            Return New Range(Me, first.Row, first.Column, last.Row, last.Column)
        End Function

        Private Shared Function Corner(address As String, isEnd As Boolean) As (Row As Integer, Column As Integer)
            Dim parts As Match = Regex.Match(address.ToUpperInvariant(), "^([A-Z]*)([0-9]*)$")
            Dim column As Integer = 0
            For Each letter As Char In parts.Groups(1).Value
                column = column * 26 + AscW(letter) - AscW("A"c) + 1
            Next
            If column = 0 Then column = If(isEnd, MaxColumns, 1)
            Dim row As Integer = If(parts.Groups(2).Value = "", If(isEnd, MaxRows, 1), Integer.Parse(parts.Groups(2).Value))
            Return (row, column)
        End Function

        Friend Function GetValue(row As Integer, column As Integer) As Object
            Dim value As Object = Nothing
            Values.TryGetValue((row, column), value)
            Return value
        End Function

        Friend Sub SetValue(row As Integer, column As Integer, value As Object)
            If value Is Nothing OrElse "".Equals(value) Then
                Values.Remove((row, column))
            Else
                Values((row, column)) = value
            End If
        End Sub

        Friend Function GetWidth(column As Integer) As Double
            Dim width As Double = DefaultWidth
            Widths.TryGetValue(column, width)
            Return width
        End Function

        Friend Sub WriteTo(writer As TextWriter)
            Dim rows As Integer = If(Values.Count = 0, 0, Values.Keys.Max(Function(cell) cell.Row))
            Dim columns As IEnumerable(Of Integer) = Enumerable.Range(1, If(Values.Count = 0, 0, Values.Keys.Max(Function(cell) cell.Column)))
            writer.WriteLine("[{0}]", Name)
            writer.WriteLine(String.Join(vbTab, columns.Select(Function(column) GetWidth(column).ToString(CultureInfo.InvariantCulture))))
            For Each row As Integer In Enumerable.Range(1, rows)
                writer.WriteLine(String.Join(vbTab, columns.Select(Function(column) Convert.ToString(GetValue(row, column), CultureInfo.InvariantCulture).Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n"))))
            Next
        End Sub
    End Class

    Public Class Range
        Implements IEnumerable

        Private Const xlToLeft As Integer = -4159
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Row1, Column1, Row2, Column2 As Integer

        Public ReadOnly Property Font As New Font

        Friend Sub New(sheet As Worksheet, row1 As Integer, column1 As Integer, row2 As Integer, column2 As Integer)
            Me.Sheet = sheet
            Me.Row1 = row1
            Me.Column1 = column1
            Me.Row2 = row2
            Me.Column2 = column2
        End Sub

        ''' <summary>
        ''' The cell at a row and column counted from this range's top left, from 1.
        ''' </summary>
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Range
            Get
                Return New Range(Sheet, Row1 + row - 1, Column1 + column - 1, Row1 + row - 1, Column1 + column - 1)
            End Get
        End Property

        ''' <summary>
        ''' Gets the top left cell's value. A two-dimensional array sets the cells it covers from the
        ''' top left; any other value sets every cell.
        ''' </summary>
        Public Property Value As Object
            Get
                Return Sheet.GetValue(Row1, Column1)
            End Get
            Set(value As Object)
                Dim values As Array = TryCast(value, Array)
                If values Is Nothing Then
                    For row As Integer = Row1 To Row2
                        For column As Integer = Column1 To Column2
                            Sheet.SetValue(row, column, value)
                        Next
                    Next
                    Exit Property
                End If
                For row As Integer = 0 To Math.Min(Row2 - Row1, values.GetLength(0) - 1)
                    For column As Integer = 0 To Math.Min(Column2 - Column1, values.GetLength(1) - 1)
                        Sheet.SetValue(Row1 + row, Column1 + column, values.GetValue(values.GetLowerBound(0) + row, values.GetLowerBound(1) + column))
                    Next
                Next
            End Set
        End Property

        Public Property Value2 As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Column1, Worksheet.MaxRows, Column2)
            End Get
        End Property

        Public Property ColumnWidth As Double
            Get
                Return Sheet.GetWidth(Column1)
            End Get
            Set(value As Double)
                For column As Integer = Column1 To Column2
                    Sheet.Widths(column) = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' Widens each filled column of the range to its longest text, up to Excel's 255.
        ''' </summary>
        Public Sub AutoFit()
            For Each column In Sheet.Values.Where(Function(cell) cell.Key.Column >= Column1 AndAlso cell.Key.Column <= Column2).GroupBy(Function(cell) cell.Key.Column)
                Sheet.Widths(column.Key) = Math.Min(255, column.Max(Function(cell) Convert.ToString(cell.Value).Length))
            Next
        End Sub

        ''' <summary>
        ''' Only toward the left: from a filled cell with a filled one beside it, the last filled
        ''' cell before a gap; else the nearest filled cell; column 1 when there is none.
        ''' </summary>
        Public Function [End](direction As Integer) As Range
            If direction <> xlToLeft Then Throw New NotSupportedException("Only xlToLeft is supported.")
            Dim column As Integer = Column1
            If column > 1 AndAlso Sheet.Values.ContainsKey((Row1, column)) AndAlso Sheet.Values.ContainsKey((Row1, column - 1)) Then
                Do While column > 1 AndAlso Sheet.Values.ContainsKey((Row1, column - 1))
                    column -= 1
                Loop
            Else
                Do
                    column -= 1
                Loop Until column <= 1 OrElse Sheet.Values.ContainsKey((Row1, column))
                column = Math.Max(column, 1)
            End If
            Return New Range(Sheet, Row1, column, Row1, column)
        End Function

        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            For row As Integer = Row1 To Row2
                For column As Integer = Column1 To Column2
                    Yield New Range(Sheet, row, column, row, column)
                Next
            Next
        End Function
    End Class

    Public Class Font
        Public Property Bold As Boolean
        Public Property Size As Double
        Public Property Name As String
    End Class

End Namespace
