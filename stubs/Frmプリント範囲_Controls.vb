' Stand-in for the suite's range form library (Frmプリント範囲): the range form's controls, its header
' and function-key panels and its free selection lists.
Imports Npgsql

Namespace Frmプリント範囲

    Friend Module modFrmプリント範囲
        ''' <summary>Font of the range form (a Japanese Gothic face).</summary>
        Friend Const gstrFONT As String = "IPAGothic"
    End Module

    ''' <summary>A free selection list: a checked list of "code name" rows from a master table.</summary>
    Public MustInherit Class Frm自由選択
        Inherits CheckedListBox

        Public Sub New()
            CheckOnClick = True
            IntegralHeight = False
            MultiColumn = True
            ColumnWidth = 150
        End Sub

        Protected MustOverride Sub sub初期化(ByVal intMax As Integer)
        Protected MustOverride Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
        Protected MustOverride Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)

        ''' <summary>Loads every (code, name) row that strSQL returns, in its order, all unticked.</summary>
        Friend Sub sub読込(ByVal cnn As NpgsqlConnection, ByVal strSQL As String)
            Dim lstCd As New List(Of Integer)
            Dim lstNm As New List(Of String)
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        lstCd.Add(CInt(rd.GetValue(0)))
                        lstNm.Add(rd.GetString(1))
                    End While
                End Using
            End Using
            Items.Clear()
            sub初期化(lstCd.Count)
            For intI = 0 To lstCd.Count - 1
                sub設定(intI, lstCd(intI))
                Items.Add(lstCd(intI) & " " & lstNm(intI), False)
            Next
        End Sub

        Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
            sub選択(ice.Index, ice.NewValue = CheckState.Checked)
            MyBase.OnItemCheck(ice)
        End Sub
    End Class

    Public Class Frm店舗選択
        Inherits Frm自由選択
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET(-1) As udtTENPO_SET
        Protected Overrides Sub sub初期化(ByVal intMax As Integer)
            mintTenpo_Max = intMax
            ReDim mudtTENPO_SET(intMax - 1)
        End Sub
        Protected Overrides Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
            mudtTENPO_SET(intI).intCd = intCd
        End Sub
        Protected Overrides Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)
            mudtTENPO_SET(intI).blnTSEL = blnSel
        End Sub
    End Class

    Public Class Frm部門選択
        Inherits Frm自由選択
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET(-1) As udtBUMON_SET
        Protected Overrides Sub sub初期化(ByVal intMax As Integer)
            mintBumon_Max = intMax
            ReDim mudtBUMON_SET(intMax - 1)
        End Sub
        Protected Overrides Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
            mudtBUMON_SET(intI).intCd = intCd
        End Sub
        Protected Overrides Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)
            mudtBUMON_SET(intI).blnBSEL = blnSel
        End Sub
    End Class

    Public Class Frm仕入選択
        Inherits Frm自由選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET(-1) As udtSEL_SET
        Protected Overrides Sub sub初期化(ByVal intMax As Integer)
            mintSiire_Max = intMax
            ReDim mudtSiire_SET(intMax - 1)
        End Sub
        Protected Overrides Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
            mudtSiire_SET(intI).intCd = intCd
        End Sub
        Protected Overrides Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)
            mudtSiire_SET(intI).blnSEL = blnSel
        End Sub
    End Class

    Public Class Frmメーカー選択
        Inherits Frm自由選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET(-1) As udtSEL_SET
        Protected Overrides Sub sub初期化(ByVal intMax As Integer)
            mintmaker_Max = intMax
            ReDim mudtmaker_SET(intMax - 1)
        End Sub
        Protected Overrides Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
            mudtmaker_SET(intI).intCd = intCd
        End Sub
        Protected Overrides Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)
            mudtmaker_SET(intI).blnSEL = blnSel
        End Sub
    End Class

    Public Class Frm季節選択
        Inherits Frm自由選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET(-1) As udtSEL_SET
        Protected Overrides Sub sub初期化(ByVal intMax As Integer)
            mintKisetu_Max = intMax
            ReDim mudtKISETU_SET(intMax - 1)
        End Sub
        Protected Overrides Sub sub設定(ByVal intI As Integer, ByVal intCd As Integer)
            mudtKISETU_SET(intI).intCd = intCd
        End Sub
        Protected Overrides Sub sub選択(ByVal intI As Integer, ByVal blnSel As Boolean)
            mudtKISETU_SET(intI).blnSEL = blnSel
        End Sub
    End Class

    ''' <summary>Header panel: title, name, version, store, terminal, staff and printer.</summary>
    Public Class CntHP
        Inherits Panel
        Public mcntHP_NAME(11) As String
        Private ReadOnly mlbl(11) As Label

        Public Sub New()
            For intI = 0 To 11
                mlbl(intI) = New Label With {.AutoSize = True, .Font = New Font(gstrFONT, 10.0!)}
            Next
            mlbl(0).Font = New Font(gstrFONT, 18.0!, FontStyle.Bold)
            Controls.AddRange(mlbl)
            BackColor = Color.Navy
            ForeColor = Color.White
            Dock = DockStyle.Top
            Height = 100
            mcntHP_Init()
        End Sub

        ''' <summary>Clears every slot.</summary>
        Public Sub mcntHP_Init()
            For intI = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        ''' <summary>Shows the slots: 0 title (centre), 1 name, 2 version, 3 to 10 in a line, 11 printer.</summary>
        Public Sub mcntHP_Disp()
            For intI = 0 To 11
                mlbl(intI).Text = If(mcntHP_NAME(intI), "")
            Next
            subLayout()
        End Sub

        Private Sub subLayout()
            If mlbl(11) Is Nothing Then Exit Sub
            Dim intW As Integer = ClientSize.Width
            mlbl(0).Location = New Point((intW - mlbl(0).PreferredWidth) \ 2, 12)
            mlbl(1).Location = New Point(12, 16)
            mlbl(2).Location = New Point(intW - mlbl(2).PreferredWidth - 12, 16)
            Dim intX As Integer = 12
            For intI = 3 To 10
                mlbl(intI).Location = New Point(intX, 66)
                If mlbl(intI).Text <> "" Then intX += mlbl(intI).PreferredWidth + If(intI Mod 2 = 1, 2, 24)
            Next
            mlbl(11).Location = New Point(intW - mlbl(11).PreferredWidth - 12, 66)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            subLayout()
        End Sub
    End Class

    ''' <summary>Function panel: the key buttons, the message line and the progress bar.</summary>
    Public Class CntFP
        Inherits Panel
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        ''' <summary>A key button was clicked (key 1 to 24).</summary>
        Friend Event FkeyClick(ByVal intKey As Integer)

        Private ReadOnly mbtn(24) As Button
        Private ReadOnly mlblMsg As New Label
        Private ReadOnly mpgb As New ProgressBar

        ''' <summary>A key button that never takes the focus, so clicking it leaves the input box active.</summary>
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class

        Public Sub New()
            mlblMsg.SetBounds(8, 6, 700, 22)
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.BackColor = Color.White
            mlblMsg.ForeColor = Color.Black
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mpgb.SetBounds(716, 6, 266, 22)
            Controls.Add(mlblMsg)
            Controls.Add(mpgb)
            For intI = 1 To 24
                Dim intC As Integer = (intI - 1) Mod 12
                mbtn(intI) = New FkeyButton With {.Tag = intI, .TabStop = False}
                mbtn(intI).SetBounds(8 + intC * 80 + (intC \ 4) * 8, 34 + ((intI - 1) \ 12) * 44, 78, 42)
                AddHandler mbtn(intI).Click, AddressOf subBtn_Click
                Controls.Add(mbtn(intI))
            Next
            Font = New Font(gstrFONT, 9.0!)
            BackColor = Color.FromArgb(200, 200, 200)
            Dock = DockStyle.Bottom
            Height = 124
            mcntFP_Init()
        End Sub

        ''' <summary>Clears the keys (all off, no labels), the message and the progress bar.</summary>
        Public Sub mcntFP_Init()
            For intI = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ''' <summary>Redraws a part: 1 the key buttons, 5 the message line, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intNo As Integer)
            Select Case intNo
                Case 1
                    For intI = 1 To 24
                        mbtn(intI).Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                        mbtn(intI).BackColor = If(mcntFPcolBColor(intI).IsEmpty, SystemColors.Control, mcntFPcolBColor(intI))
                        mbtn(intI).ForeColor = If(mcntFPcolFColor(intI).IsEmpty, Color.Black, mcntFPcolFColor(intI))
                        mbtn(intI).Enabled = mcntFPintF_FUNC(intI)
                    Next
                Case 5
                    mlblMsg.Text = If(mcntFPstrMsg, "")
                    mlblMsg.Refresh()
                Case 6
                    Dim intMax As Integer = Math.Max(0, mcntFPintPbar(0))
                    mpgb.Value = 0
                    mpgb.Maximum = intMax
                    mpgb.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), intMax)
                    mpgb.Refresh()
            End Select
        End Sub

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent FkeyClick(CInt(CType(sender, Control).Tag))
        End Sub
    End Class

End Namespace
