' Stand-in for the maker's NnsTextBox control library (not available): a TextBox with the input
' modes, exit check and error flags that the SK1215 screens set and read.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            NUMBER
            入力可
        End Enum

        Public Enum USE_MODE
            YYYY_MM
            HIRAGANA
            INPUTCODE
            半角
            入力可
        End Enum

        ''' <summary>
        ''' True while any box is in error. Kept from the shared set of boxes in error.
        ''' </summary>
        Public Shared NnsErrValueSh As Boolean

        Private Shared mlstErrBox As New List(Of NnsTextBox)

        Private mblnErrValue As Boolean
        ''' <summary>
        ''' Set on entry, cleared once the exit check has run, so the check runs once per exit
        ''' whichever of Leave and LostFocus comes first.
        ''' </summary>
        Private mblnCheckPending As Boolean

        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.入力可
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Short
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE = USE_MODE.入力可
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Public Property NnsErrValue As Boolean
            Get
                Return mblnErrValue
            End Get
            Set(ByVal value As Boolean)
                mblnErrValue = value
                If value Then
                    If Not mlstErrBox.Contains(Me) Then mlstErrBox.Add(Me)
                Else
                    mlstErrBox.Remove(Me)
                End If
                NnsErrValueSh = (mlstErrBox.Count > 0)
            End Set
        End Property

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)

            If NnsCharMode = CHAR_MODE.NUMBER AndAlso Not Char.IsControl(e.KeyChar) Then

                Dim wblnOK As Boolean = Char.IsDigit(e.KeyChar)

                If NnsMode = USE_MODE.YYYY_MM AndAlso e.KeyChar = "/"c Then
                    wblnOK = True
                End If

                If Not wblnOK Then
                    e.Handled = True
                End If

            End If

            MyBase.OnKeyPress(e)

        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)

            MyBase.OnKeyDown(e)

            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled Then

                Dim wobjOwner As Control = Me.FindForm()
                If wobjOwner Is Nothing Then wobjOwner = Me.Parent

                If wobjOwner IsNot Nothing Then
                    wobjOwner.SelectNextControl(Me, True, True, True, True)
                End If

                e.Handled = True
                e.SuppressKeyPress = True

            End If

        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)

            mblnCheckPending = True

            If NnsSelAll Then Me.SelectAll()

            MyBase.OnEnter(e)

        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)

            mblnCheckPending = True

            If NnsSelAll Then Me.SelectAll()

            MyBase.OnGotFocus(e)

        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)

            subExitCheck()

            MyBase.OnLeave(e)

        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)

            ' Runs before the LostFocus handlers, in case LostFocus comes before Leave.
            subExitCheck()

            MyBase.OnLostFocus(e)

        End Sub

        Private Sub subExitCheck()

            If Not mblnCheckPending Then Exit Sub
            mblnCheckPending = False

            If Not NnsExitCheck Then Exit Sub

            Dim wstrText As String = Me.Text.Trim
            Dim wblnOK As Boolean

            If wstrText = "" Then
                NnsErrValue = False
                Exit Sub
            End If

            Select Case NnsMode

                Case USE_MODE.INPUTCODE
                    wblnOK = fncCheckCode(wstrText)

                Case USE_MODE.YYYY_MM
                    Dim wstrYYYYMM As String = Nothing
                    wblnOK = fncCheckYYYYMM(wstrText, wstrYYYYMM)
                    If wblnOK AndAlso Me.Text <> wstrYYYYMM Then
                        Me.Text = wstrYYYYMM
                    End If

                Case Else
                    Exit Sub

            End Select

            If wblnOK Then
                NnsErrValue = False
            Else
                ' The flag is set before the message so handlers run while it shows see it.
                NnsErrValue = True
                MsgBox(NnsMsg)
            End If

        End Sub

        Private Function fncCheckCode(ByVal strText As String) As Boolean

            Dim wdecValue As Decimal

            For Each wchr As Char In strText
                If wchr < "0"c OrElse wchr > "9"c Then Return False
            Next

            If Not Decimal.TryParse(strText, wdecValue) Then Return False

            Return (NnsMinValue <= wdecValue AndAlso wdecValue <= NnsMaxValue)

        End Function

        Private Function fncCheckYYYYMM(ByVal strText As String, ByRef strYYYYMM As String) As Boolean

            Dim wstrDigits As String

            If strText.Length = 6 Then
                wstrDigits = strText
            ElseIf strText.Length = 7 AndAlso strText.Substring(4, 1) = "/" Then
                wstrDigits = strText.Substring(0, 4) & strText.Substring(5, 2)
            Else
                Return False
            End If

            For Each wchr As Char In wstrDigits
                If wchr < "0"c OrElse wchr > "9"c Then Return False
            Next

            Dim wintMM As Integer = CInt(wstrDigits.Substring(4, 2))
            If wintMM < 1 OrElse wintMM > 12 Then Return False

            strYYYYMM = wstrDigits.Substring(0, 4) & "/" & wstrDigits.Substring(4, 2)

            Return True

        End Function

    End Class

End Namespace
