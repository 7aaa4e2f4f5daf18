' Stand-in for the suite's range form library (Frmプリント範囲): the screen the user enters the
' print conditions in, with its header and function-key panels and the free selection lists.
Imports System.Globalization
Imports Npgsql

Namespace Frmプリント範囲

    ''' <summary>One item row of the screen definition.</summary>
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ''' <summary>One field of the command line.</summary>
    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    ''' <summary>One check box or radio button group of the screen definition.</summary>
    Public Structure udtチェックボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
        Public mblnchkNm7Flag As Boolean
        Public mintchkNm7_X As Integer
        Public mintchkNm7_Y As Integer
        Public mstrchkNm7 As String
        Public mblnchkNm7_Chk As Boolean
        Public mblnchkNm8Flag As Boolean
        Public mintchkNm8_X As Integer
        Public mintchkNm8_Y As Integer
        Public mstrchkNm8 As String
        Public mblnchkNm8_Chk As Boolean
    End Structure

    ''' <summary>One row of report header names.</summary>
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>A selected or unselected code in a free selection list.</summary>
    Public Structure udtTENPO_SET
        Public blnTSEL As Boolean
        Public intCd As Integer
    End Structure
    Public Structure udtBUMON_SET
        Public blnBSEL As Boolean
        Public intCd As Integer
    End Structure
    Public Structure udtSEL_SET
        Public blnSEL As Boolean
        Public intCd As Integer
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mstr画面定義_File As String
        Public mcnnMate As NpgsqlConnection
        Public gobjCommDB As CommDB.clsCommDB
        Public glngIni担当者 As Long
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean

        Public gudt項目Data() As udt項目Data
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtチェックボックス項目Data
        Public gudtラジオボックス項目Data() As udtチェックボックス項目Data

        Public CntHP As New CntHP
        Public CntFP As New CntFP
        Public Fkey(24) As Boolean

        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択

        Public lbl年月 As New Label
        Public txt店舗From As New NnsTextBox.NnsTextBox
        Public txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From As New NnsTextBox.NnsTextBox
        Public txt年月To As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox
        Public txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From As New NnsTextBox.NnsTextBox
        Public txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From As New NnsTextBox.NnsTextBox
        Public txt分類To As New NnsTextBox.NnsTextBox
        Public txt部門From As New NnsTextBox.NnsTextBox
        Public txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From As New NnsTextBox.NnsTextBox
        Public txt仕入先To As New NnsTextBox.NnsTextBox
        Public txtメーカーFrom As New NnsTextBox.NnsTextBox
        Public txtメーカーTo As New NnsTextBox.NnsTextBox
        Public txt商品From As New NnsTextBox.NnsTextBox
        Public txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From As New NnsTextBox.NnsTextBox
        Public txt得意先To As New NnsTextBox.NnsTextBox
        Public txt担当者From As New NnsTextBox.NnsTextBox
        Public txt担当者To As New NnsTextBox.NnsTextBox
        Public txtクラスFrom As New NnsTextBox.NnsTextBox
        Public txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From As New NnsTextBox.NnsTextBox
        Public txt委託To As New NnsTextBox.NnsTextBox
        Public txtレポートFrom As New NnsTextBox.NnsTextBox
        Public txtレポートTo As New NnsTextBox.NnsTextBox
        Public txtレジFrom As New NnsTextBox.NnsTextBox
        Public txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From As New NnsTextBox.NnsTextBox
        Public txt品番to As New NnsTextBox.NnsTextBox
        Public txtカラーFrom As New NnsTextBox.NnsTextBox
        Public txtカラーTo As New NnsTextBox.NnsTextBox
        Public txtサイズFrom As New NnsTextBox.NnsTextBox
        Public txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From As New NnsTextBox.NnsTextBox
        Public txt季節To As New NnsTextBox.NnsTextBox
        Public txt年月日From As New NnsTextBox.NnsTextBox
        Public txt年月日To As New NnsTextBox.NnsTextBox
        Public txt年月日２From As New NnsTextBox.NnsTextBox
        Public txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From As New NnsTextBox.NnsTextBox
        Public txt年月日３To As New NnsTextBox.NnsTextBox
        Public txt年月日４From As New NnsTextBox.NnsTextBox
        Public txt年月日４To As New NnsTextBox.NnsTextBox
        Public rbn1_1 As New RadioButton
        Public rbn1_2 As New RadioButton
        Public rbn1_3 As New RadioButton
        Public rbn1_4 As New RadioButton
        Public rbn1_5 As New RadioButton
        Public rbn1_6 As New RadioButton
        Public rbn1_7 As New RadioButton
        Public rbn1_8 As New RadioButton
        Public rbn2_1 As New RadioButton
        Public rbn2_2 As New RadioButton
        Public rbn2_3 As New RadioButton
        Public rbn2_4 As New RadioButton
        Public rbn2_5 As New RadioButton
        Public rbn2_6 As New RadioButton
        Public rbn2_7 As New RadioButton
        Public rbn2_8 As New RadioButton
        Public rbn3_1 As New RadioButton
        Public rbn3_2 As New RadioButton
        Public rbn3_3 As New RadioButton
        Public rbn3_4 As New RadioButton
        Public rbn3_5 As New RadioButton
        Public rbn3_6 As New RadioButton
        Public rbn3_7 As New RadioButton
        Public rbn3_8 As New RadioButton

        ''' <summary>From and To boxes of definition rows 1 to 23 (index = row).</summary>
        Private ReadOnly mtxtFrom() As NnsTextBox.NnsTextBox
        Private ReadOnly mtxtTo() As NnsTextBox.NnsTextBox
        ''' <summary>Rows whose boxes failed the input check.</summary>
        Private ReadOnly mblnErr(23) As Boolean
        ''' <summary>Definition rows that show a free selection list, and the lists (Got 101 to 105).</summary>
        Private ReadOnly mintListRow() As Integer = {1, 6, 7, 8, 19}
        Private ReadOnly mlst() As Frm自由選択
        Private ReadOnly mrbn()() As RadioButton
        Private ReadOnly mchk(2)() As CheckBox
        ''' <summary>True while the layout is built: no change events are raised.</summary>
        Private mblnBuild As Boolean
        Private mblnLayout As Boolean

        Public Sub New()
            Font = New Font(gstrFONT, 9.0!)
            BackColor = Color.FromArgb(224, 224, 224)
            ClientSize = New Size(1000, 720)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            AddHandler CntFP.FkeyClick, AddressOf subFkey_Out

            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From,
                txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From,
                txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From,
                txt年月日２From, txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To,
                txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To,
                txtレポートTo, txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To,
                txt年月日２To, txt年月日３To, txt年月日４To}
            For intR = 1 To 23
                For Each txt In {mtxtFrom(intR), mtxtTo(intR)}
                    txt.Tag = intR
                    txt.Visible = False
                    AddHandler txt.Enter, AddressOf subCtl_Enter
                    AddHandler txt.Leave, AddressOf subTxt_Leave
                    AddHandler txt.KeyDown, AddressOf subTxt_KeyDown
                    AddHandler txt.TextChanged, AddressOf subTxt_TextChanged
                    Controls.Add(txt)
                Next
            Next
            mlst = {gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
            For intL = 0 To 4
                mlst(intL).Tag = 101 + intL
                AddHandler mlst(intL).Enter, AddressOf subCtl_Enter
            Next
            mrbn = {Nothing, New RadioButton() {Nothing, rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8},
                New RadioButton() {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8},
                New RadioButton() {Nothing, rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}}
            For intG = 1 To 3
                If intG <= 2 Then ReDim mchk(intG)(8)
                For intN = 1 To 8
                    mrbn(intG)(intN).Tag = intG * 10 + intN
                    AddHandler mrbn(intG)(intN).CheckedChanged, AddressOf subRbn_CheckedChanged
                    If intG <= 2 Then
                        mchk(intG)(intN) = New CheckBox With {.Tag = intG * 10 + intN}
                        AddHandler mchk(intG)(intN).CheckedChanged, AddressOf subChk_CheckedChanged
                    End If
                Next
            Next
        End Sub

#Region "画面作成"
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim lng As Long
            If gobjCommDB IsNot Nothing AndAlso Long.TryParse(gobjCommDB.Xml初期設定.Xml担当者, lng) Then glngIni担当者 = lng
            sub画面作成()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        ''' <summary>Builds the screen from the definition arrays (once, when the form loads).</summary>
        Private Sub sub画面作成()
            If mblnLayout OrElse gudt項目Data Is Nothing Then Exit Sub
            mblnLayout = True
            mblnBuild = True
            SuspendLayout()
            For intR = 1 To Math.Min(23, UBound(gudt項目Data))
                With gudt項目Data(intR)
                    If intR = 16 Then
                        txt品番From.Text = If(.mstrInitFrom, "").Trim
                        txt品番to.Text = If(.mstrInitTo, "").Trim
                    ElseIf intR = 3 Then
                        txt日付From.Text = Today.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                        txt日付To.Text = txt日付From.Text
                    ElseIf .mintNoteFlag = 2 Then
                        mtxtFrom(intR).Text = fnc日付表示(.mlngInitFrom)
                        mtxtTo(intR).Text = fnc日付表示(.mlngInitTo)
                    Else
                        mtxtFrom(intR).Text = CStr(.mlngInitFrom)
                        mtxtTo(intR).Text = CStr(.mlngInitTo)
                    End If
                    Dim intL As Integer = Array.IndexOf(mintListRow, intR)
                    If .mintFlag = 1 Then
                        sub項目名作成(intR)
                        Dim intW As Integer = If(.mintNoteFlag = 2, 10, Math.Max(.mintNnsMaxByte, 2))
                        For Each txt In {mtxtFrom(intR), mtxtTo(intR)}
                            txt.MaxLength = intW
                            txt.Width = intW * 8 + 12
                            txt.TabStop = .mintTabStop = 1
                        Next
                        mtxtFrom(intR).Location = New Point(.mintPosX, .mintPosY)
                        mtxtFrom(intR).TabIndex = .mintIndex * 3
                        mtxtFrom(intR).Visible = True
                        If .mintToTxtFlag = 1 Then
                            Dim lbl As New Label With {.Text = "～", .AutoSize = True}
                            lbl.Location = New Point(.mintPosX + intW * 8 + 14, .mintPosY + 3)
                            Controls.Add(lbl)
                            mtxtTo(intR).Location = New Point(.mintPosX + intW * 8 + 34, .mintPosY)
                            mtxtTo(intR).TabIndex = .mintIndex * 3 + 1
                            mtxtTo(intR).Visible = True
                        End If
                    ElseIf (.mintFlag = 10 OrElse .mintFlag = 11) AndAlso intL >= 0 Then
                        sub項目名作成(intR)
                        mlst(intL).SetBounds(.mintPosX, .mintPosY, ClientSize.Width - .mintPosX - 30, fncリスト高さ(.mintPosY))
                        mlst(intL).TabIndex = .mintIndex * 3
                        mlst(intL).TabStop = .mintTabStop = 1
                        Controls.Add(mlst(intL))
                    End If
                End With
            Next
            lbl年月.Visible = gudt項目Data(2).mintFlag = 1
            For intG = 1 To 3
                If gudtラジオボックス項目Data IsNot Nothing AndAlso intG <= UBound(gudtラジオボックス項目Data) Then
                    subグループ作成(gudtラジオボックス項目Data(intG), mrbn(intG), 900 + intG)
                End If
                If intG <= 2 AndAlso gudtチェックボックス項目Data IsNot Nothing AndAlso intG <= UBound(gudtチェックボックス項目Data) Then
                    subグループ作成(gudtチェックボックス項目Data(intG), mchk(intG), 910 + intG)
                End If
            Next
            ResumeLayout()
            mblnBuild = False
        End Sub

        ''' <summary>The row's name, right-aligned just left of its boxes (row 2 uses lbl年月).</summary>
        Private Sub sub項目名作成(ByVal intR As Integer)
            Dim lbl As Label = If(intR = 2, lbl年月, New Label)
            lbl.Text = If(gudt項目Data(intR).mstrName, "").Trim
            lbl.TextAlign = ContentAlignment.MiddleRight
            lbl.SetBounds(gudt項目Data(intR).mintPosX - 166, gudt項目Data(intR).mintPosY, 160, 21)
            Controls.Add(lbl)
        End Sub

        ''' <summary>Height of a list at intY: down to the next row or group below it (40 to 150).</summary>
        Private Function fncリスト高さ(ByVal intY As Integer) As Integer
            Dim intNext As Integer = intY + 100
            For intR = 1 To Math.Min(23, UBound(gudt項目Data))
                With gudt項目Data(intR)
                    If .mintFlag <> 0 AndAlso .mintPosY > intY Then intNext = Math.Min(intNext, .mintPosY)
                End With
            Next
            For Each udt In {gudtラジオボックス項目Data, gudtチェックボックス項目Data}
                If udt Is Nothing Then Continue For
                For intG = 1 To UBound(udt)
                    If udt(intG).mintFlag = 1 AndAlso udt(intG).mintLocationY > intY Then intNext = Math.Min(intNext, udt(intG).mintLocationY)
                Next
            Next
            Return Math.Min(Math.Max(intNext - intY - 4, 40), 150)
        End Function

        ''' <summary>A check or radio group: its GroupBox and the options with flag 1, checked from mblnchkNmN_Chk.</summary>
        Private Sub subグループ作成(ByVal udt As udtチェックボックス項目Data, ByVal btns() As ButtonBase, ByVal intTab As Integer)
            Dim gbx As New GroupBox With {.Text = If(udt.mstrGbxNm, "").Trim, .TabIndex = intTab}
            gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            For intN = 1 To 8
                Dim btn As Object = btns(intN)
                btn.Text = CStr(fnc選択項目(udt, "mstrchkNm{0}", intN))
                btn.AutoSize = True
                btn.Location = New Point(CInt(fnc選択項目(udt, "mintchkNm{0}_X", intN)), CInt(fnc選択項目(udt, "mintchkNm{0}_Y", intN)))
                btn.Checked = CBool(fnc選択項目(udt, "mblnchkNm{0}_Chk", intN))
                If udt.mintFlag = 1 AndAlso CBool(fnc選択項目(udt, "mblnchkNm{0}Flag", intN)) Then gbx.Controls.Add(btns(intN))
            Next
            If udt.mintFlag = 1 Then Controls.Add(gbx)
        End Sub

        ''' <summary>Field strField (with {0} = option number) of a group definition.</summary>
        Private Shared Function fnc選択項目(ByVal udt As udtチェックボックス項目Data, ByVal strField As String, ByVal intN As Integer) As Object
            Return GetType(udtチェックボックス項目Data).GetField(String.Format(strField, intN)).GetValue(udt)
        End Function

        ''' <summary>Keeps mblnchkNmN_Chk of group intG in step with its option.</summary>
        Private Shared Sub sub選択状態(ByVal udt() As udtチェックボックス項目Data, ByVal intG As Integer, ByVal intN As Integer, ByVal blnChk As Boolean)
            If udt Is Nothing OrElse intG > UBound(udt) Then Exit Sub
            Dim obj As ValueType = udt(intG) ' not Object: VB would pass a copy of the boxed value to SetValue
            GetType(udtチェックボックス項目Data).GetField("mblnchkNm" & intN & "_Chk").SetValue(obj, blnChk)
            udt(intG) = CType(obj, udtチェックボックス項目Data)
        End Sub

        ''' <summary>A date value as shown in a box: 0 as "0", yyyyMMdd as yyyy/MM/dd, yyyyMM as yyyy/MM.</summary>
        Private Shared Function fnc日付表示(ByVal lng As Long) As String
            Dim str As String = CStr(lng)
            Select Case str.Length
                Case 8
                    Return str.Substring(0, 4) & "/" & str.Substring(4, 2) & "/" & str.Substring(6, 2)
                Case 6
                    Return str.Substring(0, 4) & "/" & str.Substring(4, 2)
            End Select
            Return str
        End Function
#End Region

#Region "入力チェック"
        ''' <summary>
        ''' Checks row intR (flag 1 rows only) and keeps mblnERR_On and the message line in step. A set
        ''' mblnChk_Cancel skips this one check and is cleared.
        ''' </summary>
        Private Sub sub入力チェック(ByVal intR As Integer)
            If mblnChk_Cancel Then
                mblnChk_Cancel = False
                Exit Sub
            End If
            If gudt項目Data Is Nothing OrElse gudt項目Data(intR).mintFlag <> 1 Then Exit Sub
            Dim blnWas As Boolean = mblnErr(intR)
            mblnErr(intR) = Not fnc行チェック(intR)
            Dim intE As Integer = Array.IndexOf(mblnErr, True)
            mblnERR_On = intE >= 0
            If mblnErr(intR) Then intE = intR
            If intE >= 0 Then
                CntFP.mcntFPstrMsg = If(gudt項目Data(intE).mstrMemo1, "").Trim
            ElseIf blnWas Then
                CntFP.mcntFPstrMsg = ""
            Else
                Exit Sub
            End If
            CntFP.cntsubFP_Disp(5)
        End Sub

        ''' <summary>True when the row's boxes hold numbers (dates) and From is not above To.</summary>
        Private Function fnc行チェック(ByVal intR As Integer) As Boolean
            Dim blnTo As Boolean = gudt項目Data(intR).mintToTxtFlag = 1
            If intR = 16 Then Return Not blnTo OrElse String.CompareOrdinal(txt品番From.Text, txt品番to.Text) <= 0
            Dim lngF, lngT As Long
            If Not fnc値取得(intR, mtxtFrom(intR), lngF) Then Return False
            If Not blnTo Then Return True
            If Not fnc値取得(intR, mtxtTo(intR), lngT) Then Return False
            Return lngF <= lngT
        End Function

        ''' <summary>
        ''' The box's value; False when it holds no number. In a date row (NoteFlag 2) the value is a
        ''' real date (yyyyMMdd, or yyyyMM when the row's InitTo has six digits) or one of the row's
        ''' Init bounds, typed with or without slashes; the box is then rewritten with slashes.
        ''' </summary>
        Private Function fnc値取得(ByVal intR As Integer, ByVal txt As TextBox, ByRef lng As Long) As Boolean
            Dim str As String = txt.Text.Trim
            With gudt項目Data(intR)
                If .mintNoteFlag <> 2 Then Return Long.TryParse(str, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, lng)
                Dim blnMonth As Boolean = .mlngInitTo > 0 AndAlso .mlngInitTo < 10000000
                Dim strPart() As String = str.Split("/"c)
                If strPart.Length = If(blnMonth, 2, 3) Then
                    str = strPart(0).PadLeft(4, "0"c) & strPart(1).PadLeft(2, "0"c)
                    If Not blnMonth Then str &= strPart(2).PadLeft(2, "0"c)
                End If
                If Not Long.TryParse(str, NumberStyles.None, CultureInfo.InvariantCulture, lng) Then Return False
                Dim dat As Date
                If lng <> .mlngInitFrom AndAlso lng <> .mlngInitTo AndAlso
                    Not Date.TryParseExact(str, If(blnMonth, "yyyyMM", "yyyyMMdd"), CultureInfo.InvariantCulture, DateTimeStyles.None, dat) Then Return False
                txt.Text = fnc日付表示(lng)
                Return True
            End With
        End Function
#End Region

#Region "イベント"
        ''' <summary>Got: a box gives its row number, a list 101 to 105.</summary>
        Private Sub subCtl_Enter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            Dim intR As Integer = CInt(CType(sender, Control).Tag)
            sub入力チェック(intR)
            RaiseEvent Frmプリント範囲_Lost(intR)
        End Sub

        ''' <summary>Enter in a box raises TxtIn.</summary>
        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not mblnBuild Then RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subRbn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim rbn As RadioButton = CType(sender, RadioButton)
            Dim intG As Integer = CInt(rbn.Tag) \ 10
            Dim intN As Integer = CInt(rbn.Tag) Mod 10
            sub選択状態(gudtラジオボックス項目Data, intG, intN, rbn.Checked)
            If mblnBuild OrElse Not rbn.Checked Then Exit Sub
            Select Case intG
                Case 1
                    RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
                Case 2
                    RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
                Case 3
                    RaiseEvent Frmプリント範囲_Rbn3Chg(intN)
            End Select
        End Sub

        Private Sub subChk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim chk As CheckBox = CType(sender, CheckBox)
            Dim intG As Integer = CInt(chk.Tag) \ 10
            Dim intN As Integer = CInt(chk.Tag) Mod 10
            sub選択状態(gudtチェックボックス項目Data, intG, intN, chk.Checked)
            If mblnBuild Then Exit Sub
            If intG = 1 Then
                RaiseEvent Frmプリント範囲_Chk1Chg(intN)
            Else
                RaiseEvent Frmプリント範囲_Chk2chg(intN)
            End If
        End Sub

        ''' <summary>F1 to F12 are keys 1 to 12, Shift+F1 to Shift+F12 keys 13 to 24.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 AndAlso Not e.Control AndAlso Not e.Alt Then
                e.Handled = True
                e.SuppressKeyPress = True
                subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' An enabled key: the active box is checked first (so mblnERR_On is current), then Out is
        ''' raised; key 13 (担当者) then asks for the staff number.
        ''' </summary>
        Private Sub subFkey_Out(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Exit Sub
            Dim txt As NnsTextBox.NnsTextBox = TryCast(ActiveControl, NnsTextBox.NnsTextBox)
            If txt IsNot Nothing Then sub入力チェック(CInt(txt.Tag))
            RaiseEvent Frmプリント範囲_Out(intKey)
            If intKey = 13 Then sub担当者入力()
        End Sub

        ''' <summary>Asks for a staff number (0 to 99999) and shows it in header slot 8.</summary>
        Private Sub sub担当者入力()
            Dim ctl As Control = ActiveControl
            Dim str As String = InputBox("担当者番号を入力してください。", Text, Format(glngIni担当者, "00000")).Trim
            If ctl IsNot Nothing Then ctl.Focus()
            Dim lng As Long
            If str = "" Then Exit Sub
            If Long.TryParse(str, NumberStyles.None, CultureInfo.InvariantCulture, lng) AndAlso lng <= 99999 Then
                glngIni担当者 = lng
                CntHP.mcntHP_NAME(8) = Format(lng, "00000")
                CntHP.mcntHP_Disp()
            Else
                CntFP.mcntFPstrMsg = "担当者番号は０－９９９９９で入力してください。"
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub
#End Region

        ''' <summary>Applies Fkey(1..24) to the function panel's keys.</summary>
        Public Sub subFkey_Function()
            For intI = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

#Region "自由選択"
        ''' <summary>Loads the store list from the store master, ordered by code, all unticked.</summary>
        Public Sub Sub店舗自由選択()
            gFrm店舗選択.sub読込(mcnnMate, "SELECT tenpo_cd, tenpo_name FROM tenpo ORDER BY tenpo_cd")
        End Sub
        ''' <summary>Loads the item (部門) list.</summary>
        Public Sub Sub部門自由選択()
            gFrm部門選択.sub読込(mcnnMate, "SELECT bumon_cd, bumon_name FROM bumon ORDER BY bumon_cd")
        End Sub
        ''' <summary>Loads the maker list.</summary>
        Public Sub Subメーカー自由選択()
            gFrmメーカー選択.sub読込(mcnnMate, "SELECT maker_cd, maker_name FROM maker ORDER BY maker_cd")
        End Sub
        ''' <summary>Loads the season list.</summary>
        Public Sub Sub季節自由選択()
            gFrm季節選択.sub読込(mcnnMate, "SELECT kisetu_cd, kisetu_name FROM kisetu ORDER BY kisetu_cd")
        End Sub
#End Region
    End Class

End Namespace
