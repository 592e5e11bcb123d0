' Parameterless delegate matching onkeypress on _DHTMLEditEvents, and hidden from COM.
Option Strict On
Option Explicit On
Imports System
Namespace DHTMLEDLib
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Delegate Sub _DHTMLEditEvents_onkeypressEventHandler()
End Namespace
