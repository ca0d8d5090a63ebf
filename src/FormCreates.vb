' Lets the user pick a folder and a name for a new task database, then builds it as an SQLite file
' on a worker thread. ButtonNext_Click checks the inputs, stores the path in theMyPros, sets x_id
' to 10 and starts ThreadProcTask. That method runs taskCreateFiles and then either closes the
' form or re-enables the buttons. The flags b_i (task started) and b_st (file built) are shared
' between the UI handlers and the worker. FormClosing uses them to block closing mid-task or to
' offer deleting the cache file, and FormClosed uses b_st to choose the next form.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class FormCreates

    Dim x_t As Thread
    ''' <summary>
    ''' Task selector read by ThreadProcTask; 10 means build the task file, and 0 is the idle value
    ''' that buttonEnable(True) restores.
    ''' </summary>
    Dim x_id As Integer = 0
    ''' <summary>
    ''' Set when a task starts and cleared only by buttonEnable(True); FormClosing refuses to close
    ''' while this is True and b_st is not.
    ''' </summary>
    Dim b_i As Boolean = False
    ''' <summary>
    ''' Set True only by taskCreateFiles once every table and cfg statement has succeeded;
    ''' ThreadProcTask reads it to close the form, and FormClosed reads it to open the next one.
    ''' </summary>
    Dim b_st As Boolean = False

    ''' <summary>
    ''' Runs on the worker thread in stages: create the empty file named in myTasksTemp.files, open
    ''' it, create the cfg and tasks tables, then seed cfg when there is no TempFiles. Each stage
    ''' reports a failure in TextBoxMsg and stops there.
    ''' </summary>
    Public Sub taskCreateFiles()
        '开始创建计时
        Dim startCreatesTime As DateTime = Now
        Try
            SQLiteConnection.CreateFile(theMyPros.myTasksTemp.files)
        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建任务数据库时失败：" & theMyPros.myTasksTemp.files & vbCrLf & ex.Message.ToString)
            Return
        End Try
        Dim axFactory As System.Data.Common.DbProviderFactory = System.Data.SQLite.SQLiteFactory.Instance
        Dim axConn As System.Data.Common.DbConnection = axFactory.CreateConnection()
        Dim axCmd As New SQLiteCommand
        Try
            axConn.ConnectionString = "Data Source=" + theMyPros.myTasksTemp.files
            axConn.Open()
            ' Allows each statement up to 600 seconds before it times out.
            axCmd.CommandTimeout = 600
            axCmd.Connection = axConn
        Catch ex As Exception
            axCmd.Dispose()
            axConn.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务数据库时失败：" & theMyPros.myTasksTemp.files & vbCrLf & ex.Message.ToString)
            Return
        End Try
        '
        Try
            '创建表
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建表...[cfg]...")
            ' cfg is a key/value table: ID holds a cfgIDs code and Values holds that setting.
            axCmd.CommandText = "create table [cfg] ([ID] INTEGER NOT NULL PRIMARY KEY,"
            axCmd.CommandText += "[Values] TEXT(255) NOT NULL DEFAULT 0"
            axCmd.CommandText += ")"
            axCmd.ExecuteNonQuery()
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建表...[tasks]...")
            ' One row per task record; text columns default to 0, MID and XID default to -1, and
            ' each coordinate pair is DECIMAL(11,8).
            axCmd.CommandText = "create table [tasks] ([ID] INTEGER NOT NULL PRIMARY KEY,"
            axCmd.CommandText += "[SID] INTEGER NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Citys] TEXT(50) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Titles] TEXT(120) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Address] TEXT(255) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[REF] TEXT(255) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[TEL] TEXT(50) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[FAX] TEXT(50) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[WWW] TEXT(100) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Region] TEXT(150) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[RID] INTEGER(12) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[RIDS] INTEGER(6) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[ACC] INTEGER(1) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[MID] INTEGER(1) NOT NULL DEFAULT -1,"
            axCmd.CommandText += "[XID] INTEGER(1) NOT NULL DEFAULT -1,"
            axCmd.CommandText += "[LAT] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LNG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LATG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LNGG] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LATB] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LNGB] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LATQ] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LNGQ] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LATM] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[LNGM] DECIMAL(11,8) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Elevation] INTEGER NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[Zoom] INTEGER(2) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[B_E] INTEGER(1) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[B_GEO] INTEGER(1) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[B_RID] INTEGER(1) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[B_REF] INTEGER(1) NOT NULL DEFAULT 0,"
            axCmd.CommandText += "[B_SYNC] INTEGER(1) NOT NULL DEFAULT 0"
            axCmd.CommandText += ")"
            axCmd.ExecuteNonQuery()
            ' Defaults are written only when no TempFiles is set; with TempFiles the form later
            ' hands over to the import form instead.
            If theMyPros.myTasksTemp.TempFiles Is Nothing Then
                axCmd.Parameters.Add(axCmd.CreateParameter())
                axCmd.CommandText = "insert into [cfg] ([ID],[Values]) values (@0,@1)"
                ' Text settings start as an empty string, SourceLatLng, GeoMaps and ExportLatLng
                ' start at -1, GeoType starts at 100 and Configs at 0.
                axCmd.Parameters.AddWithValue("@0", cfgIDs.SourceType)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.SourceFiles)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.SourceLatLng)
                axCmd.Parameters.AddWithValue("@1", -1)
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.TableName)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.sqlServer)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.sqlDatabase)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.sqlUID)
                axCmd.Parameters.AddWithValue("@1", "")
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.GeoType)
                axCmd.Parameters.AddWithValue("@1", 100)
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.GeoMaps)
                axCmd.Parameters.AddWithValue("@1", -1)
                axCmd.ExecuteNonQuery()
                axCmd.Parameters.AddWithValue("@0", cfgIDs.ExportLatLng)
                axCmd.Parameters.AddWithValue("@1", -1)
                axCmd.ExecuteNonQuery()

                axCmd.Parameters.AddWithValue("@0", cfgIDs.Configs)
                axCmd.Parameters.AddWithValue("@1", 0)
                axCmd.ExecuteNonQuery()
            End If

            b_st = True
            ' DateDiff with "s" gives whole seconds elapsed, e.g. a start at 10:00:01 and an end
            ' at 10:00:04 shows 3.
            onFormThread(Me, Sub() TextBoxMsg.Text = "ok" & vbCrLf & theMyPros.myTasksTemp.files & vbCrLf & "耗时 = " & DateDiff("s", startCreatesTime, Now) & " 秒")

        Catch ex As Exception

            b_st = False
            onFormThread(Me, Sub() TextBoxMsg.Text = "读写数据库时失败：" & theMyPros.myTasksTemp.files & vbCrLf & ex.Message.ToString)
        Finally
            ' Runs on success and failure alike, so the connection is closed before the delete
            ' below touches the file.
            axCmd.Dispose()
            axConn.Close()
            axConn.Dispose()
        End Try
        ' A half-built file would refuse a retry under the same name.
        If Not b_st Then File.Delete(theMyPros.myTasksTemp.files)
    End Sub

    Public Delegate Sub InvokeDelegate()
    ''' <summary>
    ''' Worker-thread entry started by ButtonNext_Click. On success closeTheForms is queued on the
    ''' UI thread, and FormClosing lets that close through because b_st is True. On failure
    ''' buttonEnable(True) re-enables the buttons so the user can change the name and retry.
    ''' </summary>
    Sub ThreadProcTask() '线程主程序
        Select Case x_id
            Case 10
                taskCreateFiles()
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select
        If b_st Then
            Me.BeginInvoke(New InvokeDelegate(AddressOf closeTheForms))
        Else
            onFormThread(Me, Sub() buttonEnable(True))
        End If
        System.GC.Collect()
    End Sub

    Sub closeTheForms()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Touches controls, so the worker reaches it only through onFormThread. False marks a task as
    ''' running: buttons off, b_i set and a wait message shown. True returns to idle by clearing
    ''' b_i, b_st and x_id.
    ''' </summary>
    Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        ButtonSelects.Enabled = b_e
        ButtonNext.Enabled = b_e
        If b_e Then
            b_i = False
            b_st = False
            x_id = 0
        Else
            b_i = True
            b_st = False
            TextBoxMsg.Text = "创建任务文件中...请稍候..."
        End If
    End Sub


    Private Sub ButtonSelects_Click(sender As Object, e As EventArgs) Handles ButtonSelects.Click
        Dim myPath As String
        ' The folder already in TextBoxF is offered first. Only when the dialog still has no path
        ' does it fall back to myFilePaths.Creates, which ButtonNext_Click saves.
        If TextBoxF.Text <> "" Then
            myPath = TextBoxF.Text
            FolderBrowserDialog1.SelectedPath = myPath
        End If
        If FolderBrowserDialog1.SelectedPath = "" Then
            If Not theMyPros.myFilePaths.Creates Is Nothing Then
                FolderBrowserDialog1.SelectedPath = theMyPros.myFilePaths.Creates
            End If
        End If
        ' On OK the folder goes to TextBoxF and focus moves to the name box; on cancel TextBoxF is
        ' left unchanged.
        If (FolderBrowserDialog1.ShowDialog = DialogResult.OK) Then
            myPath = FolderBrowserDialog1.SelectedPath
            TextBoxF.Text = myPath
            TextBoxN.Focus()
        Else
            ButtonSelects.Focus()
        End If
    End Sub

    Private Sub FormCreates_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
        ' A built file with TempFiles set leads to the import form. Otherwise the new file becomes
        ' the current task and the config form opens. After a failed or abandoned build nothing
        ' opens.
        If b_st Then
            If Not theMyPros.myTasksTemp.TempFiles Is Nothing Then
                FormMain.showFormImportTask()
            Else
                theMyPros.myTasks.files = theMyPros.myTasksTemp.files
                FormMain.showFormConfig()
            End If
        End If
        System.GC.Collect()
    End Sub

    Private Sub FormCreates_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' After a successful build b_i is still True, but b_st lets the close through.
        If b_i And Not b_st Then
            MsgBox("待当前窗口任务结束后才能退出！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "警告")
            e.Cancel = True
            Exit Sub
        End If
        ' Leaving without a built file deletes the cache file of a non-txt source only if the user
        ' answers Yes; No cancels the close. A failed delete is ignored and the form still closes.
        If Not b_st Then
            If theMyPros.myTasksTemp.SourceType <> "txt" Then
                If Not theMyPros.myTasksTemp.TempFiles Is Nothing Then
                    If File.Exists(theMyPros.myTasksTemp.TempFiles) Then
                        If MsgBox("确定要退出吗？退出会删除缓存文件" & vbCrLf & "但不会删除你的原始文件。", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
                            Try
                                File.Delete(theMyPros.myTasksTemp.TempFiles)
                            Catch ex As Exception

                            End Try
                        Else
                            e.Cancel = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub FormCreates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim filesName As String
        ' Splits SourceFiles, e.g. C:\data\shops.xlsx: the first regex captures \shops.xlsx, and
        ' the second drops .xlsx, leaving \shops. The third cuts that tail so TextBoxF gets
        ' C:\data. Setting TextBoxN then fires TextBoxN_TextChanged, which removes the leading
        ' backslash.
        If Not theMyPros.myTasksTemp.SourceFiles Is Nothing Then
            Dim myStr As String = theMyPros.myTasksTemp.SourceFiles
            filesName = Regex.Match(myStr, "(.[^\\]*)$").Groups(1).Value
            filesName = Regex.Replace(filesName, "\.(.[^\.]*)$", "", RegexOptions.IgnoreCase)
            myStr = Regex.Replace(myStr, "(.[^\\]*)$", "", RegexOptions.IgnoreCase)
            TextBoxF.Text = myStr
            Label4.Text = "通过几步将 " & theMyPros.myTasksTemp.SourceType & " 中的地址或纬度经度数据保存在任务文件中，便可以开始工作了。"
        Else
            ' Without a source file the name is the current time as yyMMdd-HH-mm, which contains
            ' no character that TextBoxN_TextChanged strips.
            filesName = Now.ToString("yyMMdd-HH-mm")
        End If
        TextBoxN.Text = filesName
    End Sub

    Private Sub TextBoxN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxN.TextChanged
        Dim myStr As String = TextBoxN.Text
        Dim ieis As Boolean
        ' Removes path separators, wildcards, the dot and other listed punctuation, so the name
        ' can carry no extension of its own; _geo.db is added in ButtonNext_Click. Assigning the
        ' cleaned text raises this handler again, but the replace then has nothing to remove. The
        ' caret moves to the end so typing continues there.
        ieis = XCommons.isTest("[\\\/\:\*\?\""\<\>\|\.\,\'\~\`\^\;]", myStr, False)
        If ieis Then
            myStr = Regex.Replace(myStr, "[\\\/\:\*\?\""\<\>\|\.\,\'\~\`\^\;]", "", RegexOptions.IgnoreCase)
            TextBoxN.Text = myStr
            TextBoxN.SelectionStart = myStr.Length
        End If
    End Sub

    Private Sub ButtonNext_Click(sender As Object, e As EventArgs) Handles ButtonNext.Click
        If TextBoxF.Text = "" Then
            ButtonSelects.Focus()
            Exit Sub
        End If
        If TextBoxN.Text = "" Then
            TextBoxN.Focus()
            Exit Sub
        End If
        ' E.g. C:\data and shops give C:\data\shops_geo.db; an existing file is refused rather
        ' than overwritten.
        Dim myfile As String = TextBoxF.Text & "\" & TextBoxN.Text & "_geo.db"
        If File.Exists(myfile) Then
            MsgBox("请重新命名文件名！或请手工删除此文件后重试。" & vbCrLf & "已存在：" & myfile, MsgBoxStyle.Exclamation, "警告")
            Exit Sub
        End If
        theMyPros.myFilePaths.Creates = TextBoxF.Text
        theMyPros.myTasksTemp.files = myfile
        ' 10 is the only id ThreadProcTask maps to taskCreateFiles.
        x_id = 10
        ' Both buttons are disabled and the task marked as running before the thread starts, so a
        ' second click cannot start a second task.
        buttonEnable(False)
        x_t = New Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub
End Class
