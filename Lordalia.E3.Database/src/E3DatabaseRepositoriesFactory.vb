''' <summary>
''' Creates the repositories, each with a SQL builder for the given table schema.
''' </summary>
Public Class E3DatabaseRepositoriesFactory
    Implements IE3DatabaseRepositoriesFactory

    ''' <summary>
    ''' The builder is created anew on each call because the repository's constructor writes the
    ''' database's quote prefix and suffix into it, so no two repositories share one builder.
    ''' </summary>
    Public Function CreateE3ComponentsDbRepo(connectionString As String, tableSchema As String) As IE3ComponentsDBRepo Implements IE3DatabaseRepositoriesFactory.CreateE3ComponentsDbRepo
        Return New E3ComponentsDBRepo(connectionString, New SQLBuilder(tableSchema))
    End Function

    Public Function CreateE3SymbolsDbRepo(connectionString As String, tableSchema As String) As IE3SymbolsDBRepo Implements IE3DatabaseRepositoriesFactory.CreateE3SymbolsDbRepo
        Return New E3SymbolsDBRepo(connectionString, New SQLBuilder(tableSchema))
    End Function

    ''' <summary>
    ''' The configuration repository's language-column lookup restricts its schema query to this
    ''' same tableSchema, and an empty tableSchema matches any schema there.
    ''' </summary>
    Public Function CreateE3ConfigurationDbRepo(connectionString As String, tableSchema As String) As IE3ConfigurationDBRepo Implements IE3DatabaseRepositoriesFactory.CreateE3ConfigurationDbRepo
        Return New E3ConfigurationDBRepo(connectionString, New SQLBuilder(tableSchema))
    End Function
End Class
