''' <summary>
''' The program's globals: the shared helpers, the work tables, the values read from the INI and the
''' screen definition, and the two name look-ups the CSV and the report use.
''' </summary>
Public Module ModSK5106_Main
    ''' <summary>
    ''' Program ID constant; nothing in these files reads it.
    ''' </summary>
    Public Const gstrPGMID As String = "SK5106"
    Public gstrVER As String
    ''' <summary>
    ''' Root folder of the program's files; the settings dialog reads and rewrites the screen
    ''' definition under its INI subfolder.
    ''' </summary>
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String

    Public gobjCommDB As New clsCommDB
    Public gobjTenpo As New clsTenpo
    Public gobjTanto As New clsTanto
    Public gobjSystm As New clsSystm
    Public gobjSName As New clsSName
    Public gFrmMs_Get As New clsMs_Get
    Public gobj日付管理 As New cls日付管理
    Public gFrm集計明細 As New mFrm集計明細
    ''' <summary>
    ''' One shared instance, created when the module loads; the settings dialog takes its
    ''' ActiveControl and refreshes its CntHP, and the report window takes its CntFP, so all of them
    ''' work on this same window.
    ''' </summary>
    Public gFrmプリント範囲 As New mFrmプリント範囲
    Public mcnnMate As New NpgsqlConnection

    Public gdtbMain As New DataTable
    Public gdtbALL As New DataTable
    Public gdtbNEB As New DataTable
    Public gdtbH65 As New DataTable
    Public gdtbH11 As New DataTable
    Public gdtbH55 As New DataTable

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint処理タイプ As Integer
    ''' <summary>
    ''' Starts empty. The settings dialog's OK sets it to the trimmed printer name it saved in the
    ''' definition file, and print type 2 sends the report to it.
    ''' </summary>
    Public gstrPrinterNm As String = ""

    ''' <summary>Item codes of the checked items, slots 1 to 5.</summary>
    Public gintBUMON(6) As Integer
    Public Structure ItemData
        Public intTENPO As Integer
        Public intBUMON As Integer
        Public decURKEI As Decimal
        Public decKOSU As Decimal
    End Structure
    ''' <summary>
    ''' A single shared record, so each fill overwrites whatever the previous user left in it.
    ''' </summary>
    Public gItemData As ItemData

    Public gintMax As Integer
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintS_Date As Integer
    Public gintE_Date As Integer
    Public gintInS_Date As Integer
    Public gintInE_Date As Integer
    Public gintTS_Date As Integer
    Public gintTE_Date As Integer
    Public gbln表示完了 As Boolean
    ''' <summary>
    ''' Read by the report window's Load: 1 previews, 2 prints, 3 exports a PDF; any other value
    ''' only runs the report and leaves the window open with an empty viewer.
    ''' </summary>
    Public gintPrintType As Integer

    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    ''' <summary>
    ''' VB bounds are upper indexes, so gudt項目Data(23) holds 24 elements (0 to 23), and likewise for
    ''' the four arrays below.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudtチェックボックス項目Data(2) As udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtチェックボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    ''' <summary>The range form's function panel; the report shows its progress there.</summary>
    Public gcntFP As CntFP

    ''' <summary>Store name for a store code, "" for an unknown code.</summary>
    Public Function gFnc店舗名称取得(ByVal intCode As Integer) As String
        ' Runs one lookup per call with no caching here, so formatting many rows repeats the query
        ' for each row.
        Return gobjTenpo.fnc店舗名称取得(intCode)
    End Function

    ''' <summary>Item (部門) name for an item code, "" for an unknown code.</summary>
    Public Function gFnc部門名称取得(ByVal intCode As Integer) As String
        Return gobjSName.fnc部門名称取得(intCode)
    End Function
End Module
