''' <summary>
''' Button controls are typically used to perform actions when a user clicks them. The action parameter is used to determine what action to perform
''' when double clicked. Actions (custom) are defined by each program, standard actions are defined in StandardActions
''' </summary>
''' <remarks></remarks>
<Drawing.ToolboxBitmap(GetType(Button), "Button.bmp"), Runtime.InteropServices.ComVisible(True)> Public Class Button
    Inherits BaseButton
    Implements Library.IControl

    ''' <summary>
    ''' Raised from the base Validating handler with fresh arguments each time, so a subscriber sets
    ''' IsError to keep focus on the button.
    ''' </summary>
    Public Event Validating As EventHandler(Of Library.ValidatingEventArgs) Implements Library.IControl.Validating

    ''' <summary>
    ''' The value of the button, which is its dialog result
    ''' </summary>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> Public Property Value() As Object Implements Library.IControl.Value
        Get
            ' Value is the boxed DialogResult, so reading it after Type has been set gives the
            ' result that Type mapped to.
            Return DialogResult
        End Get
        Set(ByVal value As Object)
            ' Nothing converts to DialogResult.None and an unconvertible value throws
            ' InvalidCastException. Type is not updated, so Type and Value can disagree after
            ' this.
            DialogResult = CType(value, DialogResult)
        End Set
    End Property

    ''' <summary>
    ''' True to instruct a parent Dialog to dock this control in the bottom dialog footer, false if the control stays in the dialog client area
    ''' </summary>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> Property DockInFooter() As Boolean Implements Library.IControl.DockInFooter
    ''' <summary>
    ''' Identifies the button as one that would cause a dialog to close and indicates the button that was pressed as if DialogResult had been called
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), ComponentModel.Browsable(False), Runtime.InteropServices.ComVisible(True)> Property Result() As Integer = -1
    ''' <summary>
    ''' The type of button
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <ComponentModel.Description("The type of button"), Runtime.InteropServices.ComVisible(True)> Public Overloads Property Type() As eButtonType
        Get
            Return _Type
        End Get
        Set(ByVal Value As eButtonType)
            _Type = Value
            ' Save and Yes both map to DialogResult.Yes, so a dialog cannot tell them apart by its
            ' result. Custom clears the result so the button does not close a dialog.
            Select Case Value
                Case eButtonType.Cancel
                    DialogResult = DialogResult.Cancel
                Case eButtonType.Custom
                    DialogResult = DialogResult.None
                Case eButtonType.No
                    DialogResult = DialogResult.No
                Case eButtonType.Ok
                    DialogResult = DialogResult.OK
                Case eButtonType.Save, eButtonType.Yes
                    DialogResult = DialogResult.Yes
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Custom matches the DialogResult.None that a button starts with, so the two agree before Type
    ''' is first set.
    ''' </summary>
    Dim _Type As eButtonType = eButtonType.Custom

    Public Overloads Property Locked() As Boolean Implements Library.IControl.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property
    Dim _Locked As Boolean

    'This property is for internal use
    <Runtime.InteropServices.ComVisible(True), ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property Pressed() As Boolean
        Get
            Return _Pressed
        End Get
        Set(ByVal Value As Boolean)
            _Pressed = Value
            ' Repaints at once so the pressed image shows without waiting for a mouse event.
            Me.Invalidate()
        End Set
    End Property
    Dim _Pressed As Boolean

    <ComponentModel.Description("The background button image to use when the cursor hovers over the button"), Runtime.InteropServices.ComVisible(True)> Overrides Property ButtonHoverImage() As Drawing.Image
        Get
            Return _ButtonHoverImage
        End Get
        Set(ByVal value As Drawing.Image)
            _ButtonHoverImage = value
        End Set
    End Property
    Dim _ButtonHoverImage As Drawing.Image = My.Resources.ButtonHover

    <ComponentModel.Description("The background button image to use"), Runtime.InteropServices.ComVisible(True)> Overrides Property ButtonImage() As Drawing.Image
        Get
            Return _ButtonImage
        End Get
        Set(ByVal value As Drawing.Image)
            _ButtonImage = value
        End Set
    End Property
    Dim _ButtonImage As Drawing.Image = My.Resources.Button

    <ComponentModel.Description("The background button image to use when the button is in the pressed state"), Runtime.InteropServices.ComVisible(True)> Overrides Property ButtonPressedImage() As Drawing.Image
        Get
            Return _ButtonPressedImage
        End Get
        Set(ByVal value As Drawing.Image)
            _ButtonPressedImage = value
        End Set
    End Property
    Dim _ButtonPressedImage As Drawing.Image = My.Resources.ButtonPressed

    ''' <summary>
    ''' User a default text and custom action of no action
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' Action 0 stands for no custom action here and in the Type constructor.
        Init("", 0, eButtonType.Custom)
    End Sub

    ''' <summary>
    ''' Creates a new button with a custom action
    ''' </summary>
    ''' <param name="Text">The text to display in the botton</param>
    ''' <param name="Action">The custom action to pass back to the host on button press</param>
    ''' <remarks></remarks>
    Sub New(ByVal Text As String, ByVal Action As Integer)
        Init(Text, Action, eButtonType.Custom)
    End Sub

    ''' <summary>
    ''' Creates a new button of a standard type with no custom action
    ''' </summary>
    ''' <param name="Text">Text to display in the button</param>
    ''' <param name="Type">the button type</param>
    ''' <remarks></remarks>
    Sub New(ByVal Text As String, ByVal Type As eButtonType)
        Init(Text, 0, Type)
    End Sub

    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Validating
        Dim Args As New Library.ValidatingEventArgs
        RaiseEvent Validating(Me, Args)
        ' A validation error cancels the focus change, so focus stays on this button.
        e.Cancel = Args.IsError
    End Sub

    Private Sub Init(ByVal Text As String, ByVal Action As Integer, ByVal Type As eButtonType)
        ' Width is fixed for every button. Type is set before Action so DialogResult is in place
        ' for whatever Action does.
        Me.Width = FixedWidth
        Me.Text = Text
        Me.Type = Type
        Me.Action = Action
    End Sub

    ''' <summary>
    ''' OtherButton is the name older designers give Custom.
    ''' </summary>
    Enum eButtonType
        Ok
        Save
        Yes
        No
        Cancel
        Custom
        OtherButton = Custom
    End Enum

    ''' <summary>
    ''' Exists to satisfy IControl.Focus, which has no return value. The Boolean result of the base
    ''' Focus call is discarded.
    ''' </summary>
    Public Shadows Sub Focus() Implements Library.IControl.Focus
        MyBase.Focus()
    End Sub

End Class
