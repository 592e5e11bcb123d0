' Event data for list item events, carrying the ListItem and, optionally, a data-bound object;
' both properties are visible to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class ListItemEventArgs
	Inherits System.EventArgs

	<ComVisible(True)> _
	Public Property ListItem() As ListItem
	<ComVisible(True)> _
	Public Property DataBoundItem() As Object

	Public Sub New()

	End Sub

	''' <summary>
	''' When only the item is given, DataBoundItem stays Nothing.
	''' </summary>
	Public Sub New(ByVal ListItem As ListItem)
		Me.ListItem = ListItem
	End Sub

       Public Sub New(ByVal ListItem As ListItem, ByVal DataBoundItem As Object)
           Me.ListItem = ListItem
           Me.DataBoundItem = DataBoundItem
       End Sub

   End Class
