Imports System.Windows.Forms
Imports DraroTro.Library

''' <summary> Displays a message to the user </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class MessageBox
    Inherits MessageForm

    ''' <summary> 
    ''' Creates a new MessageBox object </summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="Title">The title of the message box</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal Title As String)
        Me.Title = "Alert"
        Me.Message = Message
        Me.Title = Title
        ' With two strings, the second one is the title and the icon is always Information.
        Me.MessageBoxType = eMessageBoxType.Information
    End Sub

    ''' <summary>
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="MessageBoxType">The message box type</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal MessageBoxType As eMessageBoxType)
        ' Overloads without a title argument leave the box titled "Alert".
        Title = "Alert"
        Me.Message = Message
        Me.MessageBoxType = MessageBoxType
    End Sub

    ''' <summary>
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="MessageBoxType">The message box type</param>
    ''' <param name="Buttons">The buttons to show on the message</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal MessageBoxType As eMessageBoxType, ByVal Buttons As MessageButtons)
        Title = "Alert"
        ' Buttons is set before MessageBoxType, so the type setter keeps these buttons instead of
        ' falling back to OK.
        Me.Buttons = Buttons
        Me.Message = Message
        Me.MessageBoxType = MessageBoxType
    End Sub

    ''' <summary>
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="MessageBoxType">The message box type</param>
    ''' <param name="Title">The title of the message box</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal Title As String, ByVal MessageBoxType As eMessageBoxType)
        MyBase.New()
        Me.Title = Title
        Me.Message = Message
        ' The type is set after Message so that the last resize counts the icon width and the
        ' input panel.
        Me.MessageBoxType = MessageBoxType
        Me.Title = Title
    End Sub


    ''' <summary>
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="Title">The Title of the message box</param>
    ''' <param name="MessageBoxType">The message box type</param>
    ''' <param name="Buttons">The buttons to show on the message</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal Title As String, ByVal MessageBoxType As eMessageBoxType, ByVal Buttons As MessageButtons)
        Me.Title = Title
        ' Buttons goes before MessageBoxType so the chosen set survives the type setter's default
        ' to OK.
        Me.Buttons = Buttons
        Me.Message = Message
        Me.MessageBoxType = MessageBoxType
        Me.Title = Title
    End Sub

End Class
