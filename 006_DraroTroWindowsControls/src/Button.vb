' A concrete button that supplies default normal, hover and pressed background images from
' resources and adds the IControl members. Its Type picks a standard DialogResult, and Value
' exposes that same DialogResult as an Object. Every constructor goes through Init, which sets the
' width first so that the base resize logic slices the images, then sets the text, type and
' action. The base Validating event is passed on as IControl.Validating, and
' ValidatingEventArgs.IsError decides whether validation is cancelled.
Imports System
Imports DraroTro.Library
Imports System.Drawing
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

<ToolboxBitmap(GetType(Button), "Button.bmp")> Public Class Button
    Inherits BaseButton
    Implements IControl

#Region "Methods"

    ''' <summary>
    ''' Raised from Me_Validating; setting IsError cancels the base Validating, which in Windows
    ''' Forms keeps focus on the button.
    ''' </summary>
    Public Event Validating(ByVal sender As Object, ByVal e As ValidatingEventArgs) Implements Library.IControl.Validating

#End Region

#Region "Properties"

    ''' <summary>
    ''' Reads and writes DialogResult; setting an object that cannot convert to DialogResult makes
    ''' CType throw.
    ''' </summary>
    Public Property Value As Object Implements IControl.Value
        Get
            Return CType(Me.DialogResult, Object)
        End Get
        Set(ByVal value As Object)
            Me.DialogResult = CType(value, Global.System.Windows.Forms.DialogResult)
        End Set
    End Property

    Public Property DockInFooter As Boolean Implements Library.IControl.DockInFooter

    <Browsable(False), ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Result As Integer = -1

    <ComponentModel.Description("The type of button")> Public Property Type As eButtonType
        Get
            Return _Type
        End Get
        Set(ByVal Value As eButtonType)
            Me._Type = Value

            ' Setting Type overwrites DialogResult: Save and Yes both give Yes, and Custom clears
            ' it to None.
            Select Case Value
                Case eButtonType.Cancel
                    DialogResult = System.Windows.Forms.DialogResult.Cancel
                Case eButtonType.Custom
                    DialogResult = System.Windows.Forms.DialogResult.None
                Case eButtonType.No
                    DialogResult = System.Windows.Forms.DialogResult.No
                Case eButtonType.Ok
                    DialogResult = System.Windows.Forms.DialogResult.OK
                Case eButtonType.Save
                    DialogResult = System.Windows.Forms.DialogResult.Yes
                Case eButtonType.Yes
                    DialogResult = System.Windows.Forms.DialogResult.Yes
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Custom by default, matching the None DialogResult that a new button starts with.
    ''' </summary>
    Private _Type As eButtonType = eButtonType.Custom

    Public Property Locked As Boolean Implements IControl.Locked

    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
    ComponentModel.Browsable(False)>
    Public Property Pressed As Boolean
        Get
            Return _Pressed
        End Get
        Set(ByVal value As Boolean)
            Me._Pressed = value

            Invalidate()
        End Set
    End Property
    Private _Pressed As Boolean

    <ComponentModel.Description("The background button image to use when the cursor hovers over the button")>
    Public Overrides Property ButtonHoverImage As Image
        Get
            Return _ButtonHoverImage
        End Get
        Set(value As Image)
            Me._ButtonHoverImage = value
        End Set
    End Property
    ''' <summary>
    ''' Field initializers run after the base constructor but before the constructor body, so these
    ''' defaults are in place when Init's width change triggers the base Resize handler that slices
    ''' them.
    ''' </summary>
    Private _ButtonHoverImage As Image = My.Resources.ButtonHover

    <ComponentModel.Description("The background button image to use")>
    Public Overrides Property ButtonImage As Image
        Get
            Return _ButtonImage
        End Get
        Set(value As Image)
            Me._ButtonImage = value
        End Set
    End Property
    Private _ButtonImage As Image = My.Resources.Button

    <ComponentModel.Description("The background button image to use when the button is in the pressed state")>
    Public Overrides Property ButtonPressedImage As Image
        Get
            Return _ButtonPressedImage
        End Get
        Set(value As Image)
            Me._ButtonPressedImage = value
        End Set
    End Property
    Private _ButtonPressedImage As Image = My.Resources.ButtonPressed

#End Region

#Region "Child Classes"

#Region "Enums"

    Public Enum eButtonType As Integer
        Ok = 0
        Save = 1
        Yes = 2
        No = 3
        Cancel = 4
        Custom = 5
    End Enum

#End Region

#End Region

#Region "Constructors"

    Public Sub New()
        Init("", 0, eButtonType.Custom)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Action As Integer)
        Init(Text, Action, eButtonType.Custom)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Type As eButtonType)
        Init(Text, 0, Type)
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Validating
        Dim v As New ValidatingEventArgs

        RaiseEvent Validating(Me, v)
        ' A fresh ValidatingEventArgs is made for each validation, and Cancel follows only its
        ' IsError.
        e.Cancel = v.IsError
    End Sub

#End Region

#Region "Methods"

    Private Sub Init(ByVal Text As String, ByVal Action As Integer, ByVal Type As eButtonType)
        ' Width is set first, and a width change raises Resize, which runs AutoFit again and
        ' rebuilds the fitted images; setting Text afterwards only repaints.
        Width = FixedWidth
        Me.Text = Text
        Me.Type = Type
        Me.Action = Action
    End Sub

    ''' <summary>
    ''' Hides Control.Focus, which returns a Boolean; this version discards that result.
    ''' </summary>
    Public Overloads Sub Focus()
        MyBase.Focus()
    End Sub


#End Region

End Class
