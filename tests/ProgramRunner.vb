Imports System.Reflection
Imports Npgsql

''' <summary>
''' Runs SK5106 the way a user starts it: mFrmSK5106 with the module's shared objects made anew as in
''' a fresh process, against the test database. The test's steps run on the range form while it is
''' shown, and open dialogs are answered as a person would, by pressing their buttons.
''' </summary>
Public Module ProgramRunner
    Public ReadOnly TestDb As String = If(Environment.GetEnvironmentVariable("SK5106_TEST_DB"), "sk5106_test")
    Public ReadOnly AppPath As String = Application.StartupPath
    Public ReadOnly IniFile As String = Path.Combine(AppPath, "INI", "初期設定.xml")
    Public ReadOnly DefFile As String = Path.Combine(AppPath, "INI", "SK5106_ｱｲﾃﾑ別店舗ﾗﾝｷﾝｸﾞ.xml")
    Public ReadOnly ShiftJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>Texts of the message boxes shown during the last run, in order.</summary>
    Public Messages As New List(Of String)
    Private mstrIniTemplate As String
    Private ReadOnly mdicDialogs As New Dictionary(Of String, Action(Of Form))

    ''' <summary>Answers the next dialog form of the given type name, once it shows, with the action.</summary>
    Public Sub WhenShown(ByVal strTypeName As String, ByVal act As Action(Of Form))
        mdicDialogs(strTypeName) = act
    End Sub

    ''' <summary>Answers the next save dialog by typing the file name and pressing Save, or Cancel when it is Nothing.</summary>
    Public Sub SaveAs(ByVal strFile As String)
        WhenShown("DialogForm", Sub(f)
                                    If strFile Is Nothing Then
                                        CType(f.CancelButton, Button).PerformClick()
                                    Else
                                        f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                                        CType(f.AcceptButton, Button).PerformClick()
                                    End If
                                End Sub)
    End Sub

    ''' <summary>Runs SQL against the test database.</summary>
    Public Sub Sql(ByVal ParamArray strSQL() As String)
        Using cnn As New NpgsqlConnection($"Host=localhost;Database={TestDb};Username=sk5106;Password=sk5106")
            cnn.Open()
            For Each s In strSQL
                Using cmd As New NpgsqlCommand(s, cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Puts the shipped INI, pointed at the test database, in place, and removes the screen definition.</summary>
    Public Sub FreshInstall()
        If mstrIniTemplate Is Nothing Then mstrIniTemplate = File.ReadAllText(IniFile)
        File.WriteAllText(IniFile, mstrIniTemplate.Replace("Database=sk5106;", $"Database={TestDb};"))
        File.Delete(DefFile)
    End Sub

    ''' <summary>Starts the program, runs the steps on the range form once it is shown, and waits until the program has closed.</summary>
    Public Sub RunProgram(ByVal steps As Action(Of Frmプリント範囲.mFrmプリント範囲), Optional ByVal intTimeoutSec As Integer = 60)
        ' Each run has a UI thread of its own, as each start of the program has a process of its own.
        Dim exRun As Exception = Nothing
        Dim th As New Threading.Thread(Sub()
                                           Try
                                               RunOnThisThread(steps, intTimeoutSec)
                                           Catch ex As Exception
                                               exRun = ex
                                           End Try
                                       End Sub)
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        th.Join()
        If exRun IsNot Nothing Then Throw New Exception(exRun.Message, exRun)
    End Sub

    Private Sub RunOnThisThread(ByVal steps As Action(Of Frmプリント範囲.mFrmプリント範囲), ByVal intTimeoutSec As Integer)
        If mcnnMate IsNot Nothing Then mcnnMate.Dispose()
        gobjCommDB = New CommDB.clsCommDB : gobjTenpo = New CommDB.clsTenpo : gobjTanto = New CommDB.clsTanto
        gobjSystm = New CommDB.clsSystm : gobjSName = New CommDB.clsSName : gFrmMs_Get = New CommDB.clsMs_Get
        gobj日付管理 = New CommDB.cls日付管理 : gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲 : mcnnMate = New NpgsqlConnection
        gdtbMain = New DataTable : gdtbALL = New DataTable : gdtbNEB = New DataTable
        gdtbH65 = New DataTable : gdtbH11 = New DataTable : gdtbH55 = New DataTable
        gbln表示完了 = False
        Messages.Clear()
        mdicDialogs.Clear()

        Dim frmRange = gFrmプリント範囲
        Dim blnDone As Boolean = False
        Dim frm As New mFrmSK5106
        AddHandler frm.FormClosed, Sub() blnDone = True
        Dim tmr As New Timer With {.Interval = 100}
        Dim blnStepped As Boolean = False
        ' One timer answers dialogs, the other runs the steps: a step waiting in a dialog keeps its
        ' own timer busy.
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick,
            Sub()
                AnswerMessageBoxes()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim act As Action(Of Form) = Nothing
                    If f.Visible AndAlso mdicDialogs.TryGetValue(f.GetType().Name, act) Then
                        mdicDialogs.Remove(f.GetType().Name)
                        act(f)
                    End If
                Next
            End Sub
        AddHandler tmr.Tick,
            Sub()
                If Not blnStepped AndAlso frmRange.Visible AndAlso gbln表示完了 Then
                    blnStepped = True
                    steps(frmRange)
                End If
            End Sub
        tmrAnswer.Start()
        tmr.Start()
        Dim dtEnd = Now.AddSeconds(intTimeoutSec)
        Try
            frm.Show()
        Catch ex As Exception When blnDone
            ' The start ends the process once the main form has closed (My Project), so nothing after
            ' that point, such as Mono still raising Shown for a form closed in Load, runs in the program.
        End Try
        Do Until blnDone OrElse frm.IsDisposed
            If Now > dtEnd Then Throw New TimeoutException("the program did not close " & frm.Visible & frmRange.Visible & gbln表示完了 & blnStepped & String.Join("|", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & f.Visible)))
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        tmr.Dispose()
        tmrAnswer.Dispose()
        ' The dialogs the range form owned go before it: Mono's finalizer of an owned dialog would lay
        ' out its owner again, fonts and all, after they are gone.
        DisposeOwned(frmRange)
    End Sub

    Private Sub DisposeOwned(ByVal frm As Form)
        For Each f In frm.OwnedForms
            DisposeOwned(f)
        Next
        frm.Dispose()
    End Sub

    ''' <summary>Waits, keeping the screen alive, until the condition holds.</summary>
    Public Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal intTimeoutSec As Integer = 30)
        Dim dtEnd = Now.AddSeconds(intTimeoutSec)
        Do Until cond()
            If Now > dtEnd Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Clicks the function key button intKey (1–12 F1–F12, 13–24 Shift+F1–F12) of the range form.</summary>
    Public Sub PressKey(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ByVal intKey As Integer)
        Dim btn = frm.CntFP.Controls.OfType(Of Button)().First(Function(b) Equals(b.Tag, intKey))
        ' The key buttons never take the focus, so PerformClick (which needs a selectable button) does not apply.
        If btn.Enabled Then GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(btn, {EventArgs.Empty})
    End Sub

    ''' <summary>Presses OK on every open message box, noting its text.</summary>
    Private Sub AnswerMessageBoxes()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim fld = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Messages.Add(CStr(fld.GetValue(f)))
            f.Controls.OfType(Of Button)().First().PerformClick()
        Next
    End Sub
End Module
