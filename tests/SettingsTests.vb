Imports System.Xml.Serialization

''' <summary>Settings (Shift+F5, key 17): the report's printer in the screen definition.</summary>
<Collection("program")>
Public Class SettingsTests
    <Fact>
    Public Sub Settings_OkWritesPrinterIntoDefinitionAndHeaderShowsItAfterRestart()
        FreshInstall()
        RunProgram(Sub(frm)
                       WhenShown("FrmSK5106_設定", Sub(f)
                                                     f.Controls.OfType(Of ComboBox)().Single().Text = "TEST-PRINTER"
                                                     CType(f.AcceptButton, Button).PerformClick()
                                                 End Sub)
                       PressKey(frm, 17)
                       PressKey(frm, 1)
                   End Sub)

        Dim xml As mFrmSK5106.XmlData
        Using sr As New StreamReader(DefFile, ShiftJis)
            xml = CType(New XmlSerializer(GetType(mFrmSK5106.XmlData)).Deserialize(sr), mFrmSK5106.XmlData)
        End Using
        Assert.Equal("TEST-PRINTER", xml.Xmlプリンター)
        Assert.Equal("アイテム別店舗ランキング", xml.Xmlタイトル.Split(","c)(17).Trim())
        Assert.Equal("TEST-PRINTER", gstrPrinterNm)

        Dim strSlot11 As String = Nothing
        RunProgram(Sub(frm)
                       strSlot11 = frm.CntHP.mcntHP_NAME(11)
                       PressKey(frm, 1)
                   End Sub)
        Assert.Equal("TEST-PRINTER", strSlot11)
    End Sub
End Class
