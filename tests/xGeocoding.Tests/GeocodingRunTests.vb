Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The geocoding run (FormMain.myTaskStartGeo with x_id 11) on small task files: conversions
''' against the service stand-in the test starts, regions from a file made with the loader's own
''' key strings.
''' </summary>
Public Class GeocodingRunTests
    Implements IDisposable

    ''' <summary>
    ''' Started for each test instance in the constructor and stopped in Dispose.
    ''' </summary>
    Private ReadOnly ls As Sockets.TcpListener
    ''' <summary>
    ''' Field initialisers run before the constructor body, so this holds the proxy in force before
    ''' the listener's proxy replaces it.
    ''' </summary>
    Private ReadOnly p_old As IWebProxy = WebRequest.DefaultWebProxy
    ''' <summary>
    ''' Each instance gets its own folder, shared by the task database and the regions file.
    ''' </summary>
    Private ReadOnly t_dir As String = NewFolder()

    Public Sub New()
        StartOnce()
        ls = ServiceStandIn.ServiceStandIn.Start(0, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        WebRequest.DefaultWebProxy = New WebProxy("http://" & ls.LocalEndpoint.ToString())
        ' Any regions connection left open by an earlier test is closed, and the region load flags
        ' and path are cleared, so each run starts with no regions loaded. The new array has five
        ' False entries.
        If theMyPros.rdbConn.State = ConnectionState.Open Then theMyPros.rdbConn.Close()
        theMyPros.myDatasLoad.regions = False
        theMyPros.myDatasLoad.regionsIndex = False
        theMyPros.myDatasLoad.regionsIndexXY = New Boolean(4) {}
        theMyPros.myFilePaths.Regions = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        ls.Stop()
        ' Paid is shared state, reset so the next test starts unpaid.
        ServiceStandIn.ServiceStandIn.Paid = False
        WebRequest.DefaultWebProxy = p_old
    End Sub

    ''' <summary>
    ''' A blank task file with the given output systems and rows (XID, LAT, LNG, Address[, B_GEO]);
    ''' B_GEO is 1 unless given.
    ''' </summary>
    Private Function MakeTask(ByVal t_outputs As String, ByVal a_rows As Object()()) As String
        ' Creates the file with FormCreates, writes the output list to config row 22, inserts the
        ' rows and makes the file the open task.
        theMyPros.myTasksTemp = New theMyPros.taskPros With {.files = Path.Combine(t_dir, "run_geo.db")}
        Using fc As New FormCreates
            fc.taskCreateFiles()
        End Using
        Using cn As New SQLiteConnection("Data Source=" & theMyPros.myTasksTemp.files)
            cn.Open()
            Using cmd As New SQLiteCommand("update [cfg] set [Values] = @v where [ID] = 22", cn)
                cmd.Parameters.AddWithValue("@v", t_outputs)
                cmd.ExecuteNonQuery()
                For Each r As Object() In a_rows
                    ' XID picks the coordinate columns through n_lat and n_lng, and a negative XID
                    ' falls back to index 0. For example, the address-only row with XID -1 writes
                    ' its 0,0 into n_lat(0) and n_lng(0).
                    Dim i_s As Integer = Math.Max(CInt(r(0)), 0)
                    ' The same command object is reused, with its text and parameters replaced for
                    ' each row.
                    cmd.CommandText = "insert into [tasks] ([XID],[" & theMyPros.n_lat(i_s) & "],[" & theMyPros.n_lng(i_s) & "],[Address],[B_GEO],[B_RID]) values (@x,@lat,@lng,@a,@geo,@rid)"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@x", r(0))
                    cmd.Parameters.AddWithValue("@lat", r(1))
                    cmd.Parameters.AddWithValue("@lng", r(2))
                    cmd.Parameters.AddWithValue("@a", r(3))
                    ' A row with a fifth value sets B_GEO itself; otherwise B_GEO is 1.
                    cmd.Parameters.AddWithValue("@geo", If(r.Length > 4, r(4), 1))
                    ' B_RID is 0 for a negative XID and 1 otherwise.
                    cmd.Parameters.AddWithValue("@rid", If(CInt(r(0)) < 0, 0, 1))
                    cmd.ExecuteNonQuery()
                Next
            End Using
        End Using
        ' myTasks points at the same file, so Run works on it.
        theMyPros.myTasks = New theMyPros.taskPros With {.files = theMyPros.myTasksTemp.files}
        Return theMyPros.myTasks.files
    End Function

    ''' <summary>
    ''' xdb\region_156_YYYYMMDD.dbg: the region lines encrypted as theMyPros.loadMyDataGDB reads them.
    ''' </summary>
    Private Sub MakeRegions()
        ' Two lines of 14 comma-separated fields follow a # header line.
        Dim t_lines As String = "# test regions #" & vbLf &
            "110105000000,110100000000,3,朝阳区,北京市 朝阳区,39.9215,116.4431,39.9229,116.4493,39.9288,116.4558,39.9229,116.4493,0" & vbLf &
            "110101000000,110100000000,3,东城区,北京市 东城区,39.9288,116.4160,39.9302,116.4222,39.9361,116.4287,39.9302,116.4222,0" & vbLf
        Dim md5 As New MD5CryptoServiceProvider()
        Dim rm As New RijndaelManaged()
        Dim a_in() As Byte = Encoding.UTF8.GetBytes(t_lines)
        ' MD5 of each UTF-8 string gives 16 bytes, used as the Rijndael key and IV. With the
        ' default 128-bit block this is AES-128, using the class defaults for mode and padding.
        Dim a_out() As Byte = rm.CreateEncryptor(md5.ComputeHash(Encoding.UTF8.GetBytes("REGIONS_KEY_PLACEHOLDER")), md5.ComputeHash(Encoding.UTF8.GetBytes("REGIONS_IV_PLACEHOLDER"))).TransformFinalBlock(a_in, 0, a_in.Length)
        ' The path is stored in myFilePaths.Regions so the run can find the file.
        theMyPros.myFilePaths.Regions = Path.Combine(t_dir, "region_156_20261215.dbg")
        File.WriteAllBytes(theMyPros.myFilePaths.Regions, a_out)
    End Sub

    Private Function Run() As FormMain
        Dim fm As New FormMain
        fm.Show()
        ' x_id is set before myTaskStartGeo is called.
        fm.x_id = 11
        fm.myTaskStartGeo()
        WaitWorker(fm)
        Return fm
    End Function

    <Fact>
    Public Sub RunConvertsTheWaitingRowsAndTagsRegions()
        ' The third row as importTask writes it for GeoType 3 (coordinates and address): B_GEO 0.
        Dim t_db As String = MakeTask("0,1,4", {New Object() {0, 39.9, 116.4, "0"}, New Object() {0, 39.92, 116.45, "0"}, New Object() {0, 39.93, 116.42, "北京市东城区", 0}})
        MakeRegions()
        theMyPros.myUserInfo = New theMyPros.myUser With {.uid = 1001, .key = "K1001DEMO"}
        ' The user info and Paid together let the conversion service answer.
        ServiceStandIn.ServiceStandIn.Paid = True
        Dim fm As FormMain = Run()

        ' All three rows are converted, none is left waiting, and all three are tagged with a
        ' region.
        Assert.StartsWith("坐标转换 = 3 行完成, 0 行仍待转换" & vbNewLine & "地区标记 = 3 行", fm.TextBoxMsg.Text)
        Dim l As List(Of Object()) = Rows(t_db, "select [LAT],[LNG],[LATG],[LNGG],[LATM],[LNGM],[B_GEO],[RID],[RIDS],[Region],[B_RID] from [tasks] order by [ID]")
        ' Each row keeps its LAT/LNG, gains converted coordinate pairs and ends with B_GEO 0 and
        ' B_RID 0. RIDS is RID divided by 1,000,000, so 110101000000 gives 110101.
        Assert.Equal(New Object() {39.9D, 116.4D, 39.90140353D, 116.40624278D, 39.90085D, 116.39545D, 0L, 110101000000L, 110101L, "北京市 东城区", 0L}, l(0))
        Assert.Equal(New Object() {39.92D, 116.45D, 39.921355D, 116.45617901D, 39.92081D, 116.44513D, 0L, 110105000000L, 110105L, "北京市 朝阳区", 0L}, l(1))
        Assert.Equal(New Object() {39.93D, 116.42D, 39.93139817D, 116.42623662D, 39.93074D, 116.41521D, 0L, 110101000000L, 110101L, "北京市 东城区", 0L}, l(2))
        Assert.True(fm.MenuStrip1.Enabled)
    End Sub

    ''' <summary>
    ''' Unpaid, the conversion service converts nothing, and Baidu is https and can't be reached:
    ''' their rows wait. Address-only rows wait for a map search. Without a regions file the run
    ''' says so and goes on.
    ''' </summary>
    <Fact>
    Public Sub UnreachableSystemsAndAddressesWait()
        ' The output systems are 0,2, with one coordinate row under XID 1 and one address-only row
        ' under XID -1.
        Dim t_db As String = MakeTask("0,2", {New Object() {1, 39.90140353, 116.40624278, "0"}, New Object() {-1, 0, 0, "北京市朝阳区建国路10号"}})
        Dim fm As FormMain = Run()

        Assert.Contains("坐标转换 = 0 行完成, 1 行仍待转换", fm.TextBoxMsg.Text)
        Assert.Contains("LAT/LNG 转换失败 = 1 行" & vbNewLine & "LATB/LNGB 转换失败 = 1 行", fm.TextBoxMsg.Text)
        Assert.Contains("百度、腾讯坐标转换接口 (https) 无法访问", fm.TextBoxMsg.Text)
        Assert.Contains("只有地址的 1 行需要地图搜索", fm.TextBoxMsg.Text)
        Assert.Contains("没有地区库文件，跳过地区标记。", fm.TextBoxMsg.Text)
        Dim l As List(Of Object()) = Rows(t_db, "select [LAT],[LNG],[LATB],[B_GEO] from [tasks] order by [ID]")
        ' Both rows keep B_GEO 1 and zero LAT, LNG and LATB, so nothing was converted or searched.
        Assert.Equal(New Object() {0D, 0D, 0D, 1L}, l(0))
        Assert.Equal(New Object() {0D, 0D, 0D, 1L}, l(1))
    End Sub

End Class
