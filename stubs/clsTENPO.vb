' Stand-in for the maker's clsTENPO store master class (not available): checks a store code of a
' company against the TENPO table and gives its name.
Namespace clsTENPO

    Public Class mclsTENPO

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer         ' 会社
        Public mintCD As Integer             ' 店舗コード
        Public mstrTENPO_Name As String = "" ' 店舗名称

        ' 店舗存在チェック
        Public Function fncTENPO_Check() As Boolean
            Dim wdtb As DataTable

            wdtb = fncDB_Table(mcnnMate,
                "SELECT IFNULL(NM, '') AS NM FROM TENPO WHERE KAISYA = @p0 AND CD = @p1",
                mintKAISYA, mintCD)

            If wdtb.Rows.Count = 0 Then
                mstrTENPO_Name = ""
                Return False
            End If

            mstrTENPO_Name = CStr(wdtb.Rows(0)("NM"))
            Return True
        End Function

    End Class

End Namespace
