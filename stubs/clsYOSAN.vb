' Stand-in for the maker's clsYOSAN budget master class (not available): the shared command
' objects and keys that clsMySystem inherits, the existence check of a budget and its
' registration, change and deletion in the YOSAN table.
Namespace clsYOSAN

    Public Class mclsYOSAN

        Public Structure typYOSAN
            Public mintTENPO As Integer      ' 店舗
            Public mintKUBN As Integer       ' 区分
            Public mintYMD As Integer        ' 日付
            Public mlngCD As Long            ' コード
            Public mdecURIAGE As Decimal     ' 売上
            Public mdecSIIRE As Decimal      ' 仕入
            Public mdecARARI As Decimal      ' 粗利
            Public mdecZAIKO As Decimal      ' 在庫
            Public mblnSkipFlag As Boolean   ' 変更なし（変更登録で書かない）
            Public mintTNMTNO As Integer     ' 端末No
            Public mstrPGMID As String       ' プログラムID
        End Structure

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mcmdMate As System.Data.OracleClient.OracleCommand = New System.Data.OracleClient.OracleCommand
        Public drdMate As System.Data.OracleClient.OracleDataReader
        Public mtrnOracle As System.Data.OracleClient.OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mstrPGMID As String = "clsYOSAN"

        Public mintKAISYA As Integer         ' 会社
        Public mintTENPO As Integer          ' 店舗
        Public mintKUBN As Integer           ' 区分
        Public mintYMD As Integer            ' 日付（キー）
        Public mintYYYYMM As Integer         ' 予算年月
        Public mintKISETU As Integer         ' 季節
        Public mintDate_F As Integer         ' 期間開始
        Public mintDate_T As Integer         ' 期間終了
        Public mintTNMTNO As Integer         ' 端末No
        Public mlngCD As Long                ' コード
        Public mlngTANTO As Long             ' 担当者
        Public mbln有効() As Boolean          ' 有効項目

        Public mudtYOSAN() As typYOSAN

        ' 予算データ存在チェック
        Public Function fnc予算Mate2_Check() As Boolean
            Dim wdtb As DataTable

            wdtb = fncDB_Table(mcnnMate,
                "SELECT COUNT(*) AS CNT FROM YOSAN WHERE KAISYA = @p0 AND TENPO = @p1 AND KUBN = @p2 AND YMD = @p3 AND KISETU = @p4",
                mintKAISYA, mintTENPO, mintKUBN, mintYMD, mintKISETU)

            Return CLng(wdtb.Rows(0)("CNT")) > 0
        End Function

        ' 予算データ更新（1:新規 2:変更 3:削除）を一つのトランザクションで行う
        Public Function fnc予算Mate2CreateTransa(ByVal 処理 As Integer, ByVal strSQL As String) As Boolean
            Const cstrDelete As String = "DELETE FROM YOSAN WHERE KAISYA = @p0 AND TENPO = @p1 AND KUBN = @p2 AND YMD = @p3 AND KISETU = @p4"
            Const cstrInsert As String = "INSERT INTO YOSAN (KAISYA, TENPO, KUBN, YMD, KISETU, CD, URIAGE, SIIRE, ARARI, ZAIKO, TANTO, TNMTNO, PGMID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)"
            Dim wintTNMTNO As Integer
            Dim wstrPGMID As String
            Dim wintI As Integer

            ' 端末No・プログラムIDはオブジェクトの値、なければ先頭行の値を全行に使う
            wintTNMTNO = mintTNMTNO
            wstrPGMID = mstrPGMID
            If mudtYOSAN IsNot Nothing AndAlso mudtYOSAN.Length > 0 Then
                If wintTNMTNO = 0 Then wintTNMTNO = mudtYOSAN(0).mintTNMTNO
                If mudtYOSAN(0).mstrPGMID <> "" Then wstrPGMID = mudtYOSAN(0).mstrPGMID
            End If

            'トランザクション開始
            mtrnOracle = mcnnMate.BeginTransaction()

            Try
                If 処理 = 3 Then
                    strSQL = cstrDelete
                    fncDB_Exec(mcnnMate, strSQL, mintKAISYA, mintTENPO, mintKUBN, mintYMD, mintKISETU)

                ElseIf 処理 = 1 OrElse 処理 = 2 Then
                    For wintI = 0 To mudtYOSAN.Length - 1
                        With mudtYOSAN(wintI)
                            If 処理 = 2 Then
                                If .mblnSkipFlag Then Continue For
                                strSQL = cstrDelete & " AND CD = @p5"
                                fncDB_Exec(mcnnMate, strSQL, mintKAISYA, mintTENPO, mintKUBN, mintYMD, mintKISETU, .mlngCD)
                            End If
                            strSQL = cstrInsert
                            fncDB_Exec(mcnnMate, strSQL, mintKAISYA, mintTENPO, mintKUBN, mintYMD, mintKISETU,
                                       .mlngCD, .mdecURIAGE, .mdecSIIRE, .mdecARARI, .mdecZAIKO,
                                       mlngTANTO, wintTNMTNO, wstrPGMID)
                        End With
                    Next
                End If

                mtrnOracle.Commit()

                If (処理 = 1) Then
                    Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに新規登録しました。" & " 担当者:" & mlngTANTO)
                ElseIf (処理 = 2) Then
                    Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに変更登録しました。" & " 担当者:" & mlngTANTO)
                ElseIf (処理 = 3) Then
                    Call mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターから削除しました。" & "   担当者:" & mlngTANTO)
                End If

                Return True

            Catch ex As Exception
                ' ロールバック
                mtrnOracle.Rollback()
                mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
                Return False
            End Try
        End Function

    End Class

End Namespace
