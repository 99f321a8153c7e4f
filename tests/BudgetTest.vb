' Lookups and the F12 writes (issue: master and budget data classes).
Public Class BudgetTest

    ''' <summary>Store 1, the type at index intKubn, this month, season 1: leaving the season loads the grid.</summary>
    Friend Shared Function fncLoad(Optional ByVal intKubn As Integer = 0) As Action()
        Return {
            Sub() subType("txtTENPO", "1"),
            Sub() fncCtl(Of ComboBox)(fncMain(), "cmbKUBN").SelectedIndex = intKubn,
            Sub() subType("txtYYYYMM", Today.ToString("yyyyMM")),
            Sub() subType("txtKISETU", "1")}
    End Function

    Private Shared ReadOnly mstrYMD As String = Today.ToString("yyyyMM") & "01"

    <Fact>
    Public Sub SeasonLoadsEveryCodeAndF12RegistersNew()
        subPrepare()
        Dim wstrName As String = Nothing, wstrMode As String = Nothing, wintRows As Integer, wstrMsg As String = Nothing
        Dim wstrConfirm As String = Nothing
        subRunMain(fncLoad().Concat({
            Sub()
                Dim wfrm = fncMain()
                wstrName = fncCtl(Of TextBox)(wfrm, "txtNM").Text
                wstrMode = wfrm.lbl処理区分.Text
                wintRows = wfrm.mrsYOSAN.MaxMRows
                wfrm.mrsYOSAN.Item(1, "URIAGE").Value = 1500
            End Sub,
            Sub() subFkey(12),
            Sub() wstrConfirm = fncAnswer(DialogResult.Yes),
            Sub() wstrMsg = fncMain().CntFP.mcntFPstrMsg,
            Sub() subFkey(1)}).ToArray())
        Assert.Equal("本店", wstrName)
        Assert.Equal(gstr新規処理, wstrMode)
        Assert.Equal(2, wintRows)
        Assert.Contains("新規登録処理", wstrConfirm)
        Assert.Contains("を新規登録しました。", wstrMsg)
        Dim wdtb = fncSQL("SELECT CD, URIAGE FROM YOSAN WHERE KAISYA=1 AND TENPO=1 AND KUBN=1 AND KISETU=1 AND YMD=" & mstrYMD & " ORDER BY CD")
        Assert.Equal(2, wdtb.Rows.Count)
        Assert.Equal(1500L, wdtb.Rows(1)("URIAGE"))
    End Sub

End Class
