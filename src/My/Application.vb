Namespace My

    ' The start: RunStartup builds the program's state (splash, settings, licence, registration,
    ' tables, output windows), then the main window opens and the splash closes.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            KeyValidator.RunStartup()
            Me.MainForm = My.Forms.MainScreenFrm
            My.Forms.SplashScreenFrm.Close()
        End Sub

    End Class

End Namespace
