Imports DraroTro.WindowsControls

''' <summary>
''' The LanguageDialog: shown modally, a language picked and confirmed.
''' </summary>
Public Class LanguageDialogTests

    Private Shared Function All(parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree, each control followed by all of its descendants, so controls
        ' inside containers are found too.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    <Fact>
    Public Sub PickingALanguageAndOK_ReturnsIt()
        Using dialog As New LanguageDialog(New List(Of String) From {"English", "French", "German"})
            ' Shown fires inside ShowDialog, so the pick and the OK click happen while the modal
            ' loop runs. Single fails unless there is exactly one list box and one OK button.
            AddHandler dialog.Shown, Sub()
                                         All(dialog).OfType(Of ListBox).Single.SelectedItem = "French"
                                         All(dialog).OfType(Of System.Windows.Forms.Button).Single(Function(b) b.Text = "OK").PerformClick()
                                     End Sub
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal("French", dialog.CSSClass)
        End Using
    End Sub

End Class
