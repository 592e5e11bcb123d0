' Event data carrying one text value from a cell link, visible to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class CellLinkEventArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Text As String

	Public Sub New(ByVal Text As String)
		Me.Text = Text
	End Sub

End Class
