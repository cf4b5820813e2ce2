Imports System.IO
Imports System.Data.SQLite
Imports PriviZo.SDK.Utility
Imports Xunit

Public Class Folder014Tests

    ''' <summary>
    ''' A unique path per call; the file is created when the connection opens it.
    ''' </summary>
    Private Shared Function NewDbFile() As String
        Return Path.Combine(Path.GetTempPath(), "privizo014-" & Guid.NewGuid().ToString("N") & ".db")
    End Function

    <Fact>
    Public Sub OpensFileRunsNonQueriesAndReadsBack()
        Dim file As String = NewDbFile()
        Using conn As SQLiteConnection = SQLiteClass.GetSQLiteConnectionFromFile(file)
            Assert.NotNull(conn)
            ' CREATE reports 0 affected rows and the INSERT reports 1.
            Assert.Equal(0, SQLiteClass.ExecuteNoneQuery("CREATE TABLE t (name TEXT, n INTEGER)", conn))
            ' ReplaceSQL lets the quote in "it's" survive inside the literal, as the read-back
            ' below shows.
            Assert.Equal(1, SQLiteClass.ExecuteNoneQuery("INSERT INTO t VALUES ('" & SQLiteClass.ReplaceSQL("it's") & "', 1)", conn))
            Dim err As String = Nothing
            Using tran As SQLiteTransaction = conn.BeginTransaction()
                Dim paras() As SQLiteParameter = {New SQLiteParameter("@name", "b"), New SQLiteParameter("@n", 2)}
                ' This overload takes parameters, a transaction and an error string that stays
                ' Nothing on success.
                Assert.Equal(1, SQLiteClass.ExecuteNoneQuery("INSERT INTO t VALUES (@name, @n)", conn, paras, tran, err))
                tran.Commit()
            End Using
            Assert.Null(err)

            ' Ordering by n puts the literal row (n = 1) before the parameter row (n = 2).
            Dim table As DataTable = SQLiteClass.ExecuteSQL("SELECT name FROM t ORDER BY n", conn)
            Assert.Equal({"it's", "b"}, table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Assert.True(SQLiteClass.CheckHasData("SELECT * FROM t WHERE n = 2", conn))
            Assert.False(SQLiteClass.CheckHasData("SELECT * FROM t WHERE n = 3", conn))
            Using reader As IDataReader = SQLiteClass.ExecuteReader("SELECT SUM(n) FROM t", conn)
                Assert.True(reader.Read())
                ' SUM over n = 1 and n = 2 gives 3, read as Int64.
                Assert.Equal(3L, reader.GetInt64(0))
            End Using
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FailuresReturnNothingOrMinusOneWithTheMessage()
        ' FailIfMissing on a path inside a directory that does not exist makes the open fail, and
        ' the failure comes back as Nothing, not an exception.
        Assert.Null(SQLiteClass.GetSQLiteConnection("Data Source=" & Path.Combine(NewDbFile(), "no", "such.db") & ";FailIfMissing=True"))
        ' An in-memory database starts empty, so every query on "missing" fails.
        Using conn As SQLiteConnection = SQLiteClass.GetSQLiteConnection("Data Source=:memory:")
            Dim err As String = ""
            ' The failure returns -1 and puts the SQLite message, which names the table, into err.
            Assert.Equal(-1, SQLiteClass.ExecuteNoneQuery("DELETE FROM missing", conn, Nothing, Nothing, err))
            Assert.Contains("missing", err)
            ' Without an error argument the result is still -1.
            Assert.Equal(-1, SQLiteClass.ExecuteNoneQuery("DELETE FROM missing", conn))
            ' err is reset before each call, so every Contains checks a new message.
            err = ""
            Assert.Null(SQLiteClass.ExecuteSQL("SELECT * FROM missing", conn, err))
            Assert.Contains("missing", err)
            err = ""
            Assert.False(SQLiteClass.CheckHasData("SELECT * FROM missing", conn, err))
            Assert.Contains("missing", err)
            err = ""
            Assert.Null(SQLiteClass.ExecuteReader("SELECT * FROM missing", conn, err))
            Assert.Contains("missing", err)
        End Using
        ' Nothing becomes an empty string.
        Assert.Equal("", SQLiteClass.ReplaceSQL(Nothing))
    End Sub

End Class
