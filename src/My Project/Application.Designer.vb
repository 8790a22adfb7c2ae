'------------------------------------------------------------------------------
' The application framework's start, in the form the project designer writes: the main form is
' EvoLiveMap's default instance, which the dialogs reach through My.Forms.
'------------------------------------------------------------------------------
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
            Me.MainForm = Global.EvoLiveMap.EvoLiveMap
        End Sub
    End Class
End Namespace
