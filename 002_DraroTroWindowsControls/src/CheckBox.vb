' Extends the standard Windows Forms check box so it can serve both as a form field exposing a
' generic Value and as a menu entry with a display index and anchor. Init, called from both
' constructors, turns on custom painting and wires the base Validating and CheckedChanged events
' to private handlers. Those handlers turn the base events into this control's own Validating and
' ValueChanged events. While Locked is set, they flip any user change straight back. Painting adds
' a focus overlay when the box has no text, and resizing always pins the height.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports DraroTro.Library
Imports System.Runtime.InteropServices


<ComVisible(True)> _
<ToolboxBitmap(GetType(CheckBox), "CheckBox.bmp")> _
Public Class CheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements IControl, IMenuItem

#Region " Interface Methods "

    ''' <summary>
    ''' Raised from Me_CheckChanged only when the check state changes while the control is not
    ''' locked, so a reverted change never reaches subscribers.
    ''' </summary>
    Public Event ValueChanged As EventHandler

    Public Event Validating As EventHandler(Of ValidatingEventArgs) _
        Implements IControl.Validating

    Public Event DisplayIndexChanged As EventHandler(Of DraroTro.Library.IndexEventArgs) _
        Implements IMenuItem.DisplayIndexChanged

    Public Event MenuItemAnchorChanged As EventHandler _
        Implements IMenuItem.MenuItemAnchorChanged

    Private _DockInFooter As Boolean
    <ComVisible(True)> _
    Public Property DockInFooter() As Boolean _
        Implements DraroTro.Library.IControl.DockInFooter
        Get
            Return _DockInFooter
        End Get
        Set(ByVal value As Boolean)
            _DockInFooter = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the generic field value onto Checked; the setter goes through CBool, so Nothing becomes
    ''' False and a value with no Boolean conversion throws.
    ''' </summary>
    <ComVisible(True)> _
    Public Property Value() As Object _
        Implements DraroTro.Library.IControl.Value
        Get
            Return Me.Checked
        End Get
        Set(ByVal value As Object)
            Me.Checked = CBool(value)
        End Set
    End Property

    Private _Locked As Boolean
    ''' <summary>
    ''' Read by Me_CheckChanged: while True, any change to Checked is undone right after it happens.
    ''' </summary>
    <ComVisible(True)> _
    Public Property Locked() As Boolean _
        Implements DraroTro.Library.IControl.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property

    Private _ValidateImmediately As Boolean
    <ComVisible(True)> _
    Public Property ValidateImmediately() As Boolean
        Get
            Return _ValidateImmediately
        End Get
        Set(ByVal value As Boolean)
            _ValidateImmediately = value
        End Set
    End Property

    Private _DisplayIndex As Integer
    ''' <summary>
    ''' The setter raises DisplayIndexChanged with the old and new index even when the value does
    ''' not change.
    ''' </summary>
    <ComVisible(True)> _
    Public Property DisplayIndex() As Integer Implements IMenuItem.DisplayIndex
        Get
            Return _DisplayIndex
        End Get
        Set(ByVal value As Integer)
            Dim oldIndex As Integer = _DisplayIndex
            _DisplayIndex = value
            RaiseEvent DisplayIndexChanged(Me, New Library.IndexEventArgs(oldIndex, value))
        End Set
    End Property

    Private _MenuItemAnchor As DraroTro.Library.eMenuItemAnchor = DraroTro.Library.eMenuItemAnchor.None
    ''' <summary>
    ''' The setter raises MenuItemAnchorChanged on every assignment, including one that repeats the
    ''' current value.
    ''' </summary>
    <ComVisible(True)> _
    Public Property MenuItemAnchor() As DraroTro.Library.eMenuItemAnchor Implements DraroTro.Library.IMenuItem.MenuItemAnchor
        Get
            Return _MenuItemAnchor
        End Get
        Set(ByVal value As DraroTro.Library.eMenuItemAnchor)
            _MenuItemAnchor = value
            RaiseEvent MenuItemAnchorChanged(Me, New System.EventArgs)
        End Set
    End Property

    Private _Action As Integer
    <ComVisible(True)> _
    Public Property Action() As Integer
        Get
            Return _Action
        End Get
        Set(ByVal value As Integer)
            _Action = value
        End Set
    End Property

#End Region


    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Init runs before Text and Action are set, so the event handlers are already attached when
    ''' these assignments happen.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal action As Integer)
        Init()
        Me.Text = text
        Me.Action = action
    End Sub

    ''' <summary>
    ''' A handler that sets IsError makes this cancel the base Validating event, which keeps focus
    ''' in the control.
    ''' </summary>
    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim args As New ValidatingEventArgs
        RaiseEvent Validating(Me, args)
        e.Cancel = args.IsError
    End Sub

    Private Sub Me_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.Locked Then
            ' The handler is detached so that the corrective toggle below does not re-enter this
            ' method and flip the value forward again.
            RemoveHandler CheckedChanged, AddressOf Me_CheckChanged
            Me.Checked = Not Me.Checked 'Force the check value back.
            AddHandler CheckedChanged, AddressOf Me_CheckChanged
        Else
            ' Only unlocked changes reach this line.
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every CheckedChanged, including the reverting toggle made while locked. The fresh
    ''' args are not inspected afterwards, so a handler that flags an error has no effect here.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        If ValidateImmediately Then
            RaiseEvent Validating(Me, New ValidatingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Repaints so that OnPaint can draw or clear the focus overlay.
    ''' </summary>
    Private Sub CheckBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        Me.Invalidate()
    End Sub

    Private Sub CheckBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        Me.Invalidate()
    End Sub

    Private Sub CheckBox_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Setting Height raises Resize again, so the handler is detached while it forces the
        ' height to 20 and then re-attached.
        RemoveHandler Me.Resize, AddressOf CheckBox_Resize
        Me.Height = 20
        AddHandler Me.Resize, AddressOf CheckBox_Resize
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' With no text to carry a focus cue, focus is shown by tinting the glyph area instead.
        If Me.Focused AndAlso String.IsNullOrEmpty(Me.Text) Then
            'selected state
            Dim glyphSize As Size = CheckBoxRenderer.GetGlyphSize(e.Graphics, CheckBoxState.UncheckedNormal)
            Dim r As New Rectangle(0, 3, glyphSize.Width, glyphSize.Height)
            ' Alpha 50 of 255 gives a light translucent tint, so the glyph stays visible under the
            ' fill.
            Using b As New SolidBrush(Color.FromArgb(50, Styles.Colors.DefaultFocusBorderColor))
                e.Graphics.FillRectangle(b, r)
            End Using
            ControlPaint.DrawBorder(e.Graphics, r, Styles.Colors.DefaultFocusBorderColor, ButtonBorderStyle.Solid)
        End If
    End Sub

    ''' <summary>
    ''' Shared setup for both constructors. The handlers added here are the only route from the base
    ''' events to Me_Validating and Me_CheckChanged.
    ''' </summary>
    Private Sub Init()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
           ControlStyles.OptimizedDoubleBuffer Or _
           ControlStyles.ResizeRedraw Or _
           ControlStyles.UserPaint, True)
        UpdateStyles()
        Me.Cursor = Cursors.Default
        AddHandler MyBase.Validating, AddressOf Me_Validating
        AddHandler Me.CheckedChanged, AddressOf Me_CheckChanged
    End Sub

    <ComVisible(True)> _
    Public Shadows Sub Focus() Implements IControl.Focus
        MyBase.Focus()
    End Sub
End Class
