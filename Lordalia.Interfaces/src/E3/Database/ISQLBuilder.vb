' Turns SQL text into final SQL, exposing quote prefix, suffix and table schema.
Namespace E3.Database
Public Interface ISQLBuilder
	Function BuildSQL(sql As String) As String
	Property QuotePrefix() As String
	Property QuoteSuffix() As String
	ReadOnly Property TableSchema() As String
End Interface
End Namespace
