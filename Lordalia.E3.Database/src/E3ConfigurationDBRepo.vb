''' <summary>
''' The configuration database, whose AttributeDefinition table names the attributes.
''' </summary>
Public Class E3ConfigurationDBRepo : Inherits E3DBBase
    Implements IE3ConfigurationDBRepo

    Public Sub New(connectionString As String, sqlBuilder As ISQLBuilder)
        MyBase.New(connectionString, sqlBuilder)
    End Sub

    ''' <summary>
    ''' A language's own column is named after the column and the language code (Description_EN);
    ''' where the database has no such column, the column's own name is given back.
    ''' </summary>
    Public Function GetColumnName(columnName As String, languageCode As String) As String Implements IE3ConfigurationDBRepo.GetColumnName
        Dim languageColumn = columnName & "_" & languageCode
        Return If(GetSchemaTable(OleDbSchemaGuid.Columns, Nothing, languageColumn).Rows.Count > 0, languageColumn, columnName)
    End Function

    Public Function HasAttribute(attributeName As String) As Boolean Implements IE3ConfigurationDBRepo.HasAttribute
        Return GetDataTableFromAdapter("SELECT AttributeName FROM AttributeDefinition WHERE AttributeName = ?", {New OleDbParameter("attributeName", attributeName)}).Rows.Count > 0
    End Function
End Class
