Imports System.Runtime.Serialization
Imports Lordalia.E3.Database.Extensions

Public Class DatabaseTests

    <Fact>
    Public Sub BuildSQL_QuotesColumnsAndTablesAndPutsSchemaBeforeTables()
        Dim sql = New SQLBuilder("dbo", "[", "]").BuildSQL("SELECT AttributeName, Owner, Owner2 FROM AttributeDefinition")
        Assert.Equal("SELECT [AttributeName], [Owner], [Owner2] FROM [dbo].[AttributeDefinition]", sql)
        ' A table already in brackets is quoted once.
        Assert.Equal("SELECT [Name] FROM [dbo].[Symbols]", New SQLBuilder("dbo", "[", "]").BuildSQL("SELECT Name FROM [Symbols]"))
    End Sub

    <Fact>
    Public Sub BuildSQL_LeavesStarLiteralsAndParametersAndReplacesBrackets()
        Dim sql = New SQLBuilder("", "`", "`").BuildSQL("SELECT * FROM ComponentData WHERE [ENTRY] = ? AND Class <> 'x' ORDER BY ENTRY")
        Assert.Equal("SELECT * FROM `ComponentData` WHERE `ENTRY` = ? AND `Class` <> 'x' ORDER BY `ENTRY`", sql)
    End Sub

    <Theory>
    <InlineData("this is not sql")>
    <InlineData("SELECT Name FROM")>
    Public Sub BuildSQL_RejectsTextThatIsNoSelect(text As String)
        Assert.Throws(Of Exception)(Function() New SQLBuilder("").BuildSQL(text))
    End Sub

    <Fact>
    Public Sub TestConnection_GivesMinusOneWhenTheConnectionCannotOpen()
        ' Mono's OleDbConnection throws "OleDb is not implemented" from its constructor and Dispose,
        ' so the connection is made without either; no connection can open here.
        Dim connection = CType(FormatterServices.GetUninitializedObject(GetType(OleDbConnection)), OleDbConnection)
        GC.SuppressFinalize(connection)
        Assert.Equal(-1, TestConnection(connection))
    End Sub
End Class
