Imports System.Xml

''' <summary>The start job: INI, database, system row and screen definition, and the exit.</summary>
<Collection("program")>
Public Class StartTests
    Private Shared Function IniValue(ByVal strName As String) As String
        Dim doc As New XmlDocument
        doc.Load(IniFile)
        Return doc.DocumentElement(strName).InnerText
    End Function

    <Fact>
    Public Sub Start_WithNoDefinitionFile_WritesDefaultsInShiftJisAndReadsThemBack()
        FreshInstall()
        RunProgram(Sub(frm) PressKey(frm, 1))

        Dim strDef = File.ReadAllText(DefFile, ShiftJis)
        Assert.Contains("アイテム別店舗ランキング", strDef)
        Assert.Equal("アイテム別店舗ランキング", gHeaderTitle)
        Assert.Equal(10, gudt項目Data(1).mintFlag)
        Assert.Equal("店舗コード*:   ", gudt項目Data(1).mstrName)
    End Sub

    <Fact>
    Public Sub Start_WithUnreadableDefinitionFile_ShowsMessage90AndCloses()
        FreshInstall()
        File.WriteAllText(DefFile, "<XmlData><Xml名称>", ShiftJis)
        RunProgram(Sub(frm) PressKey(frm, 1))

        Assert.Equal({"画面定義ファイルが読めません。処理を終了します。"}, Messages)
    End Sub

    <Fact>
    Public Sub Exit_F1_WritesStaffLevelAndLastCsvFolderBackIntoIni()
        FreshInstall()
        RunProgram(Sub(frm)
                       frm.glngIni担当者 = 42
                       gintIni担当Level = 3
                       gstrIniCSV_WRITE_PATHLast = "/tmp/sk5106-last"
                       PressKey(frm, 1)
                   End Sub)

        Assert.Equal("00042", IniValue("Xml担当者"))
        Assert.Equal("3", IniValue("Xml担当Level"))
        Assert.Equal("/tmp/sk5106-last", IniValue("XmlCSV_WRITE_PATHLast"))
    End Sub
End Class
