' Exports the rows of a SQLite task file to Excel, text or CSV, KML or Access files, doing the
' reading and writing on a background thread. On load the form turns t_field into column names and
' their indexes into theMyPros.myTables. A worker then runs initTheForms, which reads a preview of
' up to 10,000 rows that showTheDataView puts into the grid. When an export starts, ThreadProcTask
' runs expToCaches, which loads every matching row into the parallel arrays d_t, d_i, d_l, d_lat
' and d_lng and then, by x_id, calls one writer that walks those arrays. The UI and the worker
' share the flags b_i and b_stop; b_stop is polled every 1000 rows, and a stopped export deletes
' its output file.
Imports System.Text.RegularExpressions

Public Class exportDatas
    ''' <summary>
    ''' Worker thread for the current task; startTaskShow and ButtonToFiles each create a new one
    ''' per run.
    ''' </summary>
    Dim x_t As System.Threading.Thread
    ''' <summary>
    ''' Task code read by ThreadProcTask and expToCaches: 10 is the preview, 20 Excel, 21 text or
    ''' CSV, 22 KML, 23 Access and 24 SQLite; buttonEnable(True) sets it back to 0 after each run.
    ''' </summary>
    Dim x_id As Integer = 0
    ''' <summary>
    ''' True while a worker task runs; it blocks closing the form and lets the stop button act.
    ''' </summary>
    Dim b_i As Boolean = False
    ''' <summary>
    ''' Set by the stop button and cleared by buttonEnable(False); the row loops only read it at
    ''' their 1000-row checkpoints.
    ''' </summary>
    Dim b_stop As Boolean = False
    Public Delegate Sub InvokeDelegate()
    ''' <summary>
    ''' Preview table filled by initTheForms: row 0 holds the column names and the later rows hold
    ''' the values as read.
    ''' </summary>
    Dim t_d(0, 0) As String 'data
    ''' <summary>
    ''' Full output path, folder plus name plus extension, built in ButtonToFiles and used by every
    ''' writer.
    ''' </summary>
    Dim a_f As String '路径+文件名+后缀
    ''' <summary>
    ''' Row cache filled by expToCaches, one row per task row: d_t columns 0-8 are SID, Citys,
    ''' Titles, Address, REF, TEL, FAX, WWW, Region; d_i columns 0-8 are ID, RIDS, ACC, MID, XID,
    ''' Elevation, Zoom, B_E, B_SYNC; d_l holds RID; d_lat and d_lng hold the five pairs in the
    ''' order LAT, LATG, LATB, LATQ, LATM.
    ''' </summary>
    Dim d_t(0, 8) As String, d_i(0, 7) As Integer, d_l(0, 0) As Long, d_lat(0, 4) As Decimal, d_lng(0, 4) As Decimal
    ''' <summary>
    ''' Column list in export order. Positions 0 to 28 are the indexes used with t_fn and t_fi, e.g.
    ''' 15/16 are LAT/LNG and 25-28 are Elevation, Zoom, B_E, B_SYNC; the writers hard-code these
    ''' positions, so reordering the string shifts every export.
    ''' </summary>
    Dim t_field As String = "[ID],[SID],[Citys],[Titles],[Address],[REF],[TEL],[FAX],[WWW],[Region],[RID],[RIDS],[ACC],[MID],[XID]," &
                            "[LAT],[LNG]," &
                            "[LATG],[LNGG]," &
                            "[LATB],[LNGB]," &
                            "[LATQ],[LNGQ]," &
                            "[LATM],[LNGM]," &
                            "[Elevation],[Zoom],[B_E],[B_SYNC]"
    ''' <summary>
    ''' t_where is appended to both queries in expToCaches and is only set for KML. t_fn holds the
    ''' names split from t_field, and t_fi holds their matching row indexes in theMyPros.myTables.
    ''' </summary>
    Dim t_where As String = "", t_fn() As String, t_fi() As Integer

    ''' <summary>
    ''' Writes no file; it only puts a message in TextBoxMsg.
    ''' </summary>
    Public Sub expToSQLite()
        onFormThread(Me, Sub() TextBoxMsg.Text = "暂时不支持此方式")
    End Sub
    ''' <summary>
    ''' Copies an empty Access template to the output path, opens it through the ACE OLE DB
    ''' provider, creates table OK from the column metadata and inserts one row per cached row.
    ''' </summary>
    Public Sub expToAccess()
        onFormThread(Me, Sub() TextBoxMsg.Text = "创建文件中..." & a_f & "...")

        '记录开始时间
        Dim b_e As Boolean = False
        ' The row count is the first dimension of the cache, so it equals the number of rows
        ' expToCaches sized the arrays for.
        Dim i_count_row As Integer = d_lat.GetLength(0)
        Dim i_count_sync2geo_row As Integer = 0
        Dim no_count As Integer = 0, i As Integer = 0

        Dim t_w As String
        Dim t_f As String
        Dim t_n As Integer, t_i As Integer, sql As String
        Dim b_error As Boolean = False, t_s As DateTime = Now()

        Dim db_ole As OleDb.OleDbConnection
        Dim db_cmd As OleDb.OleDbCommand

        Dim t_p As String

        Try
            '-------------------------------------------
            '复制空白Access模板=>文件
            '-------------------------------------------
            t_p = Application.StartupPath & "\xdb\accdb"
            ' Without the template no database is created, so the export ends before touching the
            ' output folder.
            If System.IO.File.Exists(t_p) = False Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "空模板文件不存在，请重新下载完整的软件：" & t_p)
                Exit Sub
            End If
            ' The target is rebuilt from TextBoxPaths and TextBoxN, the same parts ButtonToFiles
            ' used for a_f, so the copy lands where the connection below opens; TabControl1 is
            ' disabled while busy, so the two cannot drift apart.
            My.Computer.FileSystem.CopyFile(t_p, TextBoxPaths.Text & "\" & TextBoxN.Text & ".accdb", True) '

        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建 *.accdb 文件时出错：" & ex.Message.ToString())

            Exit Sub
        End Try
        b_e = False

        t_s = Now()

        ' t_n becomes the progress bar maximum, one step per row.
        t_n = d_lat.GetLength(0)
        i_count_sync2geo_row = 0


        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = t_n)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = t_n)
        onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接文件中..." & a_f & "...")

        '创建表
        sql = ""
        ' t_w collects the insert column list and sql the CREATE TABLE definitions in step, so
        ' both name the same columns in the same order.
        t_w = ""
        t_w = t_w & "[" & t_fn(0) & "],"
        ' Column 0 (ID) is the primary key; like every column, its type is looked up in
        ' myTables.access through the index t_fi gives.
        sql = sql & "[" & t_fn(0) & "] " & theMyPros.myTables.access(t_fi(0)) & " PRIMARY KEY,"
        ' Columns 1-10 (SID through RID) accept NULL and get a size suffix when myTables.sizes has
        ' one other than empty or "0", e.g. a size of 255 gives TYPE(255).
        For t_i = 1 To 10 '
            t_w = t_w & "[" & t_fn(t_i) & "],"
            sql = sql & "[" & t_fn(t_i) & "] " & theMyPros.myTables.access(t_fi(t_i))
            If theMyPros.myTables.sizes(t_fi(t_i)) <> "" And theMyPros.myTables.sizes(t_fi(t_i)) <> "0" Then
                sql = sql & "(" & theMyPros.myTables.sizes(t_fi(t_i)) & ")"
            End If
            sql = sql & " NULL,"
        Next t_i
        '数字类型
        For t_i = 11 To 14 '
            t_w = t_w & "[" & t_fn(t_i) & "],"
            sql = sql & "[" & t_fn(t_i) & "] " & theMyPros.myTables.access(t_fi(t_i))
            sql = sql & " NOT NULL DEFAULT 0,"
        Next t_i

        ' A coordinate pair is included only when ExportLatLng(k) equals k, with k from 0 for
        ' LAT/LNG to 4 for LATM/LNGM; the insert loop repeats this exact test, so the values line
        ' up with these columns.
        If theMyPros.myTasks.ExportLatLng(0) = 0 Then '
            t_w = t_w & "[" & t_fn(15) & "],[" & t_fn(16) & "],"
            sql = sql & "[" & t_fn(15) & "] " & theMyPros.myTables.access(t_fi(15)) & "(" & theMyPros.myTables.sizes(t_fi(15)) & ") NOT NULL DEFAULT 0,"
            sql = sql & "[" & t_fn(16) & "] " & theMyPros.myTables.access(t_fi(16)) & "(" & theMyPros.myTables.sizes(t_fi(16)) & ") NOT NULL DEFAULT 0,"
        End If
        If theMyPros.myTasks.ExportLatLng(1) = 1 Then '
            t_w = t_w & "[" & t_fn(17) & "],[" & t_fn(18) & "],"
            sql = sql & "[" & t_fn(17) & "] " & theMyPros.myTables.access(t_fi(17)) & "(" & theMyPros.myTables.sizes(t_fi(17)) & ") NOT NULL DEFAULT 0,"
            sql = sql & "[" & t_fn(18) & "] " & theMyPros.myTables.access(t_fi(18)) & "(" & theMyPros.myTables.sizes(t_fi(18)) & ") NOT NULL DEFAULT 0,"
        End If
        If theMyPros.myTasks.ExportLatLng(2) = 2 Then '
            t_w = t_w & "[" & t_fn(19) & "],[" & t_fn(20) & "],"
            sql = sql & "[" & t_fn(19) & "] " & theMyPros.myTables.access(t_fi(19)) & "(" & theMyPros.myTables.sizes(t_fi(19)) & ") NOT NULL DEFAULT 0,"
            sql = sql & "[" & t_fn(20) & "] " & theMyPros.myTables.access(t_fi(20)) & "(" & theMyPros.myTables.sizes(t_fi(20)) & ") NOT NULL DEFAULT 0,"
        End If
        If theMyPros.myTasks.ExportLatLng(3) = 3 Then '
            t_w = t_w & "[" & t_fn(21) & "],[" & t_fn(22) & "],"
            sql = sql & "[" & t_fn(21) & "] " & theMyPros.myTables.access(t_fi(21)) & "(" & theMyPros.myTables.sizes(t_fi(21)) & ") NOT NULL DEFAULT 0,"
            sql = sql & "[" & t_fn(22) & "] " & theMyPros.myTables.access(t_fi(22)) & "(" & theMyPros.myTables.sizes(t_fi(22)) & ") NOT NULL DEFAULT 0,"
        End If
        If theMyPros.myTasks.ExportLatLng(4) = 4 Then '
            t_w = t_w & "[" & t_fn(23) & "],[" & t_fn(24) & "],"
            sql = sql & "[" & t_fn(23) & "] " & theMyPros.myTables.access(t_fi(23)) & "(" & theMyPros.myTables.sizes(t_fi(23)) & ") NOT NULL DEFAULT 0,"
            sql = sql & "[" & t_fn(24) & "] " & theMyPros.myTables.access(t_fi(24)) & "(" & theMyPros.myTables.sizes(t_fi(24)) & ") NOT NULL DEFAULT 0,"
        End If

        ' The last four columns are required numbers defaulting to 0, in the same order as d_i
        ' columns 5-8.
        For t_i = 25 To 28 'Elevation,[Zoom],[B_E],[B_SYNC]
            t_w = t_w & "[" & t_fn(t_i) & "],"
            sql = sql & "[" & t_fn(t_i) & "] " & theMyPros.myTables.access(t_fi(t_i))
            sql = sql & " NOT NULL DEFAULT 0,"
        Next t_i

        ' Each loop appends a comma after every column, so the final one is removed before the
        ' lists are used in SQL.
        t_w = Regex.Replace(t_w, "\,$", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\,$", "", RegexOptions.IgnoreCase)

        db_ole = New System.Data.OleDb.OleDbConnection
        db_cmd = New System.Data.OleDb.OleDbCommand
        Try
            ' Opens a_f, which is the file the template was just copied to.
            db_ole.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & a_f & ";Persist Security Info=false;" '
            db_ole.Open()
            db_cmd.Connection = db_ole

        Catch ex As Exception
            db_cmd.Dispose()
            db_ole.Close()
            db_ole.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建文件时出错：" + a_f & vbNewLine & ex.Message.ToString())
            Exit Sub

        End Try
        onFormThread(Me, Sub() TextBoxMsg.Text = "创建表中..." & a_f & "...")
        Try
            ' The table name OK is fixed and must match the insert statement below.
            db_cmd.CommandText = "CREATE TABLE [OK] (" & sql & ")"
            db_cmd.ExecuteNonQuery()
            onFormThread(Me, Sub() TextBoxMsg.Text = "正在写入中..." & a_f & "...")
            For i = 0 To (i_count_row - 1)

                db_cmd.Parameters.Clear()
                ' Each insert is rebuilt from scratch: numbers are written into the SQL text,
                ' while the nine text columns go in as ? parameters in d_t column order, since
                ' OleDb matches parameters by position, not by name.
                db_cmd.CommandText = "insert into [OK] (" & t_w & ") values ("
                db_cmd.CommandText &= d_i(i, 0) & ","
                db_cmd.CommandText &= "?,?,?,?,?,?,?,?,?,"
                For ii As Integer = 0 To 8
                    ' A text cell holding Nothing is sent as an empty string.
                    db_cmd.Parameters.AddWithValue("?", If(d_t(i, ii), ""))
                Next ii
                ' RID, then RIDS, ACC, MID and XID, matching columns 10-14.
                db_cmd.CommandText &= d_l(i, 0) & "," & d_i(i, 1) & "," & d_i(i, 2) & "," & d_i(i, 3) & "," & d_i(i, 4) & ","
                For ii As Integer = 0 To 4
                    ' Same ExportLatLng test as the table definition, so only the pairs that were
                    ' created get values.
                    If theMyPros.myTasks.ExportLatLng(ii) = ii Then
                        db_cmd.CommandText &= d_lat(i, ii) & "," & d_lng(i, ii) & ","
                    End If
                Next ii
                db_cmd.CommandText &= d_i(i, 5) & "," & d_i(i, 6) & "," & d_i(i, 7) & "," & d_i(i, 8) & ")"
                db_cmd.ExecuteNonQuery()
                '
                i_count_sync2geo_row = i_count_sync2geo_row + 1
                ' Progress and the stop check happen only every 1000 rows, so a stop requested at
                ' row 1500 takes effect after row 2000 is written.
                If i_count_sync2geo_row Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = i_count_sync2geo_row)
                    If b_stop Then Exit For
                End If

            Next i
            ' Shows the final count, which the loop skips when the total isn't a multiple of 1000.
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
        Catch ex As Exception
            ' The failing command text is shown with the error so the row that broke can be seen.
            onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件时出错：" + a_f & vbNewLine & ex.Message.ToString() & vbNewLine & db_cmd.CommandText)
            b_error = True
        Finally
            ' The connection is closed here, before the stop branch below deletes the file.
            db_cmd.Dispose()
            db_ole.Close()
            db_ole.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        End Try

        ' A stopped export deletes its partial file; a failed one keeps whatever was written.
        If b_stop Then
            If System.IO.File.Exists(a_f) Then
                System.IO.File.Delete(a_f)
                onFormThread(Me, Sub() TextBoxMsg.Text = "任务已停止。临时文件已删除。")
            End If
        Else
            If b_error = False Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "导出成功 = " & a_f & vbNewLine & "保存行数 = " & i_count_sync2geo_row)
            End If
        End If
        ' Elapsed seconds are added to midnight and printed as a time, e.g. 75 seconds show as
        ' 0:01:15 in the culture's time format; this line runs after success, error and stop
        ' alike.
        onFormThread(Me, Sub() TextBoxMsg.Text &= vbNewLine & "耗时 = " & DateAdd("s", DateDiff("s", t_s, Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "0:0:0"))

    End Sub
    ''' <summary>
    ''' Writes a KML file with one Placemark per cached row, placed at the LAT/LNG pair (d_lat/d_lng
    ''' column 0); ThreadProcTask has already limited the rows to LAT &gt; 0 through t_where.
    ''' </summary>
    Public Sub expToKML()

        Dim i_count_row As Integer
        Dim i_count_sync2geo_row As Integer
        Dim no_count As Integer = 0, i As Integer = 0
        Dim b_e As Boolean = False, t_s As DateTime = Now()

        Dim s_write As String
        ' Refuses unless the LAT/LNG pair is enabled in ExportLatLng, the same test that disables
        ' the KML radio button on load.
        If theMyPros.myTasks.ExportLatLng(0) <> 0 Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "只有输出了 WGS84坐标 而且坐标不能为0时才能导出。")
            Exit Sub
        End If
        '记录开始时间

        i_count_row = d_lat.GetLength(0)
        i_count_sync2geo_row = 0

        onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件中..." & a_f & "...")
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)

        s_write = ""
        Try

            ' The file is created or overwritten as UTF-8, matching the encoding named in the XML
            ' declaration.
            Dim mysr2 As New System.IO.StreamWriter(a_f, False, System.Text.Encoding.UTF8)
            mysr2.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            mysr2.WriteLine("<kml xmlns=""http://earth.google.com/kml/2.2"">")
            mysr2.WriteLine("<Folder>")
            For i = 0 To (i_count_row - 1)

                ' The name is the Titles text unless it is "0", which the code treats as empty, in
                ' which case the numeric ID is used.
                s_write = "<Placemark><name>"
                If d_t(i, 2) <> "0" Then
                    ' SecurityElement.Escape replaces the XML special characters, so text with <
                    ' or & cannot break the markup.
                    s_write &= System.Security.SecurityElement.Escape(d_t(i, 2))
                Else
                    s_write &= d_i(i, 0)
                End If
                ' Both LookAt and Point put longitude first; KML coordinates are ordered
                ' longitude,latitude,altitude.
                s_write &= "</name>" &
                            "<LookAt><longitude>" & d_lng(i, 0) & "</longitude><latitude>" & d_lat(i, 0) & "</latitude><altitude>0</altitude><range>1000</range><tilt>0</tilt><heading>0</heading></LookAt>" &
                            "<Point><coordinates>" & d_lng(i, 0) & "," & d_lat(i, 0) & ",0</coordinates></Point>" &
                            "<description>" & System.Security.SecurityElement.Escape(d_t(i, 3)) '
                ' REF, MID and SID are appended to the description only when they hold a value:
                ' text other than "0", and a MID other than -1.
                If d_t(i, 4) <> "0" Then
                    s_write &= ", 反解=" & System.Security.SecurityElement.Escape(d_t(i, 4))
                End If
                If d_i(i, 3) <> -1 Then
                    s_write &= ", 解析地图=" & d_i(i, 3)
                End If
                If d_t(i, 0) <> "0" Then
                    s_write &= ", SID = " & System.Security.SecurityElement.Escape(d_t(i, 0))
                End If

                s_write &= "</description>" &
                            "</Placemark>"

                ' Each placemark is written as one line.
                mysr2.WriteLine(s_write)
                '
                i_count_sync2geo_row = i_count_sync2geo_row + 1
                If i_count_sync2geo_row Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = i_count_sync2geo_row)
                    If b_stop Then Exit For
                End If

            Next i
            ' The closing tags are written after the loop ends, whether it finished or stopped.
            mysr2.WriteLine("</Folder>")
            mysr2.WriteLine("</kml>")
            mysr2.Close()
            mysr2.Dispose()
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)

        Catch ex As Exception

            onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件时出错：" + a_f & vbNewLine & ex.Message.ToString())
            b_e = True
        End Try

        If b_stop Then
            If System.IO.File.Exists(a_f) Then
                System.IO.File.Delete(a_f)
                onFormThread(Me, Sub() TextBoxMsg.Text = "任务已停止。临时文件已删除。")
            End If
        Else
            If b_e = False Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "导出成功 = " & a_f & vbNewLine & "保存行数 = " & i_count_sync2geo_row)
            End If
        End If
        onFormThread(Me, Sub() TextBoxMsg.Text &= vbNewLine & "耗时 = " & DateAdd("s", DateDiff("s", t_s, Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "0:0:0"))
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
    End Sub
    ''' <summary>
    ''' Writes the cache as comma-separated text with a header line; .txt and .csv both map to x_id
    ''' 21, so the two formats differ only in extension.
    ''' </summary>
    Public Sub expToTxt()
        '记录开始时间

        Dim i_count_row As Integer
        Dim i_count_sync2geo_row As Integer
        Dim no_count As Integer = 0, i As Integer = 0
        Dim b_e As Boolean = False, t_s As DateTime = Now()

        Dim s_write, s_line As String


        i_count_row = d_lat.GetLength(0)
        i_count_sync2geo_row = 0

        onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件中..." & a_f & "...")
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)

        s_write = ""
        s_line = ""
        ' Columns 0-14 are always in the header, followed by the enabled coordinate pairs and the
        ' last four columns.
        For i = 0 To 14
            s_write &= t_fn(i) & ","
        Next i

        ' Same ExportLatLng test as the row loop below, so the header names match the values.
        If theMyPros.myTasks.ExportLatLng(0) = 0 Then '
            s_write &= t_fn(15) & "," & t_fn(16) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(1) = 1 Then '
            s_write &= t_fn(17) & "," & t_fn(18) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(2) = 2 Then '
            s_write &= t_fn(19) & "," & t_fn(20) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(3) = 3 Then '
            s_write &= t_fn(21) & "," & t_fn(22) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(4) = 4 Then '
            s_write &= t_fn(23) & "," & t_fn(24) & ","
        End If

        For i = 25 To 28 'Elevation,[Zoom],[B_E],[B_SYNC]
            s_write &= t_fn(i) & ","
        Next i

        ' Removes the comma left after the last header name.
        s_write = Regex.Replace(s_write, "\,$", "", RegexOptions.IgnoreCase)
        Try

            ' Encoding.UTF8 writes a byte order mark before the header line.
            Dim mysr2 As New System.IO.StreamWriter(a_f, False, System.Text.Encoding.UTF8)
            mysr2.WriteLine(s_write)
            For i = 0 To (i_count_row - 1)

                ' ID opens each line without quotes, matching the first header name.
                s_write = d_i(i, 0) & ","

                ' Text fields are wrapped in double quotes, a quote inside them doubled. Numbers are
                ' written bare, in the same column order as the header.
                s_write = s_write &
                        """" & d_t(i, 0).Replace("""", """""") & """,""" & d_t(i, 1).Replace("""", """""") & """,""" & d_t(i, 2).Replace("""", """""") & """,""" & d_t(i, 3).Replace("""", """""") & """,""" & d_t(i, 4).Replace("""", """""") &
                        """,""" & d_t(i, 5).Replace("""", """""") & """,""" & d_t(i, 6).Replace("""", """""") & """,""" & d_t(i, 7).Replace("""", """""") & """,""" & d_t(i, 8).Replace("""", """""") & ""","

                ' RID, RIDS, ACC, MID and XID follow the nine quoted text fields.
                s_write = s_write & d_l(i, 0) & "," & d_i(i, 1) & "," & d_i(i, 2) & "," & d_i(i, 3) & "," & d_i(i, 4) & ","
                For ii As Integer = 0 To 4
                    If theMyPros.myTasks.ExportLatLng(ii) = ii Then
                        s_write = s_write & d_lat(i, ii) & "," & d_lng(i, ii) & ","
                    End If
                Next ii
                ' The last value has no trailing comma, so the line has exactly as many fields as
                ' the header.
                s_write = s_write & d_i(i, 5) & "," & d_i(i, 6) & "," & d_i(i, 7) & "," & d_i(i, 8)

                mysr2.WriteLine(s_write)
                '
                i_count_sync2geo_row = i_count_sync2geo_row + 1
                ' As in the other writers, progress and the stop check run every 1000 lines.
                If i_count_sync2geo_row Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = i_count_sync2geo_row)
                    If b_stop Then Exit For
                End If

            Next i
            mysr2.Close()
            mysr2.Dispose()
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)

        Catch ex As Exception

            onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件时出错：" + a_f & vbNewLine & ex.Message.ToString())
            b_e = True
        End Try

        ' On stop, the partial file is deleted after the writer was closed in the Try block.
        If b_stop Then
            If System.IO.File.Exists(a_f) Then
                System.IO.File.Delete(a_f)
                onFormThread(Me, Sub() TextBoxMsg.Text = "任务已停止。临时文件已删除。")
            End If
        Else
            If b_e = False Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "导出成功 = " & a_f & vbNewLine & "保存行数 = " & i_count_sync2geo_row)
            End If
        End If
        onFormThread(Me, Sub() TextBoxMsg.Text &= vbNewLine & "耗时 = " & DateAdd("s", DateDiff("s", t_s, Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "0:0:0"))
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
    End Sub

    ''' <summary>
    ''' Creates an .xlsx workbook through the ACE OLE DB provider: CREATE TABLE [OK] defines a
    ''' sheet, and each cached row is inserted as in expToAccess, but with types from myTables.excel
    ''' and no size, NULL or default clauses.
    ''' </summary>
    Public Sub expToExcel()
        '记录开始时间

        Dim i_count_row As Integer
        Dim i_count_sync2geo_row As Integer
        Dim no_count As Integer = 0, i As Integer = 0
        Dim b_e As Boolean = False, t_s As DateTime = Now()

        i_count_row = d_lat.GetLength(0)
        i_count_sync2geo_row = 0

        onFormThread(Me, Sub() TextBoxMsg.Text = "创建文件中..." & a_f & "...")
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i_count_row)
        onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)


        Dim t_w As String
        Dim t_f As String
        Dim t_n As Integer, t_i As Integer
        Dim b_error As Boolean = False

        t_w = ""
        t_f = ""
        Dim db_ole As System.Data.OleDb.OleDbConnection
        Dim db_cmd As System.Data.OleDb.OleDbCommand

        ' Columns 0-14 get their Excel type from myTables.excel, looked up through t_fi.
        For t_i = 0 To 14 '
            t_w = t_w & "[" & t_fn(t_i) & "],"
            t_f = t_f & "[" & t_fn(t_i) & "] " & theMyPros.myTables.excel(t_fi(t_i))
            If theMyPros.myTables.sizes(t_fi(t_i)) <> "" And theMyPros.myTables.sizes(t_fi(t_i)) <> "0" Then
            End If
            t_f = t_f & ","
        Next t_i

        ' Coordinate pairs follow the same ExportLatLng test as the insert loop.
        If theMyPros.myTasks.ExportLatLng(0) = 0 Then '
            t_w = t_w & "[" & t_fn(15) & "],[" & t_fn(16) & "],"
            t_f = t_f & "[" & t_fn(15) & "] " & theMyPros.myTables.excel(t_fi(15)) & ","
            t_f = t_f & "[" & t_fn(16) & "] " & theMyPros.myTables.excel(t_fi(16)) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(1) = 1 Then '
            t_w = t_w & "[" & t_fn(17) & "],[" & t_fn(18) & "],"
            t_f = t_f & "[" & t_fn(17) & "] " & theMyPros.myTables.excel(t_fi(17)) & ","
            t_f = t_f & "[" & t_fn(18) & "] " & theMyPros.myTables.excel(t_fi(18)) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(2) = 2 Then '
            t_w = t_w & "[" & t_fn(19) & "],[" & t_fn(20) & "],"
            t_f = t_f & "[" & t_fn(19) & "] " & theMyPros.myTables.excel(t_fi(19)) & ","
            t_f = t_f & "[" & t_fn(20) & "] " & theMyPros.myTables.excel(t_fi(20)) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(3) = 3 Then '
            t_w = t_w & "[" & t_fn(21) & "],[" & t_fn(22) & "],"
            t_f = t_f & "[" & t_fn(21) & "] " & theMyPros.myTables.excel(t_fi(21)) & ","
            t_f = t_f & "[" & t_fn(22) & "] " & theMyPros.myTables.excel(t_fi(22)) & ","
        End If
        If theMyPros.myTasks.ExportLatLng(4) = 4 Then '
            t_w = t_w & "[" & t_fn(23) & "],[" & t_fn(24) & "],"
            t_f = t_f & "[" & t_fn(23) & "] " & theMyPros.myTables.excel(t_fi(23)) & ","
            t_f = t_f & "[" & t_fn(24) & "] " & theMyPros.myTables.excel(t_fi(24)) & ","
        End If

        For t_i = 25 To 28 'Elevation,[Zoom],[B_E],[B_SYNC]
            t_w = t_w & "[" & t_fn(t_i) & "],"
            t_f = t_f & "[" & t_fn(t_i) & "] " & theMyPros.myTables.excel(t_fi(t_i))
            If theMyPros.myTables.sizes(t_fi(t_i)) <> "" And theMyPros.myTables.sizes(t_fi(t_i)) <> "0" Then
            End If
            t_f = t_f & ","
        Next t_i


        ' Drops the trailing comma from both lists.
        t_w = Regex.Replace(t_w, "\,$", "", RegexOptions.IgnoreCase)
        t_f = Regex.Replace(t_f, "\,$", "", RegexOptions.IgnoreCase)


        db_ole = New System.Data.OleDb.OleDbConnection
        db_cmd = New System.Data.OleDb.OleDbCommand
        Try
            ' HDR=YES treats the sheet's first row as column names, which is where the CREATE
            ' TABLE names go.
            db_ole.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & a_f & ";Extended Properties='Excel 12.0 Xml; HDR=YES; IMEX=0;'"
            db_ole.Open()
            db_cmd.Connection = db_ole

        Catch ex As Exception
            db_cmd.Dispose()
            db_ole.Close()
            db_ole.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "创建文件时出错：" + a_f & vbNewLine & ex.Message.ToString())
            Exit Sub
        End Try
        onFormThread(Me, Sub() TextBoxMsg.Text = "创建表中..." & a_f & "...")
        Try
            ' The sheet is named OK; the inserts below use the same name.
            db_cmd.CommandText = "CREATE TABLE [OK] (" & t_f & ")"
            db_cmd.ExecuteNonQuery()
            onFormThread(Me, Sub() TextBoxMsg.Text = "正在写入中..." & a_f & "...")
            For i = 0 To (i_count_row - 1)

                ' Text values of "0" are written as empty cells. This changes the cache in place,
                ' which only this export reads before ThreadProcTask clears it.
                For ii As Integer = 0 To 8
                    If d_t(i, ii) = "0" Then
                        d_t(i, ii) = ""
                    End If
                Next ii
                db_cmd.Parameters.Clear()
                ' Numbers go into the SQL text, and the nine text fields go in as positional ?
                ' parameters, as in expToAccess.
                db_cmd.CommandText = "insert into [OK] (" & t_w & ") values ("
                db_cmd.CommandText &= d_i(i, 0) & ","
                db_cmd.CommandText &= "?,?,?,?,?,?,?,?,?,"
                For ii As Integer = 0 To 8
                    db_cmd.Parameters.AddWithValue("?", If(d_t(i, ii), ""))
                Next ii
                db_cmd.CommandText &= d_l(i, 0) & "," & d_i(i, 1) & "," & d_i(i, 2) & "," & d_i(i, 3) & "," & d_i(i, 4) & ","
                For ii As Integer = 0 To 4
                    If theMyPros.myTasks.ExportLatLng(ii) = ii Then
                        db_cmd.CommandText &= d_lat(i, ii) & "," & d_lng(i, ii) & ","
                    End If
                Next ii
                db_cmd.CommandText &= d_i(i, 5) & "," & d_i(i, 6) & "," & d_i(i, 7) & "," & d_i(i, 8) & ")"
                db_cmd.ExecuteNonQuery()
                '
                i_count_sync2geo_row = i_count_sync2geo_row + 1
                ' Progress and the stop check every 1000 rows.
                If i_count_sync2geo_row Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = i_count_sync2geo_row)
                    If b_stop Then Exit For
                End If

            Next i
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "写入文件时出错：" + a_f & vbNewLine & ex.Message.ToString() & vbNewLine & db_cmd.CommandText)
            b_error = True
        Finally
            db_cmd.Dispose()
            db_ole.Close()
            db_ole.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        End Try

        ' A stopped export deletes the partial workbook after the connection was closed in
        ' Finally.
        If b_stop Then
            If System.IO.File.Exists(a_f) Then
                System.IO.File.Delete(a_f)
                onFormThread(Me, Sub() TextBoxMsg.Text = "任务已停止。临时文件已删除。")
            End If
        Else
            If b_error = False Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "导出成功 = " & a_f & vbNewLine & "保存行数 = " & i_count_sync2geo_row)
            End If
        End If
        onFormThread(Me, Sub() TextBoxMsg.Text &= vbNewLine & "耗时 = " & DateAdd("s", DateDiff("s", t_s, Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "0:0:0"))
    End Sub
    ''' <summary>
    ''' Reads every task row matching t_where from the SQLite task file into the cache arrays, then
    ''' calls the writer chosen by x_id. The count query sizes the arrays before the select runs, so
    ''' both queries carry the same t_where.
    ''' </summary>
    Public Sub expToCaches()

        '连接到数据库并读取数据。
        Dim dbfac As System.Data.Common.DbProviderFactory = System.Data.SQLite.SQLiteFactory.Instance   '必须安装.net sqlite3才能支持
        Dim db_conn As System.Data.Common.DbConnection = dbfac.CreateConnection()
        Dim db_cmd As New System.Data.SQLite.SQLiteCommand
        Dim db_data As System.Data.SQLite.SQLiteDataReader

        Dim i_count_row As Integer
        Dim i_count_sync2geo_row As Integer


        Try
            ' The task file path comes from theMyPros.myTasks.files.
            db_conn.ConnectionString = "Data Source=" & theMyPros.myTasks.files
            db_conn.Open()
            ' A 600-second timeout leaves room for counts and reads on large task files.
            db_cmd.CommandTimeout = 600
            db_cmd.Connection = db_conn
        Catch ex As Exception
            db_cmd.Dispose()
            db_conn.Close()
            db_conn.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & theMyPros.myTasks.files & vbNewLine & ex.Message.ToString())
            Exit Sub
        End Try
        '计算数据个数
        i_count_row = 0
        ' -1 means no row was read. It stays -1 when the count is 0 or the reader has no rows, and
        ' that triggers the empty-file message below.
        i_count_sync2geo_row = -1
        Try
            onFormThread(Me, Sub() TextBoxMsg.Text = "统计任务总数中...")
            db_cmd.CommandText = "select count(*) from [tasks]" & t_where '
            i_count_row = Convert.ToInt32(db_cmd.ExecuteScalar())
            If i_count_row > 0 Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "读取数据到缓存中...")
                onFormThread(Me, Sub() ToolStripStatusLabel1.Text = "处理中......")
                onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
                onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i_count_row)
                onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i_count_row)
                onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
                onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)

                ' Selects all 29 columns of t_field whatever ExportLatLng says; each writer picks
                ' the pairs it emits.
                db_cmd.CommandText = "select " & t_field & " from [tasks]" & t_where '
                db_data = db_cmd.ExecuteReader()
                If db_data.HasRows Then
                    ' Arrays are sized from the count, e.g. 2500 rows give row indexes 0 to 2499.
                    ReDim d_t(0 To i_count_row - 1, 0 To 8)
                    ReDim d_i(0 To i_count_row - 1, 0 To 9)
                    ReDim d_l(0 To i_count_row - 1, 0 To 0)
                    ReDim d_lat(0 To i_count_row - 1, 0 To 4)
                    ReDim d_lng(0 To i_count_row - 1, 0 To 4)
                    i_count_sync2geo_row = 0
                    While db_data.Read()
                        ' Columns are read by name, so their order in t_field doesn't matter here;
                        ' each value is converted on assignment to the array's element type.
                        d_i(i_count_sync2geo_row, 0) = db_data("ID")
                        d_i(i_count_sync2geo_row, 1) = db_data("RIDS")
                        d_i(i_count_sync2geo_row, 2) = db_data("ACC")
                        d_i(i_count_sync2geo_row, 3) = db_data("MID")
                        d_i(i_count_sync2geo_row, 4) = db_data("XID")
                        d_i(i_count_sync2geo_row, 5) = db_data("Elevation")
                        d_i(i_count_sync2geo_row, 6) = db_data("Zoom")
                        d_i(i_count_sync2geo_row, 7) = db_data("B_E")
                        d_i(i_count_sync2geo_row, 8) = db_data("B_SYNC") '

                        d_l(i_count_sync2geo_row, 0) = db_data("RID")
                        d_t(i_count_sync2geo_row, 0) = db_data("SID")
                        d_t(i_count_sync2geo_row, 1) = db_data("Citys")
                        d_t(i_count_sync2geo_row, 2) = db_data("Titles")
                        d_t(i_count_sync2geo_row, 3) = db_data("Address")
                        d_t(i_count_sync2geo_row, 4) = db_data("REF")
                        d_t(i_count_sync2geo_row, 5) = db_data("TEL")
                        d_t(i_count_sync2geo_row, 6) = db_data("FAX")
                        d_t(i_count_sync2geo_row, 7) = db_data("WWW")
                        d_t(i_count_sync2geo_row, 8) = db_data("Region")


                        d_lat(i_count_sync2geo_row, 0) = db_data("LAT")
                        d_lat(i_count_sync2geo_row, 1) = db_data("LATG")
                        d_lat(i_count_sync2geo_row, 2) = db_data("LATB")
                        d_lat(i_count_sync2geo_row, 3) = db_data("LATQ")
                        d_lat(i_count_sync2geo_row, 4) = db_data("LATM")

                        d_lng(i_count_sync2geo_row, 0) = db_data("LNG")
                        d_lng(i_count_sync2geo_row, 1) = db_data("LNGG")
                        d_lng(i_count_sync2geo_row, 2) = db_data("LNGB")
                        d_lng(i_count_sync2geo_row, 3) = db_data("LNGQ")
                        d_lng(i_count_sync2geo_row, 4) = db_data("LNGM")

                        i_count_sync2geo_row = i_count_sync2geo_row + 1
                        ' Every 1000 rows progress is shown and b_stop is checked; with 2500 rows
                        ' the label shows 1000 and 2000, then 2500 after the loop.
                        If i_count_sync2geo_row Mod 1000 = 0 Then
                            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                            onFormThread(Me, Sub() ToolStripProgressBar1.Value = i_count_sync2geo_row)

                            If b_stop Then
                                Exit While
                            End If
                        End If
                    End While
                End If
                db_data.Close()
                onFormThread(Me, Sub() ToolStripStatusLabel2.Text = i_count_sync2geo_row)
                onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
            End If
            db_cmd.Dispose()

            db_conn.Close()
            db_conn.Dispose()
        Catch ex As Exception

            db_cmd.Dispose()
            db_conn.Close()
            db_conn.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
            onFormThread(Me, Sub() TextBoxMsg.Text = "读取数据时出错：" & theMyPros.myTasks.files & vbNewLine & ex.Message.ToString())
            Exit Sub
        End Try


        ' Reached with -1 when no row was read; no writer runs and no file is created.
        If i_count_sync2geo_row < 0 Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "任务文件为空，没有可以导出的数据。")
            ' The KML run adds a hint, since its LAT > 0 filter can leave no rows.
            If x_id = 22 Then
                onFormThread(Me, Sub() TextBoxMsg.Text &= vbNewLine & "当导出KML时，LAT/LNG 为0的不会被导出。请确保已经执行了转换坐标。")
            End If
            Exit Sub
        End If
        ' A stop during loading ends here, before any output file exists, so there is nothing to
        ' delete.
        If b_stop Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "任务已停止")
            Exit Sub
        End If
        ' The writer runs on this same worker thread and reads the cache just filled. x_id still
        ' holds the button's value here, because buttonEnable(True) only resets it after
        ' ThreadProcTask continues.
        Select Case x_id
            Case 20
                expToExcel()
                Exit Sub
            Case 21
                expToTxt()
                Exit Sub
            Case 22
                expToKML()
                Exit Sub
            Case 23
                expToAccess()
                Exit Sub
            Case 24
                expToSQLite()
                Exit Sub
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Shrinks the cache arrays to one element each so their rows can be collected; t_d, the
    ''' preview data, is left as it is.
    ''' </summary>
    Public Sub clearTheTrash()
        ReDim d_t(0 To 0, 0 To 0)
        ReDim d_i(0 To 0, 0 To 0)
        ReDim d_l(0 To 0, 0 To 0)
        ReDim d_lat(0 To 0, 0 To 0)
        ReDim d_lng(0 To 0, 0 To 0)
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Finds a column's display width in theMyPros.myTables by case-insensitive name, returning 60
    ''' when no entry matches.
    ''' </summary>
    Public Function getTheColumnsW(ByVal t_n As String) As Integer
        Dim i_w As Integer = 60
        t_n = t_n.ToString.ToLower
        For i As Integer = 0 To theMyPros.myTables.length - 1
            If t_n = theMyPros.myTables.name(i).ToString.ToLower Then
                i_w = theMyPros.myTables.width(i)
                Exit For
            End If
        Next i
        Return i_w
    End Function
    ''' <summary>
    ''' Fills DataGridView1 from t_d: row 0 gives the column headers and each later row a grid row.
    ''' initTheForms reaches it through BeginInvoke, so it runs on the form's thread.
    ''' </summary>
    Public Sub showTheDataView()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        ' Pending messages are processed so the emptied grid is repainted before the fill starts.
        Windows.Forms.Application.DoEvents()

        Dim i_r As Integer = t_d.GetLength(0), i_c As Integer = t_d.GetLength(1)
        Dim t_d2() As String
        ' At least one data row besides the header is needed; a header-only t_d leaves the grid
        ' empty.
        If i_r > 1 Then
            For i As Integer = 0 To i_c - 1
                ' The field name serves as both the column's name and its header text.
                DataGridView1.Columns.Add(i, t_d(0, i)) '
                DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                DataGridView1.Columns(i).Width = getTheColumnsW(t_d(0, i))
            Next i
            For i As Integer = 1 To i_r - 1
                ' A new array for each row holds that row's values, which Rows.Add takes as the
                ' cells.
                ReDim t_d2(0 To i_c - 1)
                For ii As Integer = 0 To i_c - 1
                    t_d2(ii) = t_d(i, ii)
                Next ii
                DataGridView1.Rows.Add(t_d2)
            Next i
        End If
        Dim t_s As String = ""
        For i As Integer = 0 To t_fn.GetLength(0) - 1
            t_s &= t_fn(i) & "=" & t_fi(i) & ","
        Next i
        ' Clears the loading message once the grid is filled.
        TextBoxMsg.Text = ""
    End Sub


    ''' <summary>
    ''' Runs on the worker at startup: it counts all task rows and those with B_GEO = 1, reads the
    ''' first 10,000 rows ordered by ID into t_d, and posts showTheDataView to the form's thread.
    ''' </summary>
    Public Sub initTheForms()
        onFormThread(Me, Sub() ToolStripDropDownButton1.Enabled = False)

        onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件中...")

        ' This local list hides the field of the same name and omits Zoom, so the preview shows
        ' fewer columns than the exports.
        Dim t_field As String = "[ID],[SID],[Citys],[Titles],[Address],[REF],[TEL],[FAX],[WWW],[Region],[RID],[RIDS],[ACC],[MID],[XID]"

        ' The preview shows the same coordinate pairs the exports would write.
        If theMyPros.myTasks.ExportLatLng(0) = 0 Then '
            t_field = t_field & ",[LAT],[LNG]"
        End If
        If theMyPros.myTasks.ExportLatLng(1) = 1 Then '
            t_field = t_field & ",[LATG],[LNGG]"
        End If
        If theMyPros.myTasks.ExportLatLng(2) = 2 Then '
            t_field = t_field & ",[LATB],[LNGB]"
        End If
        If theMyPros.myTasks.ExportLatLng(3) = 3 Then '
            t_field = t_field & ",[LATQ],[LNGQ]"
        End If
        If theMyPros.myTasks.ExportLatLng(4) = 4 Then '
            t_field = t_field & ",[LATM],[LNGM]"
        End If
        t_field = t_field & ",[Elevation],[B_E],[B_SYNC]"

        '连接到数据库并读取数据。
        Dim dbfac As System.Data.Common.DbProviderFactory = System.Data.SQLite.SQLiteFactory.Instance   '必须安装.net sqlite3才能支持
        Dim db_conn As System.Data.Common.DbConnection = dbfac.CreateConnection()
        Dim db_cmd As New System.Data.SQLite.SQLiteCommand
        Dim db_data As System.Data.SQLite.SQLiteDataReader
        Dim i_count_row As Integer, i_count_sync2geo_row As Integer, i_data_row As Integer
        Try
            db_conn.ConnectionString = "Data Source=" & theMyPros.myTasks.files
            db_conn.Open()
            db_cmd.CommandTimeout = 600
            db_cmd.Connection = db_conn
        Catch ex As Exception
            db_cmd.Dispose()
            db_conn.Close()
            db_conn.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & theMyPros.myTasks.files & vbNewLine & ex.Message.ToString())
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Exit Sub
        End Try

        '读取并显示数据
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接配置中...")

        i_count_row = 0
        i_count_sync2geo_row = 0
        i_data_row = 0

        Try
            onFormThread(Me, Sub() TextBoxMsg.Text = "统计任务总数中...")
            db_cmd.CommandText = "select count(*) from [tasks]" '
            i_count_row = Convert.ToInt32(db_cmd.ExecuteScalar())

            ' This second count fills the label's second figure.
            db_cmd.CommandText = "select count(*) from [tasks] where [B_GEO] = 1" '
            i_count_sync2geo_row = Convert.ToInt32(db_cmd.ExecuteScalar())

            If i_count_row > 0 Then
                onFormThread(Me, Sub() TextBoxMsg.Text = "读取前 10,000 条...")

                ' SQLite's LIMIT 0,10000 means offset 0 and at most 10,000 rows; t_d's width comes
                ' from the reader's FieldCount, so it always matches this select.
                db_cmd.CommandText = "select " & t_field & " from [tasks] order by [ID] limit 0,10000" '字段必须个数一致
                db_data = db_cmd.ExecuteReader()
                If db_data.HasRows Then
                    ' t_d gets one extra row for the header: 250 task rows give rows 0-250, while
                    ' 50,000 give rows 0-10,000, the header plus 10,000 values.
                    If i_count_row < 10000 Then
                        ReDim t_d(0 To i_count_row, 0 To db_data.FieldCount - 1)
                    Else
                        ReDim t_d(0 To 10000, 0 To db_data.FieldCount - 1)
                    End If
                    i_data_row = 0
                    For i As Integer = 0 To db_data.FieldCount - 1
                        ' Row 0 takes the column names as the reader reports them; showTheDataView
                        ' uses them as headers and for width lookup.
                        t_d(i_data_row, i) = db_data.GetName(i)
                    Next i
                    i_data_row = 1
                    While db_data.Read()
                        For i As Integer = 0 To db_data.FieldCount - 1
                            ' Values are stored as strings in the preview table.
                            t_d(i_data_row, i) = db_data(i)
                        Next i
                        i_data_row = i_data_row + 1
                    End While
                End If
                db_data.Close()
                ' The preview figure is t_d's row count minus the header row.
                onFormThread(Me, Sub() LabelCounts.Text = "总行数 = " & i_count_row & ", 未解析 = " & i_count_sync2geo_row & ", 以上预览 = " & (t_d.GetLength(0) - 1))
                onFormThread(Me, Sub() TextBoxMsg.Text = "显示预览数据中...请稍候...")

                ' BeginInvoke returns at once. The grid fills on the form's thread while this
                ' worker closes the connection in Finally.
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheDataView))
            Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "空白任务, 设置任务选项后，可在地图上搜索或地图上点击人工创建数据。")
            End If
        Catch ex As Exception
            ' A read error disables the export button, so no export is started from this task
            ' file.
            onFormThread(Me, Sub() ButtonToFiles.Enabled = False)
            onFormThread(Me, Sub() TextBoxMsg.Text = "读取数据时出错：" & ex.Message.ToString())
        Finally
            db_conn.Close()
            db_conn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Entry point of each worker thread. It marks the form busy, runs the task chosen by x_id,
    ''' then clears the cache and marks the form idle, whether the task succeeded, failed or
    ''' stopped.
    ''' </summary>
    Public Sub ThreadProcTask()
        onFormThread(Me, Sub() buttonEnable(False))
        Select Case x_id
            Case 10
                initTheForms()
            Case 20
                expToCaches()
            Case 21
                expToCaches()
            Case 22
                ' Only rows with LAT above 0 reach KML, in both the count and the select;
                ' ButtonToFiles resets t_where to empty before each run.
                t_where = " Where [LAT] > 0" '
                expToCaches()
            Case 23
                expToCaches()
            Case 24
                expToCaches()
            Case 30

            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select
        ' Runs after the writer has finished, so the cache is freed only once it is no longer
        ' read.
        clearTheTrash()
        onFormThread(Me, Sub() buttonEnable(True))
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Switches the form between busy (False) and idle (True). Busy disables TabControl1 so the
    ''' folder, name and format can't change mid-export, clears b_stop and enables the stop button;
    ''' idle clears b_i and x_id and hides the busy indicators.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        '显示时，所有主程序按钮都恢复可用，
        TabControl1.Enabled = b_e
        If b_e = True Then
            b_i = False
            x_id = 0
            PictureBox1.Visible = False
            LabelNotes.Visible = False
            ToolStripDropDownButton1.Enabled = False
            ToolStripStatusLabel1.Text = "就绪"

        Else
            b_i = True
            b_stop = False
            ToolStripDropDownButton1.Enabled = True
            ToolStripStatusLabel1.Text = "处理中..."
        End If

    End Sub
    ''' <summary>
    ''' Starts the preview task (x_id 10) on a new worker thread.
    ''' </summary>
    Public Sub startTaskShow()
        x_id = 10
        x_t = New System.Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()

    End Sub


    ''' <summary>
    ''' Collects garbage and disposes the form once it has closed.
    ''' </summary>
    Private Sub exportDatas_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GC.Collect()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' While b_i is set the close is cancelled; b_i only clears when the worker finishes, so after
    ''' a stop the user must wait for the next checkpoint.
    ''' </summary>
    Private Sub exportDatas_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If b_i = True Then
            MsgBox("正在进行任务时不能退出！" & vbNewLine & "要继续退出，请点击右下角【停止】按钮后重试。", vbExclamation, "警告")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Prepares the field tables and the default output location, then posts startTaskShow so the
    ''' preview thread starts after Load returns.
    ''' </summary>
    Private Sub exportDatas_Load(sender As Object, e As EventArgs) Handles Me.Load
        '检查设置和异常
        Dim t_s As String = t_field
        t_s = t_s.Replace("[", "")
        t_s = t_s.Replace("]", "")
        ' With the brackets removed, splitting t_field gives its 29 names in order.
        t_fn = t_s.Split(","c)
        ReDim t_fi(0 To t_fn.Length - 1)
        ' t_fi(i) is the row in theMyPros.myTables whose name matches t_fn(i) when case is
        ' ignored; a name with no match keeps index 0.
        For i As Integer = 0 To t_fn.Length - 1
            t_s = t_fn(i).ToString.ToLower
            For ii As Integer = 0 To theMyPros.myTables.length - 1
                If t_s = theMyPros.myTables.name(ii).ToString.ToLower Then
                    t_fi(i) = ii
                    Exit For
                End If
            Next ii
        Next i
        t_s = theMyPros.myTasks.files
        Me.Text &= " - " & t_s
        ' KML is only offered when the LAT/LNG pair is exported, the same test expToKML repeats.
        If theMyPros.myTasks.ExportLatLng(0) <> 0 Then
            RadioButton3.Enabled = False
        End If
        ' Removes the last path segment: for D:\data\city_geo.db the match is \city_geo.db,
        ' leaving D:\data.
        TextBoxPaths.Text = Regex.Replace(t_s, "(.[^\\+]*)$", "", RegexOptions.IgnoreCase)
        ' Takes the last segment with its backslash, \city_geo.db, and turns a _geo.db ending into
        ' _geo_ok; TextBoxN_TextChanged then strips the backslash, leaving city_geo_ok. Another
        ' name such as \x.sqlite also loses its dot and becomes xsqlite.
        t_s = Regex.Match(t_s, "(.[^\\]*)$").Groups(1).Value
        t_s = Regex.Replace(t_s, "_geo\.db$", "_geo_ok", RegexOptions.IgnoreCase)
        TextBoxN.Text = t_s
        ' Excel is the default format.
        RadioButton4.Checked = True
        TextBoxMsg.Text = "加载预览数据中，请稍候..."
        ' Posted with BeginInvoke, so the preview worker starts after the form has finished
        ' loading.
        Me.BeginInvoke(New InvokeDelegate(AddressOf startTaskShow))

    End Sub

    ''' <summary>
    ''' Asks for confirmation only while a task runs and no stop is pending; the worker reacts at
    ''' its next 1000-row checkpoint.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.Click
        If (b_i = True) And (b_stop = False) Then
            If MsgBox("确定要停止吗？", vbQuestion + vbYesNo + vbCritical) = MsgBoxResult.Yes Then
                b_stop = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the folder and name, maps the chosen format to a task code and extension, builds a_f
    ''' and starts the export worker.
    ''' </summary>
    Private Sub ButtonToFiles_Click(sender As Object, e As EventArgs) Handles ButtonToFiles.Click
        If System.IO.Directory.Exists(TextBoxPaths.Text) = False Then
            TextBoxMsg.Text = "不存在" & TextBoxPaths.Text
            Exit Sub
        End If
        If TextBoxN.Text = "" Then
            TextBoxMsg.Text = "文件名不能为空"
            Exit Sub
        End If
        ' Task code, path and KML filter are reset so nothing carries over from the previous run.
        x_id = 0
        a_f = ""
        t_where = ""
        '----------------------------------------------------------------------------------------------
        '-----------检查文件类型设置-----------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------
        If RadioButton4.Checked = True Then
            x_id = 20 '
            a_f = "xlsx"
        End If
        If RadioButton1.Checked = True Then
            x_id = 21 '
            a_f = "txt"
        End If
        ' CSV uses the same task code as text; only the extension differs.
        If RadioButton2.Checked = True Then
            x_id = 21 '
            a_f = "csv"
        End If
        If RadioButton3.Checked = True Then
            x_id = 22 '
            a_f = "kml"
        End If
        If RadioButton5.Checked = True Then
            x_id = 23 '
            a_f = "accdb"
        End If
        If RadioButton6.Checked = True Then
            x_id = 24 '
            a_f = "db"
        End If
        If x_id = 0 Then
            TextBoxMsg.Text = "没有选择文件类型"
            Exit Sub
        End If
        ' For example D:\data, city_geo_ok and xlsx give D:\data\city_geo_ok.xlsx.
        a_f = TextBoxPaths.Text & "\" & TextBoxN.Text & "." & a_f
        ' An existing file is never overwritten; a stopped export deletes a_f, which would
        ' otherwise remove an older file.
        If System.IO.File.Exists(a_f) = True Then
            TextBoxMsg.Text = "【生成失败】请重命名文件名，或删除已有文件后重试。" & vbNewLine & "已经存在：" & a_f
            Exit Sub
        End If

        ' The busy indicators are shown before the worker starts; buttonEnable(True) hides them
        ' again.
        PictureBox1.Visible = True
        LabelNotes.Visible = True
        x_t = New System.Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()

    End Sub

    ''' <summary>
    ''' Removes path separators, wildcards and other listed characters, dots and commas among them,
    ''' so the extension ButtonToFiles appends is the name's only dot.
    ''' </summary>
    Private Sub TextBoxN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxN.TextChanged
        TextBoxN.Text = Regex.Replace(TextBoxN.Text, "[\\\/\:\*\?\""\<\>\|\.\,\'\~\`\^\;]", "", RegexOptions.IgnoreCase)
    End Sub
    ''' <summary>
    ''' Opens a folder picker starting at the current folder, else the task's SourceFiles when tab 0
    ''' is selected, else myFilePaths.Creates; the chosen folder is kept only when tab 0 is
    ''' selected.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sPath As String = TextBoxPaths.Text
        If TextBoxPaths.Text = "" Then
            If TabControl1.SelectedIndex = 0 Then
                If theMyPros.myTasks.SourceFiles IsNot Nothing Then
                    sPath = theMyPros.myTasks.SourceFiles
                End If
            End If
        End If
        If sPath = "" Then
            If theMyPros.myFilePaths.Creates IsNot Nothing Then
                sPath = theMyPros.myFilePaths.Creates
            End If
        End If
        FolderBrowserDialog1.SelectedPath = sPath
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            sPath = FolderBrowserDialog1.SelectedPath
            If TabControl1.SelectedIndex = 0 Then
                TextBoxPaths.Text = sPath
                ButtonToFiles.Focus()
            End If
        Else
            Button1.Focus()
        End If
    End Sub
End Class
