' The components share their Office applications, and Mono's late binding is not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CustomPropertyTests

    ''' <summary>
    ''' Adds nothing, so the test checks only the behaviour CustomPropertyManager gives through
    ''' ICustomProperty.
    ''' </summary>
    Private Class Contact
        Inherits CustomPropertyManager
    End Class

    <Fact>
    Public Sub SetsAndReadsPropertiesByName()
        Dim item As DraroTro.Library.ICustomProperty = New Contact

        item.SetCustomProperty("Region", "North")
        ' A second set under the same name replaces the value rather than adding an entry, as the
        ' later South and Single checks show.
        item.SetCustomProperty("Region", "South")

        Assert.True(item.CustomPropertyExists("Region"))
        Assert.Equal("South", item.GetCustomProperty("Region"))
        Assert.Single(item.CustomProperties)
        Assert.False(item.CustomPropertyExists("Owner"))
        ' A missing name throws a plain Exception with this message rather than returning Nothing.
        Assert.Equal("Custom property not found", Assert.Throws(Of Exception)(Function() item.GetCustomProperty("Owner")).Message)
    End Sub

End Class
