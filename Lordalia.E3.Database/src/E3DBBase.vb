Imports System.Globalization
Imports Lordalia.E3.Database.Extensions

''' <summary>
''' OLE DB access to one E3 database. SQL text goes through the SQL builder, which puts the table
''' schema and the database's quote characters in; the ...WithoutSQLParsing queries pass it as given.
''' </summary>
Public MustInherit Class E3DBBase
    Implements IE3DBBase

    Private ReadOnly _connectionString As String
    Private ReadOnly _connection As OleDbConnection
    Private ReadOnly _sqlBuilder As ISQLBuilder

    Public Sub New(connectionString As String, sqlBuilder As ISQLBuilder)
        _connectionString = connectionString
        _connection = New OleDbConnection(connectionString)
        _sqlBuilder = sqlBuilder
        Dim quotes = GetDbQuotes(_connection)
        _sqlBuilder.QuotePrefix = quotes.Prefix
        _sqlBuilder.QuoteSuffix = quotes.Suffix
    End Sub

    Public Function IsTableInDB(tableName As String) As Boolean Implements IE3DBBase.IsTableInDB
        Return GetTableNames().Contains(tableName, StringComparer.OrdinalIgnoreCase)
    End Function

    Public Function IsColumnInDB(tableName As String, columnName As String) As Boolean Implements IE3DBBase.IsColumnInDB
        Return GetTableColumnNames(tableName).Contains(columnName, StringComparer.OrdinalIgnoreCase)
    End Function

    Public Function GetTableColumnNames(tableName As String) As List(Of String) Implements IE3DBBase.GetTableColumnNames
        Return GetSchemaTable(OleDbSchemaGuid.Columns, tableName, Nothing).Select("", "ORDINAL_POSITION").Select(Function(row) row("COLUMN_NAME").ToString()).ToList()
    End Function

    Public Function GetTableNames() As List(Of String) Implements IE3DBBase.GetTableNames
        Return GetSchemaTable(OleDbSchemaGuid.Tables, Nothing, "TABLE").Rows.Cast(Of DataRow).Select(Function(row) row("TABLE_NAME").ToString()).ToList()
    End Function

    ''' <summary>
    ''' The schema rows of the given kind for the builder's table schema (any schema when it is
    ''' empty), restricted to the table and the fourth restriction (column name or table type).
    ''' </summary>
    Protected Function GetSchemaTable(schema As Guid, tableName As String, restriction As String) As DataTable
        Dim tableSchema = If(String.IsNullOrEmpty(_sqlBuilder.TableSchema), Nothing, _sqlBuilder.TableSchema)
        Return WithOpenConnection(Function() _connection.GetOleDbSchemaTable(schema, New Object() {Nothing, tableSchema, tableName, restriction}))
    End Function

    ''' <summary>
    ''' Runs the work on the open connection, opening and closing it only if it was closed.
    ''' </summary>
    Private Function WithOpenConnection(Of T)(work As Func(Of T)) As T
        Dim opened = _connection.State <> ConnectionState.Open
        If opened Then _connection.Open()
        Try
            Return work()
        Finally
            If opened Then _connection.Close()
        End Try
    End Function

    Public Sub OpenConnection() Implements IE3DBBase.OpenConnection
        If _connection.State <> ConnectionState.Open Then _connection.Open()
    End Sub

    Public Sub CloseConnection() Implements IE3DBBase.CloseConnection
        If _connection.State <> ConnectionState.Closed Then _connection.Close()
    End Sub

    ''' <summary>
    ''' Major and minor part of the provider's server version, as 4.0 for "04.00.0000".
    ''' </summary>
    Public ReadOnly Property DatabaseVersion As Double Implements IE3DBBase.DatabaseVersion
        Get
            Dim version = WithOpenConnection(Function() _connection.ServerVersion)
            Return Double.Parse(String.Join(".", version.Split("."c).Take(2)), CultureInfo.InvariantCulture)
        End Get
    End Property

    Public Function CreateDbSelectCommand(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As OleDbCommand Implements IE3DBBase.CreateDbSelectCommand
        Return CreateCommand(_sqlBuilder.BuildSQL(selectSQL), dbParameter)
    End Function

    ''' <summary>
    ''' Without parameters from the caller (Nothing), OleDbCommandBuilder derives them from the
    ''' provider.
    ''' </summary>
    Public Function CreateDbSelectCommandWithSqlBuilder(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As OleDbCommand Implements IE3DBBase.CreateDbSelectCommandWithSqlBuilder
        Dim command = CreateDbSelectCommand(selectSQL, dbParameter)
        If dbParameter Is Nothing Then
            WithOpenConnection(Function()
                                   OleDbCommandBuilder.DeriveParameters(command)
                                   Return command
                               End Function)
        End If
        Return command
    End Function

    Private Function CreateCommand(sql As String, dbParameter As IEnumerable(Of OleDbParameter)) As OleDbCommand
        Dim command = New OleDbCommand(sql, _connection)
        If dbParameter IsNot Nothing Then command.Parameters.AddRange(dbParameter.ToArray())
        Return command
    End Function

    Public Function GetDataTableFromAdapter(selectSQL As String) As DataTable Implements IE3DBBase.GetDataTableFromAdapter
        Return GetDataTableFromAdapter(selectSQL, Nothing)
    End Function

    Public Function GetDataTableFromAdapter(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As DataTable Implements IE3DBBase.GetDataTableFromAdapter
        Using command = CreateDbSelectCommand(selectSQL, dbParameter)
            Return GetDataTableFromAdapter(command)
        End Using
    End Function

    Public Function GetDataTableFromAdapter(dbCommand As OleDbCommand) As DataTable Implements IE3DBBase.GetDataTableFromAdapter
        Dim table As New DataTable
        ' Fill opens and closes the connection itself when it is closed.
        Using adapter As New OleDbDataAdapter(dbCommand)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    Public Function GetDataTableFromAdapterWithoutSQLParsing(selectSQL As String) As DataTable Implements IE3DBBase.GetDataTableFromAdapterWithoutSQLParsing
        Return GetDataTableFromAdapterWithoutSQLParsing(selectSQL, Nothing)
    End Function

    Public Function GetDataTableFromAdapterWithoutSQLParsing(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As DataTable Implements IE3DBBase.GetDataTableFromAdapterWithoutSQLParsing
        Using command = CreateCommand(selectSQL, dbParameter)
            Return GetDataTableFromAdapter(command)
        End Using
    End Function

    ''' <summary>
    ''' The connection string as given, so it equals the one passed to the factory.
    ''' </summary>
    Public Function GetDataSource() As String Implements IE3DBBase.GetDataSource
        Return _connectionString
    End Function
End Class
