''' <summary>
''' A COM-visible data holder whose four properties are set either one by one after the
''' parameterless constructor or all together by the four-argument constructor.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Person

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Id As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Name As String

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Age As Integer

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Property Birthday As Date

    ''' <summary>
    ''' Leaves Id and Age at 0, Name as Nothing and Birthday at the default Date value until the
    ''' properties are assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Age and Birthday are stored independently; neither is derived from the other.
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal name As String, ByVal age As Integer, ByVal birthday As Date)
        Me.Id = id
        Me.Name = name
        Me.Age = age
        Me.Birthday = birthday
    End Sub

End Class
