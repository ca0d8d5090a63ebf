' Lets the user choose a map and a set of export types for an SQLite task file, and previews that
' file's tasks in a grid. A click or form load sets x_id and then starts a worker thread.
' ThreadProcTask dispatches on x_id: 10 runs initTheForms, and 20 or 21 run saveTheCfg. The worker
' changes controls through onFormThread, and it queues grid drawing and closing onto the UI thread
' with BeginInvoke. b_i blocks closing while a job runs, and b_save marks unsaved edits. b_next
' tells FormClosed whether FormMain should go on to its next step after a save made with x_id 21.
Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class FormConfig

    ''' <summary>
    ''' Holds the worker most recently started. Each job replaces it with a new thread.
    ''' </summary>
    Dim x_t As Thread
    ''' <summary>
    ''' Job selector read by ThreadProcTask: 10 loads, 20 saves, and 21 saves then closes and
    ''' continues. buttonEnable(True) resets it to 0 after every job, so saveTheCfg tests it for 21
    ''' before that reset happens.
    ''' </summary>
    Dim x_id As Integer = 0
    ''' <summary>
    ''' True from buttonEnable(False) until the job ends. While it is set, FormClosing refuses to
    ''' close the form.
    ''' </summary>
    Dim b_i As Boolean = False
    Dim b_stop As Boolean = False
    ''' <summary>
    ''' Set only by a successful save under x_id 21. FormClosed reads it to choose between starting
    ''' the next step and re-enabling FormMain.
    ''' </summary>
    Dim b_next As Boolean = False
    ''' <summary>
    ''' Dirty flag. Every combo or checkbox change sets it, including the changes made while
    ''' loading. Loading and saving clear it again.
    ''' </summary>
    Dim b_save As Boolean = False

    Delegate Sub InvokeDelegate()

    ''' <summary>
    ''' Preview table. Row 0 holds the column names and rows 1 and up hold task values. It starts
    ''' and is reset as 1x1, which counts as empty.
    ''' </summary>
    Dim t_d(,) As String = New String(0, 0) {}

    ''' <summary>
    ''' Reached through BeginInvoke, so it runs on the UI thread. It waits one second, then Close
    ''' fires FormClosing and FormClosed.
    ''' </summary>
    Public Sub closeTheForms()
        Threading.Thread.Sleep(1000)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Clearing b_next first means a failed save never leads on to the
    ''' next step.
    ''' </summary>
    Public Sub saveTheCfg()
        b_next = False

        Dim i_map As Integer
        Dim i_type(4) As Integer
        Dim s_type As String
        Dim b_saved As Boolean = False
        s_type = ""

        ' A result of -1 stops the save before the file is opened.
        i_map = XCommons.getComboboxN(ComboBoxMap.Text)
        If i_map = -1 Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "工作地图必须选择。")
            Exit Sub
        End If

        ' Each slot holds -1 unless its checkbox is ticked, in which case it holds its own index.
        ' myTasks.ExportLatLng later receives this same array.
        For i = 0 To 4
            i_type(i) = -1
        Next
        If CheckBox0.Checked Then
            i_type(0) = 0
        End If
        If CheckBox1.Checked Then
            i_type(1) = 1
        End If
        If CheckBox2.Checked Then
            i_type(2) = 2
        End If
        If CheckBox3.Checked Then
            i_type(3) = 3
        End If
        If CheckBox4.Checked Then
            i_type(4) = 4
        End If

        ' Builds the text list for ID 22. With boxes 0, 2 and 4 ticked it gives "0,2,4,", and the
        ' trailing comma is then stripped to "0,2,4". With no box ticked it stays "".
        For i = 0 To 4
            If i_type(i) > -1 Then
                s_type += i & ","
            End If
        Next
        If s_type <> "" Then
            s_type = Regex.Replace(s_type, "\,$", "", RegexOptions.IgnoreCase)
        End If

        onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件中...")

        Dim factory As System.Data.Common.DbProviderFactory = _
            SQLiteFactory.Instance
        Dim cn As System.Data.Common.DbConnection = _
            factory.CreateConnection()
        Dim cms As New SQLiteCommand

        Try
            cn.ConnectionString = "Data Source=" & myTasks.files
            cn.Open()
            cms.CommandTimeout = 600
            cms.Connection = cn
        Catch ex As Exception
            cms.Dispose()
            cn.Close()
            cn.Dispose()

            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & myTasks.files & vbNewLine & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Exit Sub
        End Try

        Try
            onFormThread(Me, Sub() TextBoxMsg.Text = "开始保存...")

            ' Values are stored as text. Row 21 gets the map number, row 22 gets the export list,
            ' and row 100 is set to '1'.
            cms.CommandText = "UPDATE [cfg] SET [Values] = '" & i_map & "' WHERE ID = 21"
            cms.ExecuteNonQuery()
            cms.CommandText = "UPDATE [cfg] SET [Values] = '" & s_type & "' WHERE ID = 22"
            cms.ExecuteNonQuery()
            cms.CommandText = "UPDATE [cfg] SET [Values] = '1' WHERE ID = 100"
            cms.ExecuteNonQuery()
            ' b_saved turns True only after all three UPDATEs succeed. If any fails, myTasks is
            ' left unchanged, though earlier UPDATEs stay written.
            b_saved = True
            ' Clearing the flag lets FormClosing close without asking for confirmation.
            b_save = False
        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "读写数据库时失败：" & myTasks.files & " 返回：" & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
        Finally
            cms.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        ' myTasks is updated only after every write succeeded, so the in-memory settings match the
        ' file.
        If b_saved Then
            If myTasks.maps_load Then
                myTasks.maps_load = False
            End If
            myTasks.GeoMaps = i_map
            myTasks.ExportLatLng = i_type
            myTasks.Configs = True

            onFormThread(Me, Sub() TextBoxMsg.Text = "保存OK")

            ' Only ButtonNext closes the form. b_i is cleared here because buttonEnable(True) may
            ' not have run yet when the queued close executes, and FormClosing would otherwise
            ' cancel it.
            If x_id = 21 Then
                b_next = True
                b_i = False
                Me.BeginInvoke(New InvokeDelegate(AddressOf closeTheForms))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queued from initTheForms, so it runs on the UI thread. It rebuilds all grid columns and rows
    ''' from t_d.
    ''' </summary>
    Public Sub showTheDataView()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        ' Lets the cleared grid and status repaint before a fill of up to 10,000 rows.
        Application.DoEvents()

        Dim a_rows, a_cols As Integer
        a_rows = t_d.GetLength(0)
        a_cols = t_d.GetLength(1)

        ' One row means only a header or the 1x1 placeholder, so the grid stays empty.
        If a_rows > 1 Then
            Dim b_v() As String '一维数组, 以赋值行

            For i = 0 To a_cols - 1
                DataGridView1.Columns.Add(i, t_d(0, i))
                DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Widths are looked up by column position, so myTables.width needs at least as
                ' many entries as [tasks] has columns.
                DataGridView1.Columns(i).Width = myTables.width(i)
            Next

            For i = 1 To a_rows - 1
                ' Every data row gets a fresh array before it is passed to Rows.Add.
                ReDim b_v(a_cols - 1)
                For j = 0 To a_cols - 1
                    b_v(j) = t_d(i, j)
                Next

                DataGridView1.Rows.Add(b_v)
            Next
        End If

        TextBoxMsg.Text = "就绪"
        ' Setting the checkboxes and combo while loading raised change events that set b_save.
        ' Clearing it here makes a freshly loaded form count as unchanged.
        b_save = False

        ' A GeoType of 3 or more keeps ButtonNext disabled, matching the rule in buttonEnable.
        If myTasks.GeoType >= 3 Then
            ButtonNext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It fills the map list, reads [cfg] into myTasks and the controls,
    ''' counts the tasks and loads the preview.
    ''' </summary>
    Public Sub initTheForms()
        '地图组合
        Dim l_map As String()
        ' l_map is indexed by map number, and i_map maps a map number to its position in the
        ' combo. Both Google entries always occupy positions 0 and 1, and each map with a key
        ' takes the next free position. For example, with no baidu key but qq and amap keys set,
        ' i_map becomes {0,1,0,2,3}.
        l_map = New String() {"0 Google Maps 卫星模式", "1 Google Maps 地图模式", "2 百度地图", "3 腾讯QQ地图", "4 高德地图"}
        Dim i_map As Integer()
        i_map = New Integer() {0, 1, 0, 0, 0}
        Dim l_type As String()
        ' Indexed by myTasks.GeoType when the title text is built.
        l_type = New String() {"未知", "地址或商家", "纬度/经度", "地址或商家+纬度/经度"}

        ' Reset to all -1 so that only the types listed in [cfg] end up set.
        ReDim myTasks.ExportLatLng(4)
        For t = 0 To 4
            myTasks.ExportLatLng(t) = -1
        Next

        Dim sqlQuery As String
        Dim factory As System.Data.Common.DbProviderFactory = _
            SQLiteFactory.Instance
        Dim cn As System.Data.Common.DbConnection = _
            factory.CreateConnection()
        Dim cms As New SQLiteCommand
        Dim dr As SQLiteDataReader

        Dim b_result_ok As Boolean = False
        Dim p_cnt, i_geoed, i, ii As Integer
        Dim tmp As String

        myTasks.Configs = False
        onFormThread(Me, Sub() ComboBoxMap.Items.Add(l_map(0)))
        onFormThread(Me, Sub() ComboBoxMap.Items.Add(l_map(1)))
        ii = 1

        If myMapsAPIs.Enable = False Then
            onFormThread(Me, Sub() LabelNotes.Text = "未配置地图 API KEY，某些地图未启用。")
            onFormThread(Me, Sub() LabelNotes.Show())
        Else
            onFormThread(Me, Sub() LabelNotes.Hide())
            If myMapsAPIs.baidu <> "" Then
                ii += 1
                onFormThread(Me, Sub() ComboBoxMap.Items.Add(l_map(2)))
                i_map(2) = ii
            End If
            If myMapsAPIs.qq <> "" Then
                ii += 1
                onFormThread(Me, Sub() ComboBoxMap.Items.Add(l_map(3)))
                i_map(3) = ii
            End If
            If myMapsAPIs.amap <> "" Then
                ii += 1
                onFormThread(Me, Sub() ComboBoxMap.Items.Add(l_map(4)))
                i_map(4) = ii
            End If

        End If

        onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件中...")

        Try
            cn.ConnectionString = "Data Source=" & myTasks.files
            cn.Open()
            cms.CommandTimeout = 600
            cms.Connection = cn
        Catch ex As Exception
            cms.Dispose()
            cn.Close()
            cn.Dispose()

            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & myTasks.files & vbNewLine & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Exit Sub
        End Try

        b_result_ok = False
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接配置中...")

        p_cnt = 0
        i_geoed = 0
        ' ii is reused here as the row cursor into t_d.
        ii = 0
        Try
            sqlQuery = "select * from [cfg]"
            cms.CommandText = sqlQuery
            dr = cms.ExecuteReader

            If dr.HasRows Then
                While (dr.Read())
                    ' Each [cfg] row is routed by its ID. Its text value is converted as it is
                    ' assigned to the myTasks field.
                    i = dr("ID")
                    tmp = dr("Values")

                    Select Case i
                        Case cfgIDs.SourceType
                            myTasks.SourceType = tmp
                        Case cfgIDs.SourceFiles
                            myTasks.SourceFiles = tmp
                        Case cfgIDs.SourceLatLng
                            myTasks.SourceLatLng = tmp
                        Case cfgIDs.TableName
                            myTasks.TableName = tmp
                        Case cfgIDs.sqlServer
                            myTasks.sqlServer = tmp
                        Case cfgIDs.sqlDatabase
                            myTasks.sqlDatabase = tmp
                        Case cfgIDs.sqlUID
                            myTasks.sqlUID = tmp
                        Case cfgIDs.GeoType
                            ' GeoType is taken only as a single digit.
                            If XCommons.isTest("^[0-9]{1}$", tmp, False) Then
                                myTasks.GeoType = tmp
                            End If
                        Case cfgIDs.GeoMaps
                            If XCommons.isTest("^(0|1|2|3|4)$", tmp, False) Then
                                ' Converts the map number to a combo position through i_map.
                                ' Setting the selection raises SelectedIndexChanged.
                                onFormThread(Me, Sub() ComboBoxMap.SelectedIndex = i_map(tmp))
                                myTasks.GeoMaps = tmp
                            End If
                        Case cfgIDs.ExportLatLng
                            ' The pattern is anchored only at its start. Wrapping the list in
                            ' commas lets each number match whole, so "0,12" becomes ",0,12," and
                            ' matches ",0," but not ",1,".
                            If XCommons.isTest("^[0-9\,]{1,10}", tmp, False) Then
                                tmp = "," & tmp & ","
                                If tmp.IndexOf(",0,") <> -1 Then
                                    myTasks.ExportLatLng(0) = 0
                                    onFormThread(Me, Sub() CheckBox0.Checked = True)
                                End If
                                If tmp.IndexOf(",1,") <> -1 Then
                                    myTasks.ExportLatLng(1) = 1
                                    onFormThread(Me, Sub() CheckBox1.Checked = True)
                                End If
                                If tmp.IndexOf(",2,") <> -1 Then
                                    myTasks.ExportLatLng(2) = 2
                                    onFormThread(Me, Sub() CheckBox2.Checked = True)
                                End If
                                If tmp.IndexOf(",3,") <> -1 Then
                                    myTasks.ExportLatLng(3) = 3
                                    onFormThread(Me, Sub() CheckBox3.Checked = True)
                                End If
                                If tmp.IndexOf(",4,") <> -1 Then
                                    myTasks.ExportLatLng(4) = 4
                                    onFormThread(Me, Sub() CheckBox4.Checked = True)
                                End If
                            End If
                        Case cfgIDs.Configs
                            myTasks.Configs = tmp
                        ' These three IDs are recognised but change nothing.
                        Case cfgIDs.AddressInts
                        Case cfgIDs.AddressOutA
                        Case cfgIDs.AddressOutB
                    End Select
                    b_result_ok = True
                End While
            End If
            dr.Close()

            ' Resets the preview to the empty 1x1 state before counting.
            ReDim t_d(0, 0)
            onFormThread(Me, Sub() TextBoxMsg.Text = "统计任务总数中...")

            sqlQuery = "select count(*) from [tasks]"
            cms.CommandText = sqlQuery
            p_cnt = Convert.ToInt32(cms.ExecuteScalar)

            sqlQuery = "select count(*) from [tasks] where [B_GEO] = 0"
            cms.CommandText = sqlQuery
            i_geoed = Convert.ToInt32(cms.ExecuteScalar)

            If p_cnt > 0 Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "读取前 10,000 条...")

                sqlQuery = "select * from [tasks] order by [ID] limit 0,10000"
                cms.CommandText = sqlQuery
                dr = cms.ExecuteReader

                If dr.HasRows Then
                    ' Allocates one header row plus up to 10,000 data rows. For example, 250 tasks
                    ' give 251 rows.
                    If p_cnt < 10000 Then
                        ReDim t_d(p_cnt, dr.FieldCount - 1)
                    Else
                        ReDim t_d(10000, dr.FieldCount - 1)
                    End If

                    ii = 0
                    For k = 0 To dr.FieldCount - 1
                        t_d(ii, k) = dr.GetName(k)
                    Next

                    ii = 1
                    While (dr.Read())
                        For k = 0 To dr.FieldCount - 1
                            t_d(ii, k) = dr(k)
                        Next
                        ii += 1
                    End While
                End If
                dr.Close()

                ' GetLength(0) - 1 is the number of data rows shown in the preview.
                onFormThread(Me, Sub() LabelTitles.Text += " (总行数 = " & p_cnt & ", 以下预览 = " & (t_d.GetLength(0) - 1) & ", 导入之源数据 = " & l_type(myTasks.GeoType) & ")")
                onFormThread(Me, Sub() TextBoxMsg.Text = "显示预览数据中...请稍候...")

                ' The grid is drawn later on the UI thread, and b_save is cleared there.
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheDataView))
            Else '无任务?
                ' With no tasks there is nothing to draw, so this branch does the flag and button
                ' work that showTheDataView would otherwise do.
                onFormThread(Me, Sub() TextBoxMsg.Text = "空白任务, 设置任务选项后，可在地图上搜索或地图上点击人工创建数据。")
                b_save = False
                If myTasks.GeoType >= 3 Then
                    onFormThread(Me, Sub() ButtonNext.Enabled = False)
                End If
            End If
        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "读取配置表时出错：" & ex.Message.ToString())
        Finally
            cms.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Worker entry point. It disables the controls for the job's length, and the closing
    ''' buttonEnable(True) resets x_id and b_i.
    ''' </summary>
    Public Sub ThreadProcTask()
        onFormThread(Me, Sub() buttonEnable(False))

        Select Case x_id
            Case 10 '载入编辑任务，填充面板
                initTheForms()
            Case 20
                saveTheCfg()
            Case 21
                saveTheCfg()
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select

        onFormThread(Me, Sub() buttonEnable(True))

        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Touches controls, so callers on the worker thread go through onFormThread. The default False
    ''' disables the controls and marks a job as running.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        GroupBox1.Enabled = b_e
        GroupBox2.Enabled = b_e
        ButtonSave.Enabled = b_e

        If b_e Then
            b_i = False
            x_id = 0
            If myTasks.GeoType >= 3 Then
                ButtonNext.Enabled = False
            Else
                ButtonNext.Enabled = True
            End If
        Else
            ButtonNext.Enabled = b_e
            b_i = True
        End If
    End Sub

    ''' <summary>
    ''' Reached through BeginInvoke from Load, so the form is already shown when loading starts.
    ''' </summary>
    Public Sub startTaskShow()
        x_id = 10
        x_t = New Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' After FormMain clears its edit state, it either starts the geo step with x_id 11 or gets its
    ''' controls re-enabled.
    ''' </summary>
    Private Sub FormConfig_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
        System.GC.Collect()

        FormMain.editTaskClear()

        If b_next Then
            FormMain.x_id = 11
            FormMain.myTaskStartGeo()
        Else
            FormMain.myTaskEnables(True)
        End If
    End Sub

    ''' <summary>
    ''' Refuses to close while a job runs. If there are unsaved edits it asks, and answering No
    ''' cancels the close. Otherwise it hides the form at once.
    ''' </summary>
    Private Sub FormConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If b_i Then
            MsgBox("待当前窗口任务结束后才能退出！", vbExclamation, "警告")
            e.Cancel = True
        Else
            If b_save Then
                If MsgBox("还未保存更改，确定要放弃吗？", vbQuestion + vbYesNo + vbCritical + vbDefaultButton2) = vbNo Then
                    e.Cancel = True
                End If
            Else
                Me.Hide()
            End If
        End If
    End Sub

    Private Sub FormConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text += " - " & myTasks.files
        TextBoxMsg.Text = "正在读取配置，请稍候..."
        ' Deferring the load lets Load return and the status text appear first.
        Me.BeginInvoke(New InvokeDelegate(AddressOf startTaskShow))
    End Sub

    ''' <summary>
    ''' x_id must be set before the thread starts, because ThreadProcTask reads it on entry.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        x_id = 20
        x_t = New Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' Follows the same save path as ButtonSave, but a successful save also closes the form and
    ''' leads on to the next step.
    ''' </summary>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        x_id = 21
        x_t = New Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' Every handler below marks the form dirty the same way.
    ''' </summary>
    Private Sub ComboBoxMap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMap.SelectedIndexChanged
        b_save = True
    End Sub

    Private Sub CheckBox0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox0.CheckedChanged
        b_save = True
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        b_save = True
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        b_save = True
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        b_save = True
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        b_save = True
    End Sub
End Class
