' Declares the outgoing event interface that the COM object calls on its sink. Its methods are
' named for document completion, display changes, context-menu requests and choices, and mouse,
' keyboard, blur and ready-state events. Only ShowContextMenu and ContextMenuAction carry data:
' two Integer positions and one Integer item index. The other fourteen take no arguments. Each of
' the sixteen methods has a delegate with the same signature in this namespace.
Option Strict On
Option Explicit On
Imports System
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Namespace DHTMLEDLib
    ''' <summary>
    ''' Because the interface is IDispatch-only, calls arrive by DispId, so each DispId must match
    ''' the source's numbering. Declaration order has no vtable meaning here.
    ''' </summary>
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("588D5040-CF28-11D1-8CD3-00A0C959BC0A"), ComVisible(True), TypeLibType(TypeLibTypeFlags.FDispatchable)> _
    Public Interface _DHTMLEditEvents
        ''' <summary>
        ''' PreserveSig keeps each signature exactly as written, so the runtime performs no HRESULT
        ''' translation on these calls.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall), DispId(1), ComVisible(True)> _
        <PreserveSig()> _
        Sub DocumentComplete()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(2), ComVisible(True)> _
        <PreserveSig()> _
        Sub DisplayChanged()
        ''' <summary>
        ''' The two positions arrive by value as 32-bit Integers, matching the ShowContextMenu
        ''' delegate.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall), DispId(3), ComVisible(True)> _
        <PreserveSig()> _
        Sub ShowContextMenu(<[In]()> ByVal xPos As Integer, <[In]()> ByVal yPos As Integer)
        ''' <summary>
        ''' itemIndex is a single Integer passed by value, matching the ContextMenuAction delegate.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall), DispId(4), ComVisible(True)> _
        <PreserveSig()> _
        Sub ContextMenuAction(<[In]()> ByVal itemIndex As Integer)
        <MethodImpl(MethodImplOptions.InternalCall), DispId(5), ComVisible(True)> _
        <PreserveSig()> _
        Sub onmousedown()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(6), ComVisible(True)> _
        <PreserveSig()> _
        Sub onmousemove()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(7), ComVisible(True)> _
        <PreserveSig()> _
        Sub onmouseup()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(8), ComVisible(True)> _
        <PreserveSig()> _
        Sub onmouseout()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(9), ComVisible(True)> _
        Sub onmouseover()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(10), ComVisible(True)> _
        Sub onclick()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(11), ComVisible(True)> _
        Sub ondblclick()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(12), PreserveSig(), ComVisible(True)> _
        Sub onkeydown()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(13), ComVisible(True)> _
        Sub onkeypress()
        <MethodImpl(MethodImplOptions.InternalCall), DispId(14), PreserveSig(), ComVisible(True)> _
        Sub onkeyup()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(15), ComVisible(True)> _
        Sub onblur()
        <MethodImpl(MethodImplOptions.InternalCall), PreserveSig(), DispId(16), ComVisible(True)> _
        Sub onreadystatechange()
    End Interface
End Namespace
