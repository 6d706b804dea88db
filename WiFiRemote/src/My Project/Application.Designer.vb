Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WiFiRemote.WiFiRemoteForm
            'Mono raises Load while it maps a new window, before the form knows its own thread, so a timer
            'started in Load would run off this thread; making the handle first keeps it on this thread.
            Dim mainFormHandle As IntPtr = Me.MainForm.Handle
        End Sub
    End Class
End Namespace
