' Lets the user pick an Excel workbook, lists its worksheets with a five-row preview, and then
' copies the chosen sheet through OLE DB into a comma-separated UTF-8 text file in the temp
' folder. Buttons and selection changes set x_id and start a worker thread on ThreadProcTask,
' which runs the preview (10) or the export (20) between two buttonEnable calls that lock and
' unlock the controls. The worker sends every control update through onFormThread. The flags b_i,
' b_stop, b_next and b_btn are shared between the worker and the closing handlers. A successful
' export stores its results on myTasksTemp and myFilePaths and then closes the form, and
' FormClosed passes control on to FormMain.showFormTaskCreates.
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Data.OleDb


Partial Public Class importExcel
#Region "定义"
    ' 一个或多个屏幕使用相同的代理签名在这里定义。
    Delegate Sub InvokeDelegate()


#End Region


#Region "控件"
    ' Thread 派生线程对象。 
    Private x_t As Thread
    ''' <summary>
    ''' Task selector read by ThreadProcTask: 10 runs the sheet listing and preview, 20 runs the
    ''' export. buttonEnable(True) resets it to 0.
    ''' </summary>
    Private x_id As Integer = 0
    ''' <summary>
    ''' True from buttonEnable(False) until buttonEnable(True). While it is set, FormClosing offers
    ''' to abort and ComboBox2 selection changes do not start another preview.
    ''' </summary>
    Private b_i As Boolean = False
    ''' <summary>
    ''' Set by FormClosing after the user confirms an abort. The read and write loops check it once
    ''' per row. buttonEnable(False) clears it before each task.
    ''' </summary>
    Private b_stop As Boolean = False
    ''' <summary>
    ''' Set only after the temp file has been written. It lets FormClosing skip both the abort
    ''' prompt and the temp-file deletion.
    ''' </summary>
    Private b_next As Boolean = False
    ''' <summary>
    ''' Whether the last preview found data. buttonEnable(True) copies it to ButtonNext.Enabled when
    ''' a task ends.
    ''' </summary>
    Private b_btn As Boolean = False

    ''' <summary>
    ''' Queued on the UI thread by BeginInvoke at the end of saveTheExcels. The one-second sleep
    ''' blocks the UI thread before Close runs.
    ''' </summary>
    Public Sub closeTheForms()
        Thread.Sleep(1000)
        Me.Close()
    End Sub

    ''' <summary>
    ''' 保存xls 到缓存文件
    ''' </summary>
    Public Sub saveTheExcels()


        ' The provider checks only apply when the Jet option is chosen. A failed check leaves a
        ' message and returns before any connection is opened.
        If Me.RadioButton2.Checked Then
            If XCommons.isTest("\.xlsx$", Me.TextBoxFiles.Text, False) Then
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "xlsx 只能用 Microsoft.ACE.OLEDB.12.0 连接。")
                Return
            End If
            ' Indexes 4 to 6 are 12.0, 14.0 and 15.0 in the designer's version list. This check and the
            ' .xlsx check run only when the Jet option is chosen.
            If Me.ComboBox1.SelectedIndex > 3 Then
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "Microsoft.Jet.OLEDB.4.0 只能选择：8.0、9.0、10.0、11.0 (xls格式)")
                Return
            End If

        End If

        Dim t_s As String
        If Me.RadioButton1.Checked Then
            ' ComboBox1.Text supplies the version in the Extended Properties, e.g. "12.0" gives
            ' "Excel 12.0". HDR=NO makes the first sheet row ordinary data, and IMEX=1 makes the
            ' provider read mixed-type columns as text.
            t_s = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Me.TextBoxFiles.Text & ";Extended Properties='Excel " & Me.ComboBox1.Text & "; HDR=NO; IMEX=1;'"
        Else
            t_s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Me.TextBoxFiles.Text & ";Extended Properties='Excel " & Me.ComboBox1.Text & "; HDR=NO; IMEX=1;'"
        End If

        onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() Me.ToolStripStatusLabel3.Text = 0)
        onFormThread(Me, Sub() Me.ToolStripProgressBar1.Maximum = 0)
        onFormThread(Me, Sub() Me.ToolStripProgressBar1.Minimum = 0)
        onFormThread(Me, Sub() Me.ToolStripProgressBar1.Step = 1)

        onFormThread(Me, Sub() Me.TextBoxMsg.Text = "正在连接 Excel 文件...")

        ' Starting with a 1x1 array keeps the later GetLength calls valid even if nothing is read.
        Dim t_value(,) As String = New String(0, 0) {}
        Dim t_connect As New OleDbConnection()
        Dim t_command As New OleDbCommand()
        Dim t_reader As OleDbDataReader
        Dim t_bc As Boolean = False
        Dim t_message As String
        Dim t_line As String
        Dim i, j, t_col, t_rows, t_cols, t_loops As Integer
        Try
            t_connect.ConnectionString = t_s
            t_connect.Open()
            t_command.Connection = t_connect
        Catch ex As Exception
            t_connect.Dispose()
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "【错误】连接 Excel 文件时失败：" & vbCrLf & ex.Message.ToString() & t_s)
            Exit Sub
        End Try

        t_bc = False
        t_loops = 0
        t_rows = 0
        t_cols = 0
        t_message = ""
        t_line = ""

        Try
            t_line = Me.ComboBox2.Text
            ' 获取记录数
            t_command.CommandText = "select count(*) from [" & t_line & "]"
            ' Because HDR=NO is set, this count includes the sheet's first row. The count sizes
            ' the cache array and sets the progress maximum.
            t_rows = Convert.ToInt32(t_command.ExecuteScalar())
            If t_rows > 0 Then
                onFormThread(Me, Sub() Me.ToolStripStatusLabel3.Text = t_rows)
                onFormThread(Me, Sub() Me.ToolStripProgressBar1.Maximum = t_rows)

                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "正在读取数据到缓存...")

                ' 读取数据到缓存
                t_command.CommandText = "select * from [" & t_line & "]"
                t_reader = t_command.ExecuteReader()

                If t_reader.HasRows Then
                    t_cols = t_reader.FieldCount - 1  ' 起始列是0
                    ' The row dimension comes from the count, not from the reader. Any rows that
                    ' are never read stay Nothing, and the writer concatenates Nothing as empty
                    ' text.
                    ReDim t_value(t_rows - 1, t_cols) ' 起始行是0
                    t_loops = 0
                    While t_reader.Read
                        ' A stop leaves a partly filled array. The b_stop check after the Finally
                        ' block exits before any file is written.
                        If b_stop Then
                            Exit While
                        End If
                        For t_col = 0 To t_cols
                            t_value(t_loops, t_col) = getTexts(t_reader.Item(t_col).ToString)
                        Next
                        t_loops += 1
                        ' Progress is pushed only every 1000 rows to limit cross-thread calls.
                        ' With 2500 rows, updates happen at 1000 and 2000, and the final count is
                        ' set after the loop.
                        If t_loops Mod 1000 = 0 Then
                            onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = t_loops)
                            onFormThread(Me, Sub() Me.ToolStripProgressBar1.Value = t_loops)
                        End If
                    End While
                    t_bc = True
                End If
                t_reader.Close()
                t_command.Dispose()

                onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = t_loops)
                onFormThread(Me, Sub() Me.ToolStripProgressBar1.Value = 0)

            Else
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "工作表[" & t_line & "]：不能空行或少于5行。")
            End If
        Catch ex As Exception
            ' Any read error leaves t_bc false, so the method stops after Finally closes the
            ' connection.
            t_bc = False
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "读取数据到缓存时出错：" & ex.Message.ToString)
        Finally
            t_connect.Close()
            t_connect.Dispose()
        End Try

        If b_stop Then
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "任务已被你中止")
            Exit Sub
        End If
        ' t_bc is true only when the reader had rows and the loop ended without an exception.
        If Not t_bc Then Exit Sub

        ' For C:\data\book.xlsx the match below begins at the final backslash (or slash), giving \book.xlsx,
        ' and the replace turns it into \book.txt. Sources sharing a file name share one temp
        ' file.
        Dim t_temp As String
        ' 匹配源文件名
        t_temp = Regex.Match(Me.TextBoxFiles.Text, "(.[^\\/]*)$").Groups(1).Value
        ' 替换文件后缀为.txt，默认
        t_temp = Regex.Replace(t_temp, "\.(.[^\.]*)$", ".txt", RegexOptions.IgnoreCase)
        ' 创建临时文件
        t_temp = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & t_temp

        ' Resets the progress display for the write phase, using the array's row count as the
        ' total.
        onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() Me.ToolStripStatusLabel3.Text = t_value.GetLength(0))
        onFormThread(Me, Sub() Me.ToolStripProgressBar1.Maximum = t_value.GetLength(0)) ' 起始行是0
        onFormThread(Me, Sub() Me.TextBoxMsg.Text = "正在写入数据到临时文件...")

        t_loops = 0

        Dim t_max_i As Integer = t_value.GetLength(0) - 1
        t_cols = t_value.GetLength(1) - 1

        Dim sr As StreamWriter = Nothing
        Try
            sr = New StreamWriter(t_temp, False, System.Text.Encoding.UTF8)
            ' Each row is joined with commas and has no trailing comma. getTexts already turned
            ' commas inside cells into semicolons, so a cell never holds the separator. The row
            ' {"a","b;c",""} becomes "a,b;c,".
            For i = 0 To t_max_i
                t_message = ""
                For j = 0 To t_cols
                    t_message = t_message & t_value(i, j)
                    If j < t_cols Then
                        t_message = t_message & ","
                    End If
                Next
                sr.WriteLine(t_message)
                t_loops += 1
                If t_loops Mod 1000 = 0 Then
                    onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = t_loops)
                    onFormThread(Me, Sub() Me.ToolStripProgressBar1.Value = t_loops)
                End If
                ' The stop check runs after a row is written, so the file keeps the rows written
                ' so far. The loop exits through the normal Close and Dispose path.
                If b_stop Then
                    Exit For
                End If
            Next
            sr.Close()
            sr.Dispose()

            onFormThread(Me, Sub() Me.ToolStripStatusLabel2.Text = t_loops)

        Catch ex As Exception
            ' On a write failure the writer is disposed, the cache is shrunk back to 1x1, and no
            ' result is published.
            If sr IsNot Nothing Then sr.Dispose()
            onFormThread(Me, Sub() Me.ToolStripProgressBar1.Value = 0)
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "【错误】写入临时文件时：" & ex.Message.ToString())
            ReDim t_value(0, 0)
            Exit Sub
        End Try
        If b_stop Then
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "任务已被你中止")
            Exit Sub
        End If

        onFormThread(Me, Sub() Me.TextBoxMsg.Text = "OK, 请稍候...")

        ' Publishes the export for the next step. FormClosed checks that TempFiles is set, and
        ' txtFilter matches the comma used when writing.
        myFilePaths.Import = Me.TextBoxFiles.Text
        myTasksTemp.TempFiles = t_temp
        myTasksTemp.SourceType = "excel"
        myTasksTemp.SourceFiles = Me.TextBoxFiles.Text
        myTasksTemp.TableName = t_line
        myTasksTemp.txtFilter = ","

        ' b_next is set before the close, so FormClosing neither asks for confirmation nor deletes
        ' the new temp file.
        b_next = True

        ' The worker cannot close the form itself, so the close is queued onto the UI thread.
        Me.BeginInvoke(New InvokeDelegate(AddressOf Me.closeTheForms))

    End Sub

    ''' <summary>
    ''' Fills ComboBox2 with worksheet names when it is empty, then counts the selected sheet's rows
    ''' and shows its first five rows (cells cut to 10 characters) in TextBoxMsg. b_btn records
    ''' whether any row was found.
    ''' </summary>
    Public Sub testExcelSheets()
        ' 下一步 可点击状态
        b_btn = False

        ' Same provider checks as saveTheExcels, done before connecting.
        If Me.RadioButton2.Checked Then
            If XCommons.isTest("\.xlsx$", Me.TextBoxFiles.Text, False) Then
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "xlsx 只能用 Microsoft.ACE.OLEDB.12.0 连接。")
                Return
            End If
            If Me.ComboBox1.SelectedIndex > 3 Then
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "Microsoft.Jet.OLEDB.4.0 只能选择：8.0、9.0、10.0、11.0 (xls格式)")
                Return
            End If
        End If

        Dim t_s As String
        If Me.RadioButton1.Checked Then
            t_s = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Me.TextBoxFiles.Text & ";Extended Properties='Excel " & Me.ComboBox1.Text & "; HDR=NO; IMEX=1;'"
        Else
            t_s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Me.TextBoxFiles.Text & ";Extended Properties='Excel " & Me.ComboBox1.Text & "; HDR=NO; IMEX=1;'"
        End If

        Dim t_value(,) As String = New String(0, 0) {}
        Dim t_connect As New OleDbConnection()
        Dim t_command As New OleDbCommand()
        Dim t_name, t_line As String
        Dim t_col, t_rows, t_view, t_cols As Integer
        Dim t_dt As DataTable
        Try
            t_connect.ConnectionString = t_s
            t_connect.Open()
            t_command.Connection = t_connect
        Catch ex As Exception
            t_connect.Dispose()
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "【错误】连接 Excel 文件时失败：" & vbCrLf & ex.Message.ToString() & t_s)
            Exit Sub
        End Try

        t_view = 0
        t_cols = 0
        t_name = ""
        t_line = ""
        t_rows = 0

        Try
            ' The sheet list is built only when the combo is empty. openFiles clears it for each
            ' new file, so choosing another sheet reuses the list.
            If Me.ComboBox2.Items.Count < 1 Then
                t_col = 0
                t_dt = t_connect.GetSchema("Tables")
                If t_dt.Rows.Count > 0 Then
                    For i As Integer = 0 To t_dt.Rows.Count - 1
                        ' Only schema names ending in $ are kept, which is how the Excel OLE DB
                        ' providers name worksheets.
                        If XCommons.isTest("\$$", t_dt.Rows(i).Item("TABLE_NAME").ToString, False) Then
                            ' 获取第一个名称
                            t_name = t_dt.Rows(i).Item("TABLE_NAME").ToString()
                            ' 显示表的名称
                            onFormThread(Me, Sub() Me.ComboBox2.Items.Insert(t_col, t_name))
                            t_col += 1
                        End If
                    Next
                End If
                t_dt.Dispose()
                ' Selecting index 0 raises SelectedIndexChanged, but b_i is true during the task,
                ' so the handler does not start a second preview.
                If t_col > 0 Then onFormThread(Me, Sub() Me.ComboBox2.SelectedIndex = 0)
            End If

            t_line = Me.ComboBox2.Text
            If t_line <> "" Then
                ' 选取记录条数
                t_command.CommandText = "select count(*) from [" & t_line & "]"
                t_rows = Convert.ToInt32(t_command.ExecuteScalar())
                If t_rows > 0 Then
                    ' With HDR=NO the top 5 includes the sheet's first row. The 5-row array fits
                    ' the most rows that can come back.
                    t_command.CommandText = "select top 5 * from [" & t_line & "]"
                    Dim t_reader As OleDbDataReader = t_command.ExecuteReader
                    If t_reader.HasRows Then
                        t_cols = t_reader.FieldCount - 1  ' 起始=0
                        ReDim t_value(4, t_cols)          ' 起始=0
                        t_col = 0
                        Do While t_reader.Read()
                            For j As Integer = 0 To t_cols
                                ' Passing False keeps commas in the preview, since no file is
                                ' written here.
                                t_value(t_col, j) = getTexts(t_reader.Item(j).ToString, False)
                            Next
                            t_col += 1
                        Loop
                        ' The number of preview rows actually read, from 0 to 5.
                        t_view = t_col
                    End If

                    t_reader.Close()
                    t_command.Dispose()

                End If
            End If

        Catch ex As Exception
            onFormThread(Me, Sub() Me.TextBoxMsg.Text = "获取 Excel 工作表名及前5条预览数据时出错：" & ex.Message.ToString)

        Finally
            t_connect.Close()
            t_connect.Dispose()
        End Try


        ' Each cell longer than 10 characters is cut and marked, so "abcdefghijkl" shows as
        ' "abcdefghij..". Cells are separated by " | ", with one line per row.
        If t_view > 0 Then
            t_name = ""
            ' 计数于序列值，起始行为0
            t_view = t_view - 1
            ' 计数于序列值，起始列为0
            t_cols = t_value.GetLength(1) - 1

            For i As Integer = 0 To t_view
                For j As Integer = 0 To t_cols
                    If Not t_value(i, j) Is Nothing Then
                        If t_value(i, j).ToString.Length > 10 Then
                            t_value(i, j) = t_value(i, j).Substring(0, 10) & ".."
                        End If
                    End If
                    t_name = t_name & t_value(i, j) & " | "
                Next
                t_name = t_name & vbCrLf
            Next
            ' Lets buttonEnable(True) enable ButtonNext once this task ends.
            b_btn = True
        Else
            t_name = "此工作表没有数据。"
            b_btn = False
        End If
        onFormThread(Me, Sub() Me.TextBoxMsg.Text = "工作表 = " & t_line & ", 总行数 = " & t_rows & vbCrLf & t_name)

    End Sub

    ''' <summary>
    ''' Cleans one cell value. With b_douhao true, commas become semicolons. Then the listed symbols
    ''' are removed, the ends are trimmed and whitespace runs are collapsed. For example, "  a, b*c
    ''' d " becomes "a; bc d".
    ''' </summary>
    Public Function getTexts(ByVal t_t As String, Optional ByVal b_douhao As Boolean = True) As String

        ' VB's = treats Nothing as equal to "", so a Nothing input also returns "".
        If t_t = "" Then Return ""

        If b_douhao Then
            t_t = t_t.Replace(",", ";")
        End If
        ' 去除,%@$&'" *<> 请勿去掉空格，为了跟excel 一致
        t_t = Regex.Replace(t_t, "[\*\<\>\%\@\$\&\'\""]", "", RegexOptions.IgnoreCase)
        ' 去掉前后空格
        t_t = Trim(t_t)
        ' 连续空格变一个
        t_t = Regex.Replace(t_t, "\s+", " ", RegexOptions.IgnoreCase)

        Return t_t

    End Function

#End Region

#Region "button"
    ''' <summary>
    ''' Starts the preview task on a new thread. It is called by BeginInvoke from openFiles and from
    ''' ComboBox2 selection changes.
    ''' </summary>
    Public Sub startLoadExcels()
        ' 设置线程ID
        x_id = 10
        '创建新的线程对象并将该对象与一个Subroutine相关联。
        x_t = New Thread(AddressOf Me.ThreadProcTask)
        ' 开始处理
        x_t.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The control state is locked before the task and always unlocked
    ''' after it, because both subroutines report errors through messages and do not throw out of
    ''' their Try blocks.
    ''' </summary>
    Public Sub ThreadProcTask()
        ' 控件不可点击状态
        onFormThread(Me, Sub() buttonEnable())

        ' 无论在什么线程中，电脑真正同时处理的任务始终只有一个
        Select Case x_id
            Case 10
                testExcelSheets()
            Case 20
                saveTheExcels()
            Case Else
                onFormThread(Me, Sub() Me.TextBoxMsg.Text = "没有指定线程任务ID")
        End Select
        ' 控件可点击状态
        onFormThread(Me, Sub() buttonEnable(True))
        ' A full collection after each task, which can hold large cache arrays.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' The disabling branch also clears b_next and b_stop, so each run starts without the next-step
    ''' state or an earlier stop.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        Me.GroupBox1.Enabled = b_e
        If b_e Then
            b_i = False
            x_id = 0
            Me.ToolStripStatusLabel1.Text = "就绪"
            ' ButtonNext follows the last preview result. After an export the form closes anyway.
            Me.ButtonNext.Enabled = b_btn
        Else
            b_i = True
            b_next = False
            b_stop = False
            Me.ButtonNext.Enabled = False
            Me.TextBoxMsg.Text = "请稍候..."
            Me.ToolStripStatusLabel1.Text = "处理中..."
        End If
    End Sub

    ''' <summary>
    ''' 打开对话框
    ''' </summary>
    Public Sub openFiles()
        Me.TextBoxMsg.Text = ""
        ' DoEvents lets the cleared message repaint before the modal dialog opens.
        Application.DoEvents()

        Dim t_s As String

        t_s = Me.TextBoxFiles.Text
        If t_s <> "" Then
            ' Removes the last path segment, so "C:\data\book.xls" becomes "C:\data".
            t_s = Regex.Replace(t_s, "(.[^\\]*)$", "", RegexOptions.IgnoreCase)
        End If

        ' The last imported file's folder takes precedence when that file still exists.
        If Not myFilePaths.Import Is Nothing Then
            If File.Exists(myFilePaths.Import) Then
                t_s = myFilePaths.Import
                t_s = Regex.Replace(t_s, "(.[^\\]*)$", "", RegexOptions.IgnoreCase)
            End If
        End If
        ' A fixed shell location string is used when no folder is known.
        If t_s = "" Then t_s = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"

        Me.OpenFileDialog1.InitialDirectory = Trim(t_s)
        If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            t_s = Me.OpenFileDialog1.FileName
            If File.Exists(t_s) Then
                Me.TextBoxFiles.Text = t_s
                Me.TextBoxMsg.Text = ""
                ' 清除
                Me.ComboBox2.Items.Clear()
                ' 异步线程处理耗时任务
                Me.BeginInvoke(New InvokeDelegate(AddressOf Me.startLoadExcels))
                Exit Sub
            Else
                Me.TextBoxMsg.Text = Now() & " 目标文件不存在。请重新选择！"
            End If
        End If
        Me.ButtonSelects.Focus()

    End Sub


