' Fills a list box with language names from the caller and reports the entry the user picked as a
' string.
#Region "NAMESPACES"

Imports System.ComponentModel

#End Region

Namespace DraroTro.WindowsControls

Public Partial Class LanguageDialog

#Region "CONSTRUCTION"

#Region "DECLARATIONS"

#End Region

#Region "METHODS"

    Public Sub New(ByVal languages As List(Of String))

        Me.InitializeComponent()

        Me.BackColor = Color.FromArgb(224, 224, 224)

        Me.Refresh()

        ' Entries appear in the same order as the given list.
        Me.ListBox1.Items.AddRange(languages.ToArray)

    End Sub

#End Region

#End Region

#Region "PROPERTIES"

    Public ReadOnly Property CSSClass As String
        Get
            Dim value As String
            ' When nothing is selected, SelectedItem is Nothing, so the property returns Nothing.
            value = CStr(Me.ListBox1.SelectedItem)

            Return value
        End Get
    End Property

#End Region

End Class

End Namespace
