' Stand-in for the image search server that Src_Google queries: a small HTTP proxy-style server on 127.0.0.1 that searches a local folder.
' Usage: SearchStub.exe <port> <folder>. Prints "listening <port>" once ready.
Module SearchStub
    Private Const PageSize As Integer = 20
    Private ReadOnly Exts As String() = {".jpg", ".jpeg", ".bmp", ".gif", ".tif", ".tiff", ".png"}
    Private port As Integer
    Private folder As String

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SearchStub.exe <port> <folder>")
            Return 2
        End If
        port = Integer.Parse(args(0))
        folder = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.Out.WriteLine("listening " & port.ToString())
        Console.Out.Flush()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(AddressOf Handle, client)
        Loop
    End Function

    ' Image files directly in the folder, sorted by name (ordinal); the index is the id.
    Private Function ListImages() As List(Of String)
        Dim files As New List(Of String)
        For Each f As String In Directory.GetFiles(folder)
            If Array.IndexOf(Exts, Path.GetExtension(f).ToLowerInvariant()) >= 0 Then files.Add(f)
        Next
        files.Sort(Function(a, b) String.CompareOrdinal(Path.GetFileName(a), Path.GetFileName(b)))
        Return files
    End Function

    Private Sub Handle(ByVal state As Object)
        Dim client As TcpClient = DirectCast(state, TcpClient)
        Try
            Using stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                ' Only the request line is used. Headers are read and dropped, a request body is
                ' never read, and the method is ignored, so unlike a full HTTP server a POST is
                ' answered as a GET.
                Dim requestLine As String = reader.ReadLine()
                Dim line As String = reader.ReadLine()
                While line IsNot Nothing AndAlso line <> ""
                    line = reader.ReadLine()
                End While
                Dim status As Integer = 404
                Dim mime As String = "text/plain"
                Dim body As Byte() = Nothing
                Try
                    If requestLine IsNot Nothing Then Route(requestLine, status, mime, body)
                Catch ex As Exception
                    status = 500
                    body = Nothing
                    Console.Error.WriteLine(ex.ToString())
                End Try
                If body Is Nothing Then
                    mime = "text/plain"
                    body = Encoding.ASCII.GetBytes(If(status = 404, "Not Found", "Error"))
                End If
                Dim reason As String = If(status = 200, "OK", If(status = 404, "Not Found", "Internal Server Error"))
                Dim head As String = "HTTP/1.0 " & status & " " & reason & vbCrLf &
                    "Content-Type: " & mime & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf &
                    "Connection: close" & vbCrLf & vbCrLf
                Dim hb As Byte() = Encoding.ASCII.GetBytes(head)
                stream.Write(hb, 0, hb.Length)
                stream.Write(body, 0, body.Length)
                stream.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Sub Route(ByVal requestLine As String, ByRef status As Integer, ByRef mime As String, ByRef body As Byte())
        Dim parts As String() = requestLine.Split(" "c)
        If parts.Length < 2 Then Return
        Dim target As String = parts(1)
        ' Absolute form: drop scheme and host.
        Dim schemeEnd As Integer = target.IndexOf("://")
        If schemeEnd >= 0 Then
            Dim slash As Integer = target.IndexOf("/"c, schemeEnd + 3)
            target = If(slash < 0, "/", target.Substring(slash))
        End If
        Dim qpos As Integer = target.IndexOf("?"c)
        Dim pathPart As String = If(qpos < 0, target, target.Substring(0, qpos))
        Dim query As String = If(qpos < 0, "", target.Substring(qpos + 1))
        Dim files As List(Of String) = ListImages()

        If pathPart = "/images" Then
            Dim qs = System.Web.HttpUtility.ParseQueryString(query, Encoding.GetEncoding("Shift_JIS"))
            Dim q As String = If(qs("q"), "")
            If q.StartsWith("tbn:") Then
                SendFile(files, q.Substring(4), status, mime, body)
            Else
                body = Encoding.UTF8.GetBytes(Search(files, q, qs("imgsz"), qs("imgc"), qs("start")))
                mime = "text/html; charset=utf-8"
                status = 200
            End If
        ElseIf pathPart.StartsWith("/img/") Then
            Dim rest As String = pathPart.Substring(5)
            Dim slash As Integer = rest.IndexOf("/"c)
            SendFile(files, If(slash < 0, rest, rest.Substring(0, slash)), status, mime, body)
        End If
    End Sub

    Private Sub SendFile(ByVal files As List(Of String), ByVal idText As String, ByRef status As Integer, ByRef mime As String, ByRef body As Byte())
        Dim id As Integer
        If Not Integer.TryParse(idText, id) OrElse id < 0 OrElse id >= files.Count Then Return
        body = File.ReadAllBytes(files(id))
        mime = ContentType(files(id))
        status = 200
    End Sub

    Private Function ContentType(ByVal file As String) As String
        Select Case Path.GetExtension(file).ToLowerInvariant()
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".bmp" : Return "image/bmp"
            Case ".gif" : Return "image/gif"
            Case ".tif", ".tiff" : Return "image/tiff"
            Case Else : Return "image/png"
        End Select
    End Function

    Private Function Search(ByVal files As List(Of String), ByVal q As String, ByVal imgsz As String, ByVal imgc As String, ByVal startText As String) As String
        Dim words As String() = q.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim hits As New List(Of Integer())   ' {id, width, height}
        If words.Length > 0 Then
            For id As Integer = 0 To files.Count - 1
                Dim name As String = Path.GetFileName(files(id))
                Dim ok As Boolean = True
                For Each w As String In words
                    If name.IndexOf(w, StringComparison.OrdinalIgnoreCase) < 0 Then ok = False
                Next
                If Not ok Then Continue For
                Using bmp As New Bitmap(New MemoryStream(File.ReadAllBytes(files(id))))
                    Dim longSide As Integer = Math.Max(bmp.Width, bmp.Height)
                    Select Case imgsz
                        Case "icon" : ok = longSide <= 64
                        Case "small|medium|large|xlarge" : ok = longSide >= 65 AndAlso longSide <= 1024
                        Case "xxlarge" : ok = longSide > 1024
                    End Select
                    If ok AndAlso Not String.IsNullOrEmpty(imgc) Then ok = (ColourKind(bmp) = imgc)
                    If ok Then hits.Add(New Integer() {id, bmp.Width, bmp.Height})
                End Using
            Next
        End If
        Dim start As Integer = 0
        If startText IsNot Nothing Then Integer.TryParse(startText, start)
        If start < 0 Then start = 0
        Dim sb As New StringBuilder("<html><body> ")
        Dim host As String = "http://127.0.0.1:" & port.ToString()
        For i As Integer = start To Math.Min(start + PageSize, hits.Count) - 1
            Dim id As Integer = hits(i)(0)
            Dim img As String = host & "/img/" & id & "/" & Uri.EscapeDataString(Path.GetFileName(files(id)))
            sb.Append(" <a href=/imgres?imgurl=" & img & "&imgrefurl=" & host & "/page/" & id &
                      "&h=" & hits(i)(2) & "&w=" & hits(i)(1) & " src=/images?q=tbn:" & id & " ></a> ")
        Next
        If start + PageSize < hits.Count Then sb.Append(" <img src=/intl/ja/nav_next.gif > ")
        sb.Append(" </body></html>")
        Return sb.ToString()
    End Function

    ' "mono": every pixel black or white; "gray": every pixel R=G=B but not mono; otherwise "color".
    Private Function ColourKind(ByVal bmp As Bitmap) As String
        Dim mono As Boolean = True
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                Dim c As Color = bmp.GetPixel(x, y)
                If c.R <> c.G OrElse c.G <> c.B Then Return "color"
                If c.R <> 0 AndAlso c.R <> 255 Then mono = False
            Next
        Next
        Return If(mono, "mono", "gray")
    End Function
End Module
