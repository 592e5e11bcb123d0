' Event data carrying a search string to handlers, visible to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class SearchEventArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Search As String

       ''' <summary>
       ''' Leaves Search as Nothing.
       ''' </summary>
       Public Sub New()

       End Sub

       Public Sub New(ByVal Search As String)
           Me.Search = Search
	End Sub

End Class
