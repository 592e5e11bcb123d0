' Turns callbacks from the DHTML editor's COM event interface into .NET events on an AxDHTMLEdit
' control. The multicaster implements DHTMLEDLib._DHTMLEditEvents, so the COM side calls its
' methods directly. Each method wraps the callback's arguments and passes them to the matching
' RaiseOn... method of the control it was built with, with that control as sender. Callbacks
' without arguments get a plain System.EventArgs, while ShowContextMenu and ContextMenuAction get
' the two small argument classes declared first. The parent control is the only state, and it is
' fixed at construction.
Namespace AxDHTMLEDLib
''' <summary>
''' Holds the pointer coordinates reported with a ShowContextMenu callback. It derives from Object,
''' not System.EventArgs, so handlers receive it as its own type.
''' </summary>
<System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Class _DHTMLEditEvents_ShowContextMenuEvent
    ''' <summary>
    ''' These are public fields rather than properties: the constructor sets them, but any handler
    ''' can overwrite them afterwards.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public xPos As Integer
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public yPos As Integer
    Sub New(ByVal xPos As Integer, ByVal yPos As Integer)
        MyBase.New()
        Me.xPos = xPos
        Me.yPos = yPos
    End Sub
End Class

''' <summary>
''' Holds the menu item index reported by a ContextMenuAction callback. The index is stored without
''' a range check, so handlers must validate it against their own menu.
''' </summary>
<System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Class _DHTMLEditEvents_ContextMenuActionEvent
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public itemIndex As Integer
    Sub New(ByVal itemIndex As Integer)
        MyBase.New()
        Me.itemIndex = itemIndex
    End Sub
End Class

''' <summary>
''' ClassInterfaceType.None stops COM from generating a class interface, so callers reach these
''' methods only through _DHTMLEditEvents.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), _
 System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Class AxDHTMLEditEventMulticaster
    Implements DHTMLEDLib._DHTMLEditEvents

    ''' <summary>
    ''' This control receives every forwarded event. It is never checked for Nothing, so building
    ''' the multicaster with Nothing makes the first callback throw NullReferenceException.
    ''' </summary>
    Private parent As AxDHTMLEdit

    Public Sub New(ByVal parent As AxDHTMLEdit)
        MyBase.New()
        Me.parent = parent
    End Sub

    ''' <summary>
    ''' Each callback allocates a new args object, so handlers never share state across events. The
    ''' sender passed on is the control, not this multicaster, and Overridable lets a subclass
    ''' intercept any callback.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub DocumentComplete() Implements DHTMLEDLib._DHTMLEditEvents.DocumentComplete
        Dim e As New System.EventArgs
        parent.RaiseOnDocumentComplete(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub DisplayChanged() Implements DHTMLEDLib._DHTMLEditEvents.DisplayChanged
        Dim e As New System.EventArgs
        parent.RaiseOnDisplayChanged(parent, e)
    End Sub
    ''' <summary>
    ''' The coordinates are copied as given; for example, a call with (120, 45) reaches handlers as
    ''' e.xPos = 120 and e.yPos = 45.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub ShowContextMenu(ByVal xPos As Integer, ByVal yPos As Integer) Implements DHTMLEDLib._DHTMLEditEvents.ShowContextMenu
        Dim e As New _DHTMLEditEvents_ShowContextMenuEvent(xPos, yPos)
        parent.RaiseOnShowContextMenu(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub ContextMenuAction(ByVal itemIndex As Integer) Implements DHTMLEDLib._DHTMLEditEvents.ContextMenuAction
        Dim e As New _DHTMLEditEvents_ContextMenuActionEvent(itemIndex)
        parent.RaiseOnContextMenuAction(parent, e)
    End Sub
    ''' <summary>
    ''' The mouse and keyboard callbacks carry no data from COM, so handlers learn only that the
    ''' event happened, not which button or key was involved.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onmousedown() Implements DHTMLEDLib._DHTMLEditEvents.onmousedown
        Dim e As New System.EventArgs
        parent.RaiseOnonmousedown(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onmousemove() Implements DHTMLEDLib._DHTMLEditEvents.onmousemove
        Dim e As New System.EventArgs
        parent.RaiseOnonmousemove(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onmouseup() Implements DHTMLEDLib._DHTMLEditEvents.onmouseup
        Dim e As New System.EventArgs
        parent.RaiseOnonmouseup(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onmouseout() Implements DHTMLEDLib._DHTMLEditEvents.onmouseout
        Dim e As New System.EventArgs
        parent.RaiseOnonmouseout(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onmouseover() Implements DHTMLEDLib._DHTMLEditEvents.onmouseover
        Dim e As New System.EventArgs
        parent.RaiseOnonmouseover(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onclick() Implements DHTMLEDLib._DHTMLEditEvents.onclick
        Dim e As New System.EventArgs
        parent.RaiseOnonclick(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub ondblclick() Implements DHTMLEDLib._DHTMLEditEvents.ondblclick
        Dim e As New System.EventArgs
        parent.RaiseOnondblclick(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onkeydown() Implements DHTMLEDLib._DHTMLEditEvents.onkeydown
        Dim e As New System.EventArgs
        parent.RaiseOnonkeydown(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onkeypress() Implements DHTMLEDLib._DHTMLEditEvents.onkeypress
        Dim e As New System.EventArgs
        parent.RaiseOnonkeypress(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onkeyup() Implements DHTMLEDLib._DHTMLEditEvents.onkeyup
        Dim e As New System.EventArgs
        parent.RaiseOnonkeyup(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onblur() Implements DHTMLEDLib._DHTMLEditEvents.onblur
        Dim e As New System.EventArgs
        parent.RaiseOnonblur(parent, e)
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Overridable Sub onreadystatechange() Implements DHTMLEDLib._DHTMLEditEvents.onreadystatechange
        Dim e As New System.EventArgs
        parent.RaiseOnonreadystatechange(parent, e)
    End Sub
End Class
End Namespace
