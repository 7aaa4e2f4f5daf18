' Prints one detail line for each row of the shared table gdtbMain, each line showing LANK and
' five groups of three values, and fills the page header from shared settings and the print-range
' form gFrmプリント範囲. DataInitialize registers the report fields and sets the header values. It then
' calls sub検索条件設定処理, which collects up to 23 search conditions into a temporary table through
' Sub検索条件格納, sorts them by POSY and shows the first ten through Sub検索条件設定. FetchData walks
' gdtbMain with the cursor mintI, hides any group whose _TENPO column is 0, and passes row counts
' to gcntFP after each row. Detail_Format shades alternate lines using the counter i, and gdtbMain
' must be filled before the report is constructed because its row count is captured in a field
' initializer.
Imports System.Math
Imports Microsoft.VisualBasic.ControlChars

''' <summary>
''' The report runs unbound: the engine asks FetchData for each record and stops when EOF is set, so
''' every printed value comes from gdtbMain through code. Events come in a fixed order. New loads
''' the layout and looks up the controls. DataInitialize then runs once, followed by one FetchData
''' call per record, and Detail_Format is raised as each detail section is laid out.
''' </summary>
Public Class RptSK5106_Out

    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Row cursor into gdtbMain, holding the index of the next row FetchData will read. It only
    ''' ever grows and nothing in the class sets it back, so it starts from 0 once per instance.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' Stripe counter read and bumped by Detail_Format. Its starting 1 is overwritten with 0 in
    ''' DataInitialize, so the first detail line is shaded. Sub検索条件格納 and Sub検索条件設定 each declare a
    ''' local i that shadows this field, so their loops leave the shading untouched.
    ''' </summary>
    Dim i As Integer = 1

    ''' <summary>
    ''' Current gdtbMain row, set at the top of each FetchData call and read by the five group
    ''' blocks that follow it.
    ''' </summary>
    Dim Row_M As DataRow
    ''' <summary>
    ''' The row count is taken once, when the instance is created, because field initializers run
    ''' during construction before InitializeReport. gdtbMain must already hold all its rows by
    ''' then, and any row added later is never fetched. The same count is also handed to gcntFP as
    ''' the total.
    ''' </summary>
    Dim mintDetailMax As Integer = gdtbMain.Rows.Count

    ''' <summary>
    ''' Runs once before the first FetchData. FetchData and the header read Fields by the names
    ''' added here, so each name must be registered in this handler first. The header condition
    ''' labels are also filled here, through sub検索条件設定処理, before any page is rendered.
    ''' </summary>
    Private Sub RptSK5106_Out_DataInitialize(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles Me.DataInitialize
        '第1ページの時合計欄を出力
        If gintIniTotalPage = 1 Then
            Me.lblPage.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False

            Me.lblPagekara.Visible = False
        End If
        ' The condition and heading labels are filled before the fields are added. The two steps
        ' do not depend on each other, because sub検索条件設定処理 only sets control properties.
        sub検索条件設定処理()
        Fields.Add("TITLE")   '見出しタイトル
        Fields.Add("PGMID")   'プログラムＩＤ
        Fields.Add("VER")     '改訂№
        Fields.Add("SEQ")     'シーケンスＮＯ
        Fields.Add("HDATE")   '印字日時

        ' LANK is the one per-row value outside the five groups. FetchData writes it for every
        ' row, even when all five groups are hidden on that line.
        Fields.Add("LANK")

        ' Fifteen fields form five groups, each named by a prefix and holding _TENPO, _URKEI and
        ' _KOSU. The names match both the gdtbMain columns and the Detail controls, and FetchData
        ' relies on that match to read the column and toggle the control with the same string.
        Fields.Add("ALL_TENPO")
        Fields.Add("ALL_URKEI")
        Fields.Add("ALL_KOSU")
        Fields.Add("NEB_TENPO")
        Fields.Add("NEB_URKEI")
        Fields.Add("NEB_KOSU")
        Fields.Add("H65_TENPO")
        Fields.Add("H65_URKEI")
        Fields.Add("H65_KOSU")
        Fields.Add("H11_TENPO")
        Fields.Add("H11_URKEI")
        Fields.Add("H11_KOSU")
        Fields.Add("H55_TENPO")
        Fields.Add("H55_URKEI")
        Fields.Add("H55_KOSU")

        ' Restarts the stripe counter so the first detail line is shaded: 0 Mod 2 is 0, which
        ' gives WhiteSmoke.
        i = 0

        ' Header fields are set once here and keep the same value on every page, because FetchData
        ' never assigns them.
        Fields("TITLE").Value = gHeaderTitle
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The "#######0" format prints the number with no grouping and at least one digit, so 42
        ' prints as "42" and 0 as "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")   'ＳＥＱセット
        ' Now is read only once, so every page carries the moment DataInitialize ran, not the time
        ' the page was drawn. The Japanese text in the format string is printed as is. yyyy, MM,
        ' dd, HH, mm and ss are filled in, with HH on a 24-hour clock.
        Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' Element 0 of gcntFP.mcntFPintPbar receives the total row count. FetchData later writes
        ' the number of rows done into element 1 of the same array.
        gcntFP.mcntFPintPbar(0) = mintDetailMax
    End Sub

    ''' <summary>
    ''' Supplies one record per call. It reads gdtbMain row mintI into Fields, sets the Detail
    ''' controls' visibility and advances mintI. It then sets EOF to False so the engine prints the
    ''' line and calls again. Setting EOF to True ends the data, and no line is printed for that
    ''' call.
    ''' </summary>
    Private Sub RptSK5106_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Stops once mintI reaches the row count. With three rows, calls with mintI at 0, 1 and 2
        ' print lines, and the fourth call ends the report because 3 is greater than 2. With an
        ' empty table the first call ends it, and no detail line prints at all.
        If mintI > (mintDetailMax - 1) Then
            eArgs.EOF = True
            Exit Sub
        End If

        'マスタＲＯＷ位置付け
        Row_M = gdtbMain.Rows(mintI)
        ' The Detail controls are shared by every record, so visibility set for one row carries
        ' into the next. All fifteen are made visible again first. Without this step, a group
        ' hidden once for a 0 code would stay hidden on every later line.
        Me.ALL_TENPO.Visible = True
        Me.ALL_URKEI.Visible = True
        Me.ALL_KOSU.Visible = True
        Me.NEB_TENPO.Visible = True
        Me.NEB_URKEI.Visible = True
        Me.NEB_KOSU.Visible = True
        Me.H65_TENPO.Visible = True
        Me.H65_URKEI.Visible = True
        Me.H65_KOSU.Visible = True
        Me.H11_TENPO.Visible = True
        Me.H11_URKEI.Visible = True
        Me.H11_KOSU.Visible = True
        Me.H55_TENPO.Visible = True
        Me.H55_URKEI.Visible = True
        Me.H55_KOSU.Visible = True

        ' CInt rounds to the nearest integer, sending halves to the even number, and "0" prints
        ' the result without grouping: 7 gives "7" and 2.5 gives "2". A DBNull here, or in any
        ' column converted below, makes CInt or CDec throw, so the gdtbMain columns must hold
        ' numbers.
        Fields("LANK").Value = Format(CInt(Row_M("LANK")), "0")

        ' A _TENPO value of 0 hides the whole group for this line. Its three Fields still hold the
        ' previous row's values, so hiding the three controls is what keeps old text off this
        ' line. Only the _TENPO column is tested, and in this branch the other two columns are not
        ' read.
        If CInt(Row_M("ALL_TENPO")) = 0 Then
            Me.ALL_TENPO.Visible = False
            Me.ALL_URKEI.Visible = False
            Me.ALL_KOSU.Visible = False
        Else
            ' The _TENPO number is passed to gFnc店舗名称取得, and the value it returns is printed in
            ' place of the number.
            Fields("ALL_TENPO").Value = gFnc店舗名称取得(CInt(Row_M("ALL_TENPO")))
            ' Sales are shown in thousands. For example, 1,234,567 divided by 1000 is 1234.567,
            ' and "#,##0" rounds it to "1,235".
            Fields("ALL_URKEI").Value = Format((CDec(Row_M("ALL_URKEI")) / 1000), "#,##0")
            ' The count keeps its units and is only grouped: 12345 gives "12,345", and a
            ' fractional 12.6 rounds to "13".
            Fields("ALL_KOSU").Value = Format(CDec(Row_M("ALL_KOSU")), "#,##0")
        End If

        ' The NEB group follows the same pattern as the ALL group: it is hidden on a 0 code, and
        ' otherwise gets the name lookup, the amount in thousands and the grouped count. For
        ' example, NEB_URKEI 999 becomes 0.999 and prints "1", while 400 becomes 0.4 and prints
        ' "0".
        If CInt(Row_M("NEB_TENPO")) = 0 Then
            Me.NEB_TENPO.Visible = False
            Me.NEB_URKEI.Visible = False
            Me.NEB_KOSU.Visible = False
        Else
            Fields("NEB_TENPO").Value = gFnc店舗名称取得(CInt(Row_M("NEB_TENPO")))
            Fields("NEB_URKEI").Value = Format((CDec(Row_M("NEB_URKEI")) / 1000), "#,##0")
            Fields("NEB_KOSU").Value = Format(CDec(Row_M("NEB_KOSU")), "#,##0")
        End If

        ' The H65 group is handled like the others. Each group is tested on its own, so any mix of
        ' the five can be hidden on the same line, and a line whose five codes are all 0 prints
        ' only LANK.
        If CInt(Row_M("H65_TENPO")) = 0 Then
            Me.H65_TENPO.Visible = False
            Me.H65_URKEI.Visible = False
            Me.H65_KOSU.Visible = False
        Else
            Fields("H65_TENPO").Value = gFnc店舗名称取得(CInt(Row_M("H65_TENPO")))
            Fields("H65_URKEI").Value = Format((CDec(Row_M("H65_URKEI")) / 1000), "#,##0")
            Fields("H65_KOSU").Value = Format(CDec(Row_M("H65_KOSU")), "#,##0")
        End If

        ' H11 group. A negative amount keeps its sign: -2600 / 1000 is -2.6, which prints as "-3".
        If CInt(Row_M("H11_TENPO")) = 0 Then
            Me.H11_TENPO.Visible = False
            Me.H11_URKEI.Visible = False
            Me.H11_KOSU.Visible = False
        Else
            Fields("H11_TENPO").Value = gFnc店舗名称取得(CInt(Row_M("H11_TENPO")))
            Fields("H11_URKEI").Value = Format((CDec(Row_M("H11_URKEI")) / 1000), "#,##0")
            Fields("H11_KOSU").Value = Format(CDec(Row_M("H11_KOSU")), "#,##0")
        End If

        ' H55 is the last of the five groups. A sixth group would need its three fields added in
        ' DataInitialize, three Detail controls bound in InitializeReport, and a block like this
        ' one.
        If CInt(Row_M("H55_TENPO")) = 0 Then
            Me.H55_TENPO.Visible = False
            Me.H55_URKEI.Visible = False
            Me.H55_KOSU.Visible = False
        Else
            Fields("H55_TENPO").Value = gFnc店舗名称取得(CInt(Row_M("H55_TENPO")))
            Fields("H55_URKEI").Value = Format((CDec(Row_M("H55_URKEI")) / 1000), "#,##0")
            Fields("H55_KOSU").Value = Format(CDec(Row_M("H55_KOSU")), "#,##0")
        End If

        ' mintI is advanced only after every field for the row is set, so the EOF test on the next
        ' call treats the row just printed as done.
        mintI = mintI + 1

        ' Element 1 receives the rows done so far, set against the total stored in element 0 by
        ' DataInitialize, and after the last row the two are equal. gcntFP.cntsubFP_Disp is then
        ' called with 6 after every row.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        ' EOF False tells the engine that this call produced a record to print.
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Raised each time the Detail section is formatted. It reads and bumps the class counter i, so
    ''' the shading follows how many times this event has run, not mintI. With i at 0, 1 and 2, the
    ''' lines get WhiteSmoke, White and WhiteSmoke.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        If i Mod 2 = 0 Then
            ' BackColor belongs to the shared section, so both branches are needed. Without the
            ' White branch, the colour from a shaded line would stay on the next one.
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Me.Detail.BackColor = System.Drawing.Color.White
        End If

        ' i is raised after the colour is chosen, so the next line gets the other colour.
        i = i + 1
    End Sub
#Region "ActiveReport デザイナで生成されたコード"

    ''' <summary>
    ''' Construction loads the layout and binds every control. Field initializers such as
    ''' mintDetailMax have already run by the time InitializeReport is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    ''' <summary>
    ''' The five sections are declared WithEvents, so assigning Detail in InitializeReport is what
    ''' connects Detail_Format to its Format event. Until that assignment the sections are Nothing.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing

    ' このメソッドは必須です。
    ' 変更する場合は、ReportViewer を使用して変更してください。
    Public Sub InitializeReport()
        ' Loads the layout from the resource named "SK5106.RptSK5106_Out.rpx" in the assembly of
        ' this type. That layout defines every section and control looked up below.
        Me.LoadLayout(Me.GetType, "SK5106.RptSK5106_Out.rpx")
        ' Sections are found by name, so these strings must match the section names in the layout.
        Me.ReportHeader = Me.Sections("ReportHeader")
        Me.PageHeader = Me.Sections("PageHeader")
        Me.Detail = Me.Sections("Detail")
        Me.PageFooter = Me.Sections("PageFooter")
        Me.ReportFooter = Me.Sections("ReportFooter")
        ' Page header controls are taken by position, not by name. Each index must match the order
        ' of controls in the layout's PageHeader, and CType throws if the control at an index is
        ' of another type. Inserting or reordering a control in the layout shifts every later
        ' index here.
        Me.TextBox = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblPGID = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblVER = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSEQ = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtVER = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.lblPagekara = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblPage = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl1kara = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl2kara = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl4kara = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl3kara = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1from = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl5kara = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl6kara = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl7kara = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl8kara = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl10kara = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl9kara = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Line)
        Me.lblH1_01 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH1_02 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH1_03 = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH1_04 = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH1_05 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH1_06 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH1_07 = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH1_08 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH1_09 = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH1_10 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH1_11 = CType(Me.PageHeader.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH1_12 = CType(Me.PageHeader.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblH1_13 = CType(Me.PageHeader.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblH1_14 = CType(Me.PageHeader.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblH1_15 = CType(Me.PageHeader.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblH1_16 = CType(Me.PageHeader.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblH0_01 = CType(Me.PageHeader.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblH0_02 = CType(Me.PageHeader.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblH0_03 = CType(Me.PageHeader.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblH0_04 = CType(Me.PageHeader.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblH0_05 = CType(Me.PageHeader.Controls(77), DataDynamics.ActiveReports.Label)
        ' Detail controls are counted from index 0 of the Detail section. Index 0 is a Label that
        ' nothing else in this class changes, and indexes 1 to 15 are the five groups in the same
        ' order FetchData handles them.
        Me.Label = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.ALL_TENPO = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.ALL_URKEI = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.ALL_KOSU = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.NEB_TENPO = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.NEB_URKEI = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.NEB_KOSU = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.H65_TENPO = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.H65_URKEI = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.H65_KOSU = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.H11_TENPO = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.H11_URKEI = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.H11_KOSU = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.H55_TENPO = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.H55_URKEI = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.H55_KOSU = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
    End Sub

#End Region

    ''' <summary>
    ''' Control references are filled by InitializeReport from the loaded layout and stay Nothing
    ''' until it runs, so no handler may use them before construction completes.
    ''' </summary>
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private lblPGID As DataDynamics.ActiveReports.Label
    Private lblVER As DataDynamics.ActiveReports.Label
    Private lblSEQ As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVER As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private lblPagekara As DataDynamics.ActiveReports.Label
    Private lblPage As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The lblN, lblNkara, lblNFrom and lblNTo controls, for N from 1 to 10, form ten condition
    ''' slots. Sub検索条件設定 fills them in slot order.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1kara As DataDynamics.ActiveReports.Label
    Private lbl2kara As DataDynamics.ActiveReports.Label
    Private lbl4kara As DataDynamics.ActiveReports.Label
    Private lbl3kara As DataDynamics.ActiveReports.Label
    Private lbl1from As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5kara As DataDynamics.ActiveReports.Label
    Private lbl6kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7kara As DataDynamics.ActiveReports.Label
    Private lbl8kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10kara As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl9kara As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lblH1_01 to lblH1_16 receive column headings from sub検索条件設定処理. lblH0_01 to lblH0_05 receive
    ''' the five names from gFnc部門名称取得.
    ''' </summary>
    Private lblH1_01 As DataDynamics.ActiveReports.Label
    Private lblH1_02 As DataDynamics.ActiveReports.Label
    Private lblH1_03 As DataDynamics.ActiveReports.Label
    Private lblH1_04 As DataDynamics.ActiveReports.Label
    Private lblH1_05 As DataDynamics.ActiveReports.Label
    Private lblH1_06 As DataDynamics.ActiveReports.Label
    Private lblH1_07 As DataDynamics.ActiveReports.Label
    Private lblH1_08 As DataDynamics.ActiveReports.Label
    Private lblH1_09 As DataDynamics.ActiveReports.Label
    Private lblH1_10 As DataDynamics.ActiveReports.Label
    Private lblH1_11 As DataDynamics.ActiveReports.Label
    Private lblH1_12 As DataDynamics.ActiveReports.Label
    Private lblH1_13 As DataDynamics.ActiveReports.Label
    Private lblH1_14 As DataDynamics.ActiveReports.Label
    Private lblH1_15 As DataDynamics.ActiveReports.Label
    Private lblH1_16 As DataDynamics.ActiveReports.Label
    Private lblH0_01 As DataDynamics.ActiveReports.Label
    Private lblH0_02 As DataDynamics.ActiveReports.Label
    Private lblH0_03 As DataDynamics.ActiveReports.Label
    Private lblH0_04 As DataDynamics.ActiveReports.Label
    Private lblH0_05 As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' These Detail controls share their names with Fields entries. FetchData only changes their
    ''' Visible property, and values are written only to the Fields of the same name.
    ''' </summary>
    Private ALL_TENPO As DataDynamics.ActiveReports.Label
    Private ALL_URKEI As DataDynamics.ActiveReports.Label
    Private ALL_KOSU As DataDynamics.ActiveReports.Label
    Private NEB_TENPO As DataDynamics.ActiveReports.Label
    Private NEB_URKEI As DataDynamics.ActiveReports.Label
    Private NEB_KOSU As DataDynamics.ActiveReports.Label
    Private H65_TENPO As DataDynamics.ActiveReports.Label
    Private H65_URKEI As DataDynamics.ActiveReports.Label
    Private H65_KOSU As DataDynamics.ActiveReports.Label
    Private H11_TENPO As DataDynamics.ActiveReports.Label
    Private H11_URKEI As DataDynamics.ActiveReports.Label
    Private H11_KOSU As DataDynamics.ActiveReports.Label
    Private H55_TENPO As DataDynamics.ActiveReports.Label
    Private H55_URKEI As DataDynamics.ActiveReports.Label
    Private H55_KOSU As DataDynamics.ActiveReports.Label


    '********************************************************************************
    '*  処理概要　：　帳票のデータ作成以外の設定項目
    '*            　
    '*  関数名　  ：　sub検索条件設定処理
    '*　処理説明：　タイトルテーブルの完成
    '*　　　　　：　検索条件格納処理の呼び出し
    '*　　　　　：　検索条件設定処理の呼び出し
    '*　　　　　：　項目値の設定（ヘッダー)
    '********************************************************************************
    Private Sub sub検索条件設定処理()
        ' dtbTitle is a local working table. It is built, sorted and handed to Sub検索条件設定, then
        ' dropped, so nothing about the conditions outlives this call.
        Dim dtbTitle As New DataTable
        Dim strSort As String
        Dim intJ As Integer

        ' Sort expression for the DataView: rows are ordered by POSY, ascending.
        strSort = " POSY "

        '検索範囲処理
        '1帳票専用タイトルテーブル構造設定
        subdtbTitle_New_Set(dtbTitle)

        '検索条件格納処理
        intJ = -1
        ' intJ starts at -1 and rises by one for each row added, so afterwards it is the index of
        ' the last row. With three conditions it ends at 2. With none it stays -1, and no
        ' condition slot is changed.
        Sub検索条件格納(dtbTitle, intJ)

        With dtbTitle

            '検索条件テーブルソート
            Dim dvwComSortTbl As DataView = .DefaultView
            ' Clone copies only the column definitions, with their defaults, so the sorted copy
            ' starts with no rows.
            Dim dtbComSortTbl As DataTable = .Clone  'カラム定義コピー

            dvwComSortTbl.Sort = strSort
            '項目詰め
            For Each drvComSortTbl As DataRowView In dvwComSortTbl
                ' ImportRow copies each row in the order the view lists them, so row index 0 of
                ' the result has the smallest POSY. Sub検索条件設定 maps row index to slot, so this
                ' order decides which slot shows which condition.
                dtbComSortTbl.ImportRow(drvComSortTbl.Row)
            Next

            '一旦すべてクリア後、整理済みデータを移し
            dtbTitle.Clear()
            ' dtbTitle now refers to the sorted copy, whose rows were cleared from the original
            ' just before. The row count does not change, so intJ still indexes the last row.
            dtbTitle = dtbComSortTbl

            '検索範囲をセット
            Sub検索条件設定(dtbTitle, intJ)
        End With

        dtbTitle = Nothing


        '2貸出先選択時表示処理
        Dim intRCnt As Integer

        ' Entry 2 of gudtラジオボックス項目Data feeds lbl11, entry 1 feeds lbl12, and entry 3 feeds lbl13,
        ' each chosen by its own gintRbn type value. A label is made visible only when its entry's
        ' mintFlag is 1.
        intRCnt = 2
        If gudtラジオボックス項目Data(intRCnt).mintFlag = 1 Then
            Me.lbl11.Visible = True
            ' The type value picks which of mstrchkNm1 to mstrchkNm8 follows mstrGbxNm after two
            ' spaces. With gintRbn2_Type at 3, the text is mstrGbxNm, two spaces, then mstrchkNm3.
            ' A value outside 1 to 8 matches no Case, so lbl11 is made visible but keeps whatever
            ' Text it already had.
            Select Case gintRbn2_Type
                Case 1
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm1
                Case 2
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm2
                Case 3
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm3
                Case 4
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm4
                Case 5
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm5
                Case 6
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm6
                Case 7
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm7
                Case 8
                    Me.lbl11.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm8
            End Select
        End If

        '3売上データ対象選択時表示処理
        intRCnt = 1
        ' Same scheme for entry 1 and lbl12, chosen by gintRbn1_Type.
        If gudtラジオボックス項目Data(intRCnt).mintFlag = 1 Then
            Me.lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm1
                Case 2
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm2
                Case 3
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm3
                Case 4
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm4
                Case 5
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm5
                Case 6
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm6
                Case 7
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm7
                Case 8
                    Me.lbl12.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm8
            End Select
        End If

        '4粗利額or売変ロス額選択時表示処理
        intRCnt = 3
        ' Same scheme for entry 3 and lbl13, chosen by gintRbn3_Type.
        If gudtラジオボックス項目Data(intRCnt).mintFlag = 1 Then
            Me.lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm1
                Case 2
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm2
                Case 3
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm3
                Case 4
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm4
                Case 5
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm5
                Case 6
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm6
                Case 7
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm7
                Case 8
                    Me.lbl13.Text _
                     = gudtラジオボックス項目Data(intRCnt).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intRCnt).mstrchkNm8
            End Select
        End If

        '帳票ヘッダー部分
        Dim intRowCnt As Integer = 1

        '部門コードセット
        Me.lblH0_01.Text = gFnc部門名称取得(gintBUMON(1))
        ' gintBUMON(1) to gintBUMON(5) each pass through gFnc部門名称取得 into lblH0_01 to lblH0_05, in
        ' that order.
        Me.lblH0_02.Text = gFnc部門名称取得(gintBUMON(2))
        Me.lblH0_03.Text = gFnc部門名称取得(gintBUMON(3))
        Me.lblH0_04.Text = gFnc部門名称取得(gintBUMON(4))
        Me.lblH0_05.Text = gFnc部門名称取得(gintBUMON(5))

        '見出しセット
        intRowCnt = 2

        ' Every heading comes from entry 2 of gudt帳票ヘッダー項目Data. mstrHeaderNm1 goes to lblH1_01
        ' once, and the rest come from the same three names.
        Me.lblH1_01.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm1

        ' mstrHeaderNm2, mstrHeaderNm3 and mstrHeaderNm4 are repeated over five groups of three
        ' labels, lblH1_02 to lblH1_16. This matches the five three-control groups in the Detail
        ' section, so each group carries the same three headings.
        Me.lblH1_02.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm2
        Me.lblH1_03.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm3
        Me.lblH1_04.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm4

        Me.lblH1_05.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm2
        Me.lblH1_06.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm3
        Me.lblH1_07.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm4

        Me.lblH1_08.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm2
        Me.lblH1_09.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm3
        Me.lblH1_10.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm4

        Me.lblH1_11.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm2
        Me.lblH1_12.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm3
        Me.lblH1_13.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm4

        Me.lblH1_14.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm2
        Me.lblH1_15.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm3
        Me.lblH1_16.Text = gudt帳票ヘッダー項目Data(intRowCnt).mstrHeaderNm4


    End Sub

    '********************************************************************************
    '*  処理概要　：　帳票格納用テンポラリテーブルの作成と初期値の設定
    '*            　
    '*  関数名　  ：　subdtbTitle_New_Set
    '*　処理説明：　定義は初期OPEN時の1回
    '*　　　　　：　内容は検索範囲保存時に1回設定
    '********************************************************************************
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' Clear removes rows but not columns, so the table passed in must have no columns yet.
        ' sub検索条件設定処理 meets this by passing a new DataTable, and a table that already holds these
        ' names would make Columns.Add fail on the duplicate.
        dtbtitle.Clear()

        ' The column is created as "To" but rows write "TO". DataTable column lookup ignores case
        ' when only one column matches, so both spellings reach this column.
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ' The defaults matter. A row whose TO and TOFLAG are never assigned keeps "" and 0, and a
        ' TOFLAG of 0 later hides the To part of its slot. Item 1 with gintIni処理店舗 other than
        ' 99999, and item 3 with txt日付To hidden, both rely on this.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub

    '********************************************************************************
    '*  処理概要　：　検索条件の格納
    '*            　
    '*  関数名　  ：　Sub検索条件格納
    '*　処理説明：　検索条件をテンポラリテーブルに格納する。
    '********************************************************************************
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        ' This local i shadows the class stripe counter, so the loop below does not change the
        ' Detail shading.
        Dim i As Integer
        Dim dr As DataRow
        Dim objFrm As Frmプリント範囲.mFrmプリント範囲

        ' objFrm is given the same form object as gFrmプリント範囲. Flags, names and positions are read
        ' through the With block, while the text boxes are read through gFrmプリント範囲 directly.
        objFrm = gFrmプリント範囲

        ' Items 1 to 23 are visited in order, and each Case reads its own From and To text boxes.
        ' Rows are added in item order, and the later POSY sort decides the display order. Each
        ' added row raises intJ by one, so intJ stays one less than the row count.
        For i = 1 To 23
            With objFrm

                Select Case i
                    '1()内の文字列は、フィールドネームになります
                    Case 1
                        ' Item 1 is added when its flag is 1, or when gintIni処理店舗 is anything
                        ' other than 99999, even if the flag is off. TO and TOFLAG are copied only
                        ' when gintIni処理店舗 is 99999. Otherwise the row keeps "" and 0 and shows
                        ' only its From value.
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            ' Replace removes every asterisk from the item name before it is
                            ' shown, so "*A*B" becomes "AB".
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                dr.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dr)
                        End If
                        ' A flag of 10 or 11 adds a row reading 自由選択 with no To part. Because the
                        ' test above also passes whenever gintIni処理店舗 differs from 99999, item 1
                        ' can add two rows with the same POSY.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = "自由選択"
                            dr.Item("TO") = ""
                            dr.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 2
                        ' Item 2 ignores mintFlag and instead checks whether lbl年月 on the form is
                        ' visible, so its condition is listed whenever that label is shown.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            ' mintToTxtFlag is copied unchanged. Only the value 1 later shows the
                            ' To part of the slot.
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If

                    Case 3
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' For item 3, the To value and flag are copied only while txt日付To is
                            ' visible. Otherwise the row keeps TOFLAG 0 and shows a single value.
                            If gFrmプリント範囲.txt日付To.Visible Then
                                dr.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dr)
                        End If
                    ' Items 4, 5, 9 to 18 and 20 to 23 follow one plain pattern: a flag of 1 adds
                    ' one row with From, To and the item's mintToTxtFlag, and any other flag adds
                    ' nothing.
                    Case 4
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 6
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                        ' Items 6, 7, 8 and 19 also accept flags 10 and 11, which add a 自由選択 row
                        ' with an empty To and TOFLAG 0 in place of the text-box values. One flag
                        ' value cannot be both 1 and 10 or 11, so each of these items adds at most
                        ' one row.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = "自由選択"
                            dr.Item("TO") = ""
                            dr.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dr)
                        End If

                    Case 7
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = "自由選択"
                            dr.Item("TO") = ""
                            dr.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dr)
                        End If

                    Case 8
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = "自由選択"
                            dr.Item("TO") = ""
                            dr.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dr)
                        End If


                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 11
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 12
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If

                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 15
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 16
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 17
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 18
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dr.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 19
                        If .gudt項目Data(i).mintFlag = 1 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            '検索条件あり
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = "自由選択"
                            dr.Item("TO") = ""
                            dr.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dr)
                        End If
                    ' Items 20 to 23 read the txt年月日 From and To pairs, in the order plain, ２, ３
                    ' and ４.
                    Case 20
                        '検索条件あり
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 21
                        '検索条件あり
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 22
                        '検索条件あり
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                    Case 23
                        '検索条件あり
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dr = dtbTitle.NewRow
                            dr.Item("POSY") = .gudt項目Data(i).mintPosY
                            dr.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dr.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dr.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dr.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dr)
                        End If
                End Select

            End With

        Next

    End Sub


    '********************************************************************************
    '*  処理概要　：　検索条件の表示
    '*            　
    '*  関数名　  ：　Sub検索条件設定
    '*　処理説明：　検索条件を画面にセットする
    '********************************************************************************
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        ' This local i again shadows the class stripe counter.
        Dim i As Integer
        Dim dr As DataRow

        ' intmax is the last row index from Sub検索条件格納. With -1 the loop body never runs and every
        ' slot keeps its layout state. Row i goes to slot i + 1, so after sorting, the condition
        ' with the smallest POSY fills lbl1.
        For i = 0 To intmax
            dr = dtbTitle.Rows(i)
            ' Only indexes 0 to 9 have a Case. An eleventh row or any later one is read but
            ' matches nothing, so at most ten conditions print.
            Select Case i
                Case 0
                    ' The name and From labels are always shown. The kara label and To label
                    ' become visible only when TOFLAG is 1, so a row with any other flag, such as
                    ' a 自由選択 row, shows just its name and From value.
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl1kara.Visible = True
                        Me.lbl1To.Visible = True
                        ' dr("TO") is an Object assigned to a String property and converted
                        ' implicitly. The column defaults to "", so a row that never set TO still
                        ' yields an empty string.
                        Me.lbl1To.Text = dr("TO")
                    End If
                    Me.lbl1.Visible = True
                    Me.lbl1from.Visible = True
                    Me.lbl1.Text = dr("NAME")
                    Me.lbl1from.Text = dr("FROM")
                Case 1
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl2kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = dr("TO")
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = dr("NAME")
                    Me.lbl2From.Text = dr("FROM")
                Case 2
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl3kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = dr("TO")
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = dr("NAME")
                    Me.lbl3From.Text = dr("FROM")
                Case 3
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl4kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = dr("TO")
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = dr("NAME")
                    Me.lbl4From.Text = dr("FROM")
                Case 4
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl5kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = dr("TO")
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = dr("NAME")
                    Me.lbl5From.Text = dr("FROM")
                Case 5
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl6kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = dr("TO")
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = dr("NAME")
                    Me.lbl6From.Text = dr("FROM")
                Case 6
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl7kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = dr("TO")
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = dr("NAME")
                    Me.lbl7From.Text = dr("FROM")
                Case 7
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl8kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = dr("TO")
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = dr("NAME")
                    Me.lbl8From.Text = dr("FROM")
                Case 8
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl9kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = dr("TO")
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = dr("NAME")
                    Me.lbl9From.Text = dr("FROM")
                ' Index 9 fills the tenth and last slot, lbl10 and its From, kara and To labels.
                Case 9
                    If CInt(dr("TOFLAG")) = 1 Then
                        Me.lbl10kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = dr("TO")
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = dr("NAME")
                    Me.lbl10From.Text = dr("FROM")
            End Select
        Next

    End Sub


End Class
