' Stand-in for the add-in maker's web servers (forum.example and www.gridhelper.example): one small HTTP server on the
' loopback address. It answers the SOAP 1.1 operations the add-in calls (TopicSoap: addTopic, GetTopicUrl, GetTopicTitle,
' GetTopicLastStat; Service1Soap: UpLoadFunFile), keeps what is posted in its data folder and serves it back (each topic's
' page and file, each uploaded function file), and serves the update text VelnoMex_Global.txt.
' Start: mono WebServices.exe [port] [data folder]   (port 80 and out/WebData by default)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Server
    Private Const MaxHeader As Integer = 64 * 1024
    Private Const MaxBody As Integer = 32 * 1024 * 1024
    Private ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly m_lock As New Object
    Private m_data As String
    Private m_www As String

    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 80)
        m_data = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebData")))
        m_www = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www")
        Directory.CreateDirectory(Path.Combine(m_data, "topics"))
        Directory.CreateDirectory(Path.Combine(m_data, "funs"))
        Directory.CreateDirectory(Path.Combine(m_data, "www"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("WebServices listening on 127.0.0.1:" & port & ", data in " & m_data)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ' ---------- HTTP/1.1: requests on a connection until the client closes it or stays idle; bounded in size ----------
    Private Sub Serve(client As TcpClient)
        Try
            Using client
                ' Longer than a client keeps an idle connection (100 s), so a reused connection is never found closed.
                client.ReceiveTimeout = 120000 : client.SendTimeout = 10000
                Dim s = client.GetStream()
                While ServeOne(s)
                End While
                client.Client.Shutdown(SocketShutdown.Both)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Answers one request; False when the connection is to be closed.</summary>
    Private Function ServeOne(s As Stream) As Boolean
        Dim head = ReadHead(s)
        If head Is Nothing Then Return False
        Dim lines = head.Split({vbCrLf}, StringSplitOptions.None)
        Dim first = lines(0).Split(" "c)
        If first.Length < 2 Then Return False
        Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each l In lines.Skip(1)
            Dim i = l.IndexOf(":"c)
            If i > 0 Then headers(l.Substring(0, i).Trim()) = l.Substring(i + 1).Trim()
        Next
        Dim body As Byte() = {}
        Dim len As Integer
        ' Only Content-Length frames a body here. A request sent with Transfer-Encoding: chunked
        ' has its body left unread, and those bytes are then read as the next request's head. An
        ' HTTP/1.1 server must accept chunked bodies.
        If headers.ContainsKey("Content-Length") AndAlso Integer.TryParse(headers("Content-Length"), len) AndAlso len > 0 Then
            If len > MaxBody Then Reply(s, 413, "text/plain", Encoding.UTF8.GetBytes("Request too large")) : Return False
            body = ReadExact(s, len)
            If body Is Nothing Then Return False
        End If
        Dim host = If(headers.ContainsKey("Host"), headers("Host"), "127.0.0.1")
        Try
            If first(0) = "POST" Then
                Reply(s, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(Soap(body, host)))
            ElseIf first(0) = "GET" OrElse first(0) = "HEAD" Then
                ' HEAD gets the same reply as GET, body included, while HTTP sends a HEAD reply's
                ' headers without the body.
                Page(s, first(1), host)
            Else
                ' This 405 reply carries no Allow header, which HTTP requires in a 405 reply.
                Reply(s, 405, "text/plain", Encoding.UTF8.GetBytes("Method not allowed"))
            End If
        Catch ex As Exception
            Reply(s, 500, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(Fault(ex.Message)))
        End Try
        ' A connection stays open unless the request says Connection: close, HTTP/1.0 requests
        ' included. HTTP/1.0 closes by default unless keep-alive is asked for.
        Return Not (headers.ContainsKey("Connection") AndAlso headers("Connection").Equals("close", StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function ReadHead(s As Stream) As String
        Dim buf As New MemoryStream()
        Do
            Dim b = s.ReadByte()
            If b < 0 OrElse buf.Length >= MaxHeader Then Return Nothing
            buf.WriteByte(CByte(b))
            Dim n = buf.Length
            If n >= 4 Then
                Dim a = buf.GetBuffer()
                If a(n - 4) = 13 AndAlso a(n - 3) = 10 AndAlso a(n - 2) = 13 AndAlso a(n - 1) = 10 Then
                    Return Encoding.ASCII.GetString(a, 0, CInt(n) - 4)
                End If
            End If
        Loop
    End Function

    Private Function ReadExact(s As Stream, len As Integer) As Byte()
        Dim data(len - 1) As Byte
        Dim got = 0
        While got < len
            Dim n = s.Read(data, got, len - got)
            If n <= 0 Then Return Nothing
            got += n
        End While
        Return data
    End Function

    Private Sub WriteText(s As Stream, text As String)
        Dim b = Encoding.ASCII.GetBytes(text)
        s.Write(b, 0, b.Length)
    End Sub

    Private Sub Reply(s As Stream, status As Integer, type As String, data As Byte(), Optional extra As String = "")
        ' Any status other than 200, 404 and 500 gets the reason phrase "Error" rather than its
        ' standard one, for example 405 (Method Not Allowed) and 413 (Payload Too Large). The
        ' status number itself is sent unchanged.
        Dim reason = If(status = 200, "OK", If(status = 404, "Not Found", If(status = 500, "Internal Server Error", "Error")))
        WriteText(s, "HTTP/1.1 " & status & " " & reason & vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Length: " & data.Length & vbCrLf &
                     extra & vbCrLf)
        s.Write(data, 0, data.Length)
        s.Flush()
    End Sub

    ' ---------- SOAP 1.1 ----------
    Private Function Soap(body As Byte(), host As String) As String
        Dim doc = XDocument.Load(New MemoryStream(body))
        Dim op = doc.Root.Element(SoapNs + "Body").Elements().First()
        Dim arg = Function(n As String) As String
                      Dim e = op.Elements().FirstOrDefault(Function(x) x.Name.LocalName = n)
                      Return If(e Is Nothing, Nothing, e.Value)
                  End Function
        Dim bytes = Function(n As String) As Byte()
                        Dim v = arg(n)
                        Return If(String.IsNullOrEmpty(v), Nothing, Convert.FromBase64String(v))
                    End Function
        Dim result As String
        Select Case op.Name.LocalName
            Case "addTopic" : result = AddTopic(bytes("data"), arg("filename"), arg("userName"), arg("title"), arg("content"))
            Case "GetTopicUrl" : result = If(ReadTopic(arg("id")) Is Nothing, "", "http://" & host & "/Topic.aspx?id=" & arg("id"))
            Case "GetTopicTitle" : result = TopicField(arg("id"), "title")
            Case "GetTopicLastStat" : result = TopicField(arg("id"), "stat")
            Case "UpLoadFunFile" : result = If(UpLoadFunFile(bytes("data"), arg("filename"), arg("name"), arg("info"), arg("prokey"), bytes("gifData")), "true", "false")
            Case Else : Throw New InvalidOperationException("Unknown operation " & op.Name.LocalName)
        End Select
        Dim ns = op.Name.Namespace
        Dim env = New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs.NamespaceName),
                               New XElement(SoapNs + "Body", New XElement(ns + (op.Name.LocalName & "Response"), New XElement(ns + (op.Name.LocalName & "Result"), result))))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting)
    End Function

    Private Function Fault(msg As String) As String
        Dim env = New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs.NamespaceName),
                               New XElement(SoapNs + "Body", New XElement(SoapNs + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", msg))))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting)
    End Function

    ' ---------- topics: topics\<id>.xml (fields) and topics\<id>.bin (the posted file) ----------
    Private Function AddTopic(data As Byte(), filename As String, userName As String, title As String, content As String) As String
        If String.IsNullOrWhiteSpace(title) OrElse data Is Nothing Then Return ""
        SyncLock m_lock
            Dim dir = Path.Combine(m_data, "topics")
            Dim id = Directory.GetFiles(dir, "*.xml").Select(Function(f) CInt(Path.GetFileNameWithoutExtension(f))).DefaultIfEmpty(0).Max() + 1
            File.WriteAllBytes(Path.Combine(dir, id & ".bin"), data)
            Dim t As New XElement("topic", New XAttribute("id", id), New XAttribute("title", title), New XAttribute("user", If(userName, "")),
                                  New XAttribute("filename", Path.GetFileName(If(filename, "file"))), New XAttribute("time", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")),
                                  New XAttribute("stat", "待解答"), New XElement("content", If(content, "")))
            t.Save(Path.Combine(dir, id & ".xml"))
            Return id.ToString()
        End SyncLock
    End Function

    Private Function ReadTopic(id As String) As XElement
        Dim n As Integer
        If Not Integer.TryParse(id, n) Then Return Nothing
        Dim f = Path.Combine(m_data, "topics", n & ".xml")
        Return If(File.Exists(f), XElement.Load(f), Nothing)
    End Function

    Private Function TopicField(id As String, name As String) As String
        Dim t = ReadTopic(id)
        Return If(t Is Nothing, "", CStr(t.Attribute(name)))
    End Function

    ' ---------- function library: funs\<name>.bas, .gif and .txt (description, class, file name) ----------
    Private Function UpLoadFunFile(data As Byte(), filename As String, name As String, info As String, prokey As String, gifData As Byte()) As Boolean
        If data Is Nothing OrElse String.IsNullOrWhiteSpace(name) OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        SyncLock m_lock
            Dim stem = Path.Combine(m_data, "funs", name)
            File.WriteAllBytes(stem & ".bas", data)
            If gifData IsNot Nothing Then File.WriteAllBytes(stem & ".gif", gifData)
            File.WriteAllLines(stem & ".txt", {"filename=" & filename, "info=" & info, "prokey=" & prokey}, Encoding.UTF8)
        End SyncLock
        Return True
    End Function

    ' ---------- pages and files ----------
    Private Sub Page(s As Stream, target As String, host As String)
        Dim q = If(target.Contains("?"), target.Substring(target.IndexOf("?"c) + 1), "")
        Dim p = Uri.UnescapeDataString(If(target.Contains("?"), target.Substring(0, target.IndexOf("?"c)), target))
        Dim query As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each kv In q.Split("&"c).Where(Function(x) x.Contains("="))
            query(Uri.UnescapeDataString(kv.Substring(0, kv.IndexOf("="c)))) = Uri.UnescapeDataString(kv.Substring(kv.IndexOf("="c) + 1))
        Next
        Dim id = If(query.ContainsKey("id"), query("id"), "")
        Select Case p.ToLowerInvariant()
            Case "/topic.aspx"
                Dim sb As New StringBuilder("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>求助</title></head><body>")
                If id = "" Then
                    For Each f In Directory.GetFiles(Path.Combine(m_data, "topics"), "*.xml").OrderBy(Function(x) x)
                        Dim t = XElement.Load(f)
                        sb.AppendFormat("<p><a href=""/Topic.aspx?id={0}"">{1}</a> {2}</p>", t.@id, WebUtility.HtmlEncode(t.@title), WebUtility.HtmlEncode(t.@stat))
                    Next
                Else
                    Dim t = ReadTopic(id)
                    If t Is Nothing Then Reply(s, 404, "text/plain", Encoding.UTF8.GetBytes("No such topic")) : Return
                    sb.AppendFormat("<h1>{0}</h1><p>{1} · {2} · {3}</p><pre>{4}</pre><p><a href=""/TopicFile.aspx?id={5}"">{6}</a></p>",
                                    WebUtility.HtmlEncode(t.@title), WebUtility.HtmlEncode(t.@user), t.@time, WebUtility.HtmlEncode(t.@stat),
                                    WebUtility.HtmlEncode(t.<content>.Value), t.@id, WebUtility.HtmlEncode(t.@filename))
                End If
                sb.Append("</body></html>")
                Reply(s, 200, "text/html; charset=utf-8", Encoding.UTF8.GetBytes(sb.ToString()))
            Case "/topicfile.aspx"
                Dim t = ReadTopic(id)
                If t Is Nothing Then Reply(s, 404, "text/plain", Encoding.UTF8.GetBytes("No such topic")) : Return
                Reply(s, 200, "application/octet-stream", File.ReadAllBytes(Path.Combine(m_data, "topics", t.@id & ".bin")),
                      "Content-Disposition: attachment; filename=""" & t.@filename & """" & vbCrLf)
            Case "/funfile.aspx"
                Dim name = If(query.ContainsKey("name"), query("name"), "")
                Dim f = Path.Combine(m_data, "funs", name & ".bas")
                If name = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse Not File.Exists(f) Then Reply(s, 404, "text/plain", Encoding.UTF8.GetBytes("No such function")) : Return
                Reply(s, 200, "application/octet-stream", File.ReadAllBytes(f))
            Case Else
                ' Plain files: the data folder's www first (what was put on the server), then the shipped www.
                Dim name = Path.GetFileName(p)
                For Each folder As String In {Path.Combine(m_data, "www"), m_www}
                    Dim f = Path.Combine(folder, name)
                    If name <> "" AndAlso File.Exists(f) Then Reply(s, 200, If(name.EndsWith(".txt"), "text/plain", "application/octet-stream"), File.ReadAllBytes(f)) : Return
                Next
                Reply(s, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"))
        End Select
    End Sub
End Module
