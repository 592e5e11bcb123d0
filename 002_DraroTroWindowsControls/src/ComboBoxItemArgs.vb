' Event data carrying a list item and an integer action code for combo box item handlers, visible
' to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class ComboBoxItemArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Action As Integer
	<ComVisible(True)> _
	Public Property Item As ListItem

       Public Sub New()

       End Sub

       ''' <summary>
       ''' Sets only the item, so Action stays 0.
       ''' </summary>
       Public Sub New(ByVal item As ListItem)
           Me.Item = item
       End Sub

       Public Sub New(ByVal Action As Integer, ByVal item As ListItem)
           Me.Action = Action
           Me.Item = item
       End Sub

   End Class
