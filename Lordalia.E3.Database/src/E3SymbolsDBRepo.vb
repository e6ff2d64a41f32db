' Implements IE3SymbolsDBRepo without adding members; construction just forwards both arguments to
' E3DBBase.
Imports Lordalia.Interfaces.E3.Database

Public Class E3SymbolsDBRepo : Inherits E3DBBase
    Implements IE3SymbolsDBRepo
    Public Sub New(connectionString As String, sqlBuilder As ISQLBuilder)
        MyBase.New(connectionString, sqlBuilder)
    End Sub
End Class
