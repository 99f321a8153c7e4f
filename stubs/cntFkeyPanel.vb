' Stand-in for the maker's cntFkeyPanel control (not available): the function-key bar at the foot of
' the screen, with twelve key buttons, a message line and a progress bar.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Entries 0 to 24 follow the function key numbers; 13 to 24 are the Shift layer.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' (0) is the maximum and (1) the value. A maximum of 0 hides the bar.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private mbtnKey(11) As Button
        Private mlblMsg As Label
        Private mpbrBar As ProgressBar
        ''' <summary>
        ''' 0 while keys 1 to 12 are showing, 12 while the Shift layer is showing.
        ''' </summary>
        Private mintLayer As Integer

        Public Sub mcntFP_Init()

            Me.Controls.Clear()

            Array.Clear(mcntFPintF_FUNC, 0, mcntFPintF_FUNC.Length)
            Array.Clear(mcntFPstrL_NAME, 0, mcntFPstrL_NAME.Length)
            Array.Clear(mcntFPstrB_NAME, 0, mcntFPstrB_NAME.Length)
            Array.Clear(mcntFPcolBColor, 0, mcntFPcolBColor.Length)
            Array.Clear(mcntFPcolFColor, 0, mcntFPcolFColor.Length)
            Array.Clear(mcntFPintPbar, 0, mcntFPintPbar.Length)
            mcntFPstrMsg = ""
            mintLayer = 0

            Dim wintWidth As Integer = Me.ClientSize.Width \ 12

            For wintI As Integer = 0 To 11

                mbtnKey(wintI) = New Button
                With mbtnKey(wintI)
                    .TabStop = False
                    .Tag = wintI + 1
                    .Location = New Point(wintI * wintWidth + 1, 2)
                    .Size = New Size(wintWidth - 2, 54)
                    .Font = New Font("MS UI Gothic", 11.25!, FontStyle.Bold)
                    .Enabled = False
                End With
                AddHandler mbtnKey(wintI).Click, AddressOf subKey_Click
                Me.Controls.Add(mbtnKey(wintI))

            Next

            mlblMsg = New Label
            With mlblMsg
                .Location = New Point(2, 60)
                .Size = New Size(Me.ClientSize.Width - 4, 16)
                .Font = New Font("MS UI Gothic", 11.25!, FontStyle.Regular)
            End With
            Me.Controls.Add(mlblMsg)

            mpbrBar = New ProgressBar
            With mpbrBar
                .Location = New Point(2, 78)
                .Size = New Size(Me.ClientSize.Width - 4, 18)
                .Visible = False
            End With
            Me.Controls.Add(mpbrBar)

        End Sub

        Public Sub cntsubFP_Disp(ByVal intMode As Integer)

            Select Case intMode

                Case 1, 2
                    mintLayer = If(intMode = 2, 12, 0)
                    mlblMsg.Text = mcntFPstrMsg

                    For wintI As Integer = 0 To 11

                        Dim wintKey As Integer = wintI + 1 + mintLayer

                        With mbtnKey(wintI)
                            .Text = mcntFPstrL_NAME(wintKey) & vbCrLf & mcntFPstrB_NAME(wintKey)
                            .BackColor = If(mcntFPcolBColor(wintKey).IsEmpty, SystemColors.Control, mcntFPcolBColor(wintKey))
                            .ForeColor = If(mcntFPcolFColor(wintKey).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(wintKey))
                            .Enabled = mcntFPintF_FUNC(wintKey)
                        End With

                    Next

                Case 5
                    mlblMsg.Text = mcntFPstrMsg

                Case 6
                    If mcntFPintPbar(0) <= 0 Then
                        mpbrBar.Visible = False
                    Else
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        mpbrBar.Value = mcntFPintPbar(1)
                        mpbrBar.Visible = True
                        mpbrBar.Refresh()
                    End If

            End Select

        End Sub

        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)

            Dim wintKey As Integer = intKey

            If wintKey >= 1 AndAlso wintKey <= 12 Then
                wintKey += mintLayer
            End If

            If wintKey < 1 OrElse wintKey > 24 Then Exit Sub

            If mcntFPintF_FUNC(wintKey) Then
                RaiseEvent cntFkey_Down(wintKey)
            End If

        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)

            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))

        End Sub

    End Class

End Namespace
