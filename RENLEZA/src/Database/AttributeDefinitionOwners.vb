' Names the bits of the two owner bit masks stored with attribute definitions, one 32-bit Flags
' enum per mask; Database.ReadData casts the Owner and Owner2 column values to these enums and
' tests single bits with HasFlag.
Namespace Database
    Public Class AttributeDefinitionOwners
        <Flags>
        Public Enum AttributeDefinitionOwners1 As Integer
            ''' <summary>
            ''' As an Integer, &amp;HFFFFFFFF is -1 with every bit set, so HasFlag is true for every
            ''' member; &amp;H80000000 at the end is Integer.MinValue.
            ''' </summary>
            AownAll = &HFFFFFFFF
            AownNone = &H0
            ''' <summary>
            ''' Every other member is a single bit, so values combine with Or; e.g. &amp;H820 is
            ''' AownComp Or AownDevice.
            ''' </summary>
            AownCell = &H1
            AownCable = &H2
            AownCabwir = &H4
            AownCableEnd = &H8
            AownCabwirEnd = &H10
            AownComp = &H20
            AownCmppin = &H40
            AownConn = &H80
            AownConpin = &H100
            AownSgscon = &H200
            AownSgspin = &H400
            AownDevice = &H800
            AownDevpin = &H1000
            AownSignal = &H2000
            AownJob = &H4000
            AownNode = &H8000
            AownSgsdev = &H10000
            AownCabtyp = &H20000
            AownWirtyp = &H40000
            AownCabtypEnd = &H80000
            AownWirtypEnd = &H100000
            AownBundle = &H200000
            AownSymbol = &H400000
            AownNet = &H800000
            AownNetseg = &H1000000
            AownSheet = &H2000000
            AownDevgat = &H4000000
            AownSlot = &H8000000
            AownShttyp = &H10000000
            AownOutline = &H20000000
            AownCmpgat = &H40000000
            AownField = &H80000000
        End Enum

        <Flags>
        Public Enum AttributeDefinitionOwners2 As Integer
            ''' <summary>
            ''' Same layout as the first enum, with bits named only up to &amp;H40000; Database
            ''' refers to Aonw2Fluid by exactly that spelling.
            ''' </summary>
            Aown2All = &HFFFFFFFF
            Aown2None = &H0
            Aown2Hinst = &H1
            Aown2StructureNode = &H2
            Aonw2Fluid = &H4
            Aown2FluidEnd = &H8
            Aown2FluidType = &H10
            Aown2FluidTypeEnd = &H20
            Aown2FluidInside = &H40
            Aown2FluidInsideEnd = &H80
            Aown2FluidInsideType = &H100
            Aown2FluidInsideTypeEnd = &H200
            Aown2Group = &H400
            Aown2FunctionalUnit = &H800
            Aown2SignalClass = &H1000
            Aown2Variant = &H2000
            Aown2Dim = &H4000
            Aown2Graph = &H8000
            Aown2Text = &H10000
            Aown2NetNode = &H20000
            Aown2FunctionalPort = &H40000
        End Enum
    End Class
End Namespace
