Option Strict On
Option Explicit On

Namespace DraroTro.WindowsControls
Friend Class frmTableProps

    Public Property Table() As mshtml.IHTMLTable
        Get
            Return _Table
        End Get
        Set(ByVal value As mshtml.IHTMLTable)
            ' A null table fails on the first read below.
            _Table = value
            Me.CellSpacing.Text = CType(value.cellSpacing, String)
            Me.CellPadding.Text = CType(value.cellPadding, String)
            ' Width and Height use General fields rather than whole-number ones, so values like
            ' "100%" survive the round trip.
            Me.Width.Text = CType(value.width, String)
            Me.Height.Text = CType(value.height, String)
            Me.Border.Text = CType(value.border, String)
        End Set
    End Property
    Private _Table As mshtml.IHTMLTable

    Private HTML As HTMLEditor

    Private ToolImages As New HtmlToolImages

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Sub New(ByVal HtmlEditor As HTMLEditor, ByVal Table As mshtml.IHTMLTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        HTML = HtmlEditor
        ' Must follow InitializeComponent, because the Table setter writes straight into the text
        ' fields.
        Me.Table = Table

        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Using bmp As System.Drawing.Bitmap = Me.ToolImages.GetIcon(HtmlToolImages.eIconName.tableproperties)
            Dim hIcon As IntPtr = bmp.GetHicon()
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            ' user32 exists only on Windows; Mono's handle is not a native icon.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
        End Using
    End Sub

    'Cancel button clicked; so just close the form without applying the changes
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    'OK button clicked; so change the table properties and then close the dialog
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' If one assignment throws, the ones before it stay applied to the table and the dialog
        ' stays open showing the message.
        Try
            Table.cellSpacing = CellSpacing.Text
            Table.cellPadding = CellPadding.Text
            Table.width = Me.Width.Text
            Table.height = Me.Height.Text
            Table.border = Border.Text

            HTML.Table = Table

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
End Namespace
