Imports System.Threading
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions

''' <summary>
''' Login form. The Login button checks the account and password formats, then starts a worker
''' thread. The worker sends an encrypted request with the account and hashed password, decrypts the
''' bracketed key=value reply into theMyPros.myUserInfo, and checks the lock, subscription and
''' expiry fields. Messages pass from the worker to the UI through the shared fields C_MSG and
''' C_MSG_ST, which showTheErrorMsg reads when BeginInvoke runs it. While the worker runs,
''' buttonEnable sets b_i so the form refuses to close. On success, initTheOK disables the main
''' form's login menu item and closes this form.
''' </summary>
Public Class FormMyLogin
    Public Delegate Sub InvokeDelegate()
    '线程处理
    Private x_t As Thread
    ''' <summary>
    ''' Chooses the job ThreadProStart runs; only 10 leads to ThreadProLogin, and any other value
    ''' shows an error instead.
    ''' </summary>
    Private x_id As Integer = 0
    '是否允许退出
    Private b_i As Boolean = False ' false is free, true is busy.
    Private C_MSG As String = ""
    ''' <summary>
    ''' Picks the colour in showTheErrorMsg: 0 black, 1 red, any other value green.
    ''' </summary>
    Private C_MSG_ST As Integer = 0
    ''' <summary>
    ''' Read by buttonEnable, so ThreadProStart assigns it before each onFormThread call.
    ''' </summary>
    Private B_BUTTON As Boolean = False
    Private Const re_mail As String = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$"
    Private Const re_pass As String = "^[A-Za-z0-9\u0391-\uFFE5]{6,16}$"
    ''' <summary>
    ''' 处理OK，进入主程序 此sub没有手动执行，请不要执行。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub initTheOK()
        ' Runs on the UI thread through BeginInvoke, so this pause leaves the green OK message
        ' visible before closing; b_i is cleared first so FormClosing lets Me.Close through.
        Threading.Thread.Sleep(1000)
        FormMain.ToolStripMenuItemMyLogin.Enabled = Not True
        FormMain.refMyLoginInfo("")
        b_i = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' 前台线程-登录处理。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ThreadProLogin()
        '传递参数
        Dim t_act As String = "", t_pas As String = ""
        ' The code below uses t_act and t_pas, so it relies on these assignments being done when
        ' onFormThread returns.
        onFormThread(Me, Sub()
                             t_act = TextBoxAccount.Text
                             t_pas = TextBoxPass.Text
                         End Sub)
        If t_act = "" OrElse t_pas = "" Then
            C_MSG_ST = 1
            C_MSG = "账号或密码不能为空"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
            Return
        End If
        C_MSG = "正在登录中..."
        Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
        C_MSG_ST = 1
        '开始处理
        Dim t_msg_res As String
        Dim t_msg_src As String
        Dim t_msg_send As String

        Dim t_pass As String = XCommons.getMD5(t_pas) '取得密码的MD5 16位
        ' The plain request is "[account=<account>][pass=<hash>][pid=1]". It is encrypted with the
        ' web key and IV, URL-encoded as UTF-8, and sent with a "tests" timestamp in
        ' yyyyMMddHHmmss form.
        t_msg_send = "[account=" & t_act & "][pass=" & t_pass & "][pid=1]"
        t_msg_send = myEncrypts(t_msg_send, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
        t_msg_send = "get=" & UrlEncode(t_msg_send, System.Text.Encoding.GetEncoding("utf-8")) &
                              "&tests=" & Now().ToString("yyyyMMddHHmmss")
        ' An empty reply, or one that decrypts to empty, is reported as a server failure together
        ' with the raw reply kept in t_msg_src.
        t_msg_res = postHTTPPage(URL_WEB & "login.ashx", t_msg_send, "", "UTF-8")
        t_msg_src = t_msg_res
        If t_msg_res <> "" Then
            t_msg_res = myDecrypts(t_msg_res, theMyPros.AES_KEY_WEB, theMyPros.AES_IV_WEB)
        End If
        C_MSG = ""
        '接收到服务器的请求，解析并处理。
        If t_msg_res = "" Then
            C_MSG = "访问服务器失败" & vbCrLf & t_msg_src
            GoTo 1000
        End If
        '判断是否回复内容是正确的。
        If Not isTest("\[status\=[0-9]{1,10}\]", t_msg_res, False) Then
            C_MSG = "服务器返回结果不正常" & vbCrLf & t_msg_res
            GoTo 1000
        End If
        '开始解析数据。
        '取得返回状态
        Dim t_msg_int As String = Regex.Match(t_msg_res, "\[status\=([0-9]{1,10})\]").Groups(1).Value
        If t_msg_int = "200" Then
            'OK了
        Else '没有OK的情况处理。
            C_MSG = "错误代码 " & t_msg_int & " = " & theMyPros.getStatus(t_msg_int) & vbCrLf & t_msg_res
            If t_msg_int = "501" Then
                onFormThread(Me, Sub() TextBoxPass.Text = "")
            End If
            GoTo 1000
        End If
        'OK了
        Try
            ' A reply with an oid tag must also carry convertible uid, oid, money and expire
            ' values, because a failed CType throws into the catch. Without an oid tag, expire is
            ' set to 1900, before any current time, so the flow stops at the expiry check unless
            ' an earlier check stops it first.
            If t_msg_res.IndexOf("[oid=") <> -1 Then
                ' [oid][enable][status][expire]
                theMyPros.myUserInfo.uid = CType(Regex.Match(t_msg_res, "\[uid\=([0-9]{1,10})\]").Groups(1).Value, Integer)
                theMyPros.myUserInfo.oid = CType(Regex.Match(t_msg_res, "\[oid\=(-?[0-9]{1,10})\]").Groups(1).Value, Integer)
                ' Each (.[^\[\]]*) capture takes at least one character up to the next bracket; a
                ' missing tag gives an empty string.
                theMyPros.myUserInfo.mail = Regex.Match(t_msg_res, "\[mail\=(.[^\[\]]*)\]").Groups(1).Value
                theMyPros.myUserInfo.pass = Regex.Match(t_msg_res, "\[pass\=(.[^\[\]]*)\]").Groups(1).Value
                theMyPros.myUserInfo.key = Regex.Match(t_msg_res, "\[keys\=(.[^\[\]]*)\]").Groups(1).Value
                theMyPros.myUserInfo.money = CType(Regex.Match(t_msg_res, "\[money\=(.[^\[\]]*)\]").Groups(1).Value, Decimal)
                theMyPros.myUserInfo.enable = getBooleans(Regex.Match(t_msg_res, "\[enable\=(.[^\[\]]*)\]").Groups(1).Value)
                ' Only False or True match here, so the numeric [status=200] tag tested earlier is
                ' not picked up.
                theMyPros.myUserInfo.status = getBooleans(Regex.Match(t_msg_res, "\[status\=(False|True)\]").Groups(1).Value)
                theMyPros.myUserInfo.expire = CType(Regex.Match(t_msg_res, "\[expire\=(.[^\[\]]*)\]").Groups(1).Value, DateTime)
            Else
                theMyPros.myUserInfo.oid = 0
                theMyPros.myUserInfo.status = False
                theMyPros.myUserInfo.expire = "1900-01-01"
            End If
        Catch ex As Exception
            C_MSG = "同步数据时出错" & vbCrLf & t_msg_res
            GoTo 1000
        End Try
        '检查数据有效性
        '1账号是否锁定：enable 
        '2检查订阅是否打开：status
        '3检查订阅是否过期：expire
        If theMyPros.myUserInfo.enable Then
            C_MSG = "该账号已被锁定, 请联络客服解封。http://www.elvovo.example"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
            onFormThread(Me, Sub() FormMain.Enabled = False)
            Return
        End If
        ' A negative oid means no subscription; the expiry below is compared with the current UTC
        ' time.
        If theMyPros.myUserInfo.oid < 0 Then
            C_MSG = "未订阅此服务！请登录网站后，在用户后台订阅: http://www.elvovo.example/login.aspx"
            GoTo 1000
        End If

        If theMyPros.myUserInfo.expire < Now.ToUniversalTime Then
            C_MSG = "订阅(" & theMyPros.myUserInfo.oid & ")过期！请登录网站后，在用户后台继续订阅: http://www.elvovo.example/login.aspx"
            GoTo 1000
        End If

        If theMyPros.myUserInfo.status Then
            C_MSG = "订阅(" & theMyPros.myUserInfo.oid & ")已被锁定, 请联络客服解封。http://www.elvovo.example"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
            onFormThread(Me, Sub() FormMain.Enabled = False)
            Return
        End If

        '开始写入文件地址 主界面应该知道地址的。
        't_msg_res 保存下。
        t_msg_res = "[account=" & theMyPros.myUserInfo.mail & "][pass=" & theMyPros.myUserInfo.pass & "][date=" & formDates(Now, 0) & "]"
        t_msg_res = myEncrypts(t_msg_res, theMyPros.AES_KEY_WEB & "pass", theMyPros.AES_IV_WEB & "pass")
        If t_msg_res <> "" Then
            If saveTextFile(Application.StartupPath & "\xdb\my.dbg", t_msg_res) < 1 Then
                C_MSG = "自动保存失败...即将跳过..."
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
                System.Threading.Thread.Sleep(1000)
            End If
        End If
        '登录OK了
        C_MSG_ST = 2
        C_MSG = "OK UID = " & theMyPros.myUserInfo.uid
        Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
        Me.BeginInvoke(New InvokeDelegate(AddressOf initTheOK))
        Return
1000:
        ' Every path that jumps here set C_MSG, and C_MSG_ST is still 1 from earlier, so the
        ' message shows in red.
        Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
    End Sub
    Public Sub ThreadProStart()
        ' Runs on the worker thread. It disables the button, and sets b_i, before the job and
        ' enables it again afterwards, whichever way ThreadProLogin returns.
        B_BUTTON = False
        onFormThread(Me, Sub() buttonEnable())
        '检查是否能得到一个线程ID
        Select Case x_id
            Case 10
                ThreadProLogin()
            Case Else
                C_MSG_ST = 0
                C_MSG = "未分配线程ID"
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
        End Select
        B_BUTTON = True
        onFormThread(Me, Sub() buttonEnable())
    End Sub
    ''' <summary>
    ''' 提交数据到服务器，处理并返回处理结果。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ThreadProLoginStart()
        C_MSG_ST = 0
        C_MSG = "正在登录......请稍候..."
        Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrorMsg))
        ' Set before the thread starts so ThreadProStart reads 10.
        x_id = 10
        x_t = New Thread(AddressOf ThreadProStart)
        x_t.Start()
    End Sub
    ''' <summary>
    ''' 显示处理信息。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub showTheErrorMsg()
        TextBoxMsg.Text = C_MSG
        If C_MSG_ST = 0 Then
            TextBoxMsg.ForeColor = Color.Black
        ElseIf C_MSG_ST = 1 Then
            TextBoxMsg.ForeColor = Color.Red
        Else
            TextBoxMsg.ForeColor = Color.Green
        End If
    End Sub
    Public Sub buttonEnable()
        ButtonLogin.Enabled = B_BUTTON
        If B_BUTTON Then
            b_i = False
        Else
            b_i = True
        End If
    End Sub
    Private Sub FormMyLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form is disposed once closed, so a new instance is needed to log in again.
        Me.Dispose()
    End Sub
    Private Sub FormMyLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If b_i Then '正在处理时不允许退出，程序可能出错？
            MsgBox("正在处理时不能退出程序！", MsgBoxStyle.Exclamation, "提示")
            e.Cancel = True
        End If
    End Sub

    Private Sub FormMyLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A known account is filled in and locked, so only the password can be entered.
        If theMyPros.myUserInfo.account <> "" Then
            TextBoxAccount.Text = theMyPros.myUserInfo.account
            TextBoxAccount.Enabled = False
        End If
    End Sub

    Private Sub ButtonLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogin.Click
        '检查账号是否正确
        If Not isTest(re_mail, TextBoxAccount.Text, False) Then
            TextBoxMsg.Text = "账号不正确"
            TextBoxAccount.Focus()
            Return
        End If
        '检查密码是否正确
        If Not isTest(re_pass, TextBoxPass.Text, False) Then
            TextBoxMsg.Text = "密码不正确6~20位"
            TextBoxPass.Focus()
            Return
        End If
        '开始登录。
        ThreadProLoginStart()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        '打开网页注册账号
        System.Diagnostics.Process.Start("http://www.elvovo.example/login.aspx")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        '打开网页找回密码
        System.Diagnostics.Process.Start("http://www.elvovo.example/recoverpassword.aspx")
    End Sub
End Class
