''' <summary>
''' Stand-in for the hosts the program can't reach here: every web site, and the search engine's
''' back-link listing at the fixed address in AddLink.checkwl. It is an HTTP proxy on 127.0.0.1
''' (point http_proxy at it) that serves any host from the file folder/host/path, and computes
''' the listing from the pages in that folder.
''' Usage: WebStub.exe port folder
''' </summary>
Public Module WebStub
    Const SearchHost As String = "sitemap.cn.yahoo.com"
    Const PageSize As Integer = 3

    Sub Main(ByVal args() As String)
        Start(CInt(args(0)), args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Listens on port (0: any free one) in the background and returns the port.
    ''' </summary>
    Public Function Start(ByVal port As Integer, ByVal folder As String) As Integer
        Dim root As String = Path.GetFullPath(folder)
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Dim c As TcpClient = l.AcceptTcpClient()
                                              Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(c, root))
                                          Loop
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Return CType(l.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>
    ''' Answers one proxy request: GET http://host/path HTTP/1.1.
    ''' </summary>
    Private Sub Answer(ByVal c As TcpClient, ByVal folder As String)
        Using c
            Dim s As NetworkStream = c.GetStream()
            Dim r As New StreamReader(s)
            Dim u As New Uri(r.ReadLine().Split(" "c)(1))
            Do While r.ReadLine() <> ""
            Loop
            Dim status As String = "200 OK"
            Dim body() As Byte = {}
            Dim f As String = Path.Combine(folder, u.Host, Uri.UnescapeDataString(u.AbsolutePath).TrimStart("/"c))
            If Directory.Exists(f) Then f = Path.Combine(f, "index.html")
            If u.Host = SearchHost And u.AbsolutePath = "/search" Then
                body = Encoding.UTF8.GetBytes(Listing(u, folder))
            ElseIf File.Exists(f) Then
                body = File.ReadAllBytes(f)
            Else
                status = "404 Not Found"
            End If
            Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + vbCrLf + "Content-Type: text/html" + vbCrLf + "Content-Length: " + CStr(body.Length) + vbCrLf + "Connection: close" + vbCrLf + vbCrLf)
            s.Write(head, 0, head.Length)
            s.Write(body, 0, body.Length)
        End Using
    End Sub

    ''' <summary>
    ''' The back-link listing of site p from result b on: each page of another host that holds
    ''' http://p or http://www.p, in an h1 block with its title as anchor text, PageSize to a
    ''' page, then page-number links and 下一页 while more remain.
    ''' </summary>
    Private Function Listing(ByVal u As Uri, ByVal folder As String) As String
        Dim site As String = LCase(Regex.Match(u.Query, "[?&]p=([^&]*)").Groups(1).Value)
        Dim b As Integer = Val(Regex.Match(u.Query, "[?&]b=(\d+)").Groups(1).Value)
        Dim hits As New List(Of String)
        Dim files() As String = Directory.GetFiles(folder, "*.html", SearchOption.AllDirectories)
        Array.Sort(files, StringComparer.Ordinal)
        For Each f As String In files
            Dim page As String = f.Substring(folder.Length + 1).Replace("\", "/")
            Dim host As String = page.Split("/"c)(0)
            Dim html As String = File.ReadAllText(f)
            If host <> site And host <> "www." + site And (InStr(LCase(html), "http://" + site) > 0 Or InStr(LCase(html), "http://www." + site) > 0) Then
                hits.Add("<h1><a href=""http://" + Regex.Replace(page, "index\.html$", "") + """>" + Regex.Match(html, "<title>(.*?)</title>").Groups(1).Value + "</a></h1>" + vbCrLf)
            End If
        Next
        Dim addr As String = "http://" + SearchHost + "/search?bwm=i&bwmo=d&p=" + site + "&b="
        Dim sb As New StringBuilder("<html><body><h1>" + site + " 的反向链接</h1>" + vbCrLf)
        For i As Integer = b To Math.Min(b + PageSize, hits.Count) - 1
            sb.Append(hits(i))
        Next
        If b + PageSize < hits.Count Then
            sb.Append("<p>")
            For i As Integer = 0 To hits.Count - 1 Step PageSize
                sb.Append("<a href=""" + addr + CStr(i) + """>[" + CStr(i \ PageSize + 1) + "]</a>&nbsp;")
            Next
            sb.Append("<a href=""" + addr + CStr(b + PageSize) + """>下一页</a></p>")
        End If
        Return sb.Append("</body></html>").ToString()
    End Function
End Module
