' Has the same single Integer itemIndex parameter as ContextMenuAction on _DHTMLEditEvents, and is
' hidden from COM.
Option Strict On
Option Explicit On
Imports System
Namespace DHTMLEDLib
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Delegate Sub _DHTMLEditEvents_ContextMenuActionEventHandler(<System.Runtime.InteropServices.In()> ByVal itemIndex As Integer)
End Namespace
