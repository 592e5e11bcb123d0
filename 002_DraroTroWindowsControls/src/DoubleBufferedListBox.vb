' List box with double buffering switched on at construction to reduce flicker when it repaints.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

<ComVisibleAttribute(True)> _
 Public Class DoubleBufferedListBox
    Inherits ListBox

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
