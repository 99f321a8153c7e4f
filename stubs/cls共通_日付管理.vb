' Stand-in for the maker's cls共通.mCls日付管理 date helper class (not available): turns budget
' months (yyyymm) into the first and last date (yyyymmdd) of their closing periods.
Namespace cls共通

    Public Class mCls日付管理

        Public mint締日 As Integer           ' 締日（0 または月末以上で月末締め）
        Public mint期首 As Integer           ' 期首月
        Public mintStart年月度 As Integer    ' 開始年月度 yyyymm
        Public mintEnd年月度 As Integer      ' 終了年月度 yyyymm
        Public mintStart月日付 As Integer    ' 開始日付 yyyymmdd
        Public mintEnd月日付 As Integer      ' 終了日付 yyyymmdd

        ' 年月範囲取得：開始年月度の初日と終了年月度の締め日を求める
        Public Function Fnc年月範囲取得() As Boolean
            Dim wdatStart As Date
            Dim wdatEnd As Date

            If mintStart年月度 Mod 100 < 1 OrElse mintStart年月度 Mod 100 > 12 _
            OrElse mintEnd年月度 Mod 100 < 1 OrElse mintEnd年月度 Mod 100 > 12 Then
                Return False
            End If

            ' 開始：前月の締め日の翌日（月末締めなら当月1日）
            If fncIs月末締め(mintStart年月度 \ 100, mintStart年月度 Mod 100) Then
                wdatStart = DateSerial(mintStart年月度 \ 100, mintStart年月度 Mod 100, 1)
            Else
                wdatStart = fnc締め日(mintStart年月度 \ 100, mintStart年月度 Mod 100 - 1).AddDays(1)
            End If

            ' 終了：当月の締め日
            wdatEnd = fnc締め日(mintEnd年月度 \ 100, mintEnd年月度 Mod 100)

            mintStart月日付 = CInt(Format(wdatStart, "yyyyMMdd"))
            mintEnd月日付 = CInt(Format(wdatEnd, "yyyyMMdd"))
            Return True
        End Function

        ' 締日が 0 かその月の末日以上なら月末締め
        Private Function fncIs月末締め(ByVal intYYYY As Integer, ByVal intMM As Integer) As Boolean
            Dim wintLast As Integer = DateSerial(intYYYY, intMM + 1, 0).Day
            Return mint締日 <= 0 OrElse mint締日 >= wintLast
        End Function

        ' その月の締め日（月 0 は前年12月）
        Private Function fnc締め日(ByVal intYYYY As Integer, ByVal intMM As Integer) As Date
            Dim wdatLast As Date = DateSerial(intYYYY, intMM + 1, 0)
            If fncIs月末締め(wdatLast.Year, wdatLast.Month) Then
                Return wdatLast
            End If
            Return DateSerial(wdatLast.Year, wdatLast.Month, mint締日)
        End Function

    End Class

End Namespace
