Namespace My

    ' 次のイベントは MyApplication に対して利用できます:
    ' Startup: アプリケーションが開始されたとき、スタートアップ フォームが作成される前に発生します。
    Partial Friend Class MyApplication

        ''' <summary>
        ''' 起動シーケンス（制限版：試用期間とライセンス認証）。中断した場合はアプリケーションを終了する。
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' _StartUp receives False and the splash screen cast to frmSplash, and returns whether
            ' the startup sequence completed.
            If clsStartup._StartUp(False, CType(Me.SplashScreen, frmSplash)) = False Then
                ' Setting Cancel on the Startup event ends the application before the startup form
                ' is created.
                e.Cancel = True
            End If
        End Sub

    End Class

End Namespace
