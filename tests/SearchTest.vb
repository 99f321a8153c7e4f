' Search, aggregation and output forms; the season search.
Public Class SearchTest

    ''' <summary>The form's list.</summary>
    Private Shared Function fncGrid(ByVal ctl As Control) As DataGridView
        If TypeOf ctl Is DataGridView Then Return CType(ctl, DataGridView)
        ' Depth-first through the control tree: returns the first DataGridView found, or Nothing
        ' when no child holds one.
        Return ctl.Controls.Cast(Of Control).Select(Function(c) fncGrid(c)).FirstOrDefault(Function(g) g IsNot Nothing)
    End Function

    Private Shared Function fncGridRows(ByVal frm As Form) As Integer
        ' Counts the rows of the first grid found on the form.
        Return fncGrid(frm).Rows.Count
    End Function

    <Fact>
    Public Sub F11InTheStoreFieldPicksAStore()
        subPrepare()
        Dim wintListed As Integer, wstrPicked As String = Nothing
        subRunMain(
            Sub()
                fncCtl(Of TextBox)(fncMain(), "txtTENPO").Focus()
                ' F11 with focus in the store field opens the master search form. The next step
                ' runs once that form is up, because subRunMain posts each step on its own tick.
                subFkey(11)
            End Sub,
            Sub()
                Dim wfrm = fncForm(Of frmMASTER_GET.mfrmMASTER_GET)()
                Dim wdgv = fncGrid(wfrm)
                wintListed = wdgv.Rows.Count
                ' The masters insert two stores, so row 1 is store 2 (駅前店). F12 on the search form
                ' returns it to the main screen's code and name fields.
                wdgv.CurrentCell = wdgv.Rows(1).Cells(0)
                subKey(wfrm, Keys.F12)
            End Sub,
            Sub() wstrPicked = fncCtl(Of TextBox)(fncMain(), "txtTENPO").Text & fncCtl(Of TextBox)(fncMain(), "txtNM").Text)
        Assert.Equal(2, wintListed)
        Assert.Equal("2駅前店", wstrPicked)
    End Sub

    <Fact>
    Public Sub ShiftF1OpensTheStaffSearch()
        subPrepare()
        Dim wintMaster As Integer, wintListed As Integer
        subRunMain(
            Sub() subFkey(13),
            Sub()
                ' The search form opened by Shift+F1 (subFkey 13) is expected to hold 14 here. The
                ' list should have two rows, matching the two TANTO rows in the masters.
                wintMaster = fncForm(Of frmMASTER_GET.mfrmMASTER_GET)().mintInMaster
                wintListed = fncGridRows(fncForm(Of frmMASTER_GET.mfrmMASTER_GET)())
            End Sub)
        Assert.Equal(14, wintMaster)
        Assert.Equal(2, wintListed)
    End Sub

    <Fact>
    Public Sub SeasonFillsLastYearOfTheSameStoreSeasonAndMonth()
        Dim wstrLast As String = Today.AddYears(-1).ToString("yyyyMM")
        ' Only the first two URTZM rows match store 1, season 1 and last year's month. They give
        ' sales 300000 + 200000 = 500000 and gross 500000 − (200000 + 180000) = 120000. The other
        ' rows differ in store, season or year and must be left out. The SITZM row for division 2
        ' gives 400000 on grid row 1.
        subPrepare("INSERT INTO URTZM (KAISYA, TENPO, BUMON, KISETU, S_DATE, KINGAKU, GENKA) VALUES " &
                   "(1, 1, 1, 1, " & wstrLast & "01, 300000, 200000), (1, 1, 1, 1, " & wstrLast & "20, 200000, 180000)," &
                   "(1, 2, 1, 1, " & wstrLast & "20, 7, 1), (1, 1, 1, 2, " & wstrLast & "20, 7, 1), (1, 1, 1, 1, " & Today.AddYears(-2).ToString("yyyyMM") & "20, 7, 1);" &
                   "INSERT INTO SITZM (KAISYA, TENPO, BUMON, KISETU, S_DATE, KINGAKU) VALUES (1, 1, 2, 1, " & wstrLast & "15, 400000);")
        Dim wstrZen As String = Nothing
        subRunMain(BudgetTest.fncLoad().Concat({
            Sub()
                With fncMain().mrsYOSAN
                    wstrZen = .Item(0, "URIAGE_ZEN").Value & "," & .Item(0, "ARARI_ZEN").Value & "," & .Item(1, "SIIRE_ZEN").Value
                End With
            End Sub}).ToArray())
        Assert.Equal("500000,120000,400000", wstrZen)
    End Sub

    <Fact>
    Public Sub F9ListsTheMonthsBudgetRows()
        ' A budget row dated next month is added to the two rows from fncRows. The count of 2
        ' shows that the F9 list keeps to the current month.
        subPrepare(BudgetTest.fncRows("100", "200") & "INSERT INTO YOSAN (KAISYA, TENPO, KUBN, CD, YMD, KISETU) VALUES (1, 1, 1, 3, " & Today.AddMonths(1).ToString("yyyyMM") & "01, 1);")
        Dim wintListed As Integer
        subRunMain(
            Sub() subFkey(9),
            Sub()
                wintListed = fncGridRows(fncForm(Of frmMate2_YOSAN_Out.mFrmMate2YOSAN_OUT)())
                ' F1 closes the list form before the harness shuts everything down.
                subKey(fncForm(Of frmMate2_YOSAN_Out.mFrmMate2YOSAN_OUT)(), Keys.F1)
            End Sub)
        Assert.Equal(2, wintListed)
    End Sub

    <Fact>
    Public Sub HomeInTheMonthFieldOpensTheBudgetList()
        subPrepare(BudgetTest.fncRows("100", "200"))
        Dim wintListed As Integer = -1
        subRunMain(
            Sub()
                fncCtl(Of TextBox)(fncMain(), "txtYYYYMM").Focus()
                ' Home with focus in the month field opens a different list form from the one F9
                ' opens.
                subKey(fncMain(), Keys.Home)
            End Sub,
            Sub() wintListed = fncGridRows(fncForm(Of frmYOSAN_Out.mFrmYOSAN_OUT)()))
        Assert.Equal(2, wintListed)
    End Sub

    <Fact>
    Public Sub SeasonSearchListsNarrowsByNameAndCodeAndPicks()
        ' Adds season 12 under key 3, so there are three seasons. Searching by code "1" then
        ' matches both 1 and 12.
        subPrepare("INSERT INTO SNAME VALUES (1, 3, 12, '冬物');")
        Dim wstrCounts As String = "", wstrPicked As String = Nothing, wstrNone As String = Nothing
        ' Builds a step that picks the radio button, types the text, presses F11 to search and
        ' appends the row count. Each call gives its own Action, so each search runs on its own
        ' tick.
        Dim wstepSearch As Func(Of String, String, Action) =
            Function(strRadio, strText) Sub()
                                            Dim wfrm = fncForm(Of FrmKISETU_GET)()
                                            fncCtl(Of RadioButton)(wfrm, strRadio).Checked = True
                                            fncCtl(Of TextBox)(wfrm, "NnsTxtSearch").Text = strText
                                            subKey(wfrm, Keys.F11)
                                            wstrCounts &= fncGridRows(wfrm) & ","
                                        End Sub
        subRunMain(
            Sub()
                fncCtl(Of TextBox)(fncMain(), "txtKISETU").Focus()
                subFkey(11)
            End Sub,
            Sub() wstrCounts = fncGridRows(fncForm(Of FrmKISETU_GET)()) & ",",
            Sub() fncCtl(Of TextBox)(fncForm(Of FrmKISETU_GET)(), "txtCond1_From").Text = "",
            wstepSearch("rdbCd", ""),
            wstepSearch("rdbNm", "冬"),
            wstepSearch("rdbCd", "9"),
            Sub() wstrNone = fncAnswer(),
            wstepSearch("rdbCd", "1"),
            Sub()
                Dim wfrm = fncForm(Of FrmKISETU_GET)()
                Dim wdgv = fncCtl(Of DataGridView)(wfrm, "dgvBody")
                ' After the code "1" search, row 1 is season 12 (冬物). That is what F12 writes
                ' back, giving "12冬物".
                wdgv.CurrentCell = wdgv.Rows(1).Cells(0)
                subKey(wfrm, Keys.F12)
            End Sub,
            Sub() wstrPicked = fncCtl(Of TextBox)(fncMain(), "txtKISETU").Text & fncCtl(Of TextBox)(fncMain(), "txtKISETUnm").Text,
            Sub()
                subFkey(3)
                fncCtl(Of TextBox)(fncMain(), "txtKISETU").Focus()
                subFkey(11)
            End Sub,
            Sub()
                Dim wdgv = fncCtl(Of DataGridView)(fncForm(Of FrmKISETU_GET)(), "dgvBody")
                wdgv.CurrentCell = wdgv.Rows(0).Cells(2)
                ' Raises the grid's protected OnCellContentClick through reflection, as a click on
                ' column 2 of row 0 would. The assert expects this to pick season 1.
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wdgv, {New DataGridViewCellEventArgs(2, 0)})
            End Sub,
            Sub() wstrPicked &= "," & fncCtl(Of TextBox)(fncMain(), "txtKISETU").Text)
        Assert.Equal("対象データは見つかりませんでした", wstrNone)
        Assert.Equal("3,3,1,0,2,", wstrCounts)
        Assert.Equal("12冬物,1", wstrPicked)
    End Sub

End Class
