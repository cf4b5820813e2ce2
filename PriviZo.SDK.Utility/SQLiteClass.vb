' Static helpers that open SQLite connections and run SQL on them, reporting failure through
' return values instead of exceptions. A connection from GetSQLiteConnectionFromFile or
' GetSQLiteConnection is passed into each executor. The executors never close it, so the caller
' owns its lifetime. Failures come back as Nothing or -1, with the exception message written to a
' ByRef string where one is offered. CheckHasData builds on ExecuteSQL.
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Public Class SQLiteClass

    Public Shared Function ReplaceSQL(ByVal pstrSQL As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. O'Brien
        ' becomes O''Brien. Appending "" turns a Nothing result into an empty string.
        Return Replace(pstrSQL, "'", "''") & ""
    End Function

    Public Shared Function GetSQLiteConnectionFromFile(ByVal sqliteDatabaseFile As String) As SQLiteConnection
        ' For the file data.db this builds "Data Source=data.db;Version=3".
        Return GetSQLiteConnection(String.Format("Data Source={0};Version=3", sqliteDatabaseFile))
    End Function

    Public Shared Function GetSQLiteConnection(ByVal pConnectionString As String) As SQLiteConnection
        Dim oSQLiteConnection As SQLiteConnection = Nothing
        Try
            oSQLiteConnection = New SQLiteConnection(pConnectionString)
            oSQLiteConnection.Open()

        Catch ex As Exception
            ' If the connection cannot be opened, it is closed quietly and Nothing is returned, so
            ' callers must test for Nothing. The exception detail is not passed on.
            Try
                If oSQLiteConnection IsNot Nothing Then
                    oSQLiteConnection.Close()
                End If
            Catch

            End Try
            oSQLiteConnection = Nothing
        End Try
        Return oSQLiteConnection
    End Function

    Public Shared Function ExecuteNoneQuery(ByVal pstrSQL As String, ByVal pobjConn As SQLiteConnection) As Integer
        ' The error message goes into a throwaway literal, so a caller of this overload sees only
        ' the -1 that signals failure.
        Return ExecuteNoneQuery(pstrSQL, pobjConn, Nothing, Nothing, "")
    End Function

    Public Shared Function ExecuteNoneQuery(ByVal pstrSQL As String, ByVal pobjConn As SQLiteConnection, _
                                            ByVal pobjParas() As SQLiteParameter, ByVal pobjTran As SQLiteTransaction, ByRef pstrErrMsg As String) As Integer
        Dim oCommand As SQLiteCommand = Nothing
        Try
            oCommand = pobjConn.CreateCommand
            oCommand.CommandText = pstrSQL
            ' Parameters are added in array order, and a Nothing or empty array skips them.
            If pobjParas IsNot Nothing AndAlso pobjParas.Length > 0 Then
                For Each oSQLiteParameter As SQLiteParameter In pobjParas
                    oCommand.Parameters.Add(oSQLiteParameter)
                Next
            End If
            If pobjTran IsNot Nothing Then
                oCommand.Transaction = pobjTran
            End If
            ' On success this returns the affected row count; any exception yields -1 with its
            ' message in pstrErrMsg.
            Return oCommand.ExecuteNonQuery
        Catch ex As Exception
            pstrErrMsg = ex.Message
            Return -1
        Finally
            If oCommand IsNot Nothing Then
                oCommand.Dispose()
            End If
        End Try
    End Function

    Public Shared Function ExecuteSQL(ByVal pstrSQL As String, _
                                      ByVal pobjConn As SQLiteConnection, _
                                      Optional ByRef pstrErrMsg As String = "") As DataTable
        Dim oDataAdapter As SQLiteDataAdapter = Nothing
        Dim oDataTable As New DataTable
        Try
            oDataAdapter = New SQLiteDataAdapter(pstrSQL, pobjConn)
            oDataAdapter.Fill(oDataTable)

        Catch ex As Exception
            pstrErrMsg = ex.Message
            ' A failed query returns Nothing rather than an empty table.
            oDataTable = Nothing
        Finally
            If oDataAdapter IsNot Nothing Then
                oDataAdapter.Dispose()
            End If
        End Try
        Return oDataTable
    End Function

    Public Shared Function CheckHasData(ByVal pstrSQL As String, _
                                        ByVal pobjConn As SQLiteConnection, _
                                        Optional ByRef pstrErrMsg As String = "") As Boolean
        Dim odt As DataTable = ExecuteSQL(pstrSQL, pobjConn, pstrErrMsg)

        ' A failed query and an empty result both give False, so only pstrErrMsg tells them apart.
        If odt IsNot Nothing AndAlso odt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function ExecuteReader(ByVal pstrSQL As String, _
                                         ByVal pobjConn As SQLiteConnection, _
                                         Optional ByRef pstrErrMsg As String = "") As IDataReader
        Dim oDataReader As IDataReader = Nothing
        Dim oCommand As SQLiteCommand = Nothing
        Try
            oCommand = pobjConn.CreateCommand
            oCommand.CommandText = pstrSQL
            ' The caller must close the returned reader, and the connection stays open.
            oDataReader = oCommand.ExecuteReader
        Catch ex As Exception
            pstrErrMsg = ex.Message
            oDataReader = Nothing
        Finally
            If oCommand IsNot Nothing Then
                oCommand.Dispose()
            End If
        End Try
        Return oDataReader
    End Function

End Class
