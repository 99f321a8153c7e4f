' Stand-in for the maker's frmMASTER_GET master search form (not available): lists the codes and
' names of one master (3 stores TENPO, 14 staff TANTO) of the caller's company within the caller's
' code range and hands back the row picked (double click, Enter, F12); F1 closes without a pick.
Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits System.Windows.Forms.Form

        'データベースオブジェクト（呼出し元から設定）
        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB

        'データ引渡用
        Public mintInMaster As Integer = 0          'マスター種 3=店舗 14=担当者
        Public mintInKaisya As Integer = 0          '会社コード

        Public mblnInCond1_Flag As Boolean = False  '範囲条件フラグ（画面表示）
        Public mstrInCond1_Name As String = ""      'コード範囲条件名称
        Public mlngInCond1_From As Long = 0         'コード範囲開始コード
        Public mlngInCond1_To As Long = 0           'コード範囲終了コード
        Public mblnInCond2_Flag As Boolean = False  '範囲条件フラグ（画面表示）
        Public mstrInCond2_Name As String = ""      '範囲条件名称
        Public mlngInCond2_From As Long = 0         '範囲開始データ
        Public mlngInCond2_To As Long = 0           '範囲終了データ

        '返し値
        Public mblnOutFlag As Boolean = False       '選択フラグ
        Public mlngOutCD As Long = 0                '返しコード
        Public mstrOutNM As String = ""             '返し名称

        Private lblTITLE As System.Windows.Forms.Label
        Private lblCond1 As System.Windows.Forms.Label
        Private lblCond2 As System.Windows.Forms.Label
        Private WithEvents dgvBody As System.Windows.Forms.DataGridView

        Const mstrPGMID As String = "frmMASTER_GET"

        Public Sub New()
            Dim wpnlHead As New System.Windows.Forms.Panel
            Dim wlblFoot As New System.Windows.Forms.Label
            Dim wcolCD As New System.Windows.Forms.DataGridViewTextBoxColumn
            Dim wcolNM As New System.Windows.Forms.DataGridViewTextBoxColumn

            With Me
                .KeyPreview = True
                .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                .MaximizeBox = False
                .MinimizeBox = False
                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                .Width = 420
                .Height = 480
            End With

            lblTITLE = New System.Windows.Forms.Label
            lblTITLE.SetBounds(10, 8, 380, 22)
            lblTITLE.Font = New System.Drawing.Font(Me.Font.FontFamily, 12, System.Drawing.FontStyle.Bold)
            lblCond1 = New System.Windows.Forms.Label
            lblCond1.SetBounds(10, 34, 380, 18)
            lblCond2 = New System.Windows.Forms.Label
            lblCond2.SetBounds(10, 54, 380, 18)
            wpnlHead.Dock = System.Windows.Forms.DockStyle.Top
            wpnlHead.Height = 76
            wpnlHead.Controls.AddRange(New System.Windows.Forms.Control() {lblTITLE, lblCond1, lblCond2})

            wlblFoot.Dock = System.Windows.Forms.DockStyle.Bottom
            wlblFoot.Height = 24
            wlblFoot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            wlblFoot.Text = "F1:終了　F12:選択（Enter・ダブルクリック）"

            wcolCD.Name = "CD"
            wcolCD.DataPropertyName = "CD"
            wcolCD.HeaderText = "コード"
            wcolCD.Width = 90
            wcolCD.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
            wcolNM.Name = "NM"
            wcolNM.DataPropertyName = "NM"
            wcolNM.HeaderText = "名称"
            wcolNM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill

            dgvBody = frmMate2_YOSAN_Out.fnc一覧Grid()
            dgvBody.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {wcolCD, wcolNM})

            Me.Controls.Add(dgvBody)
            Me.Controls.Add(wpnlHead)
            Me.Controls.Add(wlblFoot)
        End Sub

        ''' <summary>
        ''' Every show starts with no pick and lists the master afresh, since the program keeps one
        ''' instance and changes the master and range between shows.
        ''' </summary>
        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            mblnOutFlag = False
            subScreen_Set()
            subList_Load()
            Me.ActiveControl = dgvBody
            Return MyBase.ShowDialog()
        End Function

        Private Sub subScreen_Set()
            '条件表示　フラグが立っている範囲のみ表示（Cond2はCond1表示時のみ）
            Select Case mintInMaster
                Case 3
                    lblTITLE.Text = "店舗検索"
                Case 14
                    lblTITLE.Text = "担当者検索"
                Case Else
                    lblTITLE.Text = "マスター検索"
            End Select
            Me.Text = lblTITLE.Text

            lblCond1.Visible = mblnInCond1_Flag
            lblCond2.Visible = mblnInCond1_Flag AndAlso mblnInCond2_Flag
            lblCond1.Text = mstrInCond1_Name & " " & mlngInCond1_From & " ～ " & mlngInCond1_To
            lblCond2.Text = mstrInCond2_Name & " " & mlngInCond2_From & " ～ " & mlngInCond2_To
        End Sub

        ''' <summary>
        ''' The code range applies whether shown or not, as in the program's own season search, except
        ''' that 0 to 0 (the values the caller resets to before a search without a range, e.g. staff)
        ''' means no range was given and every code is listed.
        ''' </summary>
        Private Sub subList_Load()
            Dim wstrTable As String
            Dim wdtbList As DataTable = Nothing

            Select Case mintInMaster
                Case 3
                    wstrTable = "TENPO"
                Case 14
                    wstrTable = "TANTO"
                Case Else
                    wstrTable = Nothing
            End Select

            dgvBody.DataSource = Nothing
            If wstrTable Is Nothing Then
                MsgBox("マスター種 " & mintInMaster & " は検索できません")
                Exit Sub
            End If

            Try
                If mlngInCond1_From = 0 And mlngInCond1_To = 0 Then
                    wdtbList = fncDB_Master(mcnnMate, wstrTable, mintInKaisya)
                Else
                    wdtbList = fncDB_Master(mcnnMate, wstrTable, mintInKaisya, mlngInCond1_From, mlngInCond1_To)
                End If
            Catch ex As Exception
                mobjCmn.psbログ出力ERR(mstrPGMID, wstrTable, ex)
                Exit Sub
            End Try

            dgvBody.DataSource = wdtbList
            If wdtbList.Rows.Count = 0 Then
                MsgBox("対象データは見つかりませんでした")
            End If
        End Sub

        Private Sub subOutData_Set()
            '選択行を返して閉じる
            If dgvBody.CurrentRow Is Nothing Then Exit Sub
            mblnOutFlag = True
            mlngOutCD = CLng(dgvBody.CurrentRow.Cells("CD").Value)
            mstrOutNM = CStr(dgvBody.CurrentRow.Cells("NM").Value)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

        Private Sub mfrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.F1
                    e.Handled = True
                    mblnOutFlag = False
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Me.Close()
                Case System.Windows.Forms.Keys.F12
                    e.Handled = True
                    subOutData_Set()
            End Select
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            'Enter は一覧の行送りより先に選択として扱う
            If keyData = System.Windows.Forms.Keys.Enter AndAlso Me.ActiveControl Is dgvBody Then
                subOutData_Set()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub dgvBody_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellDoubleClick
            If e.RowIndex >= 0 Then
                subOutData_Set()
            End If
        End Sub

    End Class

End Namespace
