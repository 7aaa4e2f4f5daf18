Namespace My
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SK5106.mFrmSK5106
            ' Mono keeps the message loop running when the main form is closed from inside the range
            ' form's modal loop, as F1 does; the process ends once the form's own FormClosed has run.
            AddHandler Me.MainForm.FormClosed, Sub() Environment.Exit(0)
        End Sub
    End Class
End Namespace
