Imports System.Net
Imports System.Windows.Forms

''' <summary>
''' The start, the log in and the map keys, against the service stand-in that each test starts
''' and reaches as its HTTP proxy.
''' </summary>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' Listener from ServiceStandIn.Start; its endpoint becomes the process-wide HTTP proxy, so the
    ''' program's web requests go to it.
    ''' </summary>
    Private ReadOnly ls As Sockets.TcpListener
    ''' <summary>
    ''' Kept so Dispose can restore the process-wide default proxy.
    ''' </summary>
    Private ReadOnly p_old As IWebProxy = WebRequest.DefaultWebProxy
    Private ReadOnly t_data As String = NewFolder()

    Public Sub New()
        ' The forms below need the tables and key file that the start work makes; StartOnce does
        ' that work only on its first call.
        StartOnce()
        For Each t_file As String In {"settings.ini", "accounts.txt", "keys.txt"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", t_file), Path.Combine(t_data, t_file))
        Next
        ls = ServiceStandIn.ServiceStandIn.Start(0, t_data)
        WebRequest.DefaultWebProxy = New WebProxy("http://" & ls.LocalEndpoint.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        ls.Stop()
        WebRequest.DefaultWebProxy = p_old
    End Sub

    ''' <summary>
    ''' The splash checks the version, downloads the listed files into their folders and logs in
    ''' again from an xdb\my.dbg made with the code's own strings.
    ''' </summary>
    <Fact>
    Public Sub StartSyncsFilesAndLogsInAgain()
        Dim t_xdb As String = Path.Combine(Application.StartupPath, "xdb")
        ' Local notes files are cleared, and an older one is planted beside a new one in the
        ' served folder, so the sync's download and its removal both show.
        Directory.CreateDirectory(Path.Combine(t_data, "files", "xdb"))
        File.WriteAllText(Path.Combine(t_data, "files", "xdb", "notes_20261215.txt"), "synced")
        For Each t_file As String In Directory.GetFiles(t_xdb, "notes_*.txt")
            File.Delete(t_file)
        Next
        File.WriteAllText(Path.Combine(t_xdb, "notes_20200101.txt"), "old")
        ' The saved login is encrypted with the web key and IV, each suffixed with pass. It holds
        ' the account, the password's MD5 and today's date, so the start work logs in again.
        XCommons.saveTextFile(Path.Combine(t_xdb, "my.dbg"), XCommons.myEncrypts("[account=demo@mail.example][pass=" & XCommons.getMD5("demo123") & "][date=" & XCommons.formDates(Now) & "]", theMyPros.AES_KEY_WEB & "pass", theMyPros.AES_IV_WEB & "pass"))

        Using f As New FormStart
            ' Reading Handle creates the window handle of a form that is never shown, before
            ' ThreadProcTask runs on the test's thread.
            Dim h As IntPtr = f.Handle
            f.ThreadProcTask()
        End Using
        File.Delete(Path.Combine(t_xdb, "my.dbg"))

        Assert.Equal("synced", File.ReadAllText(Path.Combine(t_xdb, "notes_20261215.txt")))
        Assert.False(File.Exists(Path.Combine(t_xdb, "notes_20200101.txt")))
        Assert.Equal(1001, theMyPros.myUserInfo.uid)
        Assert.Equal("demo@mail.example", theMyPros.myUserInfo.mail)
        Assert.Equal("K1001DEMO", theMyPros.myUserInfo.key)
        ' The expiry is in the past, yet appStop stays False: an expired subscription does not
        ' stop the start.
        Assert.True(theMyPros.myUserInfo.expire < Now)
        Assert.False(theMyPros.appStop)
    End Sub

    <Fact>
    Public Sub LoginIsCheckedAndNoSubscriptionPasses()
        theMyPros.myUserInfo = New theMyPros.myUser
        Dim fl As New FormMyLogin
        fl.Show()
        Dim login As Func(Of String, String, String) =
            Function(t_mail As String, t_pass As String) As String
                fl.TextBoxAccount.Text = t_mail
                fl.TextBoxPass.Text = t_pass
                ' The worker field is read before the click. Only a replaced field means a worker
                ' started, since the malformed address is refused without one.
                Dim t_old As Threading.Thread = CType(Field(fl, "x_t"), Threading.Thread)
                fl.ButtonLogin.PerformClick()
                If Field(fl, "x_t") IsNot t_old Then WaitWorker(fl, t_old)
                Return fl.TextBoxMsg.Text
            End Function

        Assert.Equal("账号不正确", login("not-a-mail", "demo123"))
        Assert.StartsWith("错误代码 500 = 账号错误", login("who@mail.example", "demo123"))
        Assert.StartsWith("错误代码 501 = 密码错误", login("demo@mail.example", "wrong123"))
        Assert.Equal("", fl.TextBoxPass.Text)
        ' Right credentials still end in a subscription message, expired or absent, and neither
        ' saves the login file nor closes the form.
        Assert.StartsWith("订阅(8)过期！", login("demo@mail.example", "demo123"))
        Assert.StartsWith("未订阅此服务！", login("nosub@mail.example", "nosub456"))
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "xdb", "my.dbg")))
        Assert.False(fl.IsDisposed)
    End Sub

    <Fact>
    Public Sub MapKeysAreVerifiedThenSaved()
        ' The key file goes in this test's folder, so its absence after a refused key can be
        ' asserted.
        theMyPros.myFilePaths.MapsApiKey = Path.Combine(t_data, "cfgMapsAPIKey.ini")
        Dim fk As New configMapKey
        fk.Show()
        ' The trailing XXXX makes this key fail the check, so the error lands on TextBoxB and
        ' nothing is written.
        fk.TextBoxB.Text = "Bd0123456789abcdefABCDEF0123XXXX"
        ClickAndWait(fk, fk.ButtonSave)
        Application.DoEvents()
        Assert.Equal("KEY验证失败，请输入正确的key", fk.ErrorProvider1.GetError(fk.TextBoxB))
        Assert.False(File.Exists(theMyPros.myFilePaths.MapsApiKey))

        fk.TextBoxB.Text = "Bd0123456789abcdefABCDEF01234567"
        fk.TextBoxA.Text = "Am0123456789abcdefABCDEF0123XXXX"
        ClickAndWait(fk, fk.ButtonSave)
        Application.DoEvents()
        Assert.Equal("KEY验证失败，请输入正确的key", fk.ErrorProvider1.GetError(fk.TextBoxA))

        fk.TextBoxA.Text = "Am0123456789abcdefABCDEF01234567"
        fk.TextBoxQ.Text = "QQ012-ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
        ClickAndWait(fk, fk.ButtonSave)
        ' Once all three pass, the file holds one bracketed name=key line per map in this order,
        ' and the in-memory keys are enabled.
        Assert.Equal(New String() {"[baidu=Bd0123456789abcdefABCDEF01234567]", "[amap=Am0123456789abcdefABCDEF01234567]", "[qq=QQ012-ABCDE-FGHIJ-KLMNO-PQRST-UVWXY]"},
                     File.ReadAllLines(theMyPros.myFilePaths.MapsApiKey))
        Assert.True(theMyPros.myMapsAPIs.Enable)
        Assert.Equal("QQ012-ABCDE-FGHIJ-KLMNO-PQRST-UVWXY", theMyPros.myMapsAPIs.qq)
    End Sub

End Class
