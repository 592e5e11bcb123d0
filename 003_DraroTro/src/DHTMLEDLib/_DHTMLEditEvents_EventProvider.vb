' Turns .NET event subscriptions into COM connection-point advisories on a wrapped container, and
' is compiled only when BD_DOT_NET_EVENTS is undefined. Each add_ accessor locks the instance,
' calls Init on first use, advises a new _DHTMLEditEvents_SinkHelper holding only the given
' delegate, and keeps that helper with its cookie in one list shared by all event kinds. Each
' remove_ accessor unadvises the first helper whose delegate for that event equals the given one.
' When that was the last helper, the connection point is released and the list dropped, so the
' next add runs Init again. The constructor only stores the container.
#If Not BD_DOT_NET_EVENTS Then
Option Strict Off
Option Explicit On

Imports system.Runtime.InteropServices.ComTypes
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace DHTMLEDLib

    ''' <summary>
    ''' Hand-written add/remove accessors for every event of _DHTMLEditEvents_Event, so each .NET
    ''' subscription becomes its own COM advisory connection with its own cookie. Friend keeps the
    ''' type inside this assembly, and NotInheritable means no subclass can change the locking or
    ''' teardown rules below.
    ''' </summary>
    Friend NotInheritable Class _DHTMLEditEvents_EventProvider
        Implements _DHTMLEditEvents_Event, IDisposable
        ''' <summary>
        ''' Set once by the constructor and read only by Init. The connection point can be looked up
        ''' again from it after a full teardown. Nothing in this class releases it.
        ''' </summary>
        Private m_ConnectionPointContainer As IConnectionPointContainer
        ''' <summary>
        ''' Holds one sink helper per live subscription, across all sixteen event kinds, in the
        ''' order they were added. It is Nothing before the first add and again after the last
        ''' helper is removed. The remove_ methods test for that Nothing to detect "no
        ''' subscriptions".
        ''' </summary>
        Private m_aEventSinkHelpers As ArrayList
        ''' <summary>
        ''' Nothing means "not connected". Every add_ method checks it to decide whether Init must
        ''' run first. Only a remove_ that takes out the last helper releases it and sets it back to
        ''' Nothing.
        ''' </summary>
        Private m_ConnectionPoint As IConnectionPoint

        ''' <summary>
        ''' Looks up the outgoing-event connection point on the stored container and starts a new,
        ''' empty helper list. It is called only from the add_ methods, while they hold the instance
        ''' lock and only when m_ConnectionPoint is Nothing.
        ''' </summary>
        Private Sub Init()
            Dim pCPC As IConnectionPointContainer
            Dim pCP As IConnectionPoint = Nothing

            ' These sixteen bytes go through the Guid(Byte()) constructor to form the interface
            ' identifier that the container's connection point must serve. They must match the
            ' outgoing interface the sink helpers implement, or FindConnectionPoint finds nothing
            ' suitable.
            Dim tmp() As Byte = {&H40, &H50, &H8D, &H58, &H28, &HCF, &HD1, &H11, &H8C, &HD3, &H0, &HA0, &HC9, &H59, &HBC, &HA}
            Dim IID__DHTMLEditEvents_Event As New Guid(tmp)

            ' Works on a local copy of the field. The lookup below goes through the container
            ' supplied to the constructor.
            pCPC = m_ConnectionPointContainer

            ' pCP is an out argument. If the container rejects the identifier, neither field below
            ' is assigned, so m_ConnectionPoint stays Nothing and the next add tries Init again.
            pCPC.FindConnectionPoint(IID__DHTMLEditEvents_Event, pCP)

            ' The field is set only after the lookup has returned. Until then the object still
            ' counts as disconnected.
            m_ConnectionPoint = DirectCast(pCP, IConnectionPoint)
            ' A fresh list replaces any earlier one. A full teardown in a remove_ method sets the
            ' list to Nothing, so no stale helpers carry over.
            m_aEventSinkHelpers = New ArrayList
        End Sub

        ''' <summary>
        ''' Subscribes a DocumentComplete handler. It connects lazily, advises a new sink for this
        ''' one delegate, and records the sink so remove_DocumentComplete can find it by delegate
        ''' equality. Adding the same delegate twice creates two sinks and two advisories, and each
        ''' needs its own remove.
        ''' </summary>
        <ComVisible(True)> Public Sub add_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler) Implements _DHTMLEditEvents_Event.add_DocumentComplete
            ' The lock is taken before the Try, so the Finally only calls Exit once the lock is
            ' actually held. Every add_ and remove_ method locks on Me, so they never interleave
            ' on one instance.
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                ' This covers both the very first subscription and the first one after a remove_
                ' has torn everything down.
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                ' Each subscription gets its own sink object rather than sharing one for all
                ' handlers.
                aPtr = New _DHTMLEditEvents_SinkHelper

                ' Advise hands the sink to the COM source and returns a cookie in iRet. If it
                ' throws, the helper is never added to the list, and the Finally still releases
                ' the lock.
                m_ConnectionPoint.Advise(aPtr, iRet)
                ' The cookie is the only key Unadvise accepts later, so it is stored on the helper
                ' itself.
                aPtr.m_dwCookie = iRet

                ' Only this one delegate field is set. The other event fields of this helper stay
                ' Nothing, so the other remove_ methods skip it through their Nothing check.
                aPtr.m_DocumentCompleteDelegate = value
                ' The helper joins the list only after Advise has succeeded, so every listed
                ' helper has a valid cookie.
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes a DocumentComplete handler. It scans the shared list from index 0 and
        ''' unadvises only the first helper whose DocumentComplete delegate equals value. If nothing
        ''' matches, or nothing was ever added, it does nothing and throws no error.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler) Implements _DHTMLEditEvents_Event.remove_DocumentComplete
            Monitor.Enter(Me)
            Try
                ' The list is Nothing before any add and after a full teardown. In both cases
                ' there is nothing to remove.
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    ' This is the count before any removal. It is used both as the loop bound and,
                    ' below, as the test for whether other helpers remain.
                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    ' An empty but non-Nothing list, which only happens when Init ran but Advise
                    ' then failed, skips the loop entirely.
                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            ' Delegate.Equals compares the target object and the method. Helpers
                            ' created for other events have Nothing here, so they are never
                            ' matched.
                            If (Not aPtr.m_DocumentCompleteDelegate Is Nothing) AndAlso (CType(aPtr.m_DocumentCompleteDelegate, Object).Equals(value)) Then
                                ' The entry is removed from the list before the COM side is told.
                                ' Because the loop exits right after, the shifted indexes are
                                ' never read.
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                ' With iSize = 3, removing the helper at index 1 leaves 2, so the
                                ' connection stays open for them. Those remaining helpers may
                                ' belong to any other event.
                                If (iSize > 1) Then Exit While
                                ' This branch is reached only when the removed helper was the only
                                ' one (iSize = 1). The runtime wrapper for the connection point is
                                ' released, and the next add looks it up afresh.
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                ' Setting the list to Nothing makes later removes no-ops. The next
                                ' add sees m_ConnectionPoint Is Nothing and runs Init, which
                                ' builds a new list.
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            ' When nothing matches, the index walks to iSize and the loop ends.
                            ' For example, with 2 helpers and no match, iPtr goes 0, 1, 2 and then
                            ' exits.
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes a DisplayChanged handler with a new sink and its own advisory cookie. It
        ''' follows the same lazy-connect, Advise, then list-append order as add_DocumentComplete.
        ''' </summary>
        <ComVisible(True)> Public Sub add_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler) Implements _DHTMLEditEvents_Event.add_DisplayChanged
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the DisplayChanged field of this helper is filled. remove_DisplayChanged
                ' matches helpers by this field alone.
                aPtr.m_DisplayChangedDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the first helper whose DisplayChanged delegate equals value. If that helper was
        ''' the last one in the shared list, the connection point is released and the list dropped.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler) Implements _DHTMLEditEvents_Event.remove_DisplayChanged
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_DisplayChangedDelegate Is Nothing) AndAlso (CType(aPtr.m_DisplayChangedDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                ' iSize is the pre-removal count, so a value greater than 1 means
                                ' other subscriptions of any event still rely on this connection.
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes a ShowContextMenu handler. Init runs first if there is no connection yet, and
        ''' every call adds one more advisory connection on the same connection point.
        ''' </summary>
        <ComVisible(True)> Public Sub add_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler) Implements _DHTMLEditEvents_Event.add_ShowContextMenu
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the ShowContextMenu field of this helper is filled.
                aPtr.m_ShowContextMenuDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes at most one ShowContextMenu subscription per call, taking the earliest matching
        ''' helper in list order. If no helper matches, the list and the connection are left as they
        ''' were.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler) Implements _DHTMLEditEvents_Event.remove_ShowContextMenu
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_ShowContextMenuDelegate Is Nothing) AndAlso (CType(aPtr.m_ShowContextMenuDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                ' If other helpers remain after this removal, the connection point
                                ' is kept. Otherwise the code below tears it down.
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes a ContextMenuAction handler through its own sink. The cookie from Advise is
        ''' saved on the helper before the helper is listed.
        ''' </summary>
        <ComVisible(True)> Public Sub add_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler) Implements _DHTMLEditEvents_Event.add_ContextMenuAction
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the ContextMenuAction field of this helper is filled.
                aPtr.m_ContextMenuActionDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unadvises the first helper whose ContextMenuAction delegate equals value. When it was
        ''' the only helper left, the connection point is also released, so a later add reconnects
        ''' through Init.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler) Implements _DHTMLEditEvents_Event.remove_ContextMenuAction
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_ContextMenuActionDelegate Is Nothing) AndAlso (CType(aPtr.m_ContextMenuActionDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onmousedown handler. It connects on demand, advises one new sink per call
        ''' and appends it to the shared list under the instance lock.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler) Implements _DHTMLEditEvents_Event.add_onmousedown
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onmousedown field of this helper is filled.
                aPtr.m_onmousedownDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes one onmousedown handler by delegate equality. Calling it for a handler that
        ''' was never added, or after a full teardown, changes nothing.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler) Implements _DHTMLEditEvents_Event.remove_onmousedown
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onmousedownDelegate Is Nothing) AndAlso (CType(aPtr.m_onmousedownDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                ' Teardown happens only when the removed helper was the sole
                                ' entry, whatever event the other helpers serve.
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onmousemove handler. Each call costs one more Advise on the shared
        ''' connection point, so N handlers mean N cookies.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler) Implements _DHTMLEditEvents_Event.add_onmousemove
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onmousemove field of this helper is filled.
                aPtr.m_onmousemoveDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the earliest onmousemove helper whose delegate equals value and unadvises its
        ''' cookie. The connection is dropped only if the list held just that one helper.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler) Implements _DHTMLEditEvents_Event.remove_onmousemove
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onmousemoveDelegate Is Nothing) AndAlso (CType(aPtr.m_onmousemoveDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onmouseup handler in the same lazy-connect, advise, record order as the
        ''' other add_ methods.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseup
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onmouseup field of this helper is filled.
                aPtr.m_onmouseupDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes one onmouseup handler. It walks the list from the start, stops at the first
        ''' match, and leaves helpers for other events untouched.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseup
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onmouseupDelegate Is Nothing) AndAlso (CType(aPtr.m_onmouseupDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onmouseout handler by advising a new sink and keeping it with its cookie
        ''' in the shared list.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseout
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onmouseout field of this helper is filled.
                aPtr.m_onmouseoutDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes one onmouseout subscription if a helper with an equal delegate exists. After the
        ''' last helper of any kind goes, the connection point and the list are both reset to
        ''' Nothing.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseout
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onmouseoutDelegate Is Nothing) AndAlso (CType(aPtr.m_onmouseoutDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onmouseover handler. It reconnects through Init if an earlier removal left
        ''' the object disconnected.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseover
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onmouseover field of this helper is filled.
                aPtr.m_onmouseoverDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes the first matching onmouseover handler and unadvises its cookie. Full
        ''' teardown follows only when the list held exactly one helper.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseover
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onmouseoverDelegate Is Nothing) AndAlso (CType(aPtr.m_onmouseoverDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onclick handler with its own sink and advisory cookie, under the instance
        ''' lock.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler) Implements _DHTMLEditEvents_Event.add_onclick
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onclick field of this helper is filled.
                aPtr.m_onclickDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the earliest onclick helper whose delegate equals value. A handler added twice
        ''' needs two calls to remove both of its helpers.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler) Implements _DHTMLEditEvents_Event.remove_onclick
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onclickDelegate Is Nothing) AndAlso (CType(aPtr.m_onclickDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an ondblclick handler. A failing Advise leaves the list unchanged and still
        ''' releases the lock.
        ''' </summary>
        <ComVisible(True)> Public Sub add_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler) Implements _DHTMLEditEvents_Event.add_ondblclick
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the ondblclick field of this helper is filled.
                aPtr.m_ondblclickDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes one ondblclick handler by delegate equality and releases the connection
        ''' point if no other helpers remain.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler) Implements _DHTMLEditEvents_Event.remove_ondblclick
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_ondblclickDelegate Is Nothing) AndAlso (CType(aPtr.m_ondblclickDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onkeydown handler. It connects lazily, then advises and records one new
        ''' sink.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler) Implements _DHTMLEditEvents_Event.add_onkeydown
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onkeydown field of this helper is filled.
                aPtr.m_onkeydownDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the first onkeydown helper whose delegate equals value. The connection is reset
        ''' only when that helper was the last entry.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeydown
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onkeydownDelegate Is Nothing) AndAlso (CType(aPtr.m_onkeydownDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onkeypress handler through a new sink with its own cookie.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler) Implements _DHTMLEditEvents_Event.add_onkeypress
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onkeypress field of this helper is filled.
                aPtr.m_onkeypressDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes one onkeypress handler. If no helper matches, the scan ends at iSize and
        ''' nothing changes.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeypress
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onkeypressDelegate Is Nothing) AndAlso (CType(aPtr.m_onkeypressDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onkeyup handler in the same order as the other add_ methods: Init if
        ''' needed, then Advise, cookie, delegate and list.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler) Implements _DHTMLEditEvents_Event.add_onkeyup
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onkeyup field of this helper is filled.
                aPtr.m_onkeyupDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the earliest matching onkeyup helper and unadvises it. If the list held only
        ''' that helper, the connection point is released and the list cleared to Nothing.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeyup
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onkeyupDelegate Is Nothing) AndAlso (CType(aPtr.m_onkeyupDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onblur handler by advising a new sink on the shared connection point.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler) Implements _DHTMLEditEvents_Event.add_onblur
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onblur field of this helper is filled.
                aPtr.m_onblurDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Unsubscribes one onblur handler by delegate equality. The connection stays open while
        ''' any other helper remains.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler) Implements _DHTMLEditEvents_Event.remove_onblur
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onblurDelegate Is Nothing) AndAlso (CType(aPtr.m_onblurDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
        ''' <summary>
        ''' Subscribes an onreadystatechange handler. It connects on first use and records the new
        ''' sink with its cookie.
        ''' </summary>
        <ComVisible(True)> Public Sub add_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler) Implements _DHTMLEditEvents_Event.add_onreadystatechange
            Monitor.Enter(Me)
            Dim iRet As Integer
            Dim aPtr As _DHTMLEditEvents_SinkHelper

            Try
                If (m_ConnectionPoint Is Nothing) Then
                    Init()
                End If

                aPtr = New _DHTMLEditEvents_SinkHelper

                m_ConnectionPoint.Advise(aPtr, iRet)
                aPtr.m_dwCookie = iRet

                ' Only the onreadystatechange field of this helper is filled.
                aPtr.m_onreadystatechangeDelegate = value
                m_aEventSinkHelpers.Add(aPtr)

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Removes the first onreadystatechange helper whose delegate equals value. When it was the
        ''' last helper of any event, the connection point is released so a later add starts over
        ''' through Init.
        ''' </summary>
        <ComVisible(True)> Public Sub remove_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler) Implements _DHTMLEditEvents_Event.remove_onreadystatechange
            Monitor.Enter(Me)
            Try
                If (Not m_aEventSinkHelpers Is Nothing) Then
                    Dim iSize As Integer
                    Dim iPtr As Integer

                    iSize = m_aEventSinkHelpers.Count

                    iPtr = 0

                    If 0 < iSize Then
                        While True
                            Dim aPtr As _DHTMLEditEvents_SinkHelper
                            aPtr = DirectCast(m_aEventSinkHelpers.Item(iPtr), _DHTMLEditEvents_SinkHelper)
                            If (Not aPtr.m_onreadystatechangeDelegate Is Nothing) AndAlso (CType(aPtr.m_onreadystatechangeDelegate, Object).Equals(value)) Then
                                m_aEventSinkHelpers.RemoveAt(iPtr)
                                m_ConnectionPoint.Unadvise(aPtr.m_dwCookie)
                                If (iSize > 1) Then Exit While
                                Marshal.ReleaseComObject(m_ConnectionPoint)
                                m_ConnectionPoint = Nothing
                                m_aEventSinkHelpers = Nothing
                                Exit While
                            End If
                            iPtr = iPtr + 1
                            If (iPtr = iSize) Then
                                Exit While
                            End If
                        End While
                    End If
                End If
            Finally
                Monitor.Exit(Me)
            End Try
        End Sub

        ''' <summary>
        ''' Only casts and stores the container. The connection point is not looked up until the
        ''' first add_ call, and an object that cannot be cast to IConnectionPointContainer makes
        ''' this constructor throw.
        ''' </summary>
        Public Sub New(ByVal container As Object)
            m_ConnectionPointContainer = DirectCast(container, IConnectionPointContainer)
        End Sub

        ''' <summary>
        ''' Shadows hides any inherited Dispose. The method runs Finalize directly and then tells
        ''' the garbage collector not to finalize this instance again. It does not unadvise listed
        ''' helpers or release the connection point itself.
        ''' </summary>
        <ComVisible(True)> Public Shadows Sub Dispose() Implements IDisposable.Dispose
            Finalize()
            GC.SuppressFinalize(Me)
        End Sub

    End Class

End Namespace
#End If
