' A panel that hosts one editor control beside or beneath a label it paints itself, for use as a
' cell in a layout grid. Size and label settings feed PositionEditorControl and SetFieldHeight.
' These place the editor and fix the item's height at GetFieldHeight() times RowSpan, with the
' label width taken from GetLabelWidth as either the manual LabelWidth or an auto width that
' defaults to the measured text. Grid placement changes and design-mode drags are reported through
' LayoutItemChanged, while Mode switches between showing the editor and a bordered, draggable box.
' Validation and tooltip requests from the editor are relayed outward as this class's own events.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports DraroTro.Library

<ComVisible(True), _
DesignerCategory("Component"), _
Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner)), _
ToolboxBitmap(GetType(LayoutItem), "LayoutItem.bmp")> Public Class LayoutItem
    Inherits Panel

#Region " Events "

    ''' <summary>
    ''' Raised when ColSpan, Row or Column actually change value, and when a design-mode drag ends.
    ''' </summary>
    Public Event LayoutItemChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LayoutItemMoved(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised from the Text setter only while LabelSizeMode is Auto, since only then does the label
    ''' width depend on the text.
    ''' </summary>
    Public Event LayoutItemTextChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Relays the editor's own Validating event, and is also raised by ForceValidate with the
    ''' editor as sender.
    ''' </summary>
    Public Event Validating(ByVal sender As Object, ByVal e As DraroTro.Library.ValidatingEventArgs)
    ''' <summary>
    ''' Raised on hover over the painted label or over a CheckBox editor, and only when ToolTipText
    ''' is not empty.
    ''' </summary>
    Public Event LayoutItemTooltip As EventHandler(Of ToolTipEventArgs)

#End Region

    <ComVisible(True)> Public Property ShowToolTips As Boolean
        Get
            Return _ShowToolTips
        End Get
        Set(ByVal value As Boolean)
            _ShowToolTips = value
            ' Rebuilds or removes the tooltip at once, so the setting takes effect without any
            ' other call.
            ConfigureToolTip()
        End Set
    End Property
    Dim _ShowToolTips As Boolean

    Private Property ToolTip As ToolTip
    <ComVisible(True)> Public Property ToolTipText() As String
        Get
            Return _ToolTipText
        End Get
        Set(ByVal value As String)
            _ToolTipText = value
            ' The tooltip is rebuilt with the new body; its title is the Text at this moment, and
            ' later Text changes do not update it.
            ConfigureToolTip()
        End Set
    End Property
    Dim _ToolTipText As String
    <ComVisible(True), Description("Set to true to prevent the control from inheriting properties from it's container control")> Public Property IgnoreParentSettings() As Boolean
        Get
            Return _IgnoreParentSettings
        End Get
        Set(ByVal value As Boolean)
            _IgnoreParentSettings = value
        End Set
    End Property
    Dim _IgnoreParentSettings As Boolean

    <ComVisible(True)> Public Property LabelWidth() As Integer
        Get
            Return _LabelWidth
        End Get
        Set(ByVal value As Integer)
            _LabelWidth = value
            ' This value only affects placement when LabelSizeMode is Manual or
            ' IgnoreParentSettings is set; see GetLabelWidth.
            PositionEditorControl()
        End Set
    End Property
    Dim _LabelWidth As Integer

    ''' <summary>
    ''' If manually set from code, the automatic sizing of the width of the label control is disabled.  Use helper method .AutoSizeLabelWidth() method to re-enable auto sizing (this is set automatically in the container if you use the Add() method)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property AutoLabelWidth() As Integer
        Get
            ' Zero means no width has been assigned, so the measured text width is used instead.
            If _AutoLabelWidth = 0 Then Return LabelTextWidth
            Return _AutoLabelWidth
        End Get
        Set(ByVal value As Integer)
            _AutoLabelWidth = value
            PositionEditorControl()
        End Set
    End Property
    Dim _AutoLabelWidth As Integer = 0

    ''' <summary>
    ''' Returns the required width for the full display of the label text (excluding colon, if present)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), ComVisible(True)> Public ReadOnly Property LabelTextWidth() As Integer
        Get
            Dim strText As String = Text
            Dim NewFont As Font = Me.Font
            Dim TestSize As Size = New Size(Integer.MaxValue, Integer.MaxValue)
            ' The size is unbounded so the text is measured on one line, and NoPrefix counts an
            ' ampersand as a literal character, as when painting. Padding here is the shadowed
            ' Padding, always 4, so a 60-pixel caption gives 64.
            Return TextRenderer.MeasureText(strText, NewFont, TestSize, TextFormatFlags.NoPrefix).Width + Me.Padding.Left
        End Get
    End Property

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization while still passing through to
    ''' the base value.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComVisible(True)> Public Shadows Property TabIndex() As Integer
        Get
            Return MyBase.TabIndex
        End Get
        Set(ByVal value As Integer)
            MyBase.TabIndex = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), ComVisible(True)> Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            ' Only the label area is repainted, since the editor does not depend on the text.
            Me.Invalidate(GetTextRectangle)
            If LabelSizeMode = eLabelSizeMode.Auto Then RaiseEvent LayoutItemTextChanged(Me, New EventArgs)
        End Set
    End Property

    <ComVisible(True)> Public Property RowSpan() As Integer
        Get
            Return _RowSpan
        End Get
        Set(ByVal value As Integer)
            If value = _RowSpan Then Exit Property
            ' RowSpan multiplies the field height, so zero or negative values are refused; setting
            ' the current value again does nothing.
            If value < 1 Then Throw New Exception("Value must be greater than or equal to 1")
            _RowSpan = value
            SetFieldHeight()
        End Set
    End Property
    Dim _RowSpan As Integer

    <ComVisible(True)> Public Property ColSpan() As Integer
        Get
            Return _ColSpan
        End Get
        Set(ByVal value As Integer)
            If value = _ColSpan Then Exit Property
            ' Same rule as RowSpan, but the item does not resize itself; the change is only
            ' reported through LayoutItemChanged.
            If value < 1 Then Throw New Exception("Value must be greater than or equal to 1")
            _ColSpan = value
            RaiseEvent LayoutItemChanged(Me, New EventArgs)
        End Set
    End Property
    Dim _ColSpan As Integer

    <ComVisible(True)> Public Property LabelPosition() As eLabelPosition
        Get
            Return labelPosition_Local
        End Get
        Set(ByVal value As eLabelPosition)
            labelPosition_Local = value
            ' A top label adds a margin around the item and a left label uses none; the height is
            ' recomputed because GetFieldHeight depends on the position.
            If value = eLabelPosition.Top Then
                Margin = Styles.ControlRendering.DefaultLayoutItemMargin
            Else
                Margin = Styles.ControlRendering.ZeroMargin
            End If
            SetFieldHeight()
        End Set
    End Property
    Private labelPosition_Local As eLabelPosition = eLabelPosition.Left

    ''' <summary>
    ''' The row of the layout grid the layout item has been added to
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Property Row() As Integer
        Get
            Return row_Local
        End Get
        Set(ByVal value As Integer)
            ' Unchanged values are ignored so LayoutItemChanged fires only on a real move in the
            ' grid.
            If value = row_Local Then Exit Property
            row_Local = value
            RaiseEvent LayoutItemChanged(Me, New EventArgs)
        End Set
    End Property
    Private row_Local As Integer

    ''' <summary>
    ''' The column of the layout grid the layout item has been added to
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Property Column() As Integer
        Get
            Return column_Local
        End Get
        Set(ByVal value As Integer)
            If value = column_Local Then Exit Property
            column_Local = value
            RaiseEvent LayoutItemChanged(Me, New EventArgs)
        End Set
    End Property
    Private column_Local As Integer

    Friend Property Group As String

    <ComVisible(True)> Public Overloads ReadOnly Property Padding() As Padding
        Get

            ' Shadows the base Padding with a fixed 4 pixels on every side, used only in label
            ' measurements; the panel's real padding is set to zero in Init.
            Return New Padding(4)

        End Get
    End Property

    ''' <summary>
    ''' Sets the mode for the layout item in the parent grid object.  Normal puts the item into user mode, with the actual field control visible. HideAllRemainsMovable hides ALL field controls, with the control remaining movable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property Mode() As eMode
        Get
            Return mode_Local
        End Get
        Set(ByVal value As eMode)
            mode_Local = value
            ChangeMode()
        End Set
    End Property
    Private mode_Local As eMode

    Private Property Moving() As Boolean

    ''' <summary>
    ''' The data field this property is bound to
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisible(True), Description("The data field this property is bound to")> Public Property BoundField() As String

    Private Property MouseDownPoint() As Point

    ''' <summary>
    ''' Returns the editor control.  There is just a single editor control in the layout item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisible(True)> Public ReadOnly Property Editor() As DraroTro.Library.IControl
        Get
            ' Returns Nothing when empty, and also when the control held is an accepted type that
            ' does not implement IControl.
            If Controls.Count = 0 Then Return Nothing
            Return TryCast(Controls(0), Library.IControl)
        End Get
    End Property

    ''' <summary>
    ''' The way which the label is sized (manually or auto-sizing)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Property LabelSizeMode() As eLabelSizeMode
        Get
            Return _LabelSizeMode
        End Get
        Set(ByVal value As eLabelSizeMode)
            _LabelSizeMode = value
            ' The editor is placed again because GetLabelWidth switches between the manual and
            ' automatic width on this value.
            PositionEditorControl()
        End Set
    End Property
    Dim _LabelSizeMode As eLabelSizeMode

    <ComVisible(True)> Public Property LabelPadding() As Integer
        Get
            Return _LabelPadding
        End Get
        Set(ByVal value As Integer)
            _LabelPadding = value
        End Set
    End Property
    Dim _LabelPadding As Integer = 0

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), ComVisible(True)> Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            ' Every child gets the same font, so the editor's text matches the painted label.
            For Each ctl AS Control In Me.Controls
                ctl.Font=value
            NEXT
        End Set
    End Property

    <ComVisible(True)> Public Property DockControl() As Boolean
        Get
            Return _DockControl
        End Get
        Set(ByVal value As Boolean)
            _DockControl = value
            ' When set, the editor's height follows the item instead of keeping its own; see
            ' PositionEditorControl.
            PositionEditorControl()
        End Set
    End Property
    Dim _DockControl As Boolean

    <ComVisible(True)> Public Property RestrictControlTypes() As Boolean
        Get
            Return _RestrictControlTypes
        End Get
        Set(ByVal value As Boolean)
            ' When false, OnControlAdded accepts any control type instead of throwing.
            _RestrictControlTypes = value
        End Set
    End Property
    Dim _RestrictControlTypes As Boolean = True

    Sub New()
        ' Init runs before any child exists, so its PositionEditorControl calls return early;
        ' BackColor is set afterwards so the panel starts transparent.
        Init()
        BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' OnControlAdded runs after the control is already in the collection, so a second control
        ' makes the count 2 and is refused.
        If Me.Controls.Count = 2 Then Throw New Exception("Only one control may be added to a Layout Item control")
        ' Editors implementing IControl have their Validating relayed through Editor_Validating
        ' and their margin cleared.
        If GetType(Library.IControl).IsAssignableFrom(e.Control.GetType) Then
            Dim c As Library.IControl = e.Control
            AddHandler c.Validating, AddressOf Editor_Validating
            e.Control.Margin = Styles.ControlRendering.ZeroMargin
            ' A control whose type is exactly CheckBox draws its own caption, so a left label
            ' shrinks to 2 pixels, and IgnoreParentSettings makes GetLabelWidth keep that value;
            ' its hover is routed to the tooltip handler.
            If e.Control.GetType Is GetType(CheckBox) Then
                IgnoreParentSettings = True
                If LabelPosition = eLabelPosition.Left Then LabelWidth = 2
                AddHandler e.Control.MouseHover, AddressOf LayoutItem_MouseHover
            End If
        ElseIf e.Control.GetType.IsSubclassOf(GetType(DataGridView)) Then
            ' IsSubclassOf is strict, so DataGridView itself and GridPanel itself fall through to
            ' the RestrictControlTypes check, while GridPanel types one or two levels down are
            ' accepted unchanged.
            e.Control.Margin = Styles.ControlRendering.ZeroMargin
        ElseIf e.Control.GetType.IsSubclassOf(GetType(GridPanel)) Then
            'do nothing for this unless we restrict subtypes
        ElseIf e.Control.GetType.BaseType.IsSubclassOf(GetType(GridPanel)) Then
            'do nothing for this unless we restrict subtypes
        ElseIf RestrictControlTypes Then
            ' Anything not matched above is refused while RestrictControlTypes is true.
            Throw New Exception("Invalid control type")
        End If
        MyBase.OnControlAdded(e)
    End Sub

    Private Sub Editor_Validating(ByVal sender As Object, ByVal e As DraroTro.Library.ValidatingEventArgs)
        RaiseEvent Validating(sender, e)
    End Sub

