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

    ''' <summary>Codes and names of a company's master (BUMON, SIIRE, TANTO, TENPO) in code order within a range.</summary>
    Friend Function fncDB_Master(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal strTable As String, ByVal intKaisya As Integer,
                                 Optional ByVal lngFrom As Long = Long.MinValue, Optional ByVal lngTo As Long = Long.MaxValue) As DataTable
        Return fncDB_Table(cnn, "SELECT CD, IFNULL(NM, '') AS NM FROM " & strTable & " WHERE KAISYA = @p0 AND CD BETWEEN @p1 AND @p2 ORDER BY CD",
                           intKaisya, lngFrom, lngTo)
    End Function

    ''' <summary>Fills a table with CD and NM columns with a company's master.</summary>
    Friend Sub subDB_CDNM(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal strTable As String, ByVal intKaisya As Integer, ByVal dtb As DataTable)
        dtb.Clear()
        For Each wdrw As DataRow In fncDB_Master(cnn, strTable, intKaisya).Rows
            dtb.Rows.Add(CInt(wdrw("CD")), CStr(wdrw("NM")))
        Next
    End Sub

End Module
