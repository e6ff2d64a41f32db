Imports Lordalia.Interfaces.JetBrains.Annotations

Namespace Presentation
''' <summary>
''' Menu, context menu and tree list parameters are typed As Object, so the interface needs no
''' reference to their control library; a wrong type shows up only at run time, not at compile time.
''' </summary>
Public Interface IControlTranslator
    ''' <summary>
    ''' Translates all texts in a control
    ''' </summary>
    ''' <param name="control">Control which needs to be translated</param>
    ''' <remarks></remarks>
    Sub TranslateControl(control As System.Windows.Forms.Control)

    ''' <summary>
    ''' Translates all strings in an contextmenu-object
    ''' </summary>
    ''' <param name="contextMenuStrip">Unbound contextmenu object
    ''' </param><remarks></remarks>
    Sub TranslateUnboundContexMenuStrip(contextMenuStrip As Object)

    ''' <summary>
    ''' Translates all strings in an menu-object
    ''' </summary>
    ''' <param name="menuStrip">Menu object
    ''' </param><remarks></remarks>
	Sub TranslateMenuStrip(menuStrip As Object)

    ''' <summary>
    ''' Translates all texts in a treelist which are bound to node texts
    ''' </summary>
    ''' <param name="treelist">Treelist to translate
    ''' </param><remarks></remarks>
    Sub TranslateTreeListNodeTexts(treelist As Object)

    ''' <summary>
    ''' Translates all texts in a column use as texts in a treelist
    ''' </summary>
    ''' <param name="treelist">Treelist to translate
    ''' </param><param name="columnFieldName">Name of column to translate
    ''' </param><remarks></remarks>
    Sub TranslateTreeListNodeTexts(treelist As Object, columnFieldName As String)

    ''' <summary>
    ''' Gives callers the ITranslator behind this control translator, for strings that do not sit on
    ''' a control.
    ''' </summary>
    ReadOnly Property Translator() As ITranslator

End Interface

