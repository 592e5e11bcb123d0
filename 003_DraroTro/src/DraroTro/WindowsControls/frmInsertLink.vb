Imports Microsoft.VisualBasic

Imports DraroTro.Library
Imports System.Data

Namespace DraroTro.WindowsControls
Public Class frmInsertLink : Inherits DraroTroForm

    Dim HTMLEditor As HTMLEditor

    Private ToolImages As New HtmlToolImages

    Private Sub frmInsertLink_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtURL.Focus()
    End Sub

    Private Sub txtURL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtURL.TextChanged
        ' Insert is enabled only when the URL has non-blank text, although the href uses the
        ' untrimmed text.
        Me.btnInsert.Enabled = Me.txtURL.Text.Trim <> ""
    End Sub

    Public Sub New(ByVal HTMLEditor As HTMLEditor)
        MyBase.New()
        Me.InitializeComponent()
        Me.HTMLEditor = HTMLEditor
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    End Sub

    Private Sub btnCanCel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCanCel.Click
        Me.Close()
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click

        Dim anchor As mshtml.IHTMLAnchorElement
        anchor = Me.HTMLEditor.HtmlDocument.createElement("a")
        anchor.href = Me.txtURL.Text

        Dim anchorElement As mshtml.IHTMLElement
        anchorElement = anchor

        Select Case Me.HTMLEditor.GetSelectionType
            Case HTMLEditor.SelectionType.Text
                ' For a text selection the selected text becomes the link body, while for a
                ' control selection its outerHTML keeps the whole element inside the anchor.
                anchorElement.innerHTML = Me.HTMLEditor.GetSelectedText
            Case HTMLEditor.SelectionType.Control
                anchorElement.innerHTML = Me.HTMLEditor.GetSelectedElement.outerHTML
            ' With neither kind of selection nothing is inserted and the dialog stays open.
            Case Else
                Exit Sub
        End Select

        ' The anchor is never attached to the document itself. Only its markup is inserted at the
        ' selection.
        HTMLEditor.InsertHtml(anchorElement.outerHTML)

        Me.Close()

    End Sub
End Class
End Namespace
