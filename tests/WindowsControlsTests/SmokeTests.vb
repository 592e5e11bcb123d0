Public Class SmokeTests
    <Fact>
    Public Sub FormHostsATextField()
        Dim field As New TextField With {.Text = "abc"}
        Using form = Host(field)
            Assert.Equal("abc", field.Value)
        End Using
    End Sub
End Class
