' Stand-in for the maker's clsSIIRE supplier master class (not available): lists a company's
' suppliers from the SIIRE table.
Namespace clsSIIRE

    Public Class mclsSIIRE

        Public Structure typSIIRE
            Public mintCD As Integer         ' 仕入先コード
            Public mstrNM As String          ' 仕入先名称
        End Structure

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer         ' 会社
        Public mintCD_from As Integer        ' 仕入先コード（開始）
        Public mintCD_to As Integer          ' 仕入先コード（終了）

        Public mudtSIIRE() As typSIIRE = New typSIIRE() {}

        ' 仕入先一覧クリア
        Public Sub sub_Clear_All()
            mudtSIIRE = New typSIIRE() {}
        End Sub

        ' 仕入先一覧取得（コード順）。intMax に最終添字を返す
        Public Function fncSIIRE_Select(ByRef intMax As Integer) As Boolean
            Dim wdtb As DataTable
            Dim wintI As Integer

            wdtb = fncDB_Master(mcnnMate, "SIIRE", mintKAISYA, mintCD_from, mintCD_to)

            mudtSIIRE = New typSIIRE(wdtb.Rows.Count - 1) {}
            For wintI = 0 To wdtb.Rows.Count - 1
                mudtSIIRE(wintI).mintCD = CInt(wdtb.Rows(wintI)("CD"))
                mudtSIIRE(wintI).mstrNM = CStr(wdtb.Rows(wintI)("NM"))
            Next

            intMax = wdtb.Rows.Count - 1
            Return wdtb.Rows.Count > 0
        End Function

        ' 会社の仕入先コード・名称を dtb（CD, NM 列）に入れる
        Public Sub fncSQL_DataTable_DataGridIndex_Get(ByRef dtb As DataTable)
            subDB_CDNM(mcnnMate, "SIIRE", mintKAISYA, dtb)
        End Sub

    End Class

End Namespace