#End Region

#Region "事件"

    ''' <summary>
    ''' Runs after FormClosing has allowed the close. A set TempFiles hands control to the
    ''' task-creation step.
    ''' </summary>
    Private Sub importExcel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' 释放类 ，不然退出后暂存文件一直被占用删除不了
        MyBase.Dispose()
        ' 如果有最后保存的临时文件，就进入下一步
        If Not myTasksTemp.TempFiles Is Nothing Then
            FormMain.showFormTaskCreates()
        End If
        GC.Collect()
    End Sub

    Private Sub importExcel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' 如果在线程处理中
        If b_i And Not b_next Then
            ' Yes only requests a stop. The close is cancelled either way, so the user closes
            ' again once the worker has stopped.
            If MsgBox("确定要中止吗？" & vbCrLf & "点击确定后，稍等几秒会中止任务，然后你可以再次点击退出。", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                b_stop = True
            End If
            e.Cancel = True
            Exit Sub
        End If

        ' 如果是确认需要清除暂存文件，就不要再次提示询问，直接关闭
        If Not b_next Then
            ' 下一步的时候不需要判断，原始写入写入成功之后，跳转页面访问原始文件
            If myTasksTemp.SourceType <> "txt" Then
                If Not myTasksTemp.TempFiles Is Nothing Then
                    If File.Exists(myTasksTemp.TempFiles) Then
                        If MsgBox("确定要退出吗？退出会删除缓存文件" & vbCrLf & "但不会删除你的原始文件。", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                            Try
                                ' Delete failures are ignored and the form still closes.
                                File.Delete(myTasksTemp.TempFiles)
                            Catch ex As Exception

                            End Try
                        Else
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub ButtonSelects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelects.Click
        ' 新建文件对话框
        openFiles()

    End Sub

    ''' <summary>
    ''' The path is checked on the UI thread first. Only an existing file starts the export task
    ''' (x_id 20).
    ''' </summary>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click

        ' 三种情况：1、null  2、不存在  3、存在
        If Me.TextBoxFiles.Text = "" Then
            Me.TextBoxMsg.Text = "未选择文件"

        ElseIf Not File.Exists(Me.TextBoxFiles.Text) Then
            Me.TextBoxMsg.Text = "文件不存在" & Me.TextBoxFiles.Text

        Else
            ' 设置线程ID
            x_id = 20
            '创建新的线程对象并将该对象与一个Subroutine相关联。
            x_t = New Thread(AddressOf Me.ThreadProcTask)
            ' 开始处理
            x_t.Start()
        End If

    End Sub

    ''' <summary>
    ''' Resets myTasksTemp, then probes registry paths from the newest Office version to the oldest.
    ''' The first found Excel.exe returns early and keeps the designer defaults. Otherwise a 64-bit
    ''' processor architecture forces the ACE provider.
    ''' </summary>
    Private Sub importExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' 因为缓存文件是最后一次保存才生效，如果生效
        ' 那么上次操作肯定是导入文件，进行第二步时点击后退
        ' 可以显示上次的配置 如txt文件路径 分隔符等
        myTasksTemp = New taskPros   ' 初始化值，或 = Nothing

        ' 排除win7 64 和 xp 中 regedit 只有 HKEY_LOCAL_MACHINE 的问题
        ' 所以使用下面的方法
        Dim t_sarr() As String = {"15.0", "14.0", "12.0", "11.0", "10.0", "9.0", "8.0"}
        Dim t_s As String
        Dim t_Reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine
        Dim t_key As Microsoft.Win32.RegistryKey
        For i As Integer = 0 To UBound(t_sarr)
            t_key = t_Reg.OpenSubKey("SOFTWARE\Microsoft\Office\" & t_sarr(i) & "\Excel\InstallRoot", False)

            If Not t_key Is Nothing Then
                ' The Path value is concatenated directly with "Excel.exe", so a match needs the
                ' stored path to end with a separator.
                t_s = t_key.GetValue("Path", "").ToString
                If t_s <> "" Then
                    If File.Exists(t_s & "Excel.exe") Then
                        ' 找到就停止
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' 32位的error检测 如果上面的没找到密钥就可能是32位系统或者没装office ，然后下面用jet连接excel会报错
        ' 需要检查系统类型 如果是64位，jet连接excel必定error，就直接默认禁掉jet避免萌人瞎搞 2.0.0.5.1.20
        ' 自动选择 而不是弹出msgbox 只会自动选择连接驱动，连接组件需要自己安装对应64位的
        If (Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE") & "").IndexOf("64") = -1 Then
            '32位系统 =-1
        Else
            '64位系统 >-1
            Me.RadioButton1.Checked = True
            ' Setting RadioButton1 already fired its handler, which selects index 4. Locking the
            ' Jet option and the version combo keeps that choice fixed.
            Me.RadioButton2.Enabled = False
            Me.ComboBox1.SelectedIndex = 4
            Me.ComboBox1.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Excel 多sheet，单个sheet需要记录上次的
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' 第一次加载不执行，在button里面执行
        ' !b_i选定目标后开始加载sheets，加载完毕才通知可选择sheet后执行
        If Me.b_i Then Exit Sub
        ' A user's sheet change re-runs the preview for the new sheet. Changes made while a task
        ' runs are skipped by the b_i check above.
        Me.startLoadExcels()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ' Choosing ACE selects index 4, the 12.0 entry.
        Me.ComboBox1.SelectedIndex = 4

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        ' Choosing Jet selects the first entry, which is inside the 0–3 range the Jet checks
        ' accept.
        Me.ComboBox1.SelectedIndex = 0

    End Sub

    ' 打开网页
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the address to the shell, which opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.microsoft.com/zh-cn/download/details.aspx?id=13255")
    End Sub
#End Region

End Class
