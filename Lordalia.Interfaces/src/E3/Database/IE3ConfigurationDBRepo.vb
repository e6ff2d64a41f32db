' Translates a column name for a language code and checks attribute existence.
Namespace E3.Database
Public Interface IE3ConfigurationDBRepo
	Inherits IE3DBBase

	Function GetColumnName(columnName As String, languageCode As String) As String
	Function HasAttribute(attributeName As String) As Boolean

End Interface
End Namespace
