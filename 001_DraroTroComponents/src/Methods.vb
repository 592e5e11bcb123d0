' Releases a COM reference through Marshal and ignores any exception, for example from a Nothing
' or non-COM argument.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Reflection

Public Module Methods

    Public Sub ReleaseComObject(ByVal item As Object)
        Try
            Marshal.ReleaseComObject(item)
        Catch ex As Exception
        End Try
    End Sub

End Module
