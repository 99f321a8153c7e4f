' Screen controls, grid layout and screen definition.
Public Class ScreenTest

    ''' <summary>The captions the key bar shows now.</summary>
    Private Shared Function fncKeys() As String
        ' Joins the text of each Button on the key bar panel, in control order, turning line
        ' breaks into spaces. This lets a caption written over two lines be matched as one string,
        ' such as "F1 終了".
        Return String.Join(",", fncMain().CntFP.Controls.OfType(Of Button).Select(Function(b) b.Text.Replace(vbCrLf, " ").Replace(vbLf, " ")))
    End Function

    <Fact>
    Public Sub ScreenOpensWithHeaderAndKeyBarAndShiftShowsTheSecondLayer()
        subPrepare()
        Dim wstrHead As String = Nothing, wstrKeys1 As String = Nothing, wstrKeys2 As String = Nothing
        subRunMain(
            Sub()
                ' The first ten header labels hold the title, program, version and then store,
                ' terminal and staff label/value pairs. The staff name comes from the TANTO master
                ' row for staff 1, which is the staff the settings file names.
                wstrHead = String.Join("|", fncMain().CntHP.mcntHP_NAME.Take(10))
                wstrKeys1 = fncKeys()
                subKey(fncMain(), Keys.ShiftKey)
                wstrKeys2 = fncKeys()
                subKey(fncMain(), Keys.ShiftKey, True)
            End Sub)
        Assert.StartsWith("予算マスタ メンテナンス|NNS_MATE|Ver 1.0.0.0|店舗番号:|1|端末番号:|1|担当者:|1|山田 太郎", wstrHead)
        Assert.Contains("F1 終了", wstrKeys1)
        Assert.Contains("F12 実行", wstrKeys1)
        Assert.Contains("担当者", wstrKeys2)
        Assert.Contains("設定", wstrKeys2)
    End Sub

    <Fact>
    Public Sub EnterMovesOnAndLeftRightStepTheMonth()
        subPrepare()
        Dim wstrNext As String = Nothing, wstrMonths As String = ""
        subRunMain(
            Sub()
                subType("txtTENPO", "1")
                ' Read in the same step as the Enter that subType sends, so this is the control
                ' that Enter moved focus to.
                wstrNext = fncMain().ActiveControl.Name
            End Sub,
            Sub()
                ' A separate step, so the month field is tested after the store entry has settled.
                Dim wtxt = fncCtl(Of TextBox)(fncMain(), "txtYYYYMM")
                wtxt.Focus()
                wtxt.Text = "2024/01"
                ' Left from 2024/01 crosses the year boundary to 2023/12. Two Rights then go
                ' forward to 2024/02, so both directions are checked in one string.
                subKey(wtxt, Keys.Left)
                wstrMonths = wtxt.Text
                subKey(wtxt, Keys.Right)
                subKey(wtxt, Keys.Right)
                wstrMonths &= "," & wtxt.Text
            End Sub)
        Assert.Equal("cmbKUBN", wstrNext)
        Assert.Equal("2023/12,2024/02", wstrMonths)
    End Sub

    <Fact>
    Public Sub FunctionKeysColourAndLabelTheModeAndF3Resets()
        subPrepare()
        Dim wstrModes As String = "", wcolNew As Drawing.Color, wstrStore As String = Nothing
        subRunMain(
            Sub()
                subFkey(6)
                ' The colour is read after F6 only, while the screen is in new mode.
                wcolNew = fncMain().BackColor
                wstrModes = fncMain().lbl処理区分.Text
                subFkey(7)
                wstrModes &= fncMain().lbl処理区分.Text
                subFkey(8)
                wstrModes &= fncMain().lbl処理区分.Text
                ' F5 is expected to blank the mode label, which gives the empty field between the
                ' two bars in the assert.
                subFkey(5)
                wstrModes &= "|" & fncMain().lbl処理区分.Text & "|"
                subType("txtTENPO", "1")
                ' F3 runs after store 1 has filled the name field, and the name field is expected
                ' to be empty afterwards.
                subFkey(3)
                wstrStore = fncCtl(Of TextBox)(fncMain(), "txtNM").Text
            End Sub)
        Assert.Equal(gcolB新規, wcolNew)
        Assert.Equal(gstr新規処理 & gstr変更処理 & gstr削除処理 & "||", wstrModes)
        Assert.Equal("", wstrStore)
    End Sub

    <Fact>
    Public Sub WrongEntriesAreFlaggedAndF12WritesNothing()
        subPrepare()
        Dim wstrStore As String = Nothing, wblnStoreErr As Boolean, wblnMonthErr As Boolean, wintRows As Integer
        ' Each entry is its own step, because a wrong value opens a message box that only the
        ' following step's fncAnswer can close.
        subRunMain(
            Sub() subType("txtTENPO", "0"),
            Sub() fncAnswer(),
            Sub()
                wblnStoreErr = fncCtl(Of NnsTextBox.NnsTextBox)(fncMain(), "txtTENPO").NnsErrValue
                wstrStore = fncCtl(Of TextBox)(fncMain(), "txtNM").Text
            End Sub,
            Sub() subType("txtTENPO", "1"),
            Sub() fncCtl(Of ComboBox)(fncMain(), "cmbKUBN").SelectedIndex = 0,
            Sub() subType("txtYYYYMM", "202613"),
            Sub() fncAnswer(),
            Sub() wblnMonthErr = fncCtl(Of NnsTextBox.NnsTextBox)(fncMain(), "txtYYYYMM").NnsErrValue,
            Sub() subType("txtKISETU", "1"),
            Sub()
                ' The row count is read once store, division, month and season are all valid and
                ' the grid is loaded. Setting URIAGE to 999 gives F12 something it could save.
                wintRows = fncMain().mrsYOSAN.MaxMRows
                fncMain().mrsYOSAN.Item(0, "URIAGE").Value = 999
                subFkey(12)
            End Sub,
            Sub() subType("txtTENPO", "1"),
            Sub() subType("txtYYYYMM", "202601"),
            Sub() Assert.False(NnsTextBox.NnsTextBox.NnsErrValueSh))
        Assert.True(wblnStoreErr)
        Assert.Equal("", wstrStore)
        Assert.True(wblnMonthErr)
        Assert.Equal(2, wintRows)
        ' Runs after main has returned, so it checks the database as the program left it: F12
        ' stored no budget row.
        Assert.Equal(0, fncSQL("SELECT * FROM YOSAN").Rows.Count)
    End Sub

    <Fact>
    Public Sub PercentOfLastYearFillsTheBudgetCell()
        ' One last-year sales row with KINGAKU 123456 for store 1, division 1 and season 1, on day
        ' 10 of the month one year back.
        subPrepare("INSERT INTO URTZM (KAISYA, TENPO, BUMON, KISETU, S_DATE, KINGAKU, GENKA) VALUES (1, 1, 1, 1, " &
                   Today.AddYears(-1).ToString("yyyyMM") & "10, 123456, 100000);")
        Dim wstrPercent As String = Nothing, wobjBudget As Object = Nothing
        ' The steps from BudgetTest.fncLoad run first; this step runs on the grid they leave.
        subRunMain(BudgetTest.fncLoad().Concat({
            Sub()
                With fncMain().mrsYOSAN
                    .ActiveMRowIndex = 0
                    ' Moving ActiveCellKey off URIAGE_YSO commits the typed 110. The percent text
                    ' then shows "110%" and the budget becomes 123456 × 1.10 = 135801.6, which the
                    ' assert expects as 135801.
                    .ActiveCellKey = "URIAGE_YSO"
                    .Item(0, "URIAGE_YSO").Text = "110"
                    .ActiveCellKey = "URIAGE"
                    wstrPercent = .Item(0, "URIAGE_YSO").Text
                    wobjBudget = .Item(0, "URIAGE").Value
                    .ActiveMRowIndex = 1
                    .ActiveCellKey = "URIAGE_YSO"
                    ' Row 1 has no last-year sales. Entering and leaving its percent cell without
                    ' typing must yield the ", 0" part of the expected string.
                    .BeginEdit(False)
                    .EndEdit()
                    .ActiveCellKey = "URIAGE"
                    wstrPercent &= "," & .Item(1, "URIAGE_YSO").Text & .Item(1, "URIAGE").Value
                End With
            End Sub}).ToArray())
        Assert.Equal("110%, 0", wstrPercent)
        Assert.Equal(135801D, CDec(wobjBudget))
    End Sub

End Class
