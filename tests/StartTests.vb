Imports System.Reflection

''' <summary>
''' Drives the application's start steps directly, without starting a message loop.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Runs one of My.Application's start steps and returns the form it created.
    ''' </summary>
    Private Shared Function Create(ByVal app As Global.JalnoZo.My.MyApplication, ByVal method As String, ByVal form As String) As Form
        ' NonPublic is needed because the start steps are protected overrides. Public is needed
        ' because SplashScreen and MainForm are public properties.
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        GetType(Global.JalnoZo.My.MyApplication).GetMethod(method, flags).Invoke(app, Nothing)
        Return CType(GetType(Global.JalnoZo.My.MyApplication).GetProperty(form, flags).GetValue(app), Form)
    End Function

    <Fact>
    Public Sub StartShowsTheSplashThenTheConnectDialogWhoseHelpShowsTheHelpLink()
        Reset()
        Dim app As New Global.JalnoZo.My.MyApplication
        Dim splash As frmSplashScreen = CType(Create(app, "OnCreateSplashScreen", "SplashScreen"), frmSplashScreen)
        splash.Show()
        Assert.Equal("JalnoZo", splash.ApplicationTitle.Text)
        ' The version shows at least major and minor, after "Version: ".
        Assert.Matches("^Version: \d+\.\d+", splash.Version.Text)

        Dim startup As frmStartup = CType(Create(app, "OnCreateMainForm", "MainForm"), frmStartup)
        startup.Show()
        Assert.Equal("Connect To SQL Server", startup.Text)
        Dim link As String = Nothing
        ' prepare reads the link text before the help dialog is closed. That dialog's caption is
        ' "Help" and it has no message text, giving "Help|".
        Dim seen As List(Of String) = Answering(Sub() startup.btnHelp.PerformClick(), Sub(f) link = CType(f, frmHelp).lnkbHelp.Text)
        Assert.Equal({"Help|"}, seen)
        Assert.Equal(New Globals().HelpLink, link)
    End Sub

End Class
