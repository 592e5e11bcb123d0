' Maps each toolbar command value to a 16x16 bitmap, taken either from a named embedded resource
' or cut as a tile from one shared sprite sheet. GetIcon chooses the source with a Select Case on
' the value, and GetBit works out the tile's pixel origin from a column and row index. It copies
' the tile pixel by pixel into a new bitmap and turns one key color transparent. Some values have
' no image (fontsize, and any number outside the listed cases), so callers must cope with Nothing.
Imports System.Drawing
Namespace DraroTro.WindowsControls
Public Class HtmlToolImages
	''' <summary>
	''' Values start at 1 and count up in declaration order, so inserting a member in the middle
	''' renumbers every later one. An unset field of this type holds 0, which matches no member and
	''' falls to Case Else.
	''' </summary>
	Public Enum eIconName
		addcolumntoleft = 1
		addcolumntoright
		addrowabove
		addrowbelow
		addtable
		anchor
		bold
		bringtofront
		bulletlist
		calendar
		carriagereturn
		cell
		centered
		clipboard
		clock
		copy
		cut
		decreaseindent
		div
		doublequotes
		downarrow
		[delete]
		iserror
		styles
		fontcolor
		form
		grid
		help
		highlight
		hr
		html
		image
		increaseindent
		insertcolumn
		insertrow
		italic
		justified
		leftaligned
		link
		media
		newitem
		numberlist
		omega
		paste
		print
		properties
		redo
		removelink
		removetable
		replace
		rightaligned
		save
		screen
		search
		search2
		sendtoback
		smiley
		spelling
		strikethru
		tableproperties
		textbox
		underline
		undo
		zoom
		absolute
		fontsize
		font
		removecolumn
		removerow
		mergecells

	End Enum
	''' <summary>
	''' Reloaded from the resources at the start of each GetBit call and read only there.
	''' </summary>
	Dim picture As Bitmap
	''' <summary>
	''' Besides its name, it is passed as the column index for the search icon, so changing it also
	''' moves that icon's tile.
	''' </summary>
	Const pictureSize As Integer = 21
	Public Function GetIcon(ByVal Icon As eIconName) As Bitmap
		Select Case Icon
			Case eIconName.absolute
				Return GetBit(9, 1)
			Case eIconName.addcolumntoleft
                Return My.Resources.table_column_add
			Case eIconName.addcolumntoright
				Return GetBit(34, 1)
			Case eIconName.addrowabove
                Return My.Resources.table_row_insert
			Case eIconName.addrowbelow
				Return GetBit(36, 1)
			Case eIconName.addtable
                Return My.Resources.table_add
			Case eIconName.anchor
                Return GetBit(10, 0)
			Case eIconName.bold
                Return My.Resources.text_bold
			Case eIconName.bringtofront
                Return My.Resources.shape_move_forwards
			Case eIconName.bulletlist
                Return My.Resources.text_list_bullets
			Case eIconName.calendar
				Return GetBit(7, 1)
			Case eIconName.carriagereturn
				Return GetBit(17, 1)
			Case eIconName.cell
				Return GetBit(30, 1)
			Case eIconName.centered
                Return My.Resources.text_align_center
			Case eIconName.clipboard
                Return GetBit(28, 0)
			Case eIconName.clock
				Return GetBit(8, 1)
			Case eIconName.copy
                Return GetBit(35, 0)
			Case eIconName.cut
                Return My.Resources.cut2
			Case eIconName.decreaseindent
                Return My.Resources.text_indent_remove
			Case eIconName.div
				Return GetBit(12, 1)
			Case eIconName.doublequotes
                Return GetBit(11, 0)
			Case eIconName.downarrow
				Return GetBit(37, 0)
			Case eIconName.delete
                Return GetBit(29, 0)
			Case eIconName.iserror
				Return GetBit(23, 1)
			Case eIconName.font
				Return GetBit(28, 1)
			Case eIconName.fontcolor
                Return My.Resources.font_color
			Case eIconName.form
                Return My.Resources.Design
			Case eIconName.grid
                Return GetBit(33, 0)
			Case eIconName.help
				Return GetBit(17, 0)
			Case eIconName.highlight
                Return GetBit(38, 0)

			Case eIconName.hr
				Return GetBit(0, 1)
			Case eIconName.html
                Return My.Resources.html
			Case eIconName.image
                Return My.Resources.image_add
			Case eIconName.increaseindent
				Return My.Resources.text_indent
			Case eIconName.insertcolumn
				Return GetBit(32, 1)
			Case eIconName.insertrow
				Return GetBit(33, 1)
			Case eIconName.italic
                Return My.Resources.text_italic
			Case eIconName.justified
                Return My.Resources.text_align_justify
			Case eIconName.leftaligned
                Return My.Resources.text_align_left
			Case eIconName.link
                Return GetBit(25, 0)
			Case eIconName.media
				Return GetBit(16, 1)
			Case eIconName.newitem
				Return GetBit(26, 0)
			Case eIconName.numberlist
                Return My.Resources.text_list_numbers
			Case eIconName.omega
                Return GetBit(12, 0)
			Case eIconName.paste
                Return GetBit(2, 0)
			Case eIconName.print
                Return My.Resources.printer

			Case eIconName.properties
                Return GetBit(45, 1)
			Case eIconName.redo
                Return GetBit(5, 0)
			Case eIconName.removelink
                Return GetBit(32, 0)
			Case eIconName.removetable
				Return GetBit(31, 1)
			Case eIconName.replace
                Return GetBit(25, 1)
			Case eIconName.rightaligned
                Return My.Resources.text_align_right
			Case eIconName.save
				Return GetBit(24, 1)
			Case eIconName.screen
				Return GetBit(5, 1)


			Case eIconName.search
				Return GetBit(pictureSize, 1)
			Case eIconName.search2
				Return GetBit(26, 1)
			Case eIconName.sendtoback
                Return My.Resources.shape_move_backwards
			Case eIconName.smiley
				Return GetBit(3, 1)
			Case eIconName.spelling
                Return My.Resources.spellcheck
			Case eIconName.strikethru
                Return My.Resources.text_strikethrough
			Case eIconName.tableproperties
				Return GetBit(49, 1)
			Case eIconName.textbox
				Return GetBit(20, 1)
			Case eIconName.underline
                Return My.Resources.text_underline
			Case eIconName.undo
				Return GetBit(8, 0)
			Case eIconName.zoom
				Return GetBit(4, 1)
            Case eIconName.fontsize

                Return Nothing
			Case eIconName.styles
                Return My.Resources.css
			Case eIconName.removecolumn
                Return My.Resources.table_column_delete
			Case eIconName.removerow
                Return My.Resources.table_row_delete

            Case eIconName.mergecells
                Return GetBit(39, 1)

			Case Else
				Return Nothing
		End Select

	End Function

	''' <summary>
	''' Tiles sit 20 pixels apart, with an offset of 1 across and 2 down. For example, GetBit(9, 1)
	''' gives c = 181 and r = 22, so it copies sheet pixels x 181..196 and y 22..37 into the 16x16
	''' result. Any exception, such as a coordinate past the sheet's edge, is swallowed. The bitmap
	''' is then returned with the pixels not yet copied left at their initial zero ARGB, which draws
	''' as transparent.
	''' </summary>
	Private Function GetBit(ByVal column As Integer, ByVal row As Integer) As Bitmap
		Dim B As New Bitmap(16, 16)
		picture = My.Resources.iconstrans1
		Dim c As Integer = (column * 20) + 1
		Dim r As Integer = (row * 20) + 2
		Dim x As Integer = 0
		Try
			' The outer loop walks sheet columns and the inner loop walks rows. x and y track the
			' matching destination pixel and start again from 0 for each tile.
			For c1 As Integer = c To c + B.Size.Width - 1 ' get the picture pixel
				Dim y As Integer = 0
				For r1 As Integer = r To r + B.Size.Height - 1

					Dim Color As Color = picture.GetPixel(c1, r1)
					' Color.Name gives a lowercase ARGB hex string for colors that have no name.
					' Pixels exactly matching this opaque key color become Color.Empty, whose
					' alpha is 0.
					If Color.Name = "ff33ff00" Then
						Color = Drawing.Color.Empty
					End If
					B.SetPixel(x, y, Color)
					y += 1
				Next
				x += 1
			Next
		Catch ex As Exception


		End Try

		Return B
	End Function

End Class
End Namespace
