''' <summary>
''' How ComposedDevice names the pins of a terminal: 0 the number only, 1 incremental, 2 the
''' formatted number.
''' </summary>
Public Enum PinDesignation As Integer
    NumberOnly = 0
    Incremental = 1
    FormattedNumber = 2
End Enum

''' <summary>
''' The kind of an E3 device as PrintSettings.GetComponentType tells it.
''' </summary>
Public Enum ComponentTypes As Integer
    Unknown = 0
    Cable
    Terminal
    MountingRail
    CableDuct
    Connector
    Device
    Block
    Tube
    Hose
End Enum

Partial Public Class PrintViewDoc
    ''' <summary>
    ''' The E3 API's names for the measure units of the print, nested here so that PrintViewDoc
    ''' finds them before the module variable e3. Their values are those of
    ''' System.Drawing.GraphicsUnit, which ETPrintBase hands on as the page unit.
    ''' </summary>
    Public NotInheritable Class E3
        Public Enum APIMeasureUnit As Integer
            Inch = 4
            MM = 6
        End Enum
    End Class
End Class
