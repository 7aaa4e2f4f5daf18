' Stand-in for the suite's sales aggregation library (Frm集計明細): sums the sales rows in the
' database by the keys and filters the caller sets, into gudtOutTable_1.
Imports System.Linq
Imports System.Threading.Tasks
Imports Npgsql

Namespace Frm集計明細

    Public Structure udtPara基本
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
        Public intGroup As Integer
    End Structure
    Public Structure udtPara取得
        Public blnGetFlag As Boolean
    End Structure
    Public Structure udtParaヒント
        Public strHinto As String
    End Structure

    Public Class mFrm集計明細
        Inherits Form

        Public gcnnMate As NpgsqlConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gintTanaDate As Integer
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean
        Public gParaヒント(10) As udtParaヒント
        Public gPara基本(40) As udtPara基本
        Public gPara取得(60) As udtPara取得
        Public gPara明細(10) As udtPara取得
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        Public mudtTENPO_SET(-1) As Integer
        Public mudtBUMON_SET(-1) As Integer
        Public mudtSIIRE_SET(-1) As Integer
        Public mudtMAKER_SET(-1) As Integer
        Public mudtKISETU_SET(-1) As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mblnBumonFree As Boolean
        Public mblnSiireFree As Boolean
        Public mblnMakerFree As Boolean
        Public mblnKisetuFree As Boolean

        Public gudtOutTable_1 As New DataTable

        ''' <summary>Key number, column and group-column name (after "G") of each gPara基本 key.</summary>
        Private Shared ReadOnly mstrKEY() As String = {
            "1 uri_date DATE", "3 tenpo_cd TENPO", "4 daibunrui_cd DAIBUNRUI", "5 bunrui_cd BUNRUI",
            "6 bumon_cd BUMON", "7 siire_cd SIIRE", "8 maker_cd MAKER", "9 class_cd CLASS",
            "10 shohin_cd SHOHIN", "11 tanto_cd TANTO", "12 tokui_cd TOKUI", "19 itaku_cd ITAKU",
            "20 reji_no REJI", "26 hinban HINBAN", "27 color_cd COLOR", "28 size_cd SIZE",
            "29 kisetu_cd KISETU", "35 tento_date TENTO"}
        ''' <summary>gPara明細 number, summed column and output name (after "URIALL_").</summary>
        Private Shared ReadOnly mstrMEISAI() As String = {"1 urkei URKEI", "4 kosu KOSU"}

        Private WithEvents btn中止 As New Button
        Private WithEvents tmr監視 As New Timer
        ''' <summary>Moving bar, cycled by tmr監視 (Mono does not draw the Marquee style).</summary>
        Private pbr集計 As New ProgressBar
        Private mcmd As NpgsqlCommand
        Private mtsk As Task(Of DataTable)

        Public Sub New()
            Dim lbl As New Label With {.Text = "データ集計中です。しばらくお待ちください。",
                .AutoSize = True, .Location = New Point(20, 20)}
            pbr集計.Bounds = New Rectangle(20, 50, 300, 20)
            btn中止.Text = "中止"
            btn中止.Bounds = New Rectangle(130, 85, 80, 28)
            Controls.AddRange(New Control() {lbl, pbr集計, btn中止})
            Text = "集計明細"
            ClientSize = New Size(340, 125)
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            tmr監視.Interval = 100
            subPara_new()
        End Sub

        ''' <summary>Resets every parameter: no filters, no grouping, nothing asked, empty result.</summary>
        Public Sub subPara_new()
            For intI As Integer = 0 To gPara基本.Length - 1
                gPara基本(intI) = New udtPara基本 With {.intGroup = -1}
            Next
            Array.Clear(gPara取得, 0, gPara取得.Length)
            Array.Clear(gPara明細, 0, gPara明細.Length)
            For intI As Integer = 0 To gParaヒント.Length - 1
                gParaヒント(intI).strHinto = ""
            Next
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            ReDim mudtTENPO_SET(-1), mudtBUMON_SET(-1), mudtSIIRE_SET(-1), mudtMAKER_SET(-1), mudtKISETU_SET(-1)
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0
            mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False
            mblnMakerFree = False : mblnKisetuFree = False
            gintDataTableNo = 0
            gintBaraType = 0
            gintTanaDate = 0
            gblnCancel = False
            gudtOutTable_1 = New DataTable
        End Sub

        ''' <summary>
        ''' Runs the aggregation into gudtOutTable_1. With gblnFrmDisp the progress window stays up
        ''' while it runs and its 中止 button cancels it (gblnCancel True, table empty, Cancel).
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            gblnCancel = False
            gudtOutTable_1 = New DataTable
            mcmd = FncSQL作成()
            Try
                If gblnFrmDisp Then
                    btn中止.Enabled = True
                    pbr集計.Value = 0
                    mtsk = Task.Run(AddressOf FncSQL実行)
                    tmr監視.Start()
                    MyBase.ShowDialog()
                    If gblnCancel Then Return DialogResult.Cancel
                    gudtOutTable_1 = mtsk.GetAwaiter().GetResult()
                Else
                    gudtOutTable_1 = FncSQL実行()
                End If
            Finally
                mcmd.Dispose()
            End Try
            Return DialogResult.OK
        End Function

        ''' <summary>Builds the SELECT over urtzm from the parameters; values go in as parameters.</summary>
        Private Function FncSQL作成() As NpgsqlCommand
            Dim cmd As New NpgsqlCommand With {.Connection = gcnnMate}
            Dim lstGroup As New SortedList(Of Integer, String())
            Dim lstSel As New List(Of String)
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT"

            For Each udtH As udtParaヒント In gParaヒント
                If udtH.strHinto <> "" Then strSQL &= udtH.strHinto
            Next
            For Each strKey As String In mstrKEY
                Dim str() As String = strKey.Split(" "c)
                Dim intKey As Integer = CInt(str(0))
                Dim udt As udtPara基本 = gPara基本(intKey)
                If udt.intGroup >= 0 Then lstGroup.Add(udt.intGroup * 100 + intKey, str)
                If Not udt.blnWhereFlag Then Continue For
                Dim lngSET() As Long = FncFree_Get(intKey)
                Dim strP As String = "k" & intKey
                If lngSET IsNot Nothing Then
                    lstWhere.Add(str(1) & " = ANY(@" & strP & ")")
                    cmd.Parameters.AddWithValue(strP, lngSET)
                    Continue For
                End If
                lstWhere.Add(str(1) & If(intKey = 26, " COLLATE ""C""", "") & " BETWEEN @" & strP & "_from AND @" & strP & "_to")
                If intKey = 26 Then
                    cmd.Parameters.AddWithValue(strP & "_from", If(gstrHINBANFrom, ""))
                    cmd.Parameters.AddWithValue(strP & "_to", If(gstrHINBANTo, ""))
                Else
                    cmd.Parameters.AddWithValue(strP & "_from", udt.lngFrom)
                    cmd.Parameters.AddWithValue(strP & "_to", udt.lngTo)
                End If
            Next
            For Each str() As String In lstGroup.Values
                lstSel.Add(str(1) & " AS ""G" & str(2) & """")
            Next
            If gPara取得(51).blnGetFlag Then
                For Each strM As String In mstrMEISAI
                    Dim str() As String = strM.Split(" "c)
                    If gPara明細(CInt(str(0))).blnGetFlag Then lstSel.Add("SUM(" & str(1) & ") AS ""URIALL_" & str(2) & """")
                Next
            End If
            strSQL &= " " & String.Join(", ", lstSel) & " FROM urtzm"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstWhere)
            If lstGroup.Count > 0 Then
                Dim strG As String = String.Join(", ", lstGroup.Values.Select(Function(s) s(1)))
                strSQL &= " GROUP BY " & strG & " ORDER BY " & strG
            End If
            cmd.CommandText = strSQL
            Return cmd
        End Function

        ''' <summary>The codes of key intKey's free list when its flag is on, else Nothing.</summary>
        Private Function FncFree_Get(intKey As Integer) As Long()
            Dim blnFree As Boolean
            Dim intSET() As Integer
            Dim intMax As Integer
            Select Case intKey
                Case 3 : blnFree = mblnTenpoFree : intSET = mudtTENPO_SET : intMax = mintTENPO_Free_MAX
                Case 6 : blnFree = mblnBumonFree : intSET = mudtBUMON_SET : intMax = mintBUMON_Free_MAX
                Case 7 : blnFree = mblnSiireFree : intSET = mudtSIIRE_SET : intMax = mintSIIRE_Free_MAX
                Case 8 : blnFree = mblnMakerFree : intSET = mudtMAKER_SET : intMax = mintMAKER_Free_MAX
                Case 29 : blnFree = mblnKisetuFree : intSET = mudtKISETU_SET : intMax = mintKISETU_Free_MAX
                Case Else : Return Nothing
            End Select
            If Not blnFree Then Return Nothing
            Dim lngSET(Math.Min(intMax, intSET.Length) - 1) As Long
            For intI As Integer = 0 To lngSET.Length - 1
                lngSET(intI) = intSET(intI)
            Next
            Return lngSET
        End Function

        Private Function FncSQL実行() As DataTable
            Dim dtb As New DataTable
            Using rdr As NpgsqlDataReader = mcmd.ExecuteReader()
                dtb.Load(rdr)
            End Using
            Return dtb
        End Function

        Private Sub tmr監視_Tick(sender As Object, e As EventArgs) Handles tmr監視.Tick
            pbr集計.Value = (pbr集計.Value + 5) Mod 105
            If Not mtsk.IsCompleted Then Exit Sub
            tmr監視.Stop()
            DialogResult = If(gblnCancel, DialogResult.Cancel, DialogResult.OK)
        End Sub

        Private Sub btn中止_Click(sender As Object, e As EventArgs) Handles btn中止.Click
            gblnCancel = True
            btn中止.Enabled = False
            mcmd.Cancel()
        End Sub
    End Class

End Namespace
