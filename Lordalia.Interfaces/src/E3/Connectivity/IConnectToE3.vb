Namespace E3.Connectivity
Public Interface IConnectToE3

	''' <summary>
	''' e3App is ByRef, so an implementation can hand the connected application object back through
	''' it.
	''' </summary>
	Function Connect(ByRef e3App As Object) As Boolean

	''' <summary>
	''' Returns the last successfully created connection to E3
	''' e3App.ProcessID is internally used for this
	''' </summary>
	''' <returns></returns>
	ReadOnly Property LastConnectedE3ProcessId As Integer

	Property License As String
	Property AutoStartE3 As Boolean
	Property IgnoreRunningScripts As Boolean
	Property FindParentE3 As Boolean
	Property KeepConnection As Boolean
	Property EnableCom As Boolean
	Property CheckArchitectureContext As Boolean
	Property E3ProcessId As Integer
	Property AvoidAutomaticClosing As Boolean

	Property MinBuild As Integer
	''' <summary>
	''' Flags enum: Both = 3 is E3 (1) Or Dbe (2), so test membership with a bitwise And, not
	''' equality.
	''' </summary>
	<Flags>
	Enum E3ConnectionType As Integer

		''' <summary>
		''' Opens E3.series explorer
		''' </summary>
		E3 = 1

		''' <summary>
		''' Opens E3.databaseexplorer
		''' </summary>
		Dbe = 2

		''' <summary>
		''' Opens both, E3.databaseexplorer and E3.series explorer
		''' </summary>
		Both = 3
	End Enum

	Property ConnectType As E3ConnectionType
End Interface
End Namespace
