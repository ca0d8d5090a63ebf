' Stand-in for the servers xGeocoding talks to, which can't be had here: the update service
' (app.mapupdates.example), the maker's account and conversion service (app.geoservice.example,
' theMyPros.URL_WEB), and the public map web APIs that configMapKey checks over plain http
' (api.map.baidu.com, restapi.amap.com, apis.map.qq.com). It listens on 127.0.0.1 and the program
' reaches it as its HTTP proxy (http_proxy=http://127.0.0.1:PORT), so a request arrives as
' "GET http://host/path HTTP/1.1". Its own settings, accounts and keys are files in its data folder:
' - settings.ini: ver= and enable= that updates/get.ashx answers; files/<dir>/<name>_<ver>.<ext> are
'   listed by updates/1/2/newfiles.txt and served from updates/1/2/files/. It serves no updater.
' - accounts.txt: mail,MD5 of the password (as FormMyLogin sends it),uid,oid,money,keys. It is a
'   sign-in service only: every expiry it answers lies in the past, so no account has a live
'   subscription, and __app/convert/ answers as for an unpaid account (701 for a key of no account
'   or of one never subscribed, oid < 0; 702 for an expired one), with no result. Only a test's own
'   call sets Paid, which makes it answer as for a paid account.
' - keys.txt: the map keys the three map APIs accept; any other key gets each API's own error.
' Conversions use the published formulas (WGS84 to GCJ-02, GCJ-02 to BD-09 and back) and
' theMyPros.getMapBarToGPS for Mapbar.
' Start: mono ServiceStandIn.exe [PORT [DATA_FOLDER]]   (8089 and data/ beside it by default)
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports xGeocoding

Public Module ServiceStandIn

    Private t_data As String

    ''' <summary>
    ''' Set by a test's own call only: __app/convert/ answers an account's key as a paid one.
    ''' </summary>
    Public Paid As Boolean = False

    Public Sub Main(ByVal args() As String)
        Dim ls As TcpListener = Start(If(args.Length > 0, CInt(args(0)), 8089), If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        Console.WriteLine("listening on " & ls.LocalEndpoint.ToString())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Listens on 127.0.0.1:port (0 takes a free port) and answers each request on its own thread.
    ''' </summary>
    Public Function Start(ByVal i_port As Integer, ByVal t_folder As String) As TcpListener
        t_data = t_folder
        Dim ls As New TcpListener(IPAddress.Loopback, i_port)
        ls.Start()
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim c As TcpClient = ls.AcceptTcpClient()
                                                  Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(c))
                                              Loop
                                          Catch ex As SocketException
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Return ls
    End Function

    Private Sub Serve(ByVal c As TcpClient)
        Using c
            Dim ns As NetworkStream = c.GetStream()
            Dim t_head As String = ReadHead(ns)
            Dim m As Match = Regex.Match(t_head, "^(GET|POST) (\S+) HTTP")
            If Not m.Success Then Return
            Dim i_len As Integer = CInt("0" & Regex.Match(t_head, "Content-Length:\s*(\d+)", RegexOptions.IgnoreCase).Groups(1).Value)
            Dim a_body(i_len - 1) As Byte
            Dim i_got As Integer = 0
            While i_got < i_len
                i_got += ns.Read(a_body, i_got, i_len - i_got)
            End While
            Dim i_code As Integer = 200
            Dim a_out() As Byte
            Try
                a_out = Answer(New Uri(m.Groups(2).Value), Encoding.UTF8.GetString(a_body))
            Catch ex As FileNotFoundException
                i_code = 404
                a_out = Encoding.UTF8.GetBytes("not found")
            End Try
            Dim a_head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & i_code & If(i_code = 200, " OK", " Not Found") & vbCrLf &
                                                          "Content-Type: text/plain; charset=utf-8" & vbCrLf & "Content-Length: " & a_out.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            ns.Write(a_head, 0, a_head.Length)
            ns.Write(a_out, 0, a_out.Length)
        End Using
    End Sub

    Private Function ReadHead(ByVal ns As NetworkStream) As String
        Dim sb As New StringBuilder()
        While Not sb.ToString().EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = ns.ReadByte()
            If b < 0 Then Exit While
            sb.Append(ChrW(b))
        End While
        Return sb.ToString()
    End Function

    Private Function Answer(ByVal u As Uri, ByVal t_body As String) As Byte()
        Dim q As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(u.Query)
        Dim t_path As String = u.Host & u.AbsolutePath
        If t_path = "app.mapupdates.example/updates/get.ashx" Then
            Dim d As Dictionary(Of String, String) = Settings()
            Return Text("<status>200</status><ver>" & d("ver") & "</ver><enable>" & d("enable") & "</enable>")
        ElseIf t_path = "app.mapupdates.example/updates/1/2/newfiles.txt" Then
            Dim sb As New StringBuilder()
            For Each t_file As String In UpdateFiles()
                Dim m As Match = Regex.Match(Path.GetFileName(t_file), "^(.+)_([^_]+)\.([^.]+)$")
                If m.Success Then sb.Append("[" & m.Groups(3).Value & "," & m.Groups(1).Value & "," & m.Groups(2).Value & "," & Path.GetFileName(Path.GetDirectoryName(t_file)) & "]")
            Next
            Return Text(sb.ToString())
        ElseIf t_path.StartsWith("app.mapupdates.example/updates/1/2/files/") Then
            For Each t_file As String In UpdateFiles()
                If Path.GetFileName(t_file) = Path.GetFileName(u.AbsolutePath) Then Return File.ReadAllBytes(t_file)
            Next
        ElseIf t_path = "app.geoservice.example/__app/v2/login.ashx" Then
            Return Text(XCommons.myEncrypts(Login(XCommons.myDecrypts(Web.HttpUtility.ParseQueryString(t_body)("get"), theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)), theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB))
        ElseIf t_path = "app.geoservice.example/__app/convert/" Then
            ' key: uid X keys of an account; point: lng,lat;... in system "from"; result: lng,lat|...
            ' in system "to".
            Dim a_act() As String = File.ReadAllLines(Path.Combine(t_data, "accounts.txt")).Select(Function(l) l.Split(","c)).FirstOrDefault(
                Function(a) Not a(0).StartsWith("#") AndAlso a.Length >= 6 AndAlso a(2) & "X" & a(5) = q("key"))
            If a_act Is Nothing OrElse Not Paid Then Return Text("<status>" & If(a_act Is Nothing OrElse CInt(a_act(3)) < 0, 701, 702) & "</status>")
            Dim a_r As New List(Of String)
            For Each p As Double() In Points(q("point"), False)
                Dim r As Double() = Convert(CInt(q("from")), CInt(q("to")), p(0), p(1))
                a_r.Add(Num(r(0)) & "," & Num(r(1)))
            Next
            Return Text("<status>200</status><result>" & String.Join("|", a_r) & "</result>")
        ElseIf t_path = "api.map.baidu.com/geoconv/v1/" Then
            If Not KeyListed(q("ak")) Then Return Text("{""status"":200,""message"":""APP不存在，AK有误请检查再重试""}")
            Dim i_from As Integer = Array.IndexOf({1, 3, 5, 7}, CInt(q("from")))
            If i_from < 0 Then Return Text("{""status"":21,""message"":""from非法""}")
            Dim a_r As New List(Of String)
            For Each p As Double() In Points(q("coords"), False)
                Dim r As Double() = Convert({0, 3, 2, 4}(i_from), 2, p(0), p(1))
                a_r.Add("{""x"":" & Num(r(0)) & ",""y"":" & Num(r(1)) & "}")
            Next
            Return Text("{""status"":0,""result"":[" & String.Join(",", a_r) & "]}")
        ElseIf t_path = "restapi.amap.com/v3/geocode/regeo" Then
            If Not KeyListed(q("key")) Then Return Text("{""status"":""0"",""info"":""INVALID_USER_KEY"",""infocode"":""10001""}")
            Return Text("{""status"":""1"",""info"":""OK"",""infocode"":""10000"",""regeocode"":{""formatted_address"":[],""addressComponent"":{}}}")
        ElseIf t_path = "apis.map.qq.com/ws/coord/v1/translate/" Then
            Dim t_json As String
            Dim i_from As Integer = Array.IndexOf({1, 3, 4, 5}, CInt(q("type")))
            If Not KeyListed(q("key")) Then
                t_json = "{""status"":311,""message"":""key格式错误""}"
            ElseIf i_from < 0 Then
                t_json = "{""status"":310,""message"":""请求参数信息有误""}"
            Else
                Dim a_r As New List(Of String)
                For Each p As Double() In Points(q("locations"), True)
                    Dim r As Double() = Convert({0, 2, 4, 3}(i_from), 3, p(0), p(1))
                    a_r.Add("{""lat"":" & Num(r(1)) & ",""lng"":" & Num(r(0)) & "}")
                Next
                t_json = "{""status"":0,""message"":"""",""locations"":[" & String.Join(",", a_r) & "]}"
            End If
            Return Text(If(q("callback") <> "", q("callback") & "(" & t_json & ")", t_json))
        End If
        Throw New FileNotFoundException(t_path)
    End Function

    ''' <summary>
    ''' [account=..][pass=MD5][pid=1] against accounts.txt: 500 unknown account, 501 wrong
    ''' password, 200 with the account's fields and an expiry in the past.
    ''' </summary>
    Private Function Login(ByVal t_get As String) As String
        Dim t_act As String = Regex.Match(t_get, "\[account\=(.[^\[\]]*)\]").Groups(1).Value
        Dim t_pass As String = Regex.Match(t_get, "\[pass\=(.[^\[\]]*)\]").Groups(1).Value
        For Each t_line As String In File.ReadAllLines(Path.Combine(t_data, "accounts.txt"))
            Dim a() As String = t_line.Split(","c)
            If t_line.StartsWith("#") OrElse a.Length < 6 OrElse Not String.Equals(a(0), t_act, StringComparison.OrdinalIgnoreCase) Then Continue For
            If a(1) <> t_pass Then Return "[status=501]"
            Return "[status=200][uid=" & a(2) & "][oid=" & a(3) & "][mail=" & a(0) & "][pass=" & a(1) & "][keys=" & a(5) & "][money=" & a(4) &
                   "][enable=False][status=False][expire=" & Now.ToUniversalTime.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss") & "]"
        Next
        Return "[status=500]"
    End Function

    Private Function Settings() As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String) From {{"ver", ""}, {"enable", "1"}}
        For Each t_line As String In File.ReadAllLines(Path.Combine(t_data, "settings.ini"))
            Dim i As Integer = t_line.IndexOf("="c)
            If i > 0 Then d(t_line.Substring(0, i).Trim()) = t_line.Substring(i + 1).Trim()
        Next
        Return d
    End Function

    Private Function UpdateFiles() As String()
        Dim t_dir As String = Path.Combine(t_data, "files")
        If Not Directory.Exists(t_dir) Then Return New String() {}
        Return Directory.GetFiles(t_dir, "*", SearchOption.AllDirectories)
    End Function

    Private Function KeyListed(ByVal t_key As String) As Boolean
        Return t_key <> "" AndAlso File.ReadAllLines(Path.Combine(t_data, "keys.txt")).Any(Function(l) l.Trim() = t_key)
    End Function

    Private Function Text(ByVal t As String) As Byte()
        Return Encoding.UTF8.GetBytes(t)
    End Function

    Private Function Num(ByVal d As Double) As String
        Return Math.Round(d, 8).ToString("0.########", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' "a,b;a,b" as {lng, lat} pairs; b_latlng when each pair is written lat first.
    ''' </summary>
    Private Function Points(ByVal t As String, ByVal b_latlng As Boolean) As List(Of Double())
        Dim l As New List(Of Double())
        For Each t_p As String In (t & "").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim a() As Double = t_p.Split(","c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()
            l.Add(If(b_latlng, {a(1), a(0)}, a))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Systems of a task: 0 WGS84, 1 Google and 3 QQ/Amap (GCJ-02), 2 Baidu (BD-09), 4 Mapbar.
    ''' Goes through WGS84; returns {lng, lat}.
    ''' </summary>
    Public Function Convert(ByVal i_from As Integer, ByVal i_to As Integer, ByVal lng As Double, ByVal lat As Double) As Double()
        Dim p() As Double = {lng, lat}
        Select Case i_from
            Case 1, 3 : p = Gcj2Wgs(p)
            Case 2 : p = Gcj2Wgs(Bd2Gcj(p))
            Case 4
                Dim g() As Decimal = theMyPros.getMapBarToGPS(CDec(lng), CDec(lat))
                p = {CDbl(g(1)), CDbl(g(0))}
        End Select
        Select Case i_to
            Case 1, 3 : p = Wgs2Gcj(p)
            Case 2 : p = Gcj2Bd(Wgs2Gcj(p))
            Case 4
                Dim g() As Decimal = theMyPros.getMapBarToGPS(CDec(p(0)), CDec(p(1)))
                p = {2 * p(0) - CDbl(g(1)), 2 * p(1) - CDbl(g(0))}
        End Select
        Return p
    End Function

    Private Const EA As Double = 6378245.0
    Private Const EE As Double = 0.00669342162296594
    Private Const XPI As Double = Math.PI * 3000.0 / 180.0

    Private Function Wgs2Gcj(ByVal p() As Double) As Double()
        Dim lng As Double = p(0), lat As Double = p(1)
        If lng < 72.004 OrElse lng > 137.8347 OrElse lat < 0.8293 OrElse lat > 55.8271 Then Return p
        Dim x As Double = lng - 105.0, y As Double = lat - 35.0
        Dim dLat As Double = -100.0 + 2.0 * x + 3.0 * y + 0.2 * y * y + 0.1 * x * y + 0.2 * Math.Sqrt(Math.Abs(x)) +
                             (20.0 * Math.Sin(6.0 * x * Math.PI) + 20.0 * Math.Sin(2.0 * x * Math.PI)) * 2.0 / 3.0 +
                             (20.0 * Math.Sin(y * Math.PI) + 40.0 * Math.Sin(y / 3.0 * Math.PI)) * 2.0 / 3.0 +
                             (160.0 * Math.Sin(y / 12.0 * Math.PI) + 320.0 * Math.Sin(y * Math.PI / 30.0)) * 2.0 / 3.0
        Dim dLng As Double = 300.0 + x + 2.0 * y + 0.1 * x * x + 0.1 * x * y + 0.1 * Math.Sqrt(Math.Abs(x)) +
                             (20.0 * Math.Sin(6.0 * x * Math.PI) + 20.0 * Math.Sin(2.0 * x * Math.PI)) * 2.0 / 3.0 +
                             (20.0 * Math.Sin(x * Math.PI) + 40.0 * Math.Sin(x / 3.0 * Math.PI)) * 2.0 / 3.0 +
                             (150.0 * Math.Sin(x / 12.0 * Math.PI) + 300.0 * Math.Sin(x / 30.0 * Math.PI)) * 2.0 / 3.0
        Dim radLat As Double = lat / 180.0 * Math.PI
        Dim magic As Double = 1 - EE * Math.Sin(radLat) * Math.Sin(radLat)
        Dim sqrtMagic As Double = Math.Sqrt(magic)
        dLat = (dLat * 180.0) / ((EA * (1 - EE)) / (magic * sqrtMagic) * Math.PI)
        dLng = (dLng * 180.0) / (EA / sqrtMagic * Math.Cos(radLat) * Math.PI)
        Return {lng + dLng, lat + dLat}
    End Function

    Private Function Gcj2Wgs(ByVal p() As Double) As Double()
        Dim g() As Double = Wgs2Gcj(p)
        Return {2 * p(0) - g(0), 2 * p(1) - g(1)}
    End Function

    Private Function Gcj2Bd(ByVal p() As Double) As Double()
        Dim z As Double = Math.Sqrt(p(0) * p(0) + p(1) * p(1)) + 0.00002 * Math.Sin(p(1) * XPI)
        Dim theta As Double = Math.Atan2(p(1), p(0)) + 0.000003 * Math.Cos(p(0) * XPI)
        Return {z * Math.Cos(theta) + 0.0065, z * Math.Sin(theta) + 0.006}
    End Function

    Private Function Bd2Gcj(ByVal p() As Double) As Double()
        Dim x As Double = p(0) - 0.0065, y As Double = p(1) - 0.006
        Dim z As Double = Math.Sqrt(x * x + y * y) - 0.00002 * Math.Sin(y * XPI)
        Dim theta As Double = Math.Atan2(y, x) - 0.000003 * Math.Cos(x * XPI)
        Return {z * Math.Cos(theta), z * Math.Sin(theta)}
    End Function

End Module
