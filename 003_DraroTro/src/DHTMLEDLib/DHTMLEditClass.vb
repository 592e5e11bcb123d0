Namespace DHTMLEDLib
'************************************************************
' IDEInsertTableParam
'************************************************************
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual Or System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable), System.Runtime.InteropServices.Guid("47B0DFC6-B7A3-11D1-ADC5-006008A5848C"), System.Runtime.InteropServices.ComVisible(True)> _
Public Interface IDEInsertTableParam
	''' <summary>
	''' Because the interface is dual, early-bound calls go by slot order, so these members must
	''' stay in this declaration order. The DispIds serve late-bound calls and must keep these
	''' values.
	''' </summary>
	<System.Runtime.InteropServices.DispId(1)> Property NumRows() As Integer
	''' <summary>
	''' NumCols's attribute sits on its own line through the continuation character, but the
	''' property is still the second slot and DispId 2, so the numbering in this interface keeps
	''' matching declaration order.
	''' </summary>
	<System.Runtime.InteropServices.DispId(2)> _
	 Property NumCols() As Integer
	''' <summary>
	''' TableAttrs and CellAttrs are Strings with no marshaling attribute, so they cross to COM as
	''' BSTRs, the default for String in a COM interface.
	''' </summary>
	<System.Runtime.InteropServices.DispId(3)> Property TableAttrs() As String
	<System.Runtime.InteropServices.DispId(4)> Property CellAttrs() As String
	''' <summary>
	''' Caption is the last slot, so a member added to this interface has to go after it with a new
	''' DispId, or the early-bound slots of the members below it would shift.
	''' </summary>
	<System.Runtime.InteropServices.DispId(5)> Property Caption() As String
End Interface

''' <summary>
''' Coclass interface: New DEInsertTableParam creates DEInsertTableParamClass.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("47B0DFC6-B7A3-11D1-ADC5-006008A5848C"), System.Runtime.InteropServices.CoClass(GetType(DEInsertTableParamClass))> _
Public Interface DEInsertTableParam
	Inherits IDEInsertTableParam
End Interface

'************************************************************
' IDEGetBlockFmtNamesParam
'************************************************************
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual Or System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable), System.Runtime.InteropServices.Guid("8D91090D-B955-11D1-ADC5-006008A5848C"), System.Runtime.InteropServices.ComVisible(True)> _
Public Interface IDEGetBlockFmtNamesParam
	''' <summary>
	''' The getter and setter both use DispId 1 because together they form the single COM property
	''' Names. Giving either one a different id would send late-bound callers to a different member.
	''' </summary>
	<System.Runtime.InteropServices.DispId(1)> _
	 Function get_Names() As Object
	''' <summary>
	''' The hidden flag only keeps the setter out of type library browsers. It still dispatches as
	''' the put side of Names.
	''' </summary>
	<System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), System.Runtime.InteropServices.DispId(1)> _
	 Sub set_Names(<System.Runtime.InteropServices.In()> ByRef pVal As Object)
End Interface

''' <summary>
''' Coclass interface: New DEGetBlockFmtNamesParam creates DEGetBlockFmtNamesParamClass.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("8D91090D-B955-11D1-ADC5-006008A5848C"), System.Runtime.InteropServices.CoClass(GetType(DEGetBlockFmtNamesParamClass))> _
Public Interface DEGetBlockFmtNamesParam
	Inherits IDEGetBlockFmtNamesParam
End Interface

''' <summary>
''' Coclass interface: New DHTMLEdit creates DHTMLEditClass.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("CE04B591-2B1F-11D2-8D1E-00A0C959BC0A"), System.Runtime.InteropServices.CoClass(GetType(DHTMLEditClass))> _
Public Interface DHTMLEdit
	Inherits IDHTMLEdit, _DHTMLEditEvents_Event
End Interface

