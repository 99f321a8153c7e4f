'
'FrmKISETU_GET
'
Public Class FrmKISETU_GET
    ''' <summary>
    ''' Used here only in fncSQL_EXEC, to write an error log entry with the program ID and the
    ''' failing SQL.
    ''' </summary>
    Public mobjCmn As New clsCommDB.mclsCommDB
    '
    '外部パラメータ設定データ
    'データベースオブジェクト
    Public mcnnMate As New OracleClient.OracleConnection
    ''' <summary>
    ''' One command object is reused for every query: fncSQL_EXEC resets its text and connection
    ''' before each run.
    ''' </summary>
    Dim mcmdMate As New OracleClient.OracleCommand
    '
    'データ引渡用
    Public mintInMaster As Integer = 0      'マスター種
    ''' <summary>
    ''' Concatenated into the KAISYA filter of every query built by subNewSQL_Set.
    ''' </summary>
    Public mintInKaisya As Integer = 0      ' 会社コード
    Public mintIn処理店舗 As Integer = 0      ' 呼出し元処理店舗番号
    '
    Public mblnInCond1_Flag As Boolean = False      '範囲条件フラグ
    Public mstrInCond1_Name As String = " "          'コード範囲条件名称
    Public mlngInCond1_From As Long = 0         'コード範囲開始コード
    Public mlngInCond1_To As Long = 0         'コード範囲終了コード
    ''' <summary>
    ''' Read only when mblnInCond1_Flag is True; it enlarges the header by a further 30 pixels and
    ''' fills the Cond2 boxes. The SQL built in subNewSQL_Set reads only the Cond1 boxes.
    ''' </summary>
    Public mblnInCond2_Flag As Boolean = False      '範囲条件フラグ
    Public mstrInCond2_Name As String = " "          '範囲条件名称
    Public mlngInCond2_From As Long = 0         '範囲開始データ
    Public mlngInCond2_To As Long = 0         '範囲終了データ
    Public mblnInCond3_Flag As Boolean = False      '範囲条件フラグ
    Public mstrInCond3_Name As String = " "         '範囲条件名称
    Public mlngInCond3_From As Long = 0         '範囲開始データ
    Public mlngInCond3_To As Long = 0         '範囲終了データ
    '
    Public mlngInCd As Long = 0             '主コード

    Public mintInMasterSub As Integer = 0
    '
    '抽出項目用変数
    '
    'データ取得用引数(プロパティも同じ内容を持つ)
    Public mblnOutFlag As Boolean       '状態フラグ
    Public mlngOutCond1 As Long      'コード範囲開始コード
    Public mlngOutCond2 As Long      'コード範囲終了コード
    ''' <summary>
    ''' Filled from the SUB cell of the grid's current row. mstrOutNM below comes from its NM cell.
    ''' </summary>
    Public mlngOutCD As Long         '返しコード
    Public mstrOutCD As String          '返しコード
    Public mstrOutNM As String          '返し名称１（漢字名称）
    Public mstrOutNM2 As String          '返し名称２（カナ名称)
    '
    Dim mdtbName As New DataTable

    Private Structure INI_Data  'マスターINIファイル用
        Dim intMain As Integer      'メイン種
        Dim intSub As Integer       'サブ種
        Dim strTitle As String      '画面Title設定用
        Dim strName1 As String      '名称1
        Dim strName2 As String      '名称2
        Dim strName3 As String      '名称3
        Dim strName4 As String      '名称4
        Dim strName5 As String      '名称5
        Dim intSerPos As Integer    'イニシャル検索位置
        Dim intSerType As Integer   'イニシャル検索タイプ(0:前方一致 1:部分一致）
    End Structure

    ''' <summary>
    ''' The Ser fields below are read in mfrm_Load: mintSerPos 0 selects code search, any other
    ''' value name search. mintSerType 0 selects prefix match, any other value partial match.
    ''' </summary>
    Dim mintMain As Integer         'メイン種
    Dim mintSub As Integer          'サブ種
    Dim mstrTitle As String         '画面Title設定用
    Dim mstrName1 As String         '名称1
    Dim mstrName2 As String         '名称2
    Dim mstrName3 As String         '名称3
    Dim mstrName4 As String         '名称4
    Dim mstrName5 As String         '名称5
    Dim mintSerPos As Integer       'イニシャル検索位置
    Dim mintSerType As Integer      'イニシャル検索タイプ(0:前方一致 1:部分一致）

    Dim dtbIni_data() As INI_Data   'マスターINIファイル用
    Dim mintIni_max As Integer
    Dim mstrIni_File As String      'INIファイル名（フルパス）

    Dim mstrCD As String       '入力されたコード保持
    ''' <summary>
    ''' subEdit_Selection sets 1 for code search and 2 for name search. pnlCd_Kana_Ctrl resets it to
    ''' 0.
    ''' </summary>
    Dim mintSearchMode As Integer   '検索処理モード　0=前方一致　1=部分一致
    Dim mstrSearch1 As String    '検索文字列１　（コード検索用)
    Dim mstrSearch2 As String    '検索文字列２　(名称検索用）

    ''' <summary>
    ''' The final query is mstrSQL_Main, then optionally mstrSQL_Where, then mstrSQL_Order.
    ''' mstrSQL_Where is appended after the last condition of mstrSQL_Main, so it must begin with
    ''' AND.
    ''' </summary>
    Dim mstrSQL As String       'SQL領域
    Dim mstrSQL_Main As String    'メインSQL領域
    Dim mstrSQL_Where As String   'WHERE句領域
    Dim mstrSQL_Order As String   'Order By句

    Dim mAryList As ArrayList       '配列リスト
    ''' <summary>
    ''' Created anew in mfrm_Shown, then cleared and reloaded by each fncSQL_EXEC call. It is the
    ''' grid's DataSource.
    ''' </summary>
    Dim mDBTable As DataTable      '読込みDataTable
    ''' <summary>
    ''' Reset to False in mfrm_Shown so the grid columns are built once, on the first successful
    ''' query.
    ''' </summary>
    Dim blnDataGrid_set As Boolean    'DataGrid列設定フラグ

    ''' <summary>
    ''' Hold the range read back from the text boxes in subNewSQL_Set. The To values close the
    ''' BETWEEN clause.
    ''' </summary>
    Dim mlngCond1_From As Long
    Dim mlngCond1_To As Long
    Dim mlngCond2_From As Long
    Dim mlngCond2_To As Long
    Dim mlngCond3_From As Long
    Dim mlngCond3_To As Long

    ''' <summary>
    ''' Passed to the error log as the program ID when a query fails.
    ''' </summary>
    Const mstrPGMID As String = "FrmKISETU_GET"


    ''' <summary>
    ''' Releases the table that mfrm_Shown created.
    ''' </summary>
    Private Sub mfrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'フォーム終了時の明示的終了確認
        mDBTable.Dispose()
    End Sub

    ''' <summary>
    ''' Load sets KeyPreview, so these function keys reach the form whichever control has focus.
    ''' Each key acts only while its button is visible, so F3 and F12 do nothing until a search has
    ''' produced results.
    ''' </summary>
    Private Sub mfrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                             Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' Same effect as the exit button: no selection is returned and the dialog result
                ' is Cancel.
                If cmdExit.Visible = True Then
                    mblnOutFlag = False
                    mlngInCd = 0
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                End If
                Exit Sub
            Case Keys.F3
                If cmdCancel.Visible = True Then
                    subProc_Cancel()
                End If
                Exit Sub
            Case Keys.F11
                If cmdSearch1.Visible = True Then
                    subSearch_Syori()
                End If
                Exit Sub
            Case Keys.F12
                If cmdSelect.Visible = True Then
                    ' Same as the select button: copy the current row to the output fields, then
                    ' close.
                    subOutData_Set()
                    Me.Close()
                End If
                Exit Sub
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub cmdExit_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        mblnOutFlag = False
        mlngInCd = 0
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        '
        Me.Close()  '閉じる
    End Sub

    Private Sub cmdCancel_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        subProc_Cancel()
    End Sub

    ''' <summary>
    ''' Both search buttons run the same search.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        '検索ボタン　使用しない
        subSearch_Syori()
    End Sub

    Private Sub cmdSearch1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch1.Click
        subSearch_Syori()
    End Sub

    Private Sub cmdSelect_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        '選択ボタンクリックイベント
        subOutData_Set()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Layout depends on the Cond flags, which the caller must set before showing the form. The
    ''' query itself is not run here but in mfrm_Shown, after the form is visible.
    ''' </summary>
    Private Sub mfrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォーム設定
        With Me
            .KeyPreview = True                           'キーイベントをフォームで処理
            .StartPosition = FormStartPosition.CenterScreen     '画面中央表示
            .MaximizeBox = False                         '最大化ボタン不許可
            .MinimizeBox = False                         '最小化ボタン不許可
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        End With
        '
        'データグリッド部の初期セット
        With dgvBody
            .AllowUserToResizeRows = False           '行の高さ調整をさせない
            .RowHeadersVisible = False               '行ヘッダを表示しない
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect        '行選択
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
        End With

        txtCond1_From.Text = Nothing
        txtCond1_To.Text = Nothing
        txtCond2_From.Text = Nothing
        txtCond2_To.Text = Nothing

        lblCond1.Visible = False
        txtCond1_From.Visible = False
        Label1.Visible = False
        txtCond1_To.Visible = False
        lblCond2.Visible = False
        txtCond2_From.Visible = False
        Label2.Visible = False
        txtCond2_To.Visible = False

        ' Base layout with no range row. The header is 100 pixels high and the grid starts at 144.
        pnlFoot.Top = 380
        dgvBody.Top = 144
        pnlHead.Height = 100
        pnlCd_Kana.Top = 10
        pnlLik.Top = 60
        NnsTxtSearch.Top = 36
        cmdSearch.Top = 56
        Me.Height = 480

        ' With a Cond1 range row, the header grows by 40 and everything below moves down by 40.
        ' For example, the grid goes from 144 to 184 and the form from 480 to 550… no: from 480 to
        ' 520. A Cond2 row adds another 30, giving a grid at 214 and a form at 550.
        If mblnInCond1_Flag = True Then
            pnlFoot.Top = 420
            dgvBody.Top = 184
            pnlHead.Height = 140
            pnlCd_Kana.Top = 44
            pnlLik.Top = 94
            NnsTxtSearch.Top = 69
            cmdSearch.Top = 96
            Me.Height = 520

            lblCond1.Visible = True
            txtCond1_From.Visible = True
            Label1.Visible = True
            txtCond1_To.Visible = True
            lblCond1.Text = mstrInCond1_Name
            ' The trailing 0 in the pattern keeps zero as "0" rather than blank. For example, 0
            ' becomes "0" and 250 becomes "250", up to 13 digits.
            txtCond1_From.Text = Format(mlngInCond1_From, "############0")
            txtCond1_To.Text = Format(mlngInCond1_To, "############0")

            If mblnInCond2_Flag = True Then
                pnlFoot.Top = 450
                dgvBody.Top = 214
                pnlHead.Height = 170
                pnlCd_Kana.Top = 75
                pnlLik.Top = 125
                NnsTxtSearch.Top = 100
                cmdSearch.Top = 125

                Me.Height = 550

                lblCond2.Text = mstrInCond2_Name
                txtCond2_From.Text = Format(mlngInCond2_From, "############0")
                txtCond2_To.Text = Format(mlngInCond2_To, "############0")
            End If
        Else
            ' The boxes are filled even when hidden, because subNewSQL_Set reads the range from
            ' them. With the default 0 and 0, the query becomes SUB BETWEEN 0 AND 0.
            txtCond1_From.Text = Format(mlngInCond1_From, "############0")
            txtCond1_To.Text = Format(mlngInCond1_To, "############0")
            txtCond2_From.Text = Format(mlngInCond2_From, "############0")
            txtCond2_To.Text = Format(mlngInCond2_To, "############0")
        End If

        If mintSerPos = 0 Then      '初期検索位置による選択　0＝コード検索　1＝名称検索
            rdbCd.Checked = True
        Else
            rdbNm.Checked = True
        End If

        If mintSerType = 0 Then     '初期検索タイプによる選択　0＝前方一致 1＝部分一致
            rdbFront.Checked = True
        Else
            rdbPart.Checked = True
        End If

        lblTITLE.Text = "季節検索"

        ' Starts in the search-entry phase: the grid and the selection buttons stay hidden until a
        ' query returns rows.
        subChangeState(0)           '検索条件入力状態へ
    End Sub

    ''' <summary>
    ''' The table must exist before fncSQL_EXEC loads into it. Selecting Rows(0) is reached only
    ''' when fcGet_Exec returned True, which requires at least one row.
    ''' </summary>
    Private Sub mfrm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'マスタ検索
        mDBTable = New DataTable

        subNewSQL_Set(mintInMaster)      'SQL部 初期セット

        blnDataGrid_set = False       '画面クリア後　データグリッド未設定

        If fcGet_Exec() = True Then                     '抽出有りの時
            subChangeState(1)                           '検索結果入力状態へ
            dgvBody.Select()
            dgvBody.Rows(0).Cells(0).Selected = True
            NnsTxtSearch.Focus()
        Else
            NnsTxtSearch.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the base query from scratch each time, so edits to the range boxes take effect on
    ''' the next search. It also clears any previous WHERE fragment.
    ''' </summary>
    Private Sub subNewSQL_Set(ByVal intMaster As Integer)
        'メインのSQL部を作成する
        mstrSQL = " "
        mstrSQL_Main = " "
        mstrSQL_Where = " "

        ' The range comes from the text boxes, not the public fields. A box left empty or not
        ' holding a number reads as 0.
        mlngCond1_From = Val(txtCond1_From.Text)
        mlngCond1_To = Val(txtCond1_To.Text)

        ' NVL turns a null SUB into 0 and a null NM into a space. This lets subOutData_Set convert
        ' and copy the selected cells without meeting DBNull.
        mstrSQL_Main += " SELECT "
        mstrSQL_Main += "        NVL(SUB       ,0  ) AS SUB "
        mstrSQL_Main += "       ,NVL(NM        ,' ') AS NM "
        mstrSQL_Main += "   FROM SNAME A"
        mstrSQL_Main += " WHERE KAISYA = " & mintInKaisya
        mstrSQL_Main += "   AND MAIN =  3 "
        ' For example, boxes holding 100 and 199 give SUB BETWEEN 100 AND 199. If From is greater
        ' than To, no rows match.
        mstrSQL_Main += "   AND SUB BETWEEN " & mlngCond1_From & " AND " & mlngCond1_To
        '
        '
        mstrSQL_Order = " ORDER BY 1 "
        ' Default query with only the company, main and range filters and no search-text filter.
        mstrSQL = mstrSQL_Main & mstrSQL_Order
    End Sub

    ''' <summary>
    ''' Runs a search from the current range boxes and search text. Empty text means only the base
    ''' filters apply.
    ''' </summary>
    Private Sub subSearch_Syori()
        mstrSQL = ""
        mstrSQL_Where = ""
        subNewSQL_Set(mintInMaster) 'SQL生成部分をセット
        ' The length is checked before trimming. Text of only spaces still goes to
        ' subEdit_Selection, where it trims to empty and becomes a bare "%" pattern that matches
        ' every row.
        If NnsTxtSearch.Text.Length = 0 Then
            mstrSQL = mstrSQL_Main & mstrSQL_Order
        Else
            subEdit_Selection()
            mstrSQL = mstrSQL_Main & " " & mstrSQL_Where & mstrSQL_Order      'SQL確定
        End If

        ' On failure nothing more is changed here, because fcGet_Exec has already hidden the grid
        ' and the selection buttons.
        If fcGet_Exec() = True Then                     '抽出有りの時
            subChangeState(1)                           '検索結果入力状態へ
            dgvBody.Select()
            dgvBody.Rows(0).Cells(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Applies only in half-width mode, which pnlCd_Kana_Ctrl sets for code search. For example,
    ''' "0" or "-5" is cleared, while "12" is kept.
    ''' </summary>
    Private Sub NnsTxtSearch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NnsTxtSearch.Validated
        '数値モードの時０を表示しない
        If (NnsTxtSearch.Text.Trim.Length > 0) AndAlso (NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角) Then
            If CInt(NnsTxtSearch.Text.TrimEnd) <= 0 Then
                NnsTxtSearch.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching between the two radio buttons fires both handlers. pnlCd_Kana_Ctrl reads the
    ''' current checked state, so running it twice gives the same result.
    ''' </summary>
    Private Sub rdbCd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbCd.CheckedChanged
        pnlCd_Kana_Ctrl()           '検索条件パネル内コントロール操作
        NnsTxtSearch.Focus()        '入力フィールドへフォーカス
    End Sub

    Private Sub rdbNm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbNm.CheckedChanged
        pnlCd_Kana_Ctrl()           '検索条件パネル内コントロール操作
        NnsTxtSearch.Focus()        '入力フィールドへフォーカス
    End Sub

    ''' <summary>
    ''' Code search switches to partial match, half-width input of at most 3 characters, with the
    ''' IME off. Name search switches to prefix match, hiragana IME, and at most 20 characters and
    ''' 20 bytes. Both modes clear the search text.
    ''' </summary>
    Private Sub pnlCd_Kana_Ctrl()
        If rdbCd.Checked = True Then
            rdbFront.Checked = False
            rdbPart.Visible = True
            rdbPart.Checked = True
            NnsTxtSearch.Text = ""
            NnsTxtSearch.ImeMode = Windows.Forms.ImeMode.Disable
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
            NnsTxtSearch.MaxLength = 3
            mintSearchMode = 0
        Else
            rdbFront.Checked = True
            rdbPart.Checked = False
            rdbPart.Visible = True
            NnsTxtSearch.Text = ""
            NnsTxtSearch.ImeMode = Windows.Forms.ImeMode.Hiragana
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.入力可
            NnsTxtSearch.NnsFormat = ""
            NnsTxtSearch.MaxLength = 20
            NnsTxtSearch.NnsMaxByte = 20
            mintSearchMode = 0
        End If
    End Sub

    ''' <summary>
    ''' Mode 0 is the search-entry phase; any other value is the result-selection phase.
    ''' </summary>
    Private Sub subChangeState(ByVal mode As Integer)
        If mode = 0 Then
            '検索条件入力フェーズへ
            dgvBody.Visible = False
            cmdCancel.Visible = False
            lblCancel.Visible = False
            cmdSelect.Visible = False
            lblSelect.Visible = False

            NnsTxtSearch.Text = ""

            NnsTxtSearch.Focus()    'コード入力欄にフォーカスセット
        Else
            '検索結果選択フェーズへ
            dgvBody.Visible = True
            cmdCancel.Visible = True
            lblCancel.Visible = True
            cmdSelect.Visible = True
            lblSelect.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Has the same visible effect as subChangeState(0). The grid keeps its bound data, which the
    ''' next successful search replaces.
    ''' </summary>
    Private Sub subProc_Cancel()
        '中止処理　検索モードへ
        dgvBody.Visible = False
        NnsTxtSearch.Text = ""
        cmdCancel.Visible = False
        lblCancel.Visible = False
        cmdSelect.Visible = False
        lblSelect.Visible = False

        NnsTxtSearch.Focus()     'コード入力欄にフォーカスセット
    End Sub

    ''' <summary>
    ''' Builds mstrSQL_Where from the search text and the radio buttons. For example, code search
    ''' with partial match on "12" gives " AND A.SUB LIKE '%12%'". Name search with prefix match on
    ''' a string x gives " AND A.NM LIKE 'x%'".
    ''' </summary>
    Private Sub subEdit_Selection()
        mintSearchMode = 0    '検索モードクリア
        mstrSearch1 = ""    '検索文字列１　（コード検索用)
        mstrSearch2 = ""    '検索文字列２　(名称検索用）
        If rdbCd.Checked = True Then
            mintSearchMode = 1
            mstrSearch1 = NnsTxtSearch.Text.Trim    '入力された文字列を取得
        Else
            mintSearchMode = 2
            mstrSearch2 = NnsTxtSearch.Text.Trim    '入力された文字列を取得
        End If
        ' Both strings get wildcards, but only the one that matches mintSearchMode is used below.
        If rdbFront.Checked = True Then
            '前方一致、後方に"%"を加える
            mstrSearch1 += "%"
            mstrSearch2 += "%"
        Else
            '部分一致、前後に"%"を加える
            mstrSearch1 = "%" & mstrSearch1 & "%"
            mstrSearch2 = "%" & mstrSearch2 & "%"
        End If
        'WHERE句作成
        If mintSearchMode = 1 Then          'コード検索の場合
            ' Doubling single quotes keeps the input inside the SQL literal, so O'Neil becomes
            ' O''Neil. Any % or _ typed by the user still acts as a LIKE wildcard.
            mstrSQL_Where = " AND A.SUB  LIKE '" & mstrSearch1.Replace("'", "''") & "'   "
        Else                              '名称検索の場合
            mstrSQL_Where = " AND A.NM  LIKE  '" & mstrSearch2.Replace("'", "''") & "' "
        End If
    End Sub


    ''' <summary>
    ''' Runs mstrSQL and binds the result to the grid. It returns False on a database error, on zero
    ''' rows, or when the user declines a large result. On True the selection buttons are visible
    ''' and the grid holds the rows.
    ''' </summary>
    Private Function fcGet_Exec() As Boolean
        'データ検索処理
        Me.Refresh()

        If fncSQL_EXEC(mstrPGMID, mstrSQL) = True Then        'SQL実行
            ' Hides the results first, so they stay hidden on every False return below.
            dgvBody.Visible = False
            cmdCancel.Visible = False
            lblCancel.Visible = False
            cmdSelect.Visible = False
            lblSelect.Visible = False

            If mDBTable.Rows.Count = 0 Then
                'データが見つかりません
                MsgBox("対象データは見つかりませんでした")
                NnsTxtSearch.Focus()
                Return False
            End If
            ' The prompt appears only above 500 rows: 501 rows asks, 500 does not. Answering No
            ' discards the result.
            If mDBTable.Rows.Count > 500 Then
                If MsgBox("対象データが多すぎます。" & vbCrLf & vbCrLf &
                           "抽出件数 : " & Format(mDBTable.Rows.Count, "000000") & " 件です。" & vbCrLf & vbCrLf &
                           "              続行しますか？？", MsgBoxStyle.YesNo, "注意") = MsgBoxResult.No Then
                    NnsTxtSearch.Focus()
                    Return False
                End If
            End If
            cmdCancel.Visible = True
            lblCancel.Visible = True
            cmdSelect.Visible = True
            lblSelect.Visible = True

            'データグリッド作成されていない時は作成
            If blnDataGrid_set = False Then
                ' The column layout is chosen by master type. The two layouts differ in the key
                ' column's name and the second column's header.
                If Me.mintInMaster = 29 Then
                    subDataGrid_Set()
                Else
                    subDataGrid_HINBANSet()
                End If
            End If

            '一覧数によるdgvBody幅の設定
            If mDBTable.Rows.Count < 10 Then
                dgvBody.Width = 392
            Else
                dgvBody.Width = 409
            End If

            ' Bound after the columns exist, so the DataPropertyName values map the SUB and NM
            ' fields onto them.
            dgvBody.DataSource = mDBTable
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds three columns in a fixed order: key, name, then a select button at index 2, which
    ''' dgvbody_CellContentClick relies on.
    ''' </summary>
    Private Sub subDataGrid_Set()
        'データグリッドの設定
        Dim intCnt As Integer = 0

        Dim TxtColNm As New DataGridViewTextBoxColumn
        Dim BtnColSLCT As New DataGridViewButtonColumn
        '列情報の削除
        For intCnt = dgvBody.Columns.Count - 1 To 0 Step -1
            dgvBody.Columns.RemoveAt(intCnt)
        Next

        'キー項目＝コード　セット
        TxtColNm.Name = "CD"
        TxtColNm.DataPropertyName = "CD"
        TxtColNm.SortMode = DataGridViewColumnSortMode.Automatic
        TxtColNm.Width = 90
        TxtColNm.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        TxtColNm.HeaderText = mstrName1
        TxtColNm.HeaderText = "コード"
        dgvBody.Columns.Insert(0, TxtColNm)      'データグリッドに列を追加
        TxtColNm = Nothing

        'NM漢字　
        TxtColNm = New DataGridViewTextBoxColumn
        TxtColNm.Name = "NM"
        TxtColNm.DataPropertyName = "NM"
        TxtColNm.SortMode = DataGridViewColumnSortMode.Automatic
        TxtColNm.Width = 249
        TxtColNm.HeaderText = mstrName2
        TxtColNm.HeaderText = "企画明細名"
        dgvBody.Columns.Insert(1, TxtColNm)      'データグリッドに列を追加

        '選択ボタン項目　セット
        BtnColSLCT.Width = 50
        BtnColSLCT.HeaderText = "選択"

        BtnColSLCT.Text = "選択"

        ' Shows the column's Text on every row's button instead of a cell value.
        BtnColSLCT.UseColumnTextForButtonValue = True          '行とは共有しない  　
        dgvBody.Columns.Insert(2, BtnColSLCT)      'データグリッドに列を追加

        blnDataGrid_set = True      'データグリッド列設定済み
    End Sub

    ''' <summary>
    ''' Same structure as subDataGrid_Set, but the key column is named SUB to match the query's
    ''' alias. subOutData_Set reads that name.
    ''' </summary>
    Private Sub subDataGrid_HINBANSet()
        'データグリッドの設定
        Dim intCnt As Integer = 0

        Dim TxtColNm As New DataGridViewTextBoxColumn
        Dim BtnColSLCT As New DataGridViewButtonColumn
        '列情報の削除
        For intCnt = dgvBody.Columns.Count - 1 To 0 Step -1
            dgvBody.Columns.RemoveAt(intCnt)
        Next
        'キー項目＝コード　セット
        TxtColNm.Name = "SUB"
        TxtColNm.DataPropertyName = "SUB"
        TxtColNm.SortMode = DataGridViewColumnSortMode.Automatic
        TxtColNm.Width = 90
        TxtColNm.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        TxtColNm.HeaderText = mstrName1
        TxtColNm.HeaderText = "コード"
        dgvBody.Columns.Insert(0, TxtColNm)      'データグリッドに列を追加
        TxtColNm = Nothing

        'NM漢字　
        TxtColNm = New DataGridViewTextBoxColumn
        TxtColNm.Name = "NM"
        TxtColNm.DataPropertyName = "NM"
        TxtColNm.SortMode = DataGridViewColumnSortMode.Automatic
        TxtColNm.Width = 249
        TxtColNm.HeaderText = mstrName2
        TxtColNm.HeaderText = "季節名"
        dgvBody.Columns.Insert(1, TxtColNm)      'データグリッドに列を追加


        '選択ボタン項目　セット
        BtnColSLCT.Width = 50
        BtnColSLCT.HeaderText = "選択"

        BtnColSLCT.Text = "選択"

        BtnColSLCT.UseColumnTextForButtonValue = True          '行とは共有しない  　
        dgvBody.Columns.Insert(2, BtnColSLCT)      'データグリッドに列を追加

        blnDataGrid_set = True      'データグリッド列設定済み
    End Sub

    ''' <summary>
    ''' Loads the query result into mDBTable and returns True. On any exception it logs the program
    ''' ID and SQL and returns False. If ExecuteReader fails, Clear is never reached, so the table
    ''' keeps its previous rows.
    ''' </summary>
    Private Function fncSQL_EXEC(ByVal strPROGID As String, ByVal strSQL As String) As Boolean
        'SQL処理実行
        Dim drdData As OracleClient.OracleDataReader = Nothing
        '
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdData = mcmdMate.ExecuteReader
            mDBTable.Clear()
            ' OverwriteChanges replaces the row values with the values loaded from the reader.
            mDBTable.Load(drdData, LoadOption.OverwriteChanges)
            fncSQL_EXEC = True
        Catch ex As Exception
            mobjCmn.psbログ出力ERR(strPROGID, strSQL, Nothing)
            fncSQL_EXEC = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Double-clicking any cell returns the current row, the same as the select button.
    ''' </summary>
    Private Sub dgvbody_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellDoubleClick
        'ダブルクリック時
        '選択ボタンクリックイベント
        subOutData_Set()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in the grid returns the current row and closes the form.
    ''' </summary>
    Private Sub dgvbody_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvBody.KeyDown
        'KeyDown時
        '選択ボタンクリックイベント
        If e.KeyCode = Keys.Enter Then
            subOutData_Set()
            Me.Close()
        End If
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '選択ボタンクリックイベント
        subOutData_Set()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Index 2 is the select-button column that both grid setups insert.
    ''' </summary>
    Private Sub dgvbody_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellContentClick
        If e.ColumnIndex = 2 Then
            subOutData_Set()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies the current row to the output fields. Every caller closes the form afterwards, and
    ''' DialogResult is not set on this path, so callers should check mblnOutFlag.
    ''' </summary>
    Private Sub subOutData_Set()
        mblnOutFlag = True
        ' CurrentRow must exist. The NVL in the query guarantees the cell holds a value for CLng.
        mlngOutCD = CLng(dgvBody.CurrentRow.Cells("SUB").Value)
        mstrOutNM = dgvBody.CurrentRow.Cells("NM").Value.ToString
    End Sub

End Class
