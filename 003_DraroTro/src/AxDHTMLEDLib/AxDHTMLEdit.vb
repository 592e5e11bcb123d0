' Hosts a COM DHTML editing control inside Windows Forms by deriving from AxHost and forwarding
' each property and method to the control's IDHTMLEdit interface. AttachInterfaces casts the live
' control into the ocx field. CreateSink then uses that field to hook the control's event
' interface to an AxDHTMLEditEventMulticaster, which calls back into the Friend Raise methods.
' DetachSink undoes that hookup. Every forwarding member first checks that ocx is set and throws
' InvalidActiveXStateException when it is not; the one-argument overloads fill the omitted
' optional COM arguments with Missing.Value through reflection.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports DHTMLEDLib

Namespace AxDHTMLEDLib

    ''' <summary>
    ''' DefaultEvent makes a designer double-click wire up DocumentComplete, and the Clsid attribute
    ''' names the COM class AxHost instantiates. That class id must stay identical to the string
    ''' passed to the base constructor below, or the two would describe different controls.
    ''' </summary>
    <DefaultEvent("DocumentComplete"), AxHost.Clsid("{2d360200-fff5-11d1-8d03-00a0c959bc0a}"), DesignTimeVisible(True), ComVisible(True)> _
Public Class AxDHTMLEdit
        Inherits AxHost

        ''' <summary>
        ''' Only records the class id; AxHost creates the COM object later, when the control's
        ''' handle is created, so ocx is still Nothing right after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New("2d360200-fff5-11d1-8d03-00a0c959bc0a")
        End Sub

        ''' <summary>
        ''' Set only by AttachInterfaces. While it is Nothing, every wrapper member throws
        ''' InvalidActiveXStateException instead of calling into COM.
        ''' </summary>
        Private ocx As IDHTMLEdit
        ''' <summary>
        ''' Receives the COM control's events and turns them into calls on the Raise methods of this
        ''' instance; it is the sink object the cookie connects.
        ''' </summary>
        Private eventMulticaster As AxDHTMLEditEventMulticaster
        ''' <summary>
        ''' Holds the connection point registration made in CreateSink, so DetachSink can disconnect
        ''' exactly that registration.
        ''' </summary>
        Private cookie As AxHost.ConnectionPointCookie


        ''' <summary>
        ''' Reads ocx, so it only works after AttachInterfaces has stored the interface. If creating
        ''' the multicaster or the cookie throws, the empty Catch swallows it and no event sink is
        ''' connected, so none of the events below will be raised.
        ''' </summary>
        Protected Overrides Sub CreateSink()
            Try
                eventMulticaster = New AxDHTMLEditEventMulticaster(Me)
                ' GetType(_DHTMLEditEvents) selects which connection point on the COM control the
                ' multicaster is attached to; the multicaster has to implement that event
                ' interface.
                cookie = New AxHost.ConnectionPointCookie(ocx, eventMulticaster, GetType(DHTMLEDLib._DHTMLEditEvents))
            Catch
            End Try

        End Sub

        ''' <summary>
        ''' If CreateSink never produced a cookie, cookie is Nothing and Disconnect raises
        ''' NullReferenceException, which the empty Catch absorbs; teardown therefore continues
        ''' either way.
        ''' </summary>
        Protected Overrides Sub DetachSink()
            Try
                cookie.Disconnect()
            Catch
            End Try

        End Sub

        ''' <summary>
        ''' GetOcx returns the raw COM object. If it does not support IDHTMLEdit the cast fails, the
        ''' exception is swallowed, and ocx stays Nothing, so later member access throws
        ''' InvalidActiveXStateException rather than a cast error.
        ''' </summary>
        Protected Overrides Sub AttachInterfaces()
            Try
                ocx = CType(Me.GetOcx(), IDHTMLEdit)
            Catch
            End Try

        End Sub

        ''' <summary>
        ''' Browsable(False) keeps the live document object out of the property grid, and the Hidden
        ''' serialization setting, repeated on the properties below, stops the designer from writing
        ''' these values into generated code. They exist only while the COM control is running.
        ''' </summary>
        <ComVisible(True), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6)> _
        Public Overridable ReadOnly Property DOM() As mshtml.IHTMLDocument2
            Get
                ' This guard pattern is repeated in every member. The exception names the member
                ' and the access kind, PropertyGet, PropertySet or MethodInvoke, so the message
                ' says which call was made too early or after teardown.
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("DOM", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.DOM
            End Get
        End Property

        ''' <summary>
        ''' Both the getter and the setter pass the HTML string straight through. No conversion or
        ''' validation happens here, so an empty string or Nothing reaches the COM control
        ''' unchanged.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(17)> _
        Public Overridable Property DocumentHTML() As String
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("DocumentHTML", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.DocumentHTML
            End Get
            Set(ByVal Value As String)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("DocumentHTML", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.DocumentHTML = Value
            End Set
        End Property

        ''' <summary>
        ''' The DispId values on these properties give the dispatch ids under which this wrapper
        ''' exposes each member when it is itself reached through COM, since the class is
        ''' ComVisible.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(7)> _
        Public Overridable Property ActivateApplets() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateApplets", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ActivateApplets
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateApplets", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ActivateApplets = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(8)> _
        Public Overridable Property ActivateActiveXControls() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateActiveXControls", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ActivateActiveXControls
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateActiveXControls", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ActivateActiveXControls = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(9)> _
        Public Overridable Property ActivateDTCs() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateDTCs", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ActivateDTCs
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ActivateDTCs", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ActivateDTCs = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes go straight to the control on each access; the wrapper keeps no copy of
        ''' the value, so what you read is always the control's current state.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(11)> _
        Public Overridable Property ShowDetails() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ShowDetails", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ShowDetails
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ShowDetails", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ShowDetails = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(12)> _
        Public Overridable Property ShowBorders() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ShowBorders", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ShowBorders
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ShowBorders", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ShowBorders = Value
            End Set
        End Property

        ''' <summary>
        ''' The DHTMLEDITAPPEARANCE value is forwarded as is, and any conversion or rejection of an
        ''' unexpected enum value is left to the COM side.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(13)> _
        Public Overridable Property Appearance() As DHTMLEDLib.DHTMLEDITAPPEARANCE
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.Appearance
            End Get
            Set(ByVal Value As DHTMLEDLib.DHTMLEDITAPPEARANCE)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.Appearance = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(14)> _
        Public Overridable Property Scrollbars() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("Scrollbars", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.Scrollbars
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("Scrollbars", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.Scrollbars = Value
            End Set
        End Property

        ''' <summary>
        ''' Same forwarding as Appearance, but for the scrollbar styling, and it uses the same
        ''' DHTMLEDITAPPEARANCE enum type.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(15)> _
        Public Overridable Property ScrollbarAppearance() As DHTMLEDLib.DHTMLEDITAPPEARANCE
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ScrollbarAppearance", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.ScrollbarAppearance
            End Get
            Set(ByVal Value As DHTMLEDLib.DHTMLEDITAPPEARANCE)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("ScrollbarAppearance", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.ScrollbarAppearance = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(16)> _
        Public Overridable Property SourceCodePreservation() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SourceCodePreservation", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.SourceCodePreservation
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SourceCodePreservation", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.SourceCodePreservation = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(18)> _
        Public Overridable Property AbsoluteDropMode() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("AbsoluteDropMode", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.AbsoluteDropMode
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("AbsoluteDropMode", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.AbsoluteDropMode = Value
            End Set
        End Property

        ''' <summary>
        ''' Any Int32, including zero or negative values, is forwarded without a range check; the
        ''' wrapper imposes no limits of its own on the grid spacing. SnapToGridY below behaves the
        ''' same way.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(19)> _
        Public Overridable Property SnapToGridX() As Int32
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGridX", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.SnapToGridX
            End Get
            Set(ByVal Value As Int32)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGridX", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.SnapToGridX = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(20)> _
        Public Overridable Property SnapToGridY() As Int32
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGridY", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.SnapToGridY
            End Get
            Set(ByVal Value As Int32)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGridY", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.SnapToGridY = Value
            End Set
        End Property

        ''' <summary>
        ''' This flag is separate from the two spacing values above; setting it does not touch
        ''' SnapToGridX or SnapToGridY in this wrapper.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(21)> _
        Public Overridable Property SnapToGrid() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGrid", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.SnapToGrid
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("SnapToGrid", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.SnapToGrid = Value
            End Set
        End Property

        ''' <summary>
        ''' IsDirty is read-only. The value comes solely from the COM control, so the wrapper cannot
        ''' clear it. CurrentDocumentPath, DocumentTitle and Busy below are likewise getter-only.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(22)> _
        Public Overridable ReadOnly Property IsDirty() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("IsDirty", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.IsDirty
            End Get
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(23)> _
        Public Overridable ReadOnly Property CurrentDocumentPath() As String
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("CurrentDocumentPath", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.CurrentDocumentPath
            End Get
        End Property

        ''' <summary>
        ''' Forwarded in both directions with no URL parsing or normalisation in the wrapper.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(24)> _
        Public Overridable Property BaseURL() As String
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("BaseURL", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.BaseURL
            End Get
            Set(ByVal Value As String)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("BaseURL", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.BaseURL = Value
            End Set
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(25)> _
        Public Overridable ReadOnly Property DocumentTitle() As String
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("DocumentTitle", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.DocumentTitle
            End Get
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(30)> _
        Public Overridable Property UseDivOnCarriageReturn() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("UseDivOnCarriageReturn", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.UseDivOnCarriageReturn
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("UseDivOnCarriageReturn", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.UseDivOnCarriageReturn = Value
            End Set
        End Property

        ''' <summary>
        ''' Read-only status that the wrapper queries afresh on each access rather than caching.
        ''' </summary>
        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(33)> _
        Public Overridable ReadOnly Property Busy() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("Busy", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.Busy
            End Get
        End Property

        <ComVisible(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(26)> _
        Public Overridable Property BrowseMode() As Boolean
            Get
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("BrowseMode", AxHost.ActiveXInvokeKind.PropertyGet)
                End If
                Return Me.ocx.BrowseMode
            End Get
            Set(ByVal Value As Boolean)
                If Me.ocx Is Nothing Then
                    Throw New AxHost.InvalidActiveXStateException("BrowseMode", AxHost.ActiveXInvokeKind.PropertySet)
                End If
                Me.ocx.BrowseMode = Value
            End Set
        End Property

        ''' <summary>
        ''' These events are raised only through the Raise methods below, which the event
        ''' multicaster calls. If CreateSink failed, nothing ever raises them.
        ''' </summary>
        Public Event DocumentComplete As EventHandler
        Public Event DisplayChanged As EventHandler
        ''' <summary>
        ''' Unlike most events here, ShowContextMenu and ContextMenuAction use delegate types whose
        ''' event objects carry data from the COM event; the mouse, keyboard and document events
        ''' pass plain EventArgs.
        ''' </summary>
        Public Event ShowContextMenu As _DHTMLEditEvents_ShowContextMenuEventHandler
        Public Event ContextMenuAction As _DHTMLEditEvents_ContextMenuActionEventHandler
        Public Event onmousedown As EventHandler
        Public Event onmousemove As EventHandler
        Public Event onmouseup As EventHandler
        Public Event onmouseout As EventHandler
        Public Event onmouseover As EventHandler
        Public Event onclick As EventHandler
        Public Event ondblclick As EventHandler
        Public Event onkeydown As EventHandler
        Public Event onkeypress As EventHandler
        Public Event onkeyup As EventHandler
        Public Event onblur As EventHandler
        Public Event onreadystatechange As EventHandler

        ''' <summary>
        ''' The Raise methods are Friend so that the multicaster, within the same assembly, can fire
        ''' this control's events. RaiseEvent with no subscribers does nothing, so none of these
        ''' need a Nothing check.
        ''' </summary>
        Friend Sub RaiseOnDocumentComplete(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent DocumentComplete(sender, e)
        End Sub
        Friend Sub RaiseOnDisplayChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent DisplayChanged(sender, e)
        End Sub
        ''' <summary>
        ''' Passes the multicaster's event object through unchanged, so handlers see whatever data
        ''' the COM event supplied.
        ''' </summary>
        Friend Sub RaiseOnShowContextMenu(ByVal sender As System.Object, ByVal e As _DHTMLEditEvents_ShowContextMenuEvent)
            RaiseEvent ShowContextMenu(sender, e)
        End Sub
        Friend Sub RaiseOnContextMenuAction(ByVal sender As System.Object, ByVal e As _DHTMLEditEvents_ContextMenuActionEvent)
            RaiseEvent ContextMenuAction(sender, e)
        End Sub
        Friend Sub RaiseOnonmousedown(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onmousedown(sender, e)
        End Sub
        Friend Sub RaiseOnonmousemove(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onmousemove(sender, e)
        End Sub
        Friend Sub RaiseOnonmouseup(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onmouseup(sender, e)
        End Sub
        Friend Sub RaiseOnonmouseout(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onmouseout(sender, e)
        End Sub
        Friend Sub RaiseOnonmouseover(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onmouseover(sender, e)
        End Sub
        Friend Sub RaiseOnonclick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onclick(sender, e)
        End Sub
        Friend Sub RaiseOnondblclick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent ondblclick(sender, e)
        End Sub
        Friend Sub RaiseOnonkeydown(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onkeydown(sender, e)
        End Sub
        Friend Sub RaiseOnonkeypress(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onkeypress(sender, e)
        End Sub
        Friend Sub RaiseOnonkeyup(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onkeyup(sender, e)
        End Sub
        Friend Sub RaiseOnonblur(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onblur(sender, e)
        End Sub
        Friend Sub RaiseOnonreadystatechange(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent onreadystatechange(sender, e)
        End Sub

        ''' <summary>
        ''' Short overload: the optional promptUser argument is filled with Missing.Value, which COM
        ''' interop marshals as an omitted optional parameter. The call goes through reflection, so
        ''' any exception from the control arrives wrapped in TargetInvocationException, unlike in
        ''' the two-argument overload.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub LoadDocument(ByRef pathIn As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("LoadDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            ' The argument array is what reflection passes by reference. After Invoke it holds any
            ' values the COM method wrote back, which is why pathIn is read back from args(0)
            ' afterwards.
            Dim args() As Object = New Object() {pathIn, System.Reflection.Missing.Value}
            ' Looked up by name alone; this assumes the interface has a single LoadDocument,
            ' otherwise GetMethod would report an ambiguous match.
            Dim method As System.Reflection.MethodInfo = GetType(IDHTMLEdit).GetMethod("LoadDocument")
            method.Invoke(Me.ocx, args)
            ' Copies the possibly updated path back into the caller's ByRef variable; without
            ' this, changes made by the control would be lost in the array.
            pathIn = args(0)
        End Sub

        ''' <summary>
        ''' Full overload: both arguments are passed ByRef directly to the interface method, so any
        ''' updates from the control reach the caller's variables without the array copy-back step.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub LoadDocument(ByRef pathIn As Object, ByRef promptUser As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("LoadDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.LoadDocument(pathIn, promptUser)
        End Sub

        ''' <summary>
        ''' Same reflection pattern as the one-argument LoadDocument: promptUser is omitted through
        ''' Missing.Value, and pathIn is copied back from the array after the call.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub SaveDocument(ByRef pathIn As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("SaveDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim args() As Object = New Object() {pathIn, System.Reflection.Missing.Value}
            Dim method As System.Reflection.MethodInfo = GetType(IDHTMLEdit).GetMethod("SaveDocument")
            method.Invoke(Me.ocx, args)
            pathIn = args(0)
        End Sub

        <ComVisible(True)> _
        Public Overridable Sub SaveDocument(ByRef pathIn As Object, ByRef promptUser As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("SaveDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.SaveDocument(pathIn, promptUser)
        End Sub

        ''' <summary>
        ''' No caller arguments: withUI is omitted through Missing.Value. Nothing is copied back
        ''' because the caller supplied no variable to receive it.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub PrintDocument()
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("PrintDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim args() As Object = New Object() {System.Reflection.Missing.Value}
            Dim method As System.Reflection.MethodInfo = GetType(IDHTMLEdit).GetMethod("PrintDocument")
            method.Invoke(Me.ocx, args)
        End Sub

        ''' <summary>
        ''' Passes withUI ByRef directly, so the control decides the printing behaviour from the
        ''' caller's value.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub PrintDocument(ByRef withUI As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("PrintDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.PrintDocument(withUI)
        End Sub

        ''' <summary>
        ''' Short form always uses OLECMDEXECOPT_DODEFAULT and omits pInVar. Whatever the COM
        ''' command returns is handed back as Object, and any pInVar write-back is discarded along
        ''' with the array.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Function [ExecCommand](ByVal cmdID As DHTMLEDLib.DHTMLEDITCMDID) As Object
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("ExecCommand", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim args() As Object = New Object() {cmdID, DHTMLEDLib.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, System.Reflection.Missing.Value}
            Dim method As System.Reflection.MethodInfo = GetType(IDHTMLEdit).GetMethod("ExecCommand")
            Dim ___retVal As Object = method.Invoke(Me.ocx, args)
            Return ___retVal
        End Function

        ''' <summary>
        ''' Full form: the caller picks the execution option and supplies pInVar ByRef, so a command
        ''' that writes its result into that argument updates the caller's variable. The return
        ''' value is still passed through unchanged.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Function [ExecCommand](ByVal cmdID As DHTMLEDLib.DHTMLEDITCMDID, ByVal cmdexecopt As DHTMLEDLib.OLECMDEXECOPT, ByRef pInVar As Object) As Object
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("ExecCommand", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim ___retVal As Object = Me.ocx.ExecCommand(cmdID, cmdexecopt, pInVar)
            Return ___retVal
        End Function

        ''' <summary>
        ''' Returns the DHTMLEDITCMDF flags the control reports for cmdID, which lets a caller check
        ''' a command before passing the same id to ExecCommand.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Function [QueryStatus](ByVal cmdID As DHTMLEDLib.DHTMLEDITCMDID) As DHTMLEDLib.DHTMLEDITCMDF
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("QueryStatus", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim ___retVal As DHTMLEDLib.DHTMLEDITCMDF = Me.ocx.QueryStatus(cmdID)
            Return ___retVal
        End Function

        ''' <summary>
        ''' Both arrays are passed ByRef straight to the control; the wrapper does not check that
        ''' they have matching lengths or element types.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub SetContextMenu(ByRef menuStrings As Object, ByRef menuStates As Object)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("SetContextMenu", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.SetContextMenu(menuStrings, menuStates)
        End Sub

        ''' <summary>
        ''' Direct forward with no arguments; the COM control determines how IsDirty and the other
        ''' document properties change afterwards.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub NewDocument()
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("NewDocument", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.NewDocument()
        End Sub

        ''' <summary>
        ''' The url string is passed through unchanged; resolving, loading and failure reporting all
        ''' happen inside the COM control.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Sub LoadURL(ByVal url As String)
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("LoadURL", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.LoadURL(url)
        End Sub

        ''' <summary>
        ''' Returns exactly the string the control produces from sourceCodeIn, with nothing added or
        ''' removed by the wrapper.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Function [FilterSourceCode](ByVal [sourceCodeIn] As String) As String
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("FilterSourceCode", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Dim ___retVal As String = Me.ocx.FilterSourceCode(sourceCodeIn)
            Return ___retVal
        End Function

        ''' <summary>
        ''' Shadows rather than Overrides Control.Refresh. A call made through an AxDHTMLEdit
        ''' reference forwards to the COM control, while a call made through a Control or AxHost
        ''' reference runs the ordinary Windows Forms refresh instead.
        ''' </summary>
        <ComVisible(True)> _
        Public Overridable Shadows Sub Refresh()
            If Me.ocx Is Nothing Then
                Throw New AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke)
            End If
            Me.ocx.Refresh()
        End Sub
    End Class
End Namespace
