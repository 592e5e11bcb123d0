' Provides the pop-up form that shows a combo control's item list in a list control it hosts. The
' constructor makes that list the form's hosted control and keeps the form on top. The list's item
' selection and index changes are re-raised as this form's own events, and Escape in the list
' hides the form. FitToContent sizes the form from the list, never narrower than the owning
' control.
Imports System.Drawing
Imports System.Windows.Forms
Imports DraroTro.Library
Imports System.Runtime.InteropServices

Friend Class ComboDropDownForm
    Inherits BaseDropDownForm

#Region " ComVisible "

    ''' <summary>
    ''' Forwards to the inner list box. When there is no list, the getter returns Nothing and the
    ''' setter does nothing. Any exception thrown by the list box during assignment is discarded, so
    ''' a value it cannot select leaves the selection unchanged.
    ''' </summary>
    <ComVisible(True)> _
    Public Overrides Property SelectedValue() As Object
        Get
            If Me.ComboList1 IsNot Nothing Then
                Return Me.ComboList1.Listbox1.SelectedValue
            End If
            Return Nothing
        End Get
        Set(ByVal value As Object)
            If Me.ComboList1 IsNot Nothing Then
                Try
                    Me.ComboList1.Listbox1.SelectedValue = value
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

#End Region

#Region " Events "

    <ComVisible(True)> _
    Public Delegate Sub ItemSelectedEventHandler(ByVal Item As ListItem)
    Public Event ItemSelected As ItemSelectedEventHandler

    <ComVisible(True)> _
    Public Delegate Sub SelectedIndexChangedEventHandler(ByVal Index As Integer)
    Public Event SelectedIndexChanged As SelectedIndexChangedEventHandler

    <ComVisible(True)> _
    Public Delegate Sub DroppedDownChangedEventHandler(ByVal DropedDown As Boolean)
    Public Event DroppedDownChanged As DroppedDownChangedEventHandler

#End Region

    Private Sub ComboList1_ItemSelected(ByVal sender As Object, ByVal Item As ListItem) _
        Handles ComboList1.ItemSelected
        RaiseEvent ItemSelected(Item)
    End Sub

    Private Sub ComboList1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles ComboList1.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Escape Then Me.Hide()
    End Sub

    Private Sub ComboList1_SelectedIndexChanged(ByVal sender As Object, ByVal Index As Integer) _
        Handles ComboList1.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(Index)
    End Sub

    Public Sub New(ByVal parentControl As Control)
        MyBase.New(parentControl)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.HostedControl = Me.ComboList1
        Me.TopMost = True

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Sets the width through GetDropDownWidth and takes the height as reported by the list.
    ''' </summary>
    <ComVisible(True)> _
    Public Overrides Sub FitToContent()
        Me.Width = Me.GetDropDownWidth()
        Me.Height = Me.ComboList1.GetListHeight()
    End Sub

    ''' <summary>
    ''' Returns the larger of the list's preferred width and the parent control's width. For
    ''' example, items needing 80 pixels under a 120-pixel parent give 120. If the list call throws,
    ''' ItemWidth stays 0 and the parent width is used.
    ''' </summary>
    Friend Function GetDropDownWidth() As Integer
        Dim ItemWidth As Integer
        Try
            ItemWidth = Me.ComboList1.GetDropDownWidth()
        Catch ex As Exception

        End Try
        If ItemWidth < Me.ParentControl.Width Then Return Me.ParentControl.Width Else Return ItemWidth
    End Function

End Class