''' <summary>
''' Because the class is marked ComImport, COM creates the real editor object from this class GUID,
''' the empty member bodies never run, and every call goes to that object. The event source name
''' must stay null-terminated, since the attribute reads a list of interface names separated by null
''' characters. With no class interface generated, callers reach members only through the
''' implemented interfaces.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.Guid("2D360200-FFF5-11D1-8D03-00A0C959BC0A"), System.Runtime.InteropServices.ComSourceInterfaces("DHTMLEDLib._DHTMLEditEvents" & vbNullChar), System.Runtime.InteropServices.ComVisible(True)> _
Public Class DHTMLEditClass
	Implements IDHTMLEdit
	Implements DHTMLEdit
	Implements _DHTMLEditEvents_Event
	
	''' <summary>
	''' Omitting the execution option passes OLECMDEXECOPT_DODEFAULT, which leaves the choice of
	''' whether to prompt to the editor. The result comes back as a VARIANT, so callers must convert
	''' it to the type the command produces.
	''' </summary>
	<System.Runtime.InteropServices.DispId(2)> Public Overridable Function ExecCommand(ByVal cmdID As DHTMLEDITCMDID, Optional ByVal cmdexecopt As OLECMDEXECOPT = OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, <System.Runtime.InteropServices.In()> Optional ByRef pInVar As Object = Nothing) As Object Implements IDHTMLEdit.ExecCommand
		
	End Function
	
	''' <summary>
	''' QueryStatus takes the same DHTMLEDITCMDID as ExecCommand, so a caller can ask about a
	''' command before running it. Its answer is typed as DHTMLEDITCMDF rather than coming back as a
	''' VARIANT that needs converting.
	''' </summary>
	<System.Runtime.InteropServices.DispId(3)> Public Overridable Function QueryStatus(ByVal cmdID As DHTMLEDITCMDID) As DHTMLEDITCMDF Implements IDHTMLEdit.QueryStatus
		
	End Function
	
	''' <summary>
	''' Both arguments are passed by reference but marked input-only, so any change the editor makes
	''' to them is not copied back to the caller.
	''' </summary>
	<System.Runtime.InteropServices.DispId(5)> Public Overridable Sub SetContextMenu(<System.Runtime.InteropServices.In()> ByRef menuStrings As Object, <System.Runtime.InteropServices.In()> ByRef menuStates As Object) Implements IDHTMLEdit.SetContextMenu
		
	End Sub
	
	''' <summary>
	''' Only a getter is declared, so the document object cannot be replaced through this property.
	''' Work on the content goes through the returned mshtml.IHTMLDocument2.
	''' </summary>
	<System.Runtime.InteropServices.DispId(6)> Public Overridable ReadOnly Property DOM() As mshtml.IHTMLDocument2 Implements IDHTMLEdit.DOM
		Get
			
		End Get
	End Property
	
	''' <summary>
	''' Each read-write property here is one COM property whose get and put share the DispId. VB
	''' expresses that with a Get and Set pair instead of the separate get_ and set_ methods used in
	''' IDEGetBlockFmtNamesParam.
	''' </summary>
	<System.Runtime.InteropServices.DispId(7)> Public Overridable Property ActivateApplets() As Boolean Implements IDHTMLEdit.ActivateApplets
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' Boolean members of a COM-imported type marshal as VARIANT_BOOL by default, so True crosses
	''' as -1 and False as 0.
	''' </summary>
	<System.Runtime.InteropServices.DispId(8)> Public Overridable Property ActivateActiveXControls() As Boolean Implements IDHTMLEdit.ActivateActiveXControls
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(9)> Public Overridable Property ActivateDTCs() As Boolean Implements IDHTMLEdit.ActivateDTCs
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' No member in this class uses DispId 10, and the ids must match IDHTMLEdit, so ShowDetails
	''' stays at 11 instead of closing the gap.
	''' </summary>
	<System.Runtime.InteropServices.DispId(11)> Public Overridable Property ShowDetails() As Boolean Implements IDHTMLEdit.ShowDetails
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(12)> Public Overridable Property ShowBorders() As Boolean Implements IDHTMLEdit.ShowBorders
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' Appearance and ScrollbarAppearance at DispId 15 share the DHTMLEDITAPPEARANCE enum type, but
	''' each is read and written through its own DispId.
	''' </summary>
	<System.Runtime.InteropServices.DispId(13)> Public Overridable Property Appearance() As DHTMLEDITAPPEARANCE Implements IDHTMLEdit.Appearance
		Get
			
		End Get
		Set(ByVal Value As DHTMLEDITAPPEARANCE)
		End Set
	End Property
	
	''' <summary>
	''' Scrollbars is a Boolean switch, while ScrollbarAppearance below takes the enum, so the two
	''' settings are separate calls.
	''' </summary>
	<System.Runtime.InteropServices.DispId(14)> Public Overridable Property Scrollbars() As Boolean Implements IDHTMLEdit.Scrollbars
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(15)> Public Overridable Property ScrollbarAppearance() As DHTMLEDITAPPEARANCE Implements IDHTMLEdit.ScrollbarAppearance
		Get
			
		End Get
		Set(ByVal Value As DHTMLEDITAPPEARANCE)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(16)> Public Overridable Property SourceCodePreservation() As Boolean Implements IDHTMLEdit.SourceCodePreservation
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' DocumentHTML moves the whole document as one String in each direction. LoadDocument and
	''' SaveDocument work differently and take a path as an input-only VARIANT.
	''' </summary>
	<System.Runtime.InteropServices.DispId(17)> Public Overridable Property DocumentHTML() As String Implements IDHTMLEdit.DocumentHTML
		Get
			
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(18)> Public Overridable Property AbsoluteDropMode() As Boolean Implements IDHTMLEdit.AbsoluteDropMode
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' SnapToGridX and SnapToGridY are 32-bit Integers and are separate members from the Boolean
	''' SnapToGrid at DispId 21, so each of the three is set on its own.
	''' </summary>
	<System.Runtime.InteropServices.DispId(19)> Public Overridable Property SnapToGridX() As Integer Implements IDHTMLEdit.SnapToGridX
		Get
			
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(20)> Public Overridable Property SnapToGridY() As Integer Implements IDHTMLEdit.SnapToGridY
		Get
			
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(21)> Public Overridable Property SnapToGrid() As Boolean Implements IDHTMLEdit.SnapToGrid
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' IsDirty, CurrentDocumentPath, DocumentTitle and Busy declare only a getter, so code that
	''' assigns to them through this class or IDHTMLEdit does not compile.
	''' </summary>
	<System.Runtime.InteropServices.DispId(22)> Public Overridable ReadOnly Property IsDirty() As Boolean Implements IDHTMLEdit.IsDirty
		Get
			
		End Get
	End Property
	
	<System.Runtime.InteropServices.DispId(23)> Public Overridable ReadOnly Property CurrentDocumentPath() As String Implements IDHTMLEdit.CurrentDocumentPath
		Get
			
		End Get
	End Property
	
	''' <summary>
	''' BaseURL can be both read and written as a String, unlike CurrentDocumentPath above, which
	''' has no setter.
	''' </summary>
	<System.Runtime.InteropServices.DispId(24)> Public Overridable Property BaseURL() As String Implements IDHTMLEdit.BaseURL
		Get
			
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	
	<System.Runtime.InteropServices.DispId(25)> Public Overridable ReadOnly Property DocumentTitle() As String Implements IDHTMLEdit.DocumentTitle
		Get
			
		End Get
	End Property
	
	<System.Runtime.InteropServices.DispId(26)> Public Overridable Property BrowseMode() As Boolean Implements IDHTMLEdit.BrowseMode
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' UseDivOnCarriageReturn jumps to DispId 30 because 27 to 29 are taken by NewDocument,
	''' PrintDocument and LoadURL, which are declared further down.
	''' </summary>
	<System.Runtime.InteropServices.DispId(30)> Public Overridable Property UseDivOnCarriageReturn() As Boolean Implements IDHTMLEdit.UseDivOnCarriageReturn
		Get
			
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property
	
	''' <summary>
	''' Busy carries DispId 33, the highest in the class. Ids 31 and 32 belong to FilterSourceCode
	''' and Refresh below.
	''' </summary>
	<System.Runtime.InteropServices.DispId(33)> Public Overridable ReadOnly Property Busy() As Boolean Implements IDHTMLEdit.Busy
		Get
			
		End Get
	End Property
	
	''' <summary>
	''' The DispIds in this class do not follow declaration order. Dispatch uses the number, so
	''' members here may be moved, but each id must keep matching its IDHTMLEdit member.
	''' </summary>
	<System.Runtime.InteropServices.DispId(1)> Public Overridable Sub LoadDocument(<System.Runtime.InteropServices.In()> ByRef pathIn As Object, <System.Runtime.InteropServices.In()> Optional ByRef promptUser As Object = Nothing) Implements IDHTMLEdit.LoadDocument
		
	End Sub
	
	''' <summary>
	''' Like LoadDocument, the path and prompt flag travel as input-only VARIANTs, and the prompt
	''' flag may be omitted.
	''' </summary>
	<System.Runtime.InteropServices.DispId(4)> Public Overridable Sub SaveDocument(<System.Runtime.InteropServices.In()> ByRef pathIn As Object, <System.Runtime.InteropServices.In()> Optional ByRef promptUser As Object = Nothing) Implements IDHTMLEdit.SaveDocument
		
	End Sub
	
	''' <summary>
	''' NewDocument takes no arguments, so unlike LoadDocument there is no path or prompt flag to
	''' supply.
	''' </summary>
	<System.Runtime.InteropServices.DispId(27)> Public Overridable Sub NewDocument() Implements IDHTMLEdit.NewDocument
		
	End Sub
	
	''' <summary>
	''' withUI is the only argument and is optional, and when it is omitted the call passes Nothing
	''' in its place.
	''' </summary>
	<System.Runtime.InteropServices.DispId(28)> Public Overridable Sub PrintDocument(<System.Runtime.InteropServices.In()> Optional ByRef withUI As Object = Nothing) Implements IDHTMLEdit.PrintDocument
		
	End Sub
	
	''' <summary>
	''' LoadURL takes its address by value as a String. LoadDocument takes its path as a
	''' by-reference Object, so a String passed there is boxed into a VARIANT first.
	''' </summary>
	<System.Runtime.InteropServices.DispId(29)> Public Overridable Sub LoadURL(ByVal url As String) Implements IDHTMLEdit.LoadURL
		
	End Sub
	
	''' <summary>
	''' The filtered text comes back only as the return value. sourceCodeIn is passed by value, so
	''' the caller's variable still holds the input afterwards.
	''' </summary>
	<System.Runtime.InteropServices.DispId(31)> Public Overridable Function FilterSourceCode(ByVal sourceCodeIn As String) As String Implements IDHTMLEdit.FilterSourceCode
		
	End Function
	
	<System.Runtime.InteropServices.DispId(32)> Public Overridable Sub Refresh() Implements IDHTMLEdit.Refresh
		
	End Sub
	
	''' <summary>
	''' The _DHTMLEditEvents_Event pairs. Like the members above they never run here: the runtime
	''' hands them to _DHTMLEditEvents_EventProvider.
	''' </summary>
	Public Overridable Sub add_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler) Implements _DHTMLEditEvents_Event.add_DocumentComplete
	End Sub
	''' <summary>
	''' Each remove_ takes the same delegate type as its add_ partner. Detaching needs the same
	''' delegate instance that was added, because the provider matches on it to find the sink helper
	''' to drop.
	''' </summary>
	Public Overridable Sub remove_DocumentComplete(ByVal value As _DHTMLEditEvents_DocumentCompleteEventHandler) Implements _DHTMLEditEvents_Event.remove_DocumentComplete
	End Sub
	Public Overridable Sub add_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler) Implements _DHTMLEditEvents_Event.add_DisplayChanged
	End Sub
	Public Overridable Sub remove_DisplayChanged(ByVal value As _DHTMLEditEvents_DisplayChangedEventHandler) Implements _DHTMLEditEvents_Event.remove_DisplayChanged
	End Sub
	Public Overridable Sub add_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler) Implements _DHTMLEditEvents_Event.add_ShowContextMenu
	End Sub
	Public Overridable Sub remove_ShowContextMenu(ByVal value As _DHTMLEditEvents_ShowContextMenuEventHandler) Implements _DHTMLEditEvents_Event.remove_ShowContextMenu
	End Sub
	Public Overridable Sub add_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler) Implements _DHTMLEditEvents_Event.add_ContextMenuAction
	End Sub
	Public Overridable Sub remove_ContextMenuAction(ByVal value As _DHTMLEditEvents_ContextMenuActionEventHandler) Implements _DHTMLEditEvents_Event.remove_ContextMenuAction
	End Sub
	''' <summary>
	''' The mouse, key, blur and readystatechange pairs follow the same pattern with one handler
	''' type per event, so the compiler rejects a handler of one event passed to another event's
	''' add_.
	''' </summary>
	Public Overridable Sub add_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler) Implements _DHTMLEditEvents_Event.add_onmousedown
	End Sub
	Public Overridable Sub remove_onmousedown(ByVal value As _DHTMLEditEvents_onmousedownEventHandler) Implements _DHTMLEditEvents_Event.remove_onmousedown
	End Sub
	Public Overridable Sub add_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler) Implements _DHTMLEditEvents_Event.add_onmousemove
	End Sub
	Public Overridable Sub remove_onmousemove(ByVal value As _DHTMLEditEvents_onmousemoveEventHandler) Implements _DHTMLEditEvents_Event.remove_onmousemove
	End Sub
	Public Overridable Sub add_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseup
	End Sub
	Public Overridable Sub remove_onmouseup(ByVal value As _DHTMLEditEvents_onmouseupEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseup
	End Sub
	Public Overridable Sub add_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseout
	End Sub
	Public Overridable Sub remove_onmouseout(ByVal value As _DHTMLEditEvents_onmouseoutEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseout
	End Sub
	Public Overridable Sub add_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler) Implements _DHTMLEditEvents_Event.add_onmouseover
	End Sub
	Public Overridable Sub remove_onmouseover(ByVal value As _DHTMLEditEvents_onmouseoverEventHandler) Implements _DHTMLEditEvents_Event.remove_onmouseover
	End Sub
	Public Overridable Sub add_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler) Implements _DHTMLEditEvents_Event.add_onclick
	End Sub
	Public Overridable Sub remove_onclick(ByVal value As _DHTMLEditEvents_onclickEventHandler) Implements _DHTMLEditEvents_Event.remove_onclick
	End Sub
	Public Overridable Sub add_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler) Implements _DHTMLEditEvents_Event.add_ondblclick
	End Sub
	Public Overridable Sub remove_ondblclick(ByVal value As _DHTMLEditEvents_ondblclickEventHandler) Implements _DHTMLEditEvents_Event.remove_ondblclick
	End Sub
	Public Overridable Sub add_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler) Implements _DHTMLEditEvents_Event.add_onkeydown
	End Sub
	Public Overridable Sub remove_onkeydown(ByVal value As _DHTMLEditEvents_onkeydownEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeydown
	End Sub
	Public Overridable Sub add_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler) Implements _DHTMLEditEvents_Event.add_onkeypress
	End Sub
	Public Overridable Sub remove_onkeypress(ByVal value As _DHTMLEditEvents_onkeypressEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeypress
	End Sub
	Public Overridable Sub add_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler) Implements _DHTMLEditEvents_Event.add_onkeyup
	End Sub
	Public Overridable Sub remove_onkeyup(ByVal value As _DHTMLEditEvents_onkeyupEventHandler) Implements _DHTMLEditEvents_Event.remove_onkeyup
	End Sub
	Public Overridable Sub add_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler) Implements _DHTMLEditEvents_Event.add_onblur
	End Sub
	Public Overridable Sub remove_onblur(ByVal value As _DHTMLEditEvents_onblurEventHandler) Implements _DHTMLEditEvents_Event.remove_onblur
	End Sub
	Public Overridable Sub add_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler) Implements _DHTMLEditEvents_Event.add_onreadystatechange
	End Sub
	''' <summary>
	''' onreadystatechange is the last pair, and the order of these members need not follow
	''' _DHTMLEditEvents_Event because each one names the interface member it implements.
	''' </summary>
	Public Overridable Sub remove_onreadystatechange(ByVal value As _DHTMLEditEvents_onreadystatechangeEventHandler) Implements _DHTMLEditEvents_Event.remove_onreadystatechange
	End Sub
End Class

End Namespace
