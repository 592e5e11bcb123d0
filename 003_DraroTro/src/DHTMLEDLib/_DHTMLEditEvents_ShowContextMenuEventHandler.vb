' Matches ShowContextMenu on _DHTMLEditEvents by taking xPos and yPos as two Integers, and is
' hidden from COM.
Option Strict On
Option Explicit On
Imports System
Namespace DHTMLEDLib
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Delegate Sub _DHTMLEditEvents_ShowContextMenuEventHandler(<System.Runtime.InteropServices.In()> ByVal xPos As Integer, <System.Runtime.InteropServices.In()> ByVal yPos As Integer)
End Namespace
