' Builds the about box text from the product name and version, then adds either the activation
' date read from a machine-wide registry key for the major version or an unregistered notice.
' Registration state and the home page come from a Globals instance created with the form, and
' clicking the link opens that page through it.
Imports Microsoft.Win32

Public Class About

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim Globals As New Globals

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strVersion As String
        Dim VersionKey, ActivationDate As RegistryKey

        strVersion = Application.ProductVersion
        strVersion = strVersion.Substring(0, strVersion.IndexOf(".")) + ".0"
        VersionKey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" + strVersion, False)
        Try
            ' If the version key is absent, VersionKey is Nothing and this line throws, so the
            ' catch appends only the error text.
            ActivationDate = VersionKey.OpenSubKey("ActivationDate", False)

            lblMessage.Text = Application.ProductName.ToString & " - " & Application.ProductVersion & vbCrLf
            lblMessage.Text &= vbCrLf
            If Globals.IsRegistered = True Then
                lblMessage.Text &= "Registered on " & ActivationDate.GetValue("Value").ToString
                lblMessage.Text &= vbCrLf
            Else
                lblMessage.Text &= "UN-REGISTERED!" & vbCrLf & "Register via Menu Help/Register!"
                lblMessage.Text &= vbCrLf
            End If
            lnkbHome.Text = Globals.HomePage
        Catch
            lblMessage.Text &= "Error Getting display Information!"
        End Try
    End Sub

    Private Sub lnkbHome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkbHome.LinkClicked
        Globals.OpenPage(Globals.HomePage)
    End Sub

    Private Sub About_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Close()
    End Sub
End Class
