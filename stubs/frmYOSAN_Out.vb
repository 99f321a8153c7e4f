' Stand-in for the maker's frmYOSAN_Out budget list (not available): the budget (YOSAN) rows of the
' caller's company within the store, type and date ranges, listed by the code shared with the
' frmMate2_YOSAN_Out stand-in; in selection mode a pick (double click, Enter, F12) sets mblnOutFlag
' and closes, F1 closes without a pick.
Namespace frmYOSAN_Out

    Public Class mFrmYOSAN_OUT
        Inherits System.Windows.Forms.Form

        Public mintInMode As Integer = 0            '処理モード（受け付けるのみ）
        Public mintInMaster As Integer = 0          'マスター種（受け付けるのみ）
        Public mintInKaisya As Integer = 0          '会社コード
        Public mblnIn有効() As Boolean              '有効項目（受け付けるのみ）
        Public mbln選択 As Boolean = False          '選択モード
        Public mblnOutFlag As Boolean = False       '選択フラグ

        Public mblnInCond1_Flag As Boolean = False  '店舗範囲（フラグは画面表示）
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long = 0
        Public mlngInCond1_To As Long = 0
        Public mblnInCond2_Flag As Boolean = False  '区分範囲
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long = 0
        Public mlngInCond2_To As Long = 0
        Public mlngInCond3_From As Long = 0         '日付範囲
        Public mlngInCond3_To As Long = 0

        Private WithEvents dgvBody As System.Windows.Forms.DataGridView
        Private lblCond As System.Windows.Forms.Label

        Public Sub New()
            dgvBody = frmMate2_YOSAN_Out.mod予算一覧.fnc画面作成(Me, "予算一覧", "F1:終了　F12:選択（Enter・ダブルクリック）", lblCond)
        End Sub

        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            mblnOutFlag = False
            lblCond.Text = frmMate2_YOSAN_Out.mod予算一覧.fnc条件文字(mblnInCond1_Flag, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To) _
                         & frmMate2_YOSAN_Out.mod予算一覧.fnc条件文字(mblnInCond2_Flag, mstrInCond2_Name, mlngInCond2_From, mlngInCond2_To)
            frmMate2_YOSAN_Out.mod予算一覧.sub一覧表示(dgvBody, mintInKaisya, mlngInCond1_From, mlngInCond1_To,
                                                    mlngInCond2_From, mlngInCond2_To, mlngInCond3_From, mlngInCond3_To, False, 0, 0)
            Me.ActiveControl = dgvBody
            Return MyBase.ShowDialog()
        End Function

        Private Sub subOutData_Set()
            '選択モードの時のみ選択して閉じる
            If mbln選択 = False Or dgvBody.CurrentRow Is Nothing Then Exit Sub
            mblnOutFlag = True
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
