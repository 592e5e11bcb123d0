<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hosts controls on a form, as a program does, and lets the message loop run.
''' </summary>
Public Module Hosting

    Public Function Host(ParamArray controls As Control()) As Form
        Dim form As New Form With {.Size = New Size(700, 500)}
        For Each control In controls
            form.Controls.Add(control)
        Next
        form.Show()
        Pump()
        Return form
    End Function

    ''' <summary>Runs the message loop until the condition holds, for at most five seconds.</summary>
    Public Sub Pump(Optional until As Func(Of Boolean) = Nothing)
        Dim watch = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While watch.ElapsedMilliseconds < If(until Is Nothing, 100, 5000) AndAlso (until Is Nothing OrElse Not until())
    End Sub

End Module
