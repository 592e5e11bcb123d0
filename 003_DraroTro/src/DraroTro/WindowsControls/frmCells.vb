' Shows a MaxRows by MaxCols grid of gray squares for choosing a table size. The squares are built
' when the form is first shown, so they are laid out from its final size, and each square reports
' mouse entry and clicks back to the form. Entering a square highlights the rectangle from the
' top-left corner to that square. Clicking a square records its row and column in
' ReturnTableProperties and closes the form. Escape closes without recording, which leaves Rows
' and Cols at 0.
Option Strict On
Option Explicit On
Namespace DraroTro.WindowsControls
Friend Class frmCells
	Inherits System.Windows.Forms.Form

	Public Property MaxRows As Integer = 6
	Public Property ReturnTableProperties As TableProperties
	Public Property MaxCols As Integer = 6

	Private Squares As New Collection

	Public Class cSquare : Inherits System.Windows.Forms.TextBox

		Public Property Highlighted As Boolean
			Get
				Return _Highlighted
			End Get
			Set(value As Boolean)
				_Highlighted = value
				If value Then
					SetColor(eColor.Selected)
				Else
					SetColor(eColor.NotSelected)
				End If
			End Set
		End Property
		Private _Highlighted As Boolean
		Public Enum eColor
			NotSelected
			Selected
		End Enum

		Public Property Row As Integer
		Public Property Col As Integer

		Public Property ParentForm As frmCells


		Public Sub SetColor(C As eColor)
			Select Case C
				Case eColor.NotSelected
					BackColor = Color.LightGray
				Case eColor.Selected
					BackColor = Color.DarkBlue
			End Select
		End Sub
		Public Sub New(P As frmCells, Row As Integer, Col As Integer)
			ParentForm = P
			BorderStyle = BorderStyle.FixedSingle
			BackColor = Color.LightGray
			Me.ReadOnly = True
			Cursor = Cursors.Default
			Multiline = True
			' The form size is split evenly among the squares. For example, a form 180 pixels wide
			' with MaxCols 6 gives W = 30.
			Dim W As Integer = CInt(ParentForm.Width / ParentForm.MaxCols)
			Dim H As Integer = CInt(ParentForm.Height / ParentForm.MaxRows)
			Me.Row = Row
			Me.Col = Col
			If Me.Row < ParentForm.MaxRows Then
				' The extra pixel lets neighbouring FixedSingle borders overlap. The last row is
				' shortened instead.
				Me.Height = H + 1
			Else
				Me.Height = H - 1
			End If
			If Me.Col < ParentForm.MaxCols Then
				Me.Width = W + 1
			Else
				Me.Width = W + 1
			End If
			' Row and Col are 1-based, so square (1,1) sits at (0,0) and column 3 starts at 2 × W,
			' which is 60 pixels in the example above.
			Me.Top = H * (Me.Row - 1)
			Me.Left = W * (Me.Col - 1)
		End Sub
		Private Sub cSquare_Click(sender As Object, e As EventArgs) Handles Me.Click
			ParentForm.AddTable(Me)
		End Sub
		Private Sub cSquare_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
			ParentForm.Highlighted(Me, True)
		End Sub
		Private Sub cSquare_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
			ParentForm.Highlighted(Me, False)
		End Sub
	End Class

	Public Sub AddSquare(Row As Integer, Col As Integer)
		Dim Sq As New cSquare(Me, Row, Col)
		Controls.Add(Sq)
		Squares.Add(Sq)
	End Sub

	Public Sub AddSquares()
		For R As Integer = 1 To MaxRows
			For C As Integer = 1 To MaxCols
				AddSquare(R, C)
			Next
		Next
	End Sub

	Public Sub Highlighted(Sq As cSquare, Value As Boolean)
		For Each S As cSquare In Squares
			' Hovering over square (2,3) highlights the six squares with row ≤ 2 and column ≤ 3
			' and clears the rest.
			S.Highlighted = S.Row <= Sq.Row And S.Col <= Sq.Col
		Next
	End Sub

	Public Sub AddTable(Sq As cSquare)
		ReturnTableProperties.Cols = Sq.Col
		' The clicked square's own row and column give the chosen table size.
		ReturnTableProperties.Rows = Sq.Row
		Me.Close()
	End Sub

	Private Sub frmCells_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = Windows.Forms.Keys.Escape Then
			Me.Close()
		End If
	End Sub
	Private Sub frmCells_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		AddSquares()
	End Sub
	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()
		' Created here so the caller can read the result after the form closes.
		ReturnTableProperties = New TableProperties
		' Add any initialization after the InitializeComponent() call.
	End Sub

End Class
End Namespace
