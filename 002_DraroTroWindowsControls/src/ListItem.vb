' Holds one entry for a list: display text, an arbitrary value, an optional image and description,
' an index, and a checked state whose changes are announced through ItemCheckedChanged. The
' constructors fill these properties in growing numbers, from none to five.
Imports System.Runtime.InteropServices

<Serializable(), ComVisible(True)> Public Class ListItem

    ''' <summary>
    ''' event that is raised when the item is checked or unchecked
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ItemCheckedChanged As EventHandler

    <ComVisible(True)> Public Property Text() As String
    <ComVisible(True)> Public Property Value() As Object
    <ComVisible(True)> Public Property Image() As Image

    <ComVisible(True)> Public Property Checked() As Boolean
        Get
            Return _Checked
        End Get
        Set(ByVal value As Boolean)
            ' Setting the current value again raises nothing, so handlers see only real changes;
            ' when set from a constructor, no handler can be attached yet.
            If _Checked = value Then Exit Property
            _Checked = value
            RaiseEvent ItemCheckedChanged(Me, New EventArgs)
        End Set
    End Property
    Dim _Checked As Boolean

    ''' <summary>
    ''' Optional description text
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Property Description() As String

    ''' <summary>
    ''' No constructor sets this, so it stays 0 unless assigned.
    ''' </summary>
    <ComVisible(True)> Public Property Index() As Integer

    Public Sub New()

    End Sub

    Public Sub New(ByVal Text As String)
        Me.Text = Text
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Object)
        Me.Text = Text
        Me.Value = Value
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean)
        Me.Text = Text
        Me.Checked = Checked
        Me.Value = Value
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean, ByVal Image As Image)
        Me.Text = Text
        Me.Checked = Checked
        Me.Value = Value
        Me.Image = Image
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean, ByVal Image As Image, ByVal Description As String)
        Me.Text = Text
        Me.Checked = Checked
        Me.Value = Value
        Me.Image = Image
        Me.Description = Description
    End Sub

End Class
