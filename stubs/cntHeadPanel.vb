' Stand-in for the maker's cntHeadPanel control (not available): the screen header showing the
' title, system name, version, store, terminal and staff. The namespace keeps the maker's spelling.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' 0 title, 1 system name, 2 version, 3/4 store label and value, 5/6 terminal label and
        ''' value, 7/8 staff label and code, 9 staff name.
        ''' </summary>
        Public mcntHP_NAME(9) As String

        Private mlblName(9) As Label

        Public Sub mcntHP_Init()

            Me.Controls.Clear()

            Array.Clear(mcntHP_NAME, 0, mcntHP_NAME.Length)

            ' The bottom-left corner is left free for the form's own mode label.
            subAddLabel(0, 260, 4, 490, 40, 20.25!, FontStyle.Bold, ContentAlignment.MiddleCenter)
            subAddLabel(1, 4, 4, 250, 24, 12.0!, FontStyle.Bold, ContentAlignment.MiddleLeft)
            subAddLabel(2, 4, 30, 250, 20, 9.75!, FontStyle.Regular, ContentAlignment.MiddleLeft)
            subAddLabel(3, 760, 4, 90, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleRight)
            subAddLabel(4, 852, 4, 150, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleLeft)
            subAddLabel(5, 760, 26, 90, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleRight)
            subAddLabel(6, 852, 26, 150, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleLeft)
            subAddLabel(7, 760, 48, 90, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleRight)
            subAddLabel(8, 852, 48, 150, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleLeft)
            subAddLabel(9, 760, 70, 242, 20, 11.25!, FontStyle.Regular, ContentAlignment.MiddleRight)

        End Sub

        Public Sub mcntHP_Disp()

            For wintI As Integer = 0 To 9
                mlblName(wintI).Text = mcntHP_NAME(wintI)
            Next

        End Sub

        Private Sub subAddLabel(ByVal intNo As Integer, ByVal intLeft As Integer, ByVal intTop As Integer,
                                ByVal intWidth As Integer, ByVal intHeight As Integer,
                                ByVal sngSize As Single, ByVal udtStyle As FontStyle,
                                ByVal udtAlign As ContentAlignment)

            mlblName(intNo) = New Label
            With mlblName(intNo)
                .BackColor = Color.Transparent
                .Location = New Point(intLeft, intTop)
                .Size = New Size(intWidth, intHeight)
                .Font = New Font("MS UI Gothic", sngSize, udtStyle)
                .TextAlign = udtAlign
            End With
            Me.Controls.Add(mlblName(intNo))

        End Sub

    End Class

End Namespace
