Imports System.Data.OleDb

Namespace E3.Database
''' <summary>
''' Queries return DataTable objects and go through OleDb commands built from SQL text and
''' parameters.
''' </summary>
Public Interface IE3DBBase
	Function IsTableInDB(tableName As String) As Boolean
	Function IsColumnInDB(tableName As String, columnName As String) As Boolean
	Function GetTableColumnNames(tableName As String) As List(Of String)
	Function GetTableNames() As List(Of String)
	Sub OpenConnection()
	Sub CloseConnection()
	''' <summary>
	''' A Double, so compare versions numerically, for example 9.5 is less than 10.0, not as text.
	''' </summary>
	ReadOnly Property DatabaseVersion As Double
	''' <summary>
	''' OleDb binds parameters by position, not by name, so the sequence order must match the ?
	''' placeholders in selectSQL.
	''' </summary>
	Function CreateDbSelectCommand(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As OleDbCommand
	''' <summary>
	''' Constructs the command using an OleDbCommandBuilder to generate missing parts of the command
	''' </summary>
	''' <param name="selectSQL"></param>
	''' <param name="dbParameter">Since OleDbCommandBuilder.DeriveParameters() uses statistical information it mostly fails and uses a String as type -
	'''  -so makes sure they are set by the caller</param>
	''' <returns></returns>
	''' <remarks>Should be used only in case of emergency
	''' Preferred to use <see cref="CreateDbSelectCommand"/></remarks>
	Function CreateDbSelectCommandWithSqlBuilder(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As OleDbCommand
	Function GetDataTableFromAdapter(selectSQL As String) As DataTable
	Function GetDataTableFromAdapter(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As DataTable
	''' <summary>
	''' Takes a finished command, so parameters and their types set on it by the caller are used as
	''' they are.
	''' </summary>
	Function GetDataTableFromAdapter(dbCommand As OleDbCommand) As DataTable

	'' <summary>
	'' Not recommended, supported standard for E3.series as the <seealso cref="GetDataTableFromAdapter"/> does not support not supporting standard SQL-Syntax-functions like <br/>
	''  [MIN(y)],[MAX(y)],[AVG(y)] etc.
	'' </summary>
	'' <param name="selectSQL"></param>
	'' <remarks></remarks>
	Function GetDataTableFromAdapterWithoutSQLParsing(selectSQL As String) As DataTable
	'' <summary>
	'' Not recommended, supported standard for E3.series as the <seealso cref="GetDataTableFromAdapter"/> does not support not supporting standard SQL-Syntax-functions like <br/>
	''  [MIN(y)],[MAX(y)],[AVG(y)] etc.
	'' </summary>
	'' <param name="selectSQL"></param>
	'' <param name="dbParameter">Since OleDbCommandBuilder.DeriveParameters() uses statistical information it mostly fails and uses a String as type -
	''  -so makes sure they are set by the caller</param> 
	'' <remarks></remarks>
	Function GetDataTableFromAdapterWithoutSQLParsing(selectSQL As String, dbParameter As IEnumerable(Of OleDbParameter)) As DataTable

	''' <summary>
	''' Returns a String; compare it with the connection string passed to the factory if a
	''' repository has to be matched to its database.
	''' </summary>
	Function GetDataSource() As String
End Interface
End Namespace
