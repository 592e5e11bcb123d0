' Declares COM interop types: integer enumerations for command identifiers, command status flags
' and appearance, plus two COM-imported parameter classes whose members run in the COM object, not
' in managed code. Creating a parameter class with New makes the runtime create the COM class
' named by its Guid, and each property or method call is forwarded through the interface member it
' implements. Enum values and DispIds cross the COM boundary as plain integers, so they must stay
' equal to the numbers the COM side defines; renaming members is harmless, renumbering is not.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace DHTMLEDLib

    ''' <summary>
    ''' Values run from 5000 to 5052 with no member at 5001; only the number is passed to the COM
    ''' side, so DECMD_UNDO travels as 5049.
    ''' </summary>
    <Guid("B23B8AA2-A8B4-11D1-ADC2-006008A5848C")> <ComVisible(True)> Public Enum DHTMLEDITCMDID As Integer
        <ComVisible(True)> DECMD_BOLD = 5000
        <ComVisible(True)> DECMD_COPY = 5002
        <ComVisible(True)> DECMD_CUT = 5003
        <ComVisible(True)> DECMD_DELETE = 5004
        <ComVisible(True)> DECMD_DELETECELLS = 5005
        <ComVisible(True)> DECMD_DELETECOLS = 5006
        <ComVisible(True)> DECMD_DELETEROWS = 5007
        <ComVisible(True)> DECMD_FINDTEXT = 5008
        <ComVisible(True)> DECMD_FONT = 5009
        <ComVisible(True)> DECMD_GETBACKCOLOR = 5010
        <ComVisible(True)> DECMD_GETBLOCKFMT = 5011
        <ComVisible(True)> DECMD_GETBLOCKFMTNAMES = 5012
        <ComVisible(True)> DECMD_GETFONTNAME = 5013
        <ComVisible(True)> DECMD_GETFONTSIZE = 5014
        <ComVisible(True)> DECMD_GETFORECOLOR = 5015
        <ComVisible(True)> DECMD_HYPERLINK = 5016
        <ComVisible(True)> DECMD_IMAGE = 5017
        <ComVisible(True)> DECMD_INDENT = 5018
        <ComVisible(True)> DECMD_INSERTCELL = 5019
        <ComVisible(True)> DECMD_INSERTCOL = 5020
        <ComVisible(True)> DECMD_INSERTROW = 5021
        <ComVisible(True)> DECMD_INSERTTABLE = 5022
        <ComVisible(True)> DECMD_ITALIC = 5023
        <ComVisible(True)> DECMD_JUSTIFYCENTER = 5024
        <ComVisible(True)> DECMD_JUSTIFYLEFT = 5025
        <ComVisible(True)> DECMD_JUSTIFYRIGHT = 5026
        <ComVisible(True)> DECMD_LOCK_ELEMENT = 5027
        <ComVisible(True)> DECMD_MAKE_ABSOLUTE = 5028
        <ComVisible(True)> DECMD_MERGECELLS = 5029
        <ComVisible(True)> DECMD_ORDERLIST = 5030
        <ComVisible(True)> DECMD_OUTDENT = 5031
        <ComVisible(True)> DECMD_PASTE = 5032
        <ComVisible(True)> DECMD_REDO = 5033
        <ComVisible(True)> DECMD_REMOVEFORMAT = 5034
        <ComVisible(True)> DECMD_SELECTALL = 5035
        <ComVisible(True)> DECMD_SEND_BACKWARD = 5036
        <ComVisible(True)> DECMD_BRING_FORWARD = 5037
        <ComVisible(True)> DECMD_SEND_BELOW_TEXT = 5038
        <ComVisible(True)> DECMD_BRING_ABOVE_TEXT = 5039
        <ComVisible(True)> DECMD_SEND_TO_BACK = 5040
        <ComVisible(True)> DECMD_BRING_TO_FRONT = 5041
        <ComVisible(True)> DECMD_SETBACKCOLOR = 5042
        <ComVisible(True)> DECMD_SETBLOCKFMT = 5043
        <ComVisible(True)> DECMD_SETFONTNAME = 5044
        <ComVisible(True)> DECMD_SETFONTSIZE = 5045
        <ComVisible(True)> DECMD_SETFORECOLOR = 5046
        <ComVisible(True)> DECMD_SPLITCELL = 5047
        <ComVisible(True)> DECMD_UNDERLINE = 5048
        <ComVisible(True)> DECMD_UNDO = 5049
        <ComVisible(True)> DECMD_UNLINK = 5050
        <ComVisible(True)> DECMD_UNORDERLIST = 5051
        <ComVisible(True)> DECMD_PROPERTIES = 5052
    End Enum

    ''' <summary>
    ''' The values nest as bits: 1 is bit 0, 3 adds bit 1, 7 adds bit 2, and 11 adds bit 3 to 3.
    ''' Testing a status with (s And 3) = 3 is therefore true for ENABLED, LATCHED and NINCHED (7
    ''' And 3 = 3, 11 And 3 = 3) but false for DISABLED (1 And 3 = 1) and NOTSUPPORTED.
    ''' </summary>
    <Guid("BF82426A-B961-11D1-ADC5-006008A5848C")> <ComVisible(True)> Public Enum DHTMLEDITCMDF As Integer
        <ComVisible(True)> DECMDF_NOTSUPPORTED = 0
        <ComVisible(True)> DECMDF_DISABLED = 1
        <ComVisible(True)> DECMDF_ENABLED = 3
        <ComVisible(True)> DECMDF_LATCHED = 7
        <ComVisible(True)> DECMDF_NINCHED = 11
    End Enum

    ''' <summary>
    ''' Only these two integers are defined; any other value passed as this type reaches the COM
    ''' side unchanged.
    ''' </summary>
    <Guid("7179FC44-B2E4-11D1-ADC5-006008A5848C")> <ComVisible(True)> Public Enum DHTMLEDITAPPEARANCE As Integer
        <ComVisible(True)> DEAPPEARANCE_FLAT = 0
        <ComVisible(True)> DEAPPEARANCE_3D = 1
    End Enum

    ''' <summary>
    ''' With ComImport and ClassInterfaceType.None, the class holds no managed state. New creates
    ''' the COM object registered under this Guid, and calls go through IDEGetBlockFmtNamesParam.
    ''' </summary>
    <ComImport()> <ClassInterface(ClassInterfaceType.None)> <TypeLibType(TypeLibTypeFlags.FCanCreate)> <Guid("8D91090E-B955-11D1-ADC5-006008A5848C")> <ComVisible(True)> Public Class DEGetBlockFmtNamesParamClass
        Implements IDEGetBlockFmtNamesParam, DEGetBlockFmtNamesParam

        ''' <summary>
        ''' The empty body never runs because InternalCall routes the call to the COM object. The
        ''' result is marshalled from a VARIANT, so its runtime type depends on what the COM side
        ''' stored.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall)> <SpecialName()> <DispId(1)> <ComVisible(True)>
        Public Overridable Function get_Names() As <MarshalAs(UnmanagedType.Struct)> Object Implements IDEGetBlockFmtNamesParam.get_Names
        End Function

        ''' <summary>
        ''' Sharing DispId 1 with get_Names makes the pair one property for late-bound callers, and
        ''' FHidden keeps it out of type-library listings. Because of the In attribute, changes to
        ''' pVal are not copied back even though it is ByRef.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall)> <SpecialName()> <TypeLibFunc(TypeLibFuncFlags.FHidden)> <DispId(1)> <ComVisible(True)>
        Public Overridable Sub set_Names(<[In]()> <MarshalAs(UnmanagedType.Struct)> ByRef pVal As Object) Implements IDEGetBlockFmtNamesParam.set_Names
        End Sub

    End Class

    ''' <summary>
    ''' Created and forwarded in the same way as DEGetBlockFmtNamesParamClass. The five properties,
    ''' DispIds 1 to 5, keep their values in the COM object.
    ''' </summary>
    <ComImport()> <ClassInterface(ClassInterfaceType.None)> <Guid("47B0DFC7-B7A3-11D1-ADC5-006008A5848C")> <TypeLibType(TypeLibTypeFlags.FCanCreate)> <ComVisible(True)> Public Class DEInsertTableParamClass
        Implements IDEInsertTableParam, DEInsertTableParam

        ''' <summary>
        ''' The Get and Set use the property's DispId, so late-bound access by number reaches the
        ''' same member.
        ''' </summary>
        <DispId(1)> <ComVisible(True)>
        Public Overridable Property NumRows() As Integer Implements IDEInsertTableParam.NumRows
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(1)> <ComVisible(True)>
            Get
            End Get
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(1)> <ComVisible(True)>
            Set(<[In]()> ByVal value As Integer)
            End Set
        End Property

        ''' <summary>
        ''' No range check is made here, and zero or negative counts pass to the COM object
        ''' unchanged.
        ''' </summary>
        <DispId(2)> <ComVisible(True)>
        Public Overridable Property NumCols() As Integer Implements IDEInsertTableParam.NumCols
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(2)> <ComVisible(True)>
            Get
            End Get
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(2)> <ComVisible(True)>
            Set(<[In]()> ByVal value As Integer)
            End Set
        End Property

        ''' <summary>
        ''' Strings cross as BSTRs, so the runtime allocates a COM string on Set and converts it
        ''' back to String on Get.
        ''' </summary>
        <DispId(3)> <ComVisible(True)>
        Public Overridable Property TableAttrs() As <MarshalAs(UnmanagedType.BStr)> String Implements IDEInsertTableParam.TableAttrs
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(3)> <ComVisible(True)>
            Get
            End Get
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(3)> <ComVisible(True)>
            Set(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' This property is marshalled the same way as TableAttrs, with its own DispId.
        ''' </summary>
        <DispId(4)> <ComVisible(True)>
        Public Overridable Property CellAttrs() As <MarshalAs(UnmanagedType.BStr)> String Implements IDEInsertTableParam.CellAttrs
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(4)> <ComVisible(True)>
            Get
            End Get
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(4)> <ComVisible(True)>
            Set(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Caption is stored by the COM object under DispId 5, so it is read back from there rather
        ''' than from a managed field.
        ''' </summary>
        <DispId(5)> <ComVisible(True)>
        Public Overridable Property Caption() As <MarshalAs(UnmanagedType.BStr)> String Implements IDEInsertTableParam.Caption
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(5)> <ComVisible(True)>
            Get
            End Get
            <MethodImpl(MethodImplOptions.InternalCall)> <DispId(5)> <ComVisible(True)>
            Set(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal value As String)
            End Set
        End Property

    End Class
End Namespace
