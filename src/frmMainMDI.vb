' Hosts the application's MDI window, whose menu handlers open child forms and reuse any open
' child whose Name matches rather than creating a second one. Load asks Globals whether the
' comments form should be offered on exit, and the VisitComments flag carries that choice to the
' Closing handler. While the flag is set, the first close attempt is cancelled so the comments
' dialog can be shown with a reference back to this form. Later closes go through and close the
' startup form stored by StartupForm.
Option Strict Off
Option Explicit On 
Public Class frmMainMDI
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Registered installs skip the comments prompt on exit, and the Globals call that follows runs
    ''' on every load whatever the registration state.
    ''' </summary>
    Private Sub MainMDI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim g As New Globals
        If g.IsRegistered Then
            VisitComments = False
        End If
        g.InsertDownloadsExecution()
    End Sub

    ''' <summary>
    ''' Keeps the child named frmMain filling the client area less a 5-pixel margin, so an 800x600
    ''' client area gives it 795x595, and other children keep their size.
    ''' </summary>
    Private Sub MainMDI_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmMain" Then
                frm.Size = New System.Drawing.Size(Me.ClientSize.Width - 5, Me.ClientSize.Height - 5)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only one startup child is kept: an existing one is restored to normal size and the handler
    ''' returns before a new one is created.
    ''' </summary>
    Private Sub MenuItemConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemConnect.Click

        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmStartup" Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                Exit Sub
            End If
        Next

        frm = New frmStartup()
        frm.MdiParent = Me
        frm.Show()

    End Sub

    ''' <summary>
    ''' Lets other code hand over the startup form that the Closing handler later closes.
    ''' </summary>
    Public WriteOnly Property StartupForm() As System.Windows.Forms.Form
        Set(ByVal Value As System.Windows.Forms.Form)
            frmStartup = Value
        End Set
    End Property

    ''' <summary>
    ''' Clearing VisitComments before cancelling makes this a one-time detour, so the next close
    ''' attempt takes the Else branch and proceeds. The window is hidden rather than closed so the
    ''' dialog can still reach it through the reference it is given.
    ''' </summary>
    Private Sub MainMDI_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If VisitComments = True Then
            Dim frmCommentsForm As New frmComments
            Me.Hide()
            VisitComments = False
            e.Cancel = True
            frmCommentsForm.frmMainMDI = Me
            frmCommentsForm.ShowDialog()
        Else
            ' Depends on StartupForm having been set before the window closes, because this class
            ' assigns the field nowhere else.
            Me.frmStartup.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same find-or-create pattern as the connect menu, but an existing form is also
    ''' brought to the front and focused.
    ''' </summary>
    Private Sub MenuItemRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRegister.Click
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmRegister" Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.BringToFront()
                frm.Focus()
                Exit Sub
            End If
        Next

        frm = New frmRegister()
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub MenuItemOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOnlineHelp.Click
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            ' A help child is reused only when its Name property equals "Help", and any other Name
            ' leads to a new form on each click.
            If frm.Name = "Help" Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.BringToFront()
                frm.Focus()
                Exit Sub
            End If
        Next

        frm = New frmHelp()
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub MenuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAbout.Click
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            If frm.Name = "About" Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.BringToFront()
                frm.Focus()
                Exit Sub
            End If
        Next

        frm = New About()
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub MenuItemComments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemComments.Click
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmComments" Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.BringToFront()
                frm.Focus()
                Exit Sub
            End If
        Next

        frm = New frmComments()
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private frmStartup As System.Windows.Forms.Form
    ''' <summary>
    ''' Starts True so the comments dialog is offered on the first close unless Load finds the
    ''' product registered.
    ''' </summary>
    Private VisitComments As Boolean = True
End Class
