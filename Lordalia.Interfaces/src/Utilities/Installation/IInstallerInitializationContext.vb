' Collects installation registrations: toolbars with a width, plugins, triggered scripts and
' environment variables, plus a COM registration switch. InitModes overloads exist for toolbars
' and plugins; Normal, zero, is the default.
Namespace Utilities.Installation
Public Interface IInstallerInitializationContext

	Sub AddToolbar(name As String, [object] As String, width As Int32)
	Sub AddToolbar(name As String, [object] As String, width As Int32, initMode As InitModes)
	Sub AddPlugin(name As String, [object] As String)
	Sub AddPlugin(name As String, [object] As String, initMode As InitModes)
	Sub AddTriggeredScript(name As String, path As String)
	Sub AddEnvironmentVariable(name As String, value As String)
	Property RegisterExeForCom() As Boolean

End Interface
Public Enum InitModes As Integer
	Normal = 0
	Dbe = 1
	All = 2
End Enum
End Namespace
