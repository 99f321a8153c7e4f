' Stand-in for the maker's clsTANTO staff master class (not available): checks a staff member of a
' company and lists the company's staff from the TANTO table.
Namespace clsTANTO

    Public Class mclsTANTO

        Public Structure typTANTO
            Public mlngCD As Long            ' 担当者コード
            Public mstrNM As String          ' 担当者名称
        End Structure

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer         ' 会社
        Public mlngCD As Long                ' 担当者コード（チェック用）
        Public mlngCD_from As Long           ' 担当者コード（開始）
        Public mlngCD_to As Long             ' 担当者コード（終了）

        Public mstrTANTO_Name As String = "" ' 担当者名称
        Public mintPassWord As Integer       ' パスワード
        Public mintLevel As Integer          ' 担当者レベル

        Public mudtTANTO() As typTANTO = New typTANTO() {}

        ' 担当者存在チェック
        Public Function fncTANTO_Check() As Boolean
            Dim wdtb As DataTable

            wdtb = fncDB_Table(mcnnMate,
                "SELECT IFNULL(NM, '') AS NM, IFNULL(PASSWORD, 0) AS PASSWORD, IFNULL(LEVEL, 0) AS LEVEL FROM TANTO WHERE KAISYA = @p0 AND CD = @p1",
                mintKAISYA, mlngCD)

            If wdtb.Rows.Count = 0 Then
                mstrTANTO_Name = ""
                mintPassWord = 0
                mintLevel = 0
                Return False
            End If

            mstrTANTO_Name = CStr(wdtb.Rows(0)("NM"))
            mintPassWord = CInt(wdtb.Rows(0)("PASSWORD"))
            mintLevel = CInt(wdtb.Rows(0)("LEVEL"))
            Return True
        End Function

        ' 担当者一覧クリア
        Public Sub sub_Clear_All()
            mudtTANTO = New typTANTO() {}
        End Sub

        ' 担当者一覧取得（コード順）。intMax に最終添字を返す
        Public Function fncTANTO_Select(ByRef intMax As Integer) As Boolean
            Dim wdtb As DataTable
            Dim wintI As Integer

            wdtb = fncDB_Master(mcnnMate, "TANTO", mintKAISYA, mlngCD_from, mlngCD_to)

            mudtTANTO = New typTANTO(wdtb.Rows.Count - 1) {}
            For wintI = 0 To wdtb.Rows.Count - 1
                mudtTANTO(wintI).mlngCD = CLng(wdtb.Rows(wintI)("CD"))
                mudtTANTO(wintI).mstrNM = CStr(wdtb.Rows(wintI)("NM"))
            Next

            intMax = wdtb.Rows.Count - 1
            Return wdtb.Rows.Count > 0
        End Function

        ' 会社の担当者コード・名称を dtb（CD, NM 列）に入れる
        Public Sub fncSQL_DataTable_DataGridIndex_Get(ByRef dtb As DataTable)
            subDB_CDNM(mcnnMate, "TANTO", mintKAISYA, dtb)
        End Sub

    End Class

End Namespace
