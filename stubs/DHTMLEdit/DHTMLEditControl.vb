' Stand-in for the DHTML Edit control (Microsoft's ActiveX HTML editor, CLSID 2D360200-FFF5-11D1-
' 8D03-00A0C959BC0A) that HTMLEditor hosts through AxDHTMLEdit. The AxHost stand-in finds it by
' that CLSID. It keeps the document as an AngleSharp DOM served through the mshtml interfaces
' (Document.vb), runs the commands HTMLEditor sends on its own selection, and raises the control's
' events to the sink AxHost connects. It draws a plain surface: no rendering, caret or typing.
Imports System.Runtime.InteropServices
Imports AxDHTMLEDLib
Imports DHTMLEDLib

<Guid("2D360200-FFF5-11D1-8D03-00A0C959BC0A")>
Public Class DHTMLEditControl
    Inherits Control
    Implements IDHTMLEdit, AxHost.IConnectionPointContainer

    Private Const WM_CONTEXTMENU As Integer = &H7B

    Private document As Document
    Private sink As _DHTMLEditEvents
    ''' <summary>DocumentComplete comes once the message loop runs again, not inside the load.</summary>
    Private WithEvents loaded As New Timer With {.Interval = 1}

    Public Sub New()
        BackColor = Color.White
        document = New Document(Me, "")
    End Sub

    Public ReadOnly Property DOM As mshtml.IHTMLDocument2 Implements IDHTMLEdit.DOM
        Get
            Return document
        End Get
    End Property

    Public Property DocumentHTML As String Implements IDHTMLEdit.DocumentHTML
        Get
            Return document.Html
        End Get
        Set(ByVal value As String)
            document = New Document(Me, value)
            loaded.Stop()
            loaded.Start()
        End Set
    End Property

    Private Sub loaded_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles loaded.Tick
        loaded.Stop()
        If sink IsNot Nothing Then sink.DocumentComplete()
    End Sub

    Public Function ExecCommand(ByVal cmdID As DHTMLEDITCMDID, Optional ByVal cmdexecopt As OLECMDEXECOPT = OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, Optional ByRef pInVar As Object = Nothing) As Object Implements IDHTMLEdit.ExecCommand
        ' In the real DHTML Edit control, formatting commands such as DECMD_BOLD or DECMD_UNDO are
        ' run. Here QueryStatus returns DECMDF_NOTSUPPORTED for them, so this stub throws
        ' NotSupportedException.
        If QueryStatus(cmdID) = DHTMLEDITCMDF.DECMDF_NOTSUPPORTED Then Throw New NotSupportedException(cmdID.ToString)
        If QueryStatus(cmdID) = DHTMLEDITCMDF.DECMDF_DISABLED Then Throw New COMException(cmdID.ToString & " is disabled.")
        Select Case cmdID
            Case DHTMLEDITCMDID.DECMD_CUT : document.execCommand("cut", False, Nothing)
            Case DHTMLEDITCMDID.DECMD_COPY : document.execCommand("copy", False, Nothing)
            Case DHTMLEDITCMDID.DECMD_PASTE : document.execCommand("paste", False, Nothing)
            Case DHTMLEDITCMDID.DECMD_DELETE : document.execCommand("delete", False, Nothing)
            Case DHTMLEDITCMDID.DECMD_SELECTALL : document.SelectAll()
            Case DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE, DHTMLEDITCMDID.DECMD_BRING_FORWARD, DHTMLEDITCMDID.DECMD_SEND_BACKWARD
                document.Position(cmdID)
            Case Else
                document.TableCommand(cmdID)
        End Select
        Return Nothing
    End Function

    Public Function QueryStatus(ByVal cmdID As DHTMLEDITCMDID) As DHTMLEDITCMDF Implements IDHTMLEdit.QueryStatus
        Select Case cmdID
            Case DHTMLEDITCMDID.DECMD_CUT, DHTMLEDITCMDID.DECMD_COPY, DHTMLEDITCMDID.DECMD_DELETE
                Return If(document.Range.IsCollapsed, DHTMLEDITCMDF.DECMDF_DISABLED, DHTMLEDITCMDF.DECMDF_ENABLED)
            Case DHTMLEDITCMDID.DECMD_PASTE, DHTMLEDITCMDID.DECMD_SELECTALL
                Return DHTMLEDITCMDF.DECMDF_ENABLED
            Case DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE, DHTMLEDITCMDID.DECMD_BRING_FORWARD, DHTMLEDITCMDID.DECMD_SEND_BACKWARD
                Dim element As AngleSharp.Dom.IElement = document.PositionTarget()
                If element Is Nothing Then Return DHTMLEDITCMDF.DECMDF_DISABLED
                If cmdID = DHTMLEDITCMDID.DECMD_MAKE_ABSOLUTE AndAlso Document.IsAbsolute(element) Then Return DHTMLEDITCMDF.DECMDF_LATCHED
                Return DHTMLEDITCMDF.DECMDF_ENABLED
            Case DHTMLEDITCMDID.DECMD_INSERTROW, DHTMLEDITCMDID.DECMD_INSERTCOL, DHTMLEDITCMDID.DECMD_DELETEROWS, DHTMLEDITCMDID.DECMD_DELETECOLS
                Return If(document.SelectedCells().Count > 0, DHTMLEDITCMDF.DECMDF_ENABLED, DHTMLEDITCMDF.DECMDF_DISABLED)
            Case DHTMLEDITCMDID.DECMD_MERGECELLS
                Return If(document.SelectedCells().Count > 1, DHTMLEDITCMDF.DECMDF_ENABLED, DHTMLEDITCMDF.DECMDF_DISABLED)
        End Select
        Return DHTMLEDITCMDF.DECMDF_NOTSUPPORTED
    End Function

#Region "Events"

    Public Sub Advise(ByVal sink As Object, ByVal eventInterface As Type) Implements AxHost.IConnectionPointContainer.Advise
        Me.sink = CType(sink, _DHTMLEditEvents)
    End Sub

    Public Sub Unadvise(ByVal sink As Object) Implements AxHost.IConnectionPointContainer.Unadvise
        Me.sink = Nothing
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If sink IsNot Nothing Then sink.onmousemove()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If sink Is Nothing Then Exit Sub
        sink.onmouseup()
        If e.Button = MouseButtons.Right Then sink.ShowContextMenu(e.X, e.Y)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If sink IsNot Nothing Then sink.onkeyup()
    End Sub

    ''' <summary>The control shows its context menu through ShowContextMenu, not its parent's.</summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg <> WM_CONTEXTMENU Then MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then loaded.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Members HTMLEditor does not call"

    ''' <summary>
    ''' In this stub these properties only store their value. In the real control, settings such as
    ''' ShowBorders or BrowseMode change how the document is shown and edited.
    ''' </summary>
    Public Property ActivateApplets As Boolean Implements IDHTMLEdit.ActivateApplets
    Public Property ActivateActiveXControls As Boolean Implements IDHTMLEdit.ActivateActiveXControls
    Public Property ActivateDTCs As Boolean Implements IDHTMLEdit.ActivateDTCs
    Public Property ShowDetails As Boolean Implements IDHTMLEdit.ShowDetails
    Public Property ShowBorders As Boolean Implements IDHTMLEdit.ShowBorders
    Public Property Appearance As DHTMLEDITAPPEARANCE Implements IDHTMLEdit.Appearance
    Public Property Scrollbars As Boolean Implements IDHTMLEdit.Scrollbars
    Public Property ScrollbarAppearance As DHTMLEDITAPPEARANCE Implements IDHTMLEdit.ScrollbarAppearance
    Public Property SourceCodePreservation As Boolean Implements IDHTMLEdit.SourceCodePreservation
    Public Property AbsoluteDropMode As Boolean Implements IDHTMLEdit.AbsoluteDropMode
    Public Property SnapToGridX As Integer Implements IDHTMLEdit.SnapToGridX
    Public Property SnapToGridY As Integer Implements IDHTMLEdit.SnapToGridY
    Public Property SnapToGrid As Boolean Implements IDHTMLEdit.SnapToGrid
    Public Property BaseURL As String Implements IDHTMLEdit.BaseURL
    Public Property UseDivOnCarriageReturn As Boolean Implements IDHTMLEdit.UseDivOnCarriageReturn
    Public Property BrowseMode As Boolean Implements IDHTMLEdit.BrowseMode

    Private ReadOnly Property IsDirty As Boolean Implements IDHTMLEdit.IsDirty
        Get
            ' The real control reports here whether the document has changed since it was loaded
            ' or saved. This stub throws NotSupportedException instead, as do the file, print and
            ' refresh members below.
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property CurrentDocumentPath As String Implements IDHTMLEdit.CurrentDocumentPath
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property DocumentTitle As String Implements IDHTMLEdit.DocumentTitle
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property Busy As Boolean Implements IDHTMLEdit.Busy
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private Sub SetContextMenu(ByRef menuStrings As Object, ByRef menuStates As Object) Implements IDHTMLEdit.SetContextMenu
        Throw New NotSupportedException()
    End Sub

    Private Sub NewDocument() Implements IDHTMLEdit.NewDocument
        Throw New NotSupportedException()
    End Sub

    Private Sub LoadURL(ByVal url As String) Implements IDHTMLEdit.LoadURL
        Throw New NotSupportedException()
    End Sub

    Private Function FilterSourceCode(ByVal sourceCodeIn As String) As String Implements IDHTMLEdit.FilterSourceCode
        Throw New NotSupportedException()
    End Function

    Private Sub RefreshDocument() Implements IDHTMLEdit.Refresh
        Throw New NotSupportedException()
    End Sub

    Private Sub LoadDocument(ByRef pathIn As Object, Optional ByRef promptUser As Object = Nothing) Implements IDHTMLEdit.LoadDocument
        Throw New NotSupportedException()
    End Sub

    Private Sub SaveDocument(ByRef pathIn As Object, Optional ByRef promptUser As Object = Nothing) Implements IDHTMLEdit.SaveDocument
        Throw New NotSupportedException()
    End Sub

    Private Sub PrintDocument(Optional ByRef withUI As Object = Nothing) Implements IDHTMLEdit.PrintDocument
        Throw New NotSupportedException()
    End Sub

#End Region

End Class
