' Event data holding a tooltip title and description, visible to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class ToolTipEventArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Title As String
	<ComVisible(True)> _
	Public Property Description As String

       ''' <summary>
       ''' Leaves both Title and Description as Nothing.
       ''' </summary>
       Public Sub New()

       End Sub

       Public Sub New(ByVal Title As String, ByVal Description As String)
           Me.Title = Title
           Me.Description = Description
       End Sub

   End Class
