' Stand-in for the vendor's SOAP web services (Registration, DownloadsComment and
' DownloadsExecution), which cannot be had here. It answers the SOAP 1.1 document/literal calls
' that the program's clients send, on localhost: Registration's URL points there, and for the
' other services the start command sets http_proxy to it, so it also takes requests whose
' request line carries the whole URL. As a licence server it always refuses an activation key.

Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml

Public Class ServiceStandIn

    ''' <summary>
    ''' The header Username and Password that each service's SecureMethod accepts: those the
    ''' program sends.
    ''' </summary>
    Public ReadOnly Accepted As New Dictionary(Of String, String()) From {
        {"Registration", {"REGISTRATION_SERVICE_USER", "REGISTRATION_SERVICE_PASSWORD"}},
        {"DownloadsComment", {"<username>", "<password>"}},
        {"DownloadsExecution", {"<username>", "<password>"}}}

    ''' <summary>
    ''' Every line printed, one per call recorded or refused.
    ''' </summary>
    Public ReadOnly Received As New List(Of String)

    Private m_Listener As TcpListener

    Public Shared Sub Main(ByVal args As String())
        Dim service As New ServiceStandIn
        service.Start(If(args.Length > 0, CInt(args(0)), 80))
        Console.WriteLine("Service stand-in listening on localhost")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(ByVal port As Integer)
        m_Listener = New TcpListener(IPAddress.Loopback, port)
        m_Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        m_Listener.Start()
        Dim worker As New Threading.Thread(AddressOf Listen)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        m_Listener.Stop()
    End Sub

    Private Sub Listen()
        Try
            Do
                Using client As TcpClient = m_Listener.AcceptTcpClient()
                    Serve(client.GetStream())
                End Using
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(ByVal stream As NetworkStream)
        Dim head As New StringBuilder
        Do Until head.ToString.EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Sub
            head.Append(ChrW(b))
        Loop
        Dim length As Integer = 0
        For Each line As String In head.ToString.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim header As String() = line.Split({":"c}, 2)
            If header.Length < 2 Then Continue For
            If header(0).Trim.ToLower = "content-length" Then length = CInt(header(1).Trim)
            If header(0).Trim.ToLower = "expect" Then Write(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
        Next
        Dim body(length - 1) As Byte
        Dim read As Integer = 0
        Do While read < length
            Dim n As Integer = stream.Read(body, read, length - read)
            If n = 0 Then Exit Do
            read += n
        Loop
        Dim status As String = "200 OK"
        Dim reply As String
        Try
            reply = Answer(Encoding.UTF8.GetString(body, 0, read))
        Catch ex As Exception
            status = "500 Internal Server Error"
            reply = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
        End Try
        Dim content As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & reply & "</soap:Body></soap:Envelope>")
        Write(stream, "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf & "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(content, 0, content.Length)
    End Sub

    Private Shared Sub Write(ByVal stream As NetworkStream, ByVal text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' Answers one SOAP envelope with the response element of the method its body calls.
    ''' </summary>
    Private Function Answer(ByVal envelope As String) As String
        Dim doc As New XmlDocument
        doc.LoadXml(envelope)
        Dim soap As New XmlNamespaceManager(doc.NameTable)
        soap.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
        Dim request As XmlElement = CType(doc.SelectSingleNode("/soap:Envelope/soap:Body/*", soap), XmlElement)
        Dim ns As String = request.NamespaceURI
        Dim service As String = ns.Substring(ns.LastIndexOf("/") + 1)
        Dim result As String
        Select Case service & "." & request.LocalName
            Case "Registration.SecureMethod", "DownloadsComment.SecureMethod", "DownloadsExecution.SecureMethod"
                Dim header As XmlNode = doc.SelectSingleNode("/soap:Envelope/soap:Header/*", soap)
                Dim pair As String() = Accepted(service)
                result = "0"
                If header IsNot Nothing AndAlso Argument(header, "Username") = pair(0) AndAlso Argument(header, "Password") = pair(1) Then result = "1"
            Case "Registration.AuthenticateActivationKey"
                Print("Refused activation key '" & Argument(request, "RegistrationActivationKey") & "' for registration key '" & Argument(request, "RegistrationKey") & "'")
                result = "false"
            Case "DownloadsExecution.InsertDownloadsExecution"
                result = Print("Launch of " & Argument(request, "DownloadsName") & " on " & Argument(request, "DownloadsExecutionHDSN") & ", registration '" & Argument(request, "DownloadsExecutionRegistrationKey") & "', activation '" & Argument(request, "DownloadsExecutionRegistrationActivationKey") & "'")
            Case "DownloadsComment.InsertDownloadsComment"
                result = Print("Comment on " & Argument(request, "DownloadsName") & ": '" & Argument(request, "DownloadsCommentText") & "', suggestions: '" & Argument(request, "DownloadsCommentSuggestions") & "'")
            Case Else
                Throw New NotSupportedException("No method " & request.LocalName & " on service " & service)
        End Select
        Return "<" & request.LocalName & "Response xmlns=""" & ns & """><" & request.LocalName & "Result>" & System.Security.SecurityElement.Escape(result) & "</" & request.LocalName & "Result></" & request.LocalName & "Response>"
    End Function

    ''' <summary>
    ''' Prints and keeps a line; its number is the record's number.
    ''' </summary>
    Private Function Print(ByVal line As String) As String
        SyncLock Received
            Received.Add(line)
            Console.WriteLine(Received.Count & ": " & line)
            Return CStr(Received.Count)
        End SyncLock
    End Function

    Private Shared Function Argument(ByVal parent As XmlNode, ByVal name As String) As String
        For Each child As XmlNode In parent.ChildNodes
            If child.LocalName = name Then Return child.InnerText
        Next
        Return ""
    End Function

End Class
