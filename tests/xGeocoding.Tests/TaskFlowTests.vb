Imports System.Windows.Forms

''' <summary>
''' The task flow from the main window: importTxt, FormCreates, importTask, FormConfig,
''' exportDatas and FormHelp, each driven through its own controls.
''' </summary>
Public Class TaskFlowTests
    Implements IDisposable

    Public Sub New()
        ' Forms need the start work done; StartOnce runs it only on its first call.
        StartOnce()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes every form a test left open, so OpenForm in the next test finds only that
        ' test's forms.
        CloseAll()
    End Sub

    ''' <summary>
    ''' importTxt hands the file to FormCreates, which makes the task file and opens importTask;
    ''' returns importTask with its column guesses made.
    ''' </summary>
    Private Function ImportUpToColumns(ByVal t_csv As String, ByVal t_dir As String) As importTask
        Dim ft As New importTxt
        ft.Show()
        ft.TextBoxFiles.Text = t_csv
        ft.ButtonNext.PerformClick()
        Dim fc As FormCreates = OpenForm(Of FormCreates)()
        fc.TextBoxF.Text = t_dir
        fc.TextBoxN.Text = "shops"
        ' The task file is made on a worker, and importTask is looked for only after that worker
        ' ends.
        ClickAndWait(fc, fc.ButtonNext)
        Dim ti As importTask = OpenForm(Of importTask)()
        WaitWorker(ti)
        Return ti
    End Function

    ''' <summary>
    ''' Goes one step past ImportUpToColumns: Next on importTask loads the rows on a worker, then
    ''' FormConfig opens and loads.
    ''' </summary>
    Private Function ImportToSettings(ByVal t_csv As String, ByVal t_dir As String) As FormConfig
        Dim ti As importTask = ImportUpToColumns(t_csv, t_dir)
        ClickAndWait(ti, ti.ButtonNext)
        Dim fg As FormConfig = OpenForm(Of FormConfig)()
        WaitWorker(fg)
        Return fg
    End Function

    <Fact>
    Public Sub TextFileRunsFromImportToSavedSettings()
        Dim t_dir As String = NewFolder()
        ' A header and 20 shop rows of seven columns are written; the appended quoted line makes
        ' row 21.
        Dim t_csv As String = WriteShops(t_dir, "shops.csv", {0, 1, 2, 3, 4, 5, 6})
        ' Quoted fields with a plain one between them, one of them holding a comma.
        File.AppendAllText(t_csv, "1021,""星光咖啡21号店"",北京市朝阳区建国路31号,""北京市,朝阳区"",010-61001020,39.92,116.42" & vbLf)
        Dim fg As FormConfig = ImportToSettings(t_csv, t_dir)
        Dim t_db As String = Path.Combine(t_dir, "shops_geo.db")

        Assert.Equal(21, Rows(t_db, "select * from [tasks]").Count)
        Dim r As Object() = Rows(t_db, "select [SID],[Citys],[Titles],[Address],[XID],[LAT],[LNG],[B_GEO],[B_REF],[B_RID] from [tasks] where [ID] = 1")(0)
        ' Row 1 traced: id 1001 becomes SID, and 39.900000 and 116.400000 become 39.9 and 116.4.
        ' With coordinates, address and name present, the flags are XID 0, B_GEO 0, B_REF 1 and
        ' B_RID 1.
        Assert.Equal(New Object() {1001L, "北京市", "星光咖啡0号店", "北京市朝阳区建国路10号", 0L, 39.9D, 116.4D, 0L, 1L, 1L}, r)
        ' In row 21 the quoted city keeps its inner comma, which is stored as a space, and the
        ' quotes are dropped.
        Assert.Equal(New Object() {"北京市 朝阳区", "星光咖啡21号店", "北京市朝阳区建国路31号"}, Rows(t_db, "select [Citys],[Titles],[Address] from [tasks] where [ID] = 21")(0))
        ' cfg row 20 holds the GeoType as text: 3 here, with both coordinates and address, against
        ' 2 and 1 in the cases below.
        Assert.Equal("3", Rows(t_db, "select [Values] from [cfg] where [ID] = 20")(0)(0))

        ' Map index 1 and checkboxes 0 and 4 come back as GeoMaps 1 and ExportLatLng
        ' {0,-1,-1,-1,4}. Each checked box puts its index in its slot, and each unchecked one puts
        ' -1.
        fg.ComboBoxMap.SelectedIndex = 1
        fg.CheckBox0.Checked = True
        fg.CheckBox4.Checked = True
        ClickAndWait(fg, fg.ButtonSave)
        Assert.Equal("保存OK", fg.TextBoxMsg.Text)

        theMyPros.myTasks = New theMyPros.taskPros With {.files = t_db}
        Assert.Equal(1, theMyPros.readTasksConfig())
        Assert.Equal(1, theMyPros.myTasks.GeoMaps)
        Assert.Equal(New Integer() {0, -1, -1, -1, 4}, theMyPros.myTasks.ExportLatLng)
        Assert.True(theMyPros.myTasks.Configs)
    End Sub

    ''' <summary>
    ''' B_GEO, B_REF, B_RID and XID follow what the file holds: coordinates only (GeoType 2) or
    ''' address and name only (GeoType 1).
    ''' </summary>
    <Theory>
    <InlineData(New Integer() {0, 5, 6}, 2, 0, 1, 0, 1)>
    <InlineData(New Integer() {0, 1, 2, 3, 4}, 1, -1, 1, 0, 0)>
    Public Sub FlagsFollowWhatTheFileHolds(ByVal a_cols As Integer(), ByVal geoType As Integer, ByVal xid As Integer, ByVal geo As Integer, ByVal ref As Integer, ByVal rid As Integer)
        Dim t_dir As String = NewFolder()
        ' Coordinates only (id, lat, lng) or text only (id, name, address, city, tel) are written;
        ' each row must then carry exactly the flags passed in.
        ImportToSettings(WriteShops(t_dir, "shops.csv", a_cols), t_dir)
        Dim t_db As String = Path.Combine(t_dir, "shops_geo.db")

        Assert.Equal(CStr(geoType), Rows(t_db, "select [Values] from [cfg] where [ID] = 20")(0)(0))
        Dim l As List(Of Object()) = Rows(t_db, "select [XID],[B_GEO],[B_REF],[B_RID] from [tasks]")
        ' The header is not imported: exactly the 20 shops.
        Assert.Equal(20, l.Count)
        Assert.All(l, Sub(r) Assert.Equal(New Object() {CLng(xid), CLng(geo), CLng(ref), CLng(rid)}, r))
    End Sub

    <Fact>
    Public Sub ImportChecksTheDelimiterTheNameAndTheColumns()
        Dim t_dir As String = NewFolder()
        Dim t_bad As String = Path.Combine(t_dir, "one.txt")
        ' Lines without a comma fail the delimiter check before anything is handed on, which
        ' TempFiles staying Nothing shows.
        File.WriteAllText(t_bad, "one column" & vbLf & "two" & vbLf)
        Dim ft As New importTxt
        ft.Show()
        ft.TextBoxFiles.Text = t_bad
        ft.ButtonNext.PerformClick()
        Assert.StartsWith("分隔符不正确", ft.TextBoxMsg.Text)
        Assert.Null(theMyPros.myTasksTemp.TempFiles)
        ft.Dispose()

        Dim ti As importTask = ImportUpToColumns(WriteShops(t_dir, "shops.csv", {0, 1, 2, 3, 4, 5, 6}), t_dir)
        ' Guesses: id, city, address and name go to combos 1 to 4, and lat and lng to 5 and 6,
        ' each as index and value. The name entry shows the first data row instead of its header.
        Assert.Equal("0 id", ti.ComboBox1.Text)
        Assert.Equal("3 city", ti.ComboBox2.Text)
        Assert.Equal("2 address", ti.ComboBox3.Text)
        Assert.Equal("1 星光咖啡0号店", ti.ComboBox4.Text)
        Assert.Equal("5 lat", ti.ComboBox5.Text)
        Assert.Equal("6 lng", ti.ComboBox6.Text)
        Assert.Equal(0, ti.ComboBox7.SelectedIndex)

        ' The last ComboBox6 entry leaves latitude without a longitude, which is refused.
        ti.ComboBox6.SelectedIndex = ti.ComboBox6.Items.Count - 1
        ti.ButtonNext.PerformClick()
        Assert.StartsWith("【错误】当导入纬度经度时，必须指定纬度列 + 经度列", ti.TextBoxMsg.Text)
        ' Column 5 for longitude as well puts both coordinates in one column.
        ti.ComboBox6.SelectedIndex = ti.ComboBox6.Items.IndexOf("5 39.900000")
        ti.ButtonNext.PerformClick()
        Assert.StartsWith("【错误】纬度经度不能指定在同一列", ti.TextBoxMsg.Text)
        ' The coordinates are cleared, then the address is set to column 3, already the city
        ' column, which trips the duplicate-column check.
        ti.ComboBox6.SelectedIndex = 0
        ti.ComboBox3.SelectedIndex = ti.ComboBox3.Items.IndexOf("3 北京市")
        ti.ButtonNext.PerformClick()
        Assert.StartsWith("对应源数据列号不能指定在同一列", ti.TextBoxMsg.Text)
        Assert.Equal(0, Rows(Path.Combine(t_dir, "shops_geo.db"), "select * from [tasks]").Count)

        ' The same task file name again is refused.
        Dim fc As New FormCreates
        fc.Show()
        fc.TextBoxF.Text = t_dir
        fc.TextBoxN.Text = "shops"
        ' shops_geo.db exists from the import above, so the refusal comes as a message box, read
        ' and closed by MessageBoxesOf.
        Dim l As List(Of String) = MessageBoxesOf(Sub() fc.ButtonNext.PerformClick())
        Assert.StartsWith("请重新命名文件名", l.Single())
    End Sub

    ''' <summary>
    ''' Blank task from the main menu: FormCreates writes the default cfg rows and opens FormConfig.
    ''' </summary>
    <Fact>
    Public Sub BlankTaskGoesToSettings()
        Dim t_dir As String = NewFolder()
        ' A reset myTasksTemp carries no imported source, so FormCreates writes a blank task and
        ' opens FormConfig directly.
        theMyPros.myTasksTemp = New theMyPros.taskPros
        Dim fc As New FormCreates
        fc.Show()
        fc.TextBoxF.Text = t_dir
        fc.TextBoxN.Text = "blank"
        ClickAndWait(fc, fc.ButtonNext)
        Dim fg As FormConfig = OpenForm(Of FormConfig)()
        WaitWorker(fg)
        ' Backslashes are turned to forward slashes and the full path is taken, so the comparison
        ' holds whichever separator myTasks.files uses.
        Assert.Equal(Path.Combine(t_dir, "blank_geo.db"), Path.GetFullPath(theMyPros.myTasks.files.Replace("\", "/")))
        Assert.StartsWith("空白任务", fg.TextBoxMsg.Text)
        Assert.Equal(11, Rows(theMyPros.myTasks.files, "select * from [cfg]").Count)
    End Sub

    ''' <summary>
    ''' Builds a finished task file, then edits it directly: cfg row 22 gets the output list, and
    ''' rows 3 and 4 get LAT 0.
    ''' </summary>
    Private Function OpenExport(ByVal t_dir As String, ByVal t_outputs As String) As exportDatas
        ImportToSettings(WriteShops(t_dir, "shops.csv", {0, 1, 2, 3, 4, 5, 6}), t_dir).Dispose()
        Dim t_db As String = Path.Combine(t_dir, "shops_geo.db")
        Using cn As New SQLiteConnection("Data Source=" & t_db)
            cn.Open()
            Using cmd As New SQLiteCommand("update [cfg] set [Values] = @v where [ID] = 22; update [tasks] set [LAT] = 0 where [ID] in (3, 4)", cn)
                cmd.Parameters.AddWithValue("@v", t_outputs)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        theMyPros.myTasks = New theMyPros.taskPros With {.files = t_db}
        ' Reloading from the file brings the edited output list into myTasks before exportDatas
        ' opens.
        Assert.Equal(1, theMyPros.readTasksConfig())
        Dim fe As New exportDatas
        fe.Show()
        WaitWorker(fe)
        fe.TextBoxPaths.Text = t_dir
        fe.TextBoxN.Text = "out"
        Return fe
    End Function

    Private Sub ExportAs(ByVal fe As exportDatas, ByVal rb As RadioButton)
        rb.Checked = True
        ClickAndWait(fe, fe.ButtonToFiles)
    End Sub

    <Fact>
    Public Sub ExportWritesTxtCsvAndKmlOfTheRows()
        Dim t_dir As String = NewFolder()
        Dim fe As exportDatas = OpenExport(t_dir, "0,4")
        Assert.Equal("总行数 = 20, 未解析 = 0, 以上预览 = 20", fe.LabelCounts.Text)

        ExportAs(fe, fe.RadioButton1)
        Dim a_txt() As String = File.ReadAllLines(Path.Combine(t_dir, "out.txt"))
        Assert.Equal(21, a_txt.Length)
        Assert.Equal("ID,SID,Citys,Titles,Address,REF,TEL,FAX,WWW,Region,RID,RIDS,ACC,MID,XID,LAT,LNG,LATM,LNGM,Elevation,Zoom,B_E,B_SYNC", a_txt(0))
        ' Text columns are written quoted and numeric ones bare, with the coordinates as 39.9 and
        ' 116.4.
        Assert.Equal("1,""1001"",""北京市"",""星光咖啡0号店"",""北京市朝阳区建国路10号"",""0"",""0"",""0"",""0"",""0"",0,0,0,-1,0,39.9,116.4,0,0,0,0,0,0", a_txt(1))
        ExportAs(fe, fe.RadioButton2)
        Assert.Equal(a_txt, File.ReadAllLines(Path.Combine(t_dir, "out.csv")))

        ' KML holds only the rows with LAT > 0, as well-formed XML whatever a name holds.
        Using cn As New SQLiteConnection("Data Source=" & theMyPros.myTasks.files), cmd As New SQLiteCommand("update [tasks] set [Titles] = @t where [ID] = 5", cn)
            cn.Open()
            cmd.Parameters.AddWithValue("@t", "A & B <C>")
            cmd.ExecuteNonQuery()
        End Using
        ExportAs(fe, fe.RadioButton3)
        Dim t_kml As String = File.ReadAllText(Path.Combine(t_dir, "out.kml"))
        ' XDocument.Parse fails on unescaped text, so a successful parse plus the escaped name
        ' shows the title was escaped.
        Assert.Contains("<name>A &amp; B &lt;C&gt;</name>", System.Xml.Linq.XDocument.Parse(t_kml).ToString())
        ' 20 rows less the two with LAT 0 leaves 18; row ID 3 is shop 2, so its name is absent.
        Assert.Equal(18, System.Text.RegularExpressions.Regex.Matches(t_kml, "<Placemark>").Count)
        Assert.Contains("<Point><coordinates>116.4,39.9,0</coordinates></Point>", t_kml)
        Assert.DoesNotContain("<name>星光咖啡2号店</name>", t_kml)

        ' An existing file is not overwritten; SQLite has its own message.
        fe.RadioButton1.Checked = True
        fe.ButtonToFiles.PerformClick()
        Assert.StartsWith("【生成失败】", fe.TextBoxMsg.Text)
        ' RadioButton6 is a type the export does not offer, reported with its own message.
        ExportAs(fe, fe.RadioButton6)
        Assert.Equal("暂时不支持此方式", fe.TextBoxMsg.Text)
    End Sub

    <Fact>
    Public Sub ExportChecksNameTypeAndWgs84ForKml()
        ' Output list 1 has no WGS84 coordinates, unlike 0,4 above, so the KML option starts
        ' disabled and is refused if checked anyway.
        Dim fe As exportDatas = OpenExport(NewFolder(), "1")
        Assert.False(fe.RadioButton3.Enabled)
        ExportAs(fe, fe.RadioButton3)
        Assert.StartsWith("只有输出了 WGS84坐标", fe.TextBoxMsg.Text)

        ' With a name but no type, the missing type is reported; with neither, the empty name is
        ' reported, so the name is checked first.
        For Each rb As RadioButton In {fe.RadioButton1, fe.RadioButton2, fe.RadioButton3, fe.RadioButton4, fe.RadioButton5, fe.RadioButton6}
            rb.Checked = False
        Next
        fe.ButtonToFiles.PerformClick()
        Assert.Equal("没有选择文件类型", fe.TextBoxMsg.Text)
        fe.TextBoxN.Text = ""
        fe.ButtonToFiles.PerformClick()
        Assert.Equal("文件名不能为空", fe.TextBoxMsg.Text)
    End Sub

    <Fact>
    Public Sub HelpShowsTheAccountAndCloses()
        ' An expiry far in the past shows as an empty label instead of a date.
        theMyPros.myUserInfo = New theMyPros.myUser With {.uid = 7, .oid = 3, .mail = "shop@mail.example", .money = 12.5D, .expire = #1/1/2000#}
        Dim fh As New FormHelp
        fh.Show()
        Application.DoEvents()
        Assert.Equal(New String() {"shop@mail.example", "7", "3", "12.5", ""}, {fh.LabelUserMail.Text, fh.LabelUID.Text, fh.LabelAppsID.Text, fh.LabelUserMoney.Text, fh.LabelAppsExp.Text})
        Assert.StartsWith("版本 ", fh.LabelTheVer.Text)
        fh.Button1.PerformClick()
        Assert.True(WaitFor(Function() fh.IsDisposed))
    End Sub

End Class
