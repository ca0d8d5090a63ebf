' Edits three map-service API keys, checks each key's format as it is typed and again on save,
' then probes each service over HTTP before writing the keys to a file. A save click starts a
' worker thread through testTheSaves and ThreadProcTask, which disables the controls, runs
' saveTheDatas and re-enables them. saveTheDatas stops at the first failing key: it stores the tab
' and message in e_tab and e_msg, then posts showTheErrors to the UI thread. FormClosing reads
' b_save (unsaved edits) and b_i (work in progress) to decide whether closing may proceed.
Imports System.Threading
Imports System.IO
Public Class configMapKey

    ''' <summary>
    ''' b_save is set by every TextChanged handler and cleared after a load or a successful save;
    ''' x_t holds the most recent worker thread.
    ''' </summary>
    Private b_save As Boolean = False, x_t As Thread
    
    Public Sub closeTheForms()
        ' b_i is cleared before Close so that FormClosing's busy check lets this close through.
        b_i = False
        Thread.Sleep(1500)
        Me.Close()
    End Sub

    ''' <summary>
    ''' e_tab selects which key failed (0 baidu, 1 amap, 2 qq); saveTheDatas sets both fields before
    ''' posting showTheErrors.
    ''' </summary>
    Dim e_tab As Integer = 0, e_msg As String = ""
    Public Sub showTheErrors()
        ' An empty message falls back to a generic error text.
        If e_msg = "" Then
            e_msg = "错误"
        End If
        If e_tab = 0 Then
            TabControl1.SelectedIndex = 0
            ErrorProvider1.SetError(TextBoxB, e_msg)
        End If
        If e_tab = 1 Then
            TabControl1.SelectedIndex = 1
            ErrorProvider1.SetError(TextBoxA, e_msg)
        End If
        If e_tab = 2 Then
            TabControl1.SelectedIndex = 2
            ErrorProvider1.SetError(TextBoxQ, e_msg)
        End If
    End Sub

    ''' <summary>
    ''' Setting the Text properties fires the TextChanged handlers, which set b_save to True, so
    ''' b_save is reset only after all three boxes are filled.
    ''' </summary>
    Public Sub initTheForms()
        theMyPros.initMapsAPIKey()
        If theMyPros.myMapsAPIs.Enable Then
            TextBoxB.Text = theMyPros.myMapsAPIs.baidu
            TextBoxA.Text = theMyPros.myMapsAPIs.amap
            TextBoxQ.Text = theMyPros.myMapsAPIs.qq
        End If

        TextBoxB.Text = theMyPros.myMapsAPIs.baidu
        TextBoxA.Text = theMyPros.myMapsAPIs.amap
        TextBoxQ.Text = theMyPros.myMapsAPIs.qq
        b_save = False
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so the text boxes are read and LabelMsg is set only through
    ''' onFormThread. Format checks run in the order baidu, amap, qq, then the online checks in the
    ''' same order.
    ''' </summary>
    Public Sub saveTheDatas()
        Dim strB As String = "", strA As String = "", strQ As String = ""
        onFormThread(Me, Sub()
                             strB = TextBoxB.Text
                             strA = TextBoxA.Text
                             strQ = TextBoxQ.Text
                         End Sub)
        Dim HtmlText As String = ""

        If strB <> "" Then strB = Trim(strB)
        If strA <> "" Then strA = Trim(strA)
        If strQ <> "" Then strQ = Trim(strQ)

        ' Each failure posts showTheErrors with BeginInvoke and exits, leaving the file and
        ' settings untouched.
        If Not XCommons.isTest("^(([A-Za-z0-9]{24})|([A-Za-z0-9]{32}))$", strB, True) Then
            e_tab = 0
            e_msg = "这不是正确的百度地图AK格式"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
            Exit Sub
        End If

        If Not XCommons.isTest("^[A-Za-z0-9]{32}$", strA, True) Then
            e_tab = 1
            e_msg = "这不是正确的高德地图key格式"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
            Exit Sub
        End If

        If Not XCommons.isTest("^[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}$", strQ, True) Then
            e_tab = 2
            e_msg = "这不是正确的腾讯地图key格式"
            Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
            Exit Sub
        End If

        If strB <> "" Then
            HtmlText = XCommons.getHTTPPage("http://api.map.baidu.com/geoconv/v1/?coords=109.33471017,32.75794644&from=1&to=5&ak=" & strB, "UTF-8", "")
            ' Quotes are stripped so that a JSON field such as "status":200, can be matched as
            ' status:200,.
            HtmlText = HtmlText.Replace("""", "")
            ' The key is rejected if the reply contains status:200, or 不存在, or 无效. A reply of
            ' {"status":200,...} becomes {status:200,...} and fails.
            If Not (HtmlText.IndexOf("status:200,") = -1 AndAlso HtmlText.IndexOf("不存在") = -1) OrElse HtmlText.IndexOf("无效") <> -1 Then
                e_tab = 0
                e_msg = "KEY验证失败，请输入正确的key"
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
                Exit Sub
            End If
        End If

        If strA <> "" Then
            HtmlText = XCommons.getHTTPPage("http://restapi.amap.com/v3/geocode/regeo?location=109.33471017,32.75794644&s=rsv3&key=" & strA, "UTF-8", "")
            ' The reply is lowercased so the error-code search ignores case; an empty reply also
            ' counts as a failure.
            If HtmlText <> "" Then HtmlText = HtmlText.ToLower
            If HtmlText = "" OrElse HtmlText.IndexOf("invalid_user_key") <> -1 OrElse HtmlText.IndexOf("userkey") <> -1 Then
                e_tab = 1
                e_msg = "KEY验证失败，请输入正确的key"
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
                Exit Sub
            End If
        End If

        If strQ <> "" Then
            HtmlText = XCommons.getHTTPPage("http://apis.map.qq.com/ws/coord/v1/translate/?type=1&locations=109.33471017,32.75794644&output=json&callback=callback&key=" & strQ, "UTF-8", "")
            ' Quotes and spaces are removed, so "status": 311, matches status:311,.
            HtmlText = HtmlText.Replace("""", "")
            HtmlText = HtmlText.Replace(" ", "")
            If Not (HtmlText.IndexOf("status:311,") = -1 AndAlso HtmlText.IndexOf("key格式错误") = -1) OrElse HtmlText.IndexOf("无效") <> -1 Then
                e_tab = 2
                e_msg = "KEY验证失败，请输入正确的key"
                Me.BeginInvoke(New InvokeDelegate(AddressOf showTheErrors))
                Exit Sub
            End If
        End If

        onFormThread(Me, Sub() LabelMsg.Text = "保存中...")
        Try
            ' Overwrites the file (append False) in UTF-8 with three lines in the form [name=key],
            ' one each for baidu, amap and qq.
            Dim fs As New StreamWriter(theMyPros.myFilePaths.MapsApiKey, False, System.Text.Encoding.UTF8)
            fs.WriteLine("[baidu=" & strB & "]")
            fs.WriteLine("[amap=" & strA & "]")
            fs.WriteLine("[qq=" & strQ & "]")
            fs.Close()
            fs.Dispose()
            ' The in-memory keys are updated and b_save is cleared, so the close posted below
            ' raises no unsaved-changes prompt.
            theMyPros.myMapsAPIs.baidu = strB : theMyPros.myMapsAPIs.amap = strA : theMyPros.myMapsAPIs.qq = strQ
            b_save = False
            onFormThread(Me, Sub() LabelMsg.Text = "保存 OK")
            theMyPros.initMapsAPIKey()
            Me.BeginInvoke(New InvokeDelegate(AddressOf closeTheForms))
        Catch ex As Exception
            ' Any failure while writing shows a message, and the form stays open with the typed
            ' keys.
            MsgBox("保存在本地失败！" + ControlChars.CrLf + ex.Message.ToString, MsgBoxStyle.Exclamation, "警告")
        End Try
    End Sub

    ''' <summary>
    ''' The controls are re-enabled after saveTheDatas returns, whether it saved or exited early on
    ''' a failed check.
    ''' </summary>
    Public Sub ThreadProcTask()
        onFormThread(Me, Sub() buttonEnable(False))
        saveTheDatas()
        onFormThread(Me, Sub() buttonEnable(True))
    End Sub

    Public Sub testTheSaves()
        x_t = New Thread(AddressOf ThreadProcTask) : x_t.Start()
    End Sub

    Private b_i As Boolean = False
    ''' <summary>
    ''' False disables the tab control and the save button, sets b_i and shows the checking label.
    ''' True undoes all three.
    ''' </summary>
    Public Sub buttonEnable(Optional ByVal b_e As Boolean = False)
        TabControl1.Enabled = b_e
        ButtonSave.Enabled = b_e
        If b_e Then b_i = False : LabelMsg.Visible = False Else b_i = True : LabelMsg.Visible = True : LabelMsg.Text = "验证中..." 
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        testTheSaves()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the link label's own text with the system's default handler.
        System.Diagnostics.Process.Start(LinkLabel1.Text)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start(LinkLabel2.Text)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        System.Diagnostics.Process.Start(LinkLabel3.Text)
    End Sub

    Private Sub TextBoxB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxB.TextChanged
        ' Any edit, including the ones made by initTheForms, marks the data as unsaved.
        b_save = True
        ' Uses the same pattern as saveTheDatas but tests the untrimmed text, so a key with
        ' surrounding spaces is flagged here yet passes at save.
        If Not XCommons.isTest("^(([A-Za-z0-9]{24})|([A-Za-z0-9]{32}))$", TextBoxB.Text, True) Then
            ErrorProvider1.SetError(TextBoxB, "这不是正确的百度地图AK格式")
        Else
            ErrorProvider1.SetError(TextBoxB, "")
        End If
    End Sub

    Private Sub TextBoxA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxA.TextChanged
        b_save = True
        If Not XCommons.isTest("^[A-Za-z0-9]{32}$", TextBoxA.Text, True) Then
            ErrorProvider1.SetError(TextBoxA, "这不是正确的高德地图key格式")
        Else
            ErrorProvider1.SetError(TextBoxA, "")
        End If
    End Sub

    Private Sub TextBoxQ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxQ.TextChanged
        b_save = True
        If Not XCommons.isTest("^[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}\-[A-Z0-9]{5}$", TextBoxQ.Text, True) Then
            ErrorProvider1.SetError(TextBoxQ, "这不是正确的腾讯地图key格式")
        Else
            ErrorProvider1.SetError(TextBoxQ, "")
        End If
    End Sub

    Private Sub configMapKey_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose() : GC.Collect()
    End Sub

    Private Sub configMapKey_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While a check or save is running, closing is always cancelled after the message;
        ' closeTheForms clears b_i first for that reason.
        If b_i Then
            MsgBox("正在导入中，确定要中止吗？" & ControlChars.CrLf & "点击确定后，稍等几秒会中止任务，然后你可以再次点击退出。", MsgBoxStyle.Exclamation)
            e.Cancel = True
            Exit Sub
        End If
        If b_save Then
            ' DefaultButton2 makes No the default, and No keeps the form open.
            If MsgBox("更改了数据，但还没有保存！要放弃保存吗？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub configMapKey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the key file's path before filling the boxes.
        LabelNotes.Text = "文件位置: " & theMyPros.myFilePaths.MapsApiKey : initTheForms()
    End Sub

    ''' <summary>
    ''' A parameterless signature, so showTheErrors and closeTheForms can be posted to the UI thread
    ''' with BeginInvoke.
    ''' </summary>
    Public Delegate Sub InvokeDelegate()

End Class
