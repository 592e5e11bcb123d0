''' <summary>
''' Holds one colon-split line of a raw .eml file. Name is the text before the first colon, and
''' Value is everything after it, leading space included.
''' </summary>
Public Class EmlField
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Private m_Name As String

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property
    Private m_Value As String
End Class
