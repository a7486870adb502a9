''' <summary>
''' Stand-in for the Imgur upload server that ScrnSnap posts to (http://imgur.com/api/upload, in
''' Frm_Main.BackgroundWorker1_DoWork). The program reaches it through http_proxy, so it takes
''' requests in proxy form ("POST http://imgur.com/api/upload") as well as plain ones, and answers
''' by path whatever the host. It binds to 127.0.0.1 only.
'''
''' POST /api/upload with the form fields image (base64 of the picture, URL-encoded) and key
''' decodes and stores the picture in the folder, and answers the tags the program reads, each on
''' one line: original_image (the picture), imgur_page (its page) and delete_page. It then serves
''' these links itself: GET /ID.EXT gives the picture, GET /ID its page, and GET /delete/HASH
''' removes the picture.
'''
''' Usage: mono Imgur.exe [port [folder [idle seconds [stdin]]]]. Port 0 (the default) takes a free
''' port. The first line written is the base address, "http://127.0.0.1:PORT/". The stand-in stops
''' itself after the given idle time without a request (default 1800 s), and with "stdin" also when
''' its standard input closes (when the process that started it through a pipe ends).
''' </summary>
Module ImgurStandIn

    Private Folder As String
    Private BaseUrl As String
    Private ReadOnly Rng As New Random()
    Private LastRequest As DateTime = DateTime.Now

    Function Main(ByVal args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 0)
        Folder = If(args.Length > 1, args(1), Path.Combine(Path.GetTempPath(), "imgur-standin"))
        Dim idle As Integer = If(args.Length > 2, CInt(args(2)), 1800)
        Directory.CreateDirectory(Folder)
        If args.Length > 3 AndAlso args(3) = "stdin" Then
            Dim watch As New Threading.Thread(Sub()
                                                  Console.In.ReadToEnd()
                                                  Environment.Exit(0)
                                              End Sub)
            watch.IsBackground = True
            watch.Start()
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        BaseUrl = "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/"
        Console.WriteLine(BaseUrl)
        Console.Out.Flush()
        Do
            If listener.Pending() Then
                Dim client = listener.AcceptTcpClient()
                LastRequest = DateTime.Now
                Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
            ElseIf (DateTime.Now - LastRequest).TotalSeconds > idle Then
                Exit Do
            Else
                Threading.Thread.Sleep(20)
            End If
        Loop
        listener.Stop()
        Return 0
    End Function

    ''' <summary>Reads one request, answers it and closes the connection.</summary>
    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream = client.GetStream()
                stream.ReadTimeout = 10000
                Dim head = ReadHead(stream)
                If head Is Nothing Then Return
                Dim lines = head.Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim parts = lines(0).Split(" "c)
                If parts.Length < 3 Then
                    Answer(stream, 400, "text/plain", Encoding.ASCII.GetBytes("Bad request"))
                    Return
                End If
                Dim length As Integer = 0
                For Each line In lines.Skip(1)
                    If line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(line.Substring(15).Trim())
                Next
                Dim body(length - 1) As Byte
                Dim got As Integer = 0
                While got < length
                    Dim n = stream.Read(body, got, length - got)
                    If n = 0 Then Exit While
                    got += n
                End While
                Dim target = parts(1)
                If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then target = New Uri(target).AbsolutePath
                Route(stream, parts(0).ToUpperInvariant(), target, Encoding.ASCII.GetString(body, 0, got))
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>The request line and headers, up to the blank line; Nothing if the peer closed.</summary>
    Private Function ReadHead(ByVal stream As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Return Nothing
            bytes.Add(CByte(b))
            Dim n = bytes.Count
            If n >= 4 AndAlso bytes(n - 4) = 13 AndAlso bytes(n - 3) = 10 AndAlso bytes(n - 2) = 13 AndAlso bytes(n - 1) = 10 Then
                Return Encoding.ASCII.GetString(bytes.ToArray(), 0, n - 4)
            End If
        Loop
    End Function

    Private Sub Route(ByVal stream As Stream, ByVal method As String, ByVal target As String, ByVal body As String)
        Dim name = target.TrimStart("/"c)
        If method = "POST" AndAlso target = "/api/upload" Then
            Upload(stream, body)
        ElseIf method <> "GET" Then
            Answer(stream, 405, "text/plain", Encoding.ASCII.GetBytes("Method not allowed"))
        ElseIf name.StartsWith("delete/") Then
            Dim hashFile = Path.Combine(Folder, SafeName(name.Substring(7)) & ".delete")
            If File.Exists(hashFile) Then
                File.Delete(Path.Combine(Folder, File.ReadAllText(hashFile)))
                File.Delete(hashFile)
                Answer(stream, 200, "text/html", Encoding.UTF8.GetBytes("<html><body><p>The image was deleted.</p></body></html>"))
            Else
                NotFound(stream)
            End If
        ElseIf name.Contains(".") AndAlso File.Exists(Path.Combine(Folder, SafeName(name))) Then
            Dim ext = Path.GetExtension(name).TrimStart("."c)
            Answer(stream, 200, "image/" & If(ext = "jpg", "jpeg", ext), File.ReadAllBytes(Path.Combine(Folder, SafeName(name))))
        ElseIf name <> "" AndAlso Not name.Contains(".") Then
            Dim image = Directory.GetFiles(Folder, SafeName(name) & ".*").Select(Function(f) Path.GetFileName(f)).FirstOrDefault(Function(f) Not f.EndsWith(".delete"))
            If image Is Nothing Then
                NotFound(stream)
            Else
                Answer(stream, 200, "text/html", Encoding.UTF8.GetBytes("<html><body><img src=""" & BaseUrl & image & """></body></html>"))
            End If
        Else
            NotFound(stream)
        End If
    End Sub

    ''' <summary>Stores the posted picture and answers its three links.</summary>
    Private Sub Upload(ByVal stream As Stream, ByVal body As String)
        Dim fields As New Dictionary(Of String, String)
        For Each pair In body.Split("&"c)
            Dim eq = pair.IndexOf("="c)
            If eq > 0 Then fields(FormDecode(pair.Substring(0, eq))) = FormDecode(pair.Substring(eq + 1))
        Next
        If Not fields.ContainsKey("key") OrElse fields("key") = "" Then
            Answer(stream, 401, "text/xml", Encoding.UTF8.GetBytes("<error><message>No API key</message></error>"))
            Return
        End If
        Dim data() As Byte = Nothing
        Try
            If fields.ContainsKey("image") Then data = Convert.FromBase64String(fields("image"))
        Catch ex As FormatException
        End Try
        Dim ext = If(data Is Nothing, Nothing, ImageType(data))
        If ext Is Nothing Then
            Answer(stream, 400, "text/xml", Encoding.UTF8.GetBytes("<error><message>No image, or not a picture</message></error>"))
            Return
        End If
        Dim id = RandomName(7), hash = RandomName(10)
        File.WriteAllBytes(Path.Combine(Folder, id & "." & ext), data)
        File.WriteAllText(Path.Combine(Folder, hash & ".delete"), id & "." & ext)
        Dim xml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<rsp stat=""ok"">" & vbLf &
                  "<original_image>" & BaseUrl & id & "." & ext & "</original_image>" & vbLf &
                  "<imgur_page>" & BaseUrl & id & "</imgur_page>" & vbLf &
                  "<delete_page>" & BaseUrl & "delete/" & hash & "</delete_page>" & vbLf & "</rsp>" & vbLf
        Answer(stream, 200, "text/xml", Encoding.UTF8.GetBytes(xml))
    End Sub

    ''' <summary>The file extension for the picture's signature, or Nothing for other data.</summary>
    Private Function ImageType(ByVal d As Byte()) As String
        If d.Length > 8 AndAlso d(0) = &H89 AndAlso d(1) = &H50 AndAlso d(2) = &H4E AndAlso d(3) = &H47 Then Return "png"
        If d.Length > 3 AndAlso d(0) = &HFF AndAlso d(1) = &HD8 Then Return "jpg"
        If d.Length > 6 AndAlso d(0) = &H47 AndAlso d(1) = &H49 AndAlso d(2) = &H46 Then Return "gif"
        If d.Length > 14 AndAlso d(0) = &H42 AndAlso d(1) = &H4D Then Return "bmp"
        Return Nothing
    End Function

    ''' <summary>Decodes a form field: '+' is a space, %XX a byte of UTF-8.</summary>
    Private Function FormDecode(ByVal s As String) As String
        Return Uri.UnescapeDataString(s.Replace("+", " "))
    End Function

    Private Function SafeName(ByVal s As String) As String
        Return New String(s.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "."c).ToArray()).TrimStart("."c)
    End Function

    Private Function RandomName(ByVal length As Integer) As String
        Const chars = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        SyncLock Rng
            Return New String(Enumerable.Range(0, length).Select(Function(i) chars(Rng.Next(chars.Length))).ToArray())
        End SyncLock
    End Function

    Private Sub NotFound(ByVal stream As Stream)
        Answer(stream, 404, "text/html", Encoding.UTF8.GetBytes("<html><body><p>Not found.</p></body></html>"))
    End Sub

    Private Sub Answer(ByVal stream As Stream, ByVal status As Integer, ByVal type As String, ByVal body As Byte())
        Dim reason = If(status = 200, "OK", If(status = 404, "Not Found", If(status = 401, "Unauthorized", If(status = 405, "Method Not Allowed", "Bad Request"))))
        Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & " " & reason & vbCrLf & "Content-Type: " & type & vbCrLf &
                                           "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
        stream.Flush()
    End Sub

End Module
