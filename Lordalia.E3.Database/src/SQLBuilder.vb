' Rewrites SQL text through an MS SQL dialect parser so that table and column names are wrapped in
' the configured quote prefix and suffix, and table names get an optional schema qualifier. The
' constructor attaches two token handlers to one parser instance. BuildSQL loads the text and
' parses it, the handlers edit the source code of the tokens the parser reports, and the first
' statement's rewritten text is returned. The handlers read the quote fields at the time they run,
' so changes made through the properties apply to the next BuildSQL call.
Imports Lordalia.Interfaces.E3.Database
Imports gudusoft.gsqlparser

''' <summary>
''' Builds a SQL query from an input query string
''' </summary>
Public Class SQLBuilder
    Implements ISQLBuilder

    ''' <summary>
    ''' An empty schema means table names are quoted but not qualified.
    ''' </summary>
    Private ReadOnly _tableSchema As String = ""
    Private _quotePrefix As String = ""
    Private _quoteSuffix As String = ""
    Private ReadOnly _sqlparser As TGSqlParser

    Public Sub New(tableSchema As String)
        Me._tableSchema = tableSchema
        _sqlparser = New TGSqlParser(TDbVendor.DbVMsSql)
        AddHandler _sqlparser.OnTableToken, AddressOf ReplaceTableName
        AddHandler _sqlparser.OnFieldToken, AddressOf ReplaceFieldName
    End Sub

    Public Sub New(tableSchema As String, quotePrefix As String, quoteSuffix As String)
        Me.New(tableSchema)
        Me._quotePrefix = quotePrefix
        Me._quoteSuffix = quoteSuffix
    End Sub

    ''' <summary>
    ''' The parser is shared, so each call replaces the text of the previous one. Only statement 0
    ''' is returned, and any further statements in the input are dropped.
    ''' </summary>
    Public Function BuildSQL(sql As String) As String Implements Interfaces.E3.Database.ISQLBuilder.BuildSQL
        _sqlparser.SqlText.Text = sql
        If _sqlparser.Parse = EParserError.ErrorNoError Then
            Return _sqlparser.SqlStatements(0).AsText
        Else
            ' The message carries the original input text, not the partly rewritten text.
            Throw New Exception("Invalid SQL statement found:" & vbCrLf & sql)
        End If
    End Function

    Public Property QuotePrefix As String Implements Interfaces.E3.Database.ISQLBuilder.QuotePrefix
        Get
            Return _quotePrefix
        End Get
        Set
            _quotePrefix = Value
        End Set
    End Property

    Public Property QuoteSuffix As String Implements Interfaces.E3.Database.ISQLBuilder.QuoteSuffix
        Get
            Return _quoteSuffix
        End Get
        Set
            _quoteSuffix = Value
        End Set
    End Property

    Public ReadOnly Property TableSchema As String Implements Interfaces.E3.Database.ISQLBuilder.TableSchema
        Get
            Return _tableSchema
        End Get
    End Property

    Private Sub ReplaceTableName(sender As Object, pToken As TSourceToken, psqlstatement As TCustomSqlStatement)
        Select Case pToken.DBObjType
            Case TDBObjType.dbo_table
                ' With quotes "[" and "]", the token Symbols becomes [Symbols]. Existing square
                ' brackets are removed first, as for the fields.
                If pToken.SourceCode.StartsWith("[") AndAlso pToken.SourceCode.EndsWith("]") Then
                    ' TrimStart and TrimEnd remove every leading and trailing bracket, not just
                    ' one pair.
                    pToken.SourceCode = pToken.SourceCode.TrimStart("["c).TrimEnd("]"c)
                End If
                pToken.SourceCode = _quotePrefix & pToken.SourceCode & _quoteSuffix
                ' With prefix "[", suffix "]" and schema "dbo", the token Symbols first becomes
                ' [Symbols] and then [dbo].[Symbols].
                If _tableSchema <> "" Then pToken.SourceCode = _quotePrefix & _tableSchema & _quoteSuffix & "." & pToken.SourceCode
        End Select
    End Sub

    Private Sub ReplaceFieldName(sender As Object, pToken As TSourceToken, psqlstatement As TCustomSqlStatement)
        Select Case pToken.DBObjType
            Case TDBObjType.dbo_column, TDBObjType.dbo_view_column
                ' Tokens of operator type are left unquoted even when they are tagged as column or
                ' view column.
                If pToken.TokenType <> TTokenType.TokenOperator Then
                    If pToken.SourceCode.StartsWith("[") AndAlso pToken.SourceCode.EndsWith("]") Then
                        'raw value from SQL
                        pToken.SourceCode = pToken.SourceCode.TrimStart("["c)
                        pToken.SourceCode = pToken.SourceCode.TrimEnd("]"c)
                    End If
                    ' With empty prefix and suffix, a bracketed name such as [Name] comes out as
                    ' plain Name because its brackets were removed above.
                    pToken.SourceCode = _quotePrefix & pToken.SourceCode & _quoteSuffix
                End If
        End Select
    End Sub

End Class
