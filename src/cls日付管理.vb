''' <summary>
''' Turns yyyyMMdd integers into closing-period bounds, where a period runs from the day after one
''' month's closing day to the next closing day. Callers set the closing day and the start and end
''' dates, then call one of the public functions to fill the output fields. fnc締め月 finds the month a
''' date is billed to, and fnc締日付 gives that month's closing date, capped at month end.
''' </summary>
Public Class cls日付管理

    '入力
    Public mint週開始 As Integer                                '週開始曜日
    Public mint期首 As Integer                                  '期首月
    Public mint締日 As Integer                                  '締日（０・３１以上は月末）
    Public mintStartDate As Integer                             '開始日 yyyyMMdd
    Public mintEndDate As Integer                               '終了日 yyyyMMdd

    '出力
    Public mintStart月日付 As Integer                           '開始日の締め月の初日 yyyyMMdd
    Public mintEnd月日付 As Integer                             '終了日の締め月の末日 yyyyMMdd
    Public mintStart年月度 As Integer                           '開始日の締め月 yyyyMM

#Region " 締め月 "

    ''' <summary>
    ''' With 締日 20, start 20260325 falls after March's closing day 20260320, so its period month is
    ''' April and the start becomes 20260321. An end of 20260410 gives 20260420. Always returns
    ''' True.
    ''' </summary>
    Public Function Fnc日付範囲取得() As Boolean

        '前月の締日の翌日 ～ 当月の締日
        mintStart月日付 = CInt(Format(fnc締日付(fnc締め月(mintStartDate).AddMonths(-1)).AddDays(1), "yyyyMMdd"))
        mintEnd月日付 = CInt(Format(fnc締日付(fnc締め月(mintEndDate)), "yyyyMMdd"))
        Return True

    End Function

    ''' <summary>
    ''' With 締日 20, 20260325 gives 202604 and 20260320 gives 202603.
    ''' </summary>
    Public Function Fnc年月範囲取得() As Boolean

        mintStart年月度 = CInt(Format(fnc締め月(mintStartDate), "yyyyMM"))
        Return True

    End Function

    ''' <summary>
    ''' 日付(yyyyMMdd)が属する締め月（その月の１日）
    ''' </summary>
    Private Function fnc締め月(ByVal intDate As Integer) As Date

        ' The Date constructor throws ArgumentOutOfRangeException for an impossible value such as
        ' 0 or 20260230.
        Dim dtmDate As New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        Dim dtmMonth As New Date(dtmDate.Year, dtmDate.Month, 1)

        '締日を過ぎた日は翌月分
        If dtmDate > fnc締日付(dtmMonth) Then
            dtmMonth = dtmMonth.AddMonths(1)
        End If
        Return dtmMonth

    End Function

    ''' <summary>
    ''' 締め月の締日（締日が月末より後の月・締日０／３１以上は月末）
    ''' </summary>
    Private Function fnc締日付(ByVal dtmMonth As Date) As Date

        Dim intSime As Integer = mint締日

        ' Zero, negatives and anything 31 or over become 31. Math.Min then caps the day at month
        ' end, so February 2026 gives 28, and a 締日 of 30 also gives 28 there.
        If intSime <= 0 Or intSime >= 31 Then
            intSime = 31
        End If
        Return New Date(dtmMonth.Year, dtmMonth.Month, Math.Min(intSime, Date.DaysInMonth(dtmMonth.Year, dtmMonth.Month)))

    End Function

#End Region

End Class
