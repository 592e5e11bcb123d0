' Provides a dialog that picks an image, shows its pixel size, can keep the aspect ratio while
' width or height is edited, and inserts an img element into the editor. Browsing saves a
' web-format copy to the temp folder and loads the size from that copy. Typing an existing path
' loads it directly. LoadImage fills ImageInfo, which the size handlers and insert depend on.
' Insert builds the element through the editor's document and hands its markup to InsertHtml.
Imports DraroTro.Library

Namespace DraroTro.WindowsControls
Public Class frmInsertImage
    Private HTMLEditor As HTMLEditor
    Private ImageInfo As ImageInfo

    Private Sub frmInsertImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ImageInfo Is Nothing Then Exit Sub
        chkConstrain.Checked = True
    End Sub

    Private Sub txtWidth_TextChanged(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        If ImageInfo Is Nothing Then Exit Sub

        If chkConstrain.Checked = True Then
            ' Scales height by the width ratio. For an 800×600 image, a width of 400 gives 800/400
            ' = 2, then 600/2 = 300. CInt rounds the result.
            txtHeight.Text = CInt(ImageInfo.Height / (ImageInfo.Width / txtWidth.Value))
        End If
    End Sub

    Private Sub txtSrc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSrc.TextChanged
        ' A missing path clears the sizes and disables insert and sizing, so insert cannot run
        ' without loaded image data.
        If System.IO.File.Exists(txtSrc.Text) = True Then
            LoadImage(txtSrc.Text)
        Else
            txtWidth.Text = ""
            txtHeight.Text = ""
            btnInsert.Enabled = False
            chkConstrain.Enabled = False
            txtWidth.Enabled = False
            txtHeight.Enabled = False
        End If
    End Sub

    Private Sub txtHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeight.TextChanged
        If chkConstrain.Checked = True Then
            ' This mirrors the width handler. For 800×600, a height of 300 gives 600/300 = 2, then
            ' 800/2 = 400.
            txtWidth.Text = CInt(ImageInfo.Width / (ImageInfo.Height / txtHeight.Value))
        End If
    End Sub

    Private Sub chkConstrain_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConstrain.CheckedChanged
        If ImageInfo Is Nothing Then Exit Sub
        If chkConstrain.Checked = True Then
            txtHeight.Text = CInt(ImageInfo.Height / (ImageInfo.Width / txtWidth.Value))
        End If
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Dim img As mshtml.IHTMLImgElement
        img = HTMLEditor.HtmlDocument.createElement("img")
        ' The src is the path last passed to LoadImage. After browsing, that is the temp copy, not
        ' the file shown in txtSrc.
        img.src = ImageInfo.Src

        img.width = txtWidth.Value
        img.height = txtHeight.Value
        img.alt = txtAlternateText.Text

        Dim previewElement As mshtml.IHTMLElement
        previewElement = img

        ' The element is never attached to the document. Only its outer HTML string is inserted.
        HTMLEditor.InsertHtml(previewElement.outerHTML)

        Me.Close()
    End Sub

    Public Sub New(ByVal HTMLEditor As HTMLEditor)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.HTMLEditor = HTMLEditor
        chkConstrain.Checked = True

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dlg As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        With dlg
            .Title = "Select an image to import"
            .Filter = "All image files|*.png; *.gif; *.jpg; *.jpeg; *.gif; *.tiff; *.wmf; *.emf; *.exif; *.memorybmp"
            .FilterIndex = 0
        End With
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim newPath As String
            Try
                newPath = DraroTro.Library.ImageProcessor.SaveImageToWebFormat(dlg.FileName, System.IO.Path.GetTempPath)
            Catch ex As Exception
                MsgBox("Unable to import image. Details: " + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            ' Setting this fires txtSrc_TextChanged, which loads the original file. The following
            ' LoadImage then replaces ImageInfo with the converted copy, so the order matters.
            txtSrc.Text = dlg.FileName

            LoadImage(newPath)

        End If
    End Sub

    ''' <summary>
    ''' This resets the size boxes to the image's natural dimensions and clears the alternate text.
    ''' </summary>
    Public Sub LoadImage(ByVal Path As String)
        ImageInfo = Library.ImageProcessor.GetImageInfo(Path)
        txtWidth.Text = ImageInfo.Width
        txtHeight.Text = ImageInfo.Height
        txtAlternateText.Text = ""
        btnInsert.Enabled = True
        chkConstrain.Enabled = True
        txtWidth.Enabled = True
        txtHeight.Enabled = True
    End Sub
End Class
End Namespace
