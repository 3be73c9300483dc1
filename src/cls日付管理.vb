''' <summary>
''' Period ranges for the report; every date is an Integer yyyymmdd. mint週開始 is the weekday the
''' week starts on (1 = Sunday … 7 = Saturday), mint期首 the first month of the fiscal year,
''' mint締日 the closing day (0 or 31 and above: month end).
''' </summary>
Public Class cls日付管理

    Public mint週開始 As Integer
    Public mint期首 As Integer
    Public mint締日 As Integer
    Public mintStartDate As Integer
    Public mintEndDate As Integer

    Public mintStart週日付 As Integer
    Public mintEnd週日付 As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer
    Public mintStart４半日付 As Integer
    Public mintEnd４半日付 As Integer
    Public mintStart年日付 As Integer
    Public mintEnd年日付 As Integer

    '週：mintStartDateを含む７日間
    Public Sub Fnc日付範囲取得()
        Dim dteBase As Date = fncDate(mintStartDate)
        Dim dteStart As Date = dteBase.AddDays(-((Weekday(dteBase) - mint週開始 + 7) Mod 7))
        mintStart週日付 = fncInt(dteStart)
        mintEnd週日付 = fncInt(dteStart.AddDays(6))
    End Sub

    '締め月、４半期、年度：mintStartDateを含む範囲
    Public Sub Fnc年月範囲取得()
        Dim dteBase As Date = fncDate(mintStartDate)
        Dim dte月 As New Date(dteBase.Year, dteBase.Month, 1)
        Dim intMonths As Integer

        '締日を過ぎた日付は翌月の締め月
        If dteBase > fnc締め月末(dte月) Then
            dte月 = dte月.AddMonths(1)
        End If
        mintStart月日付 = fncInt(fnc締め月末(dte月.AddMonths(-1)).AddDays(1))
        mintEnd月日付 = fncInt(fnc締め月末(dte月))

        '期首からの月数
        intMonths = (dte月.Month - mint期首 + 12) Mod 12
        mintStart４半日付 = fncInt(fnc締め月末(dte月.AddMonths(-(intMonths Mod 3) - 1)).AddDays(1))
        mintEnd４半日付 = fncInt(fnc締め月末(dte月.AddMonths(2 - (intMonths Mod 3))))
        mintStart年日付 = fncInt(fnc締め月末(dte月.AddMonths(-intMonths - 1)).AddDays(1))
        mintEnd年日付 = fncInt(fnc締め月末(dte月.AddMonths(11 - intMonths)))
    End Sub

    '締め月dte月の最終日
    Private Function fnc締め月末(ByVal dte月 As Date) As Date
        Dim intDays As Integer = Date.DaysInMonth(dte月.Year, dte月.Month)
        If mint締日 > 0 And mint締日 < intDays Then
            intDays = mint締日
        End If
        Return New Date(dte月.Year, dte月.Month, intDays)
    End Function

    Private Function fncDate(ByVal intDate As Integer) As Date
        Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
    End Function

    Private Function fncInt(ByVal dte As Date) As Integer
        Return dte.Year * 10000 + dte.Month * 100 + dte.Day
    End Function

End Class
