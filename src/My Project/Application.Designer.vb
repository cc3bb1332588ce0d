Option Strict On
Option Explicit On

Namespace My

    ' アプリケーション フレームワークの起動設定：FormSplash が Load で Main を呼び、
    ' Main が閉じたあとは最後のフォームが閉じるまでメッセージループを続ける。
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.EldeBex.Heron3.FormSplash
        End Sub
    End Class
End Namespace
