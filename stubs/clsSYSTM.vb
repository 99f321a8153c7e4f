' Stand-in for the maker's clsSYSTM system master class (not available): reads the closing day
' and the first month of the fiscal year of a company from the SYSTM table.
Namespace clsSYSTM

    Public Class mclsSYSTM

        Public Structure typSYSTM
            Public mintKAISYA As Integer     ' 会社
            Public mintSIME As Integer       ' 締日
            Public mintHAJIME As Integer     ' 期首月
        End Structure

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mudtSYSTM(0) As typSYSTM

        ' システム情報クリア
        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ' システム情報取得（mudtSYSTM(0).mintKAISYA の行を読む）
        Public Function fncシステム_get() As Boolean
            Dim wdtb As DataTable

            wdtb = fncDB_Table(mcnnMate,
                "SELECT IFNULL(SIME, 0) AS SIME, IFNULL(HAJIME, 0) AS HAJIME FROM SYSTM WHERE KAISYA = @p0",
                mudtSYSTM(0).mintKAISYA)

            If wdtb.Rows.Count = 0 Then
                Return False
            End If

            mudtSYSTM(0).mintSIME = CInt(wdtb.Rows(0)("SIME"))
            mudtSYSTM(0).mintHAJIME = CInt(wdtb.Rows(0)("HAJIME"))
            Return True
        End Function

    End Class

End Namespace
