Partial Class frmMainMDI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemConnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRegister As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemComments As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainMDI))
        Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemConnect = New System.Windows.Forms.MenuItem
        Me.MenuItemOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItemOnlineHelp = New System.Windows.Forms.MenuItem
        Me.MenuItemRegister = New System.Windows.Forms.MenuItem
        Me.MenuItemComments = New System.Windows.Forms.MenuItem
        Me.MenuItemAbout = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItemOptions, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemConnect})
        Me.MenuItem1.Text = "File"
        '
        'MenuItemConnect
        '
        Me.MenuItemConnect.Index = 0
        Me.MenuItemConnect.Text = "Connect"
        '
        'MenuItemOptions
        '
        Me.MenuItemOptions.Index = 1
        Me.MenuItemOptions.Text = "Options"
        Me.MenuItemOptions.Visible = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemOnlineHelp, Me.MenuItemRegister, Me.MenuItemComments, Me.MenuItemAbout})
        Me.MenuItem3.Text = "Help"
        '
        'MenuItemOnlineHelp
        '
        Me.MenuItemOnlineHelp.Index = 0
        Me.MenuItemOnlineHelp.Text = "Online Help"
        '
        'MenuItemRegister
        '
        Me.MenuItemRegister.Index = 1
        Me.MenuItemRegister.Text = "Register"
        '
        'MenuItemComments
        '
        Me.MenuItemComments.Index = 2
        Me.MenuItemComments.Text = "Comments"
        '
        'MenuItemAbout
        '
        Me.MenuItemAbout.Index = 3
        Me.MenuItemAbout.Text = "About"
        '
        'frmMainMDI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(982, 587)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(700, 625)
        Me.Name = "frmMainMDI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JalnoZo"
        Me.ResumeLayout(False)

    End Sub

End Class
