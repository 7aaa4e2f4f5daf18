' Hosts a report that ranks stores by sales for up to five chosen items. Load opens or shares the
' database connection, copies start-up settings into globals, and parses an XML screen definition
' into shared field, check-box, radio and header arrays, writing a default definition first if
' none exists. Shown configures the range dialog gFrmプリント範囲, routes its events here and runs it
' modally, then closes this form when it returns. Its function keys reach gFrmプリント範囲_Out, which
' has gFrm集計明細 fetch sales, totals them per store in one table per item, merges them by rank into
' gdtbMain, and hands the result to the report form, a PDF file or a CSV file.
Imports SK5106.ModSK5106_Main
Imports Frm集計明細
Imports Frmプリント範囲
Imports System.IO
Imports System.Xml.Serialization
Imports System.text

Partial Public Class mFrmSK5106

#Region "メイン処理"

#Region "変数等の定義"
    '終了確認用
    Dim mblnDBOpen As Boolean

    ' 固定のXMLファイル名設定()
    Private mstr画面定義_File As String = "\INI\SK5106_ｱｲﾃﾑ別店舗ﾗﾝｷﾝｸﾞ.xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is both read and written with this encoding, so a hand-edited file must
    ''' be saved in Shift_JIS for its Japanese labels to read back correctly.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    '画面のXML定義に使用する変数
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' One XmlSerializer for XmlData serves both the read in subXml_画面定義_Read and the default-file
    ''' write in subXML_NoFile. The element names in the file therefore follow the public fields of
    ''' XmlData.
    ''' </summary>
    Private serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    '件数カウント
    Dim mdecRec_Cnt As Decimal
    Dim mdecRec_Cnt_M As Decimal         '月間性計
    Dim mdecRec_Cnt_T As Decimal         'トータル

    'テキストボックスの定義
    Private mTxtBox As NnsTextBox.NnsTextBox 'テキストボックス用

    'KeyColumn対応
    Dim mintTag As Integer              'アクティブテキストコントロールのTag値
    ''' <summary>
    ''' Raw command-line text captured in Load before the definition is parsed. subXml_to_項目Data
    ''' splits it on commas into gudtCommandData.
    ''' </summary>
    Dim mstrCommand As String
    ''' <summary>
    ''' Last focus code handled by gFrmプリント範囲_Got. It starts at 0, and a repeat of the same code is
    ''' ignored there.
    ''' </summary>
    Dim mintBakGot_e As Integer

    ''' <summary>
    ''' Each flag makes the matching free-selection list load only once per session, the first time
    ''' its field gets focus (codes 102, 104 and 105 in gFrmプリント範囲_Got).
    ''' </summary>
    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    Dim mblnkisetFree_Get As Boolean = False
#End Region

#Region "フォーム処理"
    ''' <summary>
    ''' Runs when this form closes, which Shown triggers as soon as the range dialog returns. Values
    ''' that can change during the session go back into gobjCommDB.Xml初期設定 before the common
    ''' shutdown call: the operator number copied back on F1, and the last CSV folder updated after
    ''' a successful export. The shared objects are then released.
    ''' </summary>
    Private Sub mFrmSK5106_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The operator number is written as five digits, so operator 42 becomes "00042". The level
        ' is written as a single digit.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        ' Close the connection only if Load opened it here; a connection that was already open
        ' when Load ran is left to its owner.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' After these globals are released, nothing may use them again once the form has closed.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSName = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. The common start-up must succeed before the database is opened, and the
    ''' connection must reach every helper before any of them is used. The settings must be read
    ''' before the XML definition, the system record and the date manager that use them. A failed
    ''' start-up or connection shows a message and ends the program.
    ''' </summary>
    Private Sub mFrmSK5106_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' A False result from the common start-up ends the whole program at once, before any
        ' connection or setting is touched.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        ' If the shared connection is still closed, gobjCommDB opens it and this form takes
        ' ownership (mblnDBOpen True). Otherwise the existing connection is pushed into gobjCommDB
        ' and stays open at exit.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object and sub-form works over the same connection, so these assignments
        ' must follow the open-or-share decision above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' The helpers that need message lookup or common routines get the same gobjCommDB
        ' instance.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' The database clock sets the start date and time first. The local clock values further
        ' down replace both.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Numeric settings go through CInt, CLng or CBool, so a blank or non-numeric value in the
        ' settings raises a conversion error here during Load.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)
        ' Whatever the settings say, the total-page value ends up as 1 for this program.
        gintIniTotalPage = 1

        ' Command() returns the command-line arguments as one string; subXml_to_項目Data splits it
        ' later.
        mstrCommand = Command()

        ' Must run after mstrCommand is set, because the definition parse also splits the command
        ' text. It also needs gstrAPL_PATH from the top of Load.
        subXml_画面定義_Read()

        ' The system record for the configured company supplies gint期首 and gint締日. The date
        ' manager gets these here, and Fncデータ取得実行 relies on them when it derives period ranges.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' The start date and time are taken again from the local clock, as yyyyMMdd and HHmmss
        ' integers, replacing the database values fetched above. gFrmプリント範囲_Disp_New_Go later
        ' hands gintSTART_Date to the date manager.
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now, "HHmmss"))

        ' Build the empty schemas of the merged table and the five per-item tables before any
        ' aggregation can run.
        subMainDataTable_Set()
        subALLDataTable_Set()
        subNEBDataTable_Set()
        subH65DataTable_Set()
        subH11DataTable_Set()
        subH55DataTable_Set()
    End Sub

    ''' <summary>
    ''' Configures the range dialog completely: event hookups, definition data, header, function
    ''' keys and default radio choices. It then shows the dialog modally. All report work happens
    ''' inside the dialog's events.
    ''' </summary>
    Private Sub FrmSK5106_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intI As Integer

        With gFrmプリント範囲
            ' Each dialog event is routed to the matching public handler below; gFrmプリント範囲_Out
            ' receives the function-key presses.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            .mstr画面定義_File = mstr画面定義_File

            ' The parsed definition arrays are handed to the dialog so it can lay out its fields,
            ' check boxes and radio groups from the same data.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' Memo1 of definition row 0 is the report title. TrimEnd drops its trailing padding,
            ' and the caption also loses every remaining full-width and half-width space.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER
            ' Header slots 3 to 8 pair a label with its value. Slot 11 gets the printer name only
            ' when the definition names one.
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            ' Each numbered slot is a function-key button with an enabled flag, key label, caption
            ' and colours. The slot numbers match the codes gFrmプリント範囲_Out switches on: 1 closes,
            ' 5 shows the report, 6 prints at once, 7 writes a PDF, 8 writes a CSV and 17 opens
            ' the settings form.
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True

            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copy the enabled flags of all 24 slots into the dialog's Fkey array before the
            ' buttons are drawn.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These explicit values override the copied flags; slots 3, 13 and 17, for example,
            ' become enabled. subFkey_Function then applies the final set.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            ' Derive the processing type from the first command-line field before the dialog
            ' opens.
            subCommand_処理()

            ' Default choices are the first option of radio group 1, the third of group 2 and the
            ' first of group 3. With the default definition these are 売上額, 月間 and アイテム.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(2).mblnchkNm3_Chk = True
            .gudtラジオボックス項目Data(3).mblnchkNm1_Chk = True

            ' Reset so that gFrmプリント範囲_Got ignores focus events raised while the dialog starts,
            ' until gFrmプリント範囲_Disp_New_Go sets the flag again.
            gbln表示完了 = False
            ' The dialog runs modally until the operator leaves it. Closing this form afterwards
            ' triggers the cleanup in FormClosed.
            .ShowDialog()
            Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' An empty first field gives type 0. Otherwise Val takes the leading number, so "3,ABC" yields
    ''' 3 and text with no leading digits yields 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If
    End Sub
#End Region

