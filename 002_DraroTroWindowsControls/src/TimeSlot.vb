' Pairs a date with a starting hour index for COM callers; the empty constructor leaves the date
' at its default value and the index at zero.
Imports System.Runtime.InteropServices

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class TimeSlot

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property [Date]() As Date

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property StartHourIndex() As Integer

    Public Sub New()
    End Sub

    Public Sub New([Date] As Date, StartHourIndex As Integer)
        Me.Date = [Date]
        Me.StartHourIndex = StartHourIndex
    End Sub

End Class
