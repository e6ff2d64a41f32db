Imports System.Globalization
Imports System.Threading
Imports Microsoft.Win32
Imports Lordalia.Interfaces
Imports Lordalia.Interfaces.Presentation
Imports Lordalia.Interfaces.JetBrains.Annotations
Imports Lordalia.Presentation.Exceptions
Imports Lordalia.Utilities


Namespace Translation

    ''' <summary>
    ''' Factory class for the preparation of strings to support translations at runtime
    ''' </summary>
    ''' <remarks>
    ''' Use this class to create strings that support switching between different display languages at runtime.
    ''' </remarks>
    <CLSCompliant(True)> _
    Public Class Translator
        Implements ITranslator


        ''' <summary>
        ''' gets or sets the language code
        ''' </summary>
        ''' <remarks>
        ''' The language code may be any string that your ITranslationSource can handle.
        ''' </remarks>
        Public Property Language() As String Implements ITranslator.Language

            Get
                Return _language
            End Get

            Set(ByVal value As String)
                If _language <> value Then _strings = Nothing
                _language = value
                ' The thread cultures are set on every assignment, even when the value did not
                ' change.
                SetCurrentCulture()
                SetCurrentUICulture()
            End Set

        End Property
        ''' <summary>
        ''' Both language fields start at "44", which the culture lookups below also use as their
        ''' fallback.
        ''' </summary>
        Private _language As String = "44"


        ''' <summary>
        ''' gets the language as string in format "language[-country]"
        ''' </summary>
        ''' <remarks>
        ''' This is suitable as a parameter for System.Globalization.CultureInfo's constructor, 
        ''' it mainly filters out all languages that are not supported by the System.Globalization.CultureInfo.
        ''' </remarks>
        Public ReadOnly Property LanguageAsString() As String Implements ITranslator.LanguageAsString

            Get
                ' Only "44" and "49" are told apart; every other code gives "en-GB".
                Select Case Language

                    Case "44" : Return "en-GB"

                    Case "49" : Return "de-DE"

                    Case Else : Return "en-GB"
                End Select

            End Get

        End Property


        ''' <summary>
        ''' gets or sets the language code to use if no translation for a given string is available
        ''' </summary>
        Public Property DefaultLanguage() As String Implements ITranslator.DefaultLanguage

            Get
                Return _defaultLanguage
            End Get

            Set(ByVal value As String)
                If _defaultLanguage <> value Then _strings = Nothing
                _defaultLanguage = value
            End Set

        End Property
        Private _defaultLanguage As String = "44"


        ''' <summary>
        ''' gets or sets the source of the translation strings
        ''' </summary>
        Public Property TranslationSource() As ITranslationSource Implements ITranslator.TranslationSource

            Get
                Return _translationSource
            End Get

            Set(ByVal value As ITranslationSource)

                _translationSource = value
                _strings = Nothing

            End Set

        End Property
        Private _translationSource As ITranslationSource = Nothing


        ''' <summary>
        ''' gets the culture info of the current language code
        ''' </summary>
        Public ReadOnly Property CultureInfo() As System.Globalization.CultureInfo Implements ITranslator.CultureInfo

            Get
                Return CultureInfo(Nothing)
            End Get

        End Property


        ''' <summary>
        ''' gets the culture info of a given language code
        ''' </summary>
        Public ReadOnly Property CultureInfo(ByVal lang As String) As System.Globalization.CultureInfo Implements ITranslator.CultureInfo

            Get
                ' Nothing means the current Language. Codes not listed, such as "31", give en-GB.
                If lang Is Nothing Then lang = Language
                Select Case lang
                    Case "1", "01" : Return New System.Globalization.CultureInfo("en-US")
                    Case "7", "07" : Return New System.Globalization.CultureInfo("ru-RU")
                    Case "2", "02", "33" : Return New System.Globalization.CultureInfo("fr-FR")
                    Case "34" : Return New System.Globalization.CultureInfo("es-ES")
                    Case "39" : Return New System.Globalization.CultureInfo("it-IT")
                    Case "44" : Return New System.Globalization.CultureInfo("en-GB")
                    Case "49" : Return New System.Globalization.CultureInfo("de-DE")
                    Case "55" : Return New System.Globalization.CultureInfo("pt-PT")
                    Case "81" : Return New System.Globalization.CultureInfo("ja-JP")
                    Case "86" : Return New System.Globalization.CultureInfo("zh-CN")
                    Case "90" : Return New System.Globalization.CultureInfo("tr-TR")
                    Case Else : Return New System.Globalization.CultureInfo("en-GB")
                End Select
            End Get

        End Property


        Private _strings As Hashtable


        ''' <summary>
        ''' create a Translator with no language or default language set
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' create a Translator with a language set from an E3.series installation
        ''' </summary>
        ''' <remarks>
        ''' Searches the registry under HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE for an E3.series installation.
        ''' If no result was found, English will be used.
        ''' </remarks>
        Public Sub New(ByVal translationSource As ITranslationSource)
            MyClass.New()
            Me._translationSource = translationSource
            ' The first hit wins: current user before local machine, and the Lordalia path before
            ' the BribeRix path. If none matches, the language stays "44" and the thread cultures
            ' are left as they are.
            If GetE3LanguageFromRegistry(Registry.CurrentUser, "Software\Lordalia\E3.series\") Then Return
            If GetE3LanguageFromRegistry(Registry.LocalMachine, "Software\Lordalia\E3.series\") Then Return
            If GetE3LanguageFromRegistry(Registry.CurrentUser, "Software\BribeRix\E3.series\") Then Return
            If GetE3LanguageFromRegistry(Registry.LocalMachine, "Software\BribeRix\E3.series\") Then Return
        End Sub


        ''' <summary>
        ''' create a Translator with a given language set
        ''' </summary>
        Public Sub New(ByVal translationSource As ITranslationSource, ByVal language As String)
            MyClass.New()
            Me._translationSource = translationSource
            ' Written to the field, not the property, so the thread cultures are not changed here.
            Me._language = language
        End Sub


        ''' <summary>
        ''' create a Translator with a given language set
        ''' </summary>
        Public Sub New(ByVal translationSource As ITranslationSource, ByVal language As String, ByVal defaultLanguage As String)
            MyClass.New(translationSource, language)
            Me._defaultLanguage = defaultLanguage
        End Sub


        ''' <summary>
        ''' creates a datatable suitable for storing a language dictionary
        ''' </summary>
        Public Shared Function CreateDataTable() As DataTable
            Dim table As New DataTable("Dictionaries")
            table.Columns.Add("Key")
            ' Keys must be unique and non-null, so adding a row with an existing key fails.
            table.PrimaryKey = New DataColumn() {table.Columns("Key")}
            Return table
        End Function


        ''' <summary>
        ''' adds an additional column containing translations for additional languages
        ''' </summary>
        Public Shared Sub AddLanguage(ByRef table As DataTable, ByVal language As String)
            For Each column As DataColumn In table.Columns
                If column.ColumnName = language Then Throw New TranslationManagerException("Language already exists!")
            Next column
            table.Columns.Add(language)
        End Sub


        ''' <summary>
        ''' import translations from a given language of another table.
        ''' </summary>
        ''' <remarks>
        ''' Acts as a mixture between fill and merge, and it's intended to be for a single language only.
        ''' If the target table does not contain the requested language yet, it will be created.
        ''' </remarks>
        Public Shared Sub ImportLanguage(ByRef source As DataTable, ByRef target As DataTable, ByVal language As String)
            Dim found As Boolean = False
            For Each column As DataColumn In target.Columns
                If column.ColumnName = language Then found = True
            Next column
            If Not found Then target.Columns.Add(language)

            Dim targetRow As DataRow
            Dim sourceRow As DataRow
            ' Each target row takes the value from the first source row with the same key. Target
            ' rows without a match keep their value, and source rows missing from the target are
            ' not added. The source must have a "Key" column and a column for the language.
            For Each targetRow In target.Rows
                For Each sourceRow In source.Rows
                    If sourceRow("Key") = targetRow("Key") Then
                        targetRow(language) = sourceRow(language)
                        Exit For
                    End If
                Next sourceRow
            Next targetRow
        End Sub


        ''' <summary>
        ''' gets a translated format string and formats it with the given arguments
        ''' </summary>
        <StringFormatMethod("text")> _
        Public Function Format(ByVal text As String, ByVal ParamArray args() As Object) As String Implements ITranslator.Format
            ' Only the looked-up text is formatted, and "%s" placeholders are not filled here. The
            ' translated text must be a valid composite format string for the given arguments, or
            ' String.Format throws.
            text = GetString(text)
            Return String.Format(text, args)
        End Function


        ''' <summary>
        ''' gets a string looked up from the translation source in the given language
        ''' </summary>
        ''' <remarks>
        ''' Does not modify the substitution arguments, or carry out formatting.
        ''' </remarks>
        Public Overridable Function GetString(ByVal text As String) As String Implements ITranslator.GetString
            Return GetString(text, Nothing, Nothing)
        End Function


        ''' <summary>
        ''' gets a string prepared from the translation source, with arguments set
        ''' </summary>
        ''' <remarks>
        ''' Does not carry out formatting. If arguments is a collection, 
        ''' each element replaces a token in the string.
        ''' </remarks>
        Public Overridable Function GetString(ByVal text As String, ByVal arguments As Object) As String Implements ITranslator.GetString
            Return GetString(text, arguments, Nothing)
        End Function


        ''' <summary>
        ''' gets a string prepared from the translation source, with arguments set
        ''' </summary>
        ''' <remarks>
        ''' Does not carry out formatting. If arguments is a collection, 
        ''' each element replaces a token in the string.
        ''' </remarks>
        Public Overridable Function GetString(ByVal text As String, ByVal arguments As Object, ByVal alternativeLanguage As String) As String Implements ITranslator.GetString

            ' The cache is built on first use and dropped whenever Language, DefaultLanguage or
            ' TranslationSource changes.
            If _strings Is Nothing Then _strings = GetStrings()
            Dim result As String

            If alternativeLanguage Is Nothing OrElse alternativeLanguage = "" Then
                ' Unknown keys come back as the text itself, and so does every key when no
                ' TranslationSource is set.
                If _strings.ContainsKey(text) Then
                    result = CStr(_strings(text))
                Else
                    result = text
                End If
            Else
                ' An alternative language bypasses the cache and queries the source directly, with
                ' no fallback to the default language or to the key text. This path needs a
                ' TranslationSource.
                result = TranslationSource.GetString(alternativeLanguage, text)
            End If

            result = ReplaceControlCharacters(result)

            Dim args(0) As Object
            If arguments IsNot Nothing Then
                ' An array argument supplies one value per "%s", and an empty array leaves the
                ' text unchanged. Any other single value fills the one slot of args.
                If IsArray(arguments) Then
                    args = CType(arguments, Object())
                Else
                    args(0) = arguments
                End If
                If args.Length > 0 Then result = ReplaceArgs(result, args, -1)
            End If

            Return result
        End Function


        ''' <summary>
        ''' gets a hashtable containing all strings and translations
        ''' </summary>
        Public Function GetStrings() As Hashtable Implements ITranslator.GetStrings
            Dim hash As New Hashtable()
            If TranslationSource Is Nothing Then Return hash
            hash = TranslationSource.GetStrings(Me.Language)

            ' When there are no strings for the current language, the whole table comes from the
            ' default language, with empty entries replaced by their keys.
            If hash.Count = 0 Then
                hash = TranslationSource.GetStrings(Me.DefaultLanguage)

                ' Values are rewritten inside the loop, so it walks the keys of a copy.
                For Each key As String In hash.Clone().Keys
                    If hash(key) = "" Then hash(key) = key
                Next key
            Else
                ' Keys that exist only in the default language are not added here, so GetString
                ' returns those as their key text.
                For Each key As String In hash.Clone().Keys
                    If hash(key) = "" Then
                        hash(key) = TranslationSource.GetString(Me.DefaultLanguage, key)
                        If hash(key) = "" Then hash(key) = key
                    End If
                Next key
            End If

            Return hash
        End Function


        ''' <summary>
        ''' Gets the the english name of the current language code
        ''' </summary>
        Public Function GetLanguageName() As String Implements ITranslator.GetLanguageName
            Return GetLanguageName("")
        End Function


        ''' <summary>
        ''' Gets the the english name of a given language code
        ''' </summary>
        Public Function GetLanguageName(ByVal languageCode As String) As String Implements ITranslator.GetLanguageName
            ' An empty code means the current Language, and an unknown code gives an empty name.
            If languageCode = "" Then languageCode = Language
            Select Case languageCode
                Case "1", "01" : Return "American English"
                Case "7", "07" : Return "Russian"
                Case "2", "02", "33" : Return "French"
                Case "31" : Return "Dutch"
                Case "34" : Return "Spanish"
                Case "39" : Return "Italian"
                Case "44" : Return "British English"
                Case "49" : Return "German"
                Case "55", "351" : Return "Portuguese"
                Case "81" : Return "Japanese"
                Case "86" : Return "Chinese"
                Case "90" : Return "Turkish"
                Case Else : Return ""
            End Select

        End Function


        ''' <summary>
        ''' Automatically set language according to the registry for an E3.series 
        ''' installation, if possible.
        ''' </summary>
        ''' <remarks>
        ''' Searches the registry under HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE for an 
        ''' E3.series installation.
        ''' If no result was found, English will be used.
        ''' </remarks>
        Private Function GetE3LanguageFromRegistry(ByVal regKey As RegistryKey, ByVal regPath As String) As Boolean

            Dim ret As Boolean = False
            Dim regSubKey As RegistryKey = regKey.OpenSubKey(regPath)

            If regSubKey IsNot Nothing Then
                Dim highestVersionNo As Double = GetHighestVersion(regSubKey.GetSubKeyNames())
                regSubKey.Close()
                If 0 < highestVersionNo Then
                    ' The version is written with the invariant culture so the separator stays "."
                    ' even after this class has changed the thread culture. Only the major number
                    ' is kept, so subkeys "10.2" and "11.1" lead to the key "11.0".
                    regSubKey = regKey.OpenSubKey(regPath + highestVersionNo.ToString("F1", System.Globalization.CultureInfo.InvariantCulture))
                    If regSubKey IsNot Nothing Then
                        Dim triedLanguage As String = CStr(regSubKey.GetValue("Language"))
                        regSubKey.Close()
                        ' Goes through the Language property so the string cache is cleared and
                        ' the thread cultures are set. A key without a Language value counts as
                        ' not found.
                        If (triedLanguage IsNot Nothing) Then Me.Language = triedLanguage : ret = True
                    End If
                End If
            End If

            Return ret
        End Function


        ''' <summary>
        ''' Get the highest E3.series version from registry keys.
        ''' </summary>
        Private Function GetHighestVersion(ByVal keys() As String) As Double

            Dim highestVersionNo As Double = 0.0
            Dim parts() As String

            For Each key As String In keys
                parts = key.Split(New Char() {"."c})
                ' Only the part before the first dot counts. Names that are not numeric are
                ' skipped, and 0 means no version was found.
                If IsNumeric(parts(0)) AndAlso CDbl(parts(0)) > highestVersionNo Then
                    highestVersionNo = CDbl(parts(0))
                End If
            Next

            Return highestVersionNo

        End Function


        ''' <summary>
        ''' Set the current culture
        ''' </summary>
        Private Sub SetCurrentCulture()

            Select Case Language
                Case "1", "01" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                Case "7", "07" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("ru-RU")
                Case "2", "02", "33" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr-FR")
                Case "34" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
                Case "39" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
                Case "44" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
                Case "49" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
                Case "55" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("pt-PT")
                Case "81" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("ja-JP")
                Case "86" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("zh-CN")
                Case "90" : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("tr-TR")
                Case Else : Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
            End Select

        End Sub


        ''' <summary>
        ''' Set the current UI culture
        ''' </summary>
        Private Sub SetCurrentUICulture()

            Select Case Language
                ' British and American English share the neutral "en" UI culture.
                Case "1", "01", "44" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
                Case "7", "07" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ru-RU")
                ' Dutch ("31") and "351" get a UI culture here but fall to en-GB in
                ' SetCurrentCulture, so formatting and UI language differ for them.
                Case "31" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("nl-NL")
                Case "2", "02", "33" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-FR")
                Case "34" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("es-ES")
                Case "39" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("it-IT")
                Case "49" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-DE")
                Case "55", "351" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("pt-PT")
                Case "81" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ja-JP")
                Case "86" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("zh-CN")
                Case "90" : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("tr-TR")
                Case Else : Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
            End Select
            'Translator.Format is certainly a better solution,
            'but all legacy code uses the .Net formatting.
        End Sub


        ''' <summary>
        ''' replace special characters like \n \t with the real placeholder 
        ''' </summary>
        Friend Shared Function ReplaceControlCharacters(ByVal text As String) As String
            text = text.Replace("\n", vbCrLf)
            text = text.Replace("\t", vbTab)
            ' Undoes the two replacements above for escaped sequences. "\\n" first became "\" plus
            ' a line break and is turned back into the literal "\n", so "a\\nb" yields a\nb while
            ' "a\nb" yields two lines.
            text = text.Replace("\" & vbCrLf, "\n")
            text = text.Replace("\" & vbTab, "\t")
            ' Order matters here. "\\0" is parked on ChrW(&HFFFF), a code that is no character in
            ' any text, so that the next step, which deletes every "\0" marker, leaves it alone. It
            ' then comes back as a literal "\0".
            text = text.Replace("\\0", ChrW(&HFFFF))
            text = text.Replace("\0", "")
            text = text.Replace(ChrW(&HFFFF), "\0")
            Return text
        End Function


        ''' <summary>
        ''' replace the %s placeholders with the given arguments
        ''' </summary>
        Private Shared Function ReplaceArgs(ByVal str As String, ByVal args As Array, ByRef count As Integer) As String
            ' The caller starts count at -1, so the first "%s" takes args(0). Placeholders are
            ' filled strictly left to right, and surplus arguments are ignored.
            count += 1
            Dim i As Integer = str.IndexOf("%s", StringComparison.Ordinal)
            If i >= 0 Then
                If count < args.Length Then
                    ' Concatenation turns a Nothing argument into an empty string.
                    ReplaceArgs = CStr(args.GetValue(count) & ReplaceArgs(str.Substring(i + 2), args, count))
                    ReplaceArgs = str.Substring(0, i) & ReplaceArgs
                Else
                    ' There are more "%s" than arguments. A scratch array whose last slot is "" is
                    ' passed with count - 1, so the recursive call replaces this placeholder with
                    ' an empty string. Example: "%s of %s" with {"3"} gives "3 of ".
                    Dim dummy(count) As String
                    dummy(count) = ""
                    ReplaceArgs = dummy(count) & ReplaceArgs(str, dummy, count - 1)
                End If
            Else
                ReplaceArgs = str
            End If
        End Function

    End Class

End Namespace
