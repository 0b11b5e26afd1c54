' Sets up startup for the Visual Basic application framework: Windows authentication, multiple
' instances allowed, visual styles, and settings saved on exit.
Namespace My
    Partial Class MyApplication

        Public Sub New()
            MyBase.New(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            ' Ending the program when frmStartup closes means frmStartup must stay open.
            Me.ShutDownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JalnoZo.frmStartup
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.JalnoZo.frmSplashScreen
        End Sub

    End Class
End Namespace
