' Stand-in for System.Data.OracleClient and the Oracle server (not available here): the Oracle
' client classes the program calls, handing on to a SQLite database file through Microsoft.Data.Sqlite.
' The program's Oracle SQL runs as it is sent: NVL and DECODE are registered as functions, the
' outer-join mark (+) is dropped and full-width spaces are read as spaces.
Namespace System.Data.OracleClient

    Public Class OracleConnection
        Implements IDisposable

        Friend mcnnSqlite As Microsoft.Data.Sqlite.SqliteConnection
        Friend mtrnActive As Microsoft.Data.Sqlite.SqliteTransaction

        Public Property ConnectionString As String = ""

        ''' <summary>Opens the database file named by ConnectionString; a missing file fails.</summary>
        Public Sub Open()
            Dim wbld As New Microsoft.Data.Sqlite.SqliteConnectionStringBuilder
            wbld.DataSource = ConnectionString
            wbld.Mode = Microsoft.Data.Sqlite.SqliteOpenMode.ReadWrite
            mcnnSqlite = New Microsoft.Data.Sqlite.SqliteConnection(wbld.ToString)
            mcnnSqlite.Open()
            mcnnSqlite.CreateFunction(Of Object, Object, Object)("NVL", Function(a, b) If(a Is Nothing OrElse IsDBNull(a), b, a))
            mcnnSqlite.CreateFunction(Of Object)("DECODE", AddressOf fncDecode)
        End Sub

        ' DECODE(expr, search1, result1, ..., [default]): the first matching search gives its result.
        Private Shared Function fncDecode(ByVal args() As Object) As Object
            Dim wI As Integer
            For wI = 1 To args.Length - 2 Step 2
                ' Object.Equals compares type as well as value, so SQLite's integer 1 and real 1.0
                ' do not match here, where Oracle's DECODE treats them as the same number.
                If Object.Equals(args(0), args(wI)) Then Return args(wI + 1)
            Next
            If args.Length Mod 2 = 0 Then Return args(args.Length - 1)
            Return DBNull.Value
        End Function

        Public Function BeginTransaction() As OracleTransaction
            mtrnActive = mcnnSqlite.BeginTransaction()
            Return New OracleTransaction(Me)
        End Function

        Public Sub Close()
            If mcnnSqlite IsNot Nothing Then mcnnSqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OracleTransaction
        Private mcnn As OracleConnection

        Friend Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        Public Sub Commit()
            ' A second Commit or Rollback finds no transaction and throws NullReferenceException
            ' in this stub, where OracleClient throws InvalidOperationException.
            mcnn.mtrnActive.Commit()
            mcnn.mtrnActive = Nothing
        End Sub

        Public Sub Rollback()
            mcnn.mtrnActive.Rollback()
            mcnn.mtrnActive = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Each execution runs on a fresh SQLite command, so the text may change while a reader opened
    ''' by this command is still open, as the Oracle client allows. Statements run in the
    ''' connection's open transaction, if any; a committed Transaction left here is ignored.
    ''' </summary>
    Public Class OracleCommand
        Public Property CommandText As String
        ''' <summary>
        ''' CommandType is kept but never read, so the text always runs as SQL, whereas OracleClient
        ''' with StoredProcedure calls the named procedure.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction

        Friend Function fncCreate() As Microsoft.Data.Sqlite.SqliteCommand
            Dim wcmd As Microsoft.Data.Sqlite.SqliteCommand = Connection.mcnnSqlite.CreateCommand()
            wcmd.CommandText = fncOracleSQL(CommandText)
            wcmd.Transaction = Connection.mtrnActive
            Return wcmd
        End Function

        Friend Shared Function fncOracleSQL(ByVal strSQL As String) As String
            ' Both replacements also reach quoted literals, so a full-width space inside quotes
            ' becomes a plain one, unlike Oracle. With (+) gone, a comma join's condition keeps
            ' only matching rows, where Oracle keeps the outer rows with nulls.
            Return strSQL.Replace("(+)", "").Replace("　", " ")
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncCreate().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return fncCreate().ExecuteNonQuery()
        End Function
    End Class

    ''' <summary>A reader over the SQLite reader of one execution.</summary>
    Public Class OracleDataReader
        Inherits System.Data.Common.DbDataReader

        Private mdrd As Microsoft.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal drd As Microsoft.Data.Sqlite.SqliteDataReader)
            mdrd = drd
        End Sub

        Public Overrides Function Read() As Boolean
            Return mdrd.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mdrd.NextResult()
        End Function
        Public Overrides Sub Close()
            mdrd.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Dim wdtb As DataTable = mdrd.GetSchemaTable()
            For Each wrow As DataRow In wdtb.Rows
                wrow("DataType") = GetFieldType(CInt(wrow("ColumnOrdinal")))
            Next
            Return wdtb
        End Function
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mdrd.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mdrd.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mdrd.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mdrd.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mdrd.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mdrd(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mdrd(name)
            End Get
        End Property
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mdrd.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mdrd.GetOrdinal(name)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return mdrd.GetDataTypeName(ordinal)
        End Function
        ' With no row to read, SQLite types a column without a declared type (an expression such as
        ' NVL(SUB,0)) as Byte(), where Oracle gives it its type: such a column is handed on as Object,
        ' so that an empty result loads into a table that already has its columns.
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Dim wtyp As Type = mdrd.GetFieldType(ordinal)
            If wtyp Is GetType(Byte()) AndAlso Not mdrd.HasRows Then Return GetType(Object)
            Return wtyp
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return mdrd.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return mdrd.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mdrd.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mdrd.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mdrd.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrd.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mdrd.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return mdrd.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mdrd.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mdrd.GetDouble(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mdrd.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mdrd.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mdrd.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return mdrd.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mdrd.GetInt64(ordinal)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mdrd.GetString(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return CType(mdrd, IEnumerable).GetEnumerator()
        End Function
    End Class

End Namespace
