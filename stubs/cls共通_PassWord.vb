' Stand-in for the maker's cls共通.mFrmPassWord password dialog (not available): a masked number box
' and OK; Enter or OK closes, and mintPassWord holds the number entered (0 when empty).
Namespace cls共通

    Public Class mFrmPassWord
        Inherits System.Windows.Forms.Form

        Public mintPassWord As Integer = 0          '入力パスワード

        Private WithEvents txtPassWord As System.Windows.Forms.TextBox
        Private WithEvents cmdOK As System.Windows.Forms.Button

        Public Sub New()
            Dim wlbl As New System.Windows.Forms.Label

            With Me
                .Text = "パスワード"
                .KeyPreview = True
                .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                .MaximizeBox = False
                .MinimizeBox = False
                .ClientSize = New System.Drawing.Size(260, 80)
            End With

            wlbl.Text = "パスワード"
            wlbl.SetBounds(12, 15, 80, 20)
            txtPassWord = New System.Windows.Forms.TextBox
            txtPassWord.SetBounds(95, 12, 150, 20)
            txtPassWord.PasswordChar = "*"c
            txtPassWord.MaxLength = 9
            txtPassWord.ImeMode = System.Windows.Forms.ImeMode.Disable
            cmdOK = New System.Windows.Forms.Button
            cmdOK.Text = "OK"
            cmdOK.SetBounds(170, 45, 75, 25)

            Me.Controls.AddRange(New System.Windows.Forms.Control() {wlbl, txtPassWord, cmdOK})
            Me.AcceptButton = cmdOK
        End Sub

        Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
            mintPassWord = 0
            txtPassWord.Text = ""
            Me.ActiveControl = txtPassWord
            Return MyBase.ShowDialog()
        End Function

        Private Sub txtPassWord_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassWord.KeyPress
            '数字以外は入力させない
            If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            If Not Integer.TryParse(txtPassWord.Text, mintPassWord) Then
                mintPassWord = 0
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

    End Class

End Namespace
