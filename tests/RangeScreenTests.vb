''' <summary>The range screen the program hands its definition to.</summary>
<Collection("program")>
Public Class RangeScreenTests
    <Fact>
    Public Sub RangeScreen_ShowsTitleAndStores_ReportsTickedItems_AndFlagsFromAboveTo()
        FreshInstall()
        RankingTests.WriteSales()
        Dim strTitle As String = Nothing, intStores() As Integer = Nothing, intItems() As Integer = Nothing
        Dim blnErr As Boolean, strLine As String = Nothing
        RunProgram(Sub(frm)
                       strTitle = frm.CntHP.mcntHP_NAME(0)
                       intStores = frm.gFrm店舗選択.mudtTENPO_SET.Take(frm.gFrm店舗選択.mintTenpo_Max).Select(Function(s) s.intCd).ToArray()
                       frm.gFrm部門選択.Focus()
                       WaitFor(Function() frm.gFrm部門選択.mintBumon_Max > 0)
                       frm.gFrm部門選択.SetItemChecked(1, True)
                       frm.gFrm部門選択.SetItemChecked(3, True)
                       intItems = frm.gFrm部門選択.mudtBUMON_SET.Where(Function(s) s.blnBSEL).Select(Function(s) s.intCd).ToArray()
                       frm.txt年月日From.Focus()
                       frm.txt年月日From.Text = "2026/12/31"
                       frm.txt年月日To.Text = "2026/01/01"
                       frm.txt日付From.Focus()
                       blnErr = frm.mblnERR_On
                       strLine = frm.CntFP.mcntFPstrMsg
                       PressKey(frm, 1)
                   End Sub)

        Assert.Equal("アイテム別店舗ランキング", strTitle)
        Assert.Equal({1, 2, 3}, intStores)
        Assert.Equal({20, 40}, intItems)
        Assert.True(blnErr)
        Assert.Equal("仕入対象期間を設定してください。", strLine)
    End Sub
End Class
