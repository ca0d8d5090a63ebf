Imports System.Data.SQLite
Imports System.Threading

Public Class FormMain

    ''' <summary>
    ''' Task code read by ThreadProcTask: 11 runs the geocoding of the open task.
    ''' </summary>
    Public x_id As Integer = 0
    Dim x_t As Thread
    ''' <summary>
    ''' True while a task runs; blocks closing.
    ''' </summary>
    Dim b_i As Boolean = False

    Delegate Sub InvokeDelegate()

    ''' <summary>
    ''' Starts ThreadProcTask on a new thread, which reads x_id only when it runs, so the caller
    ''' sets x_id first, as ToolStripMenuItemStart_Click sets 11.
    ''' </summary>
    Public Sub myTaskStartGeo()
        x_t = New Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so every control change goes through onFormThread(Me, ...). b_i is
    ''' raised before anything else so FormMain_FormClosing refuses a close for the whole run, and
    ''' the menus stay off until the task returns.
    ''' </summary>
    Public Sub ThreadProcTask()
        b_i = True
        onFormThread(Me, Sub() myTaskEnables(False))

        Select Case x_id
            Case 11 '坐标转换和地区
                taskGeocoding()
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select

        ' Cleared after the task, so a later start that sets no code reports that no task ID was
        ' given rather than geocoding again.
        x_id = 0
        b_i = False
        onFormThread(Me, Sub() myTaskEnables(True))
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Menus are off while a step of the task runs or its settings are open.
    ''' </summary>
    Public Sub myTaskEnables(ByVal b_e As Boolean)
        MenuStrip1.Enabled = b_e
        If b_e Then
            ToolStripStatusLabel1.Text = "就绪"
        Else
            ToolStripStatusLabel1.Text = "处理中..."
        End If
    End Sub

    Public Sub editTaskClear()
        myTasksTemp = New taskPros
        LabelTask.Text = "任务文件: " & myTasks.files
    End Sub

    ''' <summary>
    ''' A uid above zero counts as signed in; an empty t_msg leaves the message box as it is.
    ''' </summary>
    Public Sub refMyLoginInfo(ByVal t_msg As String)
        If myUserInfo.uid > 0 Then
            LabelUser.Text = "账户: " & myUserInfo.mail & " (UID = " & myUserInfo.uid & ")"
        Else
            LabelUser.Text = "账户: 未登录"
        End If
        If t_msg <> "" Then TextBoxMsg.Text = t_msg
    End Sub

    Public Sub showFormTaskCreates()
        FormCreates.Show()
    End Sub

    Public Sub showFormImportTask()
        importTask.Show()
    End Sub

    ''' <summary>
    ''' Switches the menus off before FormConfig opens; nothing in this method switches them back
    ''' on.
    ''' </summary>
    Public Sub showFormConfig()
        myTaskEnables(False)
        LabelTask.Text = "任务文件: " & myTasks.files
        FormConfig.Show()
    End Sub

    ''' <summary>
    ''' Converts the rows with source coordinates that wait (B_GEO = 1) or still lack a chosen
    ''' output (that pair 0,0) into every chosen output system, then tags each row still marked
    ''' B_RID = 1 with its nearest region.
    ''' </summary>
    Public Sub taskGeocoding()
        Dim t_s As DateTime = Now
        onFormThread(Me, Sub() TextBoxMsg.Text = "读取任务配置...")
        ' A result of 0 from readTasksConfig ends the task before the file is opened;
        ' ThreadProcTask still re-enables the menus afterwards.
        If readTasksConfig() = 0 Then Exit Sub

        Dim cn As System.Data.Common.DbConnection = SQLiteFactory.Instance.CreateConnection()
        Dim cms As New SQLiteCommand
        Dim dr As SQLiteDataReader
        ' If the connection can't be opened, both objects are disposed here and the method leaves
        ' without the finishing sound, since the later Finally and playSoundDones are never
        ' reached.
        Try
            cn.ConnectionString = "Data Source=" & myTasks.files
            cn.Open()
            cms.CommandTimeout = 600
            cms.Connection = cn
        Catch ex As Exception
            cms.Dispose()
            cn.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & myTasks.files & vbNewLine & ex.Message.ToString)
            Exit Sub
        End Try

        Dim t_msg As String = ""
        Dim i_n, i_addr, i_wait, i_rid As Integer
        Dim a_id(), a_xid() As Integer
        Dim d_lat(,), d_lng(,) As Decimal
        Dim b_ok(,) As Boolean
        ' Rows whose batch failed, counted per output system 0 to 4 and reported one line each.
        Dim i_fail(4) As Integer
        Try
            ' Rows with a source system outside 0 to 4 are only counted here: they are never read
            ' for conversion and appear only in the closing message as rows still to resolve.
            cms.CommandText = "select count(*) from [tasks] where [B_GEO] = 1 and ([XID] < 0 or [XID] > 4)"
            i_addr = Convert.ToInt32(cms.ExecuteScalar)

            '坐标转换
            Dim t_where As String = "[XID] >= 0 and [XID] <= 4 and ([B_GEO] = 1"
            For k As Integer = 0 To 4
                If myTasks.ExportLatLng(k) = k Then t_where &= " or ([" & n_lat(k) & "] = 0 and [" & n_lng(k) & "] = 0)"
            Next
            t_where &= ")"
            cms.CommandText = "select count(*) from [tasks] where " & t_where
            i_n = Convert.ToInt32(cms.ExecuteScalar)
            ' ReDim takes upper bounds, so each array has room for i_n + 1 rows; the select below
            ' uses the same filter as the count.
            ReDim a_id(i_n), a_xid(i_n), d_lat(i_n, 4), d_lng(i_n, 4), b_ok(i_n, 4)
            cms.CommandText = "select * from [tasks] where " & t_where & " order by [ID]"
            dr = cms.ExecuteReader
            i_n = 0
            While dr.Read
                a_id(i_n) = dr("ID")
                a_xid(i_n) = dr("XID")
                For k As Integer = 0 To 4
                    d_lat(i_n, k) = dr(n_lat(k))
                    d_lng(i_n, k) = dr(n_lng(k))
                    ' Only the row's own source system starts as done, so a pair is never
                    ' converted into its own system and its stored value is written back
                    ' unchanged.
                    b_ok(i_n, k) = (a_xid(i_n) = k)
                Next
                i_n += 1
            End While
            dr.Close()

            onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i_n)
            ' The value set below is k * i_n + i_x + 1, which at most reaches 5 * i_n, one under
            ' this maximum. It restarts from k * i_n for each source system of the inner loop.
            onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i_n * 5 + 1)
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
            Dim i_x, i_b, i_s As Integer
            ' Row indices of the current batch of up to 20 points, matched in order to the
            ' converter's result lists.
            Dim a_b(19) As Integer
            Dim t_pts As String
            Dim a_r(), a_lngs(), a_lats() As String
            For k As Integer = 0 To 4
                If myTasks.ExportLatLng(k) <> k Then Continue For
                onFormThread(Me, Sub() TextBoxMsg.Text = "转换坐标到 " & n_lat(k) & "/" & n_lng(k) & "...")
                ' A converter call carries one source system, so each i_s gets its own batches.
                ' For k = 4 every row counts as source 0, so only the i_s = 0 pass picks rows. A
                ' row then qualifies only once its WGS84 pair is nonzero, for instance after k = 0
                ' filled it earlier in this run.
                For i_s = 0 To 4
                    ' Mapbar is computed from the WGS84 pair only.
                    i_b = 0
                    t_pts = ""
                    For i_x = 0 To i_n - 1
                        ' A row is sent only when system k isn't done yet, its source matches i_s
                        ' and its source pair isn't 0,0. A 0,0 source is never sent, counts in no
                        ' i_fail entry and leaves the row waiting.
                        If Not b_ok(i_x, k) AndAlso If(k = 4, 0, a_xid(i_x)) = i_s AndAlso (d_lat(i_x, i_s) <> 0 OrElse d_lng(i_x, i_s) <> 0) Then
                            a_b(i_b) = i_x
                            i_b += 1
                            ' The QQ service takes lat,lng; the others lng,lat.
                            If k = 3 Then
                                t_pts &= d_lat(i_x, i_s) & "," & d_lng(i_x, i_s) & ";"
                            Else
                                t_pts &= d_lng(i_x, i_s) & "," & d_lat(i_x, i_s) & ";"
                            End If
                        End If
                        ' Flushes when 20 points are gathered, or at the last row if any are
                        ' pending; 45 qualifying rows go out as 20, 20 and 5.
                        If i_b = 20 OrElse (i_x = i_n - 1 AndAlso i_b > 0) Then
                            Select Case k
                                Case 0, 1 : a_r = convertXYGPSspg(i_s, t_pts, k)
                                Case 2 : a_r = convertXYBaidu(i_s, t_pts)
                                Case 3 : a_r = convertXYQQ(i_s, t_pts)
                                Case Else : a_r = convertOffsetMapBar(i_s, t_pts)
                            End Select
                            ' convertXYGPSspg leaves a trailing comma on both lists.
                            a_lngs = a_r(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                            a_lats = a_r(2).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                            ' Every converter's result is read as status, longitude list and
                            ' latitude list. The batch is taken only on status "200" with both
                            ' lists exactly i_b long. Otherwise all i_b rows count as failed and
                            ' keep their old values and their not-done mark.
                            If a_r(0) = "200" AndAlso a_lngs.Length = i_b AndAlso a_lats.Length = i_b Then
                                For j As Integer = 0 To i_b - 1
                                    d_lat(a_b(j), k) = CDec(a_lats(j))
                                    d_lng(a_b(j), k) = CDec(a_lngs(j))
                                    b_ok(a_b(j), k) = True
                                Next
                            Else
                                i_fail(k) += i_b
                            End If
                            i_b = 0
                            t_pts = ""
                            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_x + 1)
                            onFormThread(Me, Sub() ToolStripProgressBar1.Value = k * i_n + i_x + 1)
                        End If
                    Next
                Next
            Next

            '写回坐标
            Dim dbTrans As SQLiteTransaction = cn.BeginTransaction()
            ' Parameters @0 to @9 are added below as k * 2 and k * 2 + 1, so system k's pair fills
            ' the k-th column pair of this statement. n_lat and n_lng must list these columns in
            ' the same order for the read and the write to match.
            cms.CommandText = "update [tasks] set [LAT] = @0, [LNG] = @1, [LATG] = @2, [LNGG] = @3, [LATB] = @4, [LNGB] = @5, " &
                              "[LATQ] = @6, [LNGQ] = @7, [LATM] = @8, [LNGM] = @9, [B_GEO] = @geo where [ID] = @id"
            i_wait = 0
            For i_x = 0 To i_n - 1
                Dim i_geo As Integer = 0
                ' AddWithValue appends, so the previous row's twelve parameters must go first.
                cms.Parameters.Clear()
                For k As Integer = 0 To 4
                    cms.Parameters.AddWithValue("@" & (k * 2), d_lat(i_x, k))
                    cms.Parameters.AddWithValue("@" & (k * 2 + 1), d_lng(i_x, k))
                    ' B_GEO stays 1 while any chosen system is still not done, so the next run
                    ' picks the row again; i_wait counts these rows.
                    If myTasks.ExportLatLng(k) = k AndAlso Not b_ok(i_x, k) Then i_geo = 1
                Next
                i_wait += i_geo
                cms.Parameters.AddWithValue("@geo", i_geo)
                cms.Parameters.AddWithValue("@id", a_id(i_x))
                cms.ExecuteNonQuery()
            Next
            dbTrans.Commit()
            cms.Parameters.Clear()

            t_msg = "坐标转换 = " & (i_n - i_wait) & " 行完成, " & i_wait & " 行仍待转换"
            For k As Integer = 0 To 4
                If i_fail(k) > 0 Then t_msg &= vbNewLine & n_lat(k) & "/" & n_lng(k) & " 转换失败 = " & i_fail(k) & " 行"
            Next
            If i_fail(2) > 0 Or i_fail(3) > 0 Then t_msg &= vbNewLine & "百度、腾讯坐标转换接口 (https) 无法访问或 KEY 无效。"
            If i_addr > 0 Then t_msg &= vbNewLine & "只有地址的 " & i_addr & " 行需要地图搜索，暂不支持，仍待解析。"

            '地区
            onFormThread(Me, Sub() TextBoxMsg.Text = t_msg & vbNewLine & "加载地区库...")
            initDataRegions()
            If Not myDatasLoad.regions Then
                t_msg &= vbNewLine & "没有地区库文件，跳过地区标记。" & myDatasLoad.errMessages
            Else
                initDataRegionsIndex()
                ' Reads every row still marked B_RID = 1, not only those converted in this run.
                cms.CommandText = "select * from [tasks] where [B_RID] = 1 and [XID] >= 0 and [XID] <= 4 order by [ID]"
                dr = cms.ExecuteReader
                Dim l_rid As New List(Of Long())
                Dim l_ts As New List(Of String)
                While dr.Read
                    i_s = dr("XID")
                    ' Mapbar rows are placed by their WGS84 pair; one still at 0,0 is skipped
                    ' below and keeps B_RID = 1.
                    If i_s = 4 Then i_s = 0
                    Dim y As Decimal = dr(n_lat(i_s)), x As Decimal = dr(n_lng(i_s))
                    If y = 0 And x = 0 Then Continue While
                    initDataRegionsIndexXY(i_s)
                    rdbCmd.Parameters.Clear()
                    ' Candidates lie within one degree on each axis: a point at 31.2, 121.5
                    ' searches latitude 30.2 to 32.2 and longitude 120.5 to 122.5. With no
                    ' candidate, l_id stays 0 and the row keeps B_RID = 1.
                    rdbCmd.CommandText = "select [ID],[T_TS],[" & n_lat(i_s) & "],[" & n_lng(i_s) & "] from [Regions] where [" & n_lng(i_s) & "] between @x0 and @x1 and [" & n_lat(i_s) & "] between @y0 and @y1"
                    rdbCmd.Parameters.AddWithValue("@x0", x - 1)
                    rdbCmd.Parameters.AddWithValue("@x1", x + 1)
                    rdbCmd.Parameters.AddWithValue("@y0", y - 1)
                    rdbCmd.Parameters.AddWithValue("@y1", y + 1)
                    Dim rr As System.Data.Common.DbDataReader = rdbCmd.ExecuteReader
                    Dim d_min As Decimal = -1, d_d As Decimal, l_id As Long = 0, t_ts As String = ""
                    While rr.Read
                        d_d = getDistance(y, x, rr(2), rr(3))
                        If d_min < 0 Or d_d < d_min Then
                            d_min = d_d
                            l_id = rr(0)
                            t_ts = rr(1)
                        End If
                    End While
                    rr.Close()
                    If l_id > 0 Then
                        ' Matches are collected and written only after dr is closed, because dr
                        ' reads through cms, which the updates reuse.
                        l_rid.Add(New Long() {dr("ID"), l_id})
                        l_ts.Add(t_ts)
                    End If
                End While
                dr.Close()
                rdbCmd.Parameters.Clear()

                dbTrans = cn.BeginTransaction()
                cms.CommandText = "update [tasks] set [RID] = @rid, [RIDS] = @rids, [Region] = @region, [B_RID] = 0 where [ID] = @id"
                For i_rid = 0 To l_rid.Count - 1
                    cms.Parameters.Clear()
                    cms.Parameters.AddWithValue("@rid", l_rid(i_rid)(1))
                    ' RIDS is the region ID's first six digits as a number: 110105001 gives
                    ' 110105, and an ID of six digits or fewer is kept whole.
                    cms.Parameters.AddWithValue("@rids", CLng(Strings.Left(CStr(l_rid(i_rid)(1)), 6)))
                    cms.Parameters.AddWithValue("@region", l_ts(i_rid))
                    cms.Parameters.AddWithValue("@id", l_rid(i_rid)(0))
                    cms.ExecuteNonQuery()
                Next
                dbTrans.Commit()
                ' After the For loop i_rid equals l_rid.Count, or 0 when the list is empty, so it
                ' is the number of rows tagged.
                t_msg &= vbNewLine & "地区标记 = " & i_rid & " 行"
            End If
            onFormThread(Me, Sub() TextBoxMsg.Text = t_msg & vbNewLine & "耗时 = " & DateDiff("s", t_s, Now) & " 秒")
        Catch ex As Exception
            ' t_msg carries whatever steps finished before the error, so their results still show.
            onFormThread(Me, Sub() TextBoxMsg.Text = t_msg & vbNewLine & "读写数据库时失败：" & ex.Message.ToString)
        Finally
            cms.Dispose()
            cn.Close()
            cn.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        End Try
        playSoundDones()
    End Sub

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = myThes.title
        refMyLoginInfo("")
        TextBoxMsg.Text = "新建或导入任务，或打开已有的任务文件。"
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' b_i is True only while ThreadProcTask runs, so a close is refused only during a task.
        If b_i Then
            MsgBox("待当前窗口任务结束后才能退出！", vbExclamation, "警告")
            e.Cancel = True
        End If
    End Sub

    Private Sub ToolStripMenuItemNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNew.Click
        myTasksTemp = New taskPros
        showFormTaskCreates()
    End Sub

    Private Sub ToolStripMenuItemImportTxt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemImportTxt.Click
        importTxt.Show()
    End Sub

    Private Sub ToolStripMenuItemImportExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemImportExcel.Click
        importExcel.Show()
    End Sub

    Private Sub ToolStripMenuItemOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            myTasks.files = OpenFileDialog1.FileName
            myFilePaths.Open = OpenFileDialog1.FileName
            If readTasksConfig() = 1 Then showFormConfig()
        End If
    End Sub

    Private Sub ToolStripMenuItemConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemConfig.Click
        If readTasksConfig() = 1 Then showFormConfig()
    End Sub

    Private Sub ToolStripMenuItemExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExport.Click
        If readTasksConfig() = 1 Then exportDatas.Show()
    End Sub

    Private Sub ToolStripMenuItemStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemStart.Click
        x_id = 11
        myTaskStartGeo()
    End Sub

    Private Sub ToolStripMenuItemMapKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMapKey.Click
        configMapKey.Show()
    End Sub

    Private Sub ToolStripMenuItemMyLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMyLogin.Click
        FormMyLogin.Show()
    End Sub

    Private Sub ToolStripMenuItemHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelp.Click
        FormHelp.Show()
    End Sub

    Private Sub ToolStripMenuItemTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemTest.Click
        FormTest.Show()
    End Sub
End Class
