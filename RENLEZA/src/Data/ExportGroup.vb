' Defines four export groups (device, terminal, PLC and wire), each tagged with a
' System.ComponentModel Description attribute holding a key string.
Imports System.ComponentModel

Namespace Data '=== Begin 22.0 ================================
    Public Enum ExportGroup


        <Description("ExportGroupDevice")>
        Device

        <Description("ExportGroupTerminal")>
        Terminal

        <Description("ExportGroupPlc")>
        Plc

        <Description("ExportGroupWire")>
        Wire
    End Enum
End Namespace '=== End 22.0 ================================
