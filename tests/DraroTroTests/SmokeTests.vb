Public Class SmokeTests
    <Fact>
    Public Sub FormHostsAList()
        Dim list As New DraroTro.WindowsControls.List
        Using form = Host(list)
            Assert.True(list.Visible)
        End Using
    End Sub
End Class
