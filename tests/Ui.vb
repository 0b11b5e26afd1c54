Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the test servers, the forms a test opens as a user would, and the modal
''' dialogs it answers itself.
''' </summary>
Public Module Ui

    Public ReadOnly Servers As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "servers")

    ''' <summary>
    ''' Disposes every open form, so no close prompt runs, and points the SQL Server stand-in at
    ''' the test servers.
    ''' </summary>
    Public Sub Reset()
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            f.Dispose()
        Next
        Environment.SetEnvironmentVariable("JALNOZO_SQLSERVERS", Servers)
    End Sub

    ''' <summary>
    ''' Runs action while a timer answers each modal dialog that opens: with the next button text
    ''' given, or by closing it when none is left. Returns "caption|message" for each dialog.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray buttons As String()) As List(Of String)
        Return Answering(action, Nothing, buttons)
    End Function

    ''' <summary>
    ''' As above, with prepare run on each dialog before its button is pressed.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal prepare As Action(Of Form), ByVal ParamArray buttons As String()) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New List(Of Form)
        Dim pending As New Queue(Of String)(buttons)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                    If Not f.Modal OrElse Not f.Visible OrElse handled.Contains(f) Then Continue For
                    handled.Add(f)
                    Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    seen.Add(f.Text & "|" & If(field Is Nothing, "", CStr(field.GetValue(f))))
                    If prepare IsNot Nothing Then prepare(f)
                    Dim button As Button = If(pending.Count > 0, FindButton(f, pending.Dequeue), Nothing)
                    ' Pressed once the timer returns, so a dialog the press opens is answered too.
                    f.BeginInvoke(Sub() If button Is Nothing Then f.Close() Else button.PerformClick())
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

    Private Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Connects through a new connect dialog as a user does, closing any message, and returns
    ''' the dialog; the messages shown are added to seen.
    ''' </summary>
    Public Function Connect(ByVal server As String, Optional ByVal user As String = Nothing, Optional ByVal password As String = "", Optional ByVal seen As List(Of String) = Nothing) As frmStartup
        Dim startup As New frmStartup
        startup.Show()
        startup.cmbServers.Text = server
        If user IsNot Nothing Then
            startup.rdoSQL.Checked = True
            startup.txtUserName.Text = user
            startup.txtPassword.Text = password
        End If
        Dim messages As List(Of String) = Answering(Sub() startup.btnOK.PerformClick())
        If seen IsNot Nothing Then seen.AddRange(messages)
        Return startup
    End Function

    ''' <summary>
    ''' Connects with Windows authentication and chooses a database on the main form.
    ''' </summary>
    Public Function OpenDatabase(ByVal database As String, Optional ByVal server As String = "ALPHA") As frmMain
        Connect(server)
        Dim main As frmMain = OpenForm(Of frmMain)()
        main.cmbCatalogs.SelectedValue = database
        Return main
    End Function

    Public Function StartServices() As Global.ServiceStandIn.ServiceStandIn
        Dim service As New Global.ServiceStandIn.ServiceStandIn
        service.Start(80)
        Return service
    End Function

    Public Function OpenForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Return CType(f, T)
        Next
        Return Nothing
    End Function

    Public Function Lines(ByVal text As String) As String
        Return text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
    End Function

End Module
