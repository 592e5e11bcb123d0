Option Strict On
Option Explicit On
Imports System
Imports System.Runtime.InteropServices
Namespace DHTMLEDLib
    ''' <summary>
    ''' .NET side of the _DHTMLEditEvents source: one add_/remove_ pair per event. Calls on it are
    ''' routed to _DHTMLEditEvents_EventProvider, which advises a sink helper per handler. The pairs
    ''' are Subs because the provider implements them as Subs, which VB cannot do for an Event.
    ''' </summary>
    <ComEventInterface(GetType(_DHTMLEditEvents), GetType(_DHTMLEditEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(False)> _
    Public Interface _DHTMLEditEvents_Event
        ''' <summary>
        ''' Each add_ needs a matching remove_ with the same delegate instance. Without it, the
        ''' provider keeps that handler's sink helper advised and the handler keeps being called.
        ''' </summary>
        Sub add_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler)
        Sub remove_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler)
        ''' <summary>
        ''' Each parameter has the handler type for its own event, so the compiler rejects, for
        ''' example, a DocumentComplete handler passed to add_DisplayChanged.
        ''' </summary>
        Sub add_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler)
        Sub remove_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler)
        Sub add_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler)
        Sub remove_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler)
        Sub add_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler)
        Sub remove_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler)
        ''' <summary>
        ''' _DHTMLEditEvents_EventProvider and DHTMLEditClass both implement this interface, so
        ''' renaming, adding or removing a pair here has to be matched in both of them.
        ''' </summary>
        Sub add_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler)
        Sub remove_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler)
        Sub add_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler)
        Sub remove_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler)
        Sub add_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler)
        Sub remove_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler)
        Sub add_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler)
        Sub remove_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler)
        Sub add_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler)
        Sub remove_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler)
        Sub add_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler)
        Sub remove_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler)
        Sub add_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler)
        Sub remove_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler)
        Sub add_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler)
        Sub remove_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler)
        Sub add_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler)
        Sub remove_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler)
        Sub add_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler)
        Sub remove_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler)
        Sub add_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler)
        Sub remove_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler)
        ''' <summary>
        ''' ComVisible(False) keeps this interface out of anything exported to COM, so its member
        ''' order is free. Only the names and handler types have to match the provider and
        ''' DHTMLEditClass.
        ''' </summary>
        Sub add_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler)
        Sub remove_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler)
    End Interface
End Namespace
