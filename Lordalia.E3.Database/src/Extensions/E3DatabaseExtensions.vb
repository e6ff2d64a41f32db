' Helpers for OleDb connections: one checks whether a connection string can be opened, and the
' other reads the provider's identifier quote characters into a DbQuotes pair.
Imports System.Data.OleDb

Namespace Extensions
Public Module E3DatabaseExtensions

    ''' <summary>
    ''' Opens and closes a separate connection built from the same string, so the caller's
    ''' connection is left as it was; any exception, including one from a Nothing argument, yields
    ''' -1 instead of 0.
    ''' </summary>
    Public Function TestConnection(connection As OleDbConnection) As Integer
        Try
            Using con = New OleDbConnection(connection.ConnectionString)
                con.Open()
                con.Close()
            End Using

            Return 0

        Catch ex As Exception
            Return -1

        End Try
    End Function

    Public Function GetDbQuotes(connection As OleDbConnection) As DbQuotes
        ' The Finally block closes the connection only if this call opened it, so a connection the
        ' caller already had open stays open.
        Dim openedHere As Boolean = False

        ' If the provider lists neither quote literal, both values stay empty strings.
        Dim quotes As New DbQuotes With {.Prefix = String.Empty, .Suffix = String.Empty}
        Try

            If connection.State <> ConnectionState.Open Then
                connection.Open()
                openedHere = True
            End If

            Dim schemaTable As DataTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.DbInfoLiterals, Nothing)

            ' Each row is checked for both names, so a later matching row overwrites an earlier
            ' value.
            For Each row As DataRow In schemaTable.Rows
                If String.Equals(row("LiteralName").ToString(), "Quote_Prefix") Then
                    quotes.Prefix = row("LiteralValue").ToString()
                End If
                If String.Equals(row("LiteralName").ToString(), "Quote_Suffix") Then
                    quotes.Suffix = row("LiteralValue").ToString()
                End If
            Next

        Finally
            If openedHere AndAlso connection IsNot Nothing AndAlso connection.State <> ConnectionState.Closed Then connection.Close()

        End Try

        Return quotes

    End Function
End Module

Public Class DbQuotes
    Public Property Prefix As String
    Public Property Suffix As String
End Class
End Namespace
