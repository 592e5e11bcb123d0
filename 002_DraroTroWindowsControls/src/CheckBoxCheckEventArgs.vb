' Event data pairing an integer action code with a checked state for check box handlers, visible
' to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class CheckBoxCheckEventArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Action As Integer
	<ComVisible(True)> _
	Public Property Checked As Boolean

       ''' <summary>
       ''' Leaves Action at 0 and Checked at False.
       ''' </summary>
       Public Sub New()

       End Sub

       Public Sub New(ByVal Action As Integer, ByVal Checked As Boolean)
           Me.Action = Action
           Me.Checked = Checked
       End Sub

   End Class
