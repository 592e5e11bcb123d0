' A Windows Forms text box that raises an event for Tab and Shift+Tab, records Backspace when
' flagged as a combo box, and can mask its text. Masking sets a password character and swaps in a
' cached Marlett font sized like the base font. The plain font is saved when masking turns on and
' restored when it turns off.
Option Explicit On
Option Strict On

Imports System.Web

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DraroTroTextBox
Inherits System.Windows.Forms.TextBox

Public Event TabKeyPressed As EventHandler

Friend Property BackspacePressed() As Boolean
    Get
        Return _BackspacePressed
    End Get
    Set(ByVal Value As Boolean)
        _BackspacePressed = Value
    End Set
End Property


Friend Overloads Property IsPassword() As Boolean
    Get
        IsPassword = _IsPassword
    End Get
    Set(ByVal Value As Boolean)
        ' Saving only on the off-to-on change keeps a repeated True from storing the Marlett font
        ' as the plain one.
        If Value AndAlso Not _IsPassword Then _PlainFont = MyBase.Font
        _IsPassword = Value
        If Value = True Then
            PasswordChar = ChrW(&H68)
        Else
            PasswordChar = ChrW(&H0)
        End If
        ' Passes the font the getter now returns to the base control, so the display follows
        ' the new password state; turning masking off restores the font held before it.
        If Not Value AndAlso _PlainFont IsNot Nothing Then
            MyBase.Font = _PlainFont
            _PlainFont = Nothing
        Else
            Me.Font = Me.Font
        End If
    End Set
End Property

<System.Runtime.InteropServices.ComVisible(True)> _
Public Overrides Property Font() As System.Drawing.Font
    Get
        If Me.IsPassword Then
            ' The cached font is rebuilt when the base size changes; for example, a base of 12pt
            ' after a cached 9pt font yields a new 12pt Marlett font.
            If _PasswordFont Is Nothing OrElse _PasswordFont.Size <> MyBase.Font.Size Then
                _PasswordFont = New System.Drawing.Font("Marlett", MyBase.Font.Size)
            End If
            Return _PasswordFont
        Else
            Return MyBase.Font
        End If
    End Get
    Set(ByVal Value As System.Drawing.Font)
        MyBase.Font = Value
    End Set
End Property

<System.Runtime.InteropServices.ComVisible(True)> _
Public Property IsComboBox() As Boolean
    Get
        Return _IsComboBox
    End Get
    Set(ByVal Value As Boolean)
        _IsComboBox = Value
    End Set
End Property

Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
            ByVal keyData As System.Windows.Forms.Keys) As Boolean
    ' The flag is cleared on every command key, so it only describes the latest one.
    Me.BackspacePressed = False
    If keyData = Windows.Forms.Keys.Tab Then
        RaiseEvent TabKeyPressed(Me, New EventArgs)
    ElseIf keyData = (Windows.Forms.Keys.Shift Or Windows.Forms.Keys.Back Or Windows.Forms.Keys.Tab) Then
        RaiseEvent TabKeyPressed(Me, New EventArgs)
    ElseIf keyData = Windows.Forms.Keys.Back And Me.IsComboBox Then
        Me.BackspacePressed = True
    End If
    ' Base handling always runs, so raising the event never consumes the key.
    Return MyBase.ProcessCmdKey(msg, keyData)
End Function

#Region " Private Variables "
Private _BackspacePressed As Boolean
Private _IsPassword As Boolean
Private _IsComboBox As Boolean
Private _PlainFont As System.Drawing.Font
Private _PasswordFont As System.Drawing.Font
#End Region

End Class