#Region " Event Handlers "

    Private Sub LayoutItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim TextRect As Rectangle = GetTextRectangle()
        Dim TextColor As Color
        If Me.Enabled Then
            TextColor = Me.ForeColor
        Else
            TextColor = Styles.Colors.DefaultDisabledTextColor
        End If
        ' String.Format turns a Nothing Text into an empty string; the text is centred vertically
        ' in the rectangle from GetTextRectangle.
        TextRenderer.DrawText(e.Graphics, String.Format("{0}", Text), MyBase.Font, TextRect, TextColor, TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
    End Sub

    Private Sub LayoutItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any resize snaps the height back to the field height, so the item cannot be made taller
        ' or shorter by hand.
        SetFieldHeight()
    End Sub

    Private Sub LayoutItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Me.Mode = eMode.Design Then
            ' The grab point is kept in client coordinates so MouseMove can shift the item by the
            ' pointer's offset from it.
            Me.MouseDownPoint = e.Location
            Me.Moving = True
        End If

    End Sub

    Private Sub LayoutItem_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Me.Mode = eMode.Design Then
            Me.Moving = False
            ' LayoutItemChanged is raised after every design-mode drag, even when the item did not
            ' move.
            RaiseEvent LayoutItemChanged(Me, New EventArgs)
        End If

    End Sub

    Private Sub LayoutItem_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Recorded on every move, in any mode, so MouseHover can tell whether the pointer rests on
        ' the label.
        HoverText = GetTextRectangle.Contains(e.Location)

        If Me.Mode = eMode.Design Then
            If Me.Moving Then
                ' Because the item moves with the pointer, the grab point returns to the same
                ' client position: grabbed at (10,5) and moved to (14,5), the item shifts 4 pixels
                ' right and the pointer is again at (10,5).
                Dim xDiff As New Point(e.Location.X - Me.MouseDownPoint.X, e.Location.Y - Me.MouseDownPoint.Y)
                Me.Location = New Point(Me.Location.X + xDiff.X, Me.Location.Y + xDiff.Y)
            End If
        End If

    End Sub

    Private Sub LayoutItem_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' Layout is suspended while the editor's bounds are set one by one, avoiding nested layout
        ' passes.
        SuspendLayout()
        PositionEditorControl()
        ResumeLayout()
    End Sub

    Private Sub LayoutItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        ' Hovering the label raises the tooltip event and stops, so the CheckBox branch below only
        ' runs when the pointer is elsewhere.
        If HoverText Then
            If Not String.IsNullOrEmpty(ToolTipText) Then
                RaiseEvent LayoutItemTooltip(Me, New ToolTipEventArgs(Me.Text, ToolTipText))
            End If
            Exit Sub
        End If
        ' This handler is also attached to CheckBox editors in OnControlAdded, where the sender is
        ' the CheckBox itself.
        If sender.GetType Is GetType(CheckBox) Then
            If Not String.IsNullOrEmpty(ToolTipText) Then
                RaiseEvent LayoutItemTooltip(Me, New ToolTipEventArgs(Me.Text, ToolTipText))
            End If
        End If
    End Sub

    Private HoverText As Boolean

#End Region

#Region " Private Methods "

    Private Sub Init()

        Cursor = Cursors.Default
        ' These setters run now: RowSpan and ColSpan differ from their initial zero, so
        ' SetFieldHeight runs and LayoutItemChanged is raised before any handler is attached.
        LabelSizeMode = eLabelSizeMode.Auto
        LabelPosition = eLabelPosition.Left
        LabelWidth = 120

        RowSpan = 1
        ColSpan = 1
        BorderStyle = BorderStyle.None
        ' The real padding is zero; the shadowed Padding property is only used in measurements.
        MyBase.Padding = Styles.ControlRendering.ZeroMargin
        AddHandler Paint, AddressOf LayoutItem_Paint
        AddHandler Resize, AddressOf LayoutItem_Resize
        AddHandler MouseDown, AddressOf LayoutItem_MouseDown
        AddHandler MouseUp, AddressOf LayoutItem_MouseUp
        AddHandler MouseMove, AddressOf LayoutItem_MouseMove
    End Sub

    Private Sub SetFieldHeight()
        ' The handler is detached while the height is set so the resulting Resize does not call
        ' back into SetFieldHeight.
        RemoveHandler Resize, AddressOf LayoutItem_Resize
        ' A left label gives 24 per row, so RowSpan 2 gives a height of 48.
        Dim NewHeight As Integer = GetFieldHeight() * RowSpan
        Me.Height = NewHeight
        AddHandler Resize, AddressOf LayoutItem_Resize
    End Sub

    Friend Sub PositionEditorControl()
        ' There is nothing to place until an editor is added.
        If Controls.Count = 0 Then Exit Sub
        Dim ctl As Control = Controls(0)
        Dim Top As Integer = GetControlTop()
        ' Docking and size limits are cleared so the explicit bounds below are not overridden; a
        ' zero maximum size means no limit.
        ctl.Dock = DockStyle.None
        ctl.MinimumSize = New Size(0, 0)
        ctl.MaximumSize = New Size(0, 0)
        Dim ctlHeight As Integer
        ' A docked editor fills the item's height, below the label when it sits on top; otherwise
        ' the editor keeps its own height.
        If DockControl Then
            If LabelPosition = eLabelPosition.Left Then
                ctlHeight = Me.Height
            Else
                ctlHeight = Me.Height - Top
            End If
        Else
            ctlHeight = ctl.Height
        End If

        Dim LabelWidth As Integer
        Dim ctlWidth As Integer
        ' This local holds the resolved width from GetLabelWidth: an item 300 wide with a 90-pixel
        ' label puts the editor at x 90 with width 210. A top label gives the editor the full
        ' width.
        If LabelPosition = eLabelPosition.Left Then
            LabelWidth = GetLabelWidth()
            ctlWidth = Me.Width - LabelWidth
        Else
            LabelWidth = 0
            ctlWidth = Me.Width
        End If
        ctl.Left = LabelWidth
        ctl.Top = Top
        ctl.Width = ctlWidth
        ctl.Height = ctlHeight
    End Sub

    Private Sub ChangeMode()
        ' Normal shows the editor in a plain transparent item; every other mode hides it and shows
        ' a white bordered box with a move cursor, which the design-mode drag handlers act on.
        If Mode = eMode.Normal Then
            BorderStyle = BorderStyle.None
            BackColor = Color.Transparent
            Cursor = Cursors.Default
            If Controls.Count = 1 Then Controls(0).Visible = True
        Else
            BorderStyle = BorderStyle.FixedSingle
            BackColor = Color.White
            Cursor = Cursors.SizeAll
            If Controls.Count = 1 Then Controls(0).Visible = False
        End If
    End Sub

    Private Sub ConfigureToolTip()
        ' Turning tooltips off removes the existing one; otherwise a new one is built with the
        ' label text as title.
        If Not ShowToolTips Then
            ClearToolTip()
            Exit Sub
        End If
        SetToolTip(Text, ToolTipText, ToolTipIcon.Info)
    End Sub

    Private Sub SetToolTip(ByVal Title As String, ByVal Body As String, ByVal Icon As ToolTipIcon)
        ' The previous tooltip is cleared first so only one is attached to this control.
        ClearToolTip()
        ToolTip = New ToolTip()
        ToolTip.SetToolTip(Me, Body)
        ToolTip.ToolTipTitle = Title
        ToolTip.ToolTipIcon = Icon
    End Sub

    Private Sub ClearToolTip()
        If ToolTip Is Nothing Then Exit Sub
        ToolTip.RemoveAll()
        ToolTip.Dispose()
    End Sub

    ''' <summary>
    ''' Forces validation of the input control
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Sub ForceValidate()
        ' With no editor there is nothing to validate; otherwise handlers receive the same sender
        ' as when the editor raises Validating itself.
        If Editor Is Nothing Then Exit Sub
        RaiseEvent Validating(Editor, New DraroTro.Library.ValidatingEventArgs)
    End Sub

#End Region

#Region " Private Properties "

    Private Function GetTextSize() As Size
        Dim Cap As String
        Cap = Me.Text
        ' An empty caption is measured as one space so the label still has one line's height.
        If String.IsNullOrEmpty(Cap) Then Cap = " "
        Return TextRenderer.MeasureText(Cap, MyBase.Font)
    End Function

#End Region

#Region " Internal Functions "

    Private Function GetControlTop() As Integer

        If Controls.Count = 1 Then
            If LabelPosition = eLabelPosition.Left Then
                ' A left label centres the editor vertically, or pins it to the top when it is
                ' taller than the item: height 24 and editor 21 give 1.5, which CInt rounds to 2.
                ' A top label puts the editor 15 pixels down.
                If Controls(0).Height > Me.Height Then Return 0
                Return CInt(((Me.Height - Controls(0).Height) / 2))
            End If
            Return 15
        End If

        ' With no editor there is no offset.
        Return 0

    End Function

    Private Function GetLabelWidth() As Integer
        ' IgnoreParentSettings forces the manual LabelWidth even in Auto mode; otherwise
        ' AutoLabelWidth applies, which falls back to the measured text width.
        If LabelSizeMode = eLabelSizeMode.Manual OrElse IgnoreParentSettings Then Return LabelWidth
        Return Me.AutoLabelWidth
    End Function

    Private Function GetTextRectangle() As Rectangle

        ' The rectangle is the label width plus 8, the horizontal total of the shadowed Padding,
        ' and one line of text high.
        If LabelPosition = eLabelPosition.Top Then
            Dim textRectangle As RectangleF = New RectangleF(0, 0, GetLabelWidth() + Me.Padding.Size.Width, GetTextSize.Height)
            Return Rectangle.Round(textRectangle)
        Else
            ' A left label is centred in the field height: with text 15 high, (24 - 15) / 2 = 4.5,
            ' which Rectangle.Round makes 4.
            Dim textRectangle As RectangleF = New RectangleF(0, (GetFieldHeight() - GetTextSize.Height) / 2, GetLabelWidth() + Me.Padding.Size.Width, GetTextSize.Height)
            Return Rectangle.Round(textRectangle)
        End If

    End Function

#End Region

#Region " Public Functions "

    <ComVisible(True)> Public Function GetFieldHeight() As Integer

        ' A left label shares the 24-pixel row with the editor; a top label adds the style's label
        ' height plus 4 pixels of spacing.
        Dim FieldHeight As Integer = 24
        If LabelPosition = eLabelPosition.Left Then Return FieldHeight

        Dim captionHeight As Integer = Styles.ControlRendering.DefaultLabelHeight
        FieldHeight += captionHeight
        FieldHeight += 4
        Return FieldHeight

    End Function

#End Region

End Class
