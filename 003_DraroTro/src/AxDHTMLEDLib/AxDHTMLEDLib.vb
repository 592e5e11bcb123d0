' Declares two COM-visible delegate types for event handlers, each taking the sending object and
' one typed event-argument object.
Namespace AxDHTMLEDLib

    <System.Runtime.InteropServices.ComVisible(True)> Public Delegate Sub _DHTMLEditEvents_ShowContextMenuEventHandler(ByVal sender As Object, ByVal e As _DHTMLEditEvents_ShowContextMenuEvent)

    <System.Runtime.InteropServices.ComVisible(True)> Public Delegate Sub _DHTMLEditEvents_ContextMenuActionEventHandler(ByVal sender As Object, ByVal e As _DHTMLEditEvents_ContextMenuActionEvent)

End Namespace
