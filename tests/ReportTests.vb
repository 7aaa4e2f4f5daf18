Imports System.Text.RegularExpressions
Imports DataDynamics.ActiveReports

''' <summary>F5–F7 through RptSK5106_Out: 25 stores sell item 10, three of them item 20.</summary>
<Collection("program")>
Public Class ReportTests
    Private Shared Sub WriteSales()
        RankingTests.WriteSales()
        Sql("DELETE FROM urtzm", "INSERT INTO tenpo SELECT s, '店' || s FROM generate_series(4, 25) s",
            "INSERT INTO urtzm (uri_date, tenpo_cd, bumon_cd, urkei, kosu, kisetu_cd) " &
            "SELECT 20261210, s, 10, s * 100000 + 34567, s, 1 FROM generate_series(1, 25) s UNION ALL " &
            "SELECT 20261210, s, 20, s * 1000, s, 1 FROM generate_series(1, 3) s")
    End Sub

    Private Shared Function AllStores() As Integer()
        Return Enumerable.Range(1, 25).ToArray()
    End Function

    <Fact>
    Public Sub F7_WritesAPdfPagePerPageOfRanks_AndF6_APageFilePerPage()
        FreshInstall()
        WriteSales()
        Dim strPdf = Path.Combine(Path.GetTempPath(), $"sk5106_{Guid.NewGuid():N}.pdf")
        Dim strPrinter = $"TEST-{Guid.NewGuid():N}"
        RunProgram(Sub(frm)
                       RankingTests.Choose(frm, AllStores(), {10, 20})
                       SaveAs(strPdf)
                       PressKey(frm, 7)
                       gstrPrinterNm = strPrinter
                       PressKey(frm, 6)
                       PressKey(frm, 1)
                   End Sub)

        Dim strText = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(strPdf))
        Assert.StartsWith("%PDF-", strText)
        Assert.Equal(2, Regex.Matches(strText, "/Type\s*/Page\b").Count)
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Path.GetTempPath(), "SK5106_print", strPrinter), "*.png").Length)
    End Sub

    <Fact>
    Public Sub Report_HidesEmptyGroups_ShowsThousands_AlternatesStripes_AndSortsConditionsByPosY()
        FreshInstall()
        WriteSales()
        Dim rows As New List(Of String)
        Dim strConditions() As String = Nothing
        RunProgram(Sub(frm)
                       RankingTests.Choose(frm, AllStores(), {10, 20})
                       SaveAs(Nothing)
                       PressKey(frm, 8)
                       Dim rpt As New RptSK5106_Out
                       Dim det = rpt.Sections("Detail")
                       AddHandler CType(det, Detail).Format,
                           Sub() rows.Add(String.Join("|", det.Controls.Take(7).Select(Function(c) If(c.Visible, c.Text, "-"))) & "|" & det.BackColor.Name)
                       rpt.Run()
                       Dim hdr = rpt.Sections("PageHeader").Controls
                       strConditions = {12, 13, 14, 15, 16, 17, 36}.Select(Function(i) hdr(i).Text.Split(":"c)(0)).ToArray()
                       PressKey(frm, 1)
                   End Sub)

        Assert.Equal(25, rows.Count)
        Assert.Equal("1|店25|2,535|25|新宿店|3|3|WhiteSmoke", rows(0))
        Assert.Equal("2|店24|2,435|24|渋谷店|2|2|White", rows(1))
        Assert.Equal("4|店22|2,235|22|-|-|-|White", rows(3))
        Assert.Equal({"店舗コード", "基準年月", "基準日付", "アイテム", "シーズン", "店頭投入日", "表示順位 "}, strConditions)
    End Sub
End Class
