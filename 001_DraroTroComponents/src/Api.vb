Imports System.Drawing.Imaging

Public Class Api

    ''' <summary>
    ''' Shortcut to the win32 OpenIcon and SetForegroundWindow functions, to focus an application that is already running.
    ''' </summary>
    ''' <param name="ApplicationName">Name of the application to focus.</param>
    Public Shared Sub FocusApplicationWindow(ByVal ApplicationName As String)
        Try
            ' A null class name makes FindWindow match on the window title alone.
            Dim lClassName As String = Nothing
            Dim lhWnd As IntPtr

            '   Find the window.
            lhWnd = FindWindow(lClassName, ApplicationName)

            '   Set window opened an focus it.
            OpenIcon(lhWnd)
            ' This runs after OpenIcon so that a minimized window is restored before it is brought
            ' to the front.
            SetForegroundWindow(lhWnd)
        Catch ex As Exception
            ' Callers get a plain Exception carrying only the original message, with no inner
            ' exception.
            Throw New Exception("Error focusing application window. Details: " & ex.Message)
        End Try
    End Sub

    ''' <param name="hWnd">Window to open</param>
    Private Declare Function OpenIcon Lib "user32" (ByVal hWnd As IntPtr) As Integer

    'Sets the tool window as the foreground window.
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Integer

    'This function needs to use to get the application window.
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
End Class
