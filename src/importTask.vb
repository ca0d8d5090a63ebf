' A two-step import form that loads a delimited temporary file into an SQLite task file. First it
' previews the file: it guesses which source columns hold ID, city, address, title, latitude,
' longitude, phone, fax and URL, and fills the combo boxes with those guesses. Then it runs the
' import: it reads the whole file into a cache and writes config rows and task rows inside one
' transaction. Load queues startTaskShow, which starts ThreadProcTask with x_id 10 to run
' initTheForms. ButtonNext checks the chosen mapping, sets x_id 20 and runs taskImportSQL on a new
' thread. The grid t_d is shared: it holds the preview first and the full cache later. The flags
' b_i, b_stop and b_next link the worker, the closing prompts and the handoff done in FormClosed.
Imports System.Text.RegularExpressions
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.IO
Public Class importTask

    ''' <summary>
    ''' Worker thread; startTaskShow and ButtonNext_Click each create and start a new one.
    ''' </summary>
    Dim x_t As Threading.Thread
    Public Delegate Sub InvokeDelegate()
    ''' <summary>
    ''' Chooses the job in ThreadProcTask: 10 builds the preview and mapping, 20 runs the import.
    ''' buttonEnable(True) resets it to 0.
    ''' </summary>
    Dim x_id As Integer = 0
    ''' <summary>
    ''' True while a worker job runs (set by buttonEnable(False)). FormClosing uses it to offer
    ''' stopping the job instead of closing.
    ''' </summary>
    Dim b_i As Boolean = False
    ''' <summary>
    ''' Set from FormClosing during an import. The write loop checks it every 1000 rows and rolls
    ''' back, and FormClosed then skips the handoff.
    ''' </summary>
    Dim b_stop As Boolean = False
    ''' <summary>
    ''' Set only after a successful commit. It triggers the automatic close, lets FormClosing close
    ''' without a prompt, and enables the handoff in FormClosed.
    ''' </summary>
    Dim b_next As Boolean = False
    ''' <summary>
    ''' Set when any header name matched in initTheForms, meaning row 0 is a header. taskImportSQL
    ''' then starts writing from cache row 1.
    ''' </summary>
    Dim b_sf As Boolean = False
    ''' <summary>
    ''' During preview this is 6 rows by the field count of the first line. During import it is one
    ''' row per file line by 9 columns, in the order of t_f. It is shrunk back to (0,0) after an
    ''' import ends or fails.
    ''' </summary>
    Dim t_d(0, 0) As String

    Public Sub closeTheForms()
        ' This runs on the UI thread through BeginInvoke, so the one-second sleep freezes the form
        ' with the final message showing before Close fires FormClosing and FormClosed.
        System.Threading.Thread.Sleep(1000)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so every control access goes through onFormThread. It makes three
    ''' passes: it counts the lines, caches the mapped fields into t_d, then writes config and rows
    ''' to the task file in one transaction.
    ''' </summary>
    Public Sub taskImportSQL()
        ' One slot per target field, holding a source column index, or -1 when the field is
        ' unmapped.
        Dim t_c(8) As Integer
        Dim t_f(8) As String
        Dim temp_c(4) As Integer
        Dim i, j, k, l, m As Integer
        Dim txt_line, txtLine As String
        Dim t_v() As String
        Dim temp_i As Date
        b_stop = False
        b_next = False
        ' Only entries 4 and 5 are used later, as the latitude and longitude column names in the
        ' tasks insert. The other column names are written literally in the SQL.
        t_f = {"SID", "Citys", "Address", "Titles", "LAT", "LNG", "TEL", "FAX", "WWW"}
        ' Reads the combo boxes on the form thread. Slots 6 to 8 come from ComboBox8 to ComboBox10
        ' (phone, fax, URL), and ComboBox7 gives the coordinate type, not a column.
        onFormThread(Me, Sub()
                             t_c(0) = getColsN(ComboBox1.Text)
                             t_c(1) = getColsN(ComboBox2.Text)
                             t_c(2) = getColsN(ComboBox3.Text)
                             t_c(3) = getColsN(ComboBox4.Text)
                             t_c(4) = getColsN(ComboBox5.Text)
                             t_c(5) = getColsN(ComboBox6.Text)
                             t_c(6) = getColsN(ComboBox8.Text)
                             t_c(7) = getColsN(ComboBox9.Text)
                             t_c(8) = getColsN(ComboBox10.Text)
                             myTasksTemp.SourceLatLng = getColsN(ComboBox7.Text)
                         End Sub)

        ' The coordinate type picks which column pair receives the coordinates. For example, type
        ' 2 writes to LATB and LNGB, while 0 or any unlisted value writes to LAT and LNG.
        If Not myTasksTemp.SourceLatLng < 0 Then
            Select Case myTasksTemp.SourceLatLng
                Case 1  'google
                    t_f(4) = "LATG"
                    t_f(5) = "LNGG"
                Case 2  'baidu
                    t_f(4) = "LATB"
                    t_f(5) = "LNGB"
                Case 3  'tencent
                    t_f(4) = "LATQ"
                    t_f(5) = "LNGQ"
                Case 4 'mapbar
                    t_f(4) = "LATM"
                    t_f(5) = "LNGM"
                Case Else
                    t_f(4) = "LAT"
                    t_f(5) = "LNG"
            End Select
        End If
        '统计
        onFormThread(Me, Sub() TextBoxMsg.Text = "统计数据行数中...")
        txtLine = ""
        txt_line = ""
        i = 0
        j = 0
        k = 0
        m = 0
        ' The first pass only counts physical lines, blank ones included, to size the cache and
        ' the progress bar.
        Dim sr As New StreamReader(myTasksTemp.TempFiles, System.Text.Encoding.Default)
        Try
            Do While sr.Peek >= 0
                sr.ReadLine()
                i = i + 1
            Loop
            sr.Close()
            sr.Dispose()
        Catch ex As Exception
            sr.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "统计数据时出错：" & vbCrLf & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Exit Sub
        End Try
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i)
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)

        '数据导入缓存
        onFormThread(Me, Sub() TextBoxMsg.Text = "读取数据到缓存中...")
        Dim sr2 As New StreamReader(myTasksTemp.TempFiles, System.Text.Encoding.Default)
        ' One cache row per counted line. Blank or too-short lines are skipped, so j can end below
        ' i and the trailing rows stay unset.
        ReDim t_d(i - 1, 8)
        j = 0
        ' k becomes the highest source column in use. A line must split into more than k fields or
        ' it is skipped. For example, with columns 0, 3 and 7 mapped, k = 7 and a line needs at
        ' least 8 fields.
        k = t_c(0)
        For m = 1 To 8
            If k < t_c(m) Then k = t_c(m)
        Next
        Try
            Do While sr2.Peek >= 0
                txtLine = Trim(sr2.ReadLine().ToString)
                If Not txtLine = "" Then
                    If myTasksTemp.SourceType = "txt" Then
                        ' For txt sources, each run of commas inside a double-quoted segment
                        ' becomes one space, so a comma delimiter cannot split it: "a,b" becomes
                        ' "a b". The next line then removes every quote character.
                        txtLine = Regex.Replace(txtLine, "\""[^\""]*\""", Function(t_m As Match) Regex.Replace(t_m.Value, "\,+", " "))
                    End If
                    txtLine = Regex.Replace(txtLine, "[\""\']", "", RegexOptions.IgnoreCase)
                    t_v = txtLine.Split(myTasksTemp.txtFilter)
                    If t_v.Length > k Then
                        For l = 0 To 8
                            ' Each cell starts as the string "0", and empty fields are also stored
                            ' as "0". The write loop treats "0" as "no value".
                            t_d(j, l) = 0
                            If t_c(l) > -1 Then
                                ' Semicolons inside a field are turned into commas before caching.
                                t_v(t_c(l)) = t_v(t_c(l)).Replace(";", ",")
                                t_d(j, l) = t_v(t_c(l))
                                If t_d(j, l) = "" Then t_d(j, l) = 0
                            End If
                        Next
                        j = j + 1
                    End If
                End If
                ' Progress is pushed every 1000 kept rows. Because 0 Mod 1000 = 0, lines read
                ' before the first kept row also trigger an update.
                If j Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = j)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = j)
                End If
                ' Keeps the previous line so the error message can show both the failing line and
                ' the one before it.
                txt_line = txtLine
            Loop
            sr2.Close()
            sr2.Dispose()
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = j)
        Catch ex As Exception
            sr2.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
            onFormThread(Me, Sub() TextBoxMsg.Text = "读取数据到缓存时出错：" & ex.Message.ToString & " [" & j & "] " & txtLine & " 上一行:" & txt_line & vbCrLf & myTasksTemp.TempFiles)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            ReDim t_d(0, 0)
            Exit Sub
        End Try
        ' m is the index of the last filled cache row and is the upper bound of the write loop.
        m = j - 1
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件中...")

        Dim dbProviderFactory As DbProviderFactory
        Dim dbConnection As DbConnection
        Dim dbCommand As SQLiteCommand
        Dim dbTrans As SQLiteTransaction
        dbProviderFactory = SQLiteFactory.Instance
        dbConnection = dbProviderFactory.CreateConnection
        dbCommand = New SQLiteCommand
        Try
            ' The task file path is the SQLite data source. The cfg and tasks tables are expected
            ' to exist already.
            dbConnection.ConnectionString = "Data Source=" & myTasksTemp.files
            dbConnection.Open()
            dbCommand.CommandTimeout = 600
            dbCommand.Connection = dbConnection
        Catch ex As Exception
            dbCommand.Dispose()
            dbConnection.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & myTasksTemp.files & vbCrLf & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            ReDim t_d(0, 0)
            Exit Sub
        End Try
        '开始写入任务文件
        dbTrans = dbConnection.BeginTransaction()
        i = t_d.GetLength(0)
        ' k becomes the first cache row to write: 1 skips the header row when header names were
        ' matched. The count label shows cache capacity minus k, not the number of kept rows.
        If b_sf Then k = 1 Else k = 0
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = i - k)
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = i)
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        onFormThread(Me, Sub() TextBoxMsg.Text = "数据写入任务文件中...")
        temp_i = Now
        j = 0
        i = i - 1

        ' GeoType 3 means coordinates plus address or title, 1 means address or title only, and 2
        ' means coordinates only. The last two rules apply only while GeoType is still 0. Example:
        ' address in column 2, latitude in 5 and longitude in 6 gives 3.
        If t_c(4) > -1 And t_c(5) > -1 And (t_c(2) > -1 Or t_c(3) > -1) Then myTasksTemp.GeoType = 3
        If myTasksTemp.GeoType = 0 Then If (t_c(2) > -1 Or t_c(3) > -1) Then myTasksTemp.GeoType = 1
        If myTasksTemp.GeoType = 0 Then If (t_c(4) > -1 And t_c(5) > -1) Then myTasksTemp.GeoType = 2

        ' Nothing values are replaced with empty strings so the ToString calls below do not throw.
        If myTasksTemp.SourceFiles Is Nothing Then myTasksTemp.SourceFiles = ""
        If myTasksTemp.TableName Is Nothing Then myTasksTemp.TableName = ""
        If myTasksTemp.sqlServer Is Nothing Then myTasksTemp.sqlServer = ""
        If myTasksTemp.sqlDatabase Is Nothing Then myTasksTemp.sqlDatabase = ""
        If myTasksTemp.sqlUID Is Nothing Then myTasksTemp.sqlUID = ""

        Try
            '写入配置
            onFormThread(Me, Sub() TextBoxMsg.Text = "配置写入任务文件中...")
            dbCommand.Parameters.Add(dbCommand.CreateParameter)
            ' Config rows are keyed by number. IDs 10 to 16 describe the source, 20 holds GeoType,
            ' 21 and 22 start at -1, and 100 starts at 0.
            dbCommand.CommandText = "insert into [cfg] ([ID],[Values]) values (@0,@1)"
            dbCommand.Parameters.AddWithValue("@0", 10)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.SourceType.ToString)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 11)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.SourceFiles.ToString)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 12)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.SourceLatLng)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 13)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.TableName.ToString)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 14)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.sqlServer.ToString)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 15)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.sqlDatabase.ToString)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 16)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.sqlUID.ToString)
            dbCommand.ExecuteNonQuery()

            dbCommand.Parameters.AddWithValue("@0", 20)
            dbCommand.Parameters.AddWithValue("@1", myTasksTemp.GeoType)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 21)
            dbCommand.Parameters.AddWithValue("@1", -1)
            dbCommand.ExecuteNonQuery()
            dbCommand.Parameters.AddWithValue("@0", 22)
            dbCommand.Parameters.AddWithValue("@1", -1)
            dbCommand.ExecuteNonQuery()

            dbCommand.Parameters.AddWithValue("@0", 100)
            dbCommand.Parameters.AddWithValue("@1", 0)
            dbCommand.ExecuteNonQuery()

            '写入数据
            onFormThread(Me, Sub() TextBoxMsg.Text = "数据写入任务文件中...")
            dbCommand.Parameters.Add(dbCommand.CreateParameter)
            ' The latitude and longitude column names depend on the coordinate type, so they are
            ' concatenated into the SQL. All values stay parameters. Each row gets a sequential
            ' @id starting at 1.
            dbCommand.CommandText = "insert into [tasks] ([ID],[SID],[Citys],[Address],[Titles],[TEL],[FAX],[WWW],[MID],[XID]," & _
             "[" & t_f(4) & "],[" & t_f(5) & "],[B_GEO],[B_REF],[B_RID]) values (@id,@0,@1,@2,@3,@6,@7,@8,@mid,@xid,@lat,@lng,@geo,@ref,@brid)"
            For l = k To m
                j = j + 1
                ' Per-row flags: xid gets the coordinate type when the row has coordinates and -1
                ' otherwise; geo, ref and brid become 1 when it has coordinates. A row counts as
                ' having coordinates when latitude or longitude is not "0". Entry 1 is never
                ' written out.
                temp_c(0) = -1
                temp_c(1) = 0
                temp_c(2) = 0
                temp_c(3) = 0
                temp_c(4) = 0
                If Not t_d(l, 4) = "0" Or Not t_d(l, 5) = "0" Then
                    temp_c(0) = myTasksTemp.SourceLatLng
                    temp_c(1) = 14
                    temp_c(2) = 1
                    temp_c(3) = 1
                    temp_c(4) = 1
                End If
                ' GeoType adjusts the flags. Type 1 marks geo when address or title is present,
                ' type 2 clears ref, and type 3 clears geo. Example: GeoType 3 with coordinates
                ' gives xid=type, geo 0, ref 1, brid 1.
                If myTasksTemp.GeoType = 1 Then  '地址型
                    If Not t_d(l, 2) = "0" Or Not t_d(l, 3) = "0" Then temp_c(2) = 1
                End If
                If myTasksTemp.GeoType = 2 Then temp_c(3) = 0
                If myTasksTemp.GeoType = 3 Then temp_c(2) = 0
                dbCommand.Parameters.AddWithValue("@id", j)
                dbCommand.Parameters.AddWithValue("@0", t_d(l, 0))
                dbCommand.Parameters.AddWithValue("@1", t_d(l, 1))
                dbCommand.Parameters.AddWithValue("@2", t_d(l, 2))
                dbCommand.Parameters.AddWithValue("@3", t_d(l, 3))
                dbCommand.Parameters.AddWithValue("@6", t_d(l, 6))
                dbCommand.Parameters.AddWithValue("@7", t_d(l, 7))
                dbCommand.Parameters.AddWithValue("@8", t_d(l, 8))
                dbCommand.Parameters.AddWithValue("@mid", -1)
                dbCommand.Parameters.AddWithValue("@xid", temp_c(0))
                dbCommand.Parameters.AddWithValue("@lat", t_d(l, 4))
                dbCommand.Parameters.AddWithValue("@lng", t_d(l, 5))
                dbCommand.Parameters.AddWithValue("@geo", temp_c(2))
                dbCommand.Parameters.AddWithValue("@ref", temp_c(3))
                dbCommand.Parameters.AddWithValue("@brid", temp_c(4))
                dbCommand.ExecuteNonQuery()

                If j Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = j)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = j)
                    ' Stop is checked only at 1000-row boundaries, so up to 999 more rows can be
                    ' inserted before the loop exits and everything is rolled back.
                    If b_stop Then Exit For
                End If
            Next
            If b_stop Then
                '结果
                dbTrans.Rollback()
                onFormThread(Me, Sub() TextBoxMsg.Text = "已停止导入。" & vbCrLf & "耗时 = " & DateDiff("s", temp_i, Now) & " 秒")
                onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Else
                dbTrans.Commit()
                onFormThread(Me, Sub() TextBoxMsg.Text = "ok = " & j & vbCrLf & "耗时 = " & DateDiff("s", temp_i, Now) & " 秒")
                onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Green)
                ' Only a commit sets b_next, which triggers the automatic close and the handoff in
                ' FormClosed.
                b_next = True
            End If
            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = j)
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
        Catch ex As Exception
            dbTrans.Rollback()
            onFormThread(Me, Sub() TextBoxMsg.Text = "读写数据库时【出错】：" & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
        Finally
            dbCommand.Dispose()
            dbConnection.Close()
            dbConnection.Dispose()
            onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)
            ' Frees the cache whether the import committed, stopped or failed.
            ReDim t_d(0, 0)
        End Try
        If b_next Then
            ' This code is still on the worker thread, so closing is queued to the UI thread with
            ' BeginInvoke.
            Me.BeginInvoke(New InvokeDelegate(AddressOf closeTheForms))
        End If
    End Sub

    ''' <summary>
    ''' Reads the column number from a combo entry of the form "index name". It takes the leading
    ''' one or two digits followed by whitespace, so "12 Address" gives 12. An empty entry, "空" or
    ''' text without that prefix gives -1, meaning unmapped.
    ''' </summary>
    Public Function getColsN(ByVal t_v As String) As Integer
        If t_v = "" Then Return -1
        t_v = Regex.Match(t_v, "^([0-9]{1,2})\s").Groups(1).Value
        If t_v = "" Then Return -1
        Return t_v
    End Function

    ''' <summary>
    ''' Rebuilds the preview grid from t_d and shows nothing unless there are at least two rows. Row
    ''' 0 is never added as a data row. For database sources its values label the columns as
    ''' "index=name"; for other sources the headers show only the index.
    ''' </summary>
    Public Sub showTheDataView()
        Dim t_v() As String
        Dim rowsN As Integer
        Dim colsN As Integer
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        ' Lets the cleared grid repaint before it is filled again.
        System.Windows.Forms.Application.DoEvents()
        rowsN = t_d.GetLength(0)
        colsN = t_d.GetLength(1)
        If rowsN > 1 Then
            For i As Integer = 0 To rowsN - 1
                If i = 0 Then
                    For k As Integer = 0 To colsN - 1
                        If myTasksTemp.SourceType = "mssql" Or myTasksTemp.SourceType = "mysql" Or myTasksTemp.SourceType = "access" Or myTasksTemp.SourceType = "sqlite" Then
                            DataGridView1.Columns.Add(i, k & "=" & t_d(i, k))
                        Else
                            DataGridView1.Columns.Add(i, k)
                        End If
                        DataGridView1.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
                    Next
                Else
                    ReDim t_v(colsN - 1)
                    For k As Integer = 0 To colsN - 1
                        t_v(k) = t_d(i, k)
                    Next
                    DataGridView1.Rows.Add(t_v)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, because ThreadProcTask forwards it through onFormThread. It reads up
    ''' to six non-blank lines into t_d, then guesses column roles from the header names and the
    ''' cell contents.
    ''' </summary>
    Public Sub initTheForms()
        Dim t_v As String
        Dim t_a() As String
        Dim t_i As Integer = 0
        Dim b_t As Boolean = False
        If myTasksTemp.TempFiles Is Nothing Then
            TextBoxMsg.Text = "加载预览数据失败！请关闭此对话框重新导入或创建。" & vbCrLf & "未获取到临时文件路径"
            TextBoxMsg.ForeColor = Color.Red
            Exit Sub
        End If
        If Not File.Exists(myTasksTemp.TempFiles) Then
            TextBoxMsg.Text = "加载预览数据失败！请关闭此对话框重新导入或创建。" & vbCrLf & "临时文件不存在 = " & myTasksTemp.TempFiles
            TextBoxMsg.ForeColor = Color.Red
            Exit Sub
        End If
        TextBoxMsg.Text = "读取源数据前5条..."
        Application.DoEvents()
        Dim sr As New StreamReader(myTasksTemp.TempFiles, System.Text.Encoding.Default)
        t_v = ""
        Try
            Do While sr.Peek >= 0
                t_v = Trim(sr.ReadLine().ToString)
                If Not t_v = "" Then
                    If myTasksTemp.SourceType = "txt" Then
                        t_v = Regex.Replace(t_v, "\""[^\""]*\""", Function(t_m As Match) Regex.Replace(t_m.Value, "\,+", " "))
                    End If
                    t_v = Regex.Replace(t_v, "[\""\']", "", RegexOptions.IgnoreCase)
                    t_a = t_v.Split(myTasksTemp.txtFilter)
                    ' Sized from the first non-blank line. A later line with more fields overflows
                    ' the array, and the Catch then reports the error and zeroes t_i, which skips
                    ' the mapping step.
                    If t_i = 0 Then ReDim t_d(5, t_a.Length - 1)
                    For i As Integer = 0 To UBound(t_a)
                        t_a(i) = t_a(i).Replace(";", ",")
                        t_d(t_i, i) = t_a(i)
                    Next
                    t_i = t_i + 1
                End If
                ' Stops once six rows are cached (t_i > 5).
                If t_i > 5 Then Exit Do
            Loop
            sr.Close()
            ' At least four non-blank lines are needed; with fewer, the mapping step below is
            ' skipped.
            If t_i < 4 Then
                TextBoxMsg.Text = "有效行数必须大于3行"
                TextBoxMsg.ForeColor = Color.Red
            End If
        Catch ex As Exception
            t_i = 0
            TextBoxMsg.Text = "【错误】读取文件时失败：" & ex.Message.ToString & vbCrLf & t_v
            TextBoxMsg.ForeColor = Color.Red
        Finally
            sr.Dispose()
        End Try
        If t_i > 3 Then


            ' The grid is drawn later through BeginInvoke, after this method has filled the combo
            ' boxes.
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheDataView))
            TextBoxMsg.Text = "处理对应关系中..."
            Application.DoEvents()
            ' Marker strings, one per target slot, used to stop a column being added twice to the
            ' same combo box. Slot 6 is unused. Example: after columns 3 and 5 are added, t_c(2)
            ' is ",3,,5," and IndexOf(",3,") finds it.
            Dim t_c() As String = {"", "", "", "", "", "", "", "", "", ""}    '仅记下该列号是否有被使用
            Dim rowsN As Integer
            Dim colsN As Integer
            Dim ti_1 As Integer
            Dim t_date1 As String
            Dim b_ok As Boolean = False
            rowsN = t_d.GetLength(0)
            colsN = t_d.GetLength(1)
            ti_1 = 0
            t_date1 = ""

            '先按列名判断
            For i As Integer = 0 To colsN - 1

                If isTest("^(id|no|number|numbers|编号|编码)$", t_d(0, i), False) Then
                    If t_c(0).IndexOf("," & i & ",") = -1 Then
                        ComboBox1.Items.Add(i & " " & t_d(0, i))
                        t_c(0) = t_c(0) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("^(city|citys|市县|省|市|县|城市|地区)$", t_d(0, i), False) Then
                    If t_c(1).IndexOf("," & i & ",") = -1 Then
                        ComboBox2.Items.Add(i & " " & t_d(0, i))
                        t_c(1) = t_c(1) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("^(address|t_add|地址)$", t_d(0, i), False) Then
                    If t_c(2).IndexOf("," & i & ",") = -1 Then
                        ComboBox3.Items.Add(i & " " & t_d(0, i))
                        t_c(2) = t_c(2) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("^(商家|名称|标题|商户|公司|企业|工厂|单位|company|corporation|enterprise|business)$", t_d(0, i), False) Then
                    If t_c(3).IndexOf("," & i & ",") = -1 Then
                        ComboBox4.Items.Add(i & " " & t_d(0, i))
                        t_c(3) = t_c(3) & "," & i & ","
                        b_sf = True
                    End If
                End If
                ' A header matches latitude when it is exactly one of the names, starts with 纬度 or
                ' "lat_", or ends with 纬度 or "_lat". Longitude follows the same scheme.
                If isTest("(^(纬度|lat|latitude)$)|(^(纬度|lat_))|((纬度|_lat)$)", t_d(0, i), False) Then
                    If t_c(4).IndexOf("," & i & ",") = -1 Then
                        ComboBox5.Items.Add(i & " " & t_d(0, i))
                        t_c(4) = t_c(4) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("(^(经度|lng|longitude)$)|(^(经度|lng_))|((经度|_lng)$)", t_d(0, i), False) Then
                    If t_c(5).IndexOf("," & i & ",") = -1 Then
                        ComboBox6.Items.Add(i & " " & t_d(0, i))
                        t_c(5) = t_c(5) & "," & i & ","
                        b_ok = True
                        b_sf = True
                    End If
                End If
                If isTest("^(phone|tel|电话|手机)$", t_d(0, i), False) Then
                    If t_c(7).IndexOf("," & i & ",") = -1 Then
                        ComboBox8.Items.Add(i & " " & t_d(0, i))
                        t_c(7) = t_c(7) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("^(fax|传真)$", t_d(0, i), False) Then
                    If t_c(8).IndexOf("," & i & ",") = -1 Then
                        ComboBox9.Items.Add(i & " " & t_d(0, i))
                        t_c(8) = t_c(8) & "," & i & ","
                        b_sf = True
                    End If
                End If
                If isTest("^(url|www|网址|网站)$", t_d(0, i), False) Then
                    If t_c(9).IndexOf("," & i & ",") = -1 Then
                        ComboBox10.Items.Add(i & " " & t_d(0, i))
                        t_c(9) = t_c(9) & "," & i & ","
                        b_sf = True
                    End If
                End If
            Next

            ' Column 0 is offered as the ID when row 1 holds a positive integer with no leading
            ' zero and that value does not appear again in rows 2 and later. Example: "1", "2",
            ' "3" are unique, so column 0 is offered.
            If isTest("^[1-9]{1}([0-9]{1,30})?$", t_d(1, 0), False) Then
                t_date1 = t_d(1, 0)
                ti_1 = 0
                For i As Integer = 2 To rowsN - 1
                    If t_date1 = t_d(i, 0) Then
                        ti_1 = ti_1 + 1
                        Exit For
                    End If
                Next
                If ti_1 = 0 Then
                    If t_c(0).IndexOf("," & 0 & ",") = -1 Then
                        ComboBox1.Items.Add(0 & " " & t_d(1, 0))
                        t_c(0) = t_c(0) & "," & 0 & ","
                    End If
                End If
            End If

            '再按数据判断
            For i As Integer = 1 To rowsN - 1
                For k As Integer = 0 To colsN - 1

                    If isTest("(省|市|县)$", t_d(i, k), False) Then
                        If t_c(1).IndexOf("," & k & ",") = -1 Then
                            ComboBox2.Items.Add(k & " " & t_d(i, k))
                            t_c(1) = t_c(1) & "," & k & ","
                        End If
                    End If

                    If isTest("(省|市|州|县|区|镇|乡|村|路|街|号|弄|幢|座|室|东|南|西|北|中|内|段|附近|对面)", t_d(i, k), False) Then
                        If t_c(2).IndexOf("," & k & ",") = -1 Then
                            ComboBox3.Items.Add(k & " " & t_d(i, k))
                            t_c(2) = t_c(2) & "," & k & ","
                        End If
                    End If

                    If isTest("(公司|店|厂|酒店|宾馆|花园|公园|餐厅|超市|ktv|商场|广场|中心|大厦|电子|五金|加油站)$", t_d(i, k), False) Then
                        If t_c(3).IndexOf("," & k & ",") = -1 Then
                            ComboBox4.Items.Add(k & " " & t_d(i, k))
                            t_c(3) = t_c(3) & "," & k & ","
                        End If
                    End If

                    ' A number with one to three integer digits and a fraction is offered as
                    ' latitude when strictly between -90 and 90, and as longitude when strictly
                    ' between -180 and 180. So 39.9 appears in both lists, but 116.4 only in the
                    ' longitude list.
                    If isTest("^-?[0-9]{1,3}\.[0-9]{1,20}$", t_d(i, k), False) Then
                        If CDec(t_d(i, k)) < 90 And CDec(t_d(i, k)) > -90 Then
                            If t_c(4).IndexOf("," & k & ",") = -1 Then
                                ComboBox5.Items.Add(k & " " & t_d(i, k))
                                t_c(4) = t_c(4) & "," & k & ","
                            End If
                        End If
                    End If

                    If isTest("^-?[0-9]{1,3}\.[0-9]{1,20}$", t_d(i, k), False) Then
                        If CDec(t_d(i, k)) < 180 And CDec(t_d(i, k)) > -180 Then
                            If t_c(5).IndexOf("," & k & ",") = -1 Then
                                ComboBox6.Items.Add(k & " " & t_d(i, k))
                                t_c(5) = t_c(5) & "," & k & ","
                            End If
                        End If
                    End If

                    ' Phone matches an optional 86 prefix followed by an 11-digit mobile number
                    ' starting with 1, a 7 or 8 digit landline with an optional area code, or a
                    ' 400 number. Values that IsDate accepts are excluded.
                    If isTest("^(86(\-)?)?(1[0-9]{10}|(0[0-9]{2,3}(\-)?)?[0-9]{7,8}|400[0-9]{6,8})$", t_d(i, k), False) Then
                        If Not IsDate(t_d(i, k)) Then
                            If t_c(7).IndexOf("," & k & ",") = -1 Then
                                ComboBox8.Items.Add(k & " " & t_d(i, k))
                                t_c(7) = t_c(7) & "," & k & ","
                            End If
                        End If
                    End If

                    ' Fax accepts only the landline form of the phone pattern.
                    If isTest("^(86(\-)?)?((0[0-9]{2,3}(\-)?)?[0-9]{7,8})$", t_d(i, k), False) Then
                        If Not IsDate(t_d(i, k)) Then
                            If t_c(8).IndexOf("," & k & ",") = -1 Then
                                ComboBox9.Items.Add(k & " " & t_d(i, k))
                                t_c(8) = t_c(8) & "," & k & ","
                            End If
                        End If
                    End If

                    If isTest("^(http\:\/\/|www\.|\.com|\.cn|\.tw|\.hk|[A-Za-z0-9]{1,56}\.[A-Za-z]{1,3})$", t_d(i, k), False) Then
                        If t_c(9).IndexOf("," & k & ",") = -1 Then
                            ComboBox10.Items.Add(k & " " & t_d(i, k))
                            t_c(9) = t_c(9) & "," & k & ","
                        End If
                    End If
                Next
            Next
            ' "空" gives -1 in getColsN, so choosing it leaves the field unmapped. Phone, fax and
            ' URL get it at the front and no selection, so they stay unmapped unless the user
            ' picks a column.
            If ComboBox2.Items.Count > 0 Then ComboBox2.Items.Add("空")
            If ComboBox3.Items.Count > 0 Then ComboBox3.Items.Add("空")
            If ComboBox4.Items.Count > 0 Then ComboBox4.Items.Add("空")
            If ComboBox5.Items.Count > 0 Then ComboBox5.Items.Add("空")
            If ComboBox6.Items.Count > 0 Then ComboBox6.Items.Add("空")
            If ComboBox1.Items.Count > 0 Then
                ComboBox1.Items.Add("空")
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.Enabled = False
            End If
            If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0 Else ComboBox2.Enabled = False
            If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0 Else ComboBox3.Enabled = False
            If ComboBox4.Items.Count > 0 Then
                ComboBox4.SelectedIndex = 0
                ' If address and title default to the same column, title moves to its second
                ' entry, which can be "空". Example: address "3 x" and title items ["3 x", "空"]
                ' leave title on "空".
                If getColsN(ComboBox3.Text) = getColsN(ComboBox4.Text) Then ComboBox4.SelectedIndex = 1
            Else
                ComboBox4.Enabled = False
            End If
            If ComboBox5.Items.Count > 0 Then ComboBox5.SelectedIndex = 0 Else ComboBox5.Enabled = False
            If ComboBox6.Items.Count > 0 Then
                ComboBox6.SelectedIndex = 0
                ' Same rule for longitude. A column listed in both coordinate lists would
                ' otherwise be picked twice.
                If getColsN(ComboBox5.Text) = getColsN(ComboBox6.Text) Then ComboBox6.SelectedIndex = 1
            Else
                ComboBox6.Enabled = False
            End If
            If ComboBox8.Items.Count > 0 Then ComboBox8.Items.Insert(0, "空") Else ComboBox8.Enabled = False
            If ComboBox9.Items.Count > 0 Then ComboBox9.Items.Insert(0, "空") Else ComboBox9.Enabled = False
            If ComboBox10.Items.Count > 0 Then ComboBox10.Items.Insert(0, "空") Else ComboBox10.Enabled = False
            ' KML sources fix the coordinate type at its first entry and lock it.
            If myTasksTemp.SourceType = "kml" Then
                ComboBox7.SelectedIndex = 0
                ComboBox7.Enabled = False
            End If

            TextBoxMsg.Text = "就绪"
            TextBoxMsg.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Guesses the coordinate type from the selected latitude entry and also moves the longitude
    ''' combo to its last entry. Type indexes follow taskImportSQL: 0 plain or GPS, 1 google, 2
    ''' baidu, 3 tencent or amap, 4 mapbar. The first pattern needs whitespace before the name, so
    ''' it tests the name part after the index.
    ''' </summary>
    Public Sub selectLats()
        Dim t_v As String
        t_v = ComboBox5.Text
        If t_v = "空" Then Exit Sub
        If Not t_v = "" Then
            If isTest("\s(latitude|lat|latx|x_lat|lat_x|纬度|南纬|北纬)$", t_v, False) Then
                ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                ComboBox7.SelectedIndex = 0
            Else
                If isTest("gps|earth|地球|卫星", t_v, False) Then
                    ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                    ComboBox7.SelectedIndex = 0
                Else
                    If isTest("google|latg|g_lat|lat_g|谷歌", t_v, False) Then
                        ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                        ComboBox7.SelectedIndex = 1
                    Else
                        If isTest("baidu|latb|b_lat|lat_b|百度", t_v, False) Then
                            ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                            ComboBox7.SelectedIndex = 2
                        Else
                            If isTest("qq|amap|latq|lata|q_lat|lat_q|a_lat|lat_a|腾讯|高德", t_v, False) Then
                                ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                                ComboBox7.SelectedIndex = 3
                            Else
                                If isTest("mapbar|latm|t_lat|lat_t|图吧", t_v, False) Then
                                    ComboBox6.SelectedIndex = ComboBox6.Items.Count - 1
                                    ComboBox7.SelectedIndex = 4
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Worker entry point. It disables the input groups, runs the job chosen by x_id, then
    ''' re-enables them. Job 10 is sent to the UI thread; job 20 stays on this thread.
    ''' </summary>
    Public Sub ThreadProcTask()
        onFormThread(Me, Sub() buttonEnable(0))
        Select Case x_id
            Case 10
                onFormThread(Me, AddressOf initTheForms)
            Case 20
                taskImportSQL()
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select
        ' The argument 1 converts to True, which also clears b_i and x_id.
        onFormThread(Me, Sub() buttonEnable(1))
        GC.Collect()
    End Sub

    ''' <summary>
    ''' False locks the inputs and marks the form busy; True unlocks them and resets the job id.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        GroupBox2.Enabled = b_e
        GroupBox3.Enabled = b_e
        GroupBox4.Enabled = b_e
        GroupBox5.Enabled = b_e
        ButtonNext.Enabled = b_e
        If b_e Then
            b_i = False
            x_id = 0
            ToolStripStatusLabel1.Text = "就绪"
        Else
            b_i = True
            TextBoxMsg.Text = "正在将数据导入任务文件中...请稍候..."
            TextBoxMsg.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "处理中..."
        End If
    End Sub

    ''' <summary>
    ''' Starts the preview and mapping job on a new worker thread.
    ''' </summary>
    Public Sub startTaskShow()
        x_id = 10
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub


    ''' <summary>
    ''' Deletes the temporary file unless the source type is txt. When an import committed and was
    ''' not stopped, it copies myTasksTemp into myTasks and opens the config form.
    ''' </summary>
    Private Sub importTask_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Hide()
        Me.Dispose()
        If Not myTasksTemp.SourceType = "txt" Then
            If Not myTasksTemp.TempFiles Is Nothing Then
                If File.Exists(myTasksTemp.TempFiles) Then File.Delete(myTasksTemp.TempFiles)
            End If
        End If
        If b_stop = False And b_next Then
            If Not myTasksTemp.files Is Nothing Then
                myTasks = myTasksTemp
                FormMain.showFormConfig()
            End If
        End If
        GC.Collect()
    End Sub

    Private Sub importTask_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While a job is running and not finished, closing only offers to set b_stop. The close is
        ' always cancelled, so the user closes again after the worker ends.
        If b_i And Not b_next Then
            If MsgBox("正在导入中，确定要中止吗？" & vbCrLf & "点击确定后，稍等几秒会中止任务，然后你可以再次点击退出。", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then b_stop = True
            e.Cancel = True
            Exit Sub
        End If
        If Not b_next Then
            ' Before any successful import, confirming the exit deletes the task file and ignores
            ' errors; declining cancels the close.
            If MsgBox("确定要退出吗？退出会删除缓存及未完成的任务文件。" & vbCrLf & "但不会删除你的原始文件。", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    If Not myTasksTemp.files Is Nothing Then File.Delete(myTasksTemp.files)
                Catch ex As Exception
                End Try
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the task file path and appends a source description that depends on the source type.
    ''' Preview is queued with BeginInvoke so it starts after Load finishes.
    ''' </summary>
    Private Sub importTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxMsg.Text = myTasksTemp.files
        If myTasksTemp.SourceType = "txt" Or myTasksTemp.SourceType = "kml" Then Label2.Text &= " (" & myTasksTemp.SourceFiles & ") 以下为临时缓存数据"
        If myTasksTemp.SourceType = "excel" Or myTasksTemp.SourceType = "access" Or myTasksTemp.SourceType = "sqlite" Then Label2.Text &= " ([" & myTasksTemp.TableName & "], " & myTasksTemp.SourceFiles & ") 以下为临时缓存数据"
        If myTasksTemp.SourceType = "mssql" Or myTasksTemp.SourceType = "mysql" Then Label2.Text &= " ([" & myTasksTemp.sqlDatabase & "].[" & myTasksTemp.TableName & "], " & myTasksTemp.sqlServer & ") 以下为临时缓存数据"
        Me.BeginInvoke(New InvokeDelegate(AddressOf startTaskShow))
    End Sub

    ''' <summary>
    ''' Checks the mapping before starting the import. It needs address, title or a coordinate pair;
    ''' a coordinate pair needs both columns, in different columns, plus a coordinate type. No two
    ''' fields may share a column, and both files must exist.
    ''' </summary>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        Dim t_c(9) As Integer
        Dim b_s As Boolean = False
        t_c(0) = getColsN(ComboBox1.Text)
        t_c(1) = getColsN(ComboBox2.Text)
        t_c(2) = getColsN(ComboBox3.Text)
        t_c(3) = getColsN(ComboBox4.Text)
        t_c(4) = getColsN(ComboBox5.Text)
        t_c(5) = getColsN(ComboBox6.Text)
        t_c(6) = getColsN(ComboBox8.Text)
        t_c(7) = getColsN(ComboBox9.Text)
        t_c(8) = getColsN(ComboBox10.Text)
        t_c(9) = getColsN(ComboBox7.Text)
        If t_c(4) = -1 AndAlso t_c(5) = -1 AndAlso t_c(3) = -1 AndAlso t_c(2) = -1 Then
            TextBoxMsg.Text = "【地址】【商户名】【纬度经度】最少必须指定一种才能导入！"
            Exit Sub
        End If
        If t_c(4) > -1 OrElse t_c(5) > -1 Then
            ' And binds tighter than Or, so this is latitude-only or longitude-only.
            If t_c(4) > -1 And t_c(5) = -1 Or t_c(4) = -1 And t_c(5) > -1 Then
                TextBoxMsg.Text = "【错误】当导入纬度经度时，必须指定纬度列 + 经度列 + 坐标类型！" & vbCrLf & "-90~90为纬度, -180~180为经度。"
                Exit Sub
            End If
            If t_c(4) = t_c(5) Then
                TextBoxMsg.Text = "【错误】纬度经度不能指定在同一列！-90~90为纬度, -180~180为经度。"
                Exit Sub
            End If
            If t_c(9) < 0 Then
                TextBoxMsg.Text = "【错误】当导入纬度经度时，必须指定坐标类型！如果未指定正确，位置通常会有偏移。"
                Exit Sub
            End If
        End If
        ' Compares slots 0 to 8 pairwise. Example: address and title both on column 3 is rejected.
        ' Slot 9 is a coordinate type, not a column, so it is left out.
        For i As Integer = 0 To 8
            If t_c(i) > -1 Then
                For k As Integer = 0 To 8
                    If i = k Then
                    Else
                        If t_c(i) = t_c(k) Then
                            b_s = True
                        End If
                    End If
                Next
            End If
            If b_s Then Exit For
        Next
        If b_s Then
            TextBoxMsg.Text = "对应源数据列号不能指定在同一列！请选择正确或留空。"
            Exit Sub
        End If
        If Not File.Exists(myTasksTemp.files) Then
            TextBoxMsg.Text = "任务文件已被删除，不能导入数据。" & vbCrLf & myTasksTemp.files
            Exit Sub
        End If
        If Not File.Exists(myTasksTemp.TempFiles) Then
            TextBoxMsg.Text = "源数据文件已被删除，没有数据可以导入。" & vbCrLf & myTasksTemp.TempFiles
            Exit Sub
        End If
        ' Job 20 runs taskImportSQL on a new worker thread.
        x_id = 20
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        ' Also fires when initTheForms sets the default latitude selection, so the type guess runs
        ' right after the preview.
        selectLats()
    End Sub
End Class
