' Builds the components, symbols and configuration repositories, each from a connection string and
' a table schema, and returns them through their interfaces.
Namespace E3.Database
Public Interface IE3DatabaseRepositoriesFactory
	Function CreateE3ComponentsDbRepo(connectionString As String, tableSchema As String) As IE3ComponentsDBRepo
	Function CreateE3SymbolsDbRepo(connectionString As String, tableSchema As String) As IE3SymbolsDBRepo
	Function CreateE3ConfigurationDbRepo(connectionString As String, tableSchema As String) As IE3ConfigurationDBRepo
End Interface
End Namespace
