' Reads the process's command-line arguments once, when the object is constructed, and stores them
' in a table keyed by option name for later lookups. The constructor fills the case-sensitive
' table from the raw arguments and records whether any option or bare value appeared twice. It
' then builds an upper-cased copy so that lookups can ignore case. Options may start with "-" or
' "/", and the word after an option becomes its value. A bare word that does not follow an option
' is stored under the key "-FileName".
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' -----------------------------------------------------------------------------
''' <summary>
''' Diese Klasse parsed die Parameter der Kommandozeile in eine Hash-Tabelle.
''' Hierfür übernimmt die Funktion für eine Hashtabelle für einfachen Zugriff.
''' Der Zugriff für eine bestimmte Option geschieht über die Eigenschaft
''' Parameter. Die Eigenschaft optionExist überprüft, ob der Parameter vorhanden
''' ist.
''' </summary>
''' -----------------------------------------------------------------------------

<ComVisible(False)>
Public Class ComLineArgs

	''' <summary>
	''' Maps each option name as typed, always with a leading "-", to its value, or to an empty
	''' string when the option had none.
	''' </summary>
	Private m_ArgHT As Hashtable
	''' <summary>
	''' Holds the same entries keyed by invariant upper case; if two options differ only by case,
	''' one value overwrites the other here.
	''' </summary>
	Private m_ArgHTUpper As Hashtable
	Private m_isValid As Boolean


#Region " Constructors "
	Public Sub New()
		MyBase.New()
		m_ArgHT = New Hashtable()
		m_ArgHTUpper = New Hashtable()

		m_isValid = True
		' This is False when an option is repeated or more than one bare value is given; the
		' entries added before the repeat stay in the table.
		m_isValid = Me.fillArgumentHashTable()

		Dim myArg As String
		For Each myArg In m_ArgHT.Keys
			m_ArgHTUpper(myArg.ToUpper(System.Globalization.CultureInfo.InvariantCulture)) = m_ArgHT(myArg)
		Next

	End Sub
#End Region

#Region " Public properties "

	<Description("Check if the Command Line Arguments are valid")>
	Public ReadOnly Property isValid() As Boolean
		Get
			Return m_isValid
		End Get
	End Property

	<Description("Returns the count of Command Line Arguments")>
	Public ReadOnly Property count() As Integer
		Get
			Return m_ArgHT.Count
		End Get
	End Property

	<Description("Check if the Command Line Arguments options")>
	Public ReadOnly Property hasOptions() As Boolean
		Get
			Dim arg As String
			For Each arg In m_ArgHT.Keys
				' The synthetic "-FileName" key is not a real option, so a command line holding
				' only a file name reports no options.
				If arg.StartsWith("-") AndAlso arg <> "-FileName" Then Return True
			Next
			Return False

		End Get
	End Property

	''' <summary>
	''' As the default property, it lets an instance be indexed directly, as in
	''' parameters("CONFIGFILE", False). The name is normalised first, so "/x", "-x" and "x" all
	''' look up the key "-x".
	''' </summary>
	<Description("Check if the Command Line Arguments has a specified option ")>
	Default ReadOnly Property optionExist(ByVal ArgumentOption As String, Optional caseSenstive As Boolean = True) As Boolean
		Get
			If ArgumentOption.StartsWith("/") Then
				ArgumentOption = ArgumentOption.TrimStart("/"c)
			End If
			If Not ArgumentOption.StartsWith("-") Then
				ArgumentOption = "-" & ArgumentOption
			End If
			If Not caseSenstive Then
				Return m_ArgHTUpper.ContainsKey(ArgumentOption.ToUpper(System.Globalization.CultureInfo.InvariantCulture))
			Else
				Return m_ArgHT.ContainsKey(ArgumentOption)
			End If


		End Get
	End Property

	<Description("Check if the Command Line Arguments has a specified option ")>
	ReadOnly Property getArgumentValue(ByVal ArgumentOption As String, Optional caseSenstive As Boolean = True) As String
		Get
			If Not ArgumentOption.StartsWith("-") Then
				ArgumentOption = "-" & ArgumentOption.Replace("/", "")
			End If
			' Returns Nothing when the option is absent and an empty string when it is present
			' without a value.
			If Not caseSenstive Then
				Return CStr(m_ArgHTUpper(ArgumentOption.ToUpper(System.Globalization.CultureInfo.InvariantCulture)))
			Else
				Return CStr(m_ArgHT(ArgumentOption))
			End If
		End Get
	End Property


#End Region

#Region " private functions "

	Private Function fillArgumentHashTable() As Boolean
		Dim isOption As Boolean = False
		Dim firstRound As Boolean = True
		Dim lastOptionName As String = ""
		Dim isValidArguments As Boolean = True

		Dim args() As String = System.Environment.GetCommandLineArgs
		Dim i As Integer
		' Index 0 is skipped because GetCommandLineArgs puts the program path there.
		For i = 1 To args.Length - 1
			Dim ActualArg As String = args(i)

			'Ersetzen des "/" in einen "-" 
			If ActualArg.StartsWith("/") Then ActualArg = "-" & ActualArg.TrimStart("/"c)

			'Wenn mit dem "-" Zeichen beginnt, 
			If ActualArg.StartsWith("-") Then
				lastOptionName = ActualArg

				If Not m_ArgHT.ContainsKey(lastOptionName) Then
					m_ArgHT.Add(lastOptionName, "")
				Else
					isValidArguments = False
				End If

				isOption = True
			Else
				'Der Argumentwert wird zuzuordnen oder als Filename verwendet
				If isOption Then
					' Only the first word after an option is taken as its value; isOption is
					' cleared below, so a further bare word falls to the file-name branch. For
					' example, "-a x y" gives -a = x and -FileName = y.
					m_ArgHT(lastOptionName) = ActualArg

				Else
					'Ein File-Argument ist immer das erste, preceeding
					If firstRound Then
						' On the first argument the table is still empty, so this Add cannot
						' collide with an existing key.
						m_ArgHT.Add("-FileName", ActualArg)
					Else
						If Not m_ArgHT.ContainsKey("-FileName") Then
							m_ArgHT.Add("-FileName", ActualArg)
						Else
							isValidArguments = False
						End If
					End If
				End If
				isOption = False

			End If

			firstRound = False

		Next

		Return isValidArguments
	End Function
#End Region
End Class
