' Lookups and the F12 writes.
Public Class BudgetTest

    Friend Shared ReadOnly gstrYMD As String = Today.ToString("yyyyMM") & "01"

    ''' <summary>Store 1, the type at index intKubn, this month, season 1: leaving the season loads the grid.</summary>
    Friend Shared Function fncLoad(Optional ByVal intKubn As Integer = 0, Optional ByVal strKisetu As String = "1") As Action()
        ' Each Action is one step for subRunMain, so tests Concat other steps before or after
        ' these. intKubn is an index into the type combo, not a code. The tests use 0 with the
        ' department rows of fncRows, and 1 and 2 for the supplier and staff types.
        Return {
            Sub() subType("txtTENPO", "1"),
            Sub() fncCtl(Of ComboBox)(fncMain(), "cmbKUBN").SelectedIndex = intKubn,
            Sub() subType("txtYYYYMM", Today.ToString("yyyyMM")),
            Sub() subType("txtKISETU", strKisetu)}
    End Function

    ''' <summary>Budget rows of store 1, department, this month, season 1.</summary>
    Friend Shared Function fncRows(ByVal strUriage1 As String, ByVal strUriage2 As String) As String
        ' Inserts two rows, codes 1 and 2. Their URIAGE is spliced in as raw SQL text, so callers
        ' pass numeric literals. SIIRE, ARARI and ZAIKO are fixed at 10, 20 and 30. The keys match
        ' the filter in fncStored, so every row inserted here is one that fncStored reads back.
        Return "INSERT INTO YOSAN (KAISYA, TENPO, KUBN, CD, YMD, KISETU, URIAGE, SIIRE, ARARI, ZAIKO) VALUES " &
               "(1, 1, 1, 1, " & gstrYMD & ", 1, " & strUriage1 & ", 10, 20, 30), (1, 1, 1, 2, " & gstrYMD & ", 1, " & strUriage2 & ", 10, 20, 30);"
    End Function

    Private Shared Function fncStored() As DataTable
        ' Ordered by CD, so Rows(0) is code 1 and Rows(1) is code 2. PGMID is read to tell the
        ' rows the screen rewrote from the rows it left alone.
        Return fncSQL("SELECT CD, URIAGE, SIIRE, PGMID FROM YOSAN WHERE KAISYA=1 AND TENPO=1 AND KUBN=1 AND KISETU=1 AND YMD=" & gstrYMD & " ORDER BY CD")
    End Function

    Private Shared Function fncLog() As String
        ' The log lives in gstrDir's LOG folder, named MATE plus today's yyyyMMdd. A missing file
        ' reads as "", so DoesNotContain passes and Contains fails when nothing was logged.
        Dim wstrFile = IO.Path.Combine(gstrDir, "LOG", "MATE" & Today.ToString("yyyyMMdd") & ".log")
        Return If(IO.File.Exists(wstrFile), IO.File.ReadAllText(wstrFile), "")
    End Function

    <Fact>
    Public Sub SeasonLoadsEveryCodeAndF12RegistersNew()
        subPrepare()
        Dim wstrName As String = Nothing, wstrMode As String = Nothing, wintRows As Integer, wstrMsg As String = Nothing
        Dim wstrConfirm As String = Nothing
        ' Loads an empty month, notes its name, mode and row count, edits grid row 1, presses F12
        ' and answers Yes. It then reads the message line, loads the same keys again and appends
        ' the new mode and the reloaded value to wstrMode.
        subRunMain(fncLoad().Concat({
            Sub()
                Dim wfrm = fncMain()
                wstrName = fncCtl(Of TextBox)(wfrm, "txtNM").Text
                wstrMode = wfrm.lbl処理区分.Text
                wintRows = wfrm.mrsYOSAN.MaxMRows
                ' Grid row 1 is code 2, as the check on fncStored().Rows(1) below shows.
                wfrm.mrsYOSAN.Item(1, "URIAGE").Value = 1500
            End Sub,
            Sub() subFkey(12),
            Sub() wstrConfirm = fncAnswer(DialogResult.Yes),
            Sub() wstrMsg = fncMain().CntFP.Controls.OfType(Of Label).First().Text}).Concat(fncLoad()).Concat({
            Sub() wstrMode &= fncMain().lbl処理区分.Text & fncMain().mrsYOSAN.Item(1, "URIAGE").Value}).ToArray())
        Assert.Equal("本店", wstrName)
        ' Three reads joined: new mode on the first load, change mode on the reload after F12, and
        ' 1500 from the reloaded grid. Together they show the next load sees the write.
        Assert.Equal(gstr新規処理 & gstr変更処理 & "1500", wstrMode)
        ' No budget rows were seeded, yet the grid holds two rows, one for each code listed for
        ' the default type.
        Assert.Equal(2, wintRows)
        Assert.Contains("新規登録処理", wstrConfirm)
        ' The message came from the first Label in CntFP. In the cntFkeyPanel stub that is the
        ' message line, the only Label the panel adds.
        Assert.Contains("を新規登録しました。", wstrMsg)
        Dim wdtb = fncStored()
        Assert.Equal(2, wdtb.Rows.Count)
        Assert.Equal(1500L, wdtb.Rows(1)("URIAGE"))
        ' Code 1 was never edited, yet it carries the program's PGMID. So a new registration
        ' writes every grid row, unlike the change case in the next test.
        Assert.Equal("SK1215", wdtb.Rows(0)("PGMID"))
        Assert.Contains("を予算マスターに新規登録しました。", fncLog())
        Assert.DoesNotContain(" ERR ", fncLog())
    End Sub

    <Fact>
    Public Sub RegisteredMonthLoadsInChangeModeAndF12WritesOnlyTheEditedRow()
        ' Every seeded row is marked PGMID 'OLD' so that any rewrite shows up. The BUMON insert
        ' adds one more master entry that has no budget row.
        subPrepare(fncRows("100", "200") & "UPDATE YOSAN SET PGMID = 'OLD'; INSERT INTO BUMON VALUES (1, 3, '雑貨');")
        Dim wstrMode As String = Nothing, wdecShown As Object = Nothing, wdecNoRow As Object = Nothing
        subRunMain(fncLoad().Concat({
            Sub()
                Dim wfrm = fncMain()
                wstrMode = wfrm.lbl処理区分.Text
                wdecShown = wfrm.mrsYOSAN.Item(1, "URIAGE").Value
                ' Grid row 2 is that extra entry. With no YOSAN row behind it, it is expected to
                ' show 0.
                wdecNoRow = wfrm.mrsYOSAN.Item(2, "URIAGE").Value
                wfrm.mrsYOSAN.Item(1, "URIAGE").Value = 250
            End Sub,
            Sub() subFkey(12),
            Sub() fncAnswer(DialogResult.Yes)}).ToArray())
        Assert.Equal(gstr変更処理, wstrMode)
        Assert.Equal(200D, CDec(wdecShown))
        Assert.Equal(0D, CDec(wdecNoRow))
        Dim wdtb = fncStored()
        ' Code 1 keeps 100 and 'OLD' while code 2 takes 250 and the program's PGMID. So in change
        ' mode only the edited row is written.
        Assert.Equal({100L, 250L}, {wdtb.Rows(0)("URIAGE"), wdtb.Rows(1)("URIAGE")})
        Assert.Equal({"OLD", "SK1215"}, {wdtb.Rows(0)("PGMID"), wdtb.Rows(1)("PGMID")})
        Assert.Contains("を予算マスターに変更登録しました。", fncLog())
    End Sub

    <Fact>
    Public Sub F8ThenF12DeletesTheMonth()
        subPrepare(fncRows("100", "200"))
        Dim wstrMsg As String = Nothing
        ' F8 is pressed before the keys are entered, so the month is loaded for deletion. F12 then
        ' removes every row of that month.
        subRunMain(New Action() {Sub() subFkey(8)}.Concat(fncLoad()).Concat({
            Sub() subFkey(12),
            Sub() fncAnswer(DialogResult.Yes),
            Sub() wstrMsg = fncMain().CntFP.Controls.OfType(Of Label).First().Text}).ToArray())
        Assert.Contains("を削除しました。", wstrMsg)
        Assert.Equal(0, fncStored().Rows.Count)
        Assert.Contains("を予算マスターから削除しました。", fncLog())
    End Sub

    <Fact>
    Public Sub AFailedWriteRollsBackAndIsLogged()
        ' The trigger aborts only code 2's insert, so code 1's row would stay if the rows were not
        ' written and undone together. An empty table afterwards shows both were rolled back.
        subPrepare("CREATE TRIGGER T BEFORE INSERT ON YOSAN WHEN NEW.CD = 2 BEGIN SELECT RAISE(ABORT, 'no'); END;")
        Dim wstrMsg As String = Nothing
        ' After the Yes answer, fncAnswer is called again with no argument to read the failure
        ' message.
        subRunMain(fncLoad().Concat({Sub() subFkey(12), Sub() fncAnswer(DialogResult.Yes), Sub() wstrMsg = fncAnswer()}).ToArray())
        Assert.Contains("の登録(削除)に失敗しました。", wstrMsg)
        Assert.Equal(0, fncStored().Rows.Count)
        Assert.Contains("ERR clsYOSAN", fncLog())
    End Sub

    <Fact>
    Public Sub NoAtTheConfirmationWritesNothing()
        subPrepare()
        subRunMain(fncLoad().Concat({Sub() subFkey(12), Sub() fncAnswer(DialogResult.No)}).ToArray())
        Assert.Equal(0, fncStored().Rows.Count)
    End Sub

    <Fact>
    Public Sub F6OnARegisteredMonthAndF7OnANewOneAreRefused()
        Dim wstrMsg6 As String = Nothing, wstrMsg7 As String = Nothing
        subPrepare(fncRows("100", "200"))
        ' F6 is pressed before loading a month that already has rows, and F7 before loading an
        ' empty one. The second subPrepare resets the data, so the second run starts with no rows.
        subRunMain(New Action() {Sub() subFkey(6)}.Concat(fncLoad()).Concat({Sub() wstrMsg6 = fncAnswer()}).ToArray())
        subPrepare()
        subRunMain(New Action() {Sub() subFkey(7)}.Concat(fncLoad()).Concat({Sub() wstrMsg7 = fncAnswer()}).ToArray())
        Assert.Equal("すでに予算登録済みです。", wstrMsg6)
        Assert.Equal("予算は未登録です。", wstrMsg7)
    End Sub

    <Fact>
    Public Sub StoreAndStaffLookups()
        Dim wstrUnknown As String = Nothing, wstrStaff As String = Nothing, wintMaster As Integer
        ' wblnEnabled starts True, so the Assert.False below can pass only if the last step ran
        ' and read a disabled store box.
        Dim wstrLocked As String = Nothing, wblnEnabled As Boolean = True
        subPrepare(subSet:=Sub(s) s.Xml担当者 = "00099")
        subRunMain(
            Sub()
                ' The master search is already open when the first step runs. Its master kind is
                ' saved before F1 closes it without a pick.
                wintMaster = fncForm(Of frmMASTER_GET.mfrmMASTER_GET)().mintInMaster
                subKey(fncForm(Of frmMASTER_GET.mfrmMASTER_GET)(), Keys.F1)
            End Sub,
            Sub() wstrStaff = fncMain().CntHP.mcntHP_NAME(9),
            Sub() subType("txtTENPO", "9"),
            Sub() wstrUnknown = fncCtl(Of TextBox)(fncMain(), "txtNM").Text)
        Assert.Equal(14, wintMaster)
        ' The staff code 00099 from the settings is not found, so the header's staff-name slot (9)
        ' shows the not-registered text.
        Assert.Equal("担当者未登録", wstrStaff)
        Assert.Equal("店舗未登録", wstrUnknown)
        ' This run fixes the processing store at 2 and uses staff code 00000. The test picks grid
        ' row 0 in the staff search with F12. It expects the header to show that staff's code and
        ' name, and the store box to hold store 2 with its name and be disabled.
        subPrepare(subSet:=Sub(s)
                               s.Xml処理店舗 = "2"
                               s.Xml担当者 = "00000"
                           End Sub)
        subRunMain(
            Sub()
                Dim wdgv = fncForm(Of frmMASTER_GET.mfrmMASTER_GET)().Controls.OfType(Of DataGridView)().First()
                wdgv.CurrentCell = wdgv.Rows(0).Cells(0)
                subKey(fncForm(Of frmMASTER_GET.mfrmMASTER_GET)(), Keys.F12)
            End Sub,
            Sub()
                wstrStaff = fncMain().CntHP.mcntHP_NAME(8) & fncMain().CntHP.mcntHP_NAME(9)
                wstrLocked = fncCtl(Of TextBox)(fncMain(), "txtTENPO").Text & fncCtl(Of TextBox)(fncMain(), "txtNM").Text
                wblnEnabled = fncCtl(Of TextBox)(fncMain(), "txtTENPO").Enabled
            End Sub)
        Assert.Equal("1山田 太郎", wstrStaff)
        Assert.Equal("2駅前店", wstrLocked)
        Assert.False(wblnEnabled)
    End Sub

    <Fact>
    Public Sub UnknownSeasonLeavesTheNameBlankAndLoadsNothing()
        subPrepare()
        ' Start values the step must overwrite, so both assertions fail if the step never ran.
        Dim wstrName As String = "x", wintRows As Integer = -1
        subRunMain(fncLoad(0, "9").Concat({
            Sub()
                wstrName = fncCtl(Of TextBox)(fncMain(), "txtKISETUnm").Text
                wintRows = fncMain().mrsYOSAN.MaxMRows
            End Sub}).ToArray())
        Assert.Equal("", wstrName)
        Assert.Equal(0, wintRows)
    End Sub

    <Fact>
    Public Sub SupplierAndStaffTypesListTheirCodes()
        subPrepare()
        Dim wstrCodes As String = ""
        ' Reused in two runs. Each run appends row 0's code, a comma, row 1's name and a
        ' semicolon.
        Dim wstepRead As Action = Sub() wstrCodes &= fncMain().mrsYOSAN.Item(0, "CD").Value & "," & fncMain().mrsYOSAN.Item(1, "NM").Value & ";"
        subRunMain(fncLoad(1).Concat({wstepRead}).ToArray())
        subRunMain(fncLoad(2).Concat({wstepRead}).ToArray())
        ' Runs between main-screen runs without subPrepare, so staff code 2 stays deleted for the
        ' third run, which reads row 0's name.
        fncSQL("DELETE FROM TANTO WHERE CD = 2")
        subRunMain(fncLoad(2).Concat({Sub() wstrCodes &= fncMain().mrsYOSAN.Item(0, "NM").Value}).ToArray())
        Assert.Equal("101,大阪物産;1,佐藤 花子;山田 太郎", wstrCodes)
        ' None of the three loads, including the one after the deletion, may log an error.
        Assert.DoesNotContain(" ERR ", fncLog())
    End Sub

End Class
