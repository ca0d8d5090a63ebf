Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Files the tests make for themselves, and the way they drive the forms: shown, clicked and
''' pumped on the test's thread, as the program runs them.
''' </summary>
Public Module TestFiles

    Private b_started As Boolean = False

    Public Function NewFolder() As String
        Dim t_dir As String = Path.Combine(Path.GetTempPath(), "xgeo_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(t_dir)
        Return t_dir
    End Function

    ''' <summary>
    ''' Runs the splash's start work once (tables, key file, regions path), as the program does
    ''' before its main window opens.
    ''' </summary>
    Public Sub StartOnce()
        If b_started Then Return
        Control.CheckForIllegalCrossThreadCalls = True
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "xdb"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xdb", "accdb"), Path.Combine(Application.StartupPath, "xdb", "accdb"), True)
        Using f As New FormStart
            Dim h As IntPtr = f.Handle
            f.ThreadProcTask()
        End Using
        b_started = True
    End Sub

    ''' <summary>
    ''' Shops around Beijing: id, name, address, city, tel, lat, lng; the columns kept are chosen
    ''' by index, a header row first.
    ''' </summary>
    Public Function WriteShops(ByVal t_dir As String, ByVal t_name As String, ByVal a_cols() As Integer) As String
        Dim a_head() As String = {"id", "name", "address", "city", "tel", "lat", "lng"}
        Dim t_file As String = Path.Combine(t_dir, t_name)
        Dim sw As New StreamWriter(t_file, False, New System.Text.UTF8Encoding(False))
        sw.WriteLine(String.Join(",", a_cols.Select(Function(c) a_head(c))))
        For i As Integer = 0 To 19
            Dim a_v() As String = {CStr(1001 + i), "星光咖啡" & i & "号店", "北京市朝阳区建国路" & (10 + i) & "号", "北京市", "010-6100" & (1000 + i),
                                   (39.9 + i * 0.001).ToString("0.000000"), (116.4 + i * 0.001).ToString("0.000000")}
            sw.WriteLine(String.Join(",", a_cols.Select(Function(c) a_v(c))))
        Next
        sw.Close()
        Return t_file
    End Function

    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 30000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not cond() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return cond()
    End Function

    ''' <summary>
    ''' Pumps until the form has started a worker thread (its field x_t) other than t_old, then
    ''' until it ends, so the steps it hands to the form's thread run.
    ''' </summary>
    Public Sub WaitWorker(ByVal f As Object, Optional ByVal t_old As Thread = Nothing)
        Dim t As Thread = Nothing
        Assert.True(WaitFor(Function()
                                t = CType(Field(f, "x_t"), Thread)
                                Return t IsNot Nothing AndAlso t IsNot t_old
                            End Function), "no worker thread started")
        Assert.True(WaitFor(Function() Not t.IsAlive, 60000), "worker thread still running")
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the button, once the form has enabled it, and waits for the worker thread it starts.
    ''' </summary>
    Public Sub ClickAndWait(ByVal f As Object, ByVal b As Button)
        Assert.True(WaitFor(Function() b.Enabled), "button not enabled")
        Dim t_old As Thread = CType(Field(f, "x_t"), Thread)
        b.PerformClick()
        WaitWorker(f, t_old)
    End Sub

    Public Function Field(ByVal f As Object, ByVal t_name As String) As Object
        Return f.GetType().GetField(t_name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
    End Function

    Public Sub SetField(ByVal f As Object, ByVal t_name As String, ByVal v As Object)
        f.GetType().GetField(t_name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(f, v)
    End Sub

    ''' <summary>
    ''' The open form of that type, once the program has shown it.
    ''' </summary>
    Public Function OpenForm(Of T As Form)() As T
        Dim f As T = Nothing
        WaitFor(Function()
                    f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                    Return f IsNot Nothing
                End Function)
        Assert.NotNull(f)
        Return f
    End Function

    ''' <summary>
    ''' Runs a step that may show message boxes; each is read and answered with its default button.
    ''' </summary>
    Public Function MessageBoxesOf(ByVal a As Action) As List(Of String)
        Dim l As New List(Of String)
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    If f.GetType().Name = "MessageBoxForm" Then
                                        l.Add(CStr(Field(f, "msgbox_text")))
                                        f.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            a()
            WaitFor(Function() l.Count > 0, 2000)
        Finally
            tm.Stop()
            tm.Dispose()
        End Try
        Return l
    End Function

    Public Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    Public Function Rows(ByVal t_db As String, ByVal t_sql As String) As List(Of Object())
        Dim l As New List(Of Object())
        Using cn As New SQLiteConnection("Data Source=" & t_db)
            cn.Open()
            Using cmd As New SQLiteCommand(t_sql, cn), dr As SQLiteDataReader = cmd.ExecuteReader()
                While dr.Read()
                    Dim a(dr.FieldCount - 1) As Object
                    dr.GetValues(a)
                    l.Add(a)
                End While
            End Using
        End Using
        Return l
    End Function

End Module
