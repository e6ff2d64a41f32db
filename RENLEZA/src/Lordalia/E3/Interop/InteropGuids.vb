' Declares the COM interfaces through which the program calls a COM server's device, job, outline,
' pin, symbol and component objects. Each interface has ComImport and a Guid. Casting a server
' object to one of them makes the runtime query that object for the Guid, and the cast throws if
' the object does not answer it. The job interface hands out new server objects from its
' Create...Object methods as plain IDispatch Objects, which callers then cast to these interfaces.
' Ids pass between the interfaces as Integers, and lists come back through VARIANT out parameters,
' while strings cross as BSTRs that the marshaller converts to and from .NET Strings.
Imports RENLEZA
Imports System.Runtime.InteropServices

Namespace Global.Lordalia.E3.Interop
    ''' <summary>
    ''' No InterfaceType attribute is given, so the runtime treats this as a dual interface.
    ''' Early-bound calls are bound by each member's position in the declaration, while DispId is
    ''' what late-bound calls through IDispatch use, so members should keep their declared order.
    ''' </summary>
    <ComImport(), Guid("A63E6DC6-9523-44E0-9EC2-342AF056DC2A")>
    Public Interface IDeviceInterface
        Inherits Lordalia.E3.Interop.IDeviceInterface_930

        <Runtime.InteropServices.DispId(1)>
        Overloads Function GetId() As Integer
        <Runtime.InteropServices.DispId(2)>
        Overloads Function SetId(<InAttribute()> ByVal id As Integer) As Integer
        <Runtime.InteropServices.DispId(3)>
        Overloads Function GetName() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> String

        <Runtime.InteropServices.DispId(5)>
        Overloads Function GetAssignment() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> String

        <Runtime.InteropServices.DispId(7)>
        Overloads Function GetLocation() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> String

        ''' <summary>
        ''' ids is marked In and Out and marshalled as a VARIANT, so whatever the caller holds is
        ''' sent to the server and the server's value comes back as an Object that the caller must
        ''' convert. attnam travels as a BSTR.
        ''' </summary>
        <Runtime.InteropServices.DispId(18)>
        Overloads Function GetAttributeIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object,
                                           <InAttribute(), [Optional](), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal attnam As String) As Integer

        <Runtime.InteropServices.DispId(19)>
        Overloads Function GetAttributeValue(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> String

        ''' <summary>
        ''' The result is an Integer rather than a Boolean, so callers test the number the server
        ''' returns instead of a marshalled VARIANT_BOOL.
        ''' </summary>
        <Runtime.InteropServices.DispId(22)>
        Overloads Function HasAttribute(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As Integer


        <Runtime.InteropServices.DispId(23)>
        Overloads Function GetComponentAttributeValue(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> String

        <Runtime.InteropServices.DispId(30)>
        Overloads Function GetPinIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object) As Integer

        <Runtime.InteropServices.DispId(41)>
        Overloads Function IsTerminal() As Integer
        <Runtime.InteropServices.DispId(43)>
        Overloads Function GetTerminalBlockId() As Integer


        ''' <summary>
        ''' Callers that omit get_mode send 0, because the value of an Optional parameter is
        ''' compiled into each call site rather than supplied by the server.
        ''' </summary>
        <Runtime.InteropServices.DispId(46)>
        Overloads Function GetSymbolIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object,
                                        <InAttribute()> Optional ByVal get_mode As Integer = 0) As Integer

        <Runtime.InteropServices.DispId(53)>
        Overloads Function IsCable() As Integer

        <Runtime.InteropServices.DispId(54)>
        Overloads Function IsWireGroup() As Integer


        ''' <summary>
        ''' x, y, z and rot are Out only, so nothing the caller puts in them reaches the server.
        ''' pivot is In and Out and defaults to Nothing, which marshals as an empty VARIANT.
        ''' </summary>
        <Runtime.InteropServices.DispId(66)>
        Overloads Function GetPanelLocation(<Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef x As Object,
                                            <Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef y As Object,
                                            <Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef z As Object,
                                            <Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef rot As Object,
                                            <InAttribute(), Out(), [Optional](), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> Optional ByRef pivot As Object = Nothing) As Integer
        <Runtime.InteropServices.DispId(71)>
        Overloads Function GetCarrierId() As Integer

        <Runtime.InteropServices.DispId(73)>
        Overloads Function GetOutlineIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object) As Integer

        <Runtime.InteropServices.DispId(117)>
        Overloads Function IsHose() As Integer
        <Runtime.InteropServices.DispId(118)>
        Overloads Function IsTube() As Integer

    End Interface

    ''' <summary>
    ''' The inherited interface declares no members, so every early-bound call on a job object goes
    ''' through the members listed here.
    ''' </summary>
    <ComImport(), Guid("F8A7D3E4-F6E5-44F6-9CA5-16B197D84C49")>
    Public Interface IJobInterface
        Inherits Lordalia.E3.Interop.IJobInterface_1030

        <Runtime.InteropServices.DispId(1)>
        Overloads Function GetId() As Integer


        <Runtime.InteropServices.DispId(4)>
        Overloads Function GetItemType(<InAttribute()> ByVal id As Integer) As Integer


        <Runtime.InteropServices.DispId(10)>
        Overloads Function GetName() As <MarshalAs(UnmanagedType.BStr)> String


        ''' <summary>
        ''' The new server object comes back typed only as Object. Callers reach its members by
        ''' casting it to IDeviceInterface, which queries the object for that interface's Guid.
        ''' </summary>
        <Runtime.InteropServices.DispId(20)>
        Overloads Function CreateDeviceObject() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IDispatch)> Object

        ''' <summary>
        ''' The ids arrive in the VARIANT out parameter, and the Integer result is returned
        ''' separately from them.
        ''' </summary>
        <Runtime.InteropServices.DispId(22)>
        Overloads Function GetAllDeviceIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object) As Integer

        <Runtime.InteropServices.DispId(54)>
        Overloads Function CreateAttributeObject() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IDispatch)> Object

        <Runtime.InteropServices.DispId(56)>
        Overloads Function GetAttributeIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object,
                                           <InAttribute(), [Optional](), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal attnam As String) As Integer

        <Runtime.InteropServices.DispId(61)>
        Overloads Function HasAttribute(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As Integer


        ''' <summary>
        ''' Like the other Create...Object methods, this returns an untyped IDispatch object that
        ''' must be cast before its members can be called early-bound.
        ''' </summary>
        <Runtime.InteropServices.DispId(172)>
        Overloads Function CreateOutlineObject() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IDispatch)> Object

    End Interface

    <ComImport(), Guid("5F9B2C97-4BB7-4705-9CC1-39E0E793C995")>
    Public Interface IOutlineInterface
        Inherits Lordalia.E3.Interop.IOutlineInterface_850

        <Runtime.InteropServices.DispId(2)>
        Overloads Function SetId(<InAttribute()> ByVal id As Integer) As Integer

        ''' <summary>
        ''' The x and y coordinates come back in two separate VARIANTs rather than as one array of
        ''' points, so callers read one from each.
        ''' </summary>
        <Runtime.InteropServices.DispId(5)>
        Overloads Function GetPath(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef xarr As Object,
                                   <InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef yarr As Object) As Integer

        <Runtime.InteropServices.DispId(12)>
        Overloads Function GetTypeId() As Integer


    End Interface


    ''' <summary>
    ''' Its SetId, GetName, GetAttributeIds and HasAttribute use DispIds 2, 3, 8 and 13, the same as
    ''' on IComponentInterface. The two are still separate COM interfaces with different Guids, and
    ''' a cast to one says nothing about the other.
    ''' </summary>
    <ComImport(), Guid("CC37C6D1-EF1E-44D6-8DD1-2B44775C287D")>
    Public Interface IPinInterface
        Inherits Lordalia.E3.Interop.IPinInterface_1023

        <Runtime.InteropServices.DispId(2)>
        Overloads Function SetId(<InAttribute()> ByVal id As Integer) As Integer

        <Runtime.InteropServices.DispId(3)>
        Overloads Function GetName() As <MarshalAs(UnmanagedType.BStr)> String

        <Runtime.InteropServices.DispId(8)>
        Overloads Function GetAttributeIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object,
                                           <InAttribute(), [Optional](), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal attnam As String) As Integer

        <Runtime.InteropServices.DispId(13)>
        Overloads Function HasAttribute(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As Integer


        ''' <summary>
        ''' which is passed by value, and callers that leave out flags send 0 from their own call
        ''' site.
        ''' </summary>
        <Runtime.InteropServices.DispId(20)>
        Overloads Function GetEndPinId(<InAttribute()> ByVal which As Integer, <InAttribute()> Optional ByVal flags As Integer = 0) As Integer

        ''' <summary>
        ''' The length is the plain Double return value, with no VARIANT or out parameter involved.
        ''' </summary>
        <Runtime.InteropServices.DispId(40)>
        Overloads Function GetLength() As Double

        <Runtime.InteropServices.DispId(42)>
        Overloads Function GetCrossSectionDescription() As <MarshalAs(UnmanagedType.BStr)> String

        ''' <summary>
        ''' comp and name both come back as VARIANTs rather than BSTRs, so callers must convert each
        ''' Object themselves.
        ''' </summary>
        <Runtime.InteropServices.DispId(47)>
        Overloads Function GetWireType(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef comp As Object,
                                       <InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef name As Object) As Integer

        ''' <summary>
        ''' This DispId is written in hexadecimal while the others are decimal; the attribute passes
        ''' the value through unchanged.
        ''' </summary>
        <Runtime.InteropServices.DispId(&H60030005)>
        Overloads Function GetOuterDiameter() As Double

    End Interface


    <ComImport(), Guid("1B2E0668-AE4D-44A9-966F-77891D79B9D6")>
    Public Interface ISymbolInterface
        Inherits Lordalia.E3.Interop.ISymbolInterface_1030


        <Runtime.InteropServices.DispId(2)>
        Overloads Function SetId(<InAttribute()> ByVal id As Integer) As Integer

        ''' <summary>
        ''' DispId 13 here belongs to GetPinIds, while on IPinInterface and IComponentInterface the
        ''' same number belongs to HasAttribute. DispIds only have to be unique within one
        ''' interface.
        ''' </summary>
        <Runtime.InteropServices.DispId(13)>
        Overloads Function GetPinIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object) As Integer

    End Interface

    ''' <summary>
    ''' The base interfaces of the versioned interfaces above. The members the program calls are
    ''' all declared on the derived interfaces, so these carry none of their own.
    ''' </summary>
    Public Interface IDeviceInterface_930
    End Interface

    Public Interface IJobInterface_1030
    End Interface

    Public Interface IOutlineInterface_850
    End Interface

    Public Interface IPinInterface_1023
    End Interface

    Public Interface ISymbolInterface_1030
    End Interface

    ''' <summary>
    ''' A cast to IComponentInterface succeeds only if the server object answers this exact Guid.
    ''' </summary>
    <ComImport(), Guid("7F22BDCC-0879-4BA8-84D2-6D76D7685380")>
    Public Interface IComponentInterface

        ''' <summary>
        ''' IComponentInterface inherits nothing, so its members are declared with plain Function
        ''' instead of Overloads.
        ''' </summary>
        <Runtime.InteropServices.DispId(2)>
        Function SetId(<InAttribute()> ByVal id As Integer) As Integer

        <Runtime.InteropServices.DispId(3)>
        Function GetName() As <MarshalAs(UnmanagedType.BStr)> String

        <Runtime.InteropServices.DispId(8)>
        Function GetAttributeIds(<InAttribute(), Out(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef ids As Object,
                                 <InAttribute(), [Optional](), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal attnam As String) As Integer

        <Runtime.InteropServices.DispId(13)>
        Function HasAttribute(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String) As Integer

        ''' <summary>
        ''' Both name and version are sent as BSTRs, and the server's Integer result is returned
        ''' unchanged.
        ''' </summary>
        <Runtime.InteropServices.DispId(20)>
        Function Search(<InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal name As String,
                        <InAttribute(), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)> ByVal version As String) As Integer

    End Interface

End Namespace
