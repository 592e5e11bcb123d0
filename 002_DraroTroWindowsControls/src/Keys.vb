' Groups shared string constants under nested COM-visible classes: general keys, control caption
' text, error message text and property descriptions. Each value is a Const, so it is compiled
' into the code that references it. Changing a value therefore needs a rebuild of callers in other
' assemblies before they see it.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
Public Class Keys

	<ComVisible(True)> _
	Public Class General
		<ComVisible(True)> _
		Public Const FileDrop As String = "FileDrop"
		<ComVisible(True)> _
		Public Const Group As String = "Group"
	End Class

	<ComVisible(True)> _
	Public Class ControlText
		''' <summary>
		''' Caption strings appear to users, so editing them changes the displayed text.
		''' </summary>
		<ComVisible(True)> _
		Public Const RowIcon As String = "RowIcon"

		<ComVisible(True)> _
		Public Const Delete As String = "Delete"
		<ComVisible(True)> _
		Public Const Add As String = "Add"

		''' <summary>
		''' Capitalisation differs from ViewAllItems, and ordinary string comparisons are
		''' case-sensitive.
		''' </summary>
		<ComVisible(True)> _
		Public Const ViewSelectedItemOnly As String = "View Selected Items Only"
		<ComVisible(True)> _
		Public Const ViewAllItems As String = "View all items"
	End Class

	<ComVisible(True)> _
	Public Class ErrorMessages
		''' <summary>
		''' These are message texts only; nothing here raises an error, and callers choose how each
		''' message is reported.
		''' </summary>
		<ComVisible(True)> _
		Public Const CannotAddItemToDataboundListError As String = "You cannot add items to a databound list"
		<ComVisible(True)> _
		Public Const FileDoesNotExistError As String = "File does not exist"
		<ComVisible(True)> _
		Public Const AttachmentNotFoundError As String = "Attachment not found"
		<ComVisible(True)> _
		Public Const DeleteAttachmentError As String = "Error deleting attachment"
		<ComVisible(True)> _
		Public Const InvalidControlType As String = "Invalid control type"
		<ComVisible(True)> _
		Public Const IndexOutOfBounds As String = "Index out of bounds"
		<ComVisible(True)> _
		Public Const InfoIsNull As String = "Info is null"
		<ComVisible(True)> _
		Public Const DuplicateName As String = "An item with that name already exists"
		<ComVisible(True)> _
		Public Const ItemNotInCollection As String = "The item does not belong to the collection"
		<ComVisible(True)> _
		Public Const ErrorUpdatingField As String = "Error Updating Field"
		<ComVisible(True)> _
		Public Const ValueMustOneOrMore As String = "Value must be greater than or equal to 1"
	End Class

	<ComVisible(True)> _
	Public Class Descriptions
		''' <summary>
		''' Holds a full sentence describing a setting, not a lookup key.
		''' </summary>
		<ComVisible(True)> _
		Public Const RetainFocusOnValidationFailed As String = "Forces the user to enter a correct value before the focus can shift to another control"
	End Class
End Class
