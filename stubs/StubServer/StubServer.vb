' STAND-IN for the vendor's servers (registration web service, update server, licence code
' server). Not the real servers: a small HTTP server on 127.0.0.1 that the programs reach
' through http_proxy. It answers each request by its path, whatever the host:
'   POST with SOAPAction GetApps   the registration service, answered from the customers file
'   PUT  /TORTERIOCode/Incoming/x  stored in the incoming folder
'   GET  /TORTERIOCode/Outgoing/x  always 404: a licence server stand-in always refuses
'   GET  /path                     the served folder tree: IIS-style listings and files
'   CONNECT (https)                answered at once with 502, so the programs' fallback runs
' Start: StubServer.exe --port 8089 --root <folder> --data <customers file> --incoming <folder>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Module StubServer

    Private m_Root As String
    Private m_Data As String
    Private m_Incoming As String
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Public Sub Main(ByVal args As String())
        Dim l_Port As Integer = 8089
        Dim l_Here As String = AppDomain.CurrentDomain.BaseDirectory
        m_Root = Path.Combine(l_Here, "www")
        m_Data = Path.Combine(l_Here, "customers.txt")
        m_Incoming = Path.Combine(Directory.GetCurrentDirectory, "incoming")
        For i As Integer = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : l_Port = CInt(args(i + 1))
                Case "--root" : m_Root = Path.GetFullPath(args(i + 1))
                Case "--data" : m_Data = Path.GetFullPath(args(i + 1))
                Case "--incoming" : m_Incoming = Path.GetFullPath(args(i + 1))
            End Select
        Next
        Dim l_Listener As New TcpListener(IPAddress.Loopback, l_Port)
        l_Listener.Start()
        Console.WriteLine("StubServer on 127.0.0.1:" & l_Port & ", root " & m_Root & ", incoming " & m_Incoming)
        Do
            Dim l_Client As TcpClient = l_Listener.AcceptTcpClient()
            Dim l_Thread As New Thread(Sub() Serve(l_Client))
            l_Thread.IsBackground = True
            l_Thread.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim l_Stream As NetworkStream = client.GetStream()
            Try
                Dim l_Request As String() = ReadLine(l_Stream).Split(" "c)
                If l_Request.Length < 2 Then Return
                Dim l_Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim l_Line As String = ReadLine(l_Stream)
                    If l_Line = "" Then Exit Do
                    Dim l_Colon As Integer = l_Line.IndexOf(":")
                    If l_Colon > 0 Then l_Headers(l_Line.Substring(0, l_Colon).Trim) = l_Line.Substring(l_Colon + 1).Trim
                Loop
                Dim l_Method As String = l_Request(0).ToUpper
                Console.WriteLine(l_Method & " " & l_Request(1))
                If l_Method = "CONNECT" Then
                    Respond(l_Stream, 502, "text/plain", Latin1.GetBytes("no https here"))
                    Return
                End If
                Dim l_Body As Byte() = ReadBody(l_Stream, l_Headers)
                Dim l_Path As String = l_Request(1)
                If l_Path.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then l_Path = New Uri(l_Path).AbsolutePath
                l_Path = Uri.UnescapeDataString(l_Path)

                If l_Method = "POST" AndAlso l_Headers.ContainsKey("SOAPAction") AndAlso l_Headers("SOAPAction").Contains("GetApps") Then
                    Respond(l_Stream, 200, "text/xml; charset=utf-8", GetApps(l_Body))
                ElseIf l_Method = "PUT" AndAlso l_Path.StartsWith("/TORTERIOCode/Incoming/", StringComparison.OrdinalIgnoreCase) Then
                    Directory.CreateDirectory(m_Incoming)
                    File.WriteAllBytes(Path.Combine(m_Incoming, Path.GetFileName(l_Path)), FilePart(l_Body, l_Headers))
                    Respond(l_Stream, 201, "text/plain", Latin1.GetBytes("stored"))
                ElseIf l_Method = "GET" AndAlso l_Path.StartsWith("/TORTERIOCode/Outgoing/", StringComparison.OrdinalIgnoreCase) = False Then
                    ServeFile(l_Stream, l_Path)
                Else
                    Respond(l_Stream, 404, "text/plain", Latin1.GetBytes("not found"))
                End If
            Catch ex As Exception
                ' Any exception, for example a GetApps body without customerName, ends the
                ' connection here with no HTTP response at all. An ASP.NET web service answers a
                ' failing call with a SOAP fault and status 500.
                Console.WriteLine("  " & ex.Message)
            End Try
        End Using
    End Sub

    Private Sub ServeFile(ByVal stream As Stream, ByVal urlPath As String)
        Dim l_Local As String = Path.Combine(m_Root, urlPath.TrimStart("/"c).Replace("/", Path.DirectorySeparatorChar))
        Dim l_Inside As Boolean = Path.GetFullPath(l_Local).StartsWith(m_Root)
        If l_Inside AndAlso File.Exists(l_Local) Then
            Respond(stream, 200, "application/octet-stream", File.ReadAllBytes(l_Local))
        ElseIf l_Inside AndAlso Directory.Exists(l_Local) Then
            ' IIS-Stil: eine Zeile je Eintrag, Datum deutsch, Ordner mit &lt;dir&gt;
            Dim l_Folder As String = "/" & urlPath.Trim("/"c) & "/"
            If l_Folder = "//" Then l_Folder = "/"
            Dim l_Html As New StringBuilder("<html><head><title>" & l_Folder & "</title></head><body><pre>" & vbLf)
            For Each l_Entry As String In Directory.GetFileSystemEntries(l_Local)
                Dim l_Name As String = Path.GetFileName(l_Entry)
                Dim l_IsDir As Boolean = Directory.Exists(l_Entry)
                Dim l_Size As String = If(l_IsDir, "&lt;dir&gt;", CStr(New FileInfo(l_Entry).Length))
                Dim l_Href As String = Uri.EscapeUriString(l_Folder & l_Name & If(l_IsDir, "/", ""))
                l_Html.Append(File.GetLastWriteTime(l_Entry).ToString("dd.MM.yyyy HH:mm") & "   " & l_Size.PadLeft(12) & " <A HREF=""" & l_Href & """>" & l_Name & "</A><br>" & vbLf)
            Next
            l_Html.Append("</pre></body></html>")
            Respond(stream, 200, "text/html; charset=utf-8", Encoding.UTF8.GetBytes(l_Html.ToString))
        Else
            Respond(stream, 404, "text/plain", Latin1.GetBytes("not found"))
        End If
    End Sub

    ''' <summary>Answers GetApps(customerName) from the customers file: customer|AppName|AppID|AppVersion|LicenseCount|www|AppFolders</summary>
    Private Function GetApps(ByVal body As Byte()) As Byte()
        Dim l_Request As New XmlDocument
        l_Request.LoadXml(Encoding.UTF8.GetString(body))
        Dim l_Customer As String = l_Request.GetElementsByTagName("customerName")(0).InnerText.Trim
        Dim l_Out As New MemoryStream
        Using l_Xml As XmlWriter = XmlWriter.Create(l_Out, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            l_Xml.WriteStartElement("soap", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/")
            l_Xml.WriteStartElement("soap", "Body", "http://schemas.xmlsoap.org/soap/envelope/")
            l_Xml.WriteStartElement("GetAppsResponse", "http://www.vendor.example/WebRegister/")
            l_Xml.WriteStartElement("GetAppsResult")
            For Each l_Line As String In File.ReadAllLines(m_Data)
                Dim l_Fields As String() = l_Line.Split("|"c)
                If l_Line.StartsWith("#") OrElse l_Fields.Length < 7 OrElse String.Equals(l_Fields(0).Trim, l_Customer, StringComparison.OrdinalIgnoreCase) = False Then Continue For
                l_Xml.WriteStartElement("ApplicationInfo")
                Dim l_Names As String() = {"AppName", "AppID", "AppVersion", "LicenseCount", "www", "AppFolders"}
                For i As Integer = 0 To 5
                    l_Xml.WriteElementString(l_Names(i), l_Fields(i + 1).Trim)
                Next
                l_Xml.WriteEndElement()
            Next
            l_Xml.WriteEndDocument()
        End Using
        Return l_Out.ToArray
    End Function

    ''' <summary>WebClient.UploadFile sends the file as multipart/form-data: keep the file's bytes alone.</summary>
    Private Function FilePart(ByVal body As Byte(), ByVal headers As Dictionary(Of String, String)) As Byte()
        Dim l_Type As String = If(headers.ContainsKey("Content-Type"), headers("Content-Type"), "")
        If l_Type.StartsWith("multipart/form-data") = False Then Return body
        Dim l_Text As String = Latin1.GetString(body)
        Dim l_Start As Integer = l_Text.IndexOf(vbCrLf & vbCrLf) + 4
        Dim l_End As Integer = l_Text.LastIndexOf(vbCrLf & "--" & l_Type.Substring(l_Type.IndexOf("boundary=") + 9))
        Return Latin1.GetBytes(l_Text.Substring(l_Start, l_End - l_Start))
    End Function

    Private Function ReadBody(ByVal stream As Stream, ByVal headers As Dictionary(Of String, String)) As Byte()
        If headers.ContainsKey("Expect") Then stream.Write(Latin1.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf), 0, 25)
        ' Only Content-Length is honoured. A chunked request body is read as empty here, whereas a
        ' real HTTP/1.1 server must accept chunked transfer encoding.
        Dim l_Length As Integer = If(headers.ContainsKey("Content-Length"), CInt(headers("Content-Length")), 0)
        Dim l_Body(l_Length - 1) As Byte
        Dim l_Read As Integer = 0
        While l_Read < l_Length
            Dim n As Integer = stream.Read(l_Body, l_Read, l_Length - l_Read)
            If n <= 0 Then Exit While
            l_Read += n
        End While
        Return l_Body
    End Function

    Private Function ReadLine(ByVal stream As Stream) As String
        Dim l_Line As New List(Of Byte)
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then l_Line.Add(CByte(b))
        Loop
        Return Encoding.UTF8.GetString(l_Line.ToArray)
    End Function

    Private Sub Respond(ByVal stream As Stream, ByVal status As Integer, ByVal type As String, ByVal body As Byte())
        Dim l_Reason As String = If(status = 200, "OK", If(status = 201, "Created", If(status = 404, "Not Found", "Bad Gateway")))
        Dim l_Head As Byte() = Latin1.GetBytes("HTTP/1.1 " & status & " " & l_Reason & vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & "Proxy-Connection: close" & vbCrLf & vbCrLf)
        stream.Write(l_Head, 0, l_Head.Length)
        stream.Write(body, 0, body.Length)
        Console.WriteLine("  " & status)
    End Sub

End Module
