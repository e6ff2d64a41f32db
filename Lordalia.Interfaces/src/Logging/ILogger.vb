Namespace Logging
Public Interface ILogger

	' Methods
    Sub Log(level As LogLevel, message As String)
    Sub Log(level As LogLevel, message As String, e3ObjectId As Int32)
    Sub LogException(level As LogLevel, message As String, exception As Exception)
	Sub SetConfigurationFile(configFile As String)

	' Properties
	Property E3Application() As Object

	''' <summary>
	''' LogLevel enum enumerates available log levels
	''' </summary>
	Enum LogLevel As Integer
		''' <summary>
		''' Levels are numbered implicitly, from Trace = 0 to Fatal = 5, so inserting a member
		''' shifts every later value.
		''' </summary>
		Trace ' log step-by-step workflow
		Debug ' log relevant program data
		Info ' log general progress and success messages
		Warning ' log non-critical errors or warning
		[Error] ' log application-triggered errors
		Fatal ' log critical errors
	End Enum

End Interface
End Namespace
