' Builds Oracle SQL text by joining shared filter values (company, store, grouping kind, season,
' date bounds and code ranges) into strings, then runs it through one of two helpers.
' fnc2SQL_Read_EXEC leaves an open reader in drdMate for the caller to read and close, and
' fnc2SQL_DataTable_EXEC loads rows into a caller's DataTable. The lookup functions use these
' helpers to read a season name, test whether budget rows exist, and fill gdtbYOSAN. The fcFind_
' functions only return SELECT text: each picks a department, supplier or person-in-charge form
' from gintKUBN and returns columns in the same order. fncZAIKO_CreateTransa first reads the
' latest TANRI date, then joins five of these SELECTs with UNION ALL and runs the result through
' fncZAIKO_Write_Exec inside a transaction on mcnnMate. Callers must set the shared globals and
' the chosen grouping's code array before calling any builder.
Option Explicit On

Imports clsCommDB.clsCommDB
Imports System.Data.OracleClient


''' <summary>
''' Extends clsYOSAN.mclsYOSAN, and every method here reads shared fields through that base or the
''' imported clsCommDB module instead of taking parameters. These fields include the gint filter
''' values, the command mcmdMate, the connection mcnnMate, the reader drdMate and the transaction
''' mtrnOracle. A call therefore changes mcmdMate's text, connection and transaction for whatever
''' command runs next.
''' </summary>
Public Class clsMySystem
    Inherits clsYOSAN.mclsYOSAN

    'プログラムID
    Public Shadows mstrPGMID As String = "clsYOSAN"

#Region "共通処理群 Class Conect 宣言 変数"
#End Region

#Region "変数宣言 Class clsMySystem"
#End Region

#Region "  共通処理群    Class SK1215  ========================================="

#Region "一覧関連 クラス"
#End Region

    ''' <summary>
    ''' 季節名称取得
    ''' </summary>
    ''' <param name="strNM"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fncKisetuName_get(ByRef strNM As String) As Boolean
        ' A Boolean initialised to Nothing starts as False, so the function returns False unless
        ' the read helper reports rows.
        Dim blnRet As Boolean = Nothing

        ' The query reads the name from SNAME where MAIN is 3 and SUB is the current season. NVL
        ' turns a null name into a single space, so a matching row never gives an empty value. The
        ' company filter uses gintIni会社, not gintKAISYA as the other queries here do.
        Dim strSQL As String = "  SELECT"
        strSQL += " NVL(NM,  ' ')  AS NAME"
        strSQL += "  FROM   SNAME"
        strSQL += "  WHERE  KAISYA  =  " & gintIni会社
        strSQL += "   AND   MAIN  =  3 "
        strSQL += "   AND   SUB  =  " & gintKISETU
        ' The helper returns True only when the reader has rows, so False covers both a failed
        ' query and no matching season row. In both cases strNM keeps whatever value the caller
        ' passed in.
        blnRet = fnc2SQL_Read_EXEC(strSQL)

        If blnRet = True Then
            With drdMate
                ' Only the first row is read. If several SNAME rows match, the rest are ignored
                ' and the order among them is not fixed, because the query has no ORDER BY.
                If .Read = True Then
                    strNM = .Item(0).ToString
                End If
            End With
        End If
        ' Closes the shared reader whether or not a row was read, so the next command that uses
        ' drdMate does not find this result set still open.
        drdMate.Close()

        Return blnRet

    End Function

    ''' <summary>
    ''' 予算データチェック
    ''' </summary>
    ''' <param name="intMODE"></param>
    ''' <returns></returns>
    ''' <remarks>更新の可能性があることから，メインテーブルのデータ有無をチェックする</remarks>
    Public Function fncYOSAN2_Check(ByVal intMODE As Integer) As Boolean
        ' Reports whether at least one non-deleted YOSAN row exists for the current company,
        ' store, grouping kind, date and season. As a side effect it replaces gDBTable1 with the
        ' rows found.
        Dim blnRet As Boolean
        Dim strSQL As String = ""
        Dim dt As DataTable = New DataTable
        blnRet = False

        ' Only the existence of rows matters here; the selected YMD value is not read. The DELDATE
        ' = 0 condition limits the check to rows that are not marked deleted.
        strSQL = " SELECT "
        strSQL += "  NVL(YMD, 0) "
        strSQL += " FROM YOSAN "
        strSQL += " WHERE "
        strSQL += "      KAISYA = " & gintKAISYA
        strSQL += "  AND TENPO  = " & gintTENPO
        strSQL += "  AND KUBN  = " & gintKUBN
        strSQL += "  AND YMD = " & gintYMD
        strSQL += "  AND KISETU  = " & gintKISETU
        strSQL += "　AND DELDATE = 0　"
        strSQL += "  order by  CD "

        ' gDBTable1 is cleared and then replaced with the new table dt. The helper's return value
        ' is ignored, but a failed query leaves dt as a new empty table, so failure and no rows
        ' both return False.
        gDBTable1.Clear()
        fnc2SQL_DataTable_EXEC(strSQL, dt)
        gDBTable1 = dt
        ' True when one or more rows came back. For example, three matching rows give Rows.Count 3
        ' and a result of True.
        blnRet = gDBTable1.Rows.Count > 0

        ' This closes the shared reader left by an earlier fnc2SQL_Read_EXEC call. The DataTable
        ' helper above reads through its own local reader and does not set drdMate.
        drdMate.Close()

        Return blnRet

    End Function

    'MAINによる簡易の方にて
#Region "予算マスターデータ取得 fnc予算_get2"

    '-------------------------------------------------------------------------------
    ' 機能      : 予算マスターチェック処理
    '
    ' 返り値    : 要求されたデータ
    '
    ' 機能説明  : 
    '
    ' 備考      :DCUS マスターのデータを取得した後にMainを処理対象とする
    '-------------------------------------------------------------------------------
    Public Function fnc予算_get2() As Boolean
        ' Loads every YOSAN row for the current company, store, grouping kind, season and date
        ' into gdtbYOSAN, ordered by CD, and records the row count in gdecRec.
        Dim blnRet As Boolean
        Dim dt As DataTable
        Dim strSQL As String = ""
        blnRet = False

        ' Each column is wrapped in NVL with 0, so consumers of gdtbYOSAN never see DBNull in
        ' these ten columns. Unlike fncYOSAN2_Check, this query has no DELDATE condition.
        strSQL = " SELECT "
        strSQL += "  NVL(TENPO ,  0) AS TENPO  "
        strSQL += " ,NVL(KUBN  ,  0) AS KUBN  "
        strSQL += " ,NVL(CD    ,  0) AS CD"
        strSQL += " ,NVL(YMD   ,  0) AS YMD  "
        strSQL += " ,NVL(KISETU,  0) AS KISETU "

        strSQL += " ,NVL(URIAGE, 0)  AS URIAGE "
        strSQL += " ,NVL(SIIRE,  0)  AS SIIRE "
        strSQL += " ,NVL(ARARI,  0)  AS ARARI "
        strSQL += " ,NVL(ZAIKO,  0)  AS ZAIKO "
        strSQL += " ,NVL(ARITU,  0)  AS ARITU "

        strSQL += " FROM YOSAN "
        strSQL += " WHERE "
        strSQL += "      KAISYA = " & gintKAISYA
        strSQL += "  AND TENPO  = " & gintTENPO
        strSQL += "  AND KUBN  = " & gintKUBN
        strSQL += "  AND KISETU  = " & gintKISETU
        strSQL += "  AND YMD = " & gintYMD
        strSQL += "  order by  CD "

        dt = New DataTable

        dt.Clear()
        ' The helper returns True whenever the query runs without an exception, even when it
        ' returns zero rows. In that case gdtbYOSAN becomes empty and gdecRec becomes 0.
        blnRet = fnc2SQL_DataTable_EXEC(strSQL, dt)

        If blnRet Then
            ' gdtbYOSAN and gdecRec are replaced only on success. When the query fails, both keep
            ' the values from the previous successful call.
            gdtbYOSAN.Clear()
            gdtbYOSAN = dt
            gdecRec = gdtbYOSAN.Rows.Count
        Else
            blnRet = False
        End If

        Return blnRet

    End Function

#End Region

    '------------------------------------------------------------------------------
    ' 機能      : SQL文読込み実行
    '
    ' 返り値    : True  : SQL文実行成功
    '             False : SQL文実行失敗
    '
    ' 機能説明  : 指定されたSQL文を実行します。
    '
    ' 備考      :
    '------------------------------------------------------------------------------
    Public Function fnc2SQL_Read_EXEC(ByVal strSQL As String) As Boolean

        ' mcmdMate is shared, so its text and connection are set again on each call. The reader is
        ' left open in drdMate: the caller must call Read to get values and must call Close before
        ' drdMate is reused.
        Try

            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader()

            ' A query that runs but matches nothing returns False in the same way as a failure.
            ' Callers cannot tell the two cases apart from the return value.
            If drdMate.HasRows = True Then
                fnc2SQL_Read_EXEC = True
            Else
                fnc2SQL_Read_EXEC = False
            End If

        Catch ex As Exception
            ' The exception is not rethrown. The failing SQL text is logged with the program
            ' identifier, and the caller only sees False.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            fnc2SQL_Read_EXEC = False
            Exit Function
        End Try

    End Function

    '------------------------------------------------------------------------------
    ' 機能      : SQL処理(DataTable)
    '
    ' 返り値    : True  : SQL文実行成功
    '             False : SQL文実行失敗
    '
    ' 機能説明  : 指定されたSQL文を実行します。
    '
    ' 備考      :
    '------------------------------------------------------------------------------
    Public Function fnc2SQL_DataTable_EXEC(ByVal strSQL As String, ByRef DBTable As DataTable) As Boolean

        ' The reader is a local variable, not drdMate, so this helper leaves the shared reader
        ' that fnc2SQL_Read_EXEC callers depend on untouched.
        Dim drdData As OracleDataReader

        Try
            ' The shared command is pointed at the SQL and connection on each call. Any
            ' Transaction set earlier on mcmdMate is left as it is.
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '
            'SQL SELECT実行
            drdData = mcmdMate.ExecuteReader()

            ' データテーブルの設定
            With DBTable
                ' データテーブルのクリア
                '   （テーブル設定時にToList(データテーブル)しないと、過去の内容がクリアされていない為）
                .Clear()
                ' 取得したデータでデータテーブルを作成
                .Load(drdData, LoadOption.OverwriteChanges)
            End With
            ' Success only means that execution and loading did not throw; the table may hold zero
            ' rows.
            fnc2SQL_DataTable_EXEC = True
        Catch ex As Exception
            ' The error is logged and False is returned. The table may have been cleared before
            ' the exception, so after a failure the caller should not rely on its contents.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            fnc2SQL_DataTable_EXEC = False
            Exit Function
        End Try

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 季節データの取得SQL文取得（最終データ日付取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 季節の中で最大の日付がいくつなのか取得するSQL文生成
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fcFind_MAXDATE() As String

        ' The query returns the greatest TAN_DATE that is strictly before gintLastDate_F, for the
        ' current company and for the store held in CD. Because this is an aggregate query, it
        ' always returns exactly one row, and NVL gives 0 when no date qualifies. For example,
        ' TAN_DATE values 100 and 200 with gintLastDate_F 150 give 100.
        Dim strRetSQL As String = "  SELECT"
        strRetSQL += " NVL(MAX(TAN_DATE), 0)"
        strRetSQL += "  FROM   TANRI  "
        strRetSQL += "  WHERE  TAN_DATE  < " & gintLastDate_F
        strRetSQL += "   AND   KAISYA  =  " & gintKAISYA
        strRetSQL += "   AND   CD =  " & gintTENPO
        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫データの取得SQL文取得（当季売上データ取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 売上日以降の売上データを取得するSQL文生成
    '
    ' 備考      : 季節の場合は、権利付帯の場合も含まれる
    '-------------------------------------------------------------------------------
    Public Function fcFind_URTZM() As String

        ' Stays Nothing when gintKUBN matches none of the three grouping constants. Appending
        ' Nothing to a String in Visual Basic adds no text.
        Dim strRetSQL As String = Nothing

        Select Case gintKUBN

            '************************
            '** 部門別
            '************************
            Case gint部門

                ' Sales-side rows grouped by store and department. ZAIKOSU is the sum of KOSU
                ' where KUBN is 2 minus the sum where KUBN is 1, so KUBN 1 quantities reduce
                ' stock. For example, KUBN 1 rows of 5 and 3 and a KUBN 2 row of 2 give 2 − 8 =
                ' −6. ZAIDATE is a constant 0 so the column count matches the other UNION ALL
                ' branches. The hint asks Oracle to use index P_URTZM.
                strRetSQL = "      SELECT /*+ INDEX(A P_URTZM) */"
                strRetSQL += " NVL(A.TENPO,0)        AS  TENPO,"
                strRetSQL += " NVL(A.BUMON,0)        AS BUMON,"
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)      AS ZAIKOSU,"
                strRetSQL += "    0                                                  AS ZAIDATE"
                strRetSQL += " FROM   URTZM  A "
                ' Both date bounds are exclusive, so rows dated exactly gintLastDate_F or
                ' gintLastDate_T are left out.
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "   AND   A.KAISYA  =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                ' The code range runs from the code at index 0 to the code at index gintMAXCD of
                ' the department array. This treats those two entries as the lowest and highest
                ' codes. The array must have an element at gintMAXCD, or building the string
                ' throws before any SQL runs.
                strRetSQL += "    AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD
                strRetSQL += "    AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD
                ' Only rows with MKUBN 0 or 2 are counted.
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.BUMON"

                '************************
                '** 仕入先
                '************************
            Case gint仕入先

                ' Same sales-side calculation as the department form, but grouped and
                ' range-filtered by supplier code, using the supplier array's first entry and its
                ' entry at gintMAXCD.
                strRetSQL = "      SELECT /*+ INDEX(A P_URTZM) */"
                strRetSQL += " NVL(A.TENPO,0)        AS  TENPO,"
                strRetSQL += " NVL(A.SIIRE,0)        AS SIIRE,"
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)      AS ZAIKOSU,"
                strRetSQL += "    0                                                  AS ZAIDATE"
                strRetSQL += " FROM   URTZM  A "
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "   AND   A.KAISYA  =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                strRetSQL += "    AND  A.SIIRE   >=  " & gobjSIIRE.mudtSIIRE(0).mintCD
                strRetSQL += "    AND  A.SIIRE   <= " & gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.SIIRE"

                '************************
                '** 担当者
                '************************
            Case gint担当者

                ' Same calculation grouped by person in charge. The range uses mlngCD, the Long
                ' code field of the person array, rather than mintCD.
                strRetSQL = "      SELECT /*+ INDEX(A P_URTZM) */"
                strRetSQL += " NVL(A.TENPO,0)        AS TENPO,"
                strRetSQL += " NVL(A.TANTO,0)        AS TANTO,"
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)      AS ZAIKOSU,"
                strRetSQL += "    0                                                  AS ZAIDATE"
                strRetSQL += " FROM   URTZM  A "
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "   AND   A.KAISYA  =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                strRetSQL += "    AND  A.TANTO   >=  " & gobjTANTO.mudtTANTO(0).mlngCD
                strRetSQL += "    AND  A.TANTO   <= " & gobjTANTO.mudtTANTO(gintMAXCD).mlngCD
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.TANTO"

        End Select

        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫データの取得SQL文取得（入荷データ取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 
    '
    ' 備考      : 季節の場合は、権利付帯の場合も含まれる
    '-------------------------------------------------------------------------------
    Public Function fcFind_SITZM() As String

        Dim strRetSQL As String = Nothing

        Select Case gintKUBN

            '************************
            '** 部門別
            '************************
            Case gint部門

                ' Arrival-side rows grouped by store and department, with the sign the reverse of
                ' the sales query: KUBN 1 minus KUBN 2. ZAIDATE is the latest S_DATE among KUBN 1
                ' rows. Other rows contribute 0 through DECODE, so the maximum is never below 0.
                ' For example, KUBN 1 rows dated 10 and 12 and a KUBN 2 row dated 15 give ZAIDATE
                ' 12.
                strRetSQL = "      SELECT /*+ INDEX(A I_SITZM1) */"
                strRetSQL += " NVL(A.TENPO,0)              AS TENPO,"
                strRetSQL += " NVL(A.BUMON,0)              AS BUMON,"
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)     AS ZAIKOSU,"
                strRetSQL += "    NVL(MAX(DECODE(A.KUBN, 1,(NVL(A.S_DATE,0)),0)),0) AS ZAIDATE"
                strRetSQL += " FROM   SITZM  A "
                ' The exclusive date window and the company, store, season and MKUBN filters match
                ' the sales query, so both branches cover the same period.
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "    AND  A.KAISYA    =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                strRetSQL += "    AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD
                strRetSQL += "    AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.BUMON"

                '************************
                '** 仕入先
                '************************
            Case gint仕入先

                ' Same arrival calculation and latest-date column as the department form, grouped
                ' and range-filtered by supplier code.
                strRetSQL = "      SELECT /*+ INDEX(A I_SITZM1) */"
                strRetSQL += " NVL(A.TENPO,0)              AS TENPO,"
                strRetSQL += " NVL(A.SIIRE,0)              AS SIIRE,"
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)     AS ZAIKOSU,"
                strRetSQL += "    NVL(MAX(DECODE(A.KUBN, 1,(NVL(A.S_DATE,0)),0)),0) AS ZAIDATE"
                strRetSQL += " FROM   SITZM  A "
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "    AND  A.KAISYA    =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                strRetSQL += "    AND  A.SIIRE   >=  " & gobjSIIRE.mudtSIIRE(0).mintCD
                strRetSQL += "    AND  A.SIIRE   <= " & gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.SIIRE"

                '************************
                '** 担当者
                '************************
            Case gint担当者

                ' Same arrival calculation grouped by person in charge, with the range taken from
                ' the person array's mlngCD values.
                strRetSQL = "      SELECT /*+ INDEX(A I_SITZM1) */"
                strRetSQL += " NVL(A.TENPO,0)              AS TENPO,"
                strRetSQL += " NVL(A.TANTO,0)              AS TANTO,"
                strRetSQL += "  + NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) "
                strRetSQL += "  - NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)     AS ZAIKOSU,"
                strRetSQL += "    NVL(MAX(DECODE(A.KUBN, 1,(NVL(A.S_DATE,0)),0)),0) AS ZAIDATE"
                strRetSQL += " FROM   SITZM  A "
                strRetSQL += "  WHERE  A.S_DATE  >  " & gintLastDate_F
                strRetSQL += "    AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "    AND  A.KAISYA    =  " & gintKAISYA
                strRetSQL += "    AND  A.TENPO    = " & gintTENPO
                strRetSQL += "    AND  A.KISETU    = " & gintKISETU
                strRetSQL += "    AND  A.TANTO   >=  " & gobjTANTO.mudtTANTO(0).mlngCD
                strRetSQL += "    AND  A.TANTO   <= " & gobjTANTO.mudtTANTO(gintMAXCD).mlngCD
                strRetSQL += "    AND  A.MKUBN   IN  (0,2)"
                strRetSQL += " GROUP BY A.TENPO,A.TANTO"

        End Select

        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫データの取得SQL文取得（移動データ取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fcFind_IN_IDOTZ() As String

        Dim strRetSQL As String = Nothing

        Select Case gintKUBN

            '************************
            '** 部門別
            '************************
            Case gint部門
                ' Transfer rows seen from the store in A.TENPO. ZAIKOSU is KUBN 12 minus KUBN 1
                ' minus KUBN 11. For example, 10, 3 and 2 give 5. ZAIDATE is 0. The department
                ' master C is joined by code, but none of its columns are selected.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += "   NVL(A.TENPO,0)     AS    TENPO,"
                strRetSQL += "   NVL(A.BUMON,0)     AS    BUMON,"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,12,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,11,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                                AS    ZAIKOSU,"
                strRetSQL += "   0                            AS    ZAIDATE"
                strRetSQL += "   FROM   IDOTZ  A,BUMON C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "          AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "          AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  C.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  A.TENPO    =  " & gintTENPO
                strRetSQL += "          AND  A.KISETU    = " & gintKISETU
                strRetSQL += "          AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD
                strRetSQL += "          AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD
                ' The (+) marks C as the optional side of an Oracle outer join on the department
                ' code.
                strRetSQL += "          AND  A.BUMON    =   C.CD(+)"
                strRetSQL += "          AND  A.MKUBN    IN  (0,2)"
                strRetSQL += "    GROUP BY A.TENPO,A.BUMON"

                '************************
                '** 仕入先
                '************************
            Case gint仕入先
                ' Same transfer calculation from the A.TENPO side, grouped by supplier and joined
                ' to the supplier master by code.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += "   NVL(A.TENPO,0)       AS    TENPO,"
                strRetSQL += "   NVL(A.SIIRE,0)       AS    SIIRE,"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,12,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,11,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                                AS    ZAIKOSU,"
                strRetSQL += "   0                            AS    ZAIDATE"
                strRetSQL += "   FROM   IDOTZ  A,SIIRE C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "          AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "          AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  C.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  A.TENPO    =  " & gintTENPO
                strRetSQL += "          AND  A.KISETU    = " & gintKISETU
                strRetSQL += "          AND  A.SIIRE   >=  " & gobjSIIRE.mudtSIIRE(0).mintCD
                strRetSQL += "          AND  A.SIIRE   <= " & gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
                strRetSQL += "          AND  A.SIIRE    =   C.CD(+)"
                strRetSQL += "          AND  A.MKUBN    IN  (0,2)"
                strRetSQL += "    GROUP BY A.TENPO,A.SIIRE"

                '************************
                '** 担当者
                '************************
            Case gint担当者
                ' Same transfer calculation grouped by person in charge, joined to the person
                ' master by code.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += "   NVL(A.TENPO,0)       AS    TENPO,"
                strRetSQL += "   NVL(A.TANTO,0)       AS    TANTO,"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,12,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) -"
                strRetSQL += "   NVL(SUM(DECODE(A.KUBN,11,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                                AS    ZAIKOSU,"
                strRetSQL += "   0                            AS    ZAIDATE"
                strRetSQL += "   FROM   IDOTZ  A,TANTO C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "          AND  A.S_DATE  <    " & gintLastDate_T
                strRetSQL += "          AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  C.KAISYA  =  " & gintKAISYA
                strRetSQL += "          AND  A.TENPO    =  " & gintTENPO
                strRetSQL += "          AND  A.KISETU    = " & gintKISETU
                strRetSQL += "          AND  A.TANTO   >=  " & gobjTANTO.mudtTANTO(0).mlngCD
                strRetSQL += "          AND  A.TANTO   <= " & gobjTANTO.mudtTANTO(gintMAXCD).mlngCD
                strRetSQL += "          AND  A.TANTO    =   C.CD(+)"
                strRetSQL += "          AND  A.MKUBN    IN  (0,2)"
                strRetSQL += "    GROUP BY A.TENPO,A.TANTO"

        End Select

        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫データの取得SQL文取得（移動データ取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fcFind_OUT_IDOTZ() As String

        Dim strRetSQL As String = Nothing

        Select Case gintKUBN

            '************************
            '** 部門別
            '************************
            Case gint部門
                ' Transfer rows seen from the store in A.ATEN. These are grouped by ATEN and
                ' ABUMON, and the aliases TENPO and BUMON line the columns up with the other
                ' branches. Here KUBN 1 quantities are added, while the A.TENPO-side query
                ' subtracts them, so a KUBN 1 transfer raises stock at ATEN and lowers it at
                ' TENPO.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += " NVL(A.ATEN ,0)             AS      TENPO,"
                strRetSQL += " NVL(A.ABUMON,0)            AS      BUMON,"
                strRetSQL += " NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                            AS      ZAIKOSU,"
                strRetSQL += " 0                          AS      ZAIDATE"
                strRetSQL += " FROM   IDOTZ  A,SYOHN B,BUMON C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "   AND  A.S_DATE  <  " & gintLastDate_T
                strRetSQL += "   AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  B.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  C.KAISYA  =  " & gintKAISYA
                ' The store and department filters apply to ATEN and ABUMON, not to TENPO and
                ' BUMON, so this query only returns movements whose ATEN is the current store.
                strRetSQL += "   AND  A.ATEN     = " & gintTENPO
                strRetSQL += "   AND  A.KISETU   = " & gintKISETU
                strRetSQL += "   AND  A.ABUMON  >= " & gobjBUMON.mudtBUMON(0).mintCD
                strRetSQL += "   AND  A.ABUMON  <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD
                ' SYOHN is outer-joined by store and JAN code, but no SYOHN column is selected.
                strRetSQL += "   AND  A.ATEN     =   B.TENPO(+)"
                strRetSQL += "   AND  A.JAN      =   B.CD(+)"
                strRetSQL += "   AND  A.ABUMON   =   C.CD(+)"
                strRetSQL += "   AND  A.MKUBN    IN  (0,2)"
                strRetSQL += " GROUP BY A.ATEN,A.ABUMON"

                '************************
                '** 仕入先
                '************************
            Case gint仕入先
                ' Same ATEN-side KUBN 1 total, grouped by ATEN and the row's own SIIRE code.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += " NVL(A.ATEN ,0)             AS      TENPO,"
                strRetSQL += " NVL(A.SIIRE,0)             AS      SIIRE,"
                strRetSQL += " NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                            AS      ZAIKOSU,"
                strRetSQL += " 0                          AS      ZAIDATE"
                strRetSQL += " FROM   IDOTZ  A,SYOHN B,SIIRE C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "   AND  A.S_DATE  <  " & gintLastDate_T
                strRetSQL += "   AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  B.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  C.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  A.ATEN     = " & gintTENPO
                strRetSQL += "   AND  A.KISETU   = " & gintKISETU
                strRetSQL += "    AND  A.SIIRE   >=  " & gobjSIIRE.mudtSIIRE(0).mintCD
                strRetSQL += "    AND  A.SIIRE   <= " & gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
                strRetSQL += "   AND  A.ATEN     =   B.TENPO(+)"
                strRetSQL += "   AND  A.JAN      =   B.CD(+)"
                strRetSQL += "   AND  A.SIIRE    =   C.CD(+)"
                strRetSQL += "   AND  A.MKUBN    IN  (0,2)"
                strRetSQL += " GROUP BY A.ATEN,A.SIIRE"

                '************************
                '** 担当者
                '************************
            Case gint担当者
                ' Same ATEN-side KUBN 1 total, grouped by ATEN and the row's own TANTO code.
                strRetSQL = "  SELECT /*+ INDEX(A P_IDOTZ) */"
                strRetSQL += " NVL(A.ATEN ,0)             AS      TENPO,"
                strRetSQL += " NVL(A.TANTO,0)             AS      TANTO,"
                strRetSQL += " NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) "
                strRetSQL += "                            AS      ZAIKOSU,"
                strRetSQL += " 0                          AS      ZAIDATE"
                strRetSQL += " FROM   IDOTZ  A,SYOHN B,TANTO C "
                strRetSQL += " WHERE  A.S_DATE  > " & gintLastDate_F
                strRetSQL += "   AND  A.S_DATE  <  " & gintLastDate_T
                strRetSQL += "   AND  A.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  B.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  C.KAISYA  =  " & gintKAISYA
                strRetSQL += "   AND  A.ATEN     = " & gintTENPO
                strRetSQL += "   AND  A.KISETU   = " & gintKISETU
                strRetSQL += "    AND  A.TANTO   >=  " & gobjTANTO.mudtTANTO(0).mlngCD
                strRetSQL += "    AND  A.TANTO   <= " & gobjTANTO.mudtTANTO(gintMAXCD).mlngCD
                strRetSQL += "   AND  A.ATEN     =   B.TENPO(+)"
                strRetSQL += "   AND  A.JAN      =   B.CD(+)"
                strRetSQL += "   AND  A.TANTO    =   C.CD(+)"
                strRetSQL += "   AND  A.MKUBN    IN  (0,2)"
                strRetSQL += " GROUP BY A.ATEN,A.TANTO"

        End Select

        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫データの取得SQL文取得（在庫データ取得SQL文）
    '
    ' 返り値    : SQL文
    '
    ' 機能説明  : 在庫データを取得するSQL文生成
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fcFind_ZAITZ(ByVal intLastZaikoDay As Integer) As String

        ' Stock snapshot rows taken on exactly the day intLastZaikoDay, unlike the other builders,
        ' which use a date window. ZAIKOSU is the summed TAKOSU and ZAIDATE is 0.
        ' fncZAIKO_CreateTransa passes the date found by fcFind_MAXDATE here.
        Dim strRetSQL As String = Nothing

        Select Case gintKUBN

            '************************
            '** 部門別
            '************************
            Case gint部門

                'INDEX追加
                strRetSQL = " SELECT /*+ INDEX(A I_ZAITZ1) */"
                ' For departments the code comes straight from ZAITZ, so no product join is
                ' needed.
                strRetSQL += " NVL(A.TENPO ,0)               AS TENPO,"
                strRetSQL += " NVL(A.BUMON,0)                AS BUMON,"
                strRetSQL += " NVL(SUM(NVL(A.TAKOSU,0)),0)   AS ZAIKOSU,"
                strRetSQL += " 0                             AS ZAIDATE"
                strRetSQL += "  FROM   ZAITZ A  "
                strRetSQL += " WHERE  A.S_DATE  = " & intLastZaikoDay
                strRetSQL += " AND  A.KAISYA    = " & gintKAISYA
                strRetSQL += " AND  A.TENPO     = " & gintTENPO
                strRetSQL += " AND  A.KISETU    = " & gintKISETU
                strRetSQL += " AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD
                strRetSQL += " AND  A.BUMON   <=  " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD
                strRetSQL += " GROUP BY A.TENPO , A.BUMON "

                '************************
                '** 仕入先
                '************************
            Case gint仕入先

                'INDEX追加
                strRetSQL = " SELECT /*+ INDEX(A I_ZAITZ1) */"
                ' For suppliers the code comes from the product master SYOHN, matched on company,
                ' store and JAN code, not from ZAITZ itself.
                strRetSQL += " NVL(A.TENPO ,0)               AS TENPO,"
                strRetSQL += " NVL(B.SIIRE,0)                AS SIIRE,"
                strRetSQL += " NVL(SUM(NVL(A.TAKOSU,0)),0)   AS ZAIKOSU,"
                strRetSQL += " 0                             AS ZAIDATE"
                strRetSQL += "  FROM   ZAITZ A , SYOHN B "
                strRetSQL += " WHERE  A.S_DATE  = " & intLastZaikoDay
                strRetSQL += " AND  A.KAISYA    = " & gintKAISYA
                strRetSQL += " AND  A.TENPO     = " & gintTENPO
                strRetSQL += " AND  A.KISETU    = " & gintKISETU
                strRetSQL += " AND  A.KAISYA    =  B.KAISYA(+) "
                strRetSQL += " AND  A.TENPO     =  B.TENPO(+) "
                strRetSQL += " AND  A.JAN     =  B.CD(+) "
                ' These range conditions on B have no (+), so only snapshot rows whose product has
                ' a supplier within the range are counted.
                strRetSQL += " AND  B.SIIRE  >=  " & gobjSIIRE.mudtSIIRE(0).mintCD
                strRetSQL += " AND  B.SIIRE   <=  " & gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
                strRetSQL += " GROUP BY A.TENPO , B.SIIRE "

                '************************
                '** 担当者
                '************************
            Case gint担当者

                'INDEX追加
                strRetSQL = " SELECT /*+ INDEX(A I_ZAITZ1) */"
                ' For persons in charge the code comes from SYOHN in the same way as for
                ' suppliers, and the range uses the person array's mlngCD values.
                strRetSQL += " NVL(A.TENPO ,0)               AS TENPO,"
                strRetSQL += " NVL(B.TANTO ,0)               AS TANTO,"
                strRetSQL += " NVL(SUM(NVL(A.TAKOSU,0)),0)   AS ZAIKOSU,"
                strRetSQL += " 0                             AS ZAIDATE"
                strRetSQL += "  FROM   ZAITZ A , SYOHN B "
                strRetSQL += " WHERE  A.S_DATE  = " & intLastZaikoDay
                strRetSQL += " AND  A.KAISYA    = " & gintKAISYA
                strRetSQL += " AND  A.TENPO     = " & gintTENPO
                strRetSQL += " AND  A.KISETU    = " & gintKISETU
                strRetSQL += " AND  A.KAISYA    =  B.KAISYA(+) "
                strRetSQL += " AND  A.TENPO     =  B.TENPO(+) "
                strRetSQL += " AND  A.JAN     =  B.CD(+) "
                ' As in the supplier form, only rows whose product has a person code within the
                ' range are counted.
                strRetSQL += " AND  B.TANTO  >=  " & gobjTANTO.mudtTANTO(0).mlngCD
                strRetSQL += " AND  B.TANTO   <=  " & gobjTANTO.mudtTANTO(gintMAXCD).mlngCD
                strRetSQL += " GROUP BY A.TENPO , B.TANTO "
        End Select

        Return strRetSQL

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 予算作成データ処理（一括処理）
    '
    ' 返り値    : True  : 処理成功
    '             False : 処理失敗
    '
    ' 機能説明  : トランザクション当て込み処理
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fncZAIKO_CreateTransa(ByVal 処理 As Integer,
                                    ByVal intLastDay As Integer,
                                    ByVal strSQL As String) As Boolean

        ' intRet starts at 0 and collects the count that fncZAIKO_Write_Exec adds through its
        ' ByRef parameter.
        Dim blnRet As Boolean
        Dim intRet As Integer = 0

        ' 直近データ取得処理（この期間以前の売上, 入荷は対象外とする）
        strSQL = fcFind_MAXDATE()
        ' The MAX aggregate always gives one row when the query runs, so Read succeeds and
        ' intLastDay becomes the latest TANRI date before gintLastDate_F, or 0 when there is none.
        ' If the query fails, intLastDay keeps the value passed in.
        blnRet = fnc2SQL_Read_EXEC(strSQL)

        If (blnRet = True) Then
            With drdMate
                If .Read = True Then
                    ' This date picks the ZAITZ snapshot day used by fcFind_ZAITZ further down.
                    intLastDay = CType(.Item(0), Integer)
                End If
            End With
        End If


        'トランザクション開始
        mtrnOracle = mcnnMate.BeginTransaction()

        ' The transaction is started before this Try, so an exception from BeginTransaction
        ' reaches the caller, while an exception inside the Try is rolled back.
        Try

            ' strSQL is reset so the combined statement holds only the five SELECTs built below.
            strSQL = ""

            '***************************************************************
            '売上および入荷データ取得
            '***************************************************************
            strSQL += fcFind_SITZM()
            ' UNION ALL keeps duplicate rows, and the column names come from the first branch, the
            ' arrival query. Every branch must therefore return four columns in the same order:
            ' store, code, quantity and date.
            strSQL += " UNION  ALL"
            strSQL += fcFind_URTZM()
            strSQL += " UNION  ALL"
            strSQL += fcFind_IN_IDOTZ()
            strSQL += " UNION  ALL"
            strSQL += fcFind_OUT_IDOTZ()
            strSQL += " UNION  ALL"
            strSQL += fcFind_ZAITZ(intLastDay)

            'データ作成処理（一括処理用）
            fncZAIKO_Write_Exec(strSQL, intRet)

            ' Commit is reached only when fncZAIKO_Write_Exec returns normally. That function has
            ' no Try of its own, so its exceptions come straight to the Catch below.
            mtrnOracle.Commit()

            ' 処理 values gint新規処理, gint変更処理 and gint削除処理 log registration, change and
            ' deletion; any other value commits without a log line. Format with "####/##" puts a
            ' slash before the last two digits, e.g. 123456 becomes "1234/56".
            If (処理 = gint新規処理) Then
                Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに新規登録しました。" & " 担当者:" & mlngTANTO)
            ElseIf (処理 = gint変更処理) Then
                Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに変更登録しました。" & " 担当者:" & mlngTANTO)
            ElseIf (処理 = gint削除処理) Then
                Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターから削除しました。" & "   担当者:" & mlngTANTO)
            End If

            ' True means the combined statement ran and was committed. The log line above is
            ' written only for the three known processing kinds.
            fncZAIKO_CreateTransa = True

        Catch ex As Exception

            ' ロールバック
            mtrnOracle.Rollback()
            ' The logged SQL is the combined UNION ALL text, or a partial version of it if
            ' building failed partway through.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            fncZAIKO_CreateTransa = False

        End Try

        '使い終わったDataReaderを閉じる
        If drdMate.IsClosed = False Then
            ' Closes the reader opened by the MAXDATE read at the start, whether the transaction
            ' was committed or rolled back.
            drdMate.Close()
        End If

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 在庫実績データ作成（一括処理用）
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 一括更新処理として実施
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Public Function fncZAIKO_Write_Exec(ByVal strSQL As String, ByRef intRetYOSAN As Integer) As Boolean

        ' Holds the row count that ExecuteNonQuery reports for the statement.
        Dim intRetZAIKO As Integer

        ' The shared command is set for plain SQL text on the shared connection. The next
        ' statement binds it to the caller's transaction.
        With mcmdMate
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Connection = mcnnMate
        End With


        ' mtrnOracle must already have been started on mcnnMate by the caller, as
        ' fncZAIKO_CreateTransa does, so that the statement belongs to that transaction and is
        ' affected by its Commit or Rollback.
        mcmdMate.Transaction = mtrnOracle

        intRetZAIKO = mcmdMate.ExecuteNonQuery()

        ' Adds to the caller's running total rather than replacing it. For example, a passed-in 0
        ' and a reported count of 12 leave the caller's variable at 12.
        intRetYOSAN = intRetYOSAN + intRetZAIKO

    End Function

#Region "  DBコントロール  Class clsSK1210SQL ==================================="
#End Region

#End Region

End Class
