' Event data for a button click, carrying an integer action code and a button type; the class and
' its properties are visible to COM.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class ButtonClickEventArgs
	Inherits EventArgs

	<ComVisible(True)> _
	Public Property Action As Integer
	<ComVisible(True)> _
	Public Property Type As Button.eButtonType

       Public Sub New()

       End Sub

       ''' <summary>
       ''' This overload sets only Action and leaves Type at its default.
       ''' </summary>
       Public Sub New(ByVal Action As Integer)
           Me.Action = Action
       End Sub

       Public Sub New(ByVal Action As Integer, ByVal Type As Button.eButtonType)
           Me.Action = Action
           Me.Type = Type
       End Sub

   End Class
