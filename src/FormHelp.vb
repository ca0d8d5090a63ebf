Public Class FormHelp
    ''' <summary>
    ''' Complete HTML page with inline CSS and no external stylesheets, shown in the embedded
    ''' browser as a Chinese-language disclaimer and contact note.
    ''' </summary>
    Const t_notes As String = "<!DOCTYPE html><html lang=""en"" xmlns=""http://www.w3.org/1999/xhtml"">" & _
                              "<head><meta charset=""utf-8"" /><title>免责声明</title>" & _
                              "<style type=""text/css"">" & _
                              "body{margin:10px;font-family: Arial;font-size: 12px;line-height: 20px;}" & _
                              ".row{clear:both;}" & _
                              ".mt10{margin-top:10px;}" & _
                              ".mt20{margin-top:20px;}" & _
                              ".fcr{color:red;}" & _
                              ".fr{float:right;}" & _
                              ".tar{text-align:right;}" & _
                              ".fcf{color:#999;}" & _
                              ".notes{clear:both;color:#55a255;line-height:28px;padding:5px 10px;border:1px solid #F0C36D;background-color:#F9EDBE;}" & _
                              "</style></head><body>" & _
                              "<div class=""row notes""><strong>您可以选择不使用该软件工具</strong>，如果你选择使用即表示你已经知悉并同意以下内容：</div>" & _
                              "<div class=""row mt10""><h3>免责声明</h3></div>" & _
                              "<div class=""row mt10""><ul>" & _
                              "<li class=""fcr"">GPSspg不赔偿任何使用此软件所带来的任何损失。</li>" & _
                              "<li class=""fcr"">GPSspg不承诺不保证使用本软件所产生之数据的正确性。</li>" & _
                              "<li class=""fcr"">该软件所产生之数据，您只能作为个人研究、学习之用。其它用途后果自负。</li>" & _
                              "<li>由于是基于WEB的程式，GPSspg可能无法保证软件100%的可用性。</li>" & _
                              "<li>在使用过程中，如有任何bug，请报告给 bugs@mail.example 。</li>" & _
                              "</ul></div>" & _
                              "<div class=""row mt20 fcf""><div class=""fr tar"">官方网站: <a href=""http://www.ElvoVo.example"" target=""_blank"">http://www.ElvoVo.example</a><br />作者: Wei Ming (QQ: 10000001)<br />用户QQ交流群: 10000002</div><div class=""row""></div></div>" & _
                              "</body></html>"
    ''' <summary>
    ''' Fills the account labels from the shared myUserInfo object before the form is displayed,
    ''' then loads the disclaimer page.
    ''' </summary>
    Private Sub FormHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelUserMail.Text = myUserInfo.mail
        LabelTheVer.Text = "版本 " & Application.ProductVersion
        LabelUID.Text = myUserInfo.uid
        LabelUserMoney.Text = myUserInfo.money
        LabelAppsID.Text = myUserInfo.oid
        ' The expiry is compared with the current UTC time, so the expire value is treated as UTC;
        ' an expiry already in the past leaves the label empty.
        If myUserInfo.expire > Now.ToUniversalTime Then
            LabelAppsExp.Text = XCommons.formDates(myUserInfo.expire, 8)
        Else
            LabelAppsExp.Text = ""
        End If
        ' Assigning DocumentText renders the constant string directly, without reading a file or
        ' making a network request.
        WebBrowser1.DocumentText = t_notes
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the URL to the shell, which opens it in the system's default
        ' browser.
        Process.Start("http://www.elvovo.example/")
    End Sub
    'ok
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing raises FormClosed, which then disposes the form.
        Me.Close()
    End Sub

    Private Sub FormHelp_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Dispose releases the form and its child controls, including the browser, once it has
        ' closed, so callers must create a new instance to show it again.
        MyBase.Dispose()
    End Sub

End Class
