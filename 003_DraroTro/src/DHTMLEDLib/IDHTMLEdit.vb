' Declares the managed view of a dual COM editing interface, identified by its GUID. Callers use
' it to run and query commands, load, save, print and refresh documents, and read or set display
' and editing options. The runtime routes each member to the COM object by its vtable slot for
' early-bound calls, or by its DispId for late-bound ones. Content goes in as URLs, paths or HTML
' strings. It comes back as BSTR strings or as an mshtml.IHTMLDocument2 reference, while option
' values travel as Boolean, Integer or enum properties.
Option Strict On
Option Explicit On
Imports System
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Namespace DHTMLEDLib
    ''' <summary>
    ''' The interface is both imported and dual, so members must keep this declaration order, which
    ''' follows the vtable slots and not the DispIds. LoadDocument has DispId 1 yet sits near the
    ''' end, so sorting members by DispId would send early-bound calls to the wrong slots.
    ''' </summary>
    <ComImport(), ComVisible(True), Guid("CE04B591-2B1F-11D2-8D1E-00A0C959BC0A"), TypeLibType(TypeLibTypeFlags.FDispatchable Or TypeLibTypeFlags.FDual)> _
    Public Interface IDHTMLEdit
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(2)> _
        Function ExecCommand(<[In]()> ByVal cmdID As DHTMLEDITCMDID, <[In]()> Optional ByVal cmdexecopt As OLECMDEXECOPT = OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByRef pInVar As Object = Nothing) As <MarshalAs(UnmanagedType.Struct)> Object
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(3)> _
        Function QueryStatus(<[In]()> ByVal cmdID As DHTMLEDITCMDID) As DHTMLEDITCMDF
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(5)> _
        Sub SetContextMenu(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef menuStrings As Object, <[In](), MarshalAs(UnmanagedType.Struct)> ByRef menuStates As Object)
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(27)> _
        Sub NewDocument()
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(29)> _
        Sub LoadURL(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal url As String)
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(31)> _
        Function FilterSourceCode(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal sourceCodeIn As String) As <MarshalAs(UnmanagedType.BStr)> String
        <MethodImpl(MethodImplOptions.InternalCall), DispId(32), ComVisible(True)> _
        Sub Refresh()
        <ComVisible(True), DispId(6)> _
        ReadOnly Property DOM() As <MarshalAs(UnmanagedType.Interface)> mshtml.IHTMLDocument2
        <DispId(17), ComVisible(True)> _
        Property DocumentHTML() As <MarshalAs(UnmanagedType.BStr)> String
        <ComVisible(True), DispId(7)> _
        Property ActivateApplets() As Boolean
        <ComVisible(True), DispId(8)> _
        Property ActivateActiveXControls() As Boolean
        <ComVisible(True), DispId(9)> _
        Property ActivateDTCs() As Boolean
        <ComVisible(True), DispId(11)> _
        Property ShowDetails() As Boolean
        <DispId(12), ComVisible(True)> _
        Property ShowBorders() As Boolean
        <DispId(13), ComVisible(True)> _
        Property Appearance() As DHTMLEDITAPPEARANCE
        <ComVisible(True), DispId(14)> _
        Property Scrollbars() As Boolean
        <ComVisible(True), DispId(15)> _
        Property ScrollbarAppearance() As DHTMLEDITAPPEARANCE
        <ComVisible(True), DispId(16)> _
        Property SourceCodePreservation() As Boolean
        <DispId(18), ComVisible(True)> _
        Property AbsoluteDropMode() As Boolean
        <DispId(19), ComVisible(True)> _
        Property SnapToGridX() As Integer
        <ComVisible(True), DispId(20)> _
        Property SnapToGridY() As Integer
        <DispId(21), ComVisible(True)> _
        Property SnapToGrid() As Boolean
        <DispId(22), ComVisible(True)> _
        ReadOnly Property IsDirty() As Boolean
        <ComVisible(True), DispId(23)> _
        ReadOnly Property CurrentDocumentPath() As <MarshalAs(UnmanagedType.BStr)> String
        <ComVisible(True), DispId(24)> _
        Property BaseURL() As <MarshalAs(UnmanagedType.BStr)> String
        <ComVisible(True), DispId(25)> _
        ReadOnly Property DocumentTitle() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(30), ComVisible(True)> _
        Property UseDivOnCarriageReturn() As Boolean
        <ComVisible(True), DispId(33)> _
        ReadOnly Property Busy() As Boolean
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(1)> _
        Sub LoadDocument(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef pathIn As Object, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByRef promptUser As Object = Nothing)
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(4)> _
        Sub SaveDocument(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef pathIn As Object, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByRef promptUser As Object = Nothing)
        <MethodImpl(MethodImplOptions.InternalCall), ComVisible(True), DispId(28)> _
        Sub PrintDocument(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByRef withUI As Object = Nothing)
        <ComVisible(True), DispId(26)> _
        Property BrowseMode() As Boolean
    End Interface
End Namespace
