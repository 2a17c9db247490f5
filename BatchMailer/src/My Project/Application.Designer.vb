Namespace My
    'The start of the program: the Welcome splash screen, then Form1 as the main window.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BatchMailer.Form1
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.BatchMailer.Welcome
        End Sub
    End Class
End Namespace
