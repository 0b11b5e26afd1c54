' Startup dialog that lists the SQL Server instances visible on the network, collects Windows or
' SQL login details and tests a connection before opening the main window. On load it hides the
' register button when Globals reports a registered copy, then fills the server list. A good
' connection either builds a new MDI container with a main form, when this form is not an MDI
' child, or gives the connection string to the existing main child and closes itself. Every change
' in visibility clears the inputs.
Imports System.Data.Sql

Public Class frmStartup

    ''' <summary>
    ''' Own instance, used here only for the registration check on load.
    ''' </summary>
    Private Globals As New Globals
    Private IsRegistered As Boolean = False

    Private Sub Startup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'initialize some things
        pnlConnect.Visible = False
        rdoWindows.Checked = True
        rdoSQL.Checked = False

        btnRegister.Visible = True
        IsRegistered = Globals.IsRegistered
        If IsRegistered Then
            btnRegister.Visible = False
        End If

        'populate the dropdownlist
        LoadServerList()

    End Sub

    Private Sub LoadServerList()

        Me.Cursor = Cursors.WaitCursor
        cmbServers.Items.Clear()

        Try

            ' GetDataSources searches the network for instances and can take several seconds,
            ' which is why the wait cursor is set first.
            Dim instance As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
            Dim dtServers As DataTable = instance.GetDataSources()
            Dim drvServers As DataView = dtServers.DefaultView
            ' Rows are sorted descending and each is inserted at index 0, so the list ends up in
            ' ascending server-name order; for example, B then A are inserted to give A, B.
            drvServers.Sort = "ServerName DESC"
            Dim server As String
            Dim x As Integer
            For x = 0 To drvServers.Count - 1
                server = CStr(drvServers(x).Item("ServerName"))

                ' Default instances report InstanceName as null or empty and appear as the bare
                ' server name; named instances appear as server\instance, such as
                ' DBHOST\SQLEXPRESS.
                If IsDBNull(drvServers(x).Item("InstanceName")) Then
                    cmbServers.Items.Insert(0, server)
                Else
                    If Len(CStr(drvServers(x).Item("InstanceName"))) = 0 Then
                        'solo se agrega el servername y no el instance para instancias default
                        cmbServers.Items.Insert(0, server)
                    Else
                        'caso contrario se agrega con la concatenacion de server y instance
                        cmbServers.Items.Insert(0, server & "\" & CStr(drvServers(x).Item("InstanceName")))
                    End If
                End If

            Next x

        Catch ex As Exception
            ' On failure the list keeps whatever entries were added before the error, and the
            ' cursor must be reset here because Exit Sub skips the reset below.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Load SQL Server List")
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Cursor = Cursors.WaitCursor

        'if nothing is selected just exit out
        If Len(cmbServers.Text) = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'apply top property
        pnlConnect.Top = lblConnectUsing.Top + lblConnectUsing.Height
        lblConnecting.Text = "Connecting to " & cmbServers.Text
        pnlConnect.Visible = True
        Me.Refresh()

        'test the db connection
        Dim db As New AppDB
        db.ServerName = cmbServers.Text
        db.UserName = txtUserName.Text
        db.Password = txtPassword.Text
        db.UseNT = rdoWindows.Checked
        db.DatabaseName = ""
        'create connection
        Try

            ' Only a True result continues; a False result leaves the Connecting panel showing and
            ' gives no message.
            If db.GetDBConnection = True Then
                'connection established
                If IsMdiChild = False Then
                    'this is coming from startup (not from login)
                    Dim frm As New frmMain
                    frm.ConnectionString = db.GetConnectionString
                    Dim f As New frmMainMDI
                    f.IsMdiContainer = True
                    frm.MdiParent = f
                    f.StartupForm = Me
                    'need to set MdiParent for the form before showing
                    f.Show()
                    frm.Show()
                    Me.Cursor = Cursors.Default
                    ' The form is hidden, not closed, so it stays alive for the new container;
                    ' hiding also raises VisibleChanged, which clears the inputs.
                    Me.Hide()
                    Exit Sub
                Else
                    Dim tmpForm As Form
                    Dim Index As Integer

                    ' Children are matched by form Name; if none is named frmMain, this form stays
                    ' open with the panel still showing.
                    For Index = 0 To MdiParent.MdiChildren.Length() - 1
                        tmpForm = MdiParent.MdiChildren(Index)
                        If tmpForm.Name = "frmMain" Then
                            'the frmMain form is always coming up first, prevents a problem where the connection string is not set
                            CType(tmpForm, frmMain).ConnectionString = db.GetConnectionString
                            Me.Cursor = Cursors.Default
                            Close()
                            Exit Sub
                        End If
                    Next

                End If
            End If


        Catch ex As Exception

            ' Any exception while connecting or opening forms hides the panel and shows the error
            ' text, so the user can change the details and try again.
            Me.Cursor = Cursors.Default
            pnlConnect.Visible = False
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub rdoWindows_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoWindows.CheckedChanged
        If rdoWindows.Checked Then
            ' Windows authentication needs no user name or password, so both fields are disabled
            ' while it is chosen.
            txtUserName.Enabled = False
            txtPassword.Enabled = False
        Else
            txtUserName.Enabled = True
            txtPassword.Enabled = True
        End If
    End Sub

    Private Sub Startup_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Runs on both show and hide, so the fields are cleared after a successful connection
        ' hides the form and again when it reappears.
        cmbServers.Text = Nothing
        txtUserName.Text = Nothing
        txtPassword.Text = Nothing
        rdoWindows.Select()
        pnlConnect.Visible = False
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim help As Form
        help = New frmHelp
        ' Shown modally and disposed afterwards, because a form shown with ShowDialog is not
        ' disposed when it closes.
        help.ShowDialog()
        help.Dispose()
    End Sub

End Class
