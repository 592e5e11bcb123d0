' Extends the tool-strip menu item with a COM-visible integer Action stored alongside its text and
' image.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing

<ComVisibleAttribute(True)> _
   <ToolboxBitmapAttribute(GetType(ContextMenuStrip))> _
Public Class ContextMenuItem
    Inherits ToolStripMenuItem

    <ComVisibleAttribute(True)> Public Property Action() As Integer
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The base default constructor runs implicitly before these property assignments.
    ''' </summary>
    Public Sub New(ByVal action As Integer, ByVal text As String, ByVal image As Image)
        Me.Action = action
        Me.Text = text
        Me.Image = image
    End Sub
End Class
