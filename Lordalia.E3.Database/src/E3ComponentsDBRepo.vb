''' <summary>
''' The component database: one ComponentData row per component, named in ENTRY, its attributes
''' in the further columns.
''' </summary>
Public Class E3ComponentsDBRepo : Inherits E3DBBase
    Implements IE3ComponentsDBRepo

    Public Sub New(connectionString As String, sqlBuilder As ISQLBuilder)
        MyBase.New(connectionString, sqlBuilder)
    End Sub

    ''' <summary>
    ''' The attribute column's values of every ComponentData row whose componentColumn holds
    ''' componentName; DBNull gives "".
    ''' </summary>
    Public Function GetAttributeValuesFromDB(componentColumn As String, componentName As String, attributeName As String) As List(Of String) Implements IE3ComponentsDBRepo.GetAttributeValuesFromDB
        Dim table = GetDataTableFromAdapter("SELECT " & attributeName & " FROM ComponentData WHERE " & componentColumn & " = ?", {New OleDbParameter("componentName", componentName)})
        Return table.Rows.Cast(Of DataRow).Select(Function(row) row(0).ToString()).ToList()
    End Function

    ''' <summary>
    ''' The column's value in the first matching row, Nothing when no row matches.
    ''' </summary>
    Public Function GetColumnValueFromDB(componentColumn As String, componentName As String, column As String) As String Implements IE3ComponentsDBRepo.GetColumnValueFromDB
        Return GetAttributeValuesFromDB(componentColumn, componentName, column).FirstOrDefault()
    End Function

    Public Function ComponentExists(componentName As String) As Boolean Implements IE3ComponentsDBRepo.ComponentExists
        Return GetAttributeValuesFromDB("ENTRY", componentName, "ENTRY").Count > 0
    End Function
End Class
