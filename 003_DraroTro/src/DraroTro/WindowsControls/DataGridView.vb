' Extends the Windows Forms DataGridView with owner-drawn rows, headers and cells, link handling,
' group-header clicks and height and column sizing helpers. The constructor sets up a read-only,
' full-row, single-select grid with 22 px rows and 26 px headers, and GridMode switches editing
' on. RowPrePaint first paints each row's background: white, a selected or hover gradient, or a
' bottom grid line. CellPainting then draws every header and data cell itself, and the
' CellTextBeforePaint and RowIconPaint events let callers change text, font, colors and icons.
' Group header rows hold their value in Tag and use a top caption band whose glyph toggles the
' group on click.
Imports System.ComponentModel
Namespace DraroTro.WindowsControls
    <ToolboxBitmap(GetType(DataGridView), "DataGridView.bmp")>
    Public Class DataGridView
        Inherits System.Windows.Forms.DataGridView
        Public Delegate Sub CellLinkClickedEventHandler(ByVal sender As Object, ByVal e As CellLinkEventArgs)
        ''' <summary>
        ''' Raised from CellClick for any cell whose text classifies as an e-mail address or URL,
        ''' carrying the raw cell text, whether or not AutoOpenLinks is set.
        ''' </summary>
        Public Event CellLinkClicked As CellLinkClickedEventHandler

        ''' <summary>
        ''' Raised while painting text cells and RowIcon cells when handlers exist. Handlers may
        ''' replace the text, font and color. A BackColor other than White fills the cell before the
        ''' text is drawn.
        ''' </summary>
        Public Event CellTextBeforePaint As EventHandler(Of CellTextPaintEventArgs)

        Public Delegate Sub RowIconPaintEventHandler(ByVal sender As Object, ByVal e As RowIconPaintEventArgs)
        ''' <summary>
        ''' Raised for each painted RowIcon cell; an Image set by a handler is drawn centred in the
        ''' cell at its own size.
        ''' </summary>
        Public Event RowIconPaint As RowIconPaintEventHandler
        ''' <summary>
        ''' Raised on mouse-up after a header drag changed any column's DisplayIndex, once per drag,
        ''' with the arguments of the last change.
        ''' </summary>
        Public Event ColumnDisplayIndexChangedByUser As DataGridViewColumnEventHandler

        ''' <summary>
        ''' Raised by ShowError when ShowCellErrors is False, with the cell, the message and a
        ''' screen point just below the cell.
        ''' </summary>
        Public Event OnCellError As EventHandler(Of DataGridViewCellErrorEventArgs)
        ''' <summary>
        ''' Client point 2 px below the last cell passed to ShowError.
        ''' </summary>
        Private errorCellLocation As Point
        Private _Dock As DockStyle
        ''' <summary>
        ''' Pads the cell being edited so its editor sits in the data band. In a group header row
        ''' (Tag set), the top padding adds RowTemplate.Height to skip the caption band. e.g. a text
        ''' box cell in a header row with 22 px rows gets padding (2, 24, 2, 2); other cell types
        ''' use 1 px.
        ''' </summary>
        Private Sub DataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles Me.CellBeginEdit

            Dim row As DataGridViewRow = Rows(e.RowIndex)
            Dim oldPadding = RowTemplate.DefaultCellStyle.Padding
            Dim newPadding As Padding
            If Columns(e.ColumnIndex).CellType Is GetType(DataGridViewTextBoxCell) Then
                If row.Tag IsNot Nothing Then
                    newPadding = New Padding(2, 2 + RowTemplate.Height, 2, 2)
                Else
                    newPadding = New Padding(2)
                End If
            Else
                If row.Tag IsNot Nothing Then
                    newPadding = New Padding(1, 1 + RowTemplate.Height, 1, 1)
                Else
                    newPadding = New Padding(1)
                End If
            End If
            row.Cells(e.ColumnIndex).Style.Padding = newPadding
        End Sub

        ''' <summary>
        ''' Row last repainted for hover; set to -1 when the mouse leaves the grid.
        ''' </summary>
        Private LastRowIndex As Integer
        ''' <summary>
        ''' Set by SetDataSource and cleared by DataBindingComplete once the new columns have been
        ''' fitted.
        ''' </summary>
        Private DataSourceHasChanged As Boolean

        Private Sub DataGridView_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellClick
            Dim valueType As eCellValueType = GetCellValueType(e.RowIndex, e.ColumnIndex)

            Select Case valueType
                Case eCellValueType.Email, eCellValueType.Url
                    Dim link As String = Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                    RaiseEvent CellLinkClicked(Me, New CellLinkEventArgs(link))
                    If AutoOpenLinks Then
                        If valueType = eCellValueType.Email Then
                            System.Diagnostics.Process.Start(String.Format("mailto:{0}", link))
                        Else
                            Dim lowerlink As String = link.ToLower
                            If Not (lowerlink.StartsWith("http://") OrElse lowerlink.StartsWith("https://")) Then link = String.Format("http://{0}", link)
                            System.Diagnostics.Process.Start(link)
                        End If
                    End If
            End Select
        End Sub

        Private Ticks As Integer
        ''' <summary>
        ''' Repaints only when the pointer enters a different row: the old row loses its hover look
        ''' and the new one gains it. InvalidateRow errors for indices such as -1 in the header are
        ''' swallowed separately, so one failure does not block the other repaint.
        ''' </summary>
        Private Sub DataGridView_CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellMouseEnter
            If e.RowIndex = LastRowIndex Then Return
            Try
                InvalidateRow(LastRowIndex)
            Catch ex As Exception
            End Try
            Try
                InvalidateRow(e.RowIndex)
            Catch ex As Exception
            End Try
            LastRowIndex = e.RowIndex
        End Sub
        ''' <summary>
        ''' Removes the hover from the last row. If InvalidateRow throws, LastRowIndex keeps its old
        ''' value.
        ''' </summary>
        Private Sub DataGridView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
            Try
                InvalidateRow(LastRowIndex)
                LastRowIndex = -1
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' The whole row background is painted before its cells; the owner-drawn cells then add
        ''' only text and glyphs on top.
        ''' </summary>
        Private Sub DataGridView_RowPrePaint(ByVal sender As Object, ByVal e As DataGridViewRowPrePaintEventArgs) Handles Me.RowPrePaint
            DrawRowBackground(e.RowIndex, e.RowBounds, e.Graphics)
        End Sub

        ''' <summary>
        ''' Header cells and data cells are fully owner-drawn and marked Handled, so the base grid
        ''' paints neither. Cells with a -1 column index, such as the top-left corner, are left to
        ''' the base painter.
        ''' </summary>
        Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
            Dim textColor As Color
            ' Gray when the grid is disabled. Link styling and CellTextBeforePaint handlers may
            ' override it for a cell.
            If Enabled Then
                textColor = Color.Black
            Else
                textColor = Color.Gray
            End If
            Dim solidWhite As New SolidBrush(Color.White)
            Dim borderPen As New Pen(Styles.Colors.DefaultBorderColor)
            Dim bkgrdBrush As New SolidBrush(e.CellStyle.BackColor)

            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            If e.RowIndex = -1 And e.ColumnIndex >= 0 Then
                Dim paintRect As Rectangle = e.CellBounds
                e.Graphics.FillRectangle(solidWhite, paintRect)
                Dim strSize As New Size

                If e.Value IsNot Nothing Then
                    strSize = TextRenderer.MeasureText(e.Value.ToString, e.CellStyle.Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix)
                End If

                ' While grouped, the highlighted header and arrow follow the stored secondary sort
                ' (sortByColumnName, sortByDirection). Otherwise they follow the base grid's
                ' SortedColumn and SortOrder.
                If isGrouped Then

                    If Not String.IsNullOrEmpty(sortByColumnName) Then
                        If sortByColumnName = Columns(e.ColumnIndex).Name Then
                            Library.DrawImage(e.Graphics, My.Resources.selected_column_header, paintRect, Library.eStretchMode.ActualWidth)
                            ' The arrow sits 4 px after the measured header text, with its top at
                            ' half the header height minus 2; e.g. a 26 px header puts it 11 px
                            ' down.
                            Dim x As Single = paintRect.X + strSize.Width + 4
                            Dim y As Single = paintRect.Y + paintRect.Height / 2 - 2
                            If sortByDirection = Library.eDirection.Ascending Then
                                e.Graphics.DrawImage(My.Resources.sortAsc, x, y, My.Resources.sortAsc.Width, My.Resources.sortAsc.Height)
                            Else
                                e.Graphics.DrawImage(My.Resources.sortDesc, x, y, My.Resources.sortDesc.Width, My.Resources.sortDesc.Height)
                            End If
                        Else
                            Library.DrawImage(e.Graphics, My.Resources.gridcolheader, paintRect, Library.eStretchMode.ActualWidth)
                        End If
                    Else
                        Library.DrawImage(e.Graphics, My.Resources.gridcolheader, paintRect, Library.eStretchMode.ActualWidth)
                    End If


                Else
                    If SortedColumn IsNot Nothing Then
                        If SortedColumn.Index = e.ColumnIndex Then
                            Library.DrawImage(e.Graphics, My.Resources.selected_column_header, paintRect, Library.eStretchMode.ActualWidth)
                            Dim x As Single = paintRect.X + strSize.Width + 4
                            Dim y As Single = paintRect.Y + paintRect.Height / 2 - 2
                            If SortOrder = Windows.Forms.SortOrder.Ascending Then
                                e.Graphics.DrawImage(My.Resources.sortAsc, x, y, My.Resources.sortAsc.Width, My.Resources.sortAsc.Height)
                            Else
                                e.Graphics.DrawImage(My.Resources.sortDesc, x, y, My.Resources.sortDesc.Width, My.Resources.sortDesc.Height)
                            End If
                        Else
                            Library.DrawImage(e.Graphics, My.Resources.gridcolheader, paintRect, Library.eStretchMode.ActualWidth)
                        End If

                    Else
                        Library.DrawImage(e.Graphics, My.Resources.gridcolheader, paintRect, Library.eStretchMode.ActualWidth)
                    End If

                End If
                If e.Value IsNot Nothing Then
                    ' Header text is inset 3 px, ends with an ellipsis when it does not fit, and
                    ' stays black even when the grid is disabled.
                    Dim headerTextRect As New Rectangle(paintRect.X + 3, paintRect.Y, paintRect.Width - 3, paintRect.Height)
                    TextRenderer.DrawText(
                        e.Graphics,
                        e.Value.ToString,
                        ColumnHeadersDefaultCellStyle.Font,
                        headerTextRect,
                        Color.Black,
                        TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
                End If
                ' The last column by display order is narrowed 1 px so its right border line falls
                ' inside the cell instead of being clipped.
                If Columns(e.ColumnIndex).DisplayIndex >= Columns.Count - 1 Then paintRect.Width -= 1
                e.Graphics.DrawRectangle(borderPen, paintRect)
                e.Handled = True
            Else
                If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
                    Dim rowObj As DataGridViewRow = Rows(e.RowIndex)
                    Dim paintRect As Rectangle
                    ' In a group header row the cell content moves to the lower data band. The
                    ' caption "Column: value" and the expand or collapse glyph go in the top band
                    ' of the first visible column only.
                    If isGrouped And rowObj.Tag IsNot Nothing Then
                        Dim col0Bounds As Rectangle = e.CellBounds
                        paintRect = New Rectangle(col0Bounds.X, col0Bounds.Y + RowTemplate.Height, col0Bounds.Width, RowTemplate.Height)

                        Dim groupName As String = rowObj.Tag.ToString
                        Dim isCollapsed As Boolean = CollapsedGroups.Contains(groupName)

                        If e.ColumnIndex = GetFirstVisibleCellIndex() Then
                            Dim collapsByImage As Image = IIf(Not isCollapsed, My.Resources.expandedNode, My.Resources.collapsedNode)
                            Dim caption As String = String.Format("{0}: {1}", groupByColumnName, groupName)
                            Dim graphic As Rectangle
                            graphic = New Rectangle(e.CellBounds.X + 4, e.CellBounds.Y + (RowTemplate.Height - collapsByImage.Height) / 2, collapsByImage.Width, collapsByImage.Height)
                            Dim textRect As New Rectangle(graphic.Right + 2, e.CellBounds.Y, e.CellBounds.Width - 3, RowTemplate.Height)
                            TextRenderer.DrawText(
                                e.Graphics,
                                caption,
                                GetGroupFont(),
                                textRect,
                                ForeColor,
                                TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
                            e.Graphics.DrawImage(collapsByImage, graphic)
                        End If


                        ' A collapsed header row draws its caption only and stops here, leaving
                        ' its data cells blank.
                        If isCollapsed Then
                            e.Handled = True
                            Exit Sub
                        End If
                    Else
                        paintRect = e.CellBounds
                    End If
                    ' Check boxes are drawn centred with CheckBoxRenderer. The base check box cell
                    ' is never painted. A null field is drawn unchecked.
                    If Columns(e.ColumnIndex).CellType Is GetType(DataGridViewCheckBoxCell) Then

                        Dim value As Boolean = Not IsDBNull(rowObj.Cells(e.ColumnIndex).Value) AndAlso CBool(rowObj.Cells(e.ColumnIndex).Value)
                        Dim glyphSize As Size = CheckBoxRenderer.GetGlyphSize(e.Graphics, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal)
                        Dim textRect As New Rectangle(paintRect.X + (paintRect.Width - glyphSize.Width) / 2, paintRect.Y + (paintRect.Height - glyphSize.Height) / 2, glyphSize.Width, glyphSize.Height)


                        Dim cellLocation As Point = PointToScreen(textRect.Location)
                        Dim screenRect As New Rectangle(cellLocation.X, cellLocation.Y, textRect.Width, textRect.Height)
                        ' The glyph's rectangle is converted to screen coordinates and tested
                        ' against the pointer to choose the hot or normal state.
                        Dim mouseOver As Boolean = screenRect.Contains(MousePosition)
                        If value Then
                            If mouseOver Then
                                CheckBoxRenderer.DrawCheckBox(e.Graphics, textRect.Location, Windows.Forms.VisualStyles.CheckBoxState.CheckedHot)
                            Else
                                CheckBoxRenderer.DrawCheckBox(e.Graphics, textRect.Location, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal)
                            End If
                        Else
                            If mouseOver Then
                                CheckBoxRenderer.DrawCheckBox(e.Graphics, textRect.Location, Windows.Forms.VisualStyles.CheckBoxState.UncheckedHot)
                            Else
                                CheckBoxRenderer.DrawCheckBox(e.Graphics, textRect.Location, Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal)
                            End If
                        End If
                    Else
                        ' The RowIcon column draws no text. CellTextBeforePaint can only supply a
                        ' background color here, and RowIconPaint supplies the image.
                        If Columns(e.ColumnIndex).CellType Is GetType(DataGridViewImageCell) And Columns(e.ColumnIndex).Name = "RowIcon" Then
                            If CellTextBeforePaintEvent IsNot Nothing Then
                                Dim args As New CellTextPaintEventArgs
                                args.RowIndex = e.RowIndex
                                args.ColumnIndex = e.ColumnIndex
                                args.Text = ""
                                args.Font = Font
                                args.Color = Color.Black
                                RaiseEvent CellTextBeforePaint(Me, args)

                                textColor = args.Color
                                If args.BackColor <> Color.White Then
                                    Using brush As New SolidBrush(args.BackColor)
                                        e.Graphics.FillRectangle(brush, paintRect)
                                    End Using
                                End If
                            End If

                            If RowIconPaintEvent IsNot Nothing Then
                                Dim args As New RowIconPaintEventArgs
                                args.RowIndex = e.RowIndex
                                args.ColumnIndex = e.ColumnIndex
                                RaiseEvent RowIconPaint(Me, args)
                                If args.Image IsNot Nothing Then
                                    Dim iconRect As New Rectangle(paintRect.X + (paintRect.Width - args.Image.Width) / 2, paintRect.Y + (paintRect.Height - args.Image.Height) / 2, args.Image.Width, args.Image.Height)
                                    'wanted drawImage, but had to use mygraphics draw image to allow for transparency
                                    Library.DrawImage(e.Graphics, args.Image, iconRect)
                                End If
                            End If
                        Else
                            ' Image-typed values are drawn centred at their own size, with no
                            ' text.
                            If Columns(e.ColumnIndex).ValueType Is GetType(Image) Then
                                Dim args As New RowIconPaintEventArgs
                                Dim img As Image = e.Value
                                If img IsNot Nothing Then
                                    Dim imageRect As New Rectangle(paintRect.X + (paintRect.Width - img.Width) / 2, paintRect.Y + (paintRect.Height - img.Height) / 2, img.Width, img.Height)

                                    'wanted drawImage, but had to use mygraphics draw image to allow for transparency
                                    Library.DrawImage(e.Graphics, img, imageRect)
                                End If


                            Else
                                Dim img As Image = Nothing
                                ' ImageTextField cells draw the image 4 px from the left, centred
                                ' vertically. The text starts 6 px after the image width, e.g. a
                                ' 16 px image puts text at X + 22, or X + 6 with no image. Only
                                ' the text before the first line feed is drawn.
                                If Columns(e.ColumnIndex).ValueType Is GetType(Library.ImageTextField) Then
                                    Dim itf As Library.ImageTextField = e.Value
                                    If itf IsNot Nothing Then
                                        img = itf.Image
                                        Dim textArea As New Rectangle(0, 0, 0, 0)
                                        ' A missing text is stored back as empty so the split
                                        ' below has something to work on.
                                        If itf.Text Is Nothing Then itf.Text = ""
                                        If img IsNot Nothing Then
                                            textArea = New Rectangle(paintRect.X + 4, paintRect.Y + (paintRect.Height - img.Height) / 2, img.Width, img.Height)
                                            'wanted drawImage, but had to use mygraphics draw image to allow for transparency
                                            Library.DrawImage(e.Graphics, img, textArea)
                                        End If

                                        Dim newValue As String = itf.Text
                                        Dim newFont As Font = e.CellStyle.Font

                                        If CellTextBeforePaintEvent IsNot Nothing Then
                                            Dim args As New CellTextPaintEventArgs
                                            args.RowIndex = e.RowIndex
                                            args.ColumnIndex = e.ColumnIndex
                                            args.Text = newValue
                                            args.Font = newFont
                                            args.Color = Color.Black
                                            RaiseEvent CellTextBeforePaint(Me, args)

                                            newValue = args.Text
                                            newFont = args.Font
                                            textColor = args.Color
                                            'overriding the cellStyle's backcolor 
                                            If args.BackColor <> Color.White Then
                                                Using brush As New SolidBrush(args.BackColor)
                                                    e.Graphics.FillRectangle(brush, paintRect)
                                                End Using
                                            End If
                                        End If
                                        Dim textSize As Size
                                        Dim txtArr() As String = newValue.Split(New [Char]() {vbLf})
                                        Dim singleLine As String = txtArr(0)
                                        textSize = TextRenderer.MeasureText(singleLine, newFont, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix)

                                        textArea = New Rectangle(paintRect.X + 6 + textArea.Width, paintRect.Y, paintRect.Width - (7 + textArea.Width), paintRect.Height)
                                        TextRenderer.DrawText(
                                            e.Graphics,
                                            singleLine,
                                            newFont,
                                            textArea,
                                            textColor,
                                            TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
                                    End If

                                Else
                                    If e.Value IsNot Nothing Then
                                        Dim newValue As String
                                        ' DateTime values use CellStyle.Format through Visual
                                        ' Basic's Format. Other values use Format only when a
                                        ' format is set, else ToString, and keep only their first
                                        ' line. DBNull shows as empty text.
                                        If Columns(e.ColumnIndex).ValueType Is GetType(DateTime) Then
                                            If e.Value Is DBNull.Value Then
                                                newValue = ""
                                            Else
                                                newValue = Format(e.Value, e.CellStyle.Format)
                                            End If
                                        Else
                                            If e.Value IsNot DBNull.Value Then
                                                If Not String.IsNullOrEmpty(e.CellStyle.Format) Then
                                                    newValue = Format(e.Value, e.CellStyle.Format)
                                                Else
                                                    newValue = e.Value.ToString
                                                End If
                                            Else
                                                newValue = ""
                                            End If
                                            newValue = newValue.Split(New [Char]() {vbLf})(0)
                                            'removing extra returns
                                        End If

                                        Dim newFont As Font = e.CellStyle.Font
                                        ' With AutoOpenLinks, e-mail and URL cells get an
                                        ' underlined font and blue text. A CellTextBeforePaint
                                        ' handler still receives Color.Black as the starting
                                        ' color, and its color is the one used.
                                        If AutoOpenLinks Then
                                            Select Case GetCellValueType(e.RowIndex, e.ColumnIndex)
                                                Case eCellValueType.Email, eCellValueType.Url
                                                    newFont = New Font(e.CellStyle.Font.FontFamily, e.CellStyle.Font.Size, FontStyle.Underline)
                                                    textColor = Color.Blue
                                            End Select
                                        End If
                                        Dim textFont As Font = newFont
                                        If CellTextBeforePaintEvent IsNot Nothing Then
                                            Dim args As New CellTextPaintEventArgs
                                            args.RowIndex = e.RowIndex
                                            args.ColumnIndex = e.ColumnIndex
                                            args.Text = newValue
                                            args.Font = newFont
                                            args.Color = Color.Black
                                            RaiseEvent CellTextBeforePaint(Me, args)

                                            newValue = args.Text
                                            textFont = args.Font
                                            textColor = args.Color
                                            'overriding the cellStyle's backcolor 
                                            If args.BackColor <> Color.White Then
                                                Using brush As New SolidBrush(args.BackColor)
                                                    e.Graphics.FillRectangle(brush, paintRect)
                                                End Using
                                            End If
                                        End If
                                        ' Text starts 2 px in, stays on one line and is centred
                                        ' vertically; anything wider is clipped by the bounds.
                                        Dim textBounds As New Rectangle(paintRect.X + 2, paintRect.Y, paintRect.Width - 3, paintRect.Height)
                                        TextRenderer.DrawText(e.Graphics, newValue, textFont, textBounds, textColor, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    e.Handled = True
                End If
            End If
            solidWhite.Dispose()
            borderPen.Dispose()
            bkgrdBrush.Dispose()
        End Sub

        ''' <summary>
        ''' With AllowUserToSelectColumns, a right click opens the column picker at the clicked
        ''' header's left edge, one header height lower.
        ''' </summary>
        Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.ColumnHeaderMouseClick
            If AllowUserToSelectColumns = False Then Exit Sub
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim rect As Rectangle = GetCellDisplayRectangle(e.ColumnIndex, -1, False)
                Dim pnt As Point = rect.Location
                pnt.Y = pnt.Y + ColumnHeadersHeight
                ShowColumnPicker(pnt)
            End If
        End Sub

        ''' <summary>
        ''' Setting HasFocus repaints the grid when the value changes. An open column picker closes
        ''' as soon as the grid regains focus.
        ''' </summary>
        Private Sub DataGridView_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
            HasFocus = True
            If Me.ColumnPickerForm Is Nothing Then Exit Sub
            If Me.ColumnPickerForm.Visible = True Then Me.ColumnPickerForm.Close()
        End Sub

        Private Sub DataGridView_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
            HasFocus = False
        End Sub

        ''' <summary>
        ''' Repaints the whole grid so the owner-drawn hover, selection and group bands follow the
        ''' scrolled rows.
        ''' </summary>
        Private Sub DataGridView_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles Me.Scroll
            Invalidate()
        End Sub

        ''' <summary>
        ''' Double buffering is switched off for presses in the header strip when columns can be
        ''' resized, and MouseUp restores it. A press on a header cell (row -1, column 0 or more)
        ''' marks a possible drag, which lets ColumnDisplayIndexChanged tell user reordering from
        ''' changes made by code.
        ''' </summary>
        Private Sub DataGridView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
            If e.Y <= ColumnHeadersHeight AndAlso AllowUserToResizeColumns = True Then
                DoubleBuffered = False
            End If
            Dim htI As DataGridView.HitTestInfo = HitTest(e.X, e.Y)
            UserDraggingColumns = htI.RowIndex = -1 And htI.ColumnIndex >= 0
        End Sub

        ''' <summary>
        ''' Ends any drag. If a display index changed during it, one ColumnDisplayIndexChangedByUser
        ''' event is raised and the flag is cleared.
        ''' </summary>
        Private Sub DataGridView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
            DoubleBuffered = True
            UserDraggingColumns = False
            If Me.ColumnsDisplayIndexChangedByUser Then
                RaiseEvent ColumnDisplayIndexChangedByUser(Me, DataGridViewColumnEventArgs)
                ColumnsDisplayIndexChangedByUser = False
            End If
        End Sub


        ''' <summary>
        ''' With AutoOpenLinks, the cursor is a hand over link cells and the default elsewhere;
        ''' without it the cursor is left alone. Moving over a group header row repaints that row.
        ''' </summary>
        Private Sub DataGridView_CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseMove
            If AutoOpenLinks Then
                Select Case GetCellValueType(e.RowIndex, e.ColumnIndex)
                    Case eCellValueType.Email, eCellValueType.Url
                        Cursor = Cursors.Hand
                    Case Else
                        Cursor = Cursors.Default
                End Select
            End If
            If e.RowIndex < 0 Then Exit Sub
            Dim row As DataGridViewRow = Rows(e.RowIndex)
            If row.Tag IsNot Nothing Then InvalidateRow(e.RowIndex)

        End Sub
        ''' <summary>
        ''' A release inside the glyph of a header row's first visible cell toggles that group and
        ''' stops. e.Location is relative to the cell, so the glyph rectangle is built from offsets
        ''' only.
        ''' </summary>
        Private Sub DataGridView_CellMouseUp(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseUp
            If e.RowIndex < 0 Then Exit Sub

            If e.ColumnIndex = GetFirstVisibleCellIndex() Then
                Dim row As DataGridViewRow = Rows(e.RowIndex)
                If row.Tag IsNot Nothing Then
                    Dim groupName As String = row.Tag.ToString
                    Dim cell As DataGridViewCell = row.Cells(GetFirstVisibleCellIndex)
                    Dim glyphImage As Image = My.Resources.expandedNode
                    ' Mirrors the glyph placement in CellPainting: 4 px in from the cell's left and
                    ' centred in the top RowTemplate.Height.
                    Dim grRect As New Rectangle(4, (RowTemplate.Height - glyphImage.Height) / 2, glyphImage.Width, glyphImage.Height)
                    If grRect.Contains(e.Location) Then
                        If IsGroupCollapsed(groupName) Then
                            ExpandGroup(groupName)
                        Else
                            CollapseGroup(groupName)
                        End If
                        Exit Sub
                    End If
                End If
            End If
            ' In EditMode, a release inside a Boolean cell's content bounds flips the stored value
            ' and repaints the row.
            If Columns(e.ColumnIndex).ValueType Is GetType(Boolean) Then
                If GridMode = eGridMode.EditMode Then
                    Dim cell As DataGridViewCell = Rows(e.RowIndex).Cells(e.ColumnIndex)
                    Dim clickedRectangle As Rectangle = cell.GetContentBounds(e.RowIndex)
                    If clickedRectangle.Contains(e.Location) Then
                        ' A null field counts as unchecked, so a click checks it.
                        cell.Value = IsDBNull(cell.Value) OrElse Not CBool(cell.Value)
                        InvalidateRow(e.RowIndex)
                    End If
                End If
            End If
        End Sub

        Private UserDraggingColumns As Boolean
        Private ColumnsDisplayIndexChangedByUser As Boolean
        ''' <summary>
        ''' Arguments of the last display-index change made during a drag, handed on by MouseUp.
        ''' </summary>
        Private DataGridViewColumnEventArgs As DataGridViewColumnEventArgs
        ''' <summary>
        ''' Display-index changes made outside a header drag, such as SetColumnDisplayOrder, do not
        ''' set the flag.
        ''' </summary>
        Private Sub DataGridView_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles Me.ColumnDisplayIndexChanged
            If UserDraggingColumns Then
                ColumnsDisplayIndexChangedByUser = True
                DataGridViewColumnEventArgs = e
            End If
        End Sub

        ''' <summary>
        ''' With UseIntegralHeight, every resize snaps the height to a whole number of rows.
        ''' </summary>
        Private Sub DataGridView_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
            If UseIntegralHeight Then SetHeightToIntegralHeight()
        End Sub

        ''' <summary>
        ''' Tracks the form holding the grid so that its Move event is handled here.
        ''' </summary>
        Private Sub DataGridView_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ParentChanged
            parentForm = Library.GetParentForm(Me)
        End Sub

        Private WithEvents parentForm As Form
        Private Sub parentForm_Move(ByVal sender As Object, ByVal e As EventArgs) Handles parentForm.Move
            PositionErrorBubble()
        End Sub
        Private _displayOrderColumnNames As List(Of String)
        ''' <summary>
        ''' Column names whose order is applied on the next SetDataSource; an empty list is created
        ''' on first read.
        ''' </summary>
        Private Property DisplayOrderColumnNames() As List(Of String)
            Get
                If _displayOrderColumnNames Is Nothing Then _displayOrderColumnNames = New List(Of String)
                Return _displayOrderColumnNames
            End Get
            Set(ByVal value As List(Of String))
                _DisabledColumns = value
            End Set
        End Property

        Private WithEvents ColumnPickerList As List
        ''' <summary>
        ''' Normal makes the grid read-only and EditMode allows editing; GridMode applies this.
        ''' </summary>
        Public Enum eGridMode
            Normal
            EditMode
        End Enum
        Private _HasFocus As Boolean
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property HasFocus() As Boolean
            Get
                Return _HasFocus
            End Get
            Set(ByVal value As Boolean)
                If value = _HasFocus Then Return
                _HasFocus = value
                Refresh()
            End Set
        End Property

        Private _DrawBorder As Boolean
        ''' <summary>
        ''' Read by OnPaint for the outer border and by DrawRowBackground, which adjusts the row
        ''' rectangle when it is set.
        ''' </summary>
        Public Property ShowBorder() As Boolean
            Get
                Return _DrawBorder
            End Get
            Set(ByVal value As Boolean)
                _DrawBorder = value
            End Set
        End Property


        Private _BorderColor As Color = Styles.Colors.DefaultBorderColor
        Public Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As Color)
                _BorderColor = value
            End Set
        End Property


        ''' <summary>
        ''' Repaints at once because cells are drawn with this font and the group caption font is
        ''' derived from it.
        ''' </summary>
        Public Overrides Property Font() As System.Drawing.Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal value As System.Drawing.Font)
                MyBase.Font = value
                Refresh()
            End Set
        End Property
        Private _GridMode As eGridMode = eGridMode.Normal
        ''' <summary>
        ''' Sets ReadOnly from the mode. EditMode also enables Boolean toggling on click and clears
        ''' the current cell after grouping.
        ''' </summary>
        Public Property GridMode() As eGridMode
            Get
                Return _GridMode
            End Get
            Set(ByVal value As eGridMode)
                _GridMode = value
                If value = eGridMode.EditMode Then
                    Me.ReadOnly = False
                Else
                    Me.ReadOnly = True
                End If
            End Set
        End Property
        Private _VisibleColumns As List(Of String)
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property VisibleColumns() As List(Of String)
            'property used to override default column display
            Get
                If _VisibleColumns Is Nothing Then _VisibleColumns = New List(Of String)
                Return _VisibleColumns
            End Get
            Set(ByVal value As List(Of String))
                _VisibleColumns = value
            End Set
        End Property

        Private _DisabledColumns As List(Of String)
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        <Browsable(False)>
        Public Property DisabledColumns() As List(Of String)
            Get
                If _DisabledColumns Is Nothing Then _DisabledColumns = New List(Of String)
                Return _DisabledColumns
            End Get
            Set(ByVal value As List(Of String))
                _DisabledColumns = value
            End Set
        End Property

        Private _HideIDColumn As Boolean = False
        ''' <summary>
        ''' When set, a column named "id" in any case is hidden after the next binding completes.
        ''' </summary>
        Public Property HideIDColumn() As Boolean
            Get
                Return _HideIDColumn
            End Get
            Set(ByVal value As Boolean)
                _HideIDColumn = value
            End Set
        End Property

        Private _AllowUserToSelectColumn As Boolean
        ''' <summary>
        ''' Enables the right-click column picker on column headers.
        ''' </summary>
        Public Property AllowUserToSelectColumns() As Boolean
            Get
                Return _AllowUserToSelectColumn
            End Get
            Set(ByVal value As Boolean)
                _AllowUserToSelectColumn = value
            End Set
        End Property

        ''' <summary>
        ''' Read by FitColumns, which treats each item as a DataGridViewColumn and looks it up by
        ''' name in the grid.
        ''' </summary>
        Private _StretchColumns As Microsoft.VisualBasic.Collection
        ''' <summary>
        ''' Sets the DataGridView Fill property for a specific column when 
        ''' the columns do not fill the DataGridView's width.
        ''' </summary>
        ''' <value>True or False</value>
        ''' <returns>Boolean</returns>
        ''' <remarks>Used to stretch column contents over the width of the DataGridView.</remarks>
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property StretchColumns() As Microsoft.VisualBasic.Collection
            'To increase the column width when gridcontent is minimially wider than grid
            Get
                Return _StretchColumns
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _StretchColumns = value
            End Set
        End Property

        Private _ShowRowIcon As Boolean
        ''' <summary>
        ''' Read only by SetDataSource, which then adds the RowIcon column before the source
        ''' columns.
        ''' </summary>
        Public Property ShowRowIcon() As Boolean
            Get
                Return _ShowRowIcon
            End Get
            Set(ByVal value As Boolean)
                _ShowRowIcon = value
            End Set
        End Property

        Private _AutoSizeColumns As Boolean
        ''' <summary>
        ''' When set, FitColumns runs once after each new data source binds.
        ''' </summary>
        Public Property AutoSizeColumns() As Boolean
            Get
                Return _AutoSizeColumns
            End Get
            Set(ByVal value As Boolean)
                _AutoSizeColumns = value
            End Set
        End Property
        Private _MaxColumnWidth As Integer = 0
        ''' <summary>
        ''' 0 means no cap; otherwise SetDataSource fixes every wider column at this width.
        ''' </summary>
        Public Property MaxColumnWidth() As Integer
            Get
                Return _MaxColumnWidth
            End Get
            Set(ByVal value As Integer)
                _MaxColumnWidth = value
            End Set
        End Property
        Private _AutoOpenLinks As Boolean
        ''' <summary>
        ''' Also switches on link styling in CellPainting and the hand cursor over link cells.
        ''' </summary>
        Public Property AutoOpenLinks() As Boolean
            Get
                Return _AutoOpenLinks
            End Get
            Set(ByVal value As Boolean)
                _AutoOpenLinks = value
            End Set
        End Property
        Private _ColumnPickerForm As ColumnPickerForm

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        <Browsable(False)>
        Public Property ColumnPickerForm() As ColumnPickerForm
            Get
                Return _ColumnPickerForm
            End Get
            Set(ByVal value As ColumnPickerForm)
                _ColumnPickerForm = value
            End Set
        End Property

        ''' <summary>
        ''' Kept from outside callers; the constructor and FitColumns set it.
        ''' </summary>
        Protected Shadows Property AutoSizeColumnsMode() As DataGridViewAutoSizeColumnMode
            Get
                Return MyBase.AutoSizeColumnsMode
            End Get
            Set(ByVal value As DataGridViewAutoSizeColumnMode)
                MyBase.AutoSizeColumnsMode = value
            End Set
        End Property

        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Shadows Property ColumnHeadersHeightSizeMode() As DataGridViewColumnHeadersHeightSizeMode
            Get
                Return MyBase.ColumnHeadersHeightSizeMode
            End Get
            Set(ByVal value As DataGridViewColumnHeadersHeightSizeMode)
                MyBase.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            End Set
        End Property

        Private _AllowUserToSortRows As Boolean
        ''' <summary>
        ''' Only a change re-applies the column sort modes. Columns created later get theirs from
        ''' the EnableSorting call in SetDataSource.
        ''' </summary>
        Public Property AllowUserToSortRows() As Boolean
            Get
                Return _AllowUserToSortRows
            End Get
            Set(ByVal value As Boolean)
                If _AllowUserToSortRows <> value Then
                    _AllowUserToSortRows = value
                    EnableSorting(value)
                End If
            End Set
        End Property

        Private _UseIntegralHeight As Boolean
        ''' <summary>
        ''' Turning it on snaps the height immediately; the Resize handler then keeps it snapped.
        ''' </summary>
        Public Property UseIntegralHeight() As Boolean
            Get
                Return _UseIntegralHeight
            End Get
            Set(ByVal value As Boolean)
                _UseIntegralHeight = value
                If value = True Then SetHeightToIntegralHeight()
            End Set
        End Property

        Private _ToolTip As ToolTip
        Private Property ToolTip() As ToolTip
            Get
                Return _ToolTip
            End Get
            Set(ByVal value As ToolTip)
                _ToolTip = value
            End Set
        End Property
        Private _ShowCellErrors As Boolean = True
        ''' <summary>
        ''' Chooses ShowError's path: True only focuses the grid, False raises OnCellError.
        ''' </summary>
        Public Property ShowCellErrors() As Boolean
            Get
                Return _ShowCellErrors
            End Get
            Set(ByVal value As Boolean)
                _ShowCellErrors = value
            End Set
        End Property
        ''' <summary>
        ''' The border is drawn after the base paint so rows painted by the base cannot cover it.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If ShowBorder Then ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, BorderColor, ButtonBorderStyle.Solid)
        End Sub

        ''' <summary>
        ''' UserPaint and double buffering support the owner-drawn rows. The defaults give a
        ''' read-only, single-select, full-row grid without row headers or cell borders, with 22 px
        ''' rows, 26 px fixed headers and an 8 pt body font. AllowUserToSortRows runs here over no
        ''' columns yet.
        ''' </summary>
        Public Sub New()
            ' Call the parent class constructor. 
            MyBase.New()

            SuspendLayout()

            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.ResizeRedraw, True)
            UpdateStyles()
            Cursor = Cursors.Default


            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToOrderColumns = True
            AllowUserToResizeColumns = True
            AllowUserToResizeRows = False
            AllowUserToSortRows = True

            RowHeadersVisible = False
            AllowUserToResizeRows = False
            AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            RowTemplate.Height = 22
            AllowUserToResizeColumns = True
            AutoSizeColumns = False
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnMode.None
            DefaultCellStyle.WrapMode = DataGridViewTriState.False
            ColumnHeadersHeight = 26
            ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            SplitColumnHeaders = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            EditMode = DataGridViewEditMode.EditOnEnter
            GridMode = eGridMode.Normal
            ShowBorder = True
            DefaultCellStyle.SelectionBackColor = Styles.Colors.DefaultSelectedTopColor
            CellBorderStyle = DataGridViewCellBorderStyle.None
            DefaultCellStyle.Font = New Drawing.Font(DefaultCellStyle.Font.Name, 8, FontStyle.Regular)
            BackgroundColor = Color.White
            BorderStyle = Windows.Forms.BorderStyle.None

            ResumeLayout()
        End Sub
        ''' <summary>
        ''' Location arrives in grid client coordinates and is shifted by the grid's screen origin.
        ''' The form is shown owned by the top-level control, then moved there, and its list takes
        ''' focus.
        ''' </summary>
        Private Sub ShowColumnPicker(ByVal Location As Point)
            If ColumnPickerForm IsNot Nothing Then ColumnPickerForm.Close()
            ColumnPickerForm = New ColumnPickerForm(Me)
            ColumnPickerList = ColumnPickerForm.columnsList
            Location.Offset(Me.PointToScreen(New Point(0, 0)))
            ColumnPickerForm.Show(TopLevelControl)
            ColumnPickerForm.Location = Location
            ColumnPickerList.Focus()
        End Sub

        ''' <summary>
        ''' Replaces the visible list and clears any stored display order; the change applies on the
        ''' next SetDataSource.
        ''' </summary>
        Public Sub SetVisibleColumns(ByVal ParamArray columns() As String)
            SetVisibleColumns(False, columns)
        End Sub

        ''' <summary>
        ''' Like SetVisibleColumns, but the listed order also becomes the display order.
        ''' </summary>
        Public Sub SetVisibleColumnsAndDisplayOrder(ByVal ParamArray columns() As String)
            SetVisibleColumns(True, columns)
        End Sub

        ''' <summary>
        ''' Both public overloads call this, so the display order is always cleared and only
        ''' refilled when requested.
        ''' </summary>
        Private Sub SetVisibleColumns(ByVal setColumnDisplayOrder As Boolean, ByVal ParamArray columns() As String)
            VisibleColumns.Clear()
            VisibleColumns.AddRange(columns)
            DisplayOrderColumnNames.Clear()
            If setColumnDisplayOrder Then DisplayOrderColumnNames.AddRange(columns)
        End Sub

        ''' <summary>
        ''' Appends to the stored order rather than replacing it; e.g. calls with "A" and then "B"
        ''' order A before B.
        ''' </summary>
        Public Sub SetColumnDisplayOrder(ByVal ParamArray columns() As String)
            DisplayOrderColumnNames.AddRange(columns)
        End Sub

        ''' <summary>
        ''' Replaces the disabled list; read-only state is applied on the next SetDataSource.
        ''' </summary>
        Public Sub SetDisabledColumns(ByVal ParamArray Columns() As String)
            DisabledColumns.Clear()
            For Each disabledCol As String In Columns
                DisabledColumns.Add(disabledCol)
            Next
        End Sub

        ''' <summary>
        ''' Negative indices, such as header cells, are ignored. The error point is 2 px below the
        ''' cell's displayed rectangle; e.g. a 22 px cell at (50, 40) gives (50, 64). An empty
        ''' message is replaced by the details text, and OnCellError receives the point in screen
        ''' coordinates.
        ''' </summary>
        Private Sub ShowError(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal errorMessage As String, ByVal details As String)
            If rowIndex < 0 Or columnIndex < 0 Then Exit Sub
            Dim errorCell As DataGridViewCell = Rows(rowIndex).Cells(columnIndex)
            Dim cellLocation As Rectangle = GetCellDisplayRectangle(columnIndex, rowIndex, False)

            errorCellLocation = cellLocation.Location
            errorCellLocation.Offset(0, cellLocation.Height + 2)

            If String.IsNullOrEmpty(errorMessage) Then errorMessage = details
            If ShowCellErrors Then
                Me.Focus()
            Else
                Dim screenLocation As Point = Me.PointToScreen(New Point(0, 0))
                screenLocation.Offset(errorCellLocation)
                RaiseEvent OnCellError(Me, New DataGridViewCellErrorEventArgs(errorCell, errorMessage, screenLocation))
            End If

        End Sub
        Private Sub PositionErrorBubble()

        End Sub


        ''' <summary>
        ''' An unknown name makes Columns(Column) return Nothing, so the assignment fails.
        ''' </summary>
        Public Sub UpdateHeaderText(ByVal Column As String, ByVal HeaderText As String)
            Columns(Column).HeaderText = HeaderText
        End Sub
        Public Sub UpdateHeaderText(ByVal ColumnIndex As Integer, ByVal HeaderText As String)
            Columns(ColumnIndex).HeaderText = HeaderText
        End Sub
        ''' <summary>
        ''' All columns are first sized to their cells. If the visible total is still narrower than
        ''' the grid, the mode switches to Fill and StretchColumns get AllCells. Date and combo
        ''' columns are then measured once, fixed at that width and widened by 14 px; e.g. 80
        ''' becomes 94. Other columns get 2 px padding.
        ''' </summary>
        Public Sub FitColumns()
            Try
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnMode.AllCells
            Catch ex As Exception
                Exit Sub
            End Try
            Dim totalWidth As Integer
            For Each col As DataGridViewColumn In Columns
                If col.Visible Then totalWidth += col.Width
            Next
            If totalWidth < Me.Width Then
                'the column widths don't fill the gridwidth
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnMode.Fill
                ' When the columns had to be stretched but no StretchColumns are set, the method
                ' returns before the per-type padding and widening below.
                If StretchColumns Is Nothing Then Exit Sub

                For Each col As DataGridViewColumn In StretchColumns
                    Try
                        Me.Columns(col.Name).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    Catch ex As Exception
                    End Try
                Next
            End If
            For Each col As DataGridViewColumn In Columns
                If col.ValueType Is GetType(DateTime) Then
                    col.DefaultCellStyle.Padding = New System.Windows.Forms.Padding(1, 1, 1, 1)
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    col.Width += 14 'mscal weeknumber
                ElseIf HasComboData(col.Name) Then
                    col.DefaultCellStyle.Padding = New System.Windows.Forms.Padding(1, 1, 1, 1)
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    col.Width += 14 'mscal weeknumber
                Else
                    col.DefaultCellStyle.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
                End If
            Next
            ' Grids without a RowIcon column throw on the lookup, and that exception is swallowed.
            Try
                Columns("RowIcon").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Columns("RowIcon").DefaultCellStyle.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' 0 turns the cap off. e.g. with 200, a 260 px column is fixed at 200 and its auto-size is
        ''' turned off; narrower columns keep their mode.
        ''' </summary>
        Private Sub FitColumnsOverMaxWidth()
            If MaxColumnWidth = 0 Then Exit Sub
            For Each col As DataGridViewColumn In Columns
                If col.Width > MaxColumnWidth Then
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    col.Width = MaxColumnWidth
                End If
            Next
        End Sub
        ''' <summary>
        ''' With no selection the index error is swallowed and nothing scrolls.
        ''' </summary>
        Public Sub ScrollSelectedRowIntoView()
            Try
                ScrollRowIntoView(SelectedRows(0).Index)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Makes the first visible cell of the selected row current and starts editing with its
        ''' content selected; any exception is swallowed.
        ''' </summary>
        Public Sub BeginEditingSelectedRow()
            Try
                If SelectedRows.Count > 0 Then
                    Dim index As Integer = GetFirstVisibleCellIndex()
                    SelectedRows(0).Cells(index).Selected = True
                    BeginEdit(True)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Making the row's first cell current scrolls the grid to it. A bad index or a hidden
        ''' first column throws, and the exception is swallowed.
        ''' </summary>
        Public Sub ScrollRowIntoView(ByVal rowIndex As Integer)
            Try
                CurrentCell = Rows(rowIndex).Cells(0)
            Catch ex As Exception
            End Try
        End Sub




        ''' <summary>
        ''' Clears the row to white 2 px wider than its bounds. In the data band, the lower half of
        ''' a group header row, it then draws one of three looks: selected gradient with inner and
        ''' outer rounded borders, hover gradient, or a bottom grid line. Header rows also get a 2
        ''' px line under the caption band; e.g. a 22 px row at Y 100 puts it at Y 121.
        ''' </summary>
        Private Sub DrawRowBackground(ByVal rowIndex As Integer, ByVal rowRect As Rectangle, ByVal rowGraphics As Graphics)
            Using brush As New SolidBrush(Color.White)
                rowGraphics.FillRectangle(brush, New Rectangle(rowRect.X, rowRect.Y, rowRect.Width + 2, rowRect.Height))
            End Using
            If ShowBorder Then rowRect = rowRect.Extend(-2, 0).Move(1, 0)

            Dim currentRow As DataGridViewRow = Rows(rowIndex)
            Dim bottomline As Integer = rowRect.Y + RowTemplate.Height - 1


            'draw grouping header
            If currentRow.Tag IsNot Nothing Then
                'first cell div by group
                rowRect = New Rectangle(rowRect.X, rowRect.Y + RowTemplate.Height, rowRect.Width, RowTemplate.Height)
            End If

            Dim rowSelected As Boolean = False
            ' Only the first selected row counts, which fits the single-select setup.
            If SelectedRows.Count > 0 AndAlso SelectedRows(0).Index = rowIndex Then rowSelected = True

            If rowSelected Then

                Dim path As Drawing2D.GraphicsPath = GetHighlightPath(rowRect)
                Dim iPath As Drawing2D.GraphicsPath = GetInnerHighlightPath(rowRect)

                Using b As New Drawing2D.LinearGradientBrush(GetHighLightRectangle(rowRect), Styles.Colors.DefaultSelectedTopColor, Styles.Colors.DefaultSelectedBottomColor, 90.0F)
                    rowGraphics.FillPath(b, path)
                End Using
                Using drawPen As New Pen(Styles.Colors.DefaultSelectedBorderColor)
                    rowGraphics.DrawPath(drawPen, path)
                End Using

                Using iDrawPen As New Pen(Styles.Colors.DefaultInnerBorderColor)
                    rowGraphics.DrawPath(iDrawPen, iPath)
                End Using
                path.Dispose()
                iPath.Dispose()
            Else
                ' Hover is decided from the pointer's position at paint time, so the mouse
                ' handlers only need to invalidate rows.
                If rowRect.Contains(PointToClient(MousePosition)) Then
                    Dim path As Drawing2D.GraphicsPath = GetHighlightPath(rowRect)

                    Using b As New Drawing2D.LinearGradientBrush(GetHighLightRectangle(rowRect), Styles.Colors.DefaultHighlightTopColor, Styles.Colors.DefaultHighlightBottomColor, 90.0F)
                        rowGraphics.FillPath(b, path)
                    End Using

                    Using drawPen As New Pen(Styles.Colors.DefaultHighlightBorderColor)
                        rowGraphics.DrawPath(drawPen, path)
                    End Using
                    path.Dispose()
                Else
                    Using borderPen As New Pen(Styles.Colors.DefaultGridLineColor)
                        rowGraphics.DrawLine(borderPen, rowRect.X, rowRect.Bottom - 1, rowRect.Right, rowRect.Bottom - 1)
                    End Using

                End If
            End If

            If currentRow.Tag IsNot Nothing Then
                Using groupPen As New Pen(Styles.Colors.BlueMedium)
                    groupPen.Width = 2
                    rowGraphics.DrawLine(groupPen, rowRect.X, bottomline, rowRect.Right, bottomline)
                End Using
            End If
        End Sub
        ''' <summary>
        ''' The mode is read from AllowUserToSortRows. Automatic lets header clicks sort the grid;
        ''' Programmatic leaves sorting to code.
        ''' </summary>
        Private Sub EnableSorting(ByVal value As Boolean)
            If Columns Is Nothing Then Return
            For Each col As DataGridViewColumn In Columns
                If AllowUserToSortRows Then
                    col.SortMode = DataGridViewColumnSortMode.Automatic
                Else
                    col.SortMode = DataGridViewColumnSortMode.Programmatic
                End If
            Next
        End Sub
        ''' <summary>
        ''' The Resize handler is detached while Height changes so the height change does not call
        ''' back into this method.
        ''' </summary>
        Private Sub SetHeightToIntegralHeight()
            RemoveHandler Me.Resize, AddressOf DataGridView_Resize
            Me.Height = GetIntegralHeight()
            AddHandler Me.Resize, AddressOf DataGridView_Resize
        End Sub

        Private Function GetCellValueType(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As eCellValueType
            Dim changedCellValue As String = ""
            Try
                changedCellValue = GetCellValue(RowIndex, ColumnIndex).ToString
            Catch ex As Exception
            End Try
            If changedCellValue.Contains("@") Then
                If SharedFunctions.IsValidEmail(changedCellValue) Then Return eCellValueType.Email
            Else
                If changedCellValue.ToLower.StartsWith("http") Then Return eCellValueType.Url
                If changedCellValue.ToLower.Contains("www.") Then Return eCellValueType.Url
            End If
            Return eCellValueType.Other
        End Function

        Private Enum eCellValueType
            Email
            Url
            Other
        End Enum
        ''' <summary>
        ''' Negative indices return empty text instead of Nothing, so callers can call ToString on
        ''' the result.
        ''' </summary>
        Private Function GetCellValue(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            If RowIndex < 0 Or ColumnIndex < 0 Then Return ""
            If Rows(RowIndex) IsNot Nothing Then
                Return Rows(RowIndex).Cells(ColumnIndex).Value
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Inset 2 px on each side; this is the area the gradient brush spans.
        ''' </summary>
        Private Function GetHighLightRectangle(ByVal rectangle As Rectangle) As Rectangle
            Return New Rectangle(rectangle.X + 2, rectangle.Y, rectangle.Width - 4, rectangle.Height)
        End Function
        Private Function GetHighlightPath(ByVal rectangle As Rectangle) As Drawing2D.GraphicsPath
            Return Library.GetRoundedRectangle(rectangle, 2)
        End Function

        ''' <summary>
        ''' One pixel inside the outer path, which gives the selected row its double border.
        ''' </summary>
        Private Function GetInnerHighlightPath(ByVal rectangle As Rectangle) As Drawing2D.GraphicsPath
            rectangle.X += 1
            rectangle.Y += 1
            rectangle.Width -= 2
            rectangle.Height -= 2
            Return Library.GetRoundedRectangle(rectangle, 2)
        End Function

        ''' <summary>
        ''' Header height plus a body height rounded to whole rows.
        ''' </summary>
        Public Function GetIntegralHeight() As Integer
            Return ColumnHeadersHeight + GetIntegralBodyHeight()
        End Function

        Public Function GetIntegralHeight(ByVal proposedHeight As Integer) As Integer
            Return ColumnHeadersHeight + GetIntegralBodyHeight(proposedHeight)
        End Function

        Private Function GetIntegralBodyHeight() As Integer
            Return GetIntegralBodyHeight(Height)
        End Function

        ''' <summary>
        ''' CInt rounds to the nearest whole row, with ties to even, then 1 px is added. e.g. with
        ''' height 200, 26 px headers and 22 px rows: 174 / 22 = 7.9, which rounds to 8 rows, so 176
        ''' + 1 = 177 and the grid becomes 203.
        ''' </summary>
        Private Function GetIntegralBodyHeight(ByVal proposedHeight As Integer) As Integer
            Return CInt((proposedHeight - ColumnHeadersHeight) / RowTemplate.Height) * RowTemplate.Height + 1
        End Function
        ''' <summary>
        ''' Uses collection order, not DisplayIndex; returns -1 when there are no columns or none is
        ''' visible.
        ''' </summary>
        Private Function GetFirstVisibleCellIndex() As Integer
            If Columns.Count = 0 Then Return -1
            For Each col As DataGridViewColumn In Columns
                If col.Visible Then Return col.Index
            Next
            Return -1
        End Function
        ''' <summary>
        ''' A new bold font 1 pt smaller than the grid font on each call, used for group captions.
        ''' </summary>
        Private Function GetGroupFont() As System.Drawing.Font
            Return New Font(Font.FontFamily, Font.Size - 1, FontStyle.Bold)

        End Function

        ''' <summary>
        ''' Comparer for GroupByEx's list sort. It reads the named properties through
        ''' SharedFunctions.GetProperty and compares their ToString text with String.CompareTo, so
        ''' numbers sort as text; e.g. "10" comes before "9". In two-column mode the second field
        ''' decides only ties.
        ''' </summary>
        Public Class SortBySortFields
            Implements System.Collections.IComparer
            Private sortMode As eSortMode
            Private sortField1 As String, sortDirection1 As Library.eDirection
            Private sortField2 As String, sortDirection2 As Library.eDirection
            Private Enum eSortMode
                SingleColumn
                TwoColumns
            End Enum

            Public Sub New(ByVal sortField As String)
                sortMode = eSortMode.SingleColumn
                sortField1 = sortField
                sortDirection1 = Library.eDirection.Ascending
            End Sub

            Public Sub New(ByVal sortField As String, ByVal direction1 As Library.eDirection)
                sortMode = eSortMode.SingleColumn
                sortField1 = sortField
                sortDirection1 = direction1
            End Sub

            ''' <summary>
            ''' This constructor leaves both directions at the enum's default value.
            ''' </summary>
            Public Sub New(ByVal sortField As String, ByVal sortField2 As String)
                sortMode = eSortMode.TwoColumns
                sortField1 = sortField
                Me.sortField2 = sortField2
            End Sub

            Public Sub New(ByVal sortField As String, ByVal direction1 As Library.eDirection, ByVal sortField2 As String, ByVal direction2 As Library.eDirection)
                sortMode = eSortMode.TwoColumns
                sortField1 = sortField
                sortDirection1 = direction1
                Me.sortField2 = sortField2
                sortDirection2 = direction2
            End Sub
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

                Select Case sortMode
                    Case eSortMode.SingleColumn
                        Dim s1 As String = SharedFunctions.GetProperty(x, sortField1).ToString
                        Dim s2 As String = SharedFunctions.GetProperty(y, sortField1).ToString
                        Dim rslt As Integer
                        rslt = s1.CompareTo(s2)
                        If sortDirection1 = Library.eDirection.Descending Then rslt *= -1
                        Return rslt
                    Case eSortMode.TwoColumns
                        Dim s1 As String = SharedFunctions.GetProperty(x, sortField1).ToString
                        Dim ss1 As String = SharedFunctions.GetProperty(x, sortField2).ToString
                        Dim s2 As String = SharedFunctions.GetProperty(y, sortField1).ToString
                        Dim ss2 As String = SharedFunctions.GetProperty(y, sortField2).ToString
                        Dim rslt As Integer
                        rslt = s1.CompareTo(s2)
                        If sortDirection1 = Library.eDirection.Descending Then rslt *= -1
                        If rslt = 0 Then
                            rslt = ss1.CompareTo(ss2)
                            If sortDirection2 = Library.eDirection.Descending Then rslt *= -1
                        End If
                        Return rslt
                End Select
            End Function
        End Class

#Region "Enums"
        ''' <summary>
        ''' Result of GetEditingControlType; None is also what it returns when no case applies.
        ''' </summary>
        Private Enum EditingColumnType
            None
            ComboBox
            DatTimePicker
        End Enum



#End Region
    End Class
End Namespace
