''' <summary>
''' Shows the online help page as a link that opens it.
''' </summary>
Public Class frmHelp

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim Globals As New Globals

    Private Sub Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lnkbHelp.Text = Globals.HelpLink
    End Sub

    Private Sub lnkbHelp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkbHelp.LinkClicked
        Globals.OpenPage(Globals.HelpLink)
    End Sub

End Class
