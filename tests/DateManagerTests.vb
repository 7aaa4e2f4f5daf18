''' <summary>The periods the date manager gives the program for the base date.</summary>
Public Class DateManagerTests
    ''' <summary>
    ''' In these rows a week start of 1 begins weeks on Sunday and 2 on Monday (20261217, a
    ''' Thursday, gives 20261214 to 20261220). With closing day 20 a month runs from the 21st to the
    ''' next 20th, while closing days 0 and 31 both give calendar months.
    ''' </summary>
    <Theory>
    <InlineData(2, 4, 20, 20261217, "20261214-20261220 20261121-20261220 20260921-20270320 20260321-20270320")>
    <InlineData(1, 4, 20, 20261221, "20261220-20261226 20261221-20270120 20260921-20270320 20260321-20270320")>
    <InlineData(2, 4, 0, 20260315, "20260309-20260315 20260301-20260331 20251001-20260331 20250401-20260331")>
    <InlineData(2, 10, 31, 20260930, "20260928-20261004 20260901-20260930 20260401-20260930 20251001-20260930")>
    Public Sub Periods_FollowWeekStartClosingDayAndFirstMonth(ByVal int週開始 As Integer, ByVal int期首 As Integer, ByVal int締日 As Integer, ByVal intDate As Integer, ByVal strExpected As String)
        Dim obj As New CommDB.cls日付管理 With {.mint週開始 = int週開始, .mint期首 = int期首, .mint締日 = int締日, .mintStartDate = intDate, .mintEndDate = intDate}
        obj.Fnc日付範囲取得()
        obj.Fnc年月範囲取得()
        Assert.Equal(strExpected, $"{obj.mintStart週日付}-{obj.mintEnd週日付} {obj.mintStart月日付}-{obj.mintEnd月日付} " &
                                  $"{obj.mintStart２半日付}-{obj.mintEnd２半日付} {obj.mintStart年日付}-{obj.mintEnd年日付}")
    End Sub
End Class
