' Stand-in for the maker's clsBUMON department master class (not available): lists a company's
' departments from the BUMON table.
Namespace clsBUMON

    Public Class mclsBUMON

        Public Structure typBUMON
            Public mintCD As Integer         ' 部門コード
            Public mstrNM As String          ' 部門名称
        End Structure

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer         ' 会社
        Public mintCD_from As Integer        ' 部門コード（開始）
        Public mintCD_to As Integer          ' 部門コード（終了）

        Public mudtBUMON() As typBUMON = New typBUMON() {}

        ' 部門一覧クリア
        Public Sub sub部門_Clear_All()
            mudtBUMON = New typBUMON() {}
        End Sub

        ' 部門一覧取得（コード順）。intMax に最終添字を返す
        Public Function fncBUMON_Select(ByRef intMax As Integer) As Boolean
            Dim wdtb As DataTable
            Dim wintI As Integer

            wdtb = fncDB_Master(mcnnMate, "BUMON", mintKaisya, mintCD_from, mintCD_to)

            mudtBUMON = New typBUMON(wdtb.Rows.Count - 1) {}
            For wintI = 0 To wdtb.Rows.Count - 1
                mudtBUMON(wintI).mintCD = CInt(wdtb.Rows(wintI)("CD"))
                mudtBUMON(wintI).mstrNM = CStr(wdtb.Rows(wintI)("NM"))
            Next

            intMax = wdtb.Rows.Count - 1
            Return wdtb.Rows.Count > 0
        End Function

        ' 会社の部門コード・名称を dtb（CD, NM 列）に入れる
        Public Sub fncSQL_DataTable_DataGridIndex_Get(ByRef dtb As DataTable)
            subDB_CDNM(mcnnMate, "BUMON", mintKaisya, dtb)
        End Sub

    End Class

End Namespace
