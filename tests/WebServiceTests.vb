Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The web-service jobs through the main window's menus, with the service stand-in on localhost.
''' </summary>
Public Class WebServiceTests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance starts its own service on port 80. Received and Accepted let tests read
    ''' and set what it saw and allows.
    ''' </summary>
    Private ReadOnly Service As Global.ServiceStandIn.ServiceStandIn = StartServices()

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test. Stopping the service frees port 80 for the next
    ''' instance, which Stop calls inside tests must not prevent.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Service.Stop()
    End Sub

    ''' <summary>
    ''' Connects to ALPHA with Windows authentication and returns the MDI window that connection
    ''' opened.
    ''' </summary>
    Private Shared Function OpenMain() As frmMainMDI
        Connect("ALPHA")
        Return OpenForm(Of frmMainMDI)()
    End Function

    ''' <summary>
    ''' Each call connects again and opens a new register window. This lets a test compare the
    ''' registration key across openings.
    ''' </summary>
    Private Shared Function OpenRegister() As frmRegister
        Dim mdi As frmMainMDI = OpenMain()
        mdi.MenuItemRegister.PerformClick()
        Return CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmRegister), frmRegister)
    End Function

    ''' <summary>
    ''' Every activation attempt here raises exactly one dialog, and its "caption|message" text is
    ''' returned.
    ''' </summary>
    Private Shared Function Activate(ByVal register As frmRegister, ByVal key As String) As String
        register.txtActivationKey.Text = key
        Return Answering(Sub() register.btnActivate.PerformClick()).Single
    End Function

    ''' <summary>
    ''' OnLinkClicked is protected, so it is invoked through reflection to raise the click as a user
    ''' would.
    ''' </summary>
    Private Shared Sub ClickLink(ByVal control As Control, ByVal e As EventArgs)
        control.GetType.GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub EachLinkHandsItsPageToXdgOpenAndTheProgramGoesOn()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        Dim opened As String = IO.Path.Combine(folder, "opened")
        ' A script named xdg-open is put first on PATH. It appends each argument to the "opened"
        ' file, so the pages the program hands over can be read back.
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & opened & """" & vbLf)
        Process.Start("chmod", "+x """ & folder & "/xdg-open""").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", folder & ":" & path)
        Try
            Dim main As frmMain = OpenDatabase("Store")
            Dim mdi As frmMainMDI = OpenForm(Of frmMainMDI)()
            mdi.MenuItemOnlineHelp.PerformClick()
            Dim help As frmHelp = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmHelp), frmHelp)
            ClickLink(help.lnkbHelp, New LinkLabelLinkClickedEventArgs(help.lnkbHelp.Links(0)))
            mdi.MenuItemAbout.PerformClick()
            Dim about As About = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is About), About)
            ClickLink(about.lnkbHome, New LinkLabelLinkClickedEventArgs(about.lnkbHome.Links(0)))
            mdi.MenuItemRegister.PerformClick()
            Dim register As frmRegister = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmRegister), frmRegister)
            register.btnRegister.PerformClick()
            ' Scripts a select for the first table only, so the results contain an http link to
            ' click.
            main.lstTables.Items(0).Checked = True
            main.chkbSelect.Checked = True
            Answering(Sub() main.btnRun.PerformClick())
            Dim link As String = Text.RegularExpressions.Regex.Match(main.rtbResults.Text, "http://\S+").Value
            ClickLink(main.rtbResults, New LinkClickedEventArgs(link))

            ' The script runs apart from the test, so this polls for up to five seconds (50 × 100
            ' ms) until four pages are recorded.
            For i As Integer = 1 To 50
                If IO.File.Exists(opened) AndAlso IO.File.ReadAllLines(opened).Length = 4 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim pages As String() = IO.File.ReadAllLines(opened)
            Dim g As New Globals
            Dim key As String = register.txtRegistrationKey.Text
            ' K is everything after the first "=" on the third page, which is the register
            ' address.
            Dim K As String = pages(2).Substring(pages(2).IndexOf("=") + 1)
            Assert.Equal({g.HelpLink, g.HomePage, g.Register & "?K=" & K, link}, pages)
            ' Once unescaped, K is the registration key followed by its hash under the named hash
            ' key.
            Assert.Equal(key & g.CreateHash(key, "REGISTRATION_HASH_KEY"), Uri.UnescapeDataString(K))
            Assert.True(mdi.Visible)
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub RegisterShowsThisMachinesKeyAndTheServiceRefusesTheActivationKey()
        Dim register As frmRegister = OpenRegister()
        Dim key As String = register.txtRegistrationKey.Text
        ' The key is 22 characters long, and a second opening shows the same key again.
        Assert.Equal(22, key.Length)
        Assert.Equal(key, OpenRegister().txtRegistrationKey.Text)

        Assert.StartsWith("Unable to Authenticate Key|Unable to Authenticate the activation key entered!, activation failed!", Activate(register, "ABCDEF"))
        ' The refused key reaches the service, which records it together with the registration
        ' key.
        Assert.Contains("Refused activation key 'ABCDEF' for registration key '" & key & "'", Service.Received)
        Assert.False(New Globals().IsRegistered)
        Dim version As String = Application.ProductVersion.Split("."c)(0) & ".0"
        ' A refused activation stores nothing under Activation for the current major version.
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & version & "\Activation"))
    End Sub

    <Fact>
    Public Sub ActivateRefusesAnEmptyKeyAndReportsARefusedOrUnreachableService()
        Dim register As frmRegister = OpenRegister()
        ' An empty key is refused before the service is contacted.
        Assert.Equal("Invalid Activation Key|Invalid Activation key Entered! Activation Failed!", Activate(register, ""))
        ' Changing what the service accepts for Registration makes it reject the program's
        ' credentials.
        Service.Accepted("Registration") = {"someone", "else"}
        Assert.EndsWith("|Invalid Username and or Password for the Registration Web Service!", Activate(register, "ABCDEF"))
        Service.Stop()
        Assert.EndsWith("|Unable to establish needed connection!, Your internet connection may not be active!", Activate(register, "ABCDEF"))
        ' Neither later attempt reached the key check, so the service logged no refusal.
        Assert.DoesNotContain(Service.Received, Function(line) line.StartsWith("Refused"))
    End Sub

    <Fact>
    Public Sub HelpCommentsSendsTheCommentAndRefusesAnEmptyOne()
        Dim mdi As frmMainMDI = OpenMain()
        mdi.MenuItemComments.PerformClick()
        Dim comments As frmComments = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmComments), frmComments)
        ' Sending with an empty comment is refused.
        Assert.StartsWith("No Comment|", Answering(Sub() comments.btnSend.PerformClick()).Single)
        comments.txtComment.Text = "Works well"
        comments.txtSuggestions.Text = "More types"
        Assert.StartsWith("Thank You!|Thank you for your comments!", Answering(Sub() comments.btnSend.PerformClick()).Single)
        Assert.Contains("Comment on JalnoZo: 'Works well', suggestions: 'More types'", Service.Received)
        ' A successful send closes the comments window but leaves the main window open.
        Assert.True(comments.IsDisposed)
        Assert.True(mdi.Visible)
        Service.Stop()
        mdi.MenuItemComments.PerformClick()
        comments = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmComments), frmComments)
        comments.txtComment.Text = "Works well"
        ' With the service stopped, sending reports that no connection could be made.
        Assert.EndsWith("|Unable to establish needed connection!, Your internet connection may not be active!", Answering(Sub() comments.btnSend.PerformClick()).Single)
    End Sub

    <Fact>
    Public Sub FirstCloseOfAnUnregisteredMainWindowAsksForCommentsThenTheProgramEnds()
        Dim startup As frmStartup = Connect("ALPHA")
        Dim mdi As frmMainMDI = OpenForm(Of frmMainMDI)()
        ' Closing raises the comments form, where prepare types "Bye" before "Send" is pressed,
        ' and then the thank-you message, where "OK" is pressed. That makes two dialogs.
        Dim seen As List(Of String) = Answering(Sub() mdi.Close(),
                                                Sub(f) If TypeOf f Is frmComments Then CType(f, frmComments).txtComment.Text = "Bye",
                                                "Send", "OK")
        Assert.Equal(2, seen.Count)
        ' Pumps messages for up to five seconds until the connect dialog is disposed, which shows
        ' the program has shut down.
        For i As Integer = 1 To 50
            If startup.IsDisposed Then Exit For
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next
        Assert.Contains("Comment on JalnoZo: 'Bye', suggestions: ''", Service.Received)
        Assert.True(mdi.IsDisposed, "main window")
        Assert.True(startup.IsDisposed, "startup")
    End Sub

    <Fact>
    Public Sub EachOpeningOfTheMainWindowRecordsALaunchAndGoesOnQuietlyWithoutTheService()
        OpenMain()
        ' Each opening of the main window records one launch. The launch record holds an integer
        ' that may be negative, plus empty registration and activation values.
        Assert.Matches("^Launch of JalnoZo on -?\d+, registration '', activation ''$", Service.Received.Single)
        Service.Stop()
        Reset()
        Dim seen As New List(Of String)
        ' With the service stopped, connecting again raises no message and still opens the main
        ' form.
        Connect("ALPHA", seen:=seen)
        Assert.Empty(seen)
        Assert.NotNull(OpenForm(Of frmMain))
    End Sub

End Class
