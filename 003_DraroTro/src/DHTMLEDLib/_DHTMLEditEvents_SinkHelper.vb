' Receives callbacks from the DHTML editor's COM event interface and relays each one to a delegate
' stored in a public field. Every interface method checks its own delegate field and invokes it
' with the callback's arguments. When the field is Nothing the method does nothing, so an event
' with no subscriber is dropped silently. Subscribers attach by assigning or combining delegates
' into these fields. The constructor is Friend, so only code in this assembly creates helpers, and
' m_dwCookie is an integer initialized to 0 that the class itself neither reads nor changes.
Namespace DHTMLEDLib
''' <summary>
''' FHidden hides the class from type-library browsers, and no class interface is generated, so COM
''' sees it only as a _DHTMLEditEvents implementation. NotInheritable prevents subclasses from
''' changing the dispatch.
''' </summary>
<System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.TypeLibTypeAttribute( _
    System.Runtime.InteropServices.TypeLibTypeFlags.FHidden), System.Runtime.InteropServices.ComVisibleAttribute(True)> Public NotInheritable Class _DHTMLEditEvents_SinkHelper
    Implements _DHTMLEditEvents

    ''' <summary>
    ''' Each event pairs a public delegate field with the method that fires it. The field may hold a
    ''' combined delegate; invoking it then calls every target in order, and an exception from one
    ''' target stops the rest.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_DocumentCompleteDelegate As _DHTMLEditEvents_DocumentCompleteEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub DocumentComplete() Implements _DHTMLEditEvents.DocumentComplete

        ' This Nothing check turns an unsubscribed event into a no-op instead of a
        ' NullReferenceException raised back to the COM caller.
        If (Not m_DocumentCompleteDelegate Is Nothing) Then
            m_DocumentCompleteDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_DisplayChangedDelegate As _DHTMLEditEvents_DisplayChangedEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub DisplayChanged() Implements _DHTMLEditEvents.DisplayChanged

        If (Not m_DisplayChangedDelegate Is Nothing) Then
            m_DisplayChangedDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_ShowContextMenuDelegate As _DHTMLEditEvents_ShowContextMenuEventHandler
    ''' <summary>
    ''' The coordinates pass straight through; for example, (120, 45) reaches the delegate as xPos =
    ''' 120 and yPos = 45, with no translation or bounds check.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub ShowContextMenu(ByVal xPos As Integer, ByVal yPos As Integer) Implements _DHTMLEditEvents.ShowContextMenu

        If (Not m_ShowContextMenuDelegate Is Nothing) Then
            m_ShowContextMenuDelegate(xPos, yPos)
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_ContextMenuActionDelegate As _DHTMLEditEvents_ContextMenuActionEventHandler
    ''' <summary>
    ''' itemIndex is forwarded unchanged, so any range check is left to the delegate.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub ContextMenuAction(ByVal itemIndex As Integer) Implements _DHTMLEditEvents.ContextMenuAction

        If (Not m_ContextMenuActionDelegate Is Nothing) Then
            m_ContextMenuActionDelegate(itemIndex)
        End If
    End Sub
    ''' <summary>
    ''' The mouse callbacks from here on carry no arguments, so their delegates receive only the
    ''' fact that the event occurred.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onmousedownDelegate As _DHTMLEditEvents_onmousedownEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onmousedown() Implements _DHTMLEditEvents.onmousedown

        If (Not m_onmousedownDelegate Is Nothing) Then
            m_onmousedownDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onmousemoveDelegate As _DHTMLEditEvents_onmousemoveEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onmousemove() Implements _DHTMLEditEvents.onmousemove

        If (Not m_onmousemoveDelegate Is Nothing) Then
            m_onmousemoveDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onmouseupDelegate As _DHTMLEditEvents_onmouseupEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onmouseup() Implements _DHTMLEditEvents.onmouseup

        If (Not m_onmouseupDelegate Is Nothing) Then
            m_onmouseupDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onmouseoutDelegate As _DHTMLEditEvents_onmouseoutEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onmouseout() Implements _DHTMLEditEvents.onmouseout

        If (Not m_onmouseoutDelegate Is Nothing) Then
            m_onmouseoutDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onmouseoverDelegate As _DHTMLEditEvents_onmouseoverEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onmouseover() Implements _DHTMLEditEvents.onmouseover

        If (Not m_onmouseoverDelegate Is Nothing) Then
            m_onmouseoverDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onclickDelegate As _DHTMLEditEvents_onclickEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onclick() Implements _DHTMLEditEvents.onclick

        If (Not m_onclickDelegate Is Nothing) Then
            m_onclickDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_ondblclickDelegate As _DHTMLEditEvents_ondblclickEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub ondblclick() Implements _DHTMLEditEvents.ondblclick

        If (Not m_ondblclickDelegate Is Nothing) Then
            m_ondblclickDelegate()
        End If
    End Sub
    ''' <summary>
    ''' The key callbacks likewise pass no key code or modifier state to the delegate.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onkeydownDelegate As _DHTMLEditEvents_onkeydownEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onkeydown() Implements _DHTMLEditEvents.onkeydown

        If (Not m_onkeydownDelegate Is Nothing) Then
            m_onkeydownDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onkeypressDelegate As _DHTMLEditEvents_onkeypressEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onkeypress() Implements _DHTMLEditEvents.onkeypress

        If (Not m_onkeypressDelegate Is Nothing) Then
            m_onkeypressDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onkeyupDelegate As _DHTMLEditEvents_onkeyupEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onkeyup() Implements _DHTMLEditEvents.onkeyup

        If (Not m_onkeyupDelegate Is Nothing) Then
            m_onkeyupDelegate()
        End If
    End Sub
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onblurDelegate As _DHTMLEditEvents_onblurEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onblur() Implements _DHTMLEditEvents.onblur

        If (Not m_onblurDelegate Is Nothing) Then
            m_onblurDelegate()
        End If
    End Sub
    ''' <summary>
    ''' This fires when the COM side reports a ready-state change, but the new state is not passed
    ''' along, so the delegate receives no value.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_onreadystatechangeDelegate As _DHTMLEditEvents_onreadystatechangeEventHandler
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public Sub onreadystatechange() Implements _DHTMLEditEvents.onreadystatechange

        If (Not m_onreadystatechangeDelegate Is Nothing) Then
            m_onreadystatechangeDelegate()
        End If
    End Sub

    ''' <summary>
    ''' The field starts at 0 and is public, so code outside the class can store a value here and
    ''' read it back. Nothing in this class uses it.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> Public m_dwCookie As Integer = 0
    ''' <summary>
    ''' Clears all sixteen delegate fields, which leaves every event ignored until a subscriber
    ''' assigns its field. Being Friend, the constructor cannot be called from other assemblies.
    ''' </summary>
    Friend Sub New()

        m_DocumentCompleteDelegate = Nothing
        m_DisplayChangedDelegate = Nothing
        m_ShowContextMenuDelegate = Nothing
        m_ContextMenuActionDelegate = Nothing
        m_onmousedownDelegate = Nothing
        m_onmousemoveDelegate = Nothing
        m_onmouseupDelegate = Nothing
        m_onmouseoutDelegate = Nothing
        m_onmouseoverDelegate = Nothing
        m_onclickDelegate = Nothing
        m_ondblclickDelegate = Nothing
        m_onkeydownDelegate = Nothing
        m_onkeypressDelegate = Nothing
        m_onkeyupDelegate = Nothing
        m_onblurDelegate = Nothing
        m_onreadystatechangeDelegate = Nothing
    End Sub
End Class
End Namespace
