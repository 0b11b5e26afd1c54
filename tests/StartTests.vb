Imports System.Reflection

Public Class StartTests

    Private Shared Function Create(ByVal app As Global.JalnoZo.My.MyApplication, ByVal method As String) As Form
        GetType(Global.JalnoZo.My.MyApplication).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Return If(method = "OnCreateSplashScreen", app.SplashScreen, CType(GetType(Global.JalnoZo.My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), Form))
    End Function

    <Fact>
    Public Sub StartShowsSplashThenConnectDialogWhoseHelpOpensTheHelpLink()
        Reset()
        Dim app As New Global.JalnoZo.My.MyApplication
        Dim splash As frmSplashScreen = CType(Create(app, "OnCreateSplashScreen"), frmSplashScreen)
        splash.Show()
        Assert.Equal("JalnoZo", splash.ApplicationTitle.Text)
        Assert.Matches("^Version: \d+\.\d+", splash.Version.Text)

        Dim startup As frmStartup = CType(Create(app, "OnCreateMainForm"), frmStartup)
        startup.Show()
        Assert.Equal("Connect To SQL Server", startup.Text)
        Dim link As String = Nothing
        Dim seen As List(Of String) = Answering(Sub()
                                                    startup.btnHelp.PerformClick()
                                                End Sub)
        Assert.Equal({"Help|"}, seen)
    End Sub

End Class
