' Stand-in helper for the stand-in data classes and forms (no original): runs their parameterised
' SQL (@p0, @p1, ...) on an OracleConnection's SQLite database, inside its open transaction if any.
Friend Module modDB

    Private Function fncCommand(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal strSQL As String, ByVal args() As Object) As Microsoft.Data.Sqlite.SqliteCommand
        Dim wcmd As Microsoft.Data.Sqlite.SqliteCommand = cnn.mcnnSqlite.CreateCommand()
        Dim wI As Integer
        wcmd.CommandText = strSQL
        wcmd.Transaction = cnn.mtrnActive
        For wI = 0 To args.Length - 1
            wcmd.Parameters.AddWithValue("@p" & wI, If(args(wI), DBNull.Value))
        Next
        Return wcmd
    End Function

    Friend Function fncDB_Table(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal strSQL As String, ByVal ParamArray args() As Object) As DataTable
        Dim wdtb As New DataTable
        Using wdrd As Microsoft.Data.Sqlite.SqliteDataReader = fncCommand(cnn, strSQL, args).ExecuteReader()
            wdtb.Load(wdrd)
        End Using
        Return wdtb
    End Function

    Friend Function fncDB_Exec(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal strSQL As String, ByVal ParamArray args() As Object) As Integer
        Return fncCommand(cnn, strSQL, args).ExecuteNonQuery()
    End Function

End Module
