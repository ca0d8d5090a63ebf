Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.Common
Imports System.Data.SQLite

''' <summary>
''' Keeps the program's shared state and the helpers built on it: the current task settings, the
''' signed-in user, file paths, map API keys and one shared in-memory SQLite connection.
''' readTasksConfig fills myTasks from the cfg table of the task database, and initMapsAPIKey fills
''' myMapsAPIs from a key file. initDataRegions decrypts the region file through loadMyDataGDB and
''' loads it into a Regions table on rdbConn/rdbCmd. initDataRegionsIndex and initDataRegionsIndexXY
''' then build indexes through the same command, so they work only after that load has succeeded.
''' The coordinate conversions use online services or a local formula, and each returns {status,
''' longitudes, latitudes} with status "200" on success and "0" otherwise; the other helpers measure
''' distance, find the newest numbered file, translate status codes and pick a city name out of
''' address text.
''' </summary>
Public Class theMyPros

    ''' <summary>
    ''' readTasksConfig writes into this structure, and it reads myTasks.files, so the path must be
    ''' set before that call.
    ''' </summary>
    Public Shared myTasks As taskPros                       '任务-属性
    Public Shared myTasksTemp As taskPros                   '临时-任务
    ''' <summary>
    ''' The flags here let each initData routine run only once; regionsIndexXY must be allocated
    ''' with at least four elements before initDataRegionsIndexXY indexes it.
    ''' </summary>
    Public Shared myDatasLoad As myThesDatas                '数据-加载
    ''' <summary>
    ''' convertXYGPSspg sends uid and key from this value with each request.
    ''' </summary>
    Public Shared myUserInfo As myUser                      '登录用户信息
    Public Shared rdbFactory As DbProviderFactory = System.Data.SQLite.SQLiteFactory.Instance
    ''' <summary>
    ''' One connection shared by the whole class: initDataRegions sets its connection string and
    ''' opens it on an in-memory database.
    ''' </summary>
    Public Shared rdbConn As DbConnection = rdbFactory.CreateConnection()
    ''' <summary>
    ''' Shared command bound to rdbConn by initDataRegions, and reused by both index routines; its
    ''' CommandText is overwritten by each statement.
    ''' </summary>
    Public Shared rdbCmd As New SQLiteCommand
    Public Shared myTables As myTablesGeo
    Public Shared myFilePaths As myFilePath
    Public Shared myMapsAPIs As myMapsAPI
    Public Shared appStop As Boolean = False

    '坐标字段
    Public Shared n_lat() As String = {"LAT", "LATG", "LATB", "LATQ", "LATM"}
    ''' <summary>
    ''' Parallel to n_lat: position k names the latitude/longitude column pair for coordinate type
    ''' k, e.g. 2 gives LATB/LNGB; the Regions table only creates the columns for positions 0 to 3.
    ''' </summary>
    Public Shared n_lng() As String = {"LNG", "LNGG", "LNGB", "LNGQ", "LNGM"}

    Public Shared AES_KEY_WEB As String = "WEB_AES_KEY_PLACEHOLDER"
    Public Shared AES_IV_WEB As String = "WEB_AES_IV_PLACEHOLDER"
    Public Shared URL_WEB As String = "http://app.geoservice.example/__app/v2/"

    '坐标类型字段
    Public Shared Function getMapLatLngType(ByVal i_x As Integer) As Integer
        ' Types 0 to 3 come back unchanged, type 4 is folded onto 3, and any other input gives -1
        ' (for example 7 gives -1).
        getMapLatLngType = -1
        Select Case i_x
            Case 0 : getMapLatLngType = i_x
            Case 1 : getMapLatLngType = i_x
            Case 2 : getMapLatLngType = i_x
            Case 3 : getMapLatLngType = i_x
            Case 4 : getMapLatLngType = 3
        End Select
    End Function

    '读取任务配置
    Public Shared Function readTasksConfig() As Integer

        ' Both fields are reset before reading so nothing from a previously loaded task survives;
        ' if the read fails, Configs stays False.
        myTasks.Configs = False
        ' Five slots, one per coordinate type; slot k becomes k only when k is listed in the
        ' ExportLatLng setting, otherwise it stays -1.
        myTasks.ExportLatLng = New Integer() {-1, -1, -1, -1, -1}

        '检测任务库是否存在
        If Not System.IO.File.Exists(myTasks.files) Then
            myShowErrorMessages("任务数据库不存在：" & vbNewLine & myTasks.files)
            Return 0
        End If

        ' A local connection, separate from rdbConn, so reading the task settings never touches
        ' the shared in-memory region data.
        Dim dbFactory As DbProviderFactory = System.Data.SQLite.SQLiteFactory.Instance
        Dim dbConn As DbConnection = dbFactory.CreateConnection()
        Dim dbCmd As New SQLiteCommand
        Dim rdr As SQLiteDataReader

        Try
            dbConn.ConnectionString = "Data Source=" & myTasks.files
            dbConn.Open()
            dbCmd.CommandTimeout = 600
            dbCmd.Connection = dbConn
        Catch ex As Exception
            dbCmd.Dispose()
            dbConn.Dispose()
            myShowErrorMessages("连接任务数据库时：" & vbNewLine & ex.Message.ToString)
            Return 0
        End Try

        Dim msgx As String = ""
        Try
            Dim ik As Integer
            Dim kv As String
            ' Each cfg row is one key/value pair: ID picks the myTasks field through cfgIDs and
            ' Values supplies the text; rows with IDs not listed below are ignored.
            dbCmd.CommandText = "select * from [cfg]"
            rdr = dbCmd.ExecuteReader
            If rdr.HasRows Then
                While rdr.Read
                    ik = rdr("ID")
                    kv = rdr("Values")
                    Select Case ik
                        Case cfgIDs.SourceType : myTasks.SourceType = kv
                        Case cfgIDs.SourceFiles : myTasks.SourceFiles = kv
                        Case cfgIDs.SourceLatLng : myTasks.SourceLatLng = kv
                        Case cfgIDs.TableName : myTasks.TableName = kv
                        Case cfgIDs.sqlServer : myTasks.sqlServer = kv
                        Case cfgIDs.sqlDatabase : myTasks.sqlDatabase = kv
                        Case cfgIDs.sqlUID : myTasks.sqlUID = kv
                        ' IDs 17 to 19 are matched so that they fall into no other case, and
                        ' nothing is stored for them.
                        Case 17 '密码敏感
                        Case 18
                        Case 19
                        ' GeoType and GeoMaps take the value only when it is a single digit;
                        ' otherwise they keep their earlier values.
                        Case cfgIDs.GeoType : If XCommons.isTest("^[0-9]{1}$", kv, False) Then myTasks.GeoType = kv
                        Case cfgIDs.GeoMaps : If XCommons.isTest("^[0-9]{1}$", kv, False) Then myTasks.GeoMaps = kv
                        Case cfgIDs.ExportLatLng
                            ' The pattern is anchored only at the start. Wrapping the value in
                            ' commas lets each ",k," search match whole items: "0,12" becomes
                            ' ",0,12,", so slot 0 is set while slots 1 and 2 stay -1.
                            If XCommons.isTest("^[0-9\,]{1,10}", kv, False) Then
                                kv = "," & kv & ","
                                If kv.IndexOf(",0,") <> -1 Then myTasks.ExportLatLng(0) = 0
                                If kv.IndexOf(",1,") <> -1 Then myTasks.ExportLatLng(1) = 1
                                If kv.IndexOf(",2,") <> -1 Then myTasks.ExportLatLng(2) = 2
                                If kv.IndexOf(",3,") <> -1 Then myTasks.ExportLatLng(3) = 3
                                If kv.IndexOf(",4,") <> -1 Then myTasks.ExportLatLng(4) = 4
                            End If
                        ' VB converts the text to Boolean here; text it cannot convert raises an
                        ' exception, which is caught below and turns the result into 0.
                        Case cfgIDs.Configs : myTasks.Configs = kv
                    End Select
                End While
            End If
            rdr.Close()
        Catch ex As Exception
            msgx = vbNewLine & ex.Message.ToString
        Finally
            ' The Finally block closes and disposes the connection on both the success path and
            ' the error path.
            dbConn.Close()
            dbConn.Dispose()
        End Try

        ' Return value: 1 when the settings were read, 0 after an error message has already been
        ' shown to the user.
        If Not msgx = "" Then
            myShowErrorMessages("连接任务数据库时：" & msgx)
            Return 0
        End If

        Return 1
    End Function

    '加载地图API KEY
    Public Shared Sub initMapsAPIKey()
        Dim f_p, t_txt, t_key As String
        Dim i_n As Integer = 0
        f_p = myFilePaths.MapsApiKey
        ' All three keys are cleared first, so a missing or rejected entry leaves its key empty
        ' rather than stale.
        myMapsAPIs.baidu = ""
        myMapsAPIs.qq = ""
        myMapsAPIs.amap = ""
        If System.IO.File.Exists(f_p) Then
            t_txt = XCommons.loadTextFile(f_p)
            If Not t_txt = "" Then
                ' Angle brackets, ampersands and both quote characters are removed from the whole
                ' file text before the key entries are searched.
                t_txt = System.Text.RegularExpressions.Regex.Replace(t_txt, "[\<\>\&'""]", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Entries have the form [baidu=value]. The captured value must also pass the
                ' provider's myRegular pattern before it is stored and counted in i_n.
                If XCommons.isTest("\[baidu\=(.[^\[\]]*)\]", t_txt, False) Then
                    t_key = System.Text.RegularExpressions.Regex.Match(t_txt, "\[baidu\=(.[^\[\]]*)\]").Groups(1).Value
                    If XCommons.isTest(myRegular.keyBaidu, t_key, False) Then
                        myMapsAPIs.baidu = t_key
                        i_n += 1
                    End If
                End If
                If XCommons.isTest("\[qq\=(.[^\[\]]*)\]", t_txt, False) Then
                    t_key = System.Text.RegularExpressions.Regex.Match(t_txt, "\[qq\=(.[^\[\]]*)\]").Groups(1).Value
                    If XCommons.isTest(myRegular.keyQQ, t_key, False) Then
                        myMapsAPIs.qq = t_key
                        i_n += 1
                    End If
                End If
                If XCommons.isTest("\[amap\=(.[^\[\]]*)\]", t_txt, False) Then
                    t_key = System.Text.RegularExpressions.Regex.Match(t_txt, "\[amap\=(.[^\[\]]*)\]").Groups(1).Value
                    If XCommons.isTest(myRegular.keyAmap, t_key, False) Then
                        myMapsAPIs.amap = t_key
                        i_n += 1
                    End If
                End If
                ' Map use is enabled when at least one key was accepted; if the file exists but is
                ' empty, Enable keeps whatever value it had before.
                If i_n > 0 Then
                    myMapsAPIs.Enable = True
                Else
                    myMapsAPIs.Enable = False
                End If
            End If
        Else
            myMapsAPIs.Enable = False
        End If
    End Sub

    '加载数据-地区-创建索引
    Public Shared Sub initDataRegionsIndex()
        ' The flag is set only after both indexes are created, so a failed attempt can be
        ' repeated; this needs the Regions table created by initDataRegions.
        If myDatasLoad.regionsIndex = True Then Exit Sub
        Try
            rdbCmd.CommandText = "CREATE INDEX ixFID on Regions (FID);"
            rdbCmd.ExecuteNonQuery()
            rdbCmd.CommandText = "CREATE INDEX ixIC on Regions (I_C);"
            rdbCmd.ExecuteNonQuery()
            myDatasLoad.regionsIndex = True
            myDatasLoad.errMessages = ""
        Catch ex As Exception
            myDatasLoad.errMessages = "地区库FID索引失败" & ex.Message.ToString
        End Try
        GC.Collect()
    End Sub

    '加载数据-地区-创建坐标索引
    Public Shared Sub initDataRegionsIndexXY(ByVal i_xy As Integer)
        ' Only types 0 to 3 have coordinate columns in Regions, so type 4 returns without doing
        ' anything.
        If i_xy > 3 Then Exit Sub
        If myDatasLoad.regionsIndexXY(i_xy) = True Then Exit Sub
        ' Index names are parallel to n_lng/n_lat, e.g. i_xy = 2 creates ixOB on (LNGB, LATB).
        Dim a_ix() As String = {"ixOX", "ixOG", "ixOB", "ixOQ"}
        Try
            ' sqlite_master is checked first because CREATE INDEX on a name that already exists
            ' fails; when the index exists, the flag is still set.
            rdbCmd.CommandText = "SELECT count(*) FROM sqlite_master WHERE type = 'index' and name = '" & a_ix(i_xy) & "';"
            If Convert.ToInt32(rdbCmd.ExecuteScalar()) < 1 Then
                rdbCmd.CommandText = "CREATE INDEX " & a_ix(i_xy) & " on Regions (" & n_lng(i_xy) & ", " & n_lat(i_xy) & ");"
                rdbCmd.ExecuteNonQuery()
            End If
            myDatasLoad.regionsIndexXY(i_xy) = True
            myDatasLoad.errMessages = ""
        Catch ex As Exception
            myDatasLoad.errMessages = "地区库坐标索引失败" & ex.Message.ToString
        End Try
    End Sub

    '加载数据-地区
    Public Shared Sub initDataRegions()

        ' Runs once per process, and returns silently when the region file is missing.
        If myDatasLoad.regions = True Then Exit Sub
        If Not System.IO.File.Exists(myFilePaths.Regions) Then Exit Sub

        ' The whole file is decrypted into memory; an empty array means decryption failed, and
        ' loadMyDataGDB has already stored the reason in errMessages.
        Dim b_data() As Byte = loadMyDataGDB(myFilePaths.Regions, "REGIONS_KEY_PLACEHOLDER", "REGIONS_IV_PLACEHOLDER")
        ' Returning here leaves rdbConn unopened, so the index routines will fail until a later
        ' load succeeds.
        If b_data.Length < 1 Then Exit Sub

        Try
            ' An in-memory SQLite database exists only while this connection stays open; closing
            ' rdbConn discards every loaded region row.
            rdbConn.ConnectionString = "Data Source=:memory:;Version=3;New=True;"
            rdbConn.Open()
            rdbCmd.CommandTimeout = 600
            rdbCmd.Connection = rdbConn
        Catch ex As Exception
            rdbConn.Dispose()
            myDatasLoad.errMessages = "内存数据库失败" & ex.Message.ToString
            GC.Collect()
            Exit Sub
        End Try

        '创建表
        Try
            ' Fourteen columns, matching placeholders @0 to @13 in the insert below: ID, FID, I_C,
            ' two text fields, four latitude/longitude pairs and B_Z.
            rdbCmd.CommandText = "create table [Regions] ([ID] INTEGER(12) NOT NULL PRIMARY KEY,"
            rdbCmd.CommandText &= "[FID] INTEGER NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[I_C] INTEGER(1) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[T_TT] TEXT(120) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[T_TS] TEXT(255) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LAT] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LNG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LATG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LNGG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LATB] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LNGB] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LATQ] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[LNGQ] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            rdbCmd.CommandText &= "[B_Z] INTEGER(1) NOT NULL DEFAULT 0"
            rdbCmd.CommandText &= ")"
            rdbCmd.ExecuteNonQuery()
            rdbCmd.Parameters.Add(rdbCmd.CreateParameter())
            rdbCmd.CommandText = "insert into [Regions] ([ID],[FID],[I_C],[T_TT],[T_TS],[LAT],[LNG],[LATG],[LNGG],[LATB],[LNGB],[LATQ],[LNGQ],[B_Z]) " &
                                 "values (@0,@1,@2,@3,@4,@5,@6,@7,@8,@9,@10,@11,@12,@13)"

            ' The decrypted bytes are decoded as UTF-8, written back into the same buffer, rewound
            ' and then read as text lines.
            Dim m_Stream As New System.IO.MemoryStream(b_data)
            Dim m_sWriter As New System.IO.StreamWriter(m_Stream)
            m_sWriter.Write(System.Text.Encoding.UTF8.GetString(b_data))
            m_sWriter.Flush()
            m_Stream.Position = 0
            Dim o_sReader As New System.IO.StreamReader(m_Stream, System.Text.Encoding.UTF8)

            Dim adr As String
            Dim adrs() As String
            ' Each non-empty line is split on commas, and lines with fewer than 14 fields are
            ' skipped. Field i is bound to @i, so a 14-field line fills ID through B_Z in order.
            While (o_sReader.Peek > -1)
                adr = o_sReader.ReadLine
                If Not adr = "" Then
                    adrs = adr.Split(",")
                    If adrs.Length > 13 Then
                        For i As Integer = 0 To adrs.Length - 1
                            ' Values are bound as text; SQLite's column affinity stores numeric
                            ' text in the INTEGER and DECIMAL columns as numbers.
                            rdbCmd.Parameters.AddWithValue("@" & i, adrs(i))
                        Next
                        rdbCmd.ExecuteNonQuery()
                    End If
                End If
            End While
            o_sReader.Close()
            o_sReader.Dispose()
            m_sWriter.Close()
            m_sWriter.Dispose()
            m_Stream.Close()
            m_Stream.Dispose()

            ' Set only after every line has been inserted; any exception leaves the flag False and
            ' records the message instead.
            myDatasLoad.regions = True
            myDatasLoad.errMessages = ""
        Catch ex As Exception
            myDatasLoad.errMessages = "创建表和数据失败" & ex.Message.ToString
        End Try
        GC.Collect()
    End Sub

    '坐标系转换-百度
    Public Shared Function convertXYBaidu(ByVal i_from As Integer, ByVal t_lnglat As String) As String()
        Dim i_x As String
        Dim a_lngs, a_lats As String
        a_lngs = ""
        a_lats = ""

        '百度:1.GPS设备获取的角度坐标,wgs84坐标 2.GPS设备获取的米制坐标、sogou地图所用坐标 3.google地图、soso地图、aliyun地图、mapabc地图和amap地图所用坐标 4.3中列表地图坐标对应的米制坐标
        Dim i_maps As String
        ' Maps the program's coordinate types to the service's source codes (0→1, 1 and 3→3, 2→5,
        ' 4→7), while the request always asks for target 5. Any other type returns {0,"",""}
        ' without a network call.
        Select Case i_from
            Case 0 : i_maps = 1
            Case 1, 3 : i_maps = 3
            Case 2 : i_maps = 5
            Case 4 : i_maps = 7
            Case Else : Return New String() {0, "", ""}
        End Select

        Try
            ' Points arrive as "lng,lat;lng,lat"; trailing semicolons are removed before the list
            ' goes into the query string.
            t_lnglat = System.Text.RegularExpressions.Regex.Replace(t_lnglat, "\;+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            '{"status":0,"result":[{"x":108.49157150319,"y":34.357889943849},{"x":108.49301418704,"y":34.358496866741},{"x":108.49436621343,"y":34.358694071217}]}
            i_x = XCommons.getHTTPPage("https://api.map.baidu.com/geoconv/v1/?coords=" & t_lnglat & "&from=" & i_maps & "&to=5&ak=" & myMapsAPIs.baidu, "UTF-8", "")
            ' Quotes, line breaks and tabs are removed so the reply can be matched with plain
            ' patterns, e.g. the sample above becomes {status:0,result:[{x:108.49,y:34.35},...]}.
            i_x = i_x.Replace(Chr(34), "")
            i_x = i_x.Replace(Chr(10), "")
            i_x = i_x.Replace(Chr(13), "")
            i_x = i_x.Replace(Chr(9), "")

            ' Only a reply with status 0 is parsed; any other reply falls through to a status "0"
            ' result.
            If XCommons.isTest("\{status\:0\,", i_x, False) Then
                i_x = System.Text.RegularExpressions.Regex.Match(i_x, "result\:\[(.[^\[\]]*)\]").Groups(1).Value
                ' Trace: "{x:108.49,y:34.35},{x:108.50,y:34.36}" becomes
                ' "108.49,34.35|108.50,34.36" once braces, the letters x/y and colons are removed.
                i_x = i_x.Replace("},{", "|")
                i_x = i_x.Replace("{", "")
                i_x = i_x.Replace("}", "")
                i_x = System.Text.RegularExpressions.Regex.Replace(i_x, "x", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                i_x = System.Text.RegularExpressions.Regex.Replace(i_x, "y", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                i_x = i_x.Replace(":", "")
                If Not (i_x = "") Then
                    Dim a_y() As String = i_x.Split("|")
                    Dim a_Coor() As String
                    For i As Integer = 0 To UBound(a_y)
                        a_Coor = a_y(i).Split(",")
                        ' In each point the x value goes to the longitude list and the y value to
                        ' the latitude list, keeping input order.
                        a_lngs &= a_Coor(0) & ","
                        a_lats &= a_Coor(1) & ","
                    Next
                End If
            End If
            a_lngs = System.Text.RegularExpressions.Regex.Replace(a_lngs, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            a_lats = System.Text.RegularExpressions.Regex.Replace(a_lats, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Catch ex As Exception
            a_lngs = ""
            a_lats = ""
        End Try

        ' The numeric 200 and 0 are stored as strings in element 0; success is judged only by
        ' whether any longitude was parsed.
        If Not a_lngs = "" Then Return New String() {200, a_lngs, a_lats}

        Return New String() {0, a_lngs, a_lats}
    End Function

    '坐标系转换-腾讯-http://lbs.qq.com/webservice_v1/guide-convert.html
    Public Shared Function convertXYQQ(ByVal i_from As Integer, ByVal t_lnglat As String) As String()
        Dim i_x As String
        Dim a_lngs, a_lats As String
        a_lngs = ""
        a_lats = ""

        '腾讯：传入坐标的类型。1 GPS坐标 2 sogou经纬度 3 baidu经纬度 4 mapbar经纬度 5 默认值，腾讯地图、google地图、高德地图所用坐标
        Dim i_maps As String
        ' Tencent type codes: 0→1, 1→5, 2→3, 4→4. Type 3 is not accepted here and returns
        ' {0,"",""} just as unknown types do.
        Select Case i_from
            Case 0 : i_maps = 1
            Case 1 : i_maps = 5
            Case 2 : i_maps = 3
            Case 4 : i_maps = 4
            Case Else : Return New String() {0, "", ""}
        End Select

        Try
            t_lnglat = System.Text.RegularExpressions.Regex.Replace(t_lnglat, "\;+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            '{"status":0,"message":"success","locations":[{"lat":23.154917936487,"lng":113.39447671390}]}
            i_x = XCommons.getHTTPPage("https://apis.map.qq.com/ws/coord/v1/translate/?key=" & myMapsAPIs.qq & "&type=" & i_maps & "&locations=" & t_lnglat & "&output=json&callback=callback", "UTF-8", "")
            i_x = i_x.Replace(Chr(34), "")
            i_x = i_x.Replace(Chr(10), "")
            i_x = i_x.Replace(Chr(13), "")
            i_x = i_x.Replace(Chr(9), "")
            ' All remaining whitespace is also removed, so patterns such as ",locations:[" match
            ' however the reply was formatted.
            i_x = System.Text.RegularExpressions.Regex.Replace(i_x, "\s+", "", Text.RegularExpressions.RegexOptions.IgnoreCase)

            If XCommons.isTest("\{status\:0\,", i_x, False) Then
                i_x = System.Text.RegularExpressions.Regex.Match(i_x, "\,locations\:\[(.[^\[\]]*)\]").Groups(1).Value
                i_x = i_x.Replace("},{", "|")
                i_x = i_x.Replace("{", "")
                i_x = i_x.Replace("}", "")
                i_x = System.Text.RegularExpressions.Regex.Replace(i_x, "lng", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                i_x = System.Text.RegularExpressions.Regex.Replace(i_x, "lat", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                i_x = i_x.Replace(":", "")
                If Not (i_x = "") Then
                    Dim a_y() As String = i_x.Split("|")
                    Dim a_Coor() As String
                    For i As Integer = 0 To UBound(a_y)
                        a_Coor = a_y(i).Split(",")
                        ' Each location object lists lat before lng, so after stripping,
                        ' "23.15,113.39" has the latitude at index 0; the indexes are therefore
                        ' swapped here to give longitude first.
                        a_lngs &= a_Coor(1) & ","
                        a_lats &= a_Coor(0) & ","
                    Next
                End If
            End If
            a_lngs = System.Text.RegularExpressions.Regex.Replace(a_lngs, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            a_lats = System.Text.RegularExpressions.Regex.Replace(a_lats, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Catch ex As Exception
            a_lngs = ""
            a_lats = ""
        End Try

        If Not a_lngs = "" Then Return New String() {200, a_lngs, a_lats}

        Return New String() {0, a_lngs, a_lats}
    End Function

    '坐标系转换-埃创软件:种地理信息系统与GPS之间的偏移判断与恢复方法
    Public Shared Function convertOffsetMapBar(ByVal i_from As Integer, ByVal t_lnglat As String) As String()
        Dim a_lngs, a_lats, t_x As String
        Dim a_xy() As String
        Dim ia_xy(1) As Decimal
        a_lngs = ""
        a_lats = ""
        t_x = t_lnglat
        Try
            ' Semicolons are trimmed at both ends so Split(";") produces no empty point at either
            ' end.
            t_x = System.Text.RegularExpressions.Regex.Replace(t_x, "\;+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            t_x = System.Text.RegularExpressions.Regex.Replace(t_x, "^\;+", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            a_xy = t_x.Split(";")
            ' For type 0, each coordinate is moved away from the offset getMapBarToGPS computes:
            ' result = input − (shifted − input). If lng 116.000 shifts to 116.006, the output is
            ' 115.994.
            If i_from = 0 Then
                '接GPS坐标
                For i As Integer = 0 To UBound(a_xy)
                    Dim a_xyx() As String = a_xy(i).Split(",")
                    ' getMapBarToGPS returns {lat, lng}, so index 1 is used for longitude and
                    ' index 0 for latitude.
                    ia_xy = getMapBarToGPS(a_xyx(0), a_xyx(1))
                    a_lngs &= (CDec(a_xyx(0)) - (ia_xy(1) - CDec(a_xyx(0)))) & ","
                    a_lats &= (CDec(a_xyx(1)) - (ia_xy(0) - CDec(a_xyx(1)))) & ","
                Next
            Else
                '接 Mapbar
                For i As Integer = 0 To UBound(a_xy)
                    Dim a_xyx() As String = a_xy(i).Split(",")
                    ia_xy = getMapBarToGPS(a_xyx(0), a_xyx(1))
                    a_lngs &= ia_xy(1) & ","
                    a_lats &= ia_xy(0) & ","
                Next
            End If
            a_lngs = System.Text.RegularExpressions.Regex.Replace(a_lngs, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            a_lats = System.Text.RegularExpressions.Regex.Replace(a_lats, "\,+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Catch ex As Exception
            a_lngs = ""
            a_lats = ""
        End Try

        If Not a_lngs = "" Then Return New String() {200, a_lngs, a_lats}

        Return New String() {0, a_lngs, a_lats}
    End Function

    '埃创软件
    Public Shared Function getMapBarToGPS(ByVal x_lng As Decimal, ByVal x_lat As Decimal) As Decimal()
        Dim cLat_y, cLng_x, sign_lng, sign_lat As Integer
        Dim Mx_lng, My_lat As Integer
        ' A point at exactly 0,0 is returned unchanged; a zero on only one axis gets sign -1 for
        ' that axis.
        If (x_lng = 0 And x_lat = 0) Then Return {0, 0}
        If (x_lng > 0) Then sign_lng = 1 Else sign_lng = -1
        If (x_lat > 0) Then sign_lat = 1 Else sign_lat = -1
        ' Coordinates are scaled to hundred-thousandths of a degree and reduced modulo 36000000
        ' before the trigonometric terms are applied.
        x_lng = (x_lng * 100000) Mod 36000000
        x_lat = (x_lat * 100000) Mod 36000000
        ' The intermediate variables are Integer, so each assignment rounds to a whole scaled
        ' unit, and the result has at most five decimal places.
        cLat_y = -(Math.Cos(x_lat / 100000) * (x_lng / 18000) + (Math.Sin(x_lng / 100000) * (x_lat / 9000))) + x_lng
        cLng_x = -(Math.Sin(x_lat / 100000) * (x_lng / 18000) + (Math.Cos(x_lng / 100000) * (x_lat / 9000))) + x_lat
        Mx_lng = -(Math.Cos(cLng_x / 100000.0) * (cLat_y / 18000.0) + (Math.Sin(cLat_y / 100000.0) * (cLng_x / 9000.0))) + x_lng + sign_lng
        My_lat = -(Math.Sin(cLng_x / 100000.0) * (cLat_y / 18000.0) + (Math.Cos(cLat_y / 100000.0) * (cLng_x / 9000.0))) + x_lat + sign_lat
        ' The order is {latitude, longitude}, the reverse of the input arguments.
        Return {My_lat / 100000.0, Mx_lng / 100000.0}
    End Function

    '在线坐标转换
    Public Shared Function convertXYGPSspg(ByVal i_from As Integer, ByVal t_latlng As String, ByVal i_to As Integer) As String()
        Dim i_x As String
        Dim a_lngs, a_lats As String
        a_lngs = ""
        a_lats = ""
        Try
            t_latlng = System.Text.RegularExpressions.Regex.Replace(t_latlng, "\;+$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' The service key is uid and key joined by "X"; i_from and i_to are sent as plain type
            ' numbers, and points use the caller's format with trailing semicolons removed.
            i_x = XCommons.getHTTPPage("http://app.geoservice.example/__app/convert/?key=" & myUserInfo.uid & "X" & myUserInfo.key & "&pid=1&from=" & i_from & "&to=" & i_to & "&point=" & t_latlng, "UTF-8", "")
            i_x = i_x.Replace(Chr(34), "")
            i_x = i_x.Replace(Chr(10), "")
            i_x = i_x.Replace(Chr(13), "")
            i_x = i_x.Replace(Chr(9), "")
            ' Every call overwrites convert_test.txt in the startup folder with the request (key
            ' part masked) and the raw reply.
            XCommons.saveTextFile(Application.StartupPath & "\convert_test.txt", "http://app.geoservice.example/__app/convert/?key=" & myUserInfo.uid & "X***" & "&pid=1&from=" & i_from & "&to=" & i_to & "&point=" & t_latlng & vbNewLine & i_x)
            ' A reply counts as successful only when it contains <status>200</status>; the
            ' <result> element holds "lng,lat|lng,lat" pairs with longitude first.
            If XCommons.isTest("\<status\>200\<\/status\>", i_x, False) Then
                i_x = System.Text.RegularExpressions.Regex.Match(i_x, "\<result\>(.[^\<\>]*)\<\/result\>").Groups(1).Value
                If Not (i_x = "") Then
                    Dim a_y() As String = i_x.Split("|")
                    Dim a_Coor() As String
                    For i As Integer = 0 To UBound(a_y)
                        a_Coor = a_y(i).Split(",")
                        a_lngs &= a_Coor(0) & ","
                        a_lats &= a_Coor(1) & ","
                    Next
                End If
            End If
        Catch ex As Exception
            a_lngs = ""
            a_lats = ""
        End Try
        If Not a_lngs = "" Then Return New String() {200, a_lngs, a_lats}

        Return New String() {0, a_lngs, a_lats}
    End Function

    '状态注释
    Public Shared Function getStatus(ByVal t_code As String) As String
        ' Codes are compared as strings; any code not listed, including "200", gives the default
        ' unknown-error text.
        getStatus = "未知错误"
        Select Case t_code
            Case "100" : getStatus = "暂停访问(服务器正在维护中)"
            Case "110" : getStatus = "请求参数格式错误"
            Case "300" : getStatus = "连接数据库时出错"
            Case "301" : getStatus = "查询数据时出错"
            Case "302" : getStatus = "添加数据时出错"
            Case "303" : getStatus = "更新数据时出错"
            Case "400" : getStatus = "请求数据不存在"
            Case "500" : getStatus = "账号错误"
            Case "501" : getStatus = "密码错误"
            Case "502" : getStatus = "登录错误次数超过尝试限制"
            Case "503" : getStatus = "为保证账户安全, 需重新登录"
            Case "504" : getStatus = "需重新登录"
            Case "505" : getStatus = "账号被锁定"
            Case "700" : getStatus = "服务不存在"
            Case "701" : getStatus = "未订阅该app服务。"
            Case "702" : getStatus = "订阅欠费暂停。"
            Case "704" : getStatus = "服务维护中暂停使用"
            Case "709" : getStatus = "订阅被封锁"
            Case "900" : getStatus = "拒绝请求"
            Case "901" : getStatus = "超过限额"
        End Select
    End Function

    '错误信息
    Public Shared Sub myShowErrorMessages(Optional ByVal t_msg As String = "")
        ' An empty message is replaced with the default text, so the dialog is never blank.
        If t_msg = "" Then t_msg = "未知错误，请提供截图给开发者。"
        MsgBox(t_msg, MsgBoxStyle.Exclamation, "错误")
    End Sub

    '加载加密数据-地区
    Public Shared Function loadMyDataGDB(ByVal f_p As String, ByVal t_key As String, ByVal t_iv As String) As Byte()
        Try
            ' The whole file is read into memory; FileShare.None makes the open fail if another
            ' handle already has the file open.
            Dim fileStream As New System.IO.FileStream(f_p, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            Dim myByteArray(fileStream.Length - 1) As Byte
            fileStream.Read(myByteArray, 0, myByteArray.Length)
            fileStream.Close()
            fileStream.Dispose()

            Dim rdym As New RijndaelManaged
            Dim md5Hash = New MD5CryptoServiceProvider()
            ' The MD5 hash of each string is 16 bytes, so Rijndael runs with a 128-bit key and
            ' 128-bit IV, in its default CBC mode with PKCS7 padding.
            Dim rdymKey() As Byte = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(t_key))
            Dim rdymIV() As Byte = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(t_iv))
            Dim objDecrypto As ICryptoTransform = rdym.CreateDecryptor(rdymKey, rdymIV)
            ' A wrong key or a damaged file normally raises a padding error here, which is caught
            ' below.
            Dim temp_data() As Byte = objDecrypto.TransformFinalBlock(myByteArray, 0, myByteArray.Length)
            myDatasLoad.errMessages = ""
            GC.Collect()
            Return temp_data
        Catch ex As Exception
            GC.Collect()
            myDatasLoad.errMessages = "地区加密库文件失败或损坏: " & ex.Message.ToString
            ' An empty array, not Nothing, signals failure, so callers can check Length without a
            ' null test.
            Dim data() As Byte = {}
            Return data
        End Try
    End Function

    '地理转换-计算实际坐标距离
    Public Shared Function getDistance(ByVal a_lat As Decimal, ByVal a_lng As Decimal, ByVal b_lat As Decimal, ByVal b_lng As Decimal) As Decimal
        Dim nRadA, nRadB, nDiffRad As Decimal
        nRadA = a_lat * Math.PI / 180
        nRadB = b_lat * Math.PI / 180
        nDiffRad = nRadA - nRadB
        Dim nDiffLng As Decimal
        nDiffLng = a_lng * Math.PI / 180 - b_lng * Math.PI / 180
        Dim nDistance As Decimal
        ' Haversine formula: the central angle between the two points, computed from the latitude
        ' and longitude differences in radians.
        nDistance = 2 * Math.Asin(Math.Sqrt(Math.Pow(Math.Sin(nDiffRad / 2), 2) + Math.Cos(nRadA) * Math.Cos(nRadB) * Math.Pow(Math.Sin(nDiffLng / 2), 2)))
        '取WGS84标准参考椭球中的地球长半径(单位:m)
        nDistance = nDistance * 6378137
        '计算保留4位小数
        nDistance = Math.Round(nDistance * 10000) / 10000
        ' Example: (0,0) to (1,0) gives an angle of π/180, and 0.0174533 × 6378137 ≈ 111319.4908
        ' m.
        Return nDistance
    End Function

    '文件最新版本
    Public Shared Function getMyFilesNewVers(ByVal s_directory As String, ByVal s_pattern As String) As String
        ' Exceptions from GetFiles, such as for a missing directory, reach the caller.
        Dim files As String() = System.IO.Directory.GetFiles(s_directory, s_pattern)
        Dim ik As Integer = -1
        Dim ij, im As Integer
        ij = 0
        For i As Integer = 0 To UBound(files)
            ' Only names ending in "_" plus eight digits plus an extension count: between
            ' x_12345678.db and x_23456789.db the second is returned.
            If XCommons.isTest("_([0-9]{8})\.(.[^\.]*)$", files(i), False) Then
                im = System.Text.RegularExpressions.Regex.Match(files(i), "_([0-9]{8})\.(.[^\.]*)$").Groups(1).Value
                ' The comparison is strict, so among equal numbers the first file found wins; ij
                ' starts at 0, so a "_00000000" name is never chosen, and with no match the
                ' function returns "".
                If im > ij Then
                    ij = im
                    ik = i
                End If
            End If
        Next
        If Not ik < 0 Then Return files(ik)
        Return ""
    End Function

    '地级市-列表整理
    Public Shared Function getMapsCityName(ByVal i_maps As Integer, ByVal t_city As String, ByVal t_add As String, ByVal t_name As String, Optional ByVal b_test As Boolean = False) As String
        '备注，作为地级市的城市，中文  白沙|保亭|昌江|澄迈|定安|东方|乐东|临高|陵水|琼海|琼中|屯昌|万宁|文昌|五指山|儋州
        '为预防城区县市不同城市同名，加入省份  北京 重通 上海 天津 合肥 芜湖 安庆 蚌埠 亳州 巢湖 池州 滁州 阜阳 黄山 淮北 淮南 六安 马鞍山 宿州 铜陵 宣城 福州 厦门 泉州 龙岩 宁德 南平 莆田 三明 漳州 兰州 白银 定西 金昌 酒泉 平凉 庆阳 武威 天水 张掖 甘南 嘉峪关 临夏 陇南 广州 深圳 珠海 东莞 佛山 惠州 江门 中山 汕头 湛江 潮州 河源 揭阳 茂名 梅州 清远 韶关 汕尾 阳江 云浮 肇庆 南宁 北海 防城港 桂林 柳州 崇左 来宾 梧州 河池 玉林 贵港 贺州 钦州 百色 贵阳 安顺 遵义 六盘水 毕节 黔东南 黔西南 黔南 铜仁 海口 三亚 白沙 保亭 昌江 澄迈 定安 东方 乐东 临高 陵水 琼海 琼中 屯昌 万宁 文昌 五指山 儋州 石家庄 保定 承德 邯郸 唐山 秦皇岛 沧州 衡水 廊坊 邢台 张家口 郑州 洛阳 开封 许昌 安阳 平顶山 鹤壁 焦作 济源 漯河 南阳 濮阳 三门峡 商丘 新乡 信阳 驻马店 周口 哈尔滨 大庆 齐齐哈尔 佳木斯 大兴安岭 黑河 鹤岗 鸡西 牡丹江 七台河 绥化 双鸭山 伊春 武汉 襄阳 十堰 黄石 鄂州 恩施 黄冈 荆州 荆门 随州 宜昌 天门 潜江 仙桃 孝感 咸宁 神农架 长沙 岳阳 湘潭 常德 郴州 衡阳 怀化 娄底 邵阳 益阳 永州 株洲 张家界 湘西 长春 吉林 延边 白城 白山 辽源 四平 松原 通化 南京 苏州 常州 连云港 泰州 无锡 徐州 扬州 镇江 淮安 南通 宿迁 盐城 南昌 赣州 九江 景德镇 吉安 萍乡 上饶 新余 宜春 鹰潭 抚州 沈阳 大连 鞍山 丹东 抚顺 锦州 营口 本溪 朝阳 阜新 葫芦岛 辽阳 盘锦 铁岭 呼和浩特 包头 赤峰 鄂尔多斯 乌兰察布 乌海 兴安盟 呼伦贝尔 通辽 阿拉善盟 巴彦淖尔 锡林郭勒 银川 石嘴山 固原 吴忠 中卫 西宁 黄南 玉树 果洛 海东 海西 海南 海北 济南 青岛 威海 烟台 潍坊 泰安 滨州 德州 东营 菏泽 济宁 聊城 临沂 莱芜 日照 淄博 枣庄 太原 长治 大同 晋城 晋中 临汾 吕梁 朔州 忻州 运城 阳泉 西安 安康 宝鸡 汉中 商洛 铜川 渭南 咸阳 延安 榆林 成都 绵阳 资阳 巴中 德阳 达州 广安 广元 乐山 泸州 眉山 内江 南充 攀枝花 遂宁 宜宾 雅安 自贡 阿坝 甘孜 凉山 拉萨 日喀则 阿里 昌都 林芝 那曲 山南 乌鲁木齐 石河子 吐鲁番 伊犁 阿克苏 阿勒泰 巴音 博尔塔拉 昌吉 哈密 和田 喀什 克拉玛依 克孜勒 塔城 昆明 玉溪 楚雄 大理 红河 曲靖 西双版纳 昭通 保山 德宏 迪庆 丽江 临沧 怒江 普洱 文山 杭州 宁波 嘉兴 绍兴 温州 舟山 湖州 金华 丽水 台州 衢州 香港 澳门
        Dim a_cits() As String
        ' "0" is treated the same as an empty field; when all three fields are empty the result is
        ' "".
        If t_city = "0" Then t_city = ""
        If t_add = "0" Then t_add = ""
        If t_name = "0" Then t_name = ""
        If t_city = "" And t_add = "" And t_name = "" Then Return ""

        '不考虑市辖大陆板块的国内市级地区
        If i_maps < 0 Then i_maps = 4
        ReDim a_cits(4)
        a_cits(2) = "拉萨|那曲|日喀则|阿里|昆明|楚雄|玉溪|红河|普洱|西双版纳|临沧|大理|保山|怒江|丽江|迪庆|德宏|张掖|武威|东莞|东沙群岛|三亚|鄂州|乌海|莱芜|海口|蚌埠|济源|合肥|阜阳|芜湖|安庆|北京|重庆|南平|泉州|庆阳|定西|韶关|佛山|茂名|珠海|梅州|桂林|河池|崇左|钦州|贵阳|六盘水|秦皇岛|沧州|石家庄|邯郸|新乡|洛阳|商丘|许昌|襄樊|荆州|长沙|衡阳|镇江|南通|淮安|南昌|新余|通化|锦州|大连|乌兰察布|巴彦淖尔|渭南|宝鸡|枣庄|日照|东营|威海|太原|文山|温州|杭州|宁波|中卫|临夏|辽源|抚顺|阿坝|宜宾|中山|亳州|滁州|宣城|廊坊|宁德|龙岩|厦门|莆田|天水|清远|湛江|阳江|河源|潮州|来宾|百色|防城港|铜仁|毕节|承德|衡水|濮阳|开封|焦作|三门峡|平顶山|信阳|鹤壁|十堰|荆门|武汉|常德|岳阳|娄底|株洲|盐城|苏州|景德镇|抚州|本溪|盘锦|包头|阿拉善盟|榆林|铜川|西安|临沂|滨州|青岛|朔州|晋中|巴中|绵阳|广安|资阳|衢州|台州|舟山|固原|甘南|内江|曲靖|淮南|巢湖|黄山|淮北|三明|漳州|陇南|广州|云浮|揭阳|贺州|南宁|遵义|安顺|张家口|唐山|邢台|安阳|郑州|驻马店|宜昌|黄冈|益阳|邵阳|湘西|郴州|泰州|宿迁|宜春|鹰潭|朝阳|营口|丹东|鄂尔多斯|延安|商洛|济宁|潍坊|济南|上海|晋城|澳门|香港|南充|丽水|绍兴|湖州|北海|赤峰|六安|池州|福州|惠州|江门|汕头|梧州|柳州|黔南|保定|周口|南阳|孝感|黄石|张家界|湘潭|永州|南京|徐州|无锡|吉安|葫芦岛|鞍山|呼和浩特|吴忠|咸阳|安康|泰安|烟台|吕梁|运城|广元|遂宁|泸州|天津|金华|嘉兴|石嘴山|昭通|铜陵|肇庆|汕尾|嘉峪关|深圳|贵港|黔东南|黔西南|漯河|扬州|连云港|常州|九江|金昌|萍乡|辽阳|汉中|菏泽|淄博|大同|长治|阳泉|马鞍山|平凉|白银|银川|玉林|咸宁|怀化|上饶|赣州|聊城|忻州|临汾|达州|兰州|宿州|随州|德州|恩施|酒泉|大兴安岭|黑河|伊春|齐齐哈尔|佳木斯|鹤岗|绥化|双鸭山|鸡西|七台河|哈尔滨|牡丹江|大庆|白城|松原|长春|延边|吉林|四平|白山|沈阳|阜新|铁岭|呼伦贝尔|兴安盟|锡林郭勒|通辽|海西|西宁|海北|海南|海东|黄南|玉树|果洛|甘孜|德阳|成都|雅安|眉山|自贡|乐山|凉山|攀枝花|和田|喀什|克孜勒苏|阿克苏|巴音郭楞|博尔塔拉|吐鲁番|伊犁|哈密|乌鲁木齐|昌吉|塔城|克拉玛依|阿勒泰|山南|林芝|昌都"
        a_cits(4) = "北京|上海|天津|重庆|合肥|芜湖|安庆|蚌埠|亳州|巢湖|池州|滁州|阜阳|黄山|淮北|淮南|六安|马鞍山|宿州|铜陵|宣城|福州|厦门|泉州|龙岩|宁德|南平|莆田|三明|漳州|兰州|白银|定西|金昌|酒泉|平凉|庆阳|武威|天水|张掖|甘南|嘉峪关|临夏|陇南|广州|深圳|珠海|东莞|佛山|惠州|江门|中山|汕头|湛江|潮州|河源|揭阳|茂名|梅州|清远|韶关|汕尾|阳江|云浮|肇庆|南宁|北海|防城港|桂林|柳州|崇左|来宾|梧州|河池|玉林|贵港|贺州|钦州|百色|贵阳|安顺|遵义|六盘水|毕节|黔东南|黔西南|黔南|铜仁|海口|三亚|白沙|保亭|昌江|澄迈|定安|东方|乐东|临高|陵水|琼海|琼中|屯昌|万宁|文昌|五指山|儋州|石家庄|保定|承德|邯郸|唐山|秦皇岛|沧州|衡水|廊坊|邢台|张家口|郑州|洛阳|开封|许昌|安阳|平顶山|鹤壁|焦作|济源|漯河|南阳|濮阳|三门峡|商丘|新乡|信阳|驻马店|周口|哈尔滨|大庆|齐齐哈尔|佳木斯|大兴安岭|黑河|鹤岗|鸡西|牡丹江|七台河|绥化|双鸭山|伊春|武汉|襄阳|十堰|黄石|鄂州|恩施|黄冈|荆州|荆门|随州|宜昌|天门|潜江|仙桃|孝感|咸宁|神农架|长沙|岳阳|湘潭|常德|郴州|衡阳|怀化|娄底|邵阳|益阳|永州|株洲|张家界|湘西|长春|吉林|延边|白城|白山|辽源|四平|松原|通化|南京|苏州|常州|连云港|泰州|无锡|徐州|扬州|镇江|淮安|南通|宿迁|盐城|南昌|赣州|九江|景德镇|吉安|萍乡|上饶|新余|宜春|鹰潭|抚州|沈阳|大连|鞍山|丹东|抚顺|锦州|营口|本溪|朝阳|阜新|葫芦岛|辽阳|盘锦|铁岭|呼和浩特|包头|赤峰|鄂尔多斯|乌兰察布|乌海|兴安盟|呼伦贝尔|通辽|阿拉善盟|巴彦淖尔|锡林郭勒|银川|石嘴山|固原|吴忠|中卫|西宁|黄南|玉树|果洛|海东|海西|海南|海北|济南|青岛|威海|烟台|潍坊|泰安|滨州|德州|东营|菏泽|济宁|聊城|临沂|莱芜|日照|淄博|枣庄|太原|长治|大同|晋城|晋中|临汾|吕梁|朔州|忻州|运城|阳泉|西安|安康|宝鸡|汉中|商洛|铜川|渭南|咸阳|延安|榆林|成都|绵阳|资阳|巴中|德阳|达州|广安|广元|乐山|泸州|眉山|内江|南充|攀枝花|遂宁|宜宾|雅安|自贡|阿坝|甘孜|凉山|拉萨|日喀则|阿里|昌都|林芝|那曲|山南|乌鲁木齐|石河子|吐鲁番|伊犁|阿克苏|阿勒泰|巴音|博尔塔拉|昌吉|哈密|和田|喀什|克拉玛依|克孜勒|塔城|昆明|玉溪|楚雄|大理|红河|曲靖|西双版纳|昭通|保山|德宏|迪庆|丽江|临沧|怒江|普洱|文山|杭州|宁波|嘉兴|绍兴|温州|舟山|湖州|金华|丽水|台州|衢州|香港|澳门"
        a_cits(0) = a_cits(4)
        a_cits(1) = a_cits(4)
        a_cits(3) = a_cits(4)

        Dim t_ad, t_nm As String
        Dim t_as, t_an, t_n As String
        t_n = ""
        t_as = ""
        t_an = ""

        t_ad = t_add
        t_nm = t_name

        '识别城市的CITY
        If t_city <> "" Then
            ' The first city name found in t_city is returned at once; failing that, a province
            ' name found in t_city is returned.
            If XCommons.isTest("(" & a_cits(i_maps) & ")", t_city, False) Then
                t_n = System.Text.RegularExpressions.Regex.Match(t_city, "(" & a_cits(i_maps) & ")").Groups(1).Value
                If t_n <> "" Then Return t_n
            End If

            If XCommons.isTest("(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)", t_city, False) Then
                t_n = System.Text.RegularExpressions.Regex.Match(t_city, "(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)").Groups(1).Value
                If t_n <> "" Then Return t_n
            End If
        End If

        If t_name <> "" Then
            ' When the name ends with a branch suffix such as 分公司, its first three characters are
            ' removed before the name is searched.
            If XCommons.isTest("分(公司|店|行|部|院)$", t_name, False) Then t_name = t_name.Substring(3, t_name.Length - 3)
        End If

        '转换格式
        If t_add <> "" Then
            ' A province at the start of the address, or failing that anywhere in the name,
            ' becomes a provisional result; it stands as the answer unless a city match below
            ' replaces it.
            If XCommons.isTest("^(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)((.*)(省|自治区))?", t_add, False) Then t_as = System.Text.RegularExpressions.Regex.Match(t_add, "^(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)((.*)(省|自治区))?").Groups(1).Value
        End If
        If t_as = "" And t_name <> "" Then
            If XCommons.isTest("(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)", t_name, False) Then t_an = System.Text.RegularExpressions.Regex.Match(t_name, "(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)").Groups(1).Value
        End If
        ' The province prefix up to 省 or 自治区 is then removed, so the city searches below can
        ' anchor at the start of the remaining text.
        If t_add <> "" Then t_add = System.Text.RegularExpressions.Regex.Replace(t_add, "^(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)(.*)(省|自治区)", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        If t_name <> "" Then t_name = System.Text.RegularExpressions.Regex.Replace(t_name, "^(河北|山西|内蒙古|辽宁|吉林|黑龙江|江苏|浙江|安徽|福建|江西|山东|河南|湖北|湖南|广东|广西|海南|四川|贵州|云南|西藏|陕西|甘肃|青海|宁夏|新疆)(.*)(省|自治区)", "", Text.RegularExpressions.RegexOptions.IgnoreCase)

        If t_add <> "" Then
            ' A city name at the start of the address counts only when the next character is not a
            ' direction, 路, 镇 or 乡: "中山市…" gives 中山, but "中山路…" does not.
            If XCommons.isTest("^(" & a_cits(i_maps) & ")[^东南西北中路镇乡]", t_add, False) Then t_as = System.Text.RegularExpressions.Regex.Match(t_add, "^(" & a_cits(i_maps) & ")[^东南西北中路镇乡]").Groups(1).Value
        End If
        If t_name <> "" Then
            ' Name patterns are tried in order: a city right after 公司, then a city before 分公司,
            ' then a city at the start of the name.
            If XCommons.isTest("公司(" & a_cits(i_maps) & ")", t_name, False) Then t_an = System.Text.RegularExpressions.Regex.Match(t_name, "公司(" & a_cits(i_maps) & ")").Groups(1).Value
            If t_an = "" Then
                If XCommons.isTest("(" & a_cits(i_maps) & ")分公司", t_name, False) Then t_an = System.Text.RegularExpressions.Regex.Match(t_name, "(" & a_cits(i_maps) & ")分公司").Groups(1).Value
                If t_an = "" Then
                    If XCommons.isTest("^(" & a_cits(i_maps) & ")", t_name, False) Then t_an = System.Text.RegularExpressions.Regex.Match(t_name, "^(" & a_cits(i_maps) & ")").Groups(1).Value
                End If
            End If
        End If

        '不得已暴力一点
        If t_an = "" Then
            If t_name <> "" Then
                ' Fallback: one to three CJK or full-width characters before 县 or 市 at the start
                ' of the name, e.g. "某某县农场" gives "某某".
                If XCommons.isTest("^[\u0391-\uFFE5]{1,3}(县|市)", t_name, False) Then
                    t_an = System.Text.RegularExpressions.Regex.Match(t_name, "^([\u0391-\uFFE5]{1,3})(县|市)").Groups(1).Value
                End If
            End If
        End If
        If t_as = "" Then
            If t_add <> "" Then
                If XCommons.isTest("^[\u0391-\uFFE5]{1,3}(县|市)", t_add, False) Then
                    t_as = System.Text.RegularExpressions.Regex.Match(t_add, "^([\u0391-\uFFE5]{1,3})(县|市)").Groups(1).Value
                End If
            End If
        End If

        ' Priority: the address result first, then the name result, then the original t_city text.
        t_n = t_as
        If t_as = "" Then t_n = t_an
        If t_n = "" Then t_n = t_city
        ' Test mode appends the original address and name, taken before any trimming, for
        ' checking.
        If b_test = True Then Return (t_n & " = [" & t_ad & "][" & t_nm & "]")
        Return t_n
    End Function

    '数据库结构
    Public Structure myTablesGeo
        Public name() As String          '数据表
        Public note() As String          '数据-备注
        Public width() As Integer        '数据宽度
        Public sizes() As String         '数据-长度
        Public sqlite() As String        '数据-SQLite ID Type
        Public excel() As String         '数据-Excel iID tString
        Public access() As String        '数据-access
        Public mysql() As String         '数据-MySql
        Public mssql() As String         '数据-MSSql
        Public length As Integer         '字段长度
    End Structure
    Public Structure myFilePath
        ''' <summary>
        ''' initMapsAPIKey reads MapsApiKey, and initDataRegions reads Regions.
        ''' </summary>
        Public MapsApiKey As String         'maps-api-key.txt
        Public Import As String             '导入表文
        Public Creates As String            '地理表
        Public Open As String               '打开表
        Public Regions As String            '地区表-国内
    End Structure

    '地图API、KEY
    Public Structure myMapsAPI
        ''' <summary>
        ''' Set by initMapsAPIKey, and True only when at least one provider key passed validation.
        ''' </summary>
        Public Enable As Boolean     '启用地图
        Public baidu As String       '百度API
        Public amap As String        '高德API
        Public qq As String          '腾讯API
    End Structure

    '正则表达式
    Public Structure myRegular
        ''' <summary>
        ''' A character class that matches any single one of the listed characters.
        ''' </summary>
        Public Const filesName As String = "[\\\/\:\*\?\""\<\>\|\.\,\'\~\`\^\;]"
        ''' <summary>
        ''' Baidu keys are 24 or 32 letters and digits; QQ keys are six hyphen-joined groups of five
        ''' uppercase letters or digits; Amap keys are exactly 32 letters and digits.
        ''' </summary>
        Public Const keyBaidu As String = "^(([A-Za-z0-9]{24})|([A-Za-z0-9]{32}))$"
        Public Const keyQQ As String = "^[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}$"
        Public Const keyAmap As String = "^[A-Za-z0-9]{32}$"
    End Structure

    'K:V-1
    Public Structure myThes
        Public Const name As String = "XGeocoding"
        Public Const title As String = "XGeocoding V2 Beta 161215"
        Public Const corp As String = "ElvoVo"
        Public Const AESkey As String = "AES_KEY_PLACEHOLDER"
        Public Const AESiv As String = "AES_IV_PLACEHOLDER"
    End Structure
    '加载内存数据
    Public Structure myThesDatas
        Public regions As Boolean
        Public regionsIndex As Boolean
        ''' <summary>
        ''' Indexed by coordinate type 0 to 3, and set by initDataRegionsIndexXY once the matching
        ''' index exists.
        ''' </summary>
        Public regionsIndexXY() As Boolean
        ''' <summary>
        ''' Holds the last failure text from the load and index routines; each successful step
        ''' clears it.
        ''' </summary>
        Public errMessages As String
    End Structure
    '会员信息
    Public Structure myUser
        Public uid As Integer
        Public oid As Integer
        Public mail As String
        Public account As String
        Public pass As String
        Public key As String
        Public money As Decimal
        Public status As Boolean
        Public enable As Boolean
        Public expire As Date
    End Structure

    '地图地理视图
    Public Structure myMapsBounds
        Public id As Integer
        Public zoom As Integer
        Public cenLat As Decimal
        Public cenLng As Decimal
        Public swLat As Decimal
        Public swLng As Decimal
        Public neLat As Decimal
        Public neLng As Decimal
        Public loading As Boolean
        Public level As Boolean
        Public total As Long
        Public json As String
    End Structure

    '任务属性
    Public Structure taskPros
        Public files As String              '任务数据库
        Public TempFiles As String          '任务数据库-临时文件
        Public SourceType As String         '任务数据库-来源类型           txt sql
        Public SourceFiles As String        '数据文件
        Public SourceLatLng As Integer      '文件数据坐标-0-4   -1
        Public txtFilter As String          'txt文本过滤-逗号分开单个标识符号   txt
        Public sqlServer As String          '服务器
        Public sqlDatabase As String        '数据库
        Public sqlUID As String             '用户
        Public sqlPWD As String             '密码
        Public TableName As String          '数据表
        Public GeoType As Integer      '转换类型     0经纬度|1墨卡托     0
        Public GeoMaps As Integer      '转换的坐标系
        ''' <summary>
        ''' Filled by readTasksConfig: five slots, where slot k holds k when that type is exported
        ''' and -1 otherwise.
        ''' </summary>
        Public ExportLatLng() As Integer    '输出坐标类型
        ''' <summary>
        ''' readTasksConfig resets it to False and sets it only from the cfg table.
        ''' </summary>
        Public Configs As Boolean           '配置是否完成
        Public maps_load As Boolean         '缓存文件是否成功加载
    End Structure
End Class
