' Sets a status, optionally with text, on a DraroTroForm when constructed and resets it to Ready
' on Dispose, so a Using block shows that status only while its body runs.
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FormStatus
    Implements IDisposable

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Form() As DraroTroForm

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.SetStatus(DraroTroForm.eStatus.Ready)
    End Sub

    Public Sub New(ByVal Form As DraroTroForm, ByVal Status As DraroTroForm.eStatus)
        Form.SetStatus(Status)
        Me.Form = Form
    End Sub

    Public Sub New(ByVal Form As DraroTroForm, ByVal Status As DraroTroForm.eStatus, ByVal StatusText As String)
        Form.SetStatus(Status, StatusText)
        Me.Form = Form
    End Sub

End Class
