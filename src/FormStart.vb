Imports System.Threading
Imports System.Web.ui
Imports System.Web
Imports System.IO
Imports System.Text.RegularExpressions
''' <summary>
''' Runs the startup splash. On load it refuses a second instance, deletes a leftover updater and
''' queues initTask, which starts ThreadProcTask on a worker thread. When the network is available,
''' that thread checks the program version (on a mismatch it downloads and launches the updater,
''' then exits), synchronises listed data files, and tries an automatic login from saved credentials
''' into theMyPros.myUserInfo. It then loads the map API key and the shared column definitions in
''' theMyPros.myTables. The worker updates the label only through onFormThread and hands control
''' back to the UI thread with BeginInvoke, ending in initTheOK or taskClose.
''' </summary>
Public Class FormStart
#Region "初始化目录.数据表.API Key"
    ''' <summary>
    ''' Holds the worker thread that initTask starts to run ThreadProcTask, so the long network work
    ''' stays off the UI thread.
    ''' </summary>
    Private x_t As Thread
    '关线程
    Public Sub taskClose()
        ' This runs on the UI thread through BeginInvoke, so the form freezes for three seconds
        ' and the last error message stays readable before the form closes.
        Threading.Thread.Sleep(3000)
        Me.Close()
    End Sub

    Public Sub ThreadProcTask()
        Dim myWebs As String = "http://app.mapupdates.example/updates/1/2/"
        Dim myPage As String, myWebUrl As String
        Dim myStartPaths As String = Application.StartupPath

        '初始化登录信息
        theMyPros.myUserInfo.uid = 0
        ' These defaults stand whenever the network is down, the login fails or any login step
        ' throws, so later code always finds a defined user state.
        theMyPros.myUserInfo.oid = 0
        theMyPros.myUserInfo.key = 0
        theMyPros.myUserInfo.enable = False
        theMyPros.myUserInfo.status = False
        theMyPros.myUserInfo.expire = "1900-01-01"

        ' Without a network the version check, file sync and auto-login are all skipped, and the
        ' thread goes straight to loading local configuration.
        If My.Computer.Network.IsAvailable Then
            onFormThread(Me, Sub() Me.LabelMsg.Text = "检查最新版本...")
            myPage = getHTTPPage("http://app.mapupdates.example/updates/get.ashx?id=1", "UTF-8", "")

            If isTest("\<status\>(.[^\<\>]*)\<\/status\>", myPage, False) Then
                Dim returnStatus As String = Regex.Match(myPage, "\<status\>(.[^\<\>]*)\<\/status\>").Groups(1).Value
                ' Only the exact text "200" counts as success; any other status is shown with
                ' theMyPros.getStatus and the thread carries on after two seconds.
                If returnStatus = "200" Then
                    Dim newVers As String = Regex.Match(myPage, "\<ver\>(.[^\<\>]*)\<\/ver\>").Groups(1).Value
                    Dim newEnable As String = Regex.Match(myPage, "\<enable\>(.[^\<\>]*)\<\/enable\>").Groups(1).Value
                    ' A text "0" in the enable tag sets appStop, which stops startup once the
                    ' version handling below is done.
                    If newEnable = 0 Then theMyPros.appStop = True
                    ' Any difference between the two version strings triggers the update, whether
                    ' the server's version is newer or older.
                    If Application.ProductVersion <> newVers Then '升级主文件
                        Try
                            ' Arguments are: no progress UI, a 60000 ms connection timeout, and
                            ' overwrite an existing copy.
                            My.Computer.Network.DownloadFile("http://app.mapupdates.example/updates/1/xGeocodingUpdate.exe", Application.StartupPath & "\xGeocodingUpdate.exe", "", "", False, 60000, True)
                        Catch ex As Exception
                            onFormThread(Me, Sub() Me.LabelMsg.Text = "下载更新主程式失败：" & ex.Message.ToString)
                            ' The close is queued on the UI thread and the worker returns at once,
                            ' so nothing else in the startup runs.
                            Me.BeginInvoke(New InvokeDelegate(AddressOf taskClose))
                            Exit Sub
                        End Try
                        If IO.File.Exists(Application.StartupPath & "\xGeocodingUpdate.exe") Then
                            Try
                                onFormThread(Me, Sub() Me.LabelMsg.Text = "启动升级程式...")
                                System.Diagnostics.Process.Start(Application.StartupPath & "\xGeocodingUpdate.exe")
                                ' The process ends right after the updater starts, so nothing
                                ' below runs and no main form is shown.
                                System.Environment.Exit(0)
                            Catch ex As Exception
                                onFormThread(Me, Sub() Me.LabelMsg.Text = "未能启动升级程式，请手工启动：" & Application.StartupPath & "\xGeocodingUpdate.exe")
                                Me.BeginInvoke(New InvokeDelegate(AddressOf taskClose))
                                Exit Sub
                            End Try
                        End If
                    End If
                Else
                    onFormThread(Me, Sub() Me.LabelMsg.Text = "检查更新失败..." & returnStatus & "(" & theMyPros.getStatus(returnStatus) & ")")
                    System.Threading.Thread.Sleep(2000)
                End If

            Else
                onFormThread(Me, Sub() Me.LabelMsg.Text = "检查更新失败...")
                System.Threading.Thread.Sleep(2000)
            End If
            ' appStop is checked only after the version step, so a newer version is still
            ' installed even when service is paused.
            If theMyPros.appStop Then
                onFormThread(Me, Sub() Me.LabelMsg.Text = "暂停服务！")
                Me.BeginInvoke(New InvokeDelegate(AddressOf taskClose))
                Exit Sub
            End If

            myWebUrl = myWebs & "newfiles.txt"
            onFormThread(Me, Sub() Me.LabelMsg.Text = "同步最新文件...")
            myPage = getHTTPPage(myWebUrl, "UTF-8", "")
            ' A list with no "[" is taken as a failed fetch; sync is skipped, but login and local
            ' loading still go ahead.
            If myPage.IndexOf("[") <> -1 Then
                ' Each entry has the form [ext,name,version,folder]. Group 1 is the extension, 2
                ' the base name, 3 the version and 4 the subfolder.
                Dim myReg As Regex = New Regex("\[(.[^\,\[]*)\,(.[^\,]*)\,(.[^\,]*)\,(.[^\,\]]*)\]")
                Dim myMatch As Match
                Dim myfile As String
                Dim mysFiles() As String, mysI As Integer

                Try
                    myMatch = myReg.Match(myPage)
                    While myMatch.Success
                        ' For example, [dbg,region,3,xdb] gives StartupPath\xdb\region_3.dbg
                        ' locally and files/region_3.dbg on the server.
                        myfile = Application.StartupPath & "\" & myMatch.Groups(4).ToString & "\" & myMatch.Groups(2).ToString & "_" & myMatch.Groups(3).ToString & "." & myMatch.Groups(1).ToString

                        myWebUrl = myWebs & "files/" & myMatch.Groups(2).ToString & "_" & myMatch.Groups(3).ToString & "." & myMatch.Groups(1).ToString
                        onFormThread(Me, Sub() Me.LabelMsg.Text = "检查文件版本...")

                        ' Only a listed file that stays inside the program's folder is synchronised.
                        If Not System.IO.File.Exists(myfile) AndAlso Path.GetFullPath(myfile.Replace("\", Path.DirectorySeparatorChar)).StartsWith(Path.GetFullPath(myStartPaths) & Path.DirectorySeparatorChar) Then
                            ' Before the new version is downloaded, every older file in the same
                            ' folder with the same base name and extension is deleted, e.g.
                            ' xdb\region_*.dbg.
                            mysFiles = Directory.GetFiles(Application.StartupPath & "\" & myMatch.Groups(4).ToString, myMatch.Groups(2).ToString & "_*." & myMatch.Groups(1).ToString)
                            If mysFiles.Length > 0 Then
                                For mysI = 0 To UBound(mysFiles)
                                    System.IO.File.Delete(mysFiles(mysI))
                                Next
                            End If
                            onFormThread(Me, Sub() Me.LabelMsg.Text = "下载新文件中...")
                            My.Computer.Network.DownloadFile(myWebUrl, myfile, "", "", False, 60000, True)
                        End If

                        ' The first failed delete or download jumps to the Catch below and ends
                        ' sync for all remaining entries.
                        myMatch = myMatch.NextMatch()
                    End While
                Catch ex As Exception
                    onFormThread(Me, Sub() Me.LabelMsg.Text = "下载新文件时失败, 跳过更新..." & ex.Message.ToString)
                End Try
            Else
                onFormThread(Me, Sub() Me.LabelMsg.Text = "获取同步清单失败, 跳过更新...")
            End If

            '自动登录
            If System.IO.File.Exists(Application.StartupPath & "\xdb\my.dbg") Then
                Try
                    myPage = loadTextFile(Application.StartupPath & "\xdb\my.dbg")
                    ' Saved credentials use the web key and IV with "pass" appended, so the file's
                    ' key differs from the one used for login traffic.
                    myPage = myDecrypts(myPage, theMyPros.AES_KEY_WEB & "pass", theMyPros.AES_IV_WEB & "pass")
                    If myPage <> "" Then
                        Dim myAccount As String = Regex.Match(myPage, "\[account\=(.[^\[\]]*)\]").Groups(1).Value
                        Dim myPass As String = Regex.Match(myPage, "\[pass\=(.[^\[\]]*)\]").Groups(1).Value
                        Dim myDate As String = Regex.Match(myPage, "\[date\=(.[^\[\]]*)\]").Groups(1).Value
                        If IsDate(myDate) Then
                            ' Saved credentials are used only while under 15 days old. Saved 14
                            ' days ago gives 14 < 15 and a login is tried; at 15 days it is
                            ' skipped. Each successful login rewrites the date, so the window
                            ' restarts.
                            If DateDiff("d", myDate, Now) < 15 Then
                                '执行登录
                                onFormThread(Me, Sub() Me.LabelMsg.Text = "尝试自动登录...")
                                ' The request body carries the URL-encoded encrypted account and
                                ' password as get, plus the current time to the second as tests.
                                myWebUrl = "get=" & HttpUtility.UrlEncode(myEncrypts("[account=" & myAccount & "][pass=" & myPass & "][pid=1]", theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB), System.Text.Encoding.GetEncoding("utf-8")) & "&tests=" & Now.ToString("yyyyMMddHHmmss")
                                myPage = postHTTPPage(theMyPros.URL_WEB & "login.ashx", myWebUrl, "", "UTF-8")
                                If myPage <> "" Then
                                    myPage = myDecrypts(myPage, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                                End If
                                If myPage <> "" Then
                                    ' Fields are taken only from a reply that contains
                                    ' [status=200]; any other reply leaves the defaults set at the
                                    ' top.
                                    If isTest("\[status\=200\]", myPage, False) Then
                                        theMyPros.myUserInfo.uid = Regex.Match(myPage, "\[uid\=([0-9]{1,10})\]").Groups(1).Value
                                        ' Unlike uid, oid may be negative.
                                        theMyPros.myUserInfo.oid = Regex.Match(myPage, "\[oid\=(-?[0-9]{1,10})\]").Groups(1).Value
                                        theMyPros.myUserInfo.mail = Regex.Match(myPage, "\[mail\=(.[^\[\]]*)\]").Groups(1).Value
                                        theMyPros.myUserInfo.pass = Regex.Match(myPage, "\[pass\=(.[^\[\]]*)\]").Groups(1).Value
                                        theMyPros.myUserInfo.key = Regex.Match(myPage, "\[keys\=(.[^\[\]]*)\]").Groups(1).Value
                                        theMyPros.myUserInfo.money = Regex.Match(myPage, "\[money\=(.[^\[\]]*)\]").Groups(1).Value
                                        theMyPros.myUserInfo.enable = getBooleans(Regex.Match(myPage, "\[enable\=(.[^\[\]]*)\]").Groups(1).Value)
                                        theMyPros.myUserInfo.status = getBooleans(Regex.Match(myPage, "\[status\=(.[^\[\]]*)\]").Groups(1).Value)
                                        theMyPros.myUserInfo.expire = Regex.Match(myPage, "\[expire\=(.[^\[\]]*)\]").Groups(1).Value
                                        ' The mail and password returned by the server, not the
                                        ' ones read from the file, are saved with today's date for
                                        ' the next start.
                                        myPage = "[account=" & theMyPros.myUserInfo.mail & "][pass=" & theMyPros.myUserInfo.pass & "][date=" & formDates(Now, 0) & "]"
                                        myPage = myEncrypts(myPage, theMyPros.AES_KEY_WEB & "pass", theMyPros.AES_IV_WEB & "pass")
                                        If myPage <> "" Then
                                            saveTextFile(Application.StartupPath & "\xdb\my.dbg", myPage)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

        End If

        '自动加载
        onFormThread(Me, Sub() Me.LabelMsg.Text = "加载地图API Key...")
        theMyPros.myFilePaths.MapsApiKey = Application.StartupPath & "\cfgMapsAPIKey.ini"
        theMyPros.myFilePaths.Regions = theMyPros.getMyFilesNewVers(Application.StartupPath & "\xdb", "region_156_*.dbg")
        theMyPros.myMapsAPIs.Enable = False
        theMyPros.initMapsAPIKey()

        onFormThread(Me, Sub() Me.LabelMsg.Text = "配置参数...")
        theMyPros.myDatasLoad.regions = False
        theMyPros.myDatasLoad.regionsIndex = False
        ' New Boolean(4) {} gives five flags, indexes 0 to 4, all False.
        theMyPros.myDatasLoad.regionsIndexXY = New Boolean(4) {}
        For i As Integer = 0 To 4
            theMyPros.myDatasLoad.regionsIndexXY(i) = False
        Next
        theMyPros.myDatasLoad.errMessages = ""
        '设置数据表                                
        theMyPros.myTables.name = {"ID", "SID", "Citys", "Titles", "Address", "REF", "TEL", "FAX", "WWW", "Region", "RID", "RIDS", "ACC", "MID", "XID", "LAT", "LNG", "LATG", "LNGG", "LATB", "LNGB", "LATQ", "LNGQ", "LATM", "LNGM", "Elevation", "Zoom", "B_E", "B_GEO", "B_RID", "B_REF", "B_SYNC"}
        theMyPros.myTables.width = {60, 60, 60, 200, 300, 150, 100, 100, 50, 200, 90, 60, 40, 40, 40, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 65, 45, 45, 45, 45, 45, 45}
        theMyPros.myTables.note = {"ID", "源ID", "市县", "商户", "地址", "反解地址", "电话", "传真", "网址", "地区", "地区编码", "地区编码6位", "精度参考值", "解析来源地图", "源坐标类型", "纬度", "经度", "谷歌纬度", "谷歌经度", "百度纬度", "百度经度", "腾讯高德纬度", "腾讯高德经度", "图吧纬度", "图吧经度", "海拔", "图标值", "缩放级别", "解析标记", "地区标记", "反解标记", "同步标记"}
        ' A "13,10" entry gives precision and scale for a decimal coordinate column; the empty
        ' first entry is for ID.
        theMyPros.myTables.sizes = {"", "16", "50", "120", "255", "255", "50", "50", "100", "100", "12", "6", "1", "1", "1", "13,10", "13,10", "13,10", "13,10", "13,10", "13,10", "13,10", "13,10", "13,10", "13,10", "2", "2", "1", "1", "1", "1", "1"}
        theMyPros.myTables.sqlite = {"INTEGER", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "TEXT", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER"}
        theMyPros.myTables.excel = {"INTEGER", "varchar", "nvarchar", "nvarchar", "nvarchar", "nvarchar", "varchar", "varchar", "varchar", "nvarchar", "varchar", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "numeric", "numeric", "numeric", "numeric", "numeric", "numeric", "numeric", "numeric", "numeric", "numeric", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER", "INTEGER"}
        theMyPros.myTables.access = {"int", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "int", "int", "int", "int", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "Decimal", "int", "int", "int", "int", "int", "int", "int"}
        theMyPros.myTables.mssql = {"bigint", "varchar", "nvarchar", "nvarchar", "nvarchar", "nvarchar", "varchar", "varchar", "varchar", "nvarchar", "bigint", "int", "int", "int", "int", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "int", "int", "bit", "bit", "bit", "bit", "bit"}
        theMyPros.myTables.mysql = {"bigint", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "varchar", "bigint", "int", "int", "int", "int", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "DECIMAL", "int", "int", "TINYINT", "TINYINT", "TINYINT", "TINYINT", "TINYINT"}
        ' The column count comes from the name array alone, so the other arrays must be at least
        ' this long.
        theMyPros.myTables.length = theMyPros.myTables.name.GetLength(0)


        ' When the user's enable flag is True, the message is shown for ten seconds before
        ' handoff; initTheOK then takes the same flag to decide between the main form and closing.
        If theMyPros.myUserInfo.enable = True Then
            onFormThread(Me, Sub() Me.LabelMsg.Text = "账户已被锁定")
            System.Threading.Thread.Sleep(10000)
        End If

        ' This is the normal end of the worker. The rest of startup is queued onto the UI thread.
        Me.BeginInvoke(New InvokeDelegate(AddressOf initTheOK))

    End Sub

    Public Sub initTask()
        x_t = New Thread(AddressOf Me.ThreadProcTask)
        x_t.Start()
    End Sub

    Delegate Sub InvokeDelegate()

    ''' <summary>
    ''' Runs on the UI thread; DoEvents repaints the label before each Sleep blocks the form.
    ''' </summary>
    Public Sub initTheOK()
        System.GC.Collect()
        Me.LabelMsg.Text = "初始化OK..."
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Me.Hide()
        ' FormMain is shown only when myUserInfo.enable is False; otherwise a closing message is
        ' held for five seconds.
        If Not theMyPros.myUserInfo.enable Then
            FormMain.Show()
        Else
            Me.LabelMsg.Text = "应用服务关闭"
            Application.DoEvents()
            System.Threading.Thread.Sleep(5000)
        End If
        Me.Close()
    End Sub

#End Region

    Private Sub FormStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' UBound above 0 means at least two processes share this program's name, so this second
        ' copy closes without doing anything.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            Me.Close()
            Exit Sub
        End If

        System.Threading.Thread.Sleep(2000)
        ' An updater left from an earlier update is deleted on each start; the two-second wait
        ' above runs before the delete.
        If IO.File.Exists(Application.StartupPath & "\xGeocodingUpdate.exe") Then
            IO.File.Delete(Application.StartupPath & "\xGeocodingUpdate.exe")
        End If
        ' BeginInvoke makes the worker thread start only after Load has finished and the form can
        ' be shown.
        Me.BeginInvoke(New InvokeDelegate(AddressOf initTask))


    End Sub

    Private Sub FormStart_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub
End Class
