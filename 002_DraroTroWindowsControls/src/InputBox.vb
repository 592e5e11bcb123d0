''' <summary> Asks the user to fill in a value </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class InputBox
    Inherits MessageForm

    ''' <summary> 
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="Title">The title of the message box</param> 
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String, ByVal Title As String)
        Me.Title = Title
        Me.Message = Message
        ' The type is set last so that the input panel is visible before the final resize measures
        ' it.
        Me.MessageBoxType = eMessageBoxType.Input
    End Sub


    ''' <summary> 
    ''' Creates a new MessageBox object</summary>
    ''' <param name="Message">The messabe to be displayed</param> 
    ''' <remarks></remarks>
    Public Sub New(ByVal Message As String)
        ' With no title argument, the application's assembly title is used.
        Me.Title = My.Application.Info.Title
        Me.Message = Message
        Me.MessageBoxType = eMessageBoxType.Input
    End Sub

    ''' <summary>
    ''' Displays a message to the user with an input field for them to use</summary>
    ''' <param name="Message">The messabe to be displayed</param>
    ''' <param name="Title">The title of the message box</param>
    ''' <remarks>A new instance of an InputBox object is created, and Show is called on that object</remarks> 
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function ShowInput(ByVal Message As String, ByVal Title As String) As String
        ' A separate InputBox is created and shown, so the instance this is called on stays
        ' hidden.
        Using InputBoxForm As New InputBox(Message, Title)
            InputBoxForm.StartPosition = FormStartPosition.CenterParent
            InputBoxForm.ShowDialog()
            If InputBoxForm.Result = MessageResult.OK Then
                Return InputBoxForm.Value
            Else
                ' Any result other than OK, including closing with Escape, throws. Callers must
                ' catch this to detect a cancel.
                Throw New Exception("User cancelled")
            End If
        End Using
    End Function

    Private Sub InputBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set in Shown because the field cannot take focus before the form is visible.
        Me.TextField.Focus()
    End Sub
End Class
