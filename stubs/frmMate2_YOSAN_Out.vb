' Stand-in for the maker's frmMate2_YOSAN_Out budget output screen (not available): lists the
' budget (YOSAN) rows of the caller's company within the store, type, date and season ranges it is
' given; F1 closes. The list code here is shared with the frmYOSAN_Out stand-in.
Namespace frmMate2_YOSAN_Out

    Public Class mFrmMate2YOSAN_OUT
        Inherits System.Windows.Forms.Form

        Public mintInMode As Integer = 0            '処理モード（受け付けるのみ）
        Public mintInMaster As Integer = 0          'マスター種（受け付けるのみ）
        Public mintInKaisya As Integer = 0          '会社コード
        Public mblnIn有効(50) As Boolean            '有効項目（受け付けるのみ）

        Public mblnInCond1_Flag As Boolean = False  '店舗範囲（フラグは画面表示）
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long = 0
        Public mlngInCond1_To As Long = 0
        Public mblnInCond2_Flag As Boolean = False  '区分範囲
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long = 0
        Public mlngInCond2_To As Long = 0
        Public mblnInCond3_Flag As Boolean = False  '日付範囲
        Public mstrInCond3_Name As String = ""
        Public mlngInCond3_From As Long = 0
        Public mlngInCond3_To As Long = 0
        Public mblnInCond4_Flag As Boolean = False  '季節範囲
        Public mstrInCond4_Name As String = ""
        Public mlngInCond4_From As Long = 0
        Public mlngInCond4_To As Long = 0

        Private dgvBody As System.Windows.Forms.DataGridView
        Private lblCond As System.Windows.Forms.Label

        Public Sub New()
            dgvBody = mod予算一覧.fnc画面作成(Me, "予算一覧出力", "F1:終了", lblCond)
        End Sub

        ''' <summary>The program shows one instance on every F9, so each show reads the rows again.</summary>
        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            lblCond.Text = mod予算一覧.fnc条件文字(mblnInCond1_Flag, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To) _
                         & mod予算一覧.fnc条件文字(mblnInCond2_Flag, mstrInCond2_Name, mlngInCond2_From, mlngInCond2_To) _
                         & mod予算一覧.fnc条件文字(mblnInCond3_Flag, mstrInCond3_Name, mlngInCond3_From, mlngInCond3_To) _
                         & mod予算一覧.fnc条件文字(mblnInCond4_Flag, mstrInCond4_Name, mlngInCond4_From, mlngInCond4_To)
            mod予算一覧.sub一覧表示(dgvBody, mintInKaisya, mlngInCond1_From, mlngInCond1_To, mlngInCond2_From, mlngInCond2_To,
                                 mlngInCond3_From, mlngInCond3_To, True, mlngInCond4_From, mlngInCond4_To)
            Me.ActiveControl = dgvBody
            Return MyBase.ShowDialog()
        End Function

        Private Sub mfrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode = System.Windows.Forms.Keys.F1 Then
                e.Handled = True
                Me.Close()
            End If
        End Sub

    End Class

    ''' <summary>The budget list shared by this output screen and the frmYOSAN_Out stand-in.</summary>
    Friend Module mod予算一覧

        ''' <summary>A read-only list that fills the form and picks whole rows.</summary>
        Friend Function fnc一覧Grid() As System.Windows.Forms.DataGridView
            Dim wdgv As New System.Windows.Forms.DataGridView
            With wdgv
                .Dock = System.Windows.Forms.DockStyle.Fill
                .AutoGenerateColumns = False
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightCyan
            End With
            Return wdgv
        End Function

        ''' <summary>Lays out the form: condition line on top, the list, the key line below.</summary>
        Friend Function fnc画面作成(ByVal frm As System.Windows.Forms.Form, ByVal strTitle As String, ByVal strKeys As String,
                                ByRef lblCond As System.Windows.Forms.Label) As System.Windows.Forms.DataGridView
            Dim wdgv As System.Windows.Forms.DataGridView = fnc一覧Grid()
            Dim wlblFoot As New System.Windows.Forms.Label
            Dim wcol As System.Windows.Forms.DataGridViewTextBoxColumn
            Dim wstrCol() As String = {"TENPO", "KUBN", "YMD", "KISETU", "CD", "URIAGE", "SIIRE", "ARARI", "ZAIKO"}
            Dim wstrHead() As String = {"店舗", "区分", "日付", "季節", "コード", "売上", "仕入", "粗利", "在庫"}
            Dim wintWidth() As Integer = {50, 45, 85, 45, 70, 100, 100, 100, 100}
            Dim wI As Integer

            With frm
                .Text = strTitle
                .KeyPreview = True
                .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                .MaximizeBox = False
                .MinimizeBox = False
                .Width = 740
                .Height = 500
            End With

            lblCond = New System.Windows.Forms.Label
            lblCond.Dock = System.Windows.Forms.DockStyle.Top
            lblCond.Height = 26
            lblCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

            wlblFoot.Dock = System.Windows.Forms.DockStyle.Bottom
            wlblFoot.Height = 24
            wlblFoot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            wlblFoot.Text = strKeys

            For wI = 0 To wstrCol.Length - 1
                wcol = New System.Windows.Forms.DataGridViewTextBoxColumn
                wcol.Name = wstrCol(wI)
                wcol.DataPropertyName = wstrCol(wI)
                wcol.HeaderText = wstrHead(wI)
                wcol.Width = wintWidth(wI)
                If wI = 2 Then
                    wcol.DefaultCellStyle.Format = "0000/00/00"
                ElseIf wI >= 5 Then
                    wcol.DefaultCellStyle.Format = "#,##0"
                    wcol.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                End If
                wdgv.Columns.Add(wcol)
            Next

            frm.Controls.Add(wdgv)
            frm.Controls.Add(lblCond)
            frm.Controls.Add(wlblFoot)
            Return wdgv
        End Function

        ''' <summary>"name from ～ to" for a range whose flag is on, else nothing.</summary>
        Friend Function fnc条件文字(ByVal blnFlag As Boolean, ByVal strName As String, ByVal lngFrom As Long, ByVal lngTo As Long) As String
            If blnFlag = False Then Return ""
            Return strName & " " & lngFrom & " ～ " & lngTo & "　　"
        End Function

        ''' <summary>
        ''' Lists the undeleted budget rows of the company within the store, type and date ranges
        ''' (both ends included) and, when blnKisetu is on, the season range.
        ''' </summary>
        Friend Sub sub一覧表示(ByVal dgv As System.Windows.Forms.DataGridView, ByVal intKaisya As Integer,
                           ByVal lngTenpoFrom As Long, ByVal lngTenpoTo As Long,
                           ByVal lngKubnFrom As Long, ByVal lngKubnTo As Long,
                           ByVal lngYmdFrom As Long, ByVal lngYmdTo As Long,
                           ByVal blnKisetu As Boolean, ByVal lngKisetuFrom As Long, ByVal lngKisetuTo As Long)
            Dim wstrSQL As String
            Dim wdtbList As DataTable = Nothing

            wstrSQL = " SELECT IFNULL(TENPO, 0) AS TENPO, IFNULL(KUBN, 0) AS KUBN, IFNULL(YMD, 0) AS YMD, "
            wstrSQL += "        IFNULL(KISETU, 0) AS KISETU, IFNULL(CD, 0) AS CD, "
            wstrSQL += "        IFNULL(URIAGE, 0) AS URIAGE, IFNULL(SIIRE, 0) AS SIIRE, "
            wstrSQL += "        IFNULL(ARARI, 0) AS ARARI, IFNULL(ZAIKO, 0) AS ZAIKO "
            wstrSQL += "   FROM YOSAN "
            wstrSQL += "  WHERE KAISYA = @p0 "
            wstrSQL += "    AND TENPO BETWEEN @p1 AND @p2 "
            wstrSQL += "    AND KUBN BETWEEN @p3 AND @p4 "
            wstrSQL += "    AND YMD BETWEEN @p5 AND @p6 "
            wstrSQL += "    AND IFNULL(DELDATE, 0) = 0 "

            dgv.DataSource = Nothing
            Try
                If blnKisetu = True Then
                    wstrSQL += " AND KISETU BETWEEN @p7 AND @p8 "
                    wstrSQL += " ORDER BY TENPO, KUBN, YMD, KISETU, CD "
                    wdtbList = fncDB_Table(clsCommDB.mclsCommDB.mcnnShared, wstrSQL, intKaisya, lngTenpoFrom, lngTenpoTo,
                                           lngKubnFrom, lngKubnTo, lngYmdFrom, lngYmdTo, lngKisetuFrom, lngKisetuTo)
                Else
                    wstrSQL += " ORDER BY TENPO, KUBN, YMD, KISETU, CD "
                    wdtbList = fncDB_Table(clsCommDB.mclsCommDB.mcnnShared, wstrSQL, intKaisya, lngTenpoFrom, lngTenpoTo,
                                           lngKubnFrom, lngKubnTo, lngYmdFrom, lngYmdTo)
                End If
            Catch ex As Exception
                MsgBox("予算データを読めませんでした。" & vbCrLf & ex.Message)
                Exit Sub
            End Try

            dgv.DataSource = wdtbList
            If wdtbList.Rows.Count = 0 Then
                MsgBox("対象データは見つかりませんでした")
            End If
        End Sub

    End Module

End Namespace
