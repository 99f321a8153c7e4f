'
'FrmSK1215_設定  設定画面（Shift+F5）
'
Public Class FrmSK1215_設定

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 起動時に読んだ設定をそのまま編集する。psb共通終了が終了時に設定ファイルへ書き込む。
        pgd設定.SelectedObject = gobjCommDB.Xml初期設定
    End Sub

    ''' <summary>
    ''' F1 closes the screen just as the exit button does; edits made so far are already in the
    ''' shared settings object, as nothing here copies them back or discards them.
    ''' </summary>
    Private Sub Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

End Class
