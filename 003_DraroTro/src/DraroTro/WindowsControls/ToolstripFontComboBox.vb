' A toolbar combo box bound to a DataTable that can draw each entry in its own typeface. It
' forwards every selection or text change to its owning HtmlToolStrip. The constructor captures
' the hosted ComboBox so the WithEvents handlers attach to it. Owner drawing expects each row to
' have a "Font" column holding Font objects.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data


Namespace DraroTro.WindowsControls
<ToolboxBitmap(GetType(FontDialog))> _
Public Class ToolstripFontComboBox
    Inherits ToolStripComboBox

	Dim dataTable As DataTable

	Dim toolbarImages As New HtmlToolImages
	Dim toolImage As Bitmap
	''' <summary>
	''' Assigned in New, and that assignment is what binds the Handles clauses below.
	''' </summary>
	WithEvents Combo As Windows.Forms.ComboBox
	Public Property CustomDrawFonts As Boolean
		Get
			Return _CustomDrawFonts
		End Get
		Set(ByVal value As Boolean)
			_CustomDrawFonts = value
			If value Then
				Combo.DrawMode = DrawMode.OwnerDrawFixed
			Else
				Combo.DrawMode = DrawMode.Normal
			End If
		End Set
	End Property
	Private _CustomDrawFonts As Boolean
	Public Property Toolstrip As HtmlToolStrip
		Get
			Return _Toolstrip
		End Get
		Set(ByVal value As HtmlToolStrip)
			_Toolstrip = value
		End Set
	End Property
	Private _Toolstrip As HtmlToolStrip
	Public Property ToolbarImage() As HtmlToolImages.eIconName
		Get
			Return _ToolbarImage
		End Get
		Set(ByVal value As HtmlToolImages.eIconName)
			_ToolbarImage = value
			Try

				toolImage = toolbarImages.GetIcon(value)

				Image = toolImage
			Catch
				Image = Nothing
			End Try
		End Set
	End Property
	Private _ToolbarImage As HtmlToolImages.eIconName
	''' <summary>
	''' Draws the Font's own Name in that font, not the bound display column's text. An index below
	''' 0 gets only the background and focus rectangle.
	''' </summary>
	Private Sub Combo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Combo.DrawItem
		e.DrawBackground()
		If (e.State And DrawItemState.Focus) <> 0 Then
			e.DrawFocusRectangle()
		End If
		' get the name of the font you need to draw
		' then create the right font to draw it priperly

		If e.Index < 0 Then Return

		Dim drv As DataRowView = CType(Combo.Items(e.Index), DataRowView)
		Dim f As Font = CType(drv("Font"), Font)

		TextRenderer.DrawText(e.Graphics, f.Name, f, e.Bounds, Me.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)

	End Sub
	Private Sub Combo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo.DropDown
		' Rows are taller while the list is open and go back to 15 when it closes.
		Combo.ItemHeight = 22
	End Sub

	Private Sub Combo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo.DropDownClosed
		Combo.ItemHeight = 15
	End Sub

	Private Sub Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo.SelectedIndexChanged
		' Each of these two events forwards separately, so a change that both moves the selection
		' and alters the text reaches ButtonClick once per event.
		Toolstrip.SubComboChange(Me)
	End Sub

	Private Sub Combo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo.TextChanged
		Toolstrip.SubComboChange(Me)
	End Sub
	Public Sub SetData(ByVal Tbl As DataTable)
		' Column 0 becomes the value and the last column becomes the display text. For example, a
		' three-column table displays column 2, and a one-column table uses the same column for
		' both.
		Combo.ValueMember = Tbl.Columns(0).ColumnName
		Combo.DisplayMember = Tbl.Columns(Tbl.Columns.Count - 1).ColumnName
		Combo.DataSource = Tbl

	End Sub
    Public Sub New()		
        Combo = ComboBox
    End Sub
	''' <summary>
	''' False detaches the text-change forwarding that the Handles clause attached, and True
	''' attaches it again. Calling True while it is already attached adds a second subscription, so
	''' each text change is forwarded twice.
	''' </summary>
	Public Sub EnableEvent(ByVal bValue As Boolean)
		If bValue Then
			AddHandler Combo.TextChanged, AddressOf Combo_TextChanged
		Else
			RemoveHandler Combo.TextChanged, AddressOf Combo_TextChanged
		End If
	End Sub

End Class
End Namespace