''' <summary>
''' Translations-Source-Interface
''' </summary>
''' <remarks></remarks>
<CLSCompliant(True)>
Public Interface ITranslationSource

    ''' <summary>
    ''' Write the datatable with inside the language-specific text
    ''' </summary>
    ''' <param name="table">Datatable to write
    ''' </param><param name="lngFilename">Filename of .lng-File
    ''' </param><param name="config">Datatable to write into lng
    ''' </param><returns></returns><remarks></remarks>
    Function WriteDataTable(table As DataTable, lngFilename As String, config As DataTable) As Boolean

    ''' <summary>
    ''' Reads the datatable
    ''' </summary>
    ''' <param name="table">First row/column from the lng-file read as translation hashtable
    ''' </param><param name="config">Second (nonmanadatory) row/column infos itstelf parsed like "Button1 = Button 1 Text"
    ''' </param><returns>true if lng could be imported
    ''' 										false if there is no lng to import (First call)
    ''' </returns><remarks></remarks>
	Function ReadDataTable(ByRef table As DataTable, ByRef config As DataTable) As Boolean

    ''' <summary>
    ''' Searches in a hashtable for the text for specific language
    ''' </summary>
    ''' <param name="lang">Language code one of "en;de;zh..." must match the email header of the .msg files
    ''' </param><param name="text">English text to search for </param><returns>Returns text for specific language</returns><remarks></remarks>
    Function GetString(lang As String, text As String) As String

    ''' <summary>
    ''' Returns the ENGLISH/GERMAN + LANGUAGEcolumn),
    ''' first column is english/german text, 
    ''' second column is language-specific translation
    ''' </summary>
    ''' <param name="lang">Language code. One of "en;de;zh..." must match the email header of the .msg files
    ''' </param><returns>Two column hastable of specifc language</returns><remarks></remarks>
    Function GetStrings(lang As String) As Hashtable

    ''' <summary>
    ''' Filename and CustomFilename are read-only here, so callers cannot redirect the source to
    ''' another file through this interface.
    ''' </summary>
    ReadOnly Property Filename() As String
    ReadOnly Property CustomFilename() As String

End Interface

''' <summary>
''' Format takes a ParamArray, so Format("{0} and {1}", a, b) fills both placeholders, and
''' StringFormatMethod lets analyzers check the placeholder count. The GetString overloads take args
''' as a single Object, not a ParamArray, so pass one value or an explicit array.
''' </summary>
Public Interface ITranslator

    ''' <summary>
    ''' Format a text
    ''' <example>
    ''' Format("You are a {0} and you're present is {1},here is your {2}", "Hero", present, "sword")
    ''' </example>
    ''' </summary>
    ''' <param name="text">Text to format </param><param name="args">Optional arguments for formating the string is same as fromat </param><returns>Returns text after formating</returns><remarks></remarks>
    <StringFormatMethod("text")>
    Function Format(text As String, ParamArray args As Object()) As String

    ''' <summary>
    ''' with OUT switcheroo...(french back to German instead of english)
    ''' </summary>
    ''' <param name="text">Text to search for in language-specific hashtable
    ''' </param><returns>Returns the translated text (or, if nonexisting in current language, the english text). No replacement-character is returned in this case
    ''' </returns><remarks></remarks>
    Function GetString(text As String) As String

    ''' <summary>
    ''' Translates all text bound to a controlitem
    ''' </summary>
    ''' <param name="text">Text to replace with object </param><param name="args">This can afterwards load for each control the appropriate object</param><returns>Returns the translated text (or, if nonexisting in current language, the english text). No replacement-character is returned in this case
    ''' </returns><remarks></remarks>
    Function GetString(text As String, args As Object) As String

    ''' <summary>
    ''' Translates all text bound to a controlitem but if no translation is found uses the alternative language 
    ''' </summary>
    ''' <param name="text">Text to replace with object </param>
    ''' <param name="args">This can afterwards load for each control the appropriate object</param>
    ''' <param name="alternativeLanguage">Instead of always english as fallback we take this languagecode</param>
    ''' <returns>Returns the translated text (or, if nonexisting in current language, the english text). No replacement-character is returned in this case</returns>
    Function GetString(text As String, args As Object, alternativeLanguage As String) As String

    ''' <summary>
    ''' Returns the hashtable for the current language
    ''' </summary>
    ''' <returns></returns><remarks></remarks>
    Function GetStrings() As Hashtable

    ''' <summary>
	''' Returns the language name in the target language localized if available, so English becomes Deutsch "Englisch" for german-language. Only localization of countries supplied.
    ''' </summary>
    ''' <returns>Returns the language name </returns><remarks></remarks>
    Function GetLanguageName() As String

    ''' <summary>
    ''' Returns the language name in the target language localized if available, so English becomes Deutsch "Englisch" for german-language. Only localization of countries supplied.
    ''' </summary>
    ''' <param name="languageCode">Language code</param><returns>Returns the language name </returns><remarks></remarks>
    Function GetLanguageName(languageCode As String) As String
	''' <summary>
	''' The parameterless CultureInfo and the CultureInfo(languageCode) overload coexist as a
	''' parameterized property; VB callers write CultureInfo("de") for another language.
	''' </summary>
	ReadOnly Property CultureInfo As Globalization.CultureInfo

	ReadOnly Property CultureInfo(languageCode As String) As Globalization.CultureInfo

	' Properties
	Property Language() As String
	''' <summary>
	''' LanguageAsString is read-only while Language is settable, so the language can only be
	''' changed through Language.
	''' </summary>
	ReadOnly Property LanguageAsString() As String
	''' <summary>
	''' DefaultLanguage is a separate property from Language, so the two values can differ.
	''' </summary>
	Property DefaultLanguage() As String
	''' <summary>
	''' TranslationSource is settable on the interface, so the source of translated strings can be
	''' replaced after construction.
	''' </summary>
	Property TranslationSource() As ITranslationSource

End Interface
End Namespace
