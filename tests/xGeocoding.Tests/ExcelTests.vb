Imports System.Windows.Forms
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' importExcel and the Excel / Access exports, through the OLE DB stand-in in stubs/.
''' </summary>
Public Class ExcelTests
    Implements IDisposable

    Public Sub New()
        StartOnce()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>
    ''' A workbook with a sheet of notes, then a sheet of the shops of WriteShops.
    ''' </summary>
    Private Function WriteWorkbook(ByVal t_dir As String) As String
        ' The workbook goes into the given folder as book.xlsx; Notes is written first, so it is
        ' the sheet the form shows before any sheet is picked.
        Dim t_file As String = Path.Combine(t_dir, "book.xlsx")
        ' The CSV from WriteShops (columns 0 to 6) is split on commas line by line, header
        ' included, so the Shops sheet's first row holds the column names asserted later.
        Dim a_shops As String()() = File.ReadAllLines(WriteShops(t_dir, "shops.csv", {0, 1, 2, 3, 4, 5, 6})).Select(Function(l) l.Split(","c)).ToArray()
        Dim a_notes As String()() = {New String() {"编号", "备注"}, New String() {"1", "第二个工作表"}}
        Using doc As SpreadsheetDocument = SpreadsheetDocument.Create(t_file, SpreadsheetDocumentType.Workbook)
            Dim wb As WorkbookPart = doc.AddWorkbookPart()
            wb.Workbook = New Workbook()
            Dim sh As Sheets = wb.Workbook.AppendChild(New Sheets())
            Dim i_sheet As UInteger = 1
            For Each kv In {New KeyValuePair(Of String, String()())("Notes", a_notes), New KeyValuePair(Of String, String()())("Shops", a_shops)}
                Dim ws As WorksheetPart = wb.AddNewPart(Of WorksheetPart)()
                Dim sd As New SheetData()
                ws.Worksheet = New Worksheet(sd)
                For Each a_row As String() In kv.Value
                    Dim r As New Row()
                    For Each v As String In a_row
                        ' Every value is an inline string cell, so no shared string table is
                        ' needed and numbers such as 39.900000 stay text exactly as in the CSV.
                        r.Append(New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(v))})
                    Next
                    sd.Append(r)
                Next
                ' GetIdOfPart ties each sheet entry to its worksheet part; SheetId runs 1, 2 in
                ' the order of the pairs above.
                sh.Append(New Sheet With {.Id = wb.GetIdOfPart(ws), .SheetId = i_sheet, .Name = kv.Key})
                i_sheet += 1UI
            Next
        End Using
        Return t_file
    End Function

    <Fact>
    Public Sub WorkbookSheetIsWrittenToTextAndHandedOn()
        Dim t_book As String = WriteWorkbook(NewFolder())
        Dim fx As New importExcel
        fx.Show()
        fx.TextBoxFiles.Text = t_book
        fx.RadioButton2.Checked = True
        ' With RadioButton2 the xlsx load ends in the message asserted below, which names
        ' Microsoft.ACE.OLEDB.12.0 as the only provider for xlsx.
        fx.startLoadExcels()
        WaitWorker(fx)
        Assert.Equal("xlsx 只能用 Microsoft.ACE.OLEDB.12.0 连接。", fx.TextBoxMsg.Text)

        fx.RadioButton1.Checked = True
        ' The worker thread in field x_t is read before the next load, so WaitWorker receives the
        ' earlier thread alongside the form.
        Dim t0 As Threading.Thread = CType(Field(fx, "x_t"), Threading.Thread)
        fx.startLoadExcels()
        WaitWorker(fx, t0)
        ' Sheet names come back with a trailing "$", in workbook order. The first one, Notes$, is
        ' shown with its row count and its cells joined by " | ".
        Assert.Equal(New String() {"Notes$", "Shops$"}, fx.ComboBox2.Items.Cast(Of String)().ToArray())
        Assert.StartsWith("工作表 = Notes$, 总行数 = 2" & vbCrLf & "编号 | 备注 | " & vbCrLf & "1 | 第二个工作表 | ", fx.TextBoxMsg.Text)

        t0 = CType(Field(fx, "x_t"), Threading.Thread)
        ' Setting SelectedIndex starts the load of Shops$ by itself, with no startLoadExcels call,
        ' hence the thread captured just before.
        fx.ComboBox2.SelectedIndex = 1
        WaitWorker(fx, t0)
        Assert.StartsWith("工作表 = Shops$, 总行数 = 21" & vbCrLf & "id | name | address | city | tel | lat | lng | ", fx.TextBoxMsg.Text)
        ' The display cuts long values with "..", as in the address and phone cells. The text
        ' written on ButtonNext keeps them whole.
        Assert.Contains("1001 | 星光咖啡0号店 | 北京市朝阳区建国路1.. | 北京市 | 010-610010.. | 39.900000 | 116.400000 | ", fx.TextBoxMsg.Text)

        ' A stop confirmed during an earlier load does not stop this save.
        SetField(fx, "b_stop", True)
        ' ButtonNext saves the selected sheet, Shops$, to the temp text file and records the
        ' source type and table name in myTasksTemp.
        ClickAndWait(fx, fx.ButtonNext)
        Assert.Equal("excel", theMyPros.myTasksTemp.SourceType)
        Assert.Equal("Shops$", theMyPros.myTasksTemp.TableName)
        Dim a_txt() As String = File.ReadAllLines(theMyPros.myTasksTemp.TempFiles)
        Assert.Equal(21, a_txt.Length)
        Assert.Equal("1001,星光咖啡0号店,北京市朝阳区建国路10号,北京市,010-61001000,39.900000,116.400000", a_txt(1))
        OpenForm(Of FormCreates)()
    End Sub

    ''' <summary>
    ''' Builds a task database from a five-column CSV and imports it through FormCreates and
    ''' importTask. It then opens exportDatas on that database and exports to t_dir as out.xlsx or
    ''' out.accdb.
    ''' </summary>
    Private Function ExportOf(ByVal t_dir As String, ByVal t_type As String) As exportDatas
        Dim t_db As String = Path.Combine(t_dir, "shops_geo.db")
        ' Going by the Shops header above, columns 0, 1, 2, 5 and 6 of WriteShops are id, name,
        ' address, lat and lng.
        theMyPros.myTasksTemp = New theMyPros.taskPros With {.files = t_db, .TempFiles = WriteShops(t_dir, "shops.csv", {0, 1, 2, 5, 6}), .SourceType = "txt", .txtFilter = ","}
        Using fc As New FormCreates
            fc.taskCreateFiles()
        End Using
        Dim ti As New importTask
        ti.Show()
        WaitWorker(ti)
        ClickAndWait(ti, ti.ButtonNext)
        ti.Dispose()
        Using cn As New SQLiteConnection("Data Source=" & t_db)
            cn.Open()
            ' Config row 22 holds the output systems list. It is set to 0,1 after the import and
            ' before readTasksConfig, so the export reads the new value.
            Using cmd As New SQLiteCommand("update [cfg] set [Values] = '0,1' where [ID] = 22", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        theMyPros.myTasks = New theMyPros.taskPros With {.files = t_db}
        theMyPros.readTasksConfig()
        Dim fe As New exportDatas
        fe.Show()
        WaitWorker(fe)
        fe.TextBoxPaths.Text = t_dir
        fe.TextBoxN.Text = "out"
        ' "accdb" picks RadioButton5, and any other type picks RadioButton4.
        If t_type = "accdb" Then fe.RadioButton5.Checked = True Else fe.RadioButton4.Checked = True
        ClickAndWait(fe, fe.ButtonToFiles)
        Return fe
    End Function

    <Fact>
    Public Sub ExportToXlsxReadsBack()
        Dim t_dir As String = NewFolder()
        Dim fe As exportDatas = ExportOf(t_dir, "xlsx")
        Assert.StartsWith("导出成功 = ", fe.TextBoxMsg.Text)

        Dim l As New List(Of Object())
        Using fs As New FileStream(Path.Combine(t_dir, "out.xlsx"), FileMode.Open, FileAccess.Read),
              rd As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
            ' The first sheet of the exported workbook must be named OK.
            Assert.Equal("OK", rd.Name)
            While rd.Read()
                Dim a(rd.FieldCount - 1) As Object
                For i As Integer = 0 To rd.FieldCount - 1
                    a(i) = rd.GetValue(i)
                Next
                l.Add(a)
            End While
        End Using
        Assert.Equal(21, l.Count)
        ' The header row lists 23 task columns, not just the five imported ones.
        Assert.Equal("ID,SID,Citys,Titles,Address,REF,TEL,FAX,WWW,Region,RID,RIDS,ACC,MID,XID,LAT,LNG,LATG,LNGG,Elevation,Zoom,B_E,B_SYNC", String.Join(",", l(0)))
        ' The first shop gets ID 1, MID -1, empty text and zeros in the columns it lacks. Its
        ' coordinates come back as numbers, so 39.900000 reads as 39.9.
        Assert.Equal("1,1001,,星光咖啡0号店,北京市朝阳区建国路10号,,,,,,0,0,0,-1,0,39.9,116.4,0,0,0,0,0,0", String.Join(",", l(1)))
    End Sub

    <Fact>
    Public Sub AccessExportIsCheckedAndWritesNothing()
        Dim t_dir As String = NewFolder()
        Dim fe As exportDatas = ExportOf(t_dir, "accdb")
        Assert.StartsWith("导出成功 = ", fe.TextBoxMsg.Text)
        Assert.Contains("保存行数 = 20", fe.TextBoxMsg.Text)
        ' The run reports success and 20 saved rows, yet out.accdb is left at zero bytes; the test
        ' pins both.
        Assert.Equal(0L, New FileInfo(Path.Combine(t_dir, "out.accdb")).Length)
    End Sub

End Class
