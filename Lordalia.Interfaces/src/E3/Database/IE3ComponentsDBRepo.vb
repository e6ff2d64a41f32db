' Reads component data: all values of one attribute, or one column's value, for a component
' matched through a caller-named column, plus an existence check.
Namespace E3.Database
Public Interface IE3ComponentsDBRepo
	Inherits IE3DBBase

	Function GetAttributeValuesFromDB(componentColumn As String, componentName As String, attributeName As String) As List(Of String)
	Function GetColumnValueFromDB(componentColumn As String, componentName As String, column As String) As String
	Function ComponentExists(componentName As String) As Boolean

End Interface
End Namespace
