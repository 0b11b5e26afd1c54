' Holds application-wide helpers: fixed web addresses, a browser launcher, a demo table count and
' a registration check. IsRegistered builds a machine key from the C: drive serial number plus the
' major product version. It then compares truncated MD5 hashes of that key with values stored
' under a version-specific key in HKEY_LOCAL_MACHINE. CreateHash supplies those hashes.
' InsertDownloadsExecution reads the same machine key and stored values and sends them to a web
' service, but only when that service's SecureMethod first returns 1.
Imports Microsoft.Win32
Imports Scripting

Public Class Globals

    Public ReadOnly Property HelpLink() As String
        Get
            Return "http://www.vendor.example/Help"
        End Get
    End Property

    Public ReadOnly Property HomePage() As String
        Get
            Return "http://www.vendor.example/"
        End Get
    End Property

    Public ReadOnly Property Register() As String
        Get
            Return "http://www.vendor.example/Downloads/Register"
        End Get
    End Property

    ''' <summary>
    ''' Opens a page in the browser. On Unix it goes to xdg-open, since Mono no longer hands a URL
    ''' given to Process.Start to the desktop.
    ''' </summary>
    Public Sub OpenPage(ByVal URL As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & URL & """")
        Else
            Process.Start(URL)
        End If
    End Sub

    Public ReadOnly Property ProductName() As String
        Get
            Return Application.ProductName
        End Get
    End Property

    Public ReadOnly Property DemoTableCount() As Integer
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property IsRegistered() As Boolean
        Get
            Dim version As String = Application.ProductVersion
            version = version.Substring(0, version.IndexOf("."))
            Dim fso As FileSystemObject = New FileSystemObject
            Dim drive As Drive = fso.GetDrive(fso.GetDriveName("C:"))
            ' The key is the drive serial followed by the major version, so serial 12345 with
            ' version 3 gives 123453; version then becomes 3.0, which names the registry subkey.
            Dim key As String = drive.SerialNumber
            key = key & version
            version = version & ".0"

            Dim regreg As RegistryKey
            Dim regact, regact2, regact3 As RegistryKey

            regreg = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & version, False)

            If IsNothing(regreg) Then Return False
            ' A version key that has no subkeys at all counts as unregistered.
            If regreg.SubKeyCount = 0 Then Return False

            regact = regreg.OpenSubKey("Registration", False)
            regact2 = regreg.OpenSubKey("Activation", False)
            regact3 = regreg.OpenSubKey("ActivationDate", False)

            ' Both Registration and Activation must exist; ActivationDate is opened but never
            ' checked.
            If IsNothing(regact) Or IsNothing(regact2) Then Return False
            ' Registration must hold the first 22 characters of the Base64 MD5 of the key with the
            ' key doubled as salt; 16 hash bytes give 24 Base64 characters, and the last two are
            ' padding.
            If Left(CreateHash(key, key & key), 22) = regact.GetValue("Key").ToString Then
                ' Activation must then equal the same truncated hash of the stored registration
                ' value salted with itself, so the two values are chained and both must match.
                If Left(CreateHash(regact.GetValue("Key").ToString, regact.GetValue("Key").ToString), 22) = regact2.GetValue("Key").ToString Then
                    Return True
                End If
            End If

            Return False

        End Get

    End Property

    ''' <summary>
    ''' Joins value and salt, encodes the result as UTF-8 and returns its MD5 digest as a
    ''' 24-character Base64 string.
    ''' </summary>
    Public Function CreateHash(ByVal hash As String, ByVal salt As String) As String
        Dim initText As String = hash & salt
        Dim initHash As Byte() = System.Text.Encoding.UTF8.GetBytes(initText)

        Dim cryptHash As Byte() = Nothing
        Dim MD5Hasher As New System.Security.Cryptography.MD5CryptoServiceProvider
        cryptHash = MD5Hasher.ComputeHash(initHash)

        Dim objectString As String = System.Convert.ToBase64String(cryptHash)
        Return objectString
    End Function

    ''' <summary>
    ''' Reports the machine key and the stored registration and activation values to the downloads
    ''' web service, and gives no sign to the caller whether it succeeded or failed.
    ''' </summary>
    Public Sub InsertDownloadsExecution()
        Dim downloadsService As DownloadsExecution.DownloadsExecutionAuthHeader = New DownloadsExecution.DownloadsExecutionAuthHeader
        downloadsService.Username = "<username>"
        downloadsService.Password = "<password>"

        Dim downloads As DownloadsExecution.DownloadsExecution = New DownloadsExecution.DownloadsExecution
        downloads.DownloadsExecutionAuthHeaderValue = downloadsService
        downloads.Credentials = System.Net.CredentialCache.DefaultCredentials
        Try
            ' Any result other than 1, or a failed call, ends the method before anything is sent.
            If CInt(downloads.SecureMethod()) <> 1 Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            Dim version As String = Application.ProductVersion
            version = version.Substring(0, version.IndexOf("."))
            Dim fso As FileSystemObject = New FileSystemObject
            Dim drive As Drive = fso.GetDrive(fso.GetDriveName("C:"))
            Dim key As String = drive.SerialNumber
            key = key & version
            version = version & ".0"

            Dim regreg, regact As RegistryKey
            Dim reg, act As String
            Dim regkey As RegistryKey
            regkey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & version, False)
            ' Missing registry keys are sent as empty strings, so unregistered machines are still
            ' reported.
            If IsNothing(regkey) Then
                reg = ""
                act = ""
            Else
                regreg = regkey.OpenSubKey("Registration", False)
                regact = regkey.OpenSubKey("Activation", False)
                If IsNothing(regreg) Then
                    reg = ""
                Else
                    reg = regreg.GetValue("Key").ToString
                End If
                If IsNothing(regact) Then
                    act = ""
                Else
                    act = regact.GetValue("Key").ToString
                End If
            End If
            ' Sends a fixed product label, the machine key and both stored values in one call; any
            ' exception here is caught and ignored.
            downloads.InsertDownloadsExecution("JalnoZo", key, reg, act)
        Catch ex As Exception

        End Try

    End Sub

End Class
