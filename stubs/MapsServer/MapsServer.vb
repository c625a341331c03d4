' Stand-in for Google's maps servers (maps.google.co.jp, .com, .co.uk) and its API key pages on
' www.google.com, which can't be had here. A plain HTTP proxy target on 127.0.0.1: the program and
' the browser stand-in reach it through http_proxy. Its pages are computed from the request and
' from gazetteer.txt beside it; it is no map service and no sign-up service.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Web

''' <summary>
''' Loads the tab-separated lines of gazetteer.txt (address, latitude, longitude) into a shared
''' dictionary, then accepts connections on the loopback port named by the first argument and serves
''' each one on a pool thread. Serve takes the absolute URL from a proxy-style request line. Page
''' picks a reply by host and path. MapPage resolves the query from the gazetteer, or from
''' coordinates with hemisphere letters, into a page whose script holds a lat and lng marker; when
''' nothing matches, the overlay has no markers. The dictionary is written only before listening
''' starts, so the serving threads only read it.
''' </summary>
Public Module Program

    Private ReadOnly Gazetteer As New Dictionary(Of String, String())

    ''' <summary>
    ''' MapsServer PORT: listens on 127.0.0.1:PORT until the process is ended.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        For Each line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gazetteer.txt"), Encoding.UTF8)
            Dim fields() As String = line.Split(ControlChars.Tab)
            If fields.Length = 3 AndAlso Not line.StartsWith("#") Then Gazetteer(fields(0).Trim()) = New String() {fields(1), fields(2)}
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("MapsServer: listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    ''' <summary>
    ''' Answers one proxy request, "GET http://host/path?query HTTP/1.1", and closes the connection.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                Dim target As String = requestLine.Split(" "c)(1)
                Dim status As String = "200 OK"
                Dim body As String
                Try
                    body = Page(New Uri(target))
                Catch ex As UriFormatException
                    status = "400 Bad Request"
                    body = PlainPage("400 Bad Request", target)
                End Try
                Dim content() As Byte = Encoding.UTF8.GetBytes(body)
                Dim head() As Byte = Encoding.ASCII.GetBytes(String.Format(
                    "HTTP/1.1 {0}\r\nContent-Type: text/html; charset=utf-8\r\nContent-Length: {1}\r\nConnection: close\r\n\r\n", status, content.Length).Replace("\r\n", vbCrLf))
                stream.Write(head, 0, head.Length)
                stream.Write(content, 0, content.Length)
                Console.WriteLine("MapsServer: {0} {1}", status, target)
            End Using
        Catch ex As Exception
            Console.WriteLine("MapsServer: " & ex.Message)
        End Try
    End Sub

    Private Function Page(ByVal url As Uri) As String
        Dim query As Specialized.NameValueCollection = HttpUtility.ParseQueryString(url.Query, Encoding.UTF8)
        Select Case url.Host.ToLower()
            Case "maps.google.co.jp", "maps.google.com", "maps.google.co.uk"
                If url.AbsolutePath = "/maps" AndAlso query("q") IsNot Nothing Then Return MapPage(url.Host, query("q").Trim())
            Case "www.google.com"
                If url.AbsolutePath = "/apis/maps/signup.html" Then
                    Return "<html><head><title>Sign up for the Google Maps API</title></head><body><h1>Sign up for the Google Maps API</h1>" &
                           "<form action=""/maps/api_signup"" method=""get""><p>My web site URL: <input type=""text"" name=""url"" /></p>" &
                           "<p><input type=""submit"" value=""Generate API Key"" /></p></form></body></html>"
                End If
                If url.AbsolutePath = "/maps/api_signup" AndAlso query("url") IsNot Nothing Then
                    Dim site As String = query("url")
                    Return String.Format("<html><head><title>Google Maps API Key</title></head><body><h1>Thank You for Signing Up for a Google Maps API Key!</h1>" &
                                         "<p>Your key is:</p><pre class=code>{0}</pre><p>This key is good for all URLs in this directory:</p><pre>{1}</pre></body></html>",
                                         SiteKey(site), HttpUtility.HtmlEncode(site))
                End If
        End Select
        Return PlainPage(url.Host, url.AbsoluteUri)
    End Function

    ''' <summary>
    ''' A gazetteer address or coordinates such as "35.681236N 139.767125E (label)" (the query's
    ''' '+' decoded to spaces) give a map page of that point; anything else the not-found page.
    ''' </summary>
    Private Function MapPage(ByVal host As String, ByVal q As String) As String
        Dim lat As String = Nothing
        Dim lng As String = Nothing
        Dim found() As String = Nothing
        If Gazetteer.TryGetValue(q, found) Then
            lat = found(0)
            lng = found(1)
        Else
            Dim m As Match = Regex.Match(q, "^([0-9]+(?:\.[0-9]+)?)([NS])\s*([0-9]+(?:\.[0-9]+)?)([EW])(\s*\(.*\))?$", RegexOptions.IgnoreCase)
            If m.Success Then
                lat = If(m.Groups(2).Value.ToUpper() = "S", "-", "") & m.Groups(1).Value
                lng = If(m.Groups(4).Value.ToUpper() = "W", "-", "") & m.Groups(3).Value
            End If
        End If
        If lat Is Nothing Then
            Return String.Format("<html><head><title>{0} - Google Maps</title></head><body><p>「{0}」に一致する場所は見つかりませんでした。</p>" &
                                 "<script type=""text/javascript"">var gme_page={{overlays:{{sxcar:false}},query:""{1}""}};</script></body></html>",
                                 HttpUtility.HtmlEncode(q), HttpUtility.JavaScriptStringEncode(q))
        End If
        Return String.Format("<html><head><title>{0} - Google Maps</title></head><body><h1>{0}</h1>" &
                             "<p><a id=""link"" href=""http://{1}/maps?ll={2},{3}&amp;q={4}"">このページのリンク</a></p><div id=""map"">{2}, {3}</div>" &
                             "<script type=""text/javascript"">var gme_page={{overlays:{{sxcar:false,markers:[{{id:""addr"",lat:{2},lng:{3},image:""marker.png""}}]}}}};</script></body></html>",
                             HttpUtility.HtmlEncode(q), host, lat, lng, HttpUtility.UrlEncode(q, Encoding.UTF8))
    End Function

    ''' <summary>
    ''' Each site its own key: a digest of the site's URL.
    ''' </summary>
    Private Function SiteKey(ByVal site As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return "ABQI" & Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(site))).TrimEnd("="c).Replace("+", "-").Replace("/", "_")
        End Using
    End Function

    Private Function PlainPage(ByVal title As String, ByVal url As String) As String
        Return String.Format("<html><head><title>{0}</title></head><body><h1>{0}</h1><p>このページの代わりに表示しています: {1}</p></body></html>",
                             HttpUtility.HtmlEncode(title), HttpUtility.HtmlEncode(url))
    End Function

End Module