#Region "XML定義"
    ''' <summary>
    ''' Loads the screen definition from the application folder. An existing file is deserialized
    ''' and parsed, and if either step throws, message 90 is shown and the form is closed. A missing
    ''' file is replaced by a default definition, which is written to disk and then parsed the same
    ''' way, so later runs read the saved file.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim srRead As StreamReader
        Dim ex As Exception

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' Xml 呼出処理
        If IO.File.Exists(mstrXml画面定義_File) Then
            ' Opened with the same encoding that subXML_NoFile writes with.
            srRead = New StreamReader(mstrXml画面定義_File, Shift_JIS)

            Try
                mXml画面定義 = CType(serializer.Deserialize(srRead), XmlData)
                srRead.Close()
                ' 項目Data Set処理
                subXml_to_項目Data()

            Catch ex
                ' Both a deserialize failure and a failure in the parse that follows land here.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                srRead.Close()

                Me.Close()
            End Try
        Else
            '無ければ作成.
            Call subXML_NoFile()
            ' Parse the defaults just written, exactly as an existing file would be parsed.
            subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Fills every XmlData field with built-in default records and saves them. It only runs when
    ''' the definition file does not exist.
    ''' </summary>
    Private Sub subXML_NoFile()
        Dim srWrite As StreamWriter

        '画面Data初期設定() 
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,アイテム別店舗ランキング    　　　　　                   ,                  ,"
        ' Store row, parsed into gudt項目Data(1). Flag 0010 becomes 10, which makes sub集計明細_共通項目作成
        ' use the free store selection when gintIni処理店舗 is 99999. InitTo 99999 and NnsMaxByte 5
        ' also come from this row.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0220,0002,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0245,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000001,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        ' The item row, gudt項目Data(6), also has Flag 10, so the chosen items come from the free
        ' selection list. FncBUMON_CHECK limits that same list to five entries.
        mXml画面定義.Xml部門 = "Dummy,アイテム*:  　 ,0010,006,0220,0290,0004,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,アイテムを設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0210,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        ' The レポート row. fnc実行条件チェック reads txtレポートFrom as gintMax, the highest rank kept in
        ' gdtbMain.
        mXml画面定義.Xmlレポート = "Dummy,表示順位 : ,0001,015,0220,0430,0007,0001,0999,00001,0000,レポート　            ,000000000,0000000000099,0000000009999,0000000002,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' 品番 is the one row kept as text. sub各項目定義変換処理 stores InitFrom and InitTo as strings for
        ' row 16, and a blank From with fifteen 'z' characters is the widest range.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0340,0005,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*: ,0001,001,0220,0390,0006,0001,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Check-box and radio records have this layout: field 1 flag, 2 group caption, 3 to 6
        ' group position and size, then eight groups of flag, X, Y and caption for the single
        ' boxes. That gives indexes 0 to 38, as the converters read them.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' Radio group 1 enables only its first two options, 売上額 and 売上数. fnc実行条件チェック maps the
        ' first to amount-then-quantity order and anything else to quantity-then-amount order.
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,表示順　　　,220,470,590,050,1,100,018,売上額  ,1,300,018,売上数  ,0,588,024,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        ' Group 2 enables six options. fnc実行条件チェック reads them as gintRbn2_Type 1 to 6, and
        ' Fncデータ取得実行 turns that value into a date range.
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,対象期間    ,220,160,750,050,1,100,018,日 次   ,1,200,018,週 間   ,1,300,018,月 間   ,1,400,018,半 期   ,1,500,018,年 間   ,1,600,018,期 間　　       ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,集計単位    ,220,505,590,050,1,100,018,アイテム,1,300,018,ブランド,0,450,018,月 間   ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"

        ' Header records fill mstrHeaderNm1 to mstrHeaderNm30 of gudt帳票ヘッダー項目Data(1) to (4) from
        ' their fields 1 to 30. Record B supplies the CSV column captions 順位, 店舗, 実売(千) and 売上数.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,実高,ロス高,U/SELECT,ORG,V/SELECT,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,順位,店舗,実売(千),売上数,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        mXml画面定義.Xmlプリンター = ""

        ' XML定義書き込み
        srWrite = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(srWrite, mXml画面定義)
        srWrite.Close()

    End Sub

    ''' <summary>
    ''' Splits each record on commas and copies it into a fixed slot: the 24 field rows into
    ''' gudt項目Data(0) to (23), two check-box groups, three radio groups and four header records from
    ''' index 1. It then takes the printer name and the command-line fields. The rest of this form
    ''' relies on these slot numbers, for example row 6 for items and row 16 for 品番.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim work_Ret() As String
        '試しに何個か設定してみました.
        gudt項目Data(0).mintHome = 14

        work_Ret = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(work_Ret, 0)

        work_Ret = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(work_Ret, 1)

        work_Ret = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(work_Ret, 2)

        work_Ret = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(work_Ret, 3)

        work_Ret = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(work_Ret, 4)

        work_Ret = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(work_Ret, 5)

        work_Ret = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(work_Ret, 6)

        work_Ret = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(work_Ret, 7)

        work_Ret = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(work_Ret, 8)

        work_Ret = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(work_Ret, 9)

        work_Ret = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(work_Ret, 10)

        work_Ret = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(work_Ret, 11)

        work_Ret = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(work_Ret, 12)

        work_Ret = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(work_Ret, 13)

        work_Ret = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(work_Ret, 14)

        work_Ret = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(work_Ret, 15)

        work_Ret = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(work_Ret, 16)

        work_Ret = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(work_Ret, 17)

        work_Ret = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(work_Ret, 18)

        work_Ret = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(work_Ret, 19)

        work_Ret = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(work_Ret, 20)

        work_Ret = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(work_Ret, 21)

        work_Ret = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(work_Ret, 22)

        work_Ret = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(work_Ret, 23)

        work_Ret = Split(mXml画面定義.Xmlチェック1, ",")
        subチェックボックス定義変換処理(work_Ret, 1)

        work_Ret = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(work_Ret, 2)

        work_Ret = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(work_Ret, 1)

        work_Ret = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(work_Ret, 2)

        work_Ret = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(work_Ret, 3)

        work_Ret = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(work_Ret, 1)

        work_Ret = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(work_Ret, 2)

        work_Ret = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(work_Ret, 3)

        work_Ret = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(work_Ret, 4)

        'プリンター対応
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' Split on an empty command string yields one empty element, so the first command slot
        ' becomes empty and the processing type becomes 0.
        work_Ret = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(work_Ret)

    End Sub

    ''' <summary>
    ''' Copies one check-box group record into gudtチェックボックス項目Data(intI); the loop runs exactly once.
    ''' Numeric and flag fields are assigned from text through implicit conversion, so "0062"
    ''' becomes 62 and "1" or "0" becomes True or False. A record with fewer than 39 fields raises
    ''' an index error.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim Index As Integer

        For Index = intI To intI
            gudtチェックボックス項目Data(Index).mintFlag = strData(1)
            gudtチェックボックス項目Data(Index).mstrGbxNm = strData(2)
            gudtチェックボックス項目Data(Index).mintLocationX = strData(3)
            gudtチェックボックス項目Data(Index).mintLocationY = strData(4)
            gudtチェックボックス項目Data(Index).mintSizeWidth = strData(5)
            gudtチェックボックス項目Data(Index).mintSizeHeight = strData(6)

            gudtチェックボックス項目Data(Index).mblnchkNm1Flag = strData(7)
            gudtチェックボックス項目Data(Index).mintchkNm1_X = strData(8)
            gudtチェックボックス項目Data(Index).mintchkNm1_Y = strData(9)
            gudtチェックボックス項目Data(Index).mstrchkNm1 = strData(10).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm2Flag = strData(11)
            gudtチェックボックス項目Data(Index).mintchkNm2_X = strData(12)
            gudtチェックボックス項目Data(Index).mintchkNm2_Y = strData(13)
            gudtチェックボックス項目Data(Index).mstrchkNm2 = strData(14).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm3Flag = strData(15)
            gudtチェックボックス項目Data(Index).mintchkNm3_X = strData(16)
            gudtチェックボックス項目Data(Index).mintchkNm3_Y = strData(17)
            gudtチェックボックス項目Data(Index).mstrchkNm3 = strData(18).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm4Flag = strData(19)
            gudtチェックボックス項目Data(Index).mintchkNm4_X = strData(20)
            gudtチェックボックス項目Data(Index).mintchkNm4_Y = strData(21)
            gudtチェックボックス項目Data(Index).mstrchkNm4 = strData(22).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm5Flag = strData(23)
            gudtチェックボックス項目Data(Index).mintchkNm5_X = strData(24)
            gudtチェックボックス項目Data(Index).mintchkNm5_Y = strData(25)
            gudtチェックボックス項目Data(Index).mstrchkNm5 = strData(26).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm6Flag = strData(27)
            gudtチェックボックス項目Data(Index).mintchkNm6_X = strData(28)
            gudtチェックボックス項目Data(Index).mintchkNm6_Y = strData(29)
            gudtチェックボックス項目Data(Index).mstrchkNm6 = strData(30).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm7Flag = strData(31)
            gudtチェックボックス項目Data(Index).mintchkNm7_X = strData(32)
            gudtチェックボックス項目Data(Index).mintchkNm7_Y = strData(33)
            gudtチェックボックス項目Data(Index).mstrchkNm7 = strData(34).Trim

            gudtチェックボックス項目Data(Index).mblnchkNm8Flag = strData(35)
            gudtチェックボックス項目Data(Index).mintchkNm8_X = strData(36)
            gudtチェックボックス項目Data(Index).mintchkNm8_Y = strData(37)
            gudtチェックボックス項目Data(Index).mstrchkNm8 = strData(38).Trim

        Next
    End Sub
    ''' <summary>
    ''' Same record layout and conversions as the check-box converter, filling
    ''' gudtラジオボックス項目Data(intI) instead.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim Index As Integer

        For Index = intI To intI
            gudtラジオボックス項目Data(Index).mintFlag = strData(1)
            gudtラジオボックス項目Data(Index).mstrGbxNm = strData(2)
            gudtラジオボックス項目Data(Index).mintLocationX = strData(3)
            gudtラジオボックス項目Data(Index).mintLocationY = strData(4)
            gudtラジオボックス項目Data(Index).mintSizeWidth = strData(5)
            gudtラジオボックス項目Data(Index).mintSizeHeight = strData(6)

            gudtラジオボックス項目Data(Index).mblnchkNm1Flag = strData(7)
            gudtラジオボックス項目Data(Index).mintchkNm1_X = strData(8)
            gudtラジオボックス項目Data(Index).mintchkNm1_Y = strData(9)
            gudtラジオボックス項目Data(Index).mstrchkNm1 = strData(10).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm2Flag = strData(11)
            gudtラジオボックス項目Data(Index).mintchkNm2_X = strData(12)
            gudtラジオボックス項目Data(Index).mintchkNm2_Y = strData(13)
            gudtラジオボックス項目Data(Index).mstrchkNm2 = strData(14).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm3Flag = strData(15)
            gudtラジオボックス項目Data(Index).mintchkNm3_X = strData(16)
            gudtラジオボックス項目Data(Index).mintchkNm3_Y = strData(17)
            gudtラジオボックス項目Data(Index).mstrchkNm3 = strData(18).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm4Flag = strData(19)
            gudtラジオボックス項目Data(Index).mintchkNm4_X = strData(20)
            gudtラジオボックス項目Data(Index).mintchkNm4_Y = strData(21)
            gudtラジオボックス項目Data(Index).mstrchkNm4 = strData(22).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm5Flag = strData(23)
            gudtラジオボックス項目Data(Index).mintchkNm5_X = strData(24)
            gudtラジオボックス項目Data(Index).mintchkNm5_Y = strData(25)
            gudtラジオボックス項目Data(Index).mstrchkNm5 = strData(26).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm6Flag = strData(27)
            gudtラジオボックス項目Data(Index).mintchkNm6_X = strData(28)
            gudtラジオボックス項目Data(Index).mintchkNm6_Y = strData(29)
            gudtラジオボックス項目Data(Index).mstrchkNm6 = strData(30).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm7Flag = strData(31)
            gudtラジオボックス項目Data(Index).mintchkNm7_X = strData(32)
            gudtラジオボックス項目Data(Index).mintchkNm7_Y = strData(33)
            gudtラジオボックス項目Data(Index).mstrchkNm7 = strData(34).Trim

            gudtラジオボックス項目Data(Index).mblnchkNm8Flag = strData(35)
            gudtラジオボックス項目Data(Index).mintchkNm8_X = strData(36)
            gudtラジオボックス項目Data(Index).mintchkNm8_Y = strData(37)
            gudtラジオボックス項目Data(Index).mstrchkNm8 = strData(38).Trim

        Next
    End Sub
    ''' <summary>
    ''' Copies one field record into gudt項目Data(intI), fields 1 to 18 in the order that Xml名称 lists
    ''' them. Name, note and memo texts keep their padding. Numeric columns convert from zero-padded
    ''' text, so PosX "0220" becomes 220.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim Index As Integer

        For Index = intI To intI
            gudt項目Data(Index).mstrName = strData(1)
            gudt項目Data(Index).mintFlag = strData(2)
            gudt項目Data(Index).mintKey = strData(3)
            gudt項目Data(Index).mintPosX = strData(4)
            gudt項目Data(Index).mintPosY = strData(5)
            gudt項目Data(Index).mintIndex = strData(6)
            gudt項目Data(Index).mintTabStop = strData(7)
            gudt項目Data(Index).mintHome = strData(8)
            gudt項目Data(Index).mintOrder = strData(9)
            gudt項目Data(Index).mintNoteFlag = strData(10)
            gudt項目Data(Index).mstrNoteContents = strData(11)
            'Option項目対応
            If gudt項目Data(Index).mintFlag = 1 Then
                gudt項目Data(Index).mintToTxtFlag = strData(12)
            Else
                gudt項目Data(Index).mintToTxtFlag = 0
            End If

            ' Row 16 (品番) keeps its bounds as text, since its default upper bound is a run of 'z'
            ' characters. Every other row parses its bounds as Long, so its InitFrom and InitTo
            ' must be numeric.
            If intI = 16 Then
                '品番用
                gudt項目Data(Index).mstrInitFrom = strData(13)
                gudt項目Data(Index).mstrInitTo = strData(14).Trim
            Else
                gudt項目Data(Index).mlngInitFrom = strData(13)
                gudt項目Data(Index).mlngInitTo = strData(14)
            End If

            ' CInt raises here for a blank or non-numeric NnsMaxByte column.
            gudt項目Data(Index).mintNnsMaxByte = CInt(strData(15))
            gudt項目Data(Index).mintCopyFlag = strData(16)
            gudt項目Data(Index).mstrMemo1 = strData(17)
            gudt項目Data(Index).mstrMemo2 = strData(18)

        Next
    End Sub

    ''' <summary>
    ''' Copies the first five comma-separated command-line fields into gudtCommandData(1) to (5) and
    ''' ignores any further fields. Slots beyond the field count keep their earlier values. For
    ''' example, "2,X" sets slot 1 to "2" and slot 2 to "X".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim EditCount As Integer
        Dim Index As Integer

        EditCount = strData.GetUpperBound(0)
        For Index = 0 To EditCount
            Select Case Index
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header record into gudt帳票ヘッダー項目Data(intI) without trimming them.
    ''' The record must have at least 31 fields.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim Index As Integer

        For Index = intI To intI
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm1 = strData(1)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm2 = strData(2)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm3 = strData(3)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm4 = strData(4)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm5 = strData(5)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm6 = strData(6)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm7 = strData(7)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm8 = strData(8)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm9 = strData(9)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm10 = strData(10)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm11 = strData(11)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm12 = strData(12)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm13 = strData(13)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm14 = strData(14)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm15 = strData(15)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm16 = strData(16)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm17 = strData(17)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm18 = strData(18)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm19 = strData(19)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm20 = strData(20)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm21 = strData(21)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm22 = strData(22)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm23 = strData(23)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm24 = strData(24)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm25 = strData(25)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm26 = strData(26)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm27 = strData(27)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm28 = strData(28)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm29 = strData(29)
            gudt帳票ヘッダー項目Data(Index).mstrHeaderNm30 = strData(30)
        Next
    End Sub
#End Region

#Region "ＣＳＶ書出処理"
    ''' <summary>
    ''' Asks gobjCommDB for a target file (title, start folder, default name, filter) and acts on
    ''' the status it returns. Status 0 writes the title line, the column captions and one line per
    ''' rank; on full success it shows message 27 and remembers the folder. Status 1, status 2 and
    ''' any other value only show messages 21, 22 and 20.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim work_Status As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        ' cntsubFP_Disp(5) redraws the message line after mcntFPstrMsg is set, and
        ' cntsubFP_Disp(6) redraws the progress bar. This form uses that pairing throughout.
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        '--ＣＳＶ書出パス設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' When gintIniCSV_WRITE_Last is 1, the chooser starts in the folder of the previous
        ' export; otherwise it starts in the configured folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The default name is the title with all spaces removed, an underscore, the program ID and
        ' .csv.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()
        work_Status = gobjCommDB.mintCSV_Write_Status

        If work_Status = 0 Then
            If fncCSV_Write_Head() Then
                If fncCSV_Write_Item() Then

                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                    ' Keep the chosen folder. FormClosed stores it in the settings as
                    ' XmlCSV_WRITE_PATHLast, so the next run can start there.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If

        ElseIf work_Status = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf work_Status = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End If
    End Sub
    ''' <summary>
    ''' Writes the first line, the compacted title followed by the program ID in brackets, then
    ''' leaves the caption line to fncCSV_Write_Title. This is the only write that passes False as
    ''' the second argument; every later write passes True. A failure shows message 20 and returns
    ''' False, so subＣＳＶ書出処理 stops before any data is written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strData As String
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) Then
            If fncCSV_Write_Title() Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If
    End Function

    'アイテム名称取得処理
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData_Tbl(7) As String
        Dim strData As String
        Dim intI As Integer
        strData = ""
        intI = 1
        ' Names of the five selected item codes in gintBUMON(1) to (5). A slot with no selection
        ' holds code 0, so the name lookup runs for 0.
        strData_Tbl(1) = gFnc部門名称取得(gintBUMON(1))
        strData_Tbl(2) = gFnc部門名称取得(gintBUMON(2))
        strData_Tbl(3) = gFnc部門名称取得(gintBUMON(3))
        strData_Tbl(4) = gFnc部門名称取得(gintBUMON(4))
        strData_Tbl(5) = gFnc部門名称取得(gintBUMON(5))

        '順位をシフト
        intI = intI + 1
        ' Captions come from header record 2, which is Xml帳票ヘッダーB.
        strData = strData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","

        strData = strData & strData_Tbl(1) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strData = strData & strData_Tbl(1) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & "名称,"
        strData = strData & strData_Tbl(1) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strData = strData & strData_Tbl(1) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

        strData = strData & strData_Tbl(2) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strData = strData & strData_Tbl(2) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & "名称,"
        strData = strData & strData_Tbl(2) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strData = strData & strData_Tbl(2) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

        strData = strData & strData_Tbl(3) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strData = strData & strData_Tbl(3) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & "名称,"
        strData = strData & strData_Tbl(3) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strData = strData & strData_Tbl(3) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

        strData = strData & strData_Tbl(4) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strData = strData & strData_Tbl(4) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & "名称,"
        strData = strData & strData_Tbl(4) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strData = strData & strData_Tbl(4) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

        strData = strData & strData_Tbl(5) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strData = strData & strData_Tbl(5) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & "名称,"
        strData = strData & strData_Tbl(5) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strData = strData & strData_Tbl(5) & "_" & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

        ' Every caption ends with a comma, so the line carries a trailing empty column, as the
        ' data lines do.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If
    End Function

    ''' <summary>
    ''' Writes one CSV line per gdtbMain row in table order, which is ascending rank as merged, and
    ''' advances the progress bar per row. Each line has the rank, then the store code, store name,
    ''' amount and quantity for each of the five item slots, in caption order. The first failed
    ''' write stops the loop and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intI As Integer
        Dim strData As String
        Dim intRecMAX As Integer

        Dim drMAIN As DataRow

        fncCSV_Write_Item = True
        strData = ""
        intRecMAX = gdtbMain.Rows.Count
        intI = 0

        ' The progress maximum is rows minus 1 because the position starts at 0; for 30 rows the
        ' bar runs from 0 to 29.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intRecMAX - 1
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0

        For intI = 0 To intRecMAX - 1
            '--プログレスバー設定
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            drMAIN = gdtbMain.Rows(intI)
            strData = ""
            ' "#0" writes the Decimal amounts as whole numbers. A rank with no store for an item
            ' writes 0 and the name looked up for store 0.
            strData = strData & Format(CInt(drMAIN.Item("LANK")), "0") & ","
            strData = strData & Format(CInt(drMAIN.Item("ALL_TENPO")), "#0") & ","
            strData = strData & gFnc店舗名称取得(CInt(drMAIN.Item("ALL_TENPO"))) & ","
            strData = strData & Format(CDec(drMAIN.Item("ALL_URKEI")), "#0") & ","
            strData = strData & Format(CDec(drMAIN.Item("ALL_KOSU")), "#0") & ","

            strData = strData & Format(CInt(drMAIN.Item("NEB_TENPO")), "#0") & ","
            strData = strData & gFnc店舗名称取得(CInt(drMAIN.Item("NEB_TENPO"))) & ","
            strData = strData & Format(CDec(drMAIN.Item("NEB_URKEI")), "#0") & ","
            strData = strData & Format(CDec(drMAIN.Item("NEB_KOSU")), "#0") & ","

            strData = strData & Format(CInt(drMAIN.Item("H65_TENPO")), "#0") & ","
            strData = strData & gFnc店舗名称取得(CInt(drMAIN.Item("H65_TENPO"))) & ","
            strData = strData & Format(CDec(drMAIN.Item("H65_URKEI")), "#0") & ","
            strData = strData & Format(CDec(drMAIN.Item("H65_KOSU")), "#0") & ","

            strData = strData & Format(CInt(drMAIN.Item("H11_TENPO")), "#0") & ","
            strData = strData & gFnc店舗名称取得(CInt(drMAIN.Item("H11_TENPO"))) & ","
            strData = strData & Format(CDec(drMAIN.Item("H11_URKEI")), "#0") & ","
            strData = strData & Format(CDec(drMAIN.Item("H11_KOSU")), "#0") & ","

            strData = strData & Format(CInt(drMAIN.Item("H55_TENPO")), "#0") & ","
            strData = strData & gFnc店舗名称取得(CInt(drMAIN.Item("H55_TENPO"))) & ","
            strData = strData & Format(CDec(drMAIN.Item("H55_URKEI")), "#0") & ","
            strData = strData & Format(CDec(drMAIN.Item("H55_KOSU")), "#0") & ","

            If FncCSV_Write(strData) = False Then
                fncCSV_Write_Item = False
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Wraps one appended line. On failure it shows message 20 and returns False, so
    ''' fncCSV_Write_Item can stop.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
            Exit Function

        End If
    End Function

    ''' <summary>
    ''' Uses the same file chooser as the CSV export, but with the PDF folder, a .PDF default name
    ''' and a PDF filter. It returns the chooser status, and gFrmプリント範囲_Out shows the report form
    ''' only on 0. Status 1, status 2 and any other value show messages 22, 23 and 20.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim work_Status As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        work_Status = gobjCommDB.mintCSV_Write_Status

        If work_Status = 0 Then
            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf work_Status = 1 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf work_Status = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

        subPDFFile_Out = work_Status
    End Function

#End Region

#Region "テーブル作成"
    ''' <summary>
    ''' Merged report table with one row per rank (LANK, the primary key). It holds a store code,
    ''' amount and quantity for each item slot: ALL_ for slot 1, NEB_ for 2, H65_ for 3, H11_ for 4
    ''' and H55_ for 5. Every column defaults to 0, so a rank that one item does not reach keeps
    ''' zeros there; if item 2 sold in only 5 stores, ranks 6 onward show NEB_TENPO 0.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim myKeys(1) As DataColumn

        gdtbMain.Clear()

        myKeys(0) = gdtbMain.Columns.Add("LANK", GetType(System.Int32))
        gdtbMain.Columns("LANK").DefaultValue = 0
        '主キー設定
        gdtbMain.PrimaryKey = myKeys

        gdtbMain.Columns.Add("ALL_TENPO", GetType(System.Int32))
        gdtbMain.Columns("ALL_TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("ALL_URKEI", GetType(System.Decimal))
        gdtbMain.Columns("ALL_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("ALL_KOSU", GetType(System.Decimal))
        gdtbMain.Columns("ALL_KOSU").DefaultValue = 0


        gdtbMain.Columns.Add("NEB_TENPO", GetType(System.Int32))
        gdtbMain.Columns("NEB_TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("NEB_URKEI", GetType(System.Decimal))
        gdtbMain.Columns("NEB_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("NEB_KOSU", GetType(System.Decimal))
        gdtbMain.Columns("NEB_KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("H65_TENPO", GetType(System.Int32))
        gdtbMain.Columns("H65_TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("H65_URKEI", GetType(System.Decimal))
        gdtbMain.Columns("H65_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("H65_KOSU", GetType(System.Decimal))
        gdtbMain.Columns("H65_KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("H11_TENPO", GetType(System.Int32))
        gdtbMain.Columns("H11_TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("H11_URKEI", GetType(System.Decimal))
        gdtbMain.Columns("H11_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("H11_KOSU", GetType(System.Decimal))
        gdtbMain.Columns("H11_KOSU").DefaultValue = 0


        gdtbMain.Columns.Add("H55_TENPO", GetType(System.Int32))
        gdtbMain.Columns("H55_TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("H55_URKEI", GetType(System.Decimal))
        gdtbMain.Columns("H55_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("H55_KOSU", GetType(System.Decimal))
        gdtbMain.Columns("H55_KOSU").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Per-item accumulation table for slot 1, keyed by store code so that each store appears once;
    ''' subALLDataTable_Syori adds into it. The four builders below create identical tables for
    ''' slots 2 to 5.
    ''' </summary>
    Private Sub subALLDataTable_Set()
        Dim myKeys(1) As DataColumn
        gdtbALL.Clear()
        myKeys(0) = gdtbALL.Columns.Add("TENPO", GetType(System.Int32))
        gdtbALL.Columns("TENPO").DefaultValue = 0
        '主キー設定
        gdtbALL.PrimaryKey = myKeys

        gdtbALL.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbALL.Columns("URKEI").DefaultValue = 0
        gdtbALL.Columns.Add("KOSU", GetType(System.Decimal))
        gdtbALL.Columns("KOSU").DefaultValue = 0
    End Sub
    Private Sub subNEBDataTable_Set()
        Dim myKeys(1) As DataColumn
        gdtbNEB.Clear()
        myKeys(0) = gdtbNEB.Columns.Add("TENPO", GetType(System.Int32))
        gdtbNEB.Columns("TENPO").DefaultValue = 0
        '主キー設定
        gdtbNEB.PrimaryKey = myKeys

        gdtbNEB.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbNEB.Columns("URKEI").DefaultValue = 0
        gdtbNEB.Columns.Add("KOSU", GetType(System.Decimal))
        gdtbNEB.Columns("KOSU").DefaultValue = 0
    End Sub
    Private Sub subH65DataTable_Set()
        Dim myKeys(1) As DataColumn
        gdtbH65.Clear()
        myKeys(0) = gdtbH65.Columns.Add("TENPO", GetType(System.Int32))
        gdtbH65.Columns("TENPO").DefaultValue = 0
        '主キー設定
        gdtbH65.PrimaryKey = myKeys

        gdtbH65.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbH65.Columns("URKEI").DefaultValue = 0
        gdtbH65.Columns.Add("KOSU", GetType(System.Decimal))
        gdtbH65.Columns("KOSU").DefaultValue = 0
    End Sub
    Private Sub subH11DataTable_Set()
        Dim myKeys(1) As DataColumn
        gdtbH11.Clear()
        myKeys(0) = gdtbH11.Columns.Add("TENPO", GetType(System.Int32))
        gdtbH11.Columns("TENPO").DefaultValue = 0
        '主キー設定
        gdtbH11.PrimaryKey = myKeys

        gdtbH11.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbH11.Columns("URKEI").DefaultValue = 0
        gdtbH11.Columns.Add("KOSU", GetType(System.Decimal))
        gdtbH11.Columns("KOSU").DefaultValue = 0
    End Sub
    Private Sub subH55DataTable_Set()
        Dim myKeys(1) As DataColumn
        gdtbH55.Clear()
        myKeys(0) = gdtbH55.Columns.Add("TENPO", GetType(System.Int32))
        gdtbH55.Columns("TENPO").DefaultValue = 0
        '主キー設定
        gdtbH55.PrimaryKey = myKeys

        gdtbH55.Columns.Add("URKEI", GetType(System.Decimal))
        gdtbH55.Columns("URKEI").DefaultValue = 0
        gdtbH55.Columns.Add("KOSU", GetType(System.Decimal))
        gdtbH55.Columns("KOSU").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Spreads the five sorted per-item tables into gdtbMain by position: the store in row i of a
    ''' table becomes rank i+1 for that item. A rank is created by whichever table reaches it first,
    ''' so rows are appended in ascending rank order. Always returns True.
    ''' </summary>
    Private Function FncSubTable_To_dtbMain_Syori() As Boolean
        Dim intI As Integer
        Dim intRecMax As Integer
        FncSubTable_To_dtbMain_Syori = True

        intRecMax = gdtbALL.Rows.Count
        For intI = 0 To intRecMax - 1
            ' Rank is row index + 1, so the tables must already be sorted; Fncデータ取得実行 sorts them
            ' before calling here.
            subRowData_Syori(1, gdtbALL.Rows(intI), intI + 1)
        Next
        intRecMax = gdtbNEB.Rows.Count
        For intI = 0 To intRecMax - 1
            subRowData_Syori(2, gdtbNEB.Rows(intI), intI + 1)
        Next

        intRecMax = gdtbH65.Rows.Count
        For intI = 0 To intRecMax - 1
            subRowData_Syori(3, gdtbH65.Rows(intI), intI + 1)
        Next

        intRecMax = gdtbH11.Rows.Count
        For intI = 0 To intRecMax - 1
            subRowData_Syori(4, gdtbH11.Rows(intI), intI + 1)
        Next

        intRecMax = gdtbH55.Rows.Count
        For intI = 0 To intRecMax - 1
            subRowData_Syori(5, gdtbH55.Rows(intI), intI + 1)
        Next
    End Function

    ''' <summary>
    ''' Finds the rank row by primary key, creating it if absent, and fills the item slot given by
    ''' intType. A new row is filled before Rows.Add, so its key and values go in together.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow, ByVal intLANK As Integer)

        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object

        findTheseVals(0) = intLANK
        ' Because the key is the rank, calls for the same intLANK from different item tables land
        ' on the same row.
        RowFind = gdtbMain.Rows.Find(findTheseVals)
        If RowFind Is Nothing Then
            RowFind = gdtbMain.NewRow()
            RowFind.Item("LANK") = intLANK
            subMain_Update(intType, RowFind, dROW)
            gdtbMain.Rows.Add(RowFind)
        Else
            subMain_Update(intType, RowFind, dROW)
        End If

    End Sub

    ''' <summary>
    ''' intType 1 to 5 selects the column group of that item slot; any other value changes nothing.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dRow As DataRow)
        If intType = 1 Then
            RowFind.Item("ALL_TENPO") = CInt(dRow.Item("TENPO"))
            RowFind.Item("ALL_URKEI") = CDec(dRow.Item("URKEI"))
            RowFind.Item("ALL_KOSU") = CDec(dRow.Item("KOSU"))
        ElseIf intType = 2 Then
            RowFind.Item("NEB_TENPO") = CInt(dRow.Item("TENPO"))
            RowFind.Item("NEB_URKEI") = CDec(dRow.Item("URKEI"))
            RowFind.Item("NEB_KOSU") = CDec(dRow.Item("KOSU"))
        ElseIf intType = 3 Then
            RowFind.Item("H65_TENPO") = CInt(dRow.Item("TENPO"))
            RowFind.Item("H65_URKEI") = CDec(dRow.Item("URKEI"))
            RowFind.Item("H65_KOSU") = CDec(dRow.Item("KOSU"))
        ElseIf intType = 4 Then
            RowFind.Item("H11_TENPO") = CInt(dRow.Item("TENPO"))
            RowFind.Item("H11_URKEI") = CDec(dRow.Item("URKEI"))
            RowFind.Item("H11_KOSU") = CDec(dRow.Item("KOSU"))
        ElseIf intType = 5 Then
            RowFind.Item("H55_TENPO") = CInt(dRow.Item("TENPO"))
            RowFind.Item("H55_URKEI") = CDec(dRow.Item("URKEI"))
            RowFind.Item("H55_KOSU") = CDec(dRow.Item("KOSU"))
        End If
    End Sub

    ''' <summary>
    ''' Feeds every row of gFrm集計明細.gudtOutTable_1 through subRowData_Uriage_Syori. Each row's item
    ''' code, not intType, decides which table it reaches.
    ''' </summary>
    Private Sub subdtbData_To_dtbSUB_URIAGE(ByVal intType As Integer)
        Dim intI As Integer
        Dim intRecMax As Integer
        Dim dRow As DataRow
        With gFrm集計明細
            intRecMax = .gudtOutTable_1.Rows.Count
            For intI = 0 To intRecMax - 1
                dRow = .gudtOutTable_1.Rows(intI)
                subRowData_Uriage_Syori(intType, dRow)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Copies one result row into gItemData: store GTENPO, item GBUMON, amount URIALL_URKEI and
    ''' quantity URIALL_KOSU. It then routes the row to the per-item table whose gintBUMON slot
    ''' holds that item code. Only the first matching slot is used, and a code outside the selection
    ''' is dropped. Unfilled slots hold 0, so a row with item code 0 goes to the first unfilled
    ''' slot.
    ''' </summary>
    Private Sub subRowData_Uriage_Syori(ByVal intType As Integer, ByVal dRow As DataRow)
        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))
        gItemData.decURKEI = CDec(dRow.Item("URIALL_URKEI"))
        gItemData.decKOSU = CDec(dRow.Item("URIALL_KOSU"))

        Dim intI As Integer
        ' FncBUMON_CHECK sizes gintBUMON from 0 to 6, so this scans slots 1 to 6. Slot 6 has no
        ' table, and a match there is discarded.
        For intI = 1 To gintBUMON.Length - 1
            If gItemData.intBUMON = gintBUMON(intI) Then
                Select Case intI
                    Case 1
                        subALLDataTable_Syori(dRow)
                    Case 2
                        subNEBDataTable_Syori(dRow)
                    Case 3
                        subH65DataTable_Syori(dRow)
                    Case 4
                        subH11DataTable_Syori(dRow)
                    Case 5
                        subH55DataTable_Syori(dRow)
                End Select
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds the current gItemData values into the store's row, creating the row on first sight. The
    ''' values come from gItemData rather than dRow, so subRowData_Uriage_Syori must fill gItemData
    ''' before each call. For example, two result rows for store 12 with amounts 1000 and 500 leave
    ''' URKEI at 1500.
    ''' </summary>
    Private Sub subALLDataTable_Syori(ByVal dRow As DataRow)
        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object
        findTheseVals(0) = gItemData.intTENPO
        RowFind = gdtbALL.Rows.Find(findTheseVals)

        If RowFind Is Nothing Then
            RowFind = gdtbALL.NewRow()
            RowFind.Item("TENPO") = gItemData.intTENPO
            RowFind.Item("URKEI") = gItemData.decURKEI
            RowFind.Item("KOSU") = gItemData.decKOSU
            gdtbALL.Rows.Add(RowFind)
        Else
            RowFind.Item("URKEI") = CDec(RowFind.Item("URKEI")) + gItemData.decURKEI
            RowFind.Item("KOSU") = CDec(RowFind.Item("KOSU")) + gItemData.decKOSU
        End If
    End Sub
    ''' <summary>
    ''' Same accumulation as subALLDataTable_Syori, for item slot 3.
    ''' </summary>
    Private Sub subH65DataTable_Syori(ByVal dRow As DataRow)
        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object
        findTheseVals(0) = gItemData.intTENPO
        RowFind = gdtbH65.Rows.Find(findTheseVals)

        If RowFind Is Nothing Then
            RowFind = gdtbH65.NewRow()
            RowFind.Item("TENPO") = gItemData.intTENPO
            RowFind.Item("URKEI") = gItemData.decURKEI
            RowFind.Item("KOSU") = gItemData.decKOSU
            gdtbH65.Rows.Add(RowFind)
        Else
            RowFind.Item("URKEI") = CDec(RowFind.Item("URKEI")) + gItemData.decURKEI
            RowFind.Item("KOSU") = CDec(RowFind.Item("KOSU")) + gItemData.decKOSU
        End If
    End Sub
    ''' <summary>
    ''' Same accumulation as subALLDataTable_Syori, for item slot 4.
    ''' </summary>
    Private Sub subH11DataTable_Syori(ByVal dRow As DataRow)
        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object
        findTheseVals(0) = gItemData.intTENPO
        RowFind = gdtbH11.Rows.Find(findTheseVals)

        If RowFind Is Nothing Then
            RowFind = gdtbH11.NewRow()
            RowFind.Item("TENPO") = gItemData.intTENPO
            RowFind.Item("URKEI") = gItemData.decURKEI
            RowFind.Item("KOSU") = gItemData.decKOSU
            gdtbH11.Rows.Add(RowFind)
        Else
            RowFind.Item("URKEI") = CDec(RowFind.Item("URKEI")) + gItemData.decURKEI
            RowFind.Item("KOSU") = CDec(RowFind.Item("KOSU")) + gItemData.decKOSU
        End If
    End Sub
    ''' <summary>
    ''' Same accumulation as subALLDataTable_Syori, for item slot 5.
    ''' </summary>
    Private Sub subH55DataTable_Syori(ByVal dRow As DataRow)
        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object
        findTheseVals(0) = gItemData.intTENPO
        RowFind = gdtbH55.Rows.Find(findTheseVals)

        If RowFind Is Nothing Then
            RowFind = gdtbH55.NewRow()
            RowFind.Item("TENPO") = gItemData.intTENPO
            RowFind.Item("URKEI") = gItemData.decURKEI
            RowFind.Item("KOSU") = gItemData.decKOSU
            gdtbH55.Rows.Add(RowFind)
        Else
            RowFind.Item("URKEI") = CDec(RowFind.Item("URKEI")) + gItemData.decURKEI
            RowFind.Item("KOSU") = CDec(RowFind.Item("KOSU")) + gItemData.decKOSU
        End If
    End Sub
    ''' <summary>
    ''' Same accumulation as subALLDataTable_Syori, for item slot 2.
    ''' </summary>
    Private Sub subNEBDataTable_Syori(ByVal dRow As DataRow)
        Dim RowFind As DataRow
        Dim findTheseVals(0) As Object
        findTheseVals(0) = gItemData.intTENPO
        RowFind = gdtbNEB.Rows.Find(findTheseVals)

        If RowFind Is Nothing Then
            RowFind = gdtbNEB.NewRow()
            RowFind.Item("TENPO") = gItemData.intTENPO
            RowFind.Item("URKEI") = gItemData.decURKEI
            RowFind.Item("KOSU") = gItemData.decKOSU
            gdtbNEB.Rows.Add(RowFind)
        Else
            RowFind.Item("URKEI") = CDec(RowFind.Item("URKEI")) + gItemData.decURKEI
            RowFind.Item("KOSU") = CDec(RowFind.Item("KOSU")) + gItemData.decKOSU
        End If
    End Sub
#End Region

#Region "データ集計処理"
    ''' <summary>
    ''' Sets up gFrm集計明細 for one sales query over gintS_Date to gintE_Date, with intGroup 0 on slot
    ''' 3 and 1 on slot 6, and shows it modally. sub集計明細_共通項目作成 fills slots 3 and 6 from the store
    ''' and 部門 fields. If the run is not cancelled and returns rows, every row is added into the
    ''' per-item tables. The result is True in every case, including a cancel, so the caller goes on
    ''' with whatever the tables hold.
    ''' </summary>
    Private Function FncUriage_Get() As Boolean

        FncUriage_Get = True

        With gFrm集計明細
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            sub集計明細_共通項目作成()
            ' Text in Oracle optimizer-hint syntax, placed in hint slot 4 of the query parameters.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "


            .gPara基本(3).intGroup = 0
            .gPara基本(6).intGroup = 1

            ' Slot 1 carries the period that Fncデータ取得実行 computed from the radio choice.
            .gPara基本(1).lngFrom = gintS_Date
            .gPara基本(1).lngTo = gintE_Date
            .gPara基本(1).blnWhereFlag = True

            ' gPara取得(51), gPara明細(1) and gPara明細(4) are switched on. The rows read back use the
            ' columns GTENPO, GBUMON, URIALL_URKEI and URIALL_KOSU.
            .gPara取得(51).blnGetFlag = True
            .gPara明細(1).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True

            .ShowDialog()

            If .gblnCancel = False Then
                If .gudtOutTable_1.Rows.Count = 0 Then
                Else
                    subdtbData_To_dtbSUB_URIAGE(1)
                End If
            End If

        End With


    End Function
    ''' <summary>
    ''' Runs the whole aggregation: it clears the tables, derives the period, fetches and totals
    ''' sales, sorts each per-item table, merges them by rank into gdtbMain and drops ranks above
    ''' gintMax. Inside this function its own name without parentheses reads the running result, so
    ''' each If below continues only while earlier stages succeeded; it is not a recursive call.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean

        Dim dRow As DataRow
        Dim strOrder As String

        Fncデータ取得実行 = True


        '順序設定処理
        strOrder = ""
        ' gintRbn1_Type 1 ranks stores by amount, with quantity breaking ties; 2 ranks them by
        ' quantity, then amount.
        Select Case gintRbn1_Type
            Case 1
                strOrder = " URKEI DESC , KOSU DESC "
            Case 2
                strOrder = " KOSU DESC , URKEI DESC "
        End Select

        Dim dtbWk As DataTable
        Dim dtbWk65 As DataTable
        Dim dtbWk11 As DataTable
        Dim dtbWk55 As DataTable
        Dim dtbWkNEB As DataTable
        Dim dv As DataView
        Dim dv65 As DataView
        Dim dv11 As DataView
        Dim dv55 As DataView
        Dim dvNEB As DataView

        Dim drvWork As DataRowView
        Dim drvWork65 As DataRowView
        Dim drvWork11 As DataRowView
        Dim drvWork55 As DataRowView
        Dim drvWorkNEB As DataRowView


        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With
        ' Progress runs in six steps: 1 at start, 2 before the fetch, 4 before sorting, 5 before
        ' merging and 6 before trimming.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 6
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        gFrmプリント範囲.CntFP.mcntFPstrMsg = "データ集計中です。"
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Refresh forces the message and bar to paint before the long-running fetch starts.
        gFrmプリント範囲.CntFP.Refresh()

        ' All six tables are emptied, so a repeated F5, F6, F7 or F8 in the same session starts
        ' from nothing.
        gdtbMain.Clear()

        gdtbALL.Clear()
        gdtbNEB.Clear()
        gdtbH65.Clear()
        gdtbH11.Clear()
        gdtbH55.Clear()

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' The date boxes hold text with slashes, which becomes yyyyMMdd integers once the slashes
        ' are removed. Non-numeric text makes CInt raise.
        gintInS_Date = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
        gintInE_Date = CInt(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
        ' Both ends of the date manager are set to the entered From date, so every derived period
        ' below comes from that one date.
        gobj日付管理.mintStartDate = gintInS_Date
        gobj日付管理.mintEndDate = gintInS_Date
        gobj日付管理.Fnc日付範囲取得()
        gobj日付管理.Fnc年月範囲取得()

        ' Choice 1 uses the From day alone, choices 2 to 5 use the surrounding range from the date
        ' manager, and choice 6 uses the From and To dates as typed. gintRbn2_Type 9 (no option
        ' checked) matches no case and keeps the range of the previous run.
        Select Case gintRbn2_Type
            Case 1
                gintS_Date = gintInS_Date
                gintE_Date = gintInS_Date
            Case 2
                gintS_Date = gobj日付管理.mintStart週日付
                gintE_Date = gobj日付管理.mintEnd週日付
            Case 3
                gintS_Date = gobj日付管理.mintStart月日付
                gintE_Date = gobj日付管理.mintEnd月日付
            Case 4
                gintS_Date = gobj日付管理.mintStart２半日付
                gintE_Date = gobj日付管理.mintEnd２半日付
            Case 5
                gintS_Date = gobj日付管理.mintStart年日付
                gintE_Date = gobj日付管理.mintEnd年日付
            Case 6
                gintS_Date = gintInS_Date
                gintE_Date = gintInE_Date
        End Select

        gintTS_Date = gintS_Date
        gintTE_Date = gintE_Date

        If Fncデータ取得実行 = True Then

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            Fncデータ取得実行 = FncUriage_Get()
        End If

        If Fncデータ取得実行 = True Then

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            ' Each per-item table is rebuilt in ranking order. The default view is sorted, its
            ' rows are imported into an empty clone, and the global is pointed at the clone.
            ' Position in the new table is what FncSubTable_To_dtbMain_Syori turns into rank.
            dv = gdtbALL.DefaultView
            dtbWk = gdtbALL.Clone
            dv.Sort = strOrder

            For Each drvWork In dv
                dtbWk.ImportRow(drvWork.Row)
            Next

            'クリア
            gdtbALL.Clear()
            ' From here gdtbALL refers to the clone, which carries the schema and store primary
            ' key of the original.
            gdtbALL = dtbWk


            dvNEB = gdtbNEB.DefaultView
            dtbWkNEB = gdtbNEB.Clone
            dvNEB.Sort = strOrder

            For Each drvWorkNEB In dvNEB
                dtbWkNEB.ImportRow(drvWorkNEB.Row)
            Next

            'クリア
            gdtbNEB.Clear()
            gdtbNEB = dtbWkNEB

            dv65 = gdtbH65.DefaultView
            dtbWk65 = gdtbH65.Clone
            dv65.Sort = strOrder

            For Each drvWork65 In dv65
                dtbWk65.ImportRow(drvWork65.Row)
            Next

            'クリア
            gdtbH65.Clear()
            gdtbH65 = dtbWk65

            dv11 = gdtbH11.DefaultView
            dtbWk11 = gdtbH11.Clone
            dv11.Sort = strOrder

            For Each drvWork11 In dv11
                dtbWk11.ImportRow(drvWork11.Row)
            Next

            'クリア
            gdtbH11.Clear()
            gdtbH11 = dtbWk11


            dv55 = gdtbH55.DefaultView
            dtbWk55 = gdtbH55.Clone
            dv55.Sort = strOrder

            For Each drvWork55 In dv55
                dtbWk55.ImportRow(drvWork55.Row)
            Next

            'クリア
            gdtbH55.Clear()
            gdtbH55 = dtbWk55

        End If

        If Fncデータ取得実行 = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            Fncデータ取得実行 = FncSubTable_To_dtbMain_Syori()
        End If

        If Fncデータ取得実行 = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            Dim intJ As Integer
            Dim intK As Integer
            ' gdtbMain rows were appended in ascending rank, so walking back from the last row and
            ' stopping at the first rank at or below gintMax removes exactly the ranks above it.
            ' With gintMax 10 and 25 ranks, ranks 25 down to 11 are removed. A gintMax of 0
            ' empties the table, which callers report as no data.
            For intJ = gdtbMain.Rows.Count - 1 To 0 Step -1
                dRow = gdtbMain.Rows(intJ)
                intK = CInt(dRow.Item("LANK"))
                If intK <= gintMax Then
                    Exit For
                End If
                gdtbMain.Rows.Remove(dRow)
            Next
        End If

        ' The status message is cleared whatever the outcome.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

    End Function

    ''' <summary>
    ''' Validates the dialog and reads its choices into globals. It stops with message 17 while the
    ''' dialog reports an entry error. FncBUMON_CHECK must pass before the sort choice, the period
    ''' choice and gintMax are taken; if it fails, those globals keep their previous values.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        fnc実行条件チェック = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

            If FncBUMON_CHECK() = True Then
                If .rbn1_1.Checked = True Then
                    gintRbn1_Type = 1
                Else
                    gintRbn1_Type = 2
                End If

                If .rbn2_1.Checked = True Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked = True Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked = True Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked = True Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked = True Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked = True Then
                    gintRbn2_Type = 6
                Else
                    gintRbn2_Type = 9
                End If

                ' CInt raises if the rank box is blank or not a number.
                gintMax = CInt(.txtレポートFrom.Text)
            Else
                fnc実行条件チェック = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Resets gintBUMON to seven zeroed slots (0 to 6), then stores the codes of the selected
    ''' items, in list order, in slots 1 to 5. A sixth selection shows the five-item message and
    ''' returns False, and the five codes already stored stay. For example, selecting items at list
    ''' positions 2 and 7 puts those codes in slots 1 and 2 and leaves slots 3 to 6 at 0.
    ''' </summary>
    Private Function FncBUMON_CHECK() As Boolean
        Dim intI As Integer
        Dim intCnt As Integer = 0

        FncBUMON_CHECK = True
        ReDim gintBUMON(6)

        For intI = 0 To gFrmプリント範囲.gFrm部門選択.mintBumon_Max - 1
            If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                intCnt = intCnt + 1
                If intCnt > 5 Then
                    MsgBox("対象アイテムは最大５アイテムです。")
                    FncBUMON_CHECK = False
                    Exit For
                End If
                gintBUMON(intCnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
            End If
        Next
    End Function

    ''' <summary>
    ''' Turns each enabled range field of the dialog into a filter slot of gFrm集計明細.gPara基本. For
    ''' most fields, From 0 with To at or beyond the field maximum means no filter and sets nothing.
    ''' Otherwise the filter is the From-to-To range when the row's ToTxtFlag is 1, or the single
    ''' From value. Flag 10 or 11 on the store, item, supplier, maker or season row switches that
    ''' field to its free-selection list instead.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        Dim lngTo As Long
        Dim lngFrom As Long

        With gFrm集計明細
            '店舗
            If gudt項目Data(1).mintFlag <> 0 Then
                ' With gintIni処理店舗 99999 the store filter comes from the dialog; any other value
                ' forces a filter on that single store, whatever the store boxes hold.
                If gintIni処理店舗 = 99999 Then
                    ' Flag 10 or 11 replaces any range with the free store list, and the store
                    ' boxes are not read.
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        sub店舗_範囲_To_集計()
                    ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            '大分類
            If gudt項目Data(4).mintFlag = 1 Then
                ' The full range here (From 0, To 9999 or more) sets nothing, so slot 4 keeps
                ' whatever state it had before this call.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    If gudt項目Data(4).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If
                End If
            End If

            '分類
            If gudt項目Data(5).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(5).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                    End If
                End If
            End If

            '部門
            If gudt項目Data(6).mintFlag <> 0 Then
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If

            '仕入先
            If gudt項目Data(7).mintFlag <> 0 Then
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If

            'メーカー
            If gudt項目Data(8).mintFlag <> 0 Then
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If

            'クラス
            If gudt項目Data(12).mintFlag = 1 Then
                ' Slot numbers in gPara基本 differ from the definition rows in this part: クラス row 12
                ' goes to slot 9, 商品 row 9 to slot 10, 担当者 row 11 to slot 11 and 得意先 row 10 to
                ' slot 12.
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    If gudt項目Data(12).mintToTxtFlag = 1 Then
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                    Else
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    End If
                End If
            End If

            '商品
            If gudt項目Data(9).mintFlag <> 0 Then
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    If gudt項目Data(9).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                    End If
                End If
            End If

            '担当者
            If gudt項目Data(11).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    If gudt項目Data(11).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If
                End If
            End If

            '得意先
            If gudt項目Data(10).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    If gudt項目Data(10).mintToTxtFlag = 1 Then
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                    Else
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                    End If
                End If
            End If

            '委託
            If gudt項目Data(13).mintFlag = 1 Then
                ' For this row only an exact To of 999999999 counts as unfiltered; any other To
                ' applies the range.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    If gudt項目Data(13).mintToTxtFlag = 1 Then
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If

            'レジ
            If gudt項目Data(15).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    If gudt項目Data(15).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    End If
                End If
            End If

            '品番
            If gudt項目Data(16).mintFlag = 1 Then
                ' 品番 is compared as text. A blank From with a To sorting at or after fifteen 'z'
                ' characters means no filter. The bounds go to gstrHINBANFrom and gstrHINBANTo
                ' rather than to lngFrom and lngTo.
                If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                Else
                    .gPara基本(26).blnWhereFlag = True
                    If gudt項目Data(16).mintToTxtFlag = 1 Then
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If
            End If

            'カラー
            If gudt項目Data(17).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                Else
                    .gPara基本(27).blnWhereFlag = True
                    If gudt項目Data(17).mintToTxtFlag = 1 Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If

            'サイズ
            If gudt項目Data(18).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                Else
                    .gPara基本(28).blnWhereFlag = True
                    If gudt項目Data(18).mintToTxtFlag = 1 Then
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If

            '季節
            If gudt項目Data(19).mintFlag <> 0 Then
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If

            '年月日
            lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
            lngTo = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
            ' Both date boxes were parsed above, before this flag check, so they must hold numeric
            ' text even when the date filter is off.
            If gudt項目Data(20).mintFlag = 1 Then
                If lngFrom = 0 And lngTo >= 99999999 Then
                Else
                    .gPara基本(35).blnWhereFlag = True
                    .gPara基本(35).lngFrom = lngFrom
                    .gPara基本(35).lngTo = lngTo
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Replaces the store filter of gFrm集計明細 with the stores ticked in the dialog's store
    ''' selection. The list restarts empty, each ticked code is appended in list order, and
    ''' mintTENPO_Free_MAX ends as the count. With entries 2 and 5 ticked, SET(0) and SET(1) hold
    ''' those codes and the count is 2. The where flag is set even when nothing is ticked, leaving
    ''' an empty list and a count of 0.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intI As Integer
        Dim intCnt As Integer
        Dim intMax As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to −1 gives a zero-length array, so the first append creates index 0.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True
            For intI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    intCnt = intCnt + 1
                    .mintTENPO_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtTENPO_SET(intCnt)
                    .mudtTENPO_SET(intCnt) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same list building as sub店舗_範囲_To_集計, for the 部門 selection in slot 6. FncBUMON_CHECK reads
    ''' this same selection list.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intI As Integer
        Dim intCnt As Integer
        Dim intMax As Integer = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For intI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    intCnt = intCnt + 1
                    .mintBUMON_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtBUMON_SET(intCnt)
                    .mudtBUMON_SET(intCnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same list building as sub店舗_範囲_To_集計, for the supplier selection in slot 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intI As Integer
        Dim intCnt As Integer
        Dim intMax As Integer = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then
                    intCnt = intCnt + 1
                    .mintSIIRE_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtSIIRE_SET(intCnt)
                    .mudtSIIRE_SET(intCnt) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same list building as sub店舗_範囲_To_集計, for the maker selection in slot 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intI As Integer
        Dim intCnt As Integer
        Dim intMax As Integer = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intI = 0 To intMax - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                    intCnt = intCnt + 1
                    .mintMAKER_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtMAKER_SET(intCnt)
                    .mudtMAKER_SET(intCnt) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same list building as sub店舗_範囲_To_集計, for the season selection in slot 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intI As Integer
        Dim intCnt As Integer
        Dim intMax As Integer = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For intI = 0 To intMax - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then
                    intCnt = intCnt + 1
                    .mintKISETU_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtKISETU_SET(intCnt)
                    .mudtKISETU_SET(intCnt) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If
            Next
        End With
    End Sub
#End Region

#Region "イベントプロシージャ"
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
        End Select
    End Sub
    ''' <summary>
    ''' Refreshes the header title and puts focus on the store From box once the dialog reports that
    ''' it has been shown.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()
        End With
    End Sub
    ''' <summary>
    ''' Marks the dialog ready, which enables gFrmプリント範囲_Got, and primes the date manager with the
    ''' start date as a one-day range. It then chooses the first focus. With gintIni処理店舗 99999,
    ''' focus goes to the store box when the store row's flag is 1; otherwise it goes to the date
    ''' box after the free store selection loads. With any other store setting, focus goes to the 部門
    ''' box.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        gbln表示完了 = True
        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
        End With
        With gFrmプリント範囲
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt部門From.Focus()
            End If
        End With
    End Sub
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲

            Select Case e
            End Select
        End With


    End Sub

    ''' <summary>
    ''' mblnChk_Cancel is cleared after every lost-focus event, so a True value skips only the next
    ''' one.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If IsNothing(gFrmプリント範囲) = True Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Select Case e
                End Select
            End If
            .mblnChk_Cancel = False
        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Ignored until gFrmプリント範囲_Disp_New_Go sets gbln表示完了, and when the same field code arrives
    ''' twice in a row. Codes 102, 104 and 105 load the 部門, メーカー and 季節 free-selection lists on
    ''' their first focus only; the session flags keep them from loading again.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If gbln表示完了 = True Then
            If mintBakGot_e <> e Then
                mintBakGot_e = e
                With gFrmプリント範囲
                    Select Case e
                        Case 102
                            If mblnBumonFree_Get = False Then
                                .Sub部門自由選択()
                                mblnBumonFree_Get = True
                            End If
                        Case 104
                            If mblnMakerFree_Get = False Then
                                .Subメーカー自由選択()
                                mblnMakerFree_Get = True
                            End If
                        Case 105
                            If mblnkisetFree_Get = False Then
                                .Sub季節自由選択()
                                mblnkisetFree_Get = True
                            End If
                    End Select
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a function-key code from the dialog after resetting the progress bar (maximum 20)
    ''' and the message. Code 17 opens the settings form, and code 1 copies the operator number back
    ''' and closes both forms. Codes 5 to 8 each validate, aggregate and, when gdtbMain has rows,
    ''' produce their output; an empty result shows message 15.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' Created once per key press; at most one case shows it and disposes it.
        Dim frmRptPrint As New mFrmRptPrint
        Dim intStatus As Integer
        Dim frm設定 As FrmSK5106_設定

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case 17
                    frm設定 = New FrmSK5106_設定
                    frm設定.ShowDialog()
                    frm設定.Dispose()
                    frm設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case 1
                    ' Copy the dialog's operator number so that FormClosed writes it to the
                    ' settings as a five-digit value.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case 5
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            If gdtbMain.Rows.Count = 0 Then
                                If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                    MsgBox(gobjCommDB.mstrMsg_1)
                                End If
                            Else
                                ' gintPrintType is set before the report form is shown: 1 here, 2
                                ' for F6 and 3 for F7.
                                gintPrintType = 1
                                frmRptPrint.ShowDialog()
                                frmRptPrint.Dispose()
                                frmRptPrint = Nothing
                            End If
                        End If
                    End If

                Case 6
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            If gdtbMain.Rows.Count = 0 Then
                                If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                    MsgBox(gobjCommDB.mstrMsg_1)
                                End If
                            Else
                                gintPrintType = 2
                                With gobjCommDB
                                    If .FncGET_MSG(24, 24) = True Then
                                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                    End If
                                End With
                                .CntFP.cntsubFP_Disp(5)
                                .CntFP.Refresh()
                                frmRptPrint.ShowDialog()
                                frmRptPrint.Dispose()
                                frmRptPrint = Nothing
                                With gobjCommDB
                                    If .FncGET_MSG(25, 25) = True Then
                                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                    End If
                                End With
                                .CntFP.cntsubFP_Disp(5)
                            End If
                        End If
                    End If

                Case 7
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            If gdtbMain.Rows.Count = 0 Then
                                If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                    MsgBox(gobjCommDB.mstrMsg_1)
                                End If
                            Else
                                With gobjCommDB
                                    If .FncGET_MSG(28, 28) = True Then
                                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                    End If
                                End With
                                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                                ' The report form is shown only when the file chooser returns
                                ' status 0; any other status has already shown its message.
                                intStatus = subPDFFile_Out()
                                If intStatus = 0 Then
                                    gintPrintType = 3
                                    frmRptPrint.ShowDialog()
                                    frmRptPrint.Dispose()
                                    frmRptPrint = Nothing
                                End If
                            End If
                        Else
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case 8
                    ' AndAlso skips the aggregation when validation fails, just as the nested Ifs
                    ' do in the other cases.
                    If fnc実行条件チェック() AndAlso Fncデータ取得実行() Then
                        If gdtbMain.Rows.Count = 0 Then
                            If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                MsgBox(gobjCommDB.mstrMsg_1)
                            End If
                        Else
                            ' The CSV writer sets its own messages, and the message line is
                            ' cleared once it returns.
                            subＣＳＶ書出処理()
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With
    End Sub

#End Region

#End Region

#Region "構造体"
    ''' <summary>
    ''' Serialized as the root of the definition file. Each public field holds one comma-separated
    ''' record, and its name is the element name in the file, so renaming a field stops its existing
    ''' element from being read.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        ''' <summary>
        ''' Check-box, radio and header records each have their own layout and are parsed by the
        ''' converters named for them in subXml_to_項目Data.
        ''' </summary>
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Copied to gstrPrinterNm, and when not blank also shown in header slot 11 of the dialog.
        ''' </summary>
        Public Xmlプリンター As String
    End Structure
#End Region

End Class
