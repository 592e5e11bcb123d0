' Lists the options passed to ExecCommand as Integer values 0 through 3, which must match the
' numbers the COM side expects. DODEFAULT (0) is the default ExecCommand uses.
Option Strict On
Option Explicit On
Imports System
Namespace DHTMLEDLib
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Enum OLECMDEXECOPT As Integer
        <System.Runtime.InteropServices.ComVisible(True)> _
        OLECMDEXECOPT_DODEFAULT = 0
        <System.Runtime.InteropServices.ComVisible(True)> _
        OLECMDEXECOPT_PROMPTUSER = 1
        <System.Runtime.InteropServices.ComVisible(True)> _
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        <System.Runtime.InteropServices.ComVisible(True)> _
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum
End Namespace
