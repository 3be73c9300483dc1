''' <summary>
''' Checks how cls日付管理 turns one yyyyMMdd integer date into week, closing-month, quarter and
''' fiscal-year ranges, given a week-start value, a first fiscal month and a closing day. It also
''' checks how each period radio button of the form reads its sales range from the entered base
''' date. fnc日付管理 sets start and end to the same date, runs Fnc日付範囲取得 and then Fnc年月範囲取得, and the
''' tests read the resulting start and end fields.
''' </summary>
<Collection("program")>
Public Class PeriodTests

    Private Function fnc日付管理(ByVal intDate As Integer, ByVal int週開始 As Integer, ByVal int期首 As Integer, ByVal int締日 As Integer) As cls日付管理
        Dim obj As New cls日付管理 With {.mintStartDate = intDate, .mintEndDate = intDate, .mint週開始 = int週開始, .mint期首 = int期首, .mint締日 = int締日}
        obj.Fnc日付範囲取得()
        obj.Fnc年月範囲取得()
        Return obj
    End Function

    <Fact>
    Public Sub The_week_starts_on_the_set_weekday()
        ' 2026/12/15 is a Tuesday
        Assert.Equal({20261213, 20261219}, {fnc日付管理(20261215, 1, 4, 0).mintStart週日付, fnc日付管理(20261215, 1, 4, 0).mintEnd週日付})
        Assert.Equal({20261214, 20261220}, {fnc日付管理(20261215, 2, 4, 0).mintStart週日付, fnc日付管理(20261215, 2, 4, 0).mintEnd週日付})
        Assert.Equal({20261215, 20261221}, {fnc日付管理(20261215, 3, 4, 0).mintStart週日付, fnc日付管理(20261215, 3, 4, 0).mintEnd週日付})
        ' The expected values show that 1 to 4 mean Sunday to Wednesday, and that the week starts
        ' on the latest such weekday on or before the date. With 4, the Tuesday 12/15 lies in the
        ' week from Wednesday 12/09 to 12/15.
        Assert.Equal({20261209, 20261215}, {fnc日付管理(20261215, 4, 4, 0).mintStart週日付, fnc日付管理(20261215, 4, 4, 0).mintEnd週日付})
    End Sub

    <Fact>
    Public Sub The_closing_month_follows_the_closing_day()
        Dim obj As cls日付管理 = fnc日付管理(20260215, 2, 4, 0)
        Assert.Equal({20260201, 20260228}, {obj.mintStart月日付, obj.mintEnd月日付})
        ' Closing day 0 gives the calendar month (02/01 to 02/28). With 20, the month runs from
        ' the 21st of the previous month to the 20th, so 12/15 falls in 11/21 to 12/20.
        obj = fnc日付管理(20261215, 2, 4, 20)
        Assert.Equal({20261121, 20261220}, {obj.mintStart月日付, obj.mintEnd月日付})
        ' 締日の翌日は翌月分
        obj = fnc日付管理(20261221, 2, 4, 20)
        Assert.Equal({20261221, 20270120}, {obj.mintStart月日付, obj.mintEnd月日付})
    End Sub

    <Fact>
    Public Sub Quarter_and_year_count_from_the_first_fiscal_month_across_the_year_end()
        Dim obj As cls日付管理 = fnc日付管理(20270215, 2, 4, 0)
        Assert.Equal({20270101, 20270331}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20260401, 20270331}, {obj.mintStart年日付, obj.mintEnd年日付})
        ' With closing day 20, 12/25 belongs to the month ending 01/20. That month falls in the
        ' January-to-March quarter, which shifts to 12/21 to 03/20, and the fiscal year starting
        ' in April shifts to 03/21 to 03/20.
        obj = fnc日付管理(20261225, 2, 4, 20)
        Assert.Equal({20261221, 20270320}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20260321, 20270320}, {obj.mintStart年日付, obj.mintEnd年日付})
    End Sub

    <Fact>
    Public Sub Each_period_option_reads_its_range_from_the_base_date()
        Dim lstTotal As New List(Of Decimal)
        Dim lstTitle As New List(Of String)
        subSales_Set()
        ' 基準日 2099/01/11（日曜）、週開始 月曜、期首 4、締日 0
        Run(Sub()
                For Each rbn As RadioButton In {gFrmプリント範囲.rbn2_1, gFrmプリント範囲.rbn2_2, gFrmプリント範囲.rbn2_3,
                                                gFrmプリント範囲.rbn2_4, gFrmプリント範囲.rbn2_5, gFrmプリント範囲.rbn2_6}
                    ' Both dates are set again on every pass, so each option starts from the same
                    ' base date 2099/01/11 and end 2099/01/12, whatever the previous pass left in
                    ' the boxes.
                    rbn.Checked = True
                    gFrmプリント範囲.txt日付From.Text = "2099/01/11"
                    gFrmプリント範囲.txt日付To.Text = "2099/01/12"
                    gFrmプリント範囲.subFkey_Press(5)
                    ' Rows whose TENPO is 99999 are left out of the sum.
                    lstTotal.Add(gdtbMain.Select("TENPO <> 99999").Sum(Function(r) CDec(r("URKEI_T"))))
                    ' The first page's title text ends in a bracketed period name, which shows
                    ' which option produced the run.
                    lstTitle.Add(glstPages(0).First(Function(t) t.Contains("売上表（")))
                Next
            End Sub)
        ' 日次 1/11、週 1/5～1/11、月次 1月、４半期 1～3月、年次 2098/04～2099/03、期間 1/11～1/12
        Assert.Equal({10000D, 13500D, 15000D, 15700D, 16300D, 11500D}, lstTotal)
        Assert.Equal({"（日次）", "（週）", "（月次）", "（4半期）", "（年次）", "（期間）"}, lstTitle.Select(Function(t) t.Substring(t.IndexOf("（"))))
    End Sub

End Class
