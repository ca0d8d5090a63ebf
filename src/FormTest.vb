' A test form whose buttons run data-maintenance jobs. The jobs export region rows from SQL Server
' to a text file, encrypt and decrypt that file with Rijndael, clean pasted city lists, probe a
' city-name lookup, and assign map zoom levels to task points in a SQLite file. Most button
' handlers store a job number in x_id and start a thread on ThreadProcTask, which disables the
' buttons, runs the matching job and enables them again. Jobs on that thread touch controls only
' through onFormThread. The shared theCFG is filled on form load, and expRegions reads its
' sqlLocal connection string. The export writes the text file that testEncryptRegions reads, and
' testDecryptRegions reads the encrypted output, so they must run in that order.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Security.Cryptography


Public Class FormTest
    ''' <summary>
    ''' Holds the connection strings read from the config file; the two constants are fixed text and
    ''' are not filled at runtime.
    ''' </summary>
    Public Structure myAppConfig
        Const msgError As String = "未配置数据 F/C:\VS\xConfig.ini"
        Const azureStorage As String = "BlobEndpoint=https://ACCOUNT_NAME.blob.core.chinacloudapi.cn/;QueueEndpoint=https://ACCOUNT_NAME.queue.core.chinacloudapi.cn/;TableEndpoint=https://ACCOUNT_NAME.table.core.chinacloudapi.cn/;AccountName=ACCOUNT_NAME;AccountKey=ACCOUNT_KEY_PLACEHOLDER"
        ''' <summary>
        ''' Set to the trimmed text between [sqlLocal] and [/sqlLocal] in the config file, or left
        ''' empty when the file or the tags are missing.
        ''' </summary>
        Public sqlLocal As String
        ''' <summary>
        ''' Filled the same way from the [sqlPublish] section.
        ''' </summary>
        Public sqlPublish As String
    End Structure
    ''' <summary>
    ''' Shared, so one copy serves every FormTest instance; initMyAppConfig clears it and fills it
    ''' again.
    ''' </summary>
    Public Shared theCFG As myAppConfig


    ''' <summary>
    ''' Thins the points in the tasks table level by level. Working rows carry Zoom 14. At each of
    ''' 12 geohash precisions, one row per chosen cell is promoted to a coarser Zoom, which takes it
    ''' out of the working set before the next, finer level. All updates share one transaction, so a
    ''' failure at any level rolls back every change.
    ''' </summary>
    Public Sub testTaskZoom()
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件中...")

        Dim t_begin As DateTime = Now()

        ' Goes through the provider factory, but the connection is cast to SQLiteConnection below,
        ' so only the SQLite factory fits here.
        Dim factory As DbProviderFactory = SQLiteFactory.Instance

        Dim cnn As DbConnection = factory.CreateConnection
        Dim cmd As New SQLiteCommand
        Try
            cnn.ConnectionString = "Data Source=" & theMyPros.myTasks.files
            cnn.Open()
            ' Allows up to 600 seconds per statement, because the whole-table updates and GROUP BY
            ' queries can run long on large task files.
            cmd.CommandTimeout = 600
            cmd.Connection = CType(cnn, SQLiteConnection)
        Catch ex As Exception
            '连接失败
            cmd.Dispose()
            cnn.Close()
            cnn.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "连接任务文件时失败：" & theMyPros.myTasks.files & vbCrLf & ex.Message.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
            Exit Sub
        End Try

        ' Every statement after this runs inside this transaction; it is committed or rolled back
        ' in the Try below.
        Dim mysqltrans As SQLiteTransaction = cnn.BeginTransaction

        Dim reader As SQLiteDataReader

        Dim x_left, y_top, y_bottom As Decimal
        Dim x_right As Decimal
        Dim M_ids() As Integer
        Dim M_indexs(12), I_POINT As Integer
        Dim ix_array(3) As String
        Dim y_lats(), x_lngs() As Decimal


        Dim t_lat, t_lng As String
        Dim geoHashCodes() As String

        Dim ts As StringBuilder = New StringBuilder()

        ' Chooses which latitude and longitude column names to use, based on the task's map type;
        ' the names are spliced into the SQL text as bracketed identifiers.
        t_lat = theMyPros.n_lat(theMyPros.getMapLatLngType(theMyPros.myTasks.GeoMaps))
        t_lng = theMyPros.n_lng(theMyPros.getMapLatLngType(theMyPros.myTasks.GeoMaps))

        ' Zoom 14 marks rows that are still waiting for a level; promoted rows leave this value.
        Dim old_Zoom As Integer = 14
        Dim I_LEVEL As Integer = 0
        Dim I_TOTAL As Integer = 0
        Dim C_LEVEL As Integer

        Dim ARY_BAN As String = ""
        ' Holds 24 of the 32 geohash characters. From level 4 on, a point keeps its code only when
        ' the last character of that code is one of the other 8, so roughly a quarter of the cells
        ' can supply a point.
        Dim ARY_MSK = New String() {"c", "g", "v", "z", "8", "9", "d", "e", "s", "t", "w", "x", "2", "6", "k", "q", "0", "1", "4", "5", "h", "j", "n", "p"}
        Dim ARY_VAL As String = ""

        Try
            Dim datetime_t = Now
            ' Every row starts at 15, which is outside the working set, so only rows picked by the
            ' next statements take part.
            cmd.CommandText = "update [tasks] set [Zoom] = " & CStr(old_Zoom + 1)
            cmd.ExecuteNonQuery()
            ' DateAdd adds the elapsed seconds to midnight, so, for example, 75 seconds displays
            ' as 0:01:15; every later timing message uses the same pattern.
            onFormThread(Me, Sub() TextBoxMsg.Text = "清空重置...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

            datetime_t = Now
            ' Brings one row per distinct coordinate pair (the lowest ID) into the working set;
            ' exact duplicates stay at 15 and never receive a level.
            cmd.CommandText = "update [tasks] set [Zoom] = " & CStr(old_Zoom) & " where [ID] in (select min([id]) from [tasks] group by [" & t_lat & "],[" & t_lng & "])"
            cmd.ExecuteNonQuery()
            ' Runs after the duplicate filter so that rows with a zero coordinate are removed even
            ' if the filter just chose them; they end at Zoom 20.
            cmd.CommandText = "update [tasks] set [Zoom] = 20 where [" & t_lat & "] = 0 or [" & t_lng & "] = 0"
            cmd.ExecuteNonQuery()
            onFormThread(Me, Sub() TextBoxMsg.Text = "筛选重复值...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

            datetime_t = Now
            ' In SQLite, LIMIT 1,1 skips one row and returns one, so this reads the second-lowest
            ' latitude among working rows. With fewer than two rows, HasRows is false and the slot
            ' becomes 0.
            cmd.CommandText = "select [ID],[" & t_lat & "] from [tasks] where [Zoom] = " & CStr(old_Zoom) & " order by [" & t_lat & "] ASC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(0) = CType(reader("ID"), String)
                y_top = CType(reader(t_lat), Decimal)
            Else
                ix_array(0) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lat & "] from [tasks] where [Zoom] = " & CStr(old_Zoom) & " order by [" & t_lat & "] DESC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(1) = CType(reader("ID"), String)
                y_bottom = CType(reader(t_lat), Decimal)
            Else
                ix_array(1) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lng & "] from [tasks] where [Zoom] = " & CStr(old_Zoom) & " order by [" & t_lng & "] ASC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(2) = CType(reader("ID"), String)
                x_left = CType(reader(t_lng), Decimal)
            Else
                ix_array(2) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lng & "] from [tasks] where [Zoom] = " & CStr(old_Zoom) & " order by [" & t_lng & "] DESC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(3) = CType(reader("ID"), String)
                x_right = CType(reader(t_lng), Decimal)
            Else
                ix_array(3) = 0
            End If
            reader.Close()

            '设置最大四个点
            For I = 0 To 3
                ' Slots set to the integer 0 convert to the string "0" and are skipped here.
                If ix_array(I) <> "0" Then
                    ' Zoom 1 takes these points out of the working set before the levels loop, so
                    ' they show at every zoom.
                    cmd.CommandText = "update [tasks] set [Zoom] = 1 where ID = @ID"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@ID", ix_array(I))
                    cmd.ExecuteNonQuery()
                End If
            Next
            cmd.Parameters.Clear()
            onFormThread(Me, Sub() TextBoxMsg.Text = "设置最大4个点...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

            M_indexs = New Integer() {2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14}
            ' Each pass works only on rows still at Zoom 14, so rows promoted at a coarser level
            ' are not considered again.
            For I = 1 To 12
                I_LEVEL = I

                datetime_t = Now
                cmd.CommandText = "Select count(*) from [tasks] where [Zoom] = " & CStr(old_Zoom)
                ' The count sizes the arrays below. The read that follows runs in the same
                ' transaction with the same filter, so it returns exactly this many rows.
                I_POINT = Convert.ToInt32(cmd.ExecuteScalar())
                onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & vbCrLf & "统计全部" & CStr(I_LEVEL) & "级数据..." & CStr(I_POINT) & "...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

                ' When no working rows remain, the level is skipped and no index is created.
                If I_POINT > 0 Then

                    datetime_t = Now
                    ' Clears the codes left by the previous level, so only this level's codes are
                    ' grouped below.
                    cmd.CommandText = "update [tasks] set [REF] = '0'"
                    cmd.ExecuteNonQuery()
                    ReDim M_ids(I_POINT - 1)
                    ReDim y_lats(I_POINT - 1)
                    ReDim x_lngs(I_POINT - 1)
                    ReDim geoHashCodes(I_POINT - 1)

                    C_LEVEL = 0
                    cmd.CommandText = "Select [ID],[" & t_lat & "],[" & t_lng & "] from [tasks] where [Zoom] = " & CStr(old_Zoom)
                    reader = cmd.ExecuteReader()
                    If reader.HasRows Then
                        Do While reader.Read
                            M_ids(C_LEVEL) = CType(reader(0), Integer)
                            y_lats(C_LEVEL) = CType(reader(1), Decimal)
                            x_lngs(C_LEVEL) = CType(reader(2), Decimal)
                            C_LEVEL += 1
                        Loop
                    End If
                    reader.Close()

                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "获取全部" & CStr(I_LEVEL) & "级数据..." & CStr(I_POINT) & "...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

                    datetime_t = Now
                    ARY_BAN = ","
                    For s_i = 0 To UBound(M_ids)
                        ' The precision equals the level, so level 1 gives a one-character cell
                        ' code and level 12 gives a twelve-character code.
                        geoHashCodes(s_i) = xGeocoding.ElvoVo.Geohash.Geohash.Encode(y_lats(s_i), x_lngs(s_i), I_LEVEL)
                        If M_indexs(I_LEVEL) > 5 Then
                            ARY_VAL = geoHashCodes(s_i).Substring(geoHashCodes(s_i).Length - 1, 1)
                            For si = 0 To UBound(ARY_MSK)
                                If ARY_VAL = ARY_MSK(si) Then
                                    geoHashCodes(s_i) = ""
                                    Exit For
                                End If
                            Next
                        Else
                            ' ARY_BAN is a comma-wrapped list such as ",w,x,". Searching for ",w,"
                            ' finds a code only as a whole entry, so the first point in each cell
                            ' keeps its code and later points get an empty code.
                            If ARY_BAN.IndexOf("," & geoHashCodes(s_i) & ",") <> -1 Then
                                geoHashCodes(s_i) = ""
                            Else
                                ARY_BAN &= geoHashCodes(s_i) & ","
                            End If
                        End If
                    Next
                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "计算 Geohash 码..." & CStr(I_LEVEL) & "级=" & CStr(C_LEVEL) & "...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))


                    datetime_t = Now
                    C_LEVEL = 0
                    For s_i = 0 To UBound(M_ids)
                        ' Points with an empty code keep REF '0' from the reset above.
                        If geoHashCodes(s_i) <> "" Then
                            ' The parameters are cleared and added again for every row, so each
                            ' update carries only this row's REF and ID.
                            cmd.CommandText = "update [tasks] set [REF] = @REF where ID = @ID"
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@REF", geoHashCodes(s_i))
                            cmd.Parameters.AddWithValue("@ID", M_ids(s_i))
                            cmd.ExecuteNonQuery()
                            C_LEVEL += 1
                        End If
                    Next
                    cmd.Parameters.Clear()
                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "保存 Geohash 码..." & CStr(I_LEVEL) & "级=" & CStr(C_LEVEL) & "...结果写入数据库...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))


                    datetime_t = Now
                    ' The index exists only while the grouped update below runs. It is dropped
                    ' afterwards, so the next level can create it again under the same name
                    ' without an error that would roll back the transaction.
                    cmd.CommandText = "CREATE INDEX [IX_REF] on [tasks] ([REF])"
                    cmd.ExecuteNonQuery()
                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "创建 Geohash 索引..." & CStr(I_LEVEL) & "..." & CStr(M_ids.Length) & "...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

                    datetime_t = Now
                    ' Promotes the lowest ID in each REF group of working rows to this level's
                    ' Zoom. Rows left at REF '0' also form one group, so the lowest ID among them
                    ' is promoted as well.
                    cmd.CommandText = "update [tasks] set [Zoom] = " & CStr(M_indexs(I_LEVEL)) & " where [ID] in (select min([id]) from [tasks] where [Zoom] = " & CStr(old_Zoom) & " group by [REF])"
                    cmd.ExecuteNonQuery()
                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "更新 xoom值 = " & CStr(I_LEVEL) & "...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

                    datetime_t = Now
                    cmd.CommandText = "DROP INDEX [IX_REF]"
                    cmd.ExecuteNonQuery()
                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "删除索引...耗时 = " & DateAdd("s", DateDiff("s", datetime_t, Now()), "0:0:0"))

                    onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "计算 Zoom ..." & CStr(M_indexs(I_LEVEL)) & "...完成...")

                    datetime_t = Now
                End If
                '---End     If I_POINT > 0 Then
            Next
            '---End     Next

            mysqltrans.Commit()
            onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "保存 Zoom 完成")
        Catch ex As Exception
            ' Undoes every level and the initial resets together; the message below adds the last
            ' CommandText to show where the failure happened.
            mysqltrans.Rollback()
            onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "读写数据库时失败：" & theMyPros.myTasksTemp.files & " 返回：" & ex.Message.ToString() & vbCrLf & cmd.CommandText.ToString)
            onFormThread(Me, Sub() TextBoxMsg.ForeColor = Color.Red)
        Finally
            ' Runs after both commit and rollback, so the connection is released on either path.
            cmd.Dispose()
            cnn.Close()
            cnn.Dispose()
        End Try

        onFormThread(Me, Sub() TextBoxMsg.Text &= vbCrLf & "耗时 = " & DateAdd("s", DateDiff("s", t_begin, Now()), "0:0:0"))

        onFormThread(Me, Sub() TextBox1.Text = ts.ToString)

    End Sub

    ''' <summary>
    ''' Sets Zoom and Elevation with fixed-width coordinate bands instead of geohash. It runs
    ''' directly on the UI thread, calling DoEvents to refresh the message box, and logs every
    ''' statement into ts, which is shown in TextBox1 at the end.
    ''' </summary>
    Public Sub testTaskZoomss()
        TextBoxMsg.Text = "连接任务文件中..."
        Application.DoEvents()

        Dim x_lats(13), y_lngs(13) As Decimal
        Dim old_lat As Integer = 14
        Dim C_LEVEL As Integer = 0
        Dim oLinks As Decimal = 0.015

        ' Builds 14 band widths from the finest index down. Index 13 is 0.015, index 12 is 0.015 ×
        ' 1.15 = 0.01725, index 11 is 0.01725 × 1.5 = 0.025875, and each lower index grows by 1.5
        ' again. Latitude widths are twice the longitude widths.
        For I = 0 To 13
            C_LEVEL = 13 - I
            If I > 0 Then
                If C_LEVEL = 12 Then
                    oLinks *= 1.15
                Else
                    oLinks *= 1.5
                End If
            End If
            y_lngs(C_LEVEL) = oLinks
            x_lats(C_LEVEL) = Decimal.Multiply(oLinks, 2)
        Next

        Dim t_begin As DateTime = Now()

        Dim factory As DbProviderFactory = SQLiteFactory.Instance

        Dim cnn As DbConnection = factory.CreateConnection
        Dim cmd As New SQLiteCommand
        Try
            cnn.ConnectionString = "Data Source=" & theMyPros.myTasks.files
            cnn.Open()
            cmd.CommandTimeout = 600
            cmd.Connection = CType(cnn, SQLiteConnection)
        Catch ex As Exception
            '连接失败
            cmd.Dispose()
            cnn.Close()
            cnn.Dispose()
            TextBoxMsg.Text = "连接任务文件时失败：" & theMyPros.myTasks.files & vbCrLf & ex.Message.ToString
            TextBoxMsg.ForeColor = Color.Red
            Exit Sub
        End Try

        Dim mysqltrans As SQLiteTransaction = cnn.BeginTransaction

        Dim reader As SQLiteDataReader

        Dim lat_t, lng_l, lng_r, lat_b As Decimal
        Dim M_lat, M_Lng As Decimal
        Dim ix_array(3) As String
        Dim t_lat, t_lng As String


        Dim ts As StringBuilder = New StringBuilder()

        t_lat = theMyPros.n_lat(theMyPros.getMapLatLngType(theMyPros.myTasks.GeoMaps))
        t_lng = theMyPros.n_lng(theMyPros.getMapLatLngType(theMyPros.myTasks.GeoMaps))

        Try
            TextBoxMsg.Text = "开始保存..."
            Application.DoEvents()

            ' Zoom and Elevation both start at 16, so only rows marked 15 below take part in the
            ' band passes.
            cmd.CommandText = "UPDATE [tasks] SET [Zoom] = " & CStr(old_lat + 2)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE [tasks] SET [Elevation] = " & CStr(old_lat + 2)
            cmd.ExecuteNonQuery()

            '******************** 首行
            '设置各行最小的
            cmd.CommandText = "update [tasks] set [Zoom] = 15 where [ID] in (select min([id]) from [tasks] group by [LNGG])"
            ' The statement above marks the lowest ID for each LNGG value with Zoom 15; its text
            ' is logged to ts.
            ts.AppendLine(cmd.CommandText)
            cmd.ExecuteNonQuery()

            ' Does the same by LATG, this time on the Elevation column.
            cmd.CommandText = "update [tasks] set [Elevation] = 15 where [ID] in (select min([id]) from [tasks] group by [LATG])"
            ts.AppendLine(cmd.CommandText)
            cmd.ExecuteNonQuery()

            '设置最大四个点
            cmd.CommandText = "select [ID],[" & t_lat & "] from [tasks] where [" & t_lat & "] > 0 order by [" & t_lat & "] ASC limit 1,1"
            ' The "> 0" filter leaves zero coordinates out of the extremes; LIMIT 1,1 again
            ' returns the second row in the ordering.
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(0) = CType(reader("ID"), String)
                lat_t = CType(reader(t_lat), Decimal)
            Else
                ix_array(0) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lat & "] from [tasks] where [" & t_lat & "] > 0 order by [" & t_lat & "] DESC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(1) = CType(reader("ID"), String)
                lat_b = CType(reader(t_lat), Decimal)
            Else
                ix_array(1) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lng & "] from [tasks] where [" & t_lng & "] > 0 order by [" & t_lng & "] ASC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(2) = CType(reader("ID"), String)
                lng_l = CType(reader(t_lng), Decimal)
            Else
                ix_array(2) = 0
            End If
            reader.Close()

            cmd.CommandText = "select [ID],[" & t_lng & "] from [tasks] where [" & t_lng & "] > 0 order by [" & t_lng & "] DESC limit 1,1"
            reader = cmd.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                ix_array(3) = CType(reader("ID"), String)
                lng_r = CType(reader(t_lng), Decimal)
            Else
                ix_array(3) = 0
            End If
            reader.Close()

            '设置最大四个点
            For I = 0 To 3
                If ix_array(I) <> "0" Then
                    ' These four points get level 1 on both columns, which takes them out of the
                    ' Zoom 15 set used by the longitude pass.
                    cmd.CommandText = "update [tasks] set [Zoom] = 1,[Elevation] = 1 where ID = @ID"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@ID", ix_array(I))
                    ts.AppendLine(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Next
            cmd.Parameters.Clear()


            ' Sweeps longitude from lng_l toward lng_r, once for each band width. Each step sets
            ' the window to (start + w − w/50, start + w + w/50), then moves the start to the
            ' lower edge. With w = 0.015 and lng_l = 100, the first window is about (100.0147,
            ' 100.0153). Rows still at 15 inside a window get Zoom I+1, so narrower widths,
            ' handled first, claim rows before wider ones.
            For I = 0 To 13
                oLinks = y_lngs(I)
                M_lat = lng_l
                M_Lng = lng_l

                ' Stops once the upper edge reaches lng_r. If lng_r is not greater than lng_l, no
                ' window is tried.
                Do While M_Lng < lng_r
                    M_Lng = Decimal.Add(Decimal.Add(M_lat, oLinks), Decimal.Divide(oLinks, 50))
                    M_lat = Decimal.Subtract(Decimal.Add(M_lat, oLinks), Decimal.Divide(oLinks, 50))

                    cmd.CommandText = "update [tasks] set [Zoom] = " & CStr(I + 1) & " where [ID] in (select [ID] from [tasks] where [Zoom] = 15 and [" & t_lng & "] > " & CStr(M_lat) & " and [" & t_lng & "] < " & CStr(M_Lng) & ")"
                    ts.AppendLine(cmd.CommandText)
                    cmd.ExecuteNonQuery()

                Loop

            Next


            ' Applies the same stepping to latitude with the doubled widths. Only rows already
            ' given Zoom I+1 can receive Elevation I+1.
            For I = 0 To 13
                oLinks = x_lats(I)
                M_lat = lat_t
                M_Lng = lat_t

                Do While M_Lng < lat_b
                    M_Lng = Decimal.Add(Decimal.Add(M_lat, oLinks), Decimal.Divide(oLinks, 50))
                    M_lat = Decimal.Subtract(Decimal.Add(M_lat, oLinks), Decimal.Divide(oLinks, 50))

                    cmd.CommandText = "update [tasks] set [Elevation] = " & CStr(I + 1) & " where [ID] in (select [ID] from [tasks] where [Zoom] = " & CStr(I + 1) & " and [" & t_lat & "] > " & CStr(M_lat) & " and [" & t_lat & "] < " & CStr(M_Lng) & ")"
                    ts.AppendLine(cmd.CommandText)
                    cmd.ExecuteNonQuery()

                Loop

            Next

            mysqltrans.Commit()

            ' Shows the last statement and the final window edge next to lng_r, to check that the
            ' sweep reached the far side.
            TextBoxMsg.Text = cmd.CommandText.ToString & vbCrLf & CStr(M_Lng) & "," & CStr(lng_r)

        Catch ex As Exception
            mysqltrans.Rollback()
            TextBoxMsg.Text = "读写数据库时失败：" & theMyPros.myTasksTemp.files & " 返回：" & ex.Message.ToString() & vbCrLf & cmd.CommandText.ToString
            TextBoxMsg.ForeColor = Color.Red
        Finally
            cmd.Dispose()
            cnn.Close()
            cnn.Dispose()
        End Try

        TextBoxMsg.Text &= vbCrLf & "耗时 = " & DateAdd("s", DateDiff("s", t_begin, Now()), "0:0:0")

        TextBox1.Text = ts.ToString

    End Sub

    ''' <summary>
    ''' Sends fixed samples to getMapsCityName, always with 4 and True. Some samples carry only a
    ''' place text, some only an organisation name and some both, so the output shows how the lookup
    ''' handles each mix, one result per line.
    ''' </summary>
    Public Sub testGetCityName()
        Dim t_citys As String = ""


        t_citys = theMyPros.getMapsCityName(4, "", "临夏路街道", "甘肃古今文化传播有限公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "甘肃省兰州市城关区南滨河东路637号", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "新疆自治区乌鲁木齐市米东区石化街道", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "黑龙江省鹤岗市兴山区东方红乡八家屯", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "湖北省恩施土家族苗族自治州来凤县旧司乡鹅踏坪", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "北京市东城区东板桥东巷2号院", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "上海市嘉定区新甸路", "", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "金昌南路152号2101", "甘肃光影视界广告传媒有限公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "甘南路35号", "甘肃瑞兴电子科技有限公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "138号", "四川长虹电器股份有限公司兰州销售分公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "城关区嘉峪关西路136-138号", "四川长虹电器股份有限公司兰州销售分公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "", "江苏省税友软件集团股份有限公司广东分公司", True) & vbCrLf

        t_citys &= theMyPros.getMapsCityName(4, "", "青上路162号附近", "宁乡县司法局青山桥司法所", True) & vbCrLf

        onFormThread(Me, Sub() TextBoxMsg.Text = t_citys)

    End Sub

    Public Sub testBaiduCityCode()
        Dim t_citys As String = ""
        ' The text box is read through onFormThread because this job runs on the worker thread.
        onFormThread(Me, Sub() t_citys = TextBox1.Text)

        If t_citys = "" Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "内容为空")
            Exit Sub
        End If

        ' Line breaks, tabs, quotes and all other whitespace are removed first, so numbers
        ' separated only by spaces merge into one digit run.
        t_citys = t_citys.Replace(vbLf, "")
        t_citys = t_citys.Replace(vbCr, "")
        t_citys = t_citys.Replace(vbTab, "")
        t_citys = t_citys.Replace("""", "")
        t_citys = Regex.Replace(t_citys, "\s+", "", RegexOptions.IgnoreCase)

        ' Each digit run becomes one comma. For example, "北京市 110 上海市 310" becomes "北京市,上海市", then
        ' "北京,上海" after the suffix step. Leading and trailing commas are trimmed next.
        t_citys = Regex.Replace(t_citys, "[0-9]+", ",", RegexOptions.IgnoreCase)
        t_citys = Regex.Replace(t_citys, "^\,+", "", RegexOptions.IgnoreCase)
        t_citys = Regex.Replace(t_citys, "\,+$", "", RegexOptions.IgnoreCase)
        t_citys = t_citys.Replace("地区", "")
        t_citys = t_citys.Trim()

        Dim result() As String = t_citys.Split(","c)

        Dim t_city As String
        Dim t_buff As String = ""

        For I = 0 To UBound(result)
            t_city = result(I)

            ' Only entries longer than two characters lose a trailing 市 or 县, so a two-character
            ' name keeps its suffix and never shrinks to one character.
            If t_city.Length > 2 Then t_city = Regex.Replace(t_city, "(市|县)$", "", RegexOptions.IgnoreCase)

            ' Entries containing 直辖 are dropped from the list.
            If t_city.IndexOf("直辖") = -1 Then
                t_buff &= t_city & ","
            End If
        Next

        ' Removes the comma the loop leaves after the last entry.
        t_buff = Regex.Replace(t_buff, "\,+$", "", RegexOptions.IgnoreCase)

        onFormThread(Me, Sub() TextBoxMsg.Text = t_buff)
    End Sub

    Public Sub testAmapCityCode()
        Dim t_citys As String = ""
        onFormThread(Me, Sub() t_citys = TextBox1.Text)

        If t_citys = "" Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "内容为空")
            Exit Sub
        End If

        t_citys = t_citys.Replace(vbLf, "")
        t_citys = t_citys.Replace(vbCr, "")
        t_citys = t_citys.Replace(vbTab, "")
        t_citys = t_citys.Replace("""", "")
        t_citys = Regex.Replace(t_citys, "\s+", "", RegexOptions.IgnoreCase)

        ' Quotes are removed above, so a JSON pair such as "city":"兰州市" appears as city:兰州市. The
        ' group captures at least one character, up to the next comma.
        Dim testma As New Regex("\,city\:(.[^\,]*)\,")
        Dim testdoc As Match = testma.Match(t_citys)

        Dim t_buff As String = ""
        Dim t_city As String = ""

        While testdoc.Success
            t_city = testdoc.Groups.Item(1).ToString

            ' Uses the same suffix rule as the Baidu parser, so both produce comparable lists; for
            ' example, 兰州市 becomes 兰州.
            If t_city.Length > 2 Then t_city = Regex.Replace(t_city, "(市|县)$", "", RegexOptions.IgnoreCase)

            t_buff &= t_city & ","
            testdoc = testdoc.NextMatch
        End While

        t_buff = Regex.Replace(t_buff, "\,+$", "", RegexOptions.IgnoreCase)
        onFormThread(Me, Sub() TextBoxMsg.Text = t_buff)

    End Sub

    ''' <summary>
    ''' Reverses testEncryptRegions and shows one line of the result as a check. The key and IV come
    ''' from the same strings, encoding and hashing, so the two methods must change together.
    ''' </summary>
    Public Sub testDecryptRegions()
        Dim savePath As String = "E:\Pub\region_156.dbg"

        Dim PathNew As String = "E:\Pub\region_156_test.txt"
        If File.Exists(savePath) = False Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "源文件不存在: " & savePath)
            Exit Sub
        End If

        Dim D_Datetime As DateTime = Now
        onFormThread(Me, Sub() TextBoxMsg.Text = "解密行政区中......")


        Try
            Dim fs As New IO.FileStream(savePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The buffer is the length of the file, and one Read fills it.
            Dim myfiles(fs.Length - 1) As Byte
            fs.Read(myfiles, 0, myfiles.Length)
            fs.Close()
            fs.Dispose()

            onFormThread(Me, Sub() TextBoxMsg.Text = "解密中......耗时 = " & DateAdd("s", DateDiff("s", D_Datetime, Now()), "0:0:0") & "...")
            Dim rm As New System.Security.Cryptography.RijndaelManaged


            Dim md5 As New MD5CryptoServiceProvider
            ' MD5 always gives 16 bytes, so the key is 128-bit AES and the IV matches the 16-byte
            ' Rijndael block size used by default.
            Dim KeyMd5 As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes("REGIONS_KEY_PLACEHOLDER")) '生成密钥
            Dim IVMd5 As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes("ElvoVoDataRegions")) '生成向量

            Dim decryptor As ICryptoTransform = rm.CreateDecryptor(KeyMd5, IVMd5)
            ' Decrypts the whole file in one call and removes the padding. A different key, or a
            ' file not written by the encryptor, raises an exception that is reported by the Catch
            ' below.
            Dim originalData As Byte() = decryptor.TransformFinalBlock(myfiles, 0, myfiles.Length)

            onFormThread(Me, Sub() TextBoxMsg.Text = "结果读到 MemoryStream......耗时 = " & DateAdd("s", DateDiff("s", D_Datetime, Now()), "0:0:0") & "...")

            Dim MS_Files As New MemoryStream(originalData)
            Dim MSW_Files As New StreamWriter(MS_Files)
            MSW_Files.Write(System.Text.Encoding.UTF8.GetString(originalData))
            MSW_Files.Flush()
            MS_Files.Position = 0


            onFormThread(Me, Sub() TextBoxMsg.Text = "结果读到 StreamReader......耗时 = " & DateAdd("s", DateDiff("s", D_Datetime, Now()), "0:0:0") & "...")

            Dim I As Integer = 0
            Dim T_T As String = ""
            Dim MSR_Files As New StreamReader(MS_Files, System.Text.Encoding.UTF8)

            ' Stops after the 101st line, so T_T holds that line, or the last line when the file
            ' is shorter.
            Do While MSR_Files.Peek >= 0
                T_T = MSR_Files.ReadLine
                I += 1

                If I > 100 Then Exit Do
            Loop

            MSR_Files.Close()
            MSR_Files.Dispose()
            MSW_Files.Close()
            MSW_Files.Dispose()
            MS_Files.Close()
            MS_Files.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "OK 解密行政区: " & vbCrLf & T_T & vbCrLf & "耗时 = " & DateAdd("s", DateDiff("s", D_Datetime, Now()), "0:0:0") & "...")

        Catch ex As Exception
            onFormThread(Me, Sub() TextBoxMsg.Text = "解密 写入文件时出错：" & ex.Message.ToString & vbCrLf & "耗时 = " & DateAdd("s", DateDiff("s", D_Datetime, Now()), "0:0:0") & "...")
        End Try
    End Sub

    Public Sub testEncryptRegions()
        ' Reads the text that expRegions writes and writes the encrypted copy that
        ' testDecryptRegions reads.
        Dim PathInit As String = "E:\Pub\region_156.txt"
        Dim PathSave As String = "E:\Pub\region_156.dbg"

        If File.Exists(PathInit) = False Then
            onFormThread(Me, Sub() TextBoxMsg.Text = "源文件不存在: " & PathInit)
            Exit Sub
        End If

        onFormThread(Me, Sub() TextBoxMsg.Text = "加密行政区中......")


        Try

            Dim fs As New IO.FileStream(PathInit, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim myfiles(fs.Length - 1) As Byte
            fs.Read(myfiles, 0, myfiles.Length)
            fs.Close()


            Dim rm As New System.Security.Cryptography.RijndaelManaged

            Dim md5 As New MD5CryptoServiceProvider
            Dim KeyMd5 As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes("REGIONS_KEY_PLACEHOLDER")) '生成密钥
            Dim IVMd5 As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes("ElvoVoDataRegions")) '生成向量

            Dim encryptor As ICryptoTransform = rm.CreateEncryptor(KeyMd5, IVMd5)
            ' Encrypts the whole file in one call, using the same key and IV as the decryptor
            ' above.
            Dim originalData As Byte() = encryptor.TransformFinalBlock(myfiles, 0, myfiles.Length)
            ' The False flag makes this overwrite any earlier encrypted file.
            My.Computer.FileSystem.WriteAllBytes(PathSave, originalData, False)

            onFormThread(Me, Sub() TextBoxMsg.Text = "OK 加密行政区: " & PathSave)
        Catch ex As Exception
            ' Collects garbage before reporting the error.
            System.GC.Collect()
            onFormThread(Me, Sub() TextBoxMsg.Text = "加密 写入文件时出错：" & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exports enabled region rows from SQL Server into a comma-separated text file with a header
    ''' line, updating the status bar and progress bar through onFormThread as it goes.
    ''' </summary>
    Public Sub expRegions()
        onFormThread(Me, Sub() TextBoxMsg.Text = "连接SQL数据库...")

        Dim sqlConnection As New SqlConnection
        Dim sql As New SqlCommand
        Dim reader As SqlDataReader

        Try
            ' Uses the connection string loaded on form load; if the config file lacked it, the
            ' Open call fails and the message below is shown.
            sqlConnection.ConnectionString = theCFG.sqlLocal
            sqlConnection.Open()
            sql.Connection = sqlConnection
        Catch ex As Exception
            '连接失败
            sqlConnection.Dispose()

            onFormThread(Me, Sub() TextBoxMsg.Text = "数据连接失败：" & vbCrLf & ex.Message.ToString)
            Exit Sub
        End Try

        Dim C_TOTAL As Integer = 0
        Dim C_NOWCOUNT As Integer = 0

        Dim C_CURROW As String = ""

        onFormThread(Me, Sub() TextBoxMsg.Text = "正在统计中...")
        onFormThread(Me, Sub() ToolStripStatusLabel2.Text = 0)
        onFormThread(Me, Sub() ToolStripStatusLabel3.Text = 0)


        ' A failed query or write ends in its message; the reader and the file are closed.
        Dim fileStream As System.IO.StreamWriter = Nothing
        Try
        sql.CommandText = "select count(*) from [x_regions] where [B_E] = 1 and [T_ABC] <> '0'"
        ' The count uses the same filter as the export query, so it gives the progress bar's
        ' maximum.
        C_TOTAL = Convert.ToInt32(sql.ExecuteScalar())
        If C_TOTAL > 0 Then
            onFormThread(Me, Sub() ToolStripProgressBar1.Maximum = C_TOTAL)
            onFormThread(Me, Sub() ToolStripProgressBar1.Minimum = 0)
            onFormThread(Me, Sub() ToolStripProgressBar1.Step = 1)

            onFormThread(Me, Sub() ToolStripStatusLabel3.Text = C_TOTAL)
            onFormThread(Me, Sub() TextBoxMsg.Text = "正在生成中...")

            fileStream = New System.IO.StreamWriter("E:\Pub\region_156.txt", False, Encoding.UTF8)
            ' The header is written before any data row.
            fileStream.WriteLine("# elvovo.com #")

            sql.CommandText = "select [ID],[FID],[I_C],[T_TT],[T_TS],[X_LAT],[X_LNG],[G_LAT],[G_LNG],[B_LAT],[B_LNG],[Q_LAT],[Q_LNG],[B_Z] from [x_regions] where [B_E] = 1 and [T_ABC] <> '0' order by [ID] ASC"
            reader = sql.ExecuteReader()
            Do While reader.Read
                C_NOWCOUNT += 1
                C_CURROW = ""
                For I = 0 To reader.FieldCount - 1
                    ' Joins every field with a trailing comma, in the column order of the SELECT.
                    C_CURROW &= reader(I) & ","
                Next

                If C_CURROW <> "" Then
                    ' Plain replacements change bit values to 1 and 0. The regex steps then
                    ' shorten zeros and remove the last comma. For example, "5,1,True,0.000000,"
                    ' becomes "5,1,1,0".
                    C_CURROW = C_CURROW.Replace("True", "1")
                    C_CURROW = C_CURROW.Replace("False", "0")
                    C_CURROW = C_CURROW.Replace("维吾尔自治区", "自治区")

                    C_CURROW = Regex.Replace(C_CURROW, "\,0\.0+", ",0", RegexOptions.IgnoreCase)
                    C_CURROW = Regex.Replace(C_CURROW, "[\[\]]", "", RegexOptions.IgnoreCase)
                    C_CURROW = Regex.Replace(C_CURROW, "\,$", "", RegexOptions.IgnoreCase)


                    fileStream.WriteLine(C_CURROW)
                End If

                ' Updates the UI only every 1000 rows to limit cross-thread calls; the final count
                ' is posted after the loop.
                If C_NOWCOUNT Mod 1000 = 0 Then
                    onFormThread(Me, Sub() ToolStripStatusLabel2.Text = C_NOWCOUNT)
                    onFormThread(Me, Sub() ToolStripProgressBar1.Value = C_NOWCOUNT)
                End If
            Loop
            reader.Close()

            fileStream.Close()
            fileStream.Dispose()

            onFormThread(Me, Sub() ToolStripStatusLabel2.Text = C_NOWCOUNT)
            onFormThread(Me, Sub() TextBoxMsg.Text = "OK 成功生成 = E:\Pub\region_156.txt")

        Else
            onFormThread(Me, Sub() TextBoxMsg.Text = "没有数据可以生成")
        End If
        Catch ex As Exception
            ' Closes whatever was opened before the failure.
            If Not reader Is Nothing Then reader.Close()
            If Not fileStream Is Nothing Then fileStream.Dispose()
            onFormThread(Me, Sub() TextBoxMsg.Text = "导出行政区时出错：" & ex.Message.ToString)
        End Try

        sqlConnection.Close()
        sqlConnection.Dispose()


        ' Resets the bar whether the export succeeded or failed.
        onFormThread(Me, Sub() ToolStripProgressBar1.Value = 0)


    End Sub

    ''' <summary>
    ''' Fills theCFG from the config file, using the first drive path and falling back to the
    ''' second. Sections are marked with [name] and [/name] tags.
    ''' </summary>
    Public Shared Sub initMyAppConfig()
        Dim t_file As String = "F:\VS\xConfig.ini"

        Dim RegularCodes As String = ""
        Dim resultCodes As String = ""
        theCFG.sqlLocal = ""
        theCFG.sqlPublish = ""

        If IO.File.Exists(t_file) = False Then
            t_file = "C:\VS\xConfig.ini"
        End If

        ' When neither file exists, both strings stay empty.
        If IO.File.Exists(t_file) = False Then Exit Sub

        Dim TR As IO.StreamReader
        ' A read failure is ignored and leaves RegularCodes empty, so the config is simply not
        ' filled.
        Try
            TR = New IO.StreamReader(t_file, System.Text.Encoding.UTF8)
            RegularCodes = Trim(TR.ReadToEnd().ToString)
            TR.Close()
        Catch ex As Exception

        Finally
            TR = Nothing
        End Try

        If RegularCodes <> "" Then
            If XCommons.isTest("\[sqlLocal\]", RegularCodes, False) And XCommons.isTest("\[\/sqlLocal\]", RegularCodes, False) Then
                ' The lazy (\w|\W)*? matches across line breaks and stops at the first closing
                ' tag. For example, "[sqlLocal] Server=x [/sqlLocal]" yields "Server=x" after
                ' trimming.
                resultCodes = Regex.Match(RegularCodes, "\[sqlLocal\]((\w|\W)*?)\[\/sqlLocal\]").Groups(1).Value
                If resultCodes <> "" Then
                    resultCodes = Trim(resultCodes)
                    theCFG.sqlLocal = resultCodes
                End If
            End If

            If XCommons.isTest("\[sqlPublish\]", RegularCodes, False) And XCommons.isTest("\[\/sqlPublish\]", RegularCodes, False) Then
                resultCodes = Regex.Match(RegularCodes, "\[sqlPublish\]((\w|\W)*?)\[\/sqlPublish\]").Groups(1).Value
                If resultCodes <> "" Then
                    resultCodes = Trim(resultCodes)
                    theCFG.sqlPublish = resultCodes
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Encrypts UTF-16 text with a key built from the MD5 hash of tKEY and a fixed IV. Exceptions
    ''' are caught and ignored, so a failure leaves the file as it was.
    ''' </summary>
    Public Sub myEncryptToFiles(ByVal tText As String, ByVal tKEY As String, tPath As String)
        Try
            '创建 Rijndael 加密算法的实例()
            Dim rm As New System.Security.Cryptography.RijndaelManaged
            '创建 MD5 加密算法的实例(用于生成密钥向量)
            Dim md5 As New MD5CryptoServiceProvider

            '获取加密内容
            Dim strText As Byte() = System.Text.Encoding.Unicode.GetBytes(tText)

            '生成密钥
            Dim KeyMd5() As Byte = md5.ComputeHash(System.Text.Encoding.Unicode.GetBytes(tKEY))

            Dim strMD5 = System.Text.Encoding.Unicode.GetBytes("ElvoVo xGeocoding")
            '生成向量
            Dim IVMd5() As Byte = md5.ComputeHash(strMD5)

            '创建加密器
            Dim encryptor As ICryptoTransform = rm.CreateEncryptor(KeyMd5, IVMd5)
            '创建目标数组
            Dim desData() As Byte = encryptor.TransformFinalBlock(strText, 0, strText.Length)

            ' The True flag appends each call's separately padded ciphertext after any earlier
            ' bytes, with no separator.
            My.Computer.FileSystem.WriteAllBytes(tPath, desData, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 通过Rijndael(AES)加密
    ''' </summary>
    ''' <param name="plainText">要加密的内容</param>
    ''' <param name="key">16位密钥</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function myEncrypt(ByVal plainText As String, ByVal key As String) As String
        '创建 Rijndael 加密算法的实例()
        Dim rm As New System.Security.Cryptography.RijndaelManaged
        '创建 MD5 加密算法的实例(用于生成密钥向量)
        Dim md5 As New MD5CryptoServiceProvider

        '获取加密内容
        Dim strText As Byte() = System.Text.Encoding.Unicode.GetBytes(plainText)

        '生成密钥
        Dim KeyMd5() As Byte = md5.ComputeHash(System.Text.Encoding.Unicode.GetBytes(key))
        '生成向量
        Dim IVMd5() As Byte = md5.ComputeHash(System.Text.Encoding.Unicode.GetBytes("ElvoVo xGeocoding"))

        '创建加密器
        Dim encryptor As ICryptoTransform = rm.CreateEncryptor(KeyMd5, IVMd5)
        '创建目标数组
        Dim desData() As Byte = encryptor.TransformFinalBlock(strText, 0, strText.Length)

        ' Also writes the raw ciphertext to a fixed file, overwriting it. A key of any length
        ' works, because MD5 always produces 16 bytes.
        My.Computer.FileSystem.WriteAllBytes("E:\VB\BS\bs_sql_20150502.x", desData, False)

        ' Returns Base64 text; myDecrypt needs the raw bytes, so this text must be decoded before
        ' it is passed there.
        Return Convert.ToBase64String(desData)
    End Function


    ''' <summary>
    ''' Reverses myEncrypt. It uses the same UTF-16 encoding, MD5 key and fixed IV, so it only
    ''' round-trips data encrypted with the same key string.
    ''' </summary>
    Private Function myDecrypt(cipherTextData() As Byte, ByVal key As String) As String
        '创建 Rijndael 加密算法的实例()
        Dim rm As New System.Security.Cryptography.RijndaelManaged
        '创建 MD5 加密算法的实例(用于生成密钥向量)
        Dim md5 As New MD5CryptoServiceProvider
        '生成密钥
        Dim KeyMd5() As Byte = md5.ComputeHash(System.Text.Encoding.Unicode.GetBytes(key))
        '生成向量
        Dim IVMd5() As Byte = md5.ComputeHash(System.Text.Encoding.Unicode.GetBytes("ElvoVo xGeocoding"))
        '创建解码器
        Dim decryptor As ICryptoTransform = rm.CreateDecryptor(KeyMd5, IVMd5)
        '创建目标数组
        Dim originalData As Byte() = decryptor.TransformFinalBlock(cipherTextData, 0, cipherTextData.Length)

        ' Writes the decrypted bytes to a fixed file, overwriting it, before decoding.
        My.Computer.FileSystem.WriteAllBytes("E:\VB\BS\bs_sql_20150502.xx", originalData, False)

        ' The bytes are read as UTF-16 to match the encoding used by myEncrypt.
        Return System.Text.Encoding.Unicode.GetString(originalData)
    End Function

    ''' <summary>
    ''' Encrypts a whole file with DES. The same ASCII bytes serve as both key and IV.
    ''' </summary>
    Public Sub EncryptFile(ByVal sInputFilename As String,
            ByVal sOutputFilename As String,
            ByVal sKey As String)

        ' FileMode.Open throws if the input is missing; nothing here catches it.
        Dim fsInput As New System.IO.FileStream(sInputFilename,
            System.IO.FileMode.Open,
            System.IO.FileAccess.Read)

        ' FileMode.Create replaces any existing output file.
        Dim fsEncrypted As New System.IO.FileStream(sOutputFilename,
            System.IO.FileMode.Create,
            System.IO.FileAccess.Write)

        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()


        ' DES takes exactly 8 bytes, so sKey must be 8 ASCII characters or this assignment throws.
        DES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
        DES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)

        Dim desencrypt As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()

        Dim cryptostream As New System.Security.Cryptography.CryptoStream(fsEncrypted,
            desencrypt,
            System.Security.Cryptography.CryptoStreamMode.Write)

        Dim bytearrayinput(fsInput.Length - 1) As Byte
        fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
        fsInput.Close()
        cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
        ' Closing writes the final padded block and closes the output file. An empty input still
        ' produces one 8-byte block.
        cryptostream.Close()

    End Sub

    ''' <summary>
    ''' Reverses EncryptFile with the same 8-character key used as both key and IV.
    ''' </summary>
    Public Sub DecryptFile(ByVal sInputFilename As String,
            ByVal sOutputFilename As String,
            ByVal sKey As String)

        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        'A 64 bit key and IV is required for this provider.
        'Set secret key For DES algorithm.
        DES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
        'Set initialization vector.
        DES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)

        'Create a file stream To read the encrypted file back.
        Dim fsread As New System.IO.FileStream(sInputFilename,
            System.IO.FileMode.Open,
            System.IO.FileAccess.Read)
        'Create a DES decryptor from the DES instance.
        Dim desencrypt As System.Security.Cryptography.ICryptoTransform = _
                    DES.CreateDecryptor()
        'Create crypto stream set To read And do a
        'DES decryption transform on incoming bytes.
        Dim cryptostreamDecr As New System.Security.Cryptography.CryptoStream(fsread,
            desencrypt,
            System.Security.Cryptography.CryptoStreamMode.Read)
        'Print the contents Of the decrypted file.
        Dim fsDecrypted As New System.IO.StreamWriter(sOutputFilename)
        ' The plaintext is read as the system default ANSI encoding and written back through a
        ' StreamWriter, which writes UTF-8 by default.
        fsDecrypted.Write(New System.IO.StreamReader(cryptostreamDecr, System.Text.Encoding.Default).ReadToEnd())
        fsDecrypted.Flush()
        fsDecrypted.Close()
        ' Closing the CryptoStream closes fsread as well.
        cryptostreamDecr.Close()
    End Sub

    ''' <summary>
    ''' Converts two coordinate pairs with convertXYQQ, sends the same pairs to the map coordinate
    ''' translation web service, and shows both results for comparison. It runs on the UI thread.
    ''' </summary>
    Public Sub theTests()
        Dim ts As StringBuilder = New StringBuilder()
        Dim ary_latng(2) As String

        ' The returned array replaces the one declared above; slots 0, 1 and 2 are joined into a
        ' single line.
        ary_latng = theMyPros.convertXYQQ(0, "32.7599568829,109.3296311815;29.575429778924,114.21892734521")
        ts.AppendLine("ok=" & ary_latng(0) & "," & ary_latng(1) & "|" & ary_latng(2))

        Dim apiURL As String = "http://apis.map.qq.com/ws/coord/v1/translate/?key=" & theMyPros.myMapsAPIs.qq & "&type=1&locations=32.7599568829,109.3296311815;29.575429778924,114.21892734521&output=json&callback=callback"
        Dim tuv As String = XCommons.getHTTPPage(apiURL, "UTF-8", "")
        ' Removes quotes and whitespace so the JSON reply fits on one compact line.
        tuv = tuv.Replace(Chr(34), "")
        tuv = tuv.Replace(vbLf, "")
        tuv = tuv.Replace(vbCr, "")
        tuv = tuv.Replace(vbTab, "")
        tuv = Regex.Replace(tuv, "\s+", "", RegexOptions.IgnoreCase)

        ts.AppendLine(tuv)

        TextBoxMsg.Text = ts.ToString

    End Sub

    ''' <summary>
    ''' The default False disables Buttons 1 to 10 at the start of a job; True enables them again
    ''' and resets the job state. Button11 is not touched here.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        Button1.Enabled = b_e
        Button2.Enabled = b_e
        Button3.Enabled = b_e
        Button4.Enabled = b_e
        Button5.Enabled = b_e
        Button6.Enabled = b_e
        Button7.Enabled = b_e
        Button8.Enabled = b_e
        Button9.Enabled = b_e
        Button10.Enabled = b_e

        If b_e Then
            b_i = False
            ' Clears the job number, so a thread started without a new number falls into Case
            ' Else.
            x_id = 0
            ToolStripProgressBar1.Value = 0
            ToolStripStatusLabel1.Text = "就绪"
        Else
            b_i = True
            TextBoxMsg.Text = ""
            ToolStripStatusLabel1.Text = "处理中..."
        End If

    End Sub

    ''' <summary>
    ''' Holds only the most recently started thread; each click replaces it.
    ''' </summary>
    Private x_t As Threading.Thread
    ''' <summary>
    ''' Set by a button handler just before Start and read once at the top of ThreadProcTask.
    ''' </summary>
    Private x_id As Integer = 0

    ''' <summary>
    ''' Runs on the worker thread. Buttons are disabled first and enabled again after the selected
    ''' job returns, and every UI change goes through onFormThread.
    ''' </summary>
    Public Sub ThreadProcTask()
        onFormThread(Me, Sub() buttonEnable())

        ' Job numbers are 10, 11 and 12 for region export and encryption, 21 and 22 for city list
        ' parsing, 31 for the city-name probe and 101 for the zoom calculation.
        Select Case x_id
            Case 10
                expRegions() '导出行政区
            Case 11
                testEncryptRegions() '加密行政区
            Case 12
                testDecryptRegions() '解密行政区

            Case 21
                testAmapCityCode() '测试高德城市JSON解析
            Case 22
                testBaiduCityCode() '测试百度城市JSON解析

            Case 31
                testGetCityName() '测试获取省市区

            Case 101
                testTaskZoom() '计算Zoom值
            Case Else
                onFormThread(Me, Sub() TextBoxMsg.Text = "没有指定线程任务ID")
        End Select

        ' Each job catches its own errors, so in practice this line is reached and the buttons
        ' come back.
        onFormThread(Me, Sub() buttonEnable(True))

        System.GC.Collect()

    End Sub

    ''' <summary>
    ''' Joins the lines of TextBox1. With RadioButton1 checked, "a\nb\n" becomes "a,b". Otherwise it
    ''' becomes "a","b": each line break turns into "," and the outer quotes are added. Runs of line
    ''' breaks collapse, so blank lines add no empty entries.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim t_txt As String = Me.TextBox1.Text

        If t_txt <> "" Then
            If Me.RadioButton1.Checked = True Then
                t_txt = Regex.Replace(t_txt, "(\r?\n)+", ",", RegexOptions.IgnoreCase)
            Else
                t_txt = Regex.Replace(t_txt, "(\r?\n)+", """,""", RegexOptions.IgnoreCase)

                ' Removes the "," left by a final line break before the outer quotes are added.
                t_txt = Regex.Replace(t_txt, """\,""$", "", RegexOptions.IgnoreCase)
                t_txt = """" & t_txt & """"
            End If

            If t_txt <> "" Then
                t_txt = Regex.Replace(t_txt, "\,+$", "", RegexOptions.IgnoreCase)
                t_txt = Regex.Replace(t_txt, "^\,+", "", RegexOptions.IgnoreCase)
                t_txt = Trim(t_txt)
            End If
        End If

        Me.TextBoxMsg.Text = t_txt
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        TextBox1.Text = ""
    End Sub

    Private Sub FormTest_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Loads the connection strings before any button can start the export.
    ''' </summary>
    Private Sub FormTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        initMyAppConfig()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The job number must be set before Start, because the new thread reads it immediately.
        x_id = 10

        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub
    '测试加密行政区
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        x_id = 11

        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' True while a thread job runs, as set by buttonEnable.
    ''' </summary>
    Private b_i As Boolean = False
    Private b_stop As Boolean = False

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        x_id = 12

        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. For each of six page templates, it takes the file chosen by
    ''' getMyFilesNewVers in the "new" folder, encrypts the text with the web AES key and IV, and
    ''' saves it in the "xdb" folder, stamped with today's date. An empty template is skipped.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        TextBoxMsg.Text = "创建dbg文件中..."
        Application.DoEvents()

        Try
            Dim PathNewDB As String
            Dim PathNewNew As String
            Dim theVersion As String = Now.ToString("yyyyMMdd")

            PathNewDB = Application.StartupPath & "\" & "xdb"
            PathNewNew = Application.StartupPath & "\" & "new"
            Dim t_ver As String

            ' Writes nothing for this template when the load returns an empty string.
            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "maps0_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "maps0_" & theVersion & ".txt", t_ver)
            End If

            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "maps1_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "maps1_" & theVersion & ".txt", t_ver)
            End If

            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "maps2_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "maps2_" & theVersion & ".txt", t_ver)
            End If

            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "maps3_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "maps3_" & theVersion & ".txt", t_ver)
            End If

            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "maps4_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "maps4_" & theVersion & ".txt", t_ver)
            End If

            t_ver = XCommons.loadTextFile(theMyPros.getMyFilesNewVers(PathNewNew, "mapsSearchResults_*.htm"))
            If (t_ver <> "") Then
                t_ver = XCommons.myEncrypts(t_ver, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
                XCommons.saveTextFile(PathNewDB & "\" & "mapsSearchResults_" & theVersion & ".txt", t_ver)
            End If

            TextBoxMsg.Text = "完成创建 版本号=" & theVersion

        Catch ex As Exception
            TextBoxMsg.Text = ex.Message.ToString
        End Try
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        '测试高德城市JSON解析
        x_id = 21
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        '测试百度城市JSON解析
        x_id = 22
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        '测试是否能获取城市名
        x_id = 31
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()

    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Starts the geohash zoom job, which works on the task file named in theMyPros.
        x_id = 101
        x_t = New Threading.Thread(AddressOf ThreadProcTask)
        x_t.Start()
    End Sub

    ''' <summary>
    ''' Calls theTests directly on the UI thread, without the button lock used by the thread jobs.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        theTests()

    End Sub

End Class
