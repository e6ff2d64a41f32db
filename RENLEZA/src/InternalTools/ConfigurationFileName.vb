' Finds the application's configuration file by trying a fixed sequence of sources, then exposes
' the result together with its access rights. Callers may set StartParameterName and
' AlternativeFileName, and must then call TryGetFileName, which runs GetConfigurationFileName and
' stores the first hit in _fileName. The search goes from a command-line option through registry
' values and environment variables to per-user, all-users and program-folder directories; the
' directory steps call GetConfigurationFileFromPath to probe candidate names.
' MoveConfigFileToAppData can afterwards copy the found file into the per-user data folder and
' switch to that copy.
Option Explicit On
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection

Namespace InternalTools
	<System.Runtime.InteropServices.ComVisible(False)> Public Class ConfigurationFileName
		Private _fileName As String = String.Empty
		''' <summary>
		''' Looked up case-insensitively through ComLineArgs; setting it to an empty string skips
		''' the command-line step.
		''' </summary>
		Private _startParameterName As String = "-CONFIGFILE"
		''' <summary>
		''' Set only when the search ends in the program folder, and cleared again once the file is
		''' copied to the user data folder.
		''' </summary>
		Private _isProgrammFolder As Boolean = False
		''' <summary>
		''' When set, the directory probes look only for this exact file name and ignore the
		''' extension list.
		''' </summary>
		Private _alternativeFileName As String = String.Empty

		Public ReadOnly Property FileName() As String
			Get
				' Expanded on every read, so a stored path such as %APPDATA%\x resolves for the
				' current user; until TryGetFileName succeeds it is empty.
				Return System.Environment.ExpandEnvironmentVariables(_fileName)
			End Get
		End Property

		Public ReadOnly Property IsReadOnly() As Boolean
			Get
				If IO.File.Exists(FileName) Then
					' A missing file, or any exception while reading its rights, ends in the True
					' below.
					Try
						' Create a new FileInfo object.
						Dim fInfo As New FileSystemRight(New FileInfo(FileName))
						Return Not fInfo.CanWrite
					Catch ex As Exception

					End Try
				End If
				Return True
			End Get
		End Property


		Public Sub New()
		End Sub

		Public ReadOnly Property FileSystemRights() As FileSystemRight
			Get
				If IO.File.Exists(FileName) Then
					Try
						Return New FileSystemRight(New FileInfo(FileName))
					Catch ex As Exception

					End Try
				End If
				' Returns Nothing when the file is missing or its rights cannot be read.
				Return Nothing
			End Get
		End Property

		Public ReadOnly Property IsReadable() As Boolean
			Get
				If IO.File.Exists(FileName) Then
					' Unlike IsReadOnly, the fallback here is False, so a missing file or a
					' failure is never reported as readable.
					Try
						' Create a new FileInfo object.
						Dim fInfo As New FileSystemRight(New FileInfo(FileName))
						Return fInfo.CanRead
					Catch ex As Exception

					End Try
				End If
				Return False
			End Get
		End Property

		Public ReadOnly Property IsProgrammFolder() As Boolean
			Get
				' Also requires the file to still exist, so a program-folder file that has since
				' been deleted reports False.
				If IO.File.Exists(FileName) Then
					Return _isProgrammFolder
				End If
				Return False
			End Get
		End Property

		Public WriteOnly Property StartParameterName() As String
			Set(ByVal Value As String)
				_startParameterName = Value
			End Set
		End Property

		Public WriteOnly Property AlternativeFileName() As String
			Set(ByVal Value As String)
				_alternativeFileName = Value
			End Set
		End Property


		Public Function TryGetFileName() As Boolean
			_fileName = GetConfigurationFileName(alternativeConfigFileName:=_alternativeFileName)
			' An empty result means every source was tried without a hit.
			If _fileName = String.Empty Then Return False
			Return True
		End Function

		Private Function GetConfigurationFileName(Optional ByVal assemblyName As String = "", Optional ByVal alternativeConfigFileName As String = "") As String

			'1.) Ist ein Vorgabewert in der Registry hinterlegt
			Const regRoot As String = "Software\Lordalia\"
			Dim configFile As String = ""
			Dim configFilePath As String = ""

			' The current-user hive is tried before the machine-wide one, so a per-user setting
			' overrides a machine default.
			Dim regKeys() As RegistryKey = {Registry.CurrentUser, Registry.LocalMachine}
			' Per-user application data is searched before the all-users folder.
			Dim configFilePaths() As System.Environment.SpecialFolder = {Environment.SpecialFolder.ApplicationData, Environment.SpecialFolder.CommonApplicationData}

			assemblyName = GetAssemblyName(assemblyName)

			' A command-line value wins over everything else and is returned without checking that
			' the file exists.
			If _startParameterName <> String.Empty Then
				Dim parameters = New ComLineArgs()

				If parameters(_startParameterName, False) Then
					Return parameters.getArgumentValue(_startParameterName, False)
				End If
			End If

			Dim regkey As RegistryKey = Nothing
			For Each key As RegistryKey In regKeys
				regkey = key.OpenSubKey(regRoot & assemblyName & "\")
				If regkey IsNot Nothing Then
					' A missing or empty ConfigFile value falls through to the next hive rather
					' than ending the search.
					configFile = CStr(regkey.GetValue("ConfigFile", Nothing))
					regkey.Close()
					If Not (configFile Is Nothing) AndAlso configFile <> "" Then
						Return configFile
					End If
				End If
			Next

			'2.) Wenn in der Registry nicht hinterlegt, dann in Environment
			configFile = Environment.GetEnvironmentVariable(assemblyName & ".config")
			If configFile <> "" Then
				Return configFile
			End If

			configFile = Environment.GetEnvironmentVariable(assemblyName)
			If configFile <> "" Then
				Return configFile
			End If

			For Each specialFolder As Environment.SpecialFolder In configFilePaths
				'3.) Liegt eine config-Datei im Anwendungsdatenverzeichnis
				configFilePath = Environment.GetFolderPath(specialFolder)

				' The candidate directory is the special folder, then a fixed vendor folder, then
				' the assembly name.
				configFilePath = Path.Combine(configFilePath, "Lordalia")
				configFilePath = Path.Combine(configFilePath, assemblyName)

				configFile = GetConfigurationFileFromPath(assemblyName, configFilePath, alternativeConfigFileName)
				If configFile <> "" Then
					Return configFile
				End If
			Next

			'4.) oder liegt sie direkt im Programmverzeichnis
			configFilePath = System.Reflection.Assembly.GetExecutingAssembly().Location
			configFilePath = Path.GetDirectoryName(configFilePath)

			configFile = GetConfigurationFileFromPath(assemblyName, configFilePath, alternativeConfigFileName)
			If configFile <> "" Then
				' Only this step sets the flag read by IsProgrammFolder.
				_isProgrammFolder = True
				Return configFile
			End If

			Return ""
		End Function

		Private Function GetConfigurationFileFromPath(ByVal assemblyName As String, ByVal configFilePath As String, ByVal alternativeConfigFileName As String) As String

			Dim newFileName As String = ""
			Dim possibleExtensions = {".Config.xml", ".xml", ".ini"}

			'Wird eine FileNamen der Funktion als Parameter übergeben, so wird ausschließtich
			'nach genau diesem Filenamen gesucht. Damit können Sonderkonfigurationen verwendet werden.
			Dim possiblePaths() As String = {"", "Configuration", "Config"}

			' Extensions form the outer loop and subfolders the inner one, and the first existing
			' file wins. For assembly "App" the order is dir\App.Config.xml,
			' dir\Configuration\App.Config.xml, dir\Config\App.Config.xml, then the same three
			' folders with App.xml, then App.ini. With an alternative name the extension is
			' unused, so the same three paths are simply probed three times.
			For Each possibleExtension As String In possibleExtensions
				For Each possiblePath As String In possiblePaths
					newFileName = Path.Combine(configFilePath, possiblePath)

					If alternativeConfigFileName <> String.Empty Then
						newFileName = Path.Combine(newFileName, alternativeConfigFileName)
					Else
						newFileName = Path.Combine(newFileName, assemblyName & possibleExtension)
					End If
					If IO.File.Exists(newFileName) Then
						Return newFileName
					End If
				Next
			Next

			Return ""
		End Function

		Private Function GetAssemblyName(ByVal assemblyName As String) As String
			If assemblyName = "" Then
				' An empty argument is replaced by the executing assembly's simple name, e.g.
				' "App" rather than the full display name.
				assemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
			End If
			Return assemblyName
		End Function

		Public Function MoveConfigFileToAppData() As Boolean
			' Only the file name is kept, so the copy sits directly in the per-user folder even if
			' the original was in a Config subfolder.
			Dim configFileName As String = Path.GetFileName(FileName)

			configFileName = GetAppDataConfigFileName(configFileName)

			' If a copy already exists, nothing is copied, _fileName keeps pointing at the
			' original, and the method still returns True. Errors from creating the folder or
			' copying propagate to the caller.
			If Not IO.File.Exists(configFileName) Then
				Dim configPathName As String = Path.GetDirectoryName(configFileName)

				If Not Directory.Exists(configPathName) Then
					Directory.CreateDirectory(configPathName)
				End If

				File.Copy(FileName, configFileName)

				_fileName = configFileName
				_isProgrammFolder = False
			End If

			Return True
		End Function
		Private Function GetAppDataConfigFileName(ByVal configurationFileName As String, Optional ByVal assemblyName As String = "") As String

			assemblyName = GetAssemblyName(assemblyName)

			Dim configFileName As String
			configFileName = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
			configFileName = Path.Combine(configFileName, "Lordalia")
			configFileName = Path.Combine(configFileName, assemblyName)
			configFileName = Path.Combine(configFileName, configurationFileName)

			Return configFileName
		End Function

	End Class
End Namespace
