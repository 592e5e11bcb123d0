' Shows a hosted control in a pop-up form placed just below its owning drop-down control, without
' taking activation, and fades it in through a FormFader. Show positions the form and shows it
' owned by the drop-down control on the first call, or fades it back in on later calls. It then
' follows the Deactivate event of that control's parent form. When that form deactivates, a short
' one-shot timer hides the pop-up unless the hosted or owning control has focus; moving the parent
' form or pressing Escape also hides it. DisableHide is the shared guard that turns Hide into a
' no-op while a fade-in is under way.
Imports DraroTro.Library
Imports System.ComponentModel

<System.Runtime.InteropServices.ComVisible(True)> _
Public MustInherit Class BaseDropDownForm
    Inherits Form

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustOverride Property SelectedValue() As Object

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustOverride Sub FitToContent()

    ''' <summary>
    ''' Re-raised from the hosted control's LostFocus with this form as sender, so owners can listen
    ''' to the form rather than to the control.
    ''' </summary>
    Friend Event LostFocus As EventHandler

    Private WithEvents formFader As FormFader
    ''' <summary>
    ''' One-shot delay of 20 ms between parent-form deactivation and hiding; each Tick switches it
    ''' off again.
    ''' </summary>
    Private WithEvents formDeactivateTimer As Timer

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Adds an extra window-class style bit to the base parameters; it takes effect when
            ' the window handle is created.
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            ' Lets the pop-up appear without pulling activation away from the form that owns the
            ' drop-down control.
            Return True
        End Get
    End Property

    Private WithEvents _HostedControl As Control
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property HostedControl() As Control
        Get
            Return Me._HostedControl
        End Get
        Set(ByVal Value As Control)
            Me._HostedControl = Value
        End Set
    End Property

    Private WithEvents _ParentControl As BaseDropDownControl
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ParentControl() As BaseDropDownControl
        Get
            Return Me._ParentControl
        End Get
        Set(ByVal Value As BaseDropDownControl)
            Me._ParentControl = Value
        End Set
    End Property

    Private WithEvents _ParentForm As System.Windows.Forms.Form
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property ParentForm() As System.Windows.Forms.Form
        Get
            Return Me._ParentForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me._ParentForm = Value
        End Set
    End Property

    Private _DisableHide As Boolean

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property DisableHide() As Boolean
        Get
            Return _DisableHide
        End Get
        Set(ByVal Value As Boolean)
            _DisableHide = Value
        End Set
    End Property

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ownerControl As Control)
        ' The cast throws InvalidCastException when the owner is not a BaseDropDownControl;
        ' ParentControl must be set because Show, PositionForm and the timer all read it.
        ParentControl = CType(ownerControl, BaseDropDownControl)
        Init()
    End Sub

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview, set in Init, lets Escape reach this handler even when the hosted control has
        ' focus; SuppressKeyPress keeps the key from reaching that control.
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Hide()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Hosted_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _HostedControl.LostFocus
        RaiseEvent LostFocus(Me, New EventArgs)
    End Sub

    '******************************************************** Normal methods *******************************************************

    Private Sub _ParentForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Not wired with Handles: Show attaches this to the current parent form's Deactivate. A
        ' disposed form, a fade-in in progress or the mouse over the pop-up each skip the hide.
        If Me.IsDisposed Then Exit Sub
        If DisableHide Then Exit Sub
        If Me.HasMouseFocus Then Exit Sub
        StartFormDeactivateTimer()
    End Sub

    Private Sub _ParentForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ParentForm.Move
        ' Re-anchors first so the form follows the parent, then hides; Hide does nothing while
        ' DisableHide is set.
        PositionForm()
        Hide()
    End Sub

    Private Sub FormFader_FadeInComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles formFader.FadeInComplete
        DisableHide = False
    End Sub

    Private Sub DropDownForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Detaching during FitToContent stops the size changes it makes from re-entering this
        ' handler.
        RemoveHandler Me.Resize, AddressOf DropDownForm_Resize
        FitToContent()
        AddHandler Me.Resize, AddressOf DropDownForm_Resize
    End Sub

    Private Sub formTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles formDeactivateTimer.Tick
        ' Disabled first so the timer fires once per StartFormDeactivateTimer call.
        formDeactivateTimer.Enabled = False
        If HostedControl.Focused OrElse ParentControl.Focused Then Exit Sub
        Hide()
    End Sub

    '******************************************************** Methods *******************************************************

    Private Sub Init()
        ' Starts True, so no Hide takes effect until a fade-in finishes and clears it.
        DisableHide = True
        ShowInTaskbar = False
        DoubleBuffered = True
        KeyPreview = True
        StartPosition = FormStartPosition.Manual
        MinimumSize = New Size(50, 12)
        ' Bounds for whatever size FitToContent picks.
        MaximumSize = New Size(500, 600)
        formDeactivateTimer = New Timer
        formDeactivateTimer.Interval = 20
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.UpdateStyles()

        ' Starts fully transparent; the fader brings it up to visible.
        Opacity = 0
        formFader = New FormFader(Me, 1)
        formFader.Wait = True
    End Sub

#Region " Show "

    ''' <summary>
    ''' Shows the dropdown and fades it in</summary> 
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shadows Sub Show()
        PositionForm()
        ' The first Show creates the window owned by ParentControl; later calls reuse it and fade
        ' in again.
        If Not isShown Then
            isShown = True
            MyBase.Show(ParentControl)
        Else
            FadeIn()
        End If
        ' Moves the Deactivate subscription from the previous parent form to the current one, so
        ' only one form is followed and repeated Show calls don't stack handlers.
        If _ParentForm IsNot Nothing Then RemoveHandler _ParentForm.Deactivate, AddressOf _ParentForm_Deactivate
        ParentForm = ParentControl.GetParentForm
        AddHandler _ParentForm.Deactivate, AddressOf _ParentForm_Deactivate
    End Sub

    Protected Sub PositionForm()
        If ParentControl.IsDisposed Then Exit Sub
        ' The top-left corner goes at the control's bottom-left in screen coordinates: a control
        ' at screen (100, 200) that is 21 high puts the form at (100, 221).
        Location = ParentControl.PointToScreen(New Drawing.Point(0, ParentControl.Height))
    End Sub

    Private isShown As Boolean

    Protected Shadows Sub Close()
        ' Reads _ParentForm, which Show sets.
        RemoveHandler _ParentForm.Deactivate, AddressOf _ParentForm_Deactivate
        formFader.FadeFormOut()
        MyBase.Close()
    End Sub

#End Region

    ''' <summary> Hides the dropdown window </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Shadows Sub Hide()
        If DisableHide Then Exit Sub
        Me.Visible = False
    End Sub

#Region " FadeIn "

    Friend Sub FadeIn()
        ' Held True across the fade so that a deactivation or a move during it can't hide the
        ' form.
        DisableHide = True
        Opacity = 0
        Me.Visible = True
        formFader.FadeFormIn(False)
        DisableHide = False
    End Sub

#End Region


    Private Sub StartFormDeactivateTimer()
        ' Turning it off then on restarts the interval, so repeated deactivations push the hide
        ' back rather than overlap.
        formDeactivateTimer.Enabled = False
        formDeactivateTimer.Enabled = True
    End Sub

End Class
