''' <summary>
''' Exception with a fixed "Invalid item type" message and no other data.
''' </summary>
Public Class InvalidItemTypeExceptions
    Inherits Exception

    Public Sub New()
        MyBase.New("Invalid item type")
    End Sub

End Class
