Namespace DraroTro.WindowsControls
''' <summary>
''' The actions a menu item or combo box reports through its Action value.
''' </summary>
Public Enum MenuActionEnumeration
	SelectItem
End Enum
End Namespace
