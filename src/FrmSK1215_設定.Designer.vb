<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSK1215_設定
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pgd設定 = New System.Windows.Forms.PropertyGrid
        Me.cmdExit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'pgd設定
        '
        Me.pgd設定.Location = New System.Drawing.Point(8, 8)
        Me.pgd設定.Name = "pgd設定"
        Me.pgd設定.Size = New System.Drawing.Size(468, 400)
        Me.pgd設定.TabIndex = 0
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(8, 416)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 32)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "F1 終了"
        '
        'FrmSK1215_設定
        '
        Me.ClientSize = New System.Drawing.Size(484, 456)
        Me.Controls.Add(Me.pgd設定)
        Me.Controls.Add(Me.cmdExit)
        Me.KeyPreview = True
        Me.Name = "FrmSK1215_設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK1215 設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgd設定 As System.Windows.Forms.PropertyGrid
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
