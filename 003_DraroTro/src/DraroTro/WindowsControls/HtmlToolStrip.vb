' Extends ToolStrip so it builds its own icon buttons and data-bound combo boxes from command
' values. Every click or combo change is funneled into the single ButtonClick event, which carries
' the command and a value. Buttons call back through their Parent property, and combos through
' their Toolstrip property. AddButton and AddComboBox set those properties before the item can
' fire.
Option Strict On
Imports System.Data
Namespace DraroTro.WindowsControls
Public Class HtmlToolStrip
    Inherits ToolStrip
	Public Sub New()
		MyBase.New()
		Me.ImageScalingSize = New System.Drawing.Size(16, 16)
		Me.RenderMode = ToolStripRenderMode.System		
	End Sub
	Public Class cToolStripButton
		Inherits ToolStripButton
		''' <summary>
		''' Must be set before the first click, because the Click handler calls SubButtonClick on
		''' it.
		''' </summary>
		Public Property Parent As HtmlToolStrip

		Dim toolImages As New HtmlToolImages
		Dim ToolImage As Bitmap
		
		Public Property ToolbarImage() As HtmlToolImages.eIconName
			Get
				Return _ToolbarImage
			End Get
			Set(ByVal value As HtmlToolImages.eIconName)
				_ToolbarImage = value
				Try
					ToolImage = toolImages.GetIcon(value)
					Image = ToolImage
				Catch
					Image = Nothing
				End Try
			End Set
		End Property
		Private _ToolbarImage As HtmlToolImages.eIconName
		
		Private Sub cToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
			Parent.SubButtonClick(Me)
		End Sub
	End Class
	Public Event ButtonClick(ByVal Button As HtmlToolImages.eIconName, ByVal Value As Object)
	Friend Sub SubButtonClick(ByVal Button As cToolStripButton)
		' Buttons carry no value, so an empty string is sent.
		RaiseEvent ButtonClick(Button.ToolbarImage, "")
	End Sub
	''' <summary>
	''' A picked row is sent as its displayed text: Mono's hosted combo sets Text to the row's
	''' ToString after a pick.
	''' </summary>
	Friend Sub SubComboChange(ByVal Combo As ToolstripFontComboBox)
		RaiseEvent ButtonClick(Combo.ToolbarImage, If(Combo.SelectedIndex >= 0, Combo.ComboBox.GetItemText(Combo.SelectedItem), Combo.Text))
	End Sub
	Public Sub AddButton(ByVal Button As HtmlToolImages.eIconName, Optional ByVal ToolTipText As String = "")
		Dim cToolBarButton As New cToolStripButton
		cToolBarButton.Parent = Me
		cToolBarButton.ToolbarImage = Button
		' The name is the lowercase enum text, and the default tooltip is its proper-cased form.
		' For example, addrowabove gives the name "addrowabove" and the tooltip "Addrowabove".
		cToolBarButton.Name = Button.ToString.ToLower
		If ToolTipText = "" Then
			ToolTipText = StrConv(Button.ToString, VbStrConv.ProperCase)
		End If
		cToolBarButton.ToolTipText = ToolTipText
		Me.Items.Add(cToolBarButton)
	End Sub
	Public Sub AddComboBox(ByVal Button As HtmlToolImages.eIconName, ByVal Data As DataTable, Optional ByVal ToolTipText As String = "")
		Dim cToolBarCombo As New ToolstripFontComboBox
		' If the table is Nothing or has no rows, the new combo is dropped without being added.
		If HasRows(Data) = False Then Exit Sub
		' Only the font combo is owner-drawn and gets a wide dropdown. Every other combo is fixed
		' at 60 pixels.
		If Button = HtmlToolImages.eIconName.font Then
			cToolBarCombo.CustomDrawFonts = True
			cToolBarCombo.DropDownWidth = 260
		Else
			cToolBarCombo.AutoSize = False
			cToolBarCombo.Width = 60
		End If
		cToolBarCombo.Toolstrip = Me
		cToolBarCombo.ToolbarImage = Button
		cToolBarCombo.Name = Button.ToString.ToLower
		If ToolTipText = "" Then
			ToolTipText = StrConv(Button.ToString, VbStrConv.ProperCase)
		End If
		cToolBarCombo.ToolTipText = ToolTipText
		' Binding the data can raise selection and text changes, which call
		' Toolstrip.SubComboChange. Toolstrip must therefore already be assigned, as it is above.
		cToolBarCombo.SetData(Data)
		Me.Items.Add(cToolBarCombo)
	End Sub
	''' <summary>
	''' If reading Rows throws, for example on Nothing, the function falls through and returns the
	''' default False.
	''' </summary>
	Function HasRows(ByVal D As DataTable) As Boolean
		Try
			Return D.Rows.Count > 0
		Catch ex As Exception

		End Try
	End Function
End Class
End Namespace
