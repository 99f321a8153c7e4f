' Stand-in for the maker's Frm集計明細 aggregation form (not available): totals last year's sales
' (URTZM), purchases (SITZM) or stock (ZAITZ) by store and by the code of the grouping item
' (department, supplier or staff) within the items flagged as conditions, and hands back the table
' and its row count. It is never displayed: ShowDialog does the work and returns.
Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits System.Windows.Forms.Form

        '基本項目（条件・集計単位）1=日付 3=店舗 6=部門 7=仕入先 11=担当者 29=季節
        Public Structure 基本項目
            Public blnWhereFlag As Boolean      '条件フラグ
            Public intGroup As Integer          '集計単位 1=集計する
            Public lngFrom As Long              '範囲開始
            Public lngTo As Long                '範囲終了
        End Structure

        '取得項目（受け付けるのみ）
        Public Structure 取得項目
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
        End Structure

        '明細項目（受け付けるのみ）
        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure

        'ヒント項目（受け付けるのみ）
        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        Public gPara基本(30) As 基本項目
        Public gPara取得(70) As 取得項目
        Public gPara明細(20) As 明細項目
        Public gParaヒント(10) As ヒント項目

        Public gintBaraType As Integer = 0
        Public gintDataTableNo As Integer = 0       '1=売上 2=仕入 3=在庫
        Public gblnFrmDisp As Boolean = False
        Public gintTanaDate As Integer = 0
        Public gblnTanaJanFlag As Boolean = False
        Public gintTanaTenpo As Integer = 0
        Public gintTanaTNMTNO As Integer = 0

        '結果
        Public gudtOutTable_1 As New DataTable
        Public gudtOutTable_2 As New DataTable
        Public gudtOutTable_3 As New DataTable
        Public gintRowCo As Integer = 0

        ''' <summary>
        ''' Clears the parameters in place: the program keeps references to these same arrays and
        ''' hands them back after setting them.
        ''' </summary>
        Public Sub subPara_new()
            System.Array.Clear(gPara基本, 0, gPara基本.Length)
            System.Array.Clear(gPara取得, 0, gPara取得.Length)
            System.Array.Clear(gPara明細, 0, gPara明細.Length)
            System.Array.Clear(gParaヒント, 0, gParaヒント.Length)
            gintBaraType = 0
            gintDataTableNo = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            gblnTanaJanFlag = False
            gintTanaTenpo = 0
            gintTanaTNMTNO = 0
        End Sub

        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            subAggregate()
            Return System.Windows.Forms.DialogResult.OK
        End Function

        ''' <summary>Column of an item number in the fixed map; Nothing for items not handled.</summary>
        Private Function fnc列名(ByVal intItem As Integer) As String
            Select Case intItem
                Case 1
                    Return "A.S_DATE"
                Case 3
                    Return "A.TENPO"
                Case 6
                    Return "A.BUMON"
                Case 7
                    '在庫には仕入先が無いので商品マスタから
                    If gintDataTableNo = 3 Then Return "B.SIIRE"
                    Return "A.SIIRE"
                Case 11
                    If gintDataTableNo = 3 Then Return "B.TANTO"
                    Return "A.TANTO"
                Case 29
                    Return "A.KISETU"
            End Select
            Return Nothing
        End Function

        Private Sub subAggregate()
            Dim wstrFrom As String
            Dim wstrSum As String
            Dim wstrCD As String = "0"
            Dim wstrWhere As String = ""
            Dim wstrSQL As String
            Dim wlstArgs As New List(Of Object)
            Dim wbln商品 As Boolean = False
            Dim wintItem As Integer
            Dim wdtbOut As DataTable = Nothing

            gintRowCo = 0

            Select Case gintDataTableNo
                Case 1
                    wstrFrom = " FROM URTZM A "
                    wstrSum = " IFNULL(SUM(A.GENKA), 0) AS GENKA, IFNULL(SUM(A.KINGAKU), 0) AS KINGAKU "
                Case 2
                    wstrFrom = " FROM SITZM A "
                    wstrSum = " IFNULL(SUM(A.KINGAKU), 0) AS KINGAKU "
                Case 3
                    wstrFrom = " FROM ZAITZ A "
                    wstrSum = " IFNULL(SUM(A.TAKOSU), 0) AS TAKOSU "
                Case Else
                    Exit Sub
            End Select

            '集計単位　部門・仕入先・担当者のうち最初に集計指定されたもの
            For Each wintItem In New Integer() {6, 7, 11}
                If gPara基本(wintItem).intGroup = 1 Then
                    wstrCD = fnc列名(wintItem)
                    If wintItem <> 6 Then wbln商品 = True
                    Exit For
                End If
            Next

            '条件　フラグの立っている項目の範囲（両端を含む）
            For Each wintItem In New Integer() {1, 3, 6, 7, 11, 29}
                If gPara基本(wintItem).blnWhereFlag = True Then
                    wstrWhere += " AND " & fnc列名(wintItem) & " BETWEEN @p" & wlstArgs.Count & " AND @p" & (wlstArgs.Count + 1)
                    wlstArgs.Add(gPara基本(wintItem).lngFrom)
                    wlstArgs.Add(gPara基本(wintItem).lngTo)
                    If wintItem = 7 Or wintItem = 11 Then wbln商品 = True
                End If
            Next

            If gintDataTableNo = 3 And wbln商品 Then
                wstrFrom += " LEFT JOIN SYOHN B ON B.KAISYA = A.KAISYA AND B.TENPO = A.TENPO AND B.CD = A.JAN "
            End If

            wstrSQL = " SELECT IFNULL(A.TENPO, 0) AS TENPO, IFNULL(" & wstrCD & ", 0) AS CD, " & wstrSum
            wstrSQL += wstrFrom
            wstrSQL += " WHERE 1 = 1 " & wstrWhere
            wstrSQL += " GROUP BY 1, 2 ORDER BY 1, 2 "

            Try
                wdtbOut = fncDB_Table(clsCommDB.mclsCommDB.mcnnShared, wstrSQL, wlstArgs.ToArray())
            Catch ex As Exception
                MsgBox("集計できませんでした。" & vbCrLf & ex.Message)
                wdtbOut = New DataTable
            End Try

            Select Case gintDataTableNo
                Case 1
                    gudtOutTable_1 = wdtbOut
                Case 2
                    gudtOutTable_2 = wdtbOut
                Case 3
                    gudtOutTable_3 = wdtbOut
            End Select
            gintRowCo = wdtbOut.Rows.Count
        End Sub

    End Class

End Namespace
