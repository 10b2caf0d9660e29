Namespace My

    '启动：TEST 参数打开 TEST 窗体，否则打开登录窗体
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
            If Me.CommandLineArgs.Contains("TEST") Then
                Me.MainForm = Global.IC卡管理终端.TEST
            Else
                Me.MainForm = Global.IC卡管理终端.FrmLogin
            End If
        End Sub
    End Class
End Namespace
