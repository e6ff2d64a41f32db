' Loads translation dictionaries from an XML language file and an optional custom file beside it,
' and answers lookups with custom entries taking precedence over the main file. The constructor
' loads both documents and builds language and key maps from them. The private ReadDataTable
' rebuilds those maps, with validation, before filling a grid-style table with one row per key and
' one column per language. WriteDataTable writes the same layout back out, and ReadDataTable reads
' it along with the column layout settings. GetString and GetStrings query the loaded documents
' directly with XPath.
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Xml
Imports Lordalia.Interfaces.Presentation
Imports Lordalia.Presentation.Exceptions
Imports Lordalia.Utilities.Assembly

Namespace TranslationSources
Public Class XMLTranslationSource
    Implements ITranslationSource

    ''' <summary>
    ''' These names are used both as the columns of the configuration table and as the child element
    ''' names under each Column element in the XML.
    ''' </summary>
    Public Const ColConfigColumnName As String = "ColumnName"
    Public Const ColConfigVisibleIndex As String = "VisibleIndex"
    Public Const ColConfigWidth As String = "Width"

    Public Sub New(filename As String)
        Me.New(filename, "")
    End Sub

    ''' <summary>
    ''' The custom file name defaults to the main name with its extension replaced, so "texts.lng"
    ''' gives "texts.Custom.lng" in the same directory. A customFilename with no directory uses the
    ''' main file's directory, and one with no file name uses that default name.
    ''' </summary>
    Public Sub New(filename As String, customFilename As String)
        If filename Is Nothing Then
            Throw New ArgumentNullException("filename")
        End If
        If customFilename Is Nothing Then
            Throw New ArgumentNullException("customFilename")
        End If

        _filename = ""
        _customFilename = ""

        filename = Functions.GetDissolvedPath(filename)
        If (File.Exists(filename)) Then
            _filename = filename
            _doc.Load(filename)
            _root = _doc.DocumentElement

            ' Maps are built here only when a custom file exists, so GetStrings can rely on
            ' _keysMap and _customKeysMap whenever _customRoot is set.
            Dim customFn = Path.ChangeExtension(Path.GetFileName(filename), "Custom.lng")
            If customFilename = "" Then
                customFn = Path.Combine(Path.GetDirectoryName(filename), customFn)
            Else
                Dim customDir = Path.GetDirectoryName(customFilename)
                If customDir = "" Then
                    customDir = Path.GetDirectoryName(filename)
                Else
                    customDir = Functions.GetDissolvedPath(customDir)
                End If
                Dim customName = Path.GetFileName(customFilename)
                If customName = "" Then customName = customFn
                customFn = Path.Combine(customDir, customName)
            End If
            If (File.Exists(customFn)) Then
                _customFilename = customFn
                _customDoc.Load(customFn)
                _customRoot = _customDoc.DocumentElement

                _languagesMap = GetLanguagesMap()
                _keysMap = GetKeysMap(_languagesMap, False)

                _customLanguagesMap = GetLanguagesMap(_customDoc)
                _customKeysMap = GetKeysMap(_customLanguagesMap, False, _customDoc)

                Return
            End If
        Else
            ' When the main file is missing, customFilename is loaded as the main document
            ' instead, and no custom document is loaded.
            filename = Functions.GetDissolvedPath(customFilename)
            If (File.Exists(filename)) Then
                _filename = filename
                _doc.Load(filename)
                _root = _doc.DocumentElement

                Return
            End If
        End If
    End Sub

    Public ReadOnly Property Filename() As String Implements ITranslationSource.Filename
        Get
            Return _filename
        End Get
    End Property

    Public ReadOnly Property CustomFilename As String Implements ITranslationSource.CustomFilename
        Get
            Return _customFilename
        End Get
    End Property

    ''' <summary>
    ''' Column 0 holds the keys and each further column becomes one Dictionary element named by its
    ''' column header. Every row is written once per language, with the key as an attribute named
    ''' after column 0. Exceptions propagate after the Finally block closes the writer; otherwise
    ''' the result is always True.
    ''' </summary>
    Public Function WriteDataTable(table As DataTable, lngFilename As String, config As DataTable) As Boolean Implements ITranslationSource.WriteDataTable
        Dim xmlWriter As New XmlTextWriter(Functions.GetDissolvedPath(lngFilename), Encoding.UTF8)
        Try
            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.WriteStartDocument()
            xmlWriter.WriteStartElement("Dictionaries")
            For c As Integer = 1 To table.Columns.Count - 1
                xmlWriter.WriteStartElement("Dictionary")
                xmlWriter.WriteAttributeString("Language", table.Columns(c).ColumnName)
                For Each row As DataRow In table.Rows
                    xmlWriter.WriteStartElement("FromTo")
                    ' The key attribute is named after column 0, so reading it back only matches
                    ' when that column is called "Key".
                    xmlWriter.WriteAttributeString(table.Columns(0).ColumnName, CStr(row(0)))
                    xmlWriter.WriteElementString("Translation", row(table.Columns(c).ColumnName).ToString())
                    xmlWriter.WriteEndElement()
                Next
                xmlWriter.WriteEndElement()
            Next
            ' A Nothing config omits the Configuration element entirely, and ReadDataTable then
            ' returns an empty configuration table.
            If Not config Is Nothing Then
                xmlWriter.WriteStartElement("Configuration")
                For Each row As DataRow In config.Rows
                    xmlWriter.WriteStartElement("Column")
                    xmlWriter.WriteAttributeString("Name", CStr(row(ColConfigColumnName)))
                    xmlWriter.WriteElementString(ColConfigVisibleIndex, row(ColConfigVisibleIndex).ToString())
                    xmlWriter.WriteElementString(ColConfigWidth, row(ColConfigWidth).ToString())
                    xmlWriter.WriteEndElement()
                Next
                xmlWriter.WriteEndElement()
            End If

            xmlWriter.WriteEndElement()
        Finally
            xmlWriter.Flush()
            xmlWriter.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The maps are rebuilt with validation, so duplicate or empty keys in the main document raise
    ''' KeyNotUniqueException or EmptyKeyException before any row is filled.
    ''' </summary>
    Private Function ReadDataTable(ByRef table As DataTable) As Boolean
        If table Is Nothing Then
            table = Translation.Translator.CreateDataTable
        End If

        _languagesMap = GetLanguagesMap()
        For Each lang As String In _languagesMap.Keys
            table.Columns.Add(lang)
        Next

        _keysMap = GetKeysMap(_languagesMap, True)

        Dim fromNodeList As XmlNodeList
        Dim dictNode As XmlNode
        For Each lang As String In _languagesMap.Keys
            fromNodeList = _doc.SelectNodes( _
                    "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                    "/FromTo")
            If Not fromNodeList Is Nothing Then
                For Each dictNode In fromNodeList
                    ' Matching is exact against the first spelling recorded in _keysMap. If "de"
                    ' has "Save" and "en" has "SAVE", only "Save" is in the map, so the English
                    ' value is not copied into the row.
                    For Each keyStr As String In _keysMap.Keys
                        If dictNode.Attributes("Key").Value = keyStr Then
                            ' Rows.Find requires the table to have a primary key, which is
                            ' expected to be the Key column of the table passed in or created
                            ' above.
                            Dim row As DataRow = table.Rows.Find(keyStr)
                            If row Is Nothing Then
                                row = table.NewRow()
                                row("Key") = keyStr
                                table.Rows.Add(row)
                            End If
                            ' FirstChild is the Translation element, as laid out by
                            ' WriteDataTable.
                            row(lang) = dictNode.FirstChild.InnerText
                        End If
                    Next
                Next
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' The result is the value from the private overload. Configuration entries are read in
    ''' document order, and a VisibleIndex or Width that is missing text or not numeric becomes -1.
    ''' </summary>
    Public Function ReadDataTable(ByRef table As DataTable, ByRef config As DataTable) As Boolean Implements ITranslationSource.ReadDataTable
        Dim ret = ReadDataTable(table)

        config = New DataTable("Configuration")
        config.Columns.Add(ColConfigColumnName, GetType(String))
        config.Columns.Add(ColConfigVisibleIndex, GetType(Integer))
        config.Columns.Add(ColConfigWidth, GetType(Integer))
        Dim configNode = _doc.SelectSingleNode("//Configuration")
        If Not configNode Is Nothing Then
            For Each colNode As XmlNode In configNode.ChildNodes
                Dim newrow = config.NewRow
                newrow(ColConfigColumnName) = colNode.Attributes("Name").InnerText

                If IsNumeric(colNode.SelectSingleNode(ColConfigVisibleIndex).InnerText) Then
                    newrow(ColConfigVisibleIndex) = Convert.ToInt32(colNode.SelectSingleNode(ColConfigVisibleIndex).InnerText)
                Else
                    newrow(ColConfigVisibleIndex) = -1
                End If

                If IsNumeric(colNode.SelectSingleNode(ColConfigWidth).InnerText) Then
                    newrow(ColConfigWidth) = Convert.ToInt32(colNode.SelectSingleNode(ColConfigWidth).InnerText)
                Else
                    newrow(ColConfigWidth) = -1
                End If
                config.Rows.Add(newrow)
            Next
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The custom document is tried first, and an empty result falls through to the main document.
    ''' When no main document is loaded, the text itself is returned. When one is loaded but has no
    ''' entry, the result is an empty string.
    ''' </summary>
    Public Function GetString(lang As String, text As String) As String Implements ITranslationSource.GetString
        Dim ret As String = ""

        If Not _customRoot Is Nothing Then
            Dim node As XmlNode
            ' An XPath literal cannot contain both quote kinds. A key with an apostrophe is
            ' therefore quoted with double quotes, and a key containing both kinds is not looked
            ' up at all.
            If text.IndexOf("'", StringComparison.Ordinal) >= 0 Then
                If text.IndexOf("""", StringComparison.Ordinal) >= 0 Then
                    node = Nothing
                Else
                    node = _customDoc.SelectSingleNode( _
                        "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                        "/FromTo" + _
                        "[@Key=""" + text + """]" + _
                        "/Translation")
                End If
            Else
                node = _customDoc.SelectSingleNode( _
                    "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                    "/FromTo" + _
                    "[@Key='" + text + "']" + _
                    "/Translation")
            End If

            ' FirstChild of Translation is its text node, so an empty Translation element yields
            ' no result here.
            If Not node Is Nothing AndAlso Not node.FirstChild Is Nothing Then
                ret = node.FirstChild.InnerText
            End If
        End If

        ' An empty custom translation counts as missing, so the main file's value is used instead.
        If ret = "" Then
            If Not _root Is Nothing Then
                Dim node As XmlNode
                If text.IndexOf("'", StringComparison.Ordinal) >= 0 Then
                    If text.IndexOf("""", StringComparison.Ordinal) >= 0 Then
                        node = Nothing
                    Else
                        node = _doc.SelectSingleNode( _
                            "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                            "/FromTo" + _
                            "[@Key=""" + text + """]" + _
                            "/Translation")
                    End If
                Else
                    node = _doc.SelectSingleNode( _
                        "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                        "/FromTo" + _
                        "[@Key='" + text + "']" + _
                        "/Translation")
                End If
                If Not node Is Nothing AndAlso Not node.FirstChild Is Nothing Then
                    ret = node.FirstChild.InnerText
                End If
            Else
                ret = text
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Builds key-to-translation pairs for one language. Main entries are added first, and a
    ''' repeated key keeps the last occurrence. Custom entries then overwrite main ones.
    ''' </summary>
    Public Function GetStrings(lang As String) As Hashtable Implements ITranslationSource.GetStrings
        Dim ret = New Hashtable

        If Not _root Is Nothing Then
            Dim nodes = _doc.SelectNodes( _
                "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                "/FromTo" _
            )
            ' Count is used as a condition here, so any non-zero count counts as true.
            If Not nodes Is Nothing AndAlso nodes.Count Then
                For Each node As XmlNode In nodes
                    If Not ret.ContainsKey(node.Attributes("Key").Value) Then
                        ret.Add(node.Attributes("Key").Value, node.FirstChild.InnerText)
                    Else
                        ret.Item(node.Attributes("Key").Value) = node.FirstChild.InnerText
                    End If
                Next
            End If
        End If

        If Not _customRoot Is Nothing Then
            Dim nodes = _customDoc.SelectNodes( _
                "//Dictionaries/Dictionary[@Language='" + lang + "']" + _
                "/FromTo" _
            )
            If Not nodes Is Nothing AndAlso nodes.Count Then
                ' When the main file has nothing for this language, every known main key is seeded
                ' with an empty string. This way the result still lists all keys, not only the
                ' ones present in the custom file.
                If ret.Count = 0 Then
                    ' Clone lets the loop enumerate a copy of the key map.
                    For Each key In _keysMap.Clone.Keys
                        ret.Add(key.ToString(), "")
                    Next
                End If
                For Each node As XmlNode In nodes
                    If Not ret.ContainsKey(node.Attributes("Key").Value) Then
                        ret.Add(node.Attributes("Key").Value, node.FirstChild.InnerText)
                    Else
                        ret.Item(node.Attributes("Key").Value) = node.FirstChild.InnerText
                    End If
                Next
            ElseIf ret.Count Then
                For Each key In _customKeysMap.Clone.Keys
                    If Not ret.ContainsKey(key.ToString()) Then
                        ret.Add(key.ToString(), "")
                    End If
                Next
            End If
        End If

        Return ret
    End Function

    Private Function GetLanguagesMap() As Hashtable
        Return GetLanguagesMap(_doc)
    End Function

    ''' <summary>
    ''' Each distinct Language attribute maps to a new empty table, which GetKeysMap fills with that
    ''' language's keys.
    ''' </summary>
    Private Function GetLanguagesMap(ByRef xmldoc As XmlDocument) As Hashtable
        Dim ret = New Hashtable
        Dim nodes As XmlNodeList = xmldoc.SelectNodes( _
                "//Dictionaries" + _
                "/Dictionary")
        If Not nodes Is Nothing Then
            For Each node As XmlNode In nodes
                If Not ret.Contains(node.Attributes("Language").Value) Then
                    ret.Add(node.Attributes("Language").Value, New Hashtable)
                End If
            Next
        End If

        Return ret
    End Function

    Private Function GetKeysMap(ByRef languagesMap As Hashtable, checkForValidKeys As Boolean) As Hashtable
        Return GetKeysMap(languagesMap, checkForValidKeys, _doc)
    End Function

    ''' <summary>
    ''' Fills each per-language table in languagesMap with key to upper-cased key, and returns a
    ''' combined map of every distinct key. Keys are compared case-insensitively through their
    ''' invariant upper-case form, and the first spelling met wins. With checkForValidKeys False,
    ''' duplicates are skipped silently and empty keys are left out of the combined map.
    ''' </summary>
    Private Function GetKeysMap(ByRef languagesMap As Hashtable, checkForValidKeys As Boolean, ByRef xmldoc As XmlDocument) As Hashtable
        Dim ret = New Hashtable
        Dim nodes As XmlNodeList = xmldoc.SelectNodes( _
                "//Dictionaries" + _
                "/Dictionary" + _
                "/FromTo")
        If Not nodes Is Nothing Then
            For Each node As XmlNode In nodes
                ' The language comes from the parent Dictionary element. A FromTo whose Language
                ' was not collected by GetLanguagesMap would find no table here.
                Dim lang = node.SelectSingleNode("../@Language").Value
                Dim key = node.Attributes("Key").Value
                ' ContainsValue compares upper-cased forms, so "Save" and "SAVE" within one
                ' language count as duplicates.
                If languagesMap.Item(lang).ContainsValue(key.ToUpper(CultureInfo.InvariantCulture)) = False Then
                    ' Item returns Object, so this Add call is resolved late-bound at run time.
                    languagesMap.Item(lang).add(key, key.ToUpper(CultureInfo.InvariantCulture))
                Else
                    If checkForValidKeys Then
                        Throw New KeyNotUniqueException(key, lang)
                    End If
                End If
                If Not (ret.ContainsValue(key.ToUpper(CultureInfo.InvariantCulture))) Then
                    ' An empty key is still entered in the per-language table above but never in
                    ' the combined map.
                    If key <> "" Then
                        ret.Add(key, key.ToUpper(CultureInfo.InvariantCulture))
                    ElseIf checkForValidKeys Then
                        Throw New EmptyKeyException(lang)
                    End If
                End If
            Next
        End If

        Return ret
    End Function

    Private ReadOnly _doc As New XmlDocument
    Private ReadOnly _root As XmlNode
    ''' <summary>
    ''' Rebuilt by the private ReadDataTable, so it is not ReadOnly like the other maps.
    ''' </summary>
    Private _languagesMap As Hashtable ' lng -> (key -> key.toupper)
    Private _keysMap As Hashtable ' key -> key.toupper

    Private ReadOnly _customDoc As New XmlDocument
    ''' <summary>
    ''' Set only when a custom file was found; GetString and GetStrings use it to decide whether to
    ''' consult the custom document.
    ''' </summary>
    Private ReadOnly _customRoot As XmlNode
    Private ReadOnly _customLanguagesMap As Hashtable ' lng -> (key -> key.toupper)
    Private ReadOnly _customKeysMap As Hashtable
    ''' <summary>
    ''' Stays empty when neither file exists, and in that case both roots are Nothing.
    ''' </summary>
    Private ReadOnly _filename As String
    Private ReadOnly _customFilename As String

End Class
End Namespace
