Imports System.Net
Imports System.Windows.Forms

''' <summary>
''' The test tools (FormTest) and the rules they run: geohash, Zoom levels, regions encryption,
''' the city parsers and getMapsCityName.
''' </summary>
Public Class FormTestTests
    Implements IDisposable

    ''' <summary>
    ''' Captured when the instance is built, so Dispose can undo the SetCurrentDirectory calls that
    ''' some tests make.
    ''' </summary>
    Private ReadOnly t_cwd As String = Directory.GetCurrentDirectory()
    Private ReadOnly ft As FormTest

    Public Sub New()
        StartOnce()
        ' A fresh FormTest is created and shown for each test; its methods and buttons are then
        ' called directly.
        ft = New FormTest
        ft.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The working folder is restored before CloseAll, so later tests resolve relative paths
        ' from the start folder again.
        Directory.SetCurrentDirectory(t_cwd)
        CloseAll()
    End Sub

    ''' <summary>
    ''' The third argument is the code length in characters. Worked case for 0,0 at length 1: bits
    ''' alternate, starting with longitude. 0 ≥ 0 gives 1, 1; then 0 &lt; 90 gives 0, 0 &lt; 45
    ''' gives 0 and 0 &lt; 45 gives 0. That makes 11000 = 24, which is "s" in the geohash base-32
    ''' alphabet.
    ''' </summary>
    <Theory>
    <InlineData(42.6, -5.6, 5, "ezs42")>
    <InlineData(57.64911, 10.40744, 11, "u4pruydqqvj")>
    <InlineData(0.0, 0.0, 1, "s")>
    Public Sub GeohashEncodesKnownCodes(ByVal lat As Double, ByVal lng As Double, ByVal n As Integer, ByVal t_code As String)
        Assert.Equal(t_code, xGeocoding.ElvoVo.Geohash.Geohash.Encode(lat, lng, n))
    End Sub

    <Fact>
    Public Sub ZoomLevelsOfTheOpenTask()
        ' A new task database in its own folder is created empty by FormCreates.taskCreateFiles,
        ' and rows are then inserted into it directly.
        Dim t_db As String = Path.Combine(NewFolder(), "zoom_geo.db")
        theMyPros.myTasksTemp = New theMyPros.taskPros With {.files = t_db}
        Using fc As New FormCreates
            fc.taskCreateFiles()
        End Using
        Using cn As New SQLiteConnection("Data Source=" & t_db)
            cn.Open()
            Using cmd As New SQLiteCommand("insert into [tasks] ([ID],[LAT],[LNG]) values (@id,@lat,@lng)", cn)
                ' Rows 1 and 2 share one point and row 3 sits at 0,0. The other rows lie within
                ' 0.1 degree of row 1.
                For Each r As Double() In {New Double() {1, 39.9, 116.4}, New Double() {2, 39.9, 116.4}, New Double() {3, 0, 0}, New Double() {4, 39.8, 116.3},
                                           New Double() {5, 40.0, 116.5}, New Double() {6, 39.85, 116.35}, New Double() {7, 39.95, 116.45}, New Double() {8, 39.88, 116.42}}
                    ' AddWithValue appends, so the parameter list is cleared before each row to
                    ' avoid a second @id.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@id", CInt(r(0)))
                    cmd.Parameters.AddWithValue("@lat", r(1))
                    cmd.Parameters.AddWithValue("@lng", r(2))
                    cmd.ExecuteNonQuery()
                Next
            End Using
        End Using
        ' The new file is set as the open task in myTasks, with GeoMaps 0, before testTaskZoom
        ' runs.
        theMyPros.myTasks = New theMyPros.taskPros With {.files = t_db, .GeoMaps = 0}

        ft.testTaskZoom()

        Assert.Contains("保存 Zoom 完成", ft.TextBoxMsg.Text)
        Dim d As Dictionary(Of Long, Long) = Rows(t_db, "select [ID],[Zoom] from [tasks]").ToDictionary(Function(r) CLng(r(0)), Function(r) CLng(r(1)))
        ' The pinned results are: the repeat point, ID 2, gets 15; the 0,0 row gets 20; IDs 6 and
        ' 7 get 1; IDs 1 and 4 get 3. IDs 5 and 8 only have to fall between 3 and 14.
        Assert.Equal(15L, d(2))
        Assert.Equal(20L, d(3))
        Assert.Equal(1L, d(6))
        Assert.Equal(1L, d(7))
        Assert.All({d(1), d(4), d(5), d(8)}, Sub(z) Assert.InRange(z, 3L, 14L))
        Assert.Equal(3L, d(1))
        Assert.Equal(3L, d(4))
    End Sub

    ''' <summary>
    ''' Button4 and Button5 use E:\Pub\... paths. Under Mono the file is opened as E:/Pub/...
    ''' below the working folder, while File.Exists looks for the name as written: links with
    ''' those names point at the files.
    ''' </summary>
    <Fact>
    Public Sub RegionsEncryptAndDecryptRoundTrip()
        Dim t_dir As String = NewFolder()
        ' A real E:/Pub folder is made under t_dir, where "E:" is just a folder name, and the
        ' plain text file goes into it.
        Directory.CreateDirectory(Path.Combine(t_dir, "E:", "Pub"))
        File.WriteAllText(Path.Combine(t_dir, "E:", "Pub", "region_156.txt"), "# test #" & vbLf & "110105000000,110100000000,3,朝阳区,北京市 朝阳区,39.9215,116.4431,0,0,0,0,0,0,0" & vbLf)
        For Each t_name As String In {"region_156.txt", "region_156.dbg"}
            ' For each name, a symlink literally named with backslashes points at the slash path.
            ' The .dbg link targets a file that does not exist yet, so writing through it creates
            ' that file in E:/Pub.
            Process.Start(New ProcessStartInfo("ln", "-s ""E:/Pub/" & t_name & """ ""E:\Pub\" & t_name & """") With {.WorkingDirectory = t_dir, .UseShellExecute = False}).WaitForExit()
        Next
        ' From here on, relative names resolve under t_dir for both forms of the path.
        Directory.SetCurrentDirectory(t_dir)

        ft.testEncryptRegions()
        Assert.Equal("OK 加密行政区: E:\Pub\region_156.dbg", ft.TextBoxMsg.Text)
        ' The encrypted .dbg must differ byte for byte from the source text.
        Assert.NotEqual(File.ReadAllBytes(Path.Combine(t_dir, "E:", "Pub", "region_156.txt")), File.ReadAllBytes(Path.Combine(t_dir, "E:", "Pub", "region_156.dbg")))
        ft.testDecryptRegions()
        ' The decrypted output starts with the data line; the "# test #" line of the source does
        ' not come first.
        Assert.StartsWith("OK 解密行政区: " & vbCrLf & "110105000000,110100000000,3,朝阳区,北京市 朝阳区,39.9215,116.4431,0,0,0,0,0,0,0", ft.TextBoxMsg.Text)
    End Sub

    <Fact>
    Public Sub ButtonsJoinLinesAndParseCities()
        ' The empty line between b and c is dropped, so three items are joined.
        ft.TextBox1.Text = "a" & vbLf & "b" & vbLf & vbLf & "c"
        ft.RadioButton2.Checked = True
        ft.Button1.PerformClick()
        ' RadioButton2 wraps each item in double quotes, while RadioButton1 joins them bare.
        Assert.Equal("""a"",""b"",""c""", ft.TextBoxMsg.Text)
        ft.RadioButton1.Checked = True
        ft.Button1.PerformClick()
        Assert.Equal("a,b,c", ft.TextBoxMsg.Text)
        ft.Button2.PerformClick()
        ' Button2 clears the input box.
        Assert.Equal("", ft.TextBox1.Text)

        ' The input holds two JSON objects. The output takes each city name and drops its trailing
        ' 市.
        ft.TextBox1.Text = "{""province"":""浙江省"",""city"":""杭州市"",""citycode"":""0571""},{""province"":""广东省"",""city"":""深圳市"",""citycode"":""0755""}"
        ft.testAmapCityCode()
        Assert.Equal("杭州,深圳", ft.TextBoxMsg.Text)
        ' Names run straight into numeric codes. The output keeps 北京 and 上海 without 市, shortens
        ' 阿里地区 to 阿里 and omits the 省直辖县级行政区划 entry.
        ft.TextBox1.Text = "北京市131上海市289省直辖县级行政区划999阿里地区105"
        ft.testBaiduCityCode()
        Assert.Equal("北京,上海,阿里", ft.TextBoxMsg.Text)
        ft.TextBox1.Text = ""
        ft.testBaiduCityCode()
        ' Empty input gives a message instead of an empty result.
        Assert.Equal("内容为空", ft.TextBoxMsg.Text)
    End Sub

    <Fact>
    Public Sub CityNamesFromCityAddressOrName()
        ' The arguments after the first are city, address and name. A set city field wins, with 市
        ' or 省 dropped.
        Assert.Equal("兰州", theMyPros.getMapsCityName(4, "兰州市", "", ""))
        Assert.Equal("广东", theMyPros.getMapsCityName(4, "广东省", "", ""))
        ' With no city, the city is taken from the address, after the province when one leads it.
        Assert.Equal("兰州", theMyPros.getMapsCityName(4, "", "甘肃省兰州市城关区南滨河东路637号", ""))
        Assert.Equal("北京", theMyPros.getMapsCityName(4, "", "北京市东城区东板桥东巷2号院", ""))
        ' When the address holds no city, the name is searched instead.
        Assert.Equal("兰州", theMyPros.getMapsCityName(4, "", "138号", "四川长虹电器股份有限公司兰州销售分公司"))
        Assert.Equal("宁乡", theMyPros.getMapsCityName(4, "", "青上路162号附近", "宁乡县司法局青山桥司法所"))
        ' "0" in every field yields an empty string.
        Assert.Equal("", theMyPros.getMapsCityName(4, "0", "0", "0"))
        ' A first argument of -1 with True as the last argument returns a trace: the city, then
        ' the address and the name in brackets.
        Assert.Equal("上海 = [上海市嘉定区新甸路][]", theMyPros.getMapsCityName(-1, "", "上海市嘉定区新甸路", "", True))
        ft.Button9.PerformClick()
        WaitWorker(ft)
        ' Button9 runs its cases on a worker, and 13 non-empty result lines are expected.
        Assert.Equal(13, ft.TextBoxMsg.Text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    ''' <summary>
    ''' Button3 without a database: with a config file (F:\VS\xConfig.ini, linked as above) and
    ''' without one it ends in its own connection error.
    ''' </summary>
    <Fact>
    Public Sub RegionsExportEndsInItsConnectionError()
        Dim t_dir As String = NewFolder()
        Directory.SetCurrentDirectory(t_dir)
        ' initMyAppConfig is called with no config file under the new working folder, and the
        ' export then fails to connect.
        FormTest.initMyAppConfig()
        ft.expRegions()
        Assert.StartsWith("数据连接失败：", ft.TextBoxMsg.Text)

        Directory.CreateDirectory(Path.Combine(t_dir, "F:", "VS"))
        ' The config points sqlLocal at a named pipe that does not exist, so the connection still
        ' fails, now with a configured source.
        File.WriteAllText(Path.Combine(t_dir, "F:", "VS", "xConfig.ini"), "[sqlLocal]Data Source=np:\\.\pipe\none\sql\query;Initial Catalog=geo;User ID=sa;Password=x[/sqlLocal]")
        Process.Start(New ProcessStartInfo("ln", "-s ""F:/VS/xConfig.ini"" ""F:\VS\xConfig.ini""") With {.WorkingDirectory = t_dir, .UseShellExecute = False}).WaitForExit()
        FormTest.initMyAppConfig()
        ' Confirms that the linked file was read into theCFG.
        Assert.StartsWith("Data Source=np:", FormTest.theCFG.sqlLocal)
        ft.expRegions()
        Assert.StartsWith("数据连接失败：", ft.TextBoxMsg.Text)
        ' No region text file is written when the connection fails.
        Assert.False(File.Exists(Path.Combine(t_dir, "E:", "Pub", "region_156.txt")))
    End Sub

    <Fact>
    Public Sub TemplatesArePublishedEncrypted()
        ' The source template goes into a new folder under the application's startup path.
        Dim t_new As String = Path.Combine(Application.StartupPath, "new")
        Directory.CreateDirectory(t_new)
        File.WriteAllText(Path.Combine(t_new, "maps0_20261201.htm"), "<html>map 0</html>")
        ft.Button6.PerformClick()
        ' The version is today's date as yyyyMMdd, not the stamp in the source file name.
        Dim t_ver As String = Now.ToString("yyyyMMdd")
        Assert.Equal("完成创建 版本号=" & t_ver, ft.TextBoxMsg.Text)
        ' The published file in xdb is named from the template prefix and the version. It holds
        ' the template encrypted with the web key and IV; TrimEnd drops any trailing line break
        ' from the loaded text.
        Assert.Equal(XCommons.myEncrypts("<html>map 0</html>", theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB), XCommons.loadTextFile(Path.Combine(Application.StartupPath, "xdb", "maps0_" & t_ver & ".txt")).TrimEnd())
    End Sub

    <Fact>
    Public Sub QQCheckAsksTheStandIn()
        Dim p_old As IWebProxy = WebRequest.DefaultWebProxy
        ' Port 0 lets the system pick a free port, and LocalEndpoint gives the real one for the
        ' proxy URL. The listener is given the data folder next to the test binaries.
        Dim ls As Sockets.TcpListener = ServiceStandIn.ServiceStandIn.Start(0, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Try
            ' Every WebRequest that uses the default proxy now goes to the listener.
            WebRequest.DefaultWebProxy = New WebProxy("http://" & ls.LocalEndpoint.ToString())
            theMyPros.myMapsAPIs.qq = "QQ012-ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
            ft.Button11.PerformClick()
            ' The result starts with ok=0 and carries the callback response from the listener.
            Assert.StartsWith("ok=0,|", ft.TextBoxMsg.Text)
            Assert.Contains("callback({status:0,message:,locations:[{lat:32.7", ft.TextBoxMsg.Text)
        Finally
            ' Stopping the listener and restoring the proxy in Finally keeps later tests off the
            ' closed port, even when an assert fails.
            ls.Stop()
            WebRequest.DefaultWebProxy = p_old
        End Try
    End Sub

End Class
