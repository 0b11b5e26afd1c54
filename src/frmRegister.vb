' Gives the user a registration key built from this machine, opens an online registration page
' with it, and activates the program by checking the entered activation key against a web service.
' On load, the form either shows the keys already stored in the local-machine registry, when
' Globals reports a registered copy, or computes a fresh registration key. Activation makes two
' service calls in order, a credential check and then the key check, before building the registry
' path one level at a time and writing the values. Reading and writing both use a subkey named
' after the major version with ".0" appended, so they meet at the same place.
Imports System.Web.Mail
Imports System.Net.Mail
Imports Microsoft.Win32
Imports JalnoZo.Registration
Imports System.Net
Imports System.Security.Cryptography
Imports Scripting
Imports System.Web
Public Class frmRegister
    ''' <summary>
    ''' Only BuildKeys sets this field. btnRegister_Click relies on it, and that button is disabled
    ''' whenever BuildKeys was skipped.
    ''' </summary>
    Dim RegistrationKey As String
    Dim Globals As Globals = New Globals

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Register_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' In the registered state both buttons are disabled and only the stored keys are shown.
        ' Otherwise a new key is computed for the user to register.
        If Globals.IsRegistered Then
            btnActivate.Enabled = False
            btnRegister.Enabled = False
            ShowKeys()
        Else
            BuildKeys()
            lblMessage.Text = "In order to active your copy, please register online, it will be required that you login with your user account, if you do not have an account you will need to create a new account!"
        End If
    End Sub
    Private Sub ShowKeys()
        Dim exe As String, RegistryStub As String
        exe = Application.ProductVersion
        exe = exe.Substring(0, exe.IndexOf(".")) & ".0"
        RegistryStub = "Software\QualaRex\JalnoZo\" & exe
        Dim r1 As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryStub, False)

        With r1
            ' An exception from a missing subkey or value is caught and ignored, so any fields
            ' filled before it keep their text.
            Try
                Dim Registration As RegistryKey = r1.OpenSubKey("Registration", False)
                Dim Activation As RegistryKey = r1.OpenSubKey("Activation", False)
                Dim ActivationDate As RegistryKey = r1.OpenSubKey("ActivationDate", False)
                txtRegistrationKey.Text = Registration.GetValue("Key").ToString
                txtActivationKey.Text = Activation.GetValue("Key").ToString
                txtActivationKey.ReadOnly = True
                lblMessage.Text = Application.ProductName.ToString & " - " & Application.ProductVersion & vbCrLf
                lblMessage.Text &= "Registered on " & ActivationDate.GetValue("Value").ToString

            Catch ex As Exception

            End Try
        End With
    End Sub
    Private Sub BuildKeys()
        Dim MyBiosSerial As String
        Dim DriveSerial As String
        Dim MyBios As Drive
        Dim fso As FileSystemObject 'Object could not be created in deployment - had to change to Scripting.FileSystemObjectclass

        fso = New Scripting.FileSystemObjectClass
        MyBios = fso.GetDrive(fso.GetDriveName("C:"))
        MyBiosSerial = CStr(MyBios.SerialNumber)
        DriveSerial = Application.ProductVersion
        DriveSerial = DriveSerial.Substring(0, DriveSerial.IndexOf("."))
        MyBiosSerial &= DriveSerial
        RegistrationKey = Strings.Left(Globals.CreateHash(MyBiosSerial, MyBiosSerial & MyBiosSerial), 22)
        txtRegistrationKey.Text = RegistrationKey
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        'Create our Package
        'Redirect to our Web Site
        Dim URL As String = Globals.Register.ToString
        ' The value sent to the page is the registration key followed by its hash with a fixed
        ' string. UrlEncode escapes characters that cannot appear as-is in a query string.
        Dim K As String = RegistrationKey & Globals.CreateHash(RegistrationKey, "REGISTRATION_HASH_KEY")
        K = HttpUtility.UrlEncode(K)
        Globals.OpenPage(URL & "?K=" & K)
    End Sub

    ''' <summary>
    ''' The form closes as soon as focus moves away from it, so it cannot be left open in the
    ''' background.
    ''' </summary>
    Private Sub frmRegister_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Me.Close()
    End Sub

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click

        '
        ' Verify that we have a valid length of a key
        '
        If Len(txtActivationKey.Text) = 0 Then
            ' Only an empty box is rejected here; judging the key's content is left to the web
            ' service.
            MsgBox("Invalid Activation key Entered! Activation Failed!", MsgBoxStyle.Critical, "Invalid Activation Key")
            Exit Sub
        End If

        'Get the Activation Key
        'Connect to our web site and determine if the Activation Key is valid
        Dim ActivationKey, RegistrationKey As RegistryKey

        Dim AOK As Boolean
        Me.Cursor = Cursors.WaitCursor
        '
        ' Our Web Authentication goes here!
        '
        Dim Auth As New RegistrationAuthHeader
        Dim Reg As New Registration.Registration
        Dim KeyLucz As String
        Dim Rk1 As RegistryKey
        Dim ra1, rr1, ActDate As RegistryKey
        Auth.Username = "REGISTRATION_SERVICE_USER"
        Auth.Password = "REGISTRATION_SERVICE_PASSWORD"

        ' SecureMethod must return 1 before the key is checked. Any exception from it is reported
        ' as a missing connection.
        Try
            Reg.RegistrationAuthHeaderValue = Auth
            Reg.Credentials = CredentialCache.DefaultCredentials
            If CInt(Reg.SecureMethod()) <> 1 Then
                MsgBox("Invalid Username and or Password for the Registration Web Service!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Unable to establish needed connection!, Your internet connection may not be active!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Try
            ' If this call throws, AOK stays False, so a service error and a rejected key lead to
            ' the same message.
            AOK = Reg.AuthenticateActivationKey(txtRegistrationKey.Text, txtActivationKey.Text)
        Catch ex As Exception

        End Try

        If Not AOK Then
            Dim msg As String = "Unable to Authenticate the activation key entered!, activation failed!"
            msg &= vbCrLf & "Verify your internet connection is active, or email sales@vendor-support.example for assistance!"
            MsgBox(msg, MsgBoxStyle.Critical, "Unable to Authenticate Key")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        KeyLucz = Application.ProductVersion
        ' This uses the same major-version ".0" name as ShowKeys, so the stored keys can be read
        ' back later.
        KeyLucz = KeyLucz.Substring(0, KeyLucz.IndexOf(".")) & ".0"
        ' OpenSubKey returns Nothing for a missing key, so each level of the path is created if
        ' needed and then reopened writable. Writing under LocalMachine requires rights to that
        ' hive.
        Rk1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\", True)

        If IsNothing(Rk1) Then
            'Create our new Key
            Registry.LocalMachine.CreateSubKey("Software\QualaRex")
            Rk1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\", True)
            Rk1.CreateSubKey("JalnoZo")
        End If
        rr1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\", True)
        If IsNothing(rr1) Then
            Rk1.CreateSubKey("JalnoZo")
            rr1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\", True)
            rr1.CreateSubKey(KeyLucz)
        End If
        ra1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyLucz, True)

        If IsNothing(ra1) Then 'In case the Current User does not have a registry/Key\Value we will need to add to it
            rr1.CreateSubKey(KeyLucz)
            ra1 = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyLucz, True)
            ra1.CreateSubKey("Registration")
            ra1.CreateSubKey("Activation")
            ra1.CreateSubKey("ActivationDate")
        End If
        ' A version key that exists but has no subkeys gets all three created here. The checks
        ' below still cover a key with only some of them present.
        If ra1.SubKeyCount = 0 Then
            ra1.CreateSubKey("Registration")
            ra1.CreateSubKey("Activation")
            ra1.CreateSubKey("ActivationDate")
        End If


        'This Function makes sense in this form - might not be nec. as a separate subroutine!
        'This will write the registry entries for this user on this workstation
        RegistrationKey = ra1.OpenSubKey("Registration", True)
        ActivationKey = ra1.OpenSubKey("Activation", True)
        ActDate = ra1.OpenSubKey("ActivationDate", True)
        If IsNothing(RegistrationKey) Then
            ra1.CreateSubKey("Registration")
            RegistrationKey = ra1.OpenSubKey("Registration", True)

        End If
        If IsNothing(ActivationKey) Then
            ra1.CreateSubKey("Activation")
            ActivationKey = ra1.OpenSubKey("Activation", True)
        End If
        If IsNothing(ActDate) Then
            ra1.CreateSubKey("ActivationDate")
            ActDate = ra1.OpenSubKey("ActivationDate", True)
        End If

        RegistrationKey.SetValue("Key", txtRegistrationKey.Text)
        ActivationKey.SetValue("Key", txtActivationKey.Text)
        ' The date is stored as a long date string in the current culture, and ShowKeys shows it
        ' as plain text.
        ActDate.SetValue("Value", Today.ToLongDateString)

        ' Registration is re-checked after the values are written. On success, the MDI sibling
        ' named frmMain is found among the parent's children and marked registered.
        If Globals.IsRegistered = True Then
            Dim frm As Form
            For intI As Integer = 0 To Me.ParentForm.MdiChildren.Length - 1
                frm = Me.ParentForm.MdiChildren(intI)
                If frm.Name = "frmMain" Then
                    CType(frm, frmMain).Registered = True
                    Exit For
                End If
            Next
            MsgBox("Thank you for you registering!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Thank You!")
            txtActivationKey.Text = Nothing
            Me.Cursor = Cursors.Default
            Me.Close()
        Else
            MsgBox("Invalid Activation key Entered! Activation Failed!", MsgBoxStyle.Critical, "Invalid Activation Key")
        End If
        ' This restores the cursor on the failure branch; the success branch already reset it
        ' before closing.
        Me.Cursor = Cursors.Default

    End Sub

End Class
