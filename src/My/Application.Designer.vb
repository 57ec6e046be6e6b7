Option Strict On
Option Explicit On

Namespace My

    'メモ: このファイルは自動生成されたファイルです。プロジェクト デザイナーの [アプリケーション] ペインで設定します。
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DeskTopHarmony2._00.My.Forms.frmBase
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.DeskTopHarmony2._00.My.Forms.SplashScreen1
        End Sub
    End Class

End Namespace
