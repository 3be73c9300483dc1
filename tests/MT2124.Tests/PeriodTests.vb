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
        Assert.Equal({20261209, 20261215}, {fnc日付管理(20261215, 4, 4, 0).mintStart週日付, fnc日付管理(20261215, 4, 4, 0).mintEnd週日付})
    End Sub

    <Fact>
    Public Sub The_closing_month_follows_the_closing_day()
        Dim obj As cls日付管理 = fnc日付管理(20260215, 2, 4, 0)
        Assert.Equal({20260201, 20260228}, {obj.mintStart月日付, obj.mintEnd月日付})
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
        obj = fnc日付管理(20261225, 2, 4, 20)
        Assert.Equal({20261221, 20270320}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20260321, 20270320}, {obj.mintStart年日付, obj.mintEnd年日付})
    End Sub

End Class
