Namespace E3.Connectivity.Exceptions
''' <summary>
''' No E3.series could be connected, or the one found cannot be used.
''' </summary>
Public Class E3ConnectionException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' The connected E3.series is older than the build the caller needs.
''' </summary>
Public Class MinimumBuildException
    Inherits Exception

    Public Sub New(currentBuild As Integer, minBuild As Integer)
        MyBase.New($"The build {currentBuild} of E3.series is smaller than the minimum build {minBuild}.")
    End Sub
End Class

''' <summary>
''' A process id that is negative or cannot be read as a number; no caller reads the value back.
''' </summary>
Public Class InvalidProcessIdException
    Inherits Exception

    Public Sub New(message As String, value As Object)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' The caller and E3.series run with different bitness (32/64 bit); no caller reads the process id back.
''' </summary>
Public Class ContextException
    Inherits Exception

    Public Sub New(message As String, processId As Integer)
        MyBase.New(message)
    End Sub
End Class
End Namespace
