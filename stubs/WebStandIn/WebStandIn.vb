' Stand-in for the web: serves the files of a folder to the program on this machine,
' as its HTTP proxy (http_proxy) or directly; the licence server always refuses.
'
' Usage: mono WebStandIn.exe <folder> <port>
' Listens on 127.0.0.1:<port> only. Request "GET http://host/path" (proxy form) or
' "GET /path" with a Host header serves <folder>/<host>/<path>; "/" serves index.html.
' GET and HEAD only; CONNECT and other methods get 405. One request per connection.
' Any request (but CONNECT) for host register.vendor.example gets 200 with the body "false".

Module Program

    Const LicenceHost As String = "register.vendor.example"
    Private root As String

    Sub Main(args As String())
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: WebStandIn.exe <folder> <port>")
            Environment.Exit(2)
        End If
        root = Path.GetFullPath(args(0)).TrimEnd(Path.DirectorySeparatorChar)
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(1)))
        listener.Start()
        Console.WriteLine("WebStandIn serving " & root & " on 127.0.0.1:" & args(1))
        Console.Out.Flush()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Handle(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ' Reads one line of the request head (ASCII, ends with LF; CR stripped).
    Function ReadLine(s As Stream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Return If(sb.Length = 0, Nothing, sb.ToString())
            If b = 10 Then Exit Do
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
        Return sb.ToString()
    End Function

    Sub Handle(client As TcpClient)
        Try
            Using client
                Dim s As NetworkStream = client.GetStream()
                Dim requestLine As String = ReadLine(s)
                If String.IsNullOrEmpty(requestLine) Then Return
                Dim host As String = ""
                Dim bodyLength As Long = 0
                Do
                    Dim h As String = ReadLine(s)
                    If String.IsNullOrEmpty(h) Then Exit Do
                    If h.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = h.Substring(5).Trim()
                    ' Only a Content-Length body is drained; a chunked request body, which
                    ' HTTP/1.1 servers must decode, is left unread here.
                    If h.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then Long.TryParse(h.Substring(15).Trim(), bodyLength)
                Loop
                ' Read and drop any request body, so closing does not reset the connection.
                Dim junk(4095) As Byte
                Do While bodyLength > 0
                    Dim n As Integer = s.Read(junk, 0, CInt(Math.Min(bodyLength, junk.Length)))
                    If n <= 0 Then Exit Do
                    bodyLength -= n
                Loop
                Dim parts As String() = requestLine.Split(" "c)
                Dim method As String = parts(0).ToUpperInvariant()
                Dim target As String = If(parts.Length > 1, parts(1), "/")
                ' Absolute URL (proxy form): take host and path from it.
                If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
                    Dim rest As String = target.Substring(7)
                    Dim slash As Integer = rest.IndexOf("/"c)
                    host = If(slash < 0, rest, rest.Substring(0, slash))
                    target = If(slash < 0, "/", rest.Substring(slash))
                End If
                If host.Contains(":") Then host = host.Substring(0, host.IndexOf(":"c))
                host = host.ToLowerInvariant()
                Dim q As Integer = target.IndexOfAny(New Char() {"?"c, "#"c})
                If q >= 0 Then target = target.Substring(0, q)
                Dim urlPath As String = Uri.UnescapeDataString(target)
                Dim label As String = method & " " & host & urlPath

                If host = LicenceHost AndAlso method <> "CONNECT" Then
                    ' The licence server refuses, whatever the method (GET, HEAD, POST...).
                    Reply(s, label, "200 OK", "text/plain", Encoding.ASCII.GetBytes("false"), method)
                ElseIf method <> "GET" AndAlso method <> "HEAD" Then
                    Reply(s, requestLine, "405 Method Not Allowed", "text/plain", Encoding.ASCII.GetBytes("Method Not Allowed" & vbLf), method)
                Else
                    Dim file As String = Nothing
                    If host <> "" AndAlso Not urlPath.Contains("..") AndAlso Not host.Contains("..") Then
                        Dim rel As String = urlPath.TrimStart("/"c)
                        If rel = "" OrElse rel.EndsWith("/") Then rel &= "index.html"
                        file = Path.GetFullPath(Path.Combine(root, host, rel.Replace("/"c, Path.DirectorySeparatorChar)))
                        If Not file.StartsWith(root & Path.DirectorySeparatorChar) Then file = Nothing
                    End If
                    If file IsNot Nothing AndAlso System.IO.File.Exists(file) Then
                        SendFile(s, label, file, method)
                    Else
                        Reply(s, label, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("Not Found" & vbLf), method)
                    End If
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine("error: " & ex.Message)
            Console.Out.Flush()
        End Try
    End Sub

    Sub WriteHead(s As Stream, label As String, status As String, contentType As String, length As Long)
        Dim head As String = "HTTP/1.1 " & status & vbCrLf &
            "Content-Type: " & contentType & vbCrLf &
            "Content-Length: " & length & vbCrLf &
            "Connection: close" & vbCrLf & vbCrLf
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(head)
        s.Write(bytes, 0, bytes.Length)
        Console.WriteLine(label & " -> " & status.Substring(0, 3))
        Console.Out.Flush()
    End Sub

    Sub Reply(s As Stream, label As String, status As String, contentType As String, body As Byte(), method As String)
        WriteHead(s, label, status, contentType, body.Length)
        If method <> "HEAD" Then s.Write(body, 0, body.Length)
        s.Flush()
    End Sub

    Sub SendFile(s As Stream, label As String, file As String, method As String)
        Dim ext As String = Path.GetExtension(file).ToLowerInvariant()
        Dim contentType As String = "application/octet-stream"
        ' Only .htm, .html and .txt get their own type; every other file goes out as
        ' application/octet-stream, where web servers commonly pick the type by extension.
        If ext = ".htm" OrElse ext = ".html" Then contentType = "text/html"
        If ext = ".txt" Then contentType = "text/plain"
        Using fs As New FileStream(file, FileMode.Open, FileAccess.Read)
            WriteHead(s, label, "200 OK", contentType, fs.Length)
            If method = "HEAD" Then Return
            Dim buffer(65535) As Byte
            Do
                Dim n As Integer = fs.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                s.Write(buffer, 0, n)
            Loop
        End Using
        s.Flush()
    End Sub

End Module
