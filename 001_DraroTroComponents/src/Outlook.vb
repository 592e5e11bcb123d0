Imports DraroTro.Library

''' <summary>
''' All state is Shared, so every instance uses the same Outlook objects. Disposing any one instance
''' releases them for all.
''' </summary>
Public Class Outlook : Implements IDisposable

	'
	'*********************************************************
	' Declare Variables
	'*********************************************************
	'

	' Outlook application
	Private Shared OutlookApplication As Object

	' Current user
	Private Shared safeCurrentUser As Object
	''' <summary>
	''' Set only by Init and stays Nothing until Init has run.
	''' </summary>
	Private Shared _CurrentUser As String
	Public Shared ReadOnly Property CurrentUser() As String
		Get
			Return _CurrentUser
		End Get
	End Property

	' Current user email address
	Private Shared _CurrentUserEmailAddress As String
	Public Shared ReadOnly Property CurrentUserEmailAddress() As String
		Get
			Return _CurrentUserEmailAddress
		End Get
	End Property

	' MAPI
	Private Shared _mapiNamespace As Object
	Public Shared ReadOnly Property MAPINamespace() As Object
		Get
			Return _mapiNamespace
		End Get
	End Property


	'
	'*********************************************************
	' Constructor - to force initialisation
	'*********************************************************
	'
	Public Sub New()
		' Every new instance runs Init again and replaces the shared objects.
		Call Init()
	End Sub


	Private Shared Sub Init()
		'
		'*********************************************************
		' Setup Outlook
		'*********************************************************
		'
		' Try to setup the Outlook object
		Try
			' Outlook runs as a single instance per session, so this may attach to one the user
			' already has open.
			OutlookApplication = CreateObject("Outlook.Application")
		Catch ex As Exception
			Throw New Exception("Error creating Outlook instance", ex)
		End Try

		' Connect to MAPI
		Try
			' "MAPI" is the only namespace name GetNameSpace accepts.
			_mapiNamespace = OutlookApplication.GetNameSpace("MAPI")
		Catch ex As Exception
			Throw New Exception("Error connecting to MAPI Namespace", ex)
		End Try

		' Get current Outlook user
		safeCurrentUser = GetCurrentUser()
		' If any step above throws, the fields after it keep their previous values.
		_CurrentUser = safeCurrentUser.Name.ToString
		_CurrentUserEmailAddress = GetCurrentUserEmailAddress()
	End Sub


	'
	'*********************************************************
	' Public Methods
	'*********************************************************
	'
	Public Shared Function OutlookIsInstalled() As Boolean
		'
		'*********************************************************
		' Purpose: Returns true if Outlook is installed
		'*********************************************************
		'
		' Check if the Outlook object has been setup
		If OutlookApplication Is Nothing Then
			' Try to setup the Outlook object
			Try
				' Errors are swallowed here, unlike in CreateItem.
				Call Init()
			Catch ex As Exception

			End Try
		End If

		' True as soon as the application object exists, even if a later step in Init failed.
		Return (OutlookApplication Is Nothing) = False
	End Function



	Public Shared Function CreateItem(ByVal itemType As OlItemType) As Object
		'
		'*********************************************************
		' Purpose: Creates a new Outlook Item
		'*********************************************************
		'
		' Check if the Outlook object has been setup
		If OutlookApplication Is Nothing Then
			' Init errors propagate to the caller from here.
			Call Init()
		End If

		'
		' Create the items
		'
		Select Case itemType
			Case OlItemType.olAppointmentItem
				Try
					Return OutlookApplication.CreateItem(OlItemType.olAppointmentItem)
				Catch ex As Exception
					Throw New Exception("Error creating appointment item", ex)
				End Try

			Case OlItemType.olContactItem
				Try
					Return OutlookApplication.CreateItem(OlItemType.olContactItem)
				Catch ex As Exception
					Throw New Exception("Error creating contact item", ex)
				End Try

			Case OlItemType.olMailItem
				Try
					Return OutlookApplication.CreateItem(OlItemType.olMailItem)
				Catch ex As Exception
					Throw New Exception("Error creating email item", ex)
				End Try

			Case OlItemType.olTaskItem
				Try
					Return OutlookApplication.CreateItem(OlItemType.olTaskItem)
				Catch ex As Exception
					Throw New Exception("Error creating task item", ex)
				End Try

			Case Else
				' Only the four item types above are supported.
				Throw New NotSupportedException
		End Select

	End Function




	'---------------------------------------------------------------
	' Current user methods
	'---------------------------------------------------------------
	Private Shared Function GetCurrentUser() As Object
		Try
			' This only works if that ProgID is registered on the machine.
			Return CreateObject("DraroTroCRMOutlookTools.DraroTroCurrentUser")
		Catch ex As Exception
			Throw New Exception("Error retrieving current exchange user", ex)
		End Try
	End Function

	Private Shared Function GetCurrentUserEmailAddress() As Object
		'
		'*********************************************************
		' Purpose: Get Current User Email Address
		'*********************************************************
		'
		Dim mailRecip As Object = safeCurrentUser
		If mailRecip IsNot Nothing Then
			Try
				Return mailRecip.Fields(MapiPropertyTags.PR_SMTP_ADDRESS).ToString
			Catch ex As Exception
				Throw New Exception("Error creating SafeCurrentUser", ex)
			End Try
		Else
			Return ""
		End If
	End Function

	'
	'*********************************************************
	' Dispose methods
	'*********************************************************
	'

	' IDisposable
	Private disposedValue As Boolean = False		' To detect redundant calls

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If safeCurrentUser IsNot Nothing Then
				Try
					Methods.ReleaseComObject(safeCurrentUser)
					safeCurrentUser = Nothing
				Catch ex As Exception

				End Try
			End If

			If OutlookApplication IsNot Nothing Then
				Try
					' This ends the Outlook application shared by every instance.
					OutlookApplication.Quit()
					OutlookApplication = Nothing
				Catch ex As Exception

				End Try
			End If
		End If
		Me.disposedValue = True
	End Sub


	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

End Class
