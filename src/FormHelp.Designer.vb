<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHelp
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelUserMail = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelUID = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelUserMoney = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelAppsID = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelAppsExp = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelTheN = New System.Windows.Forms.Label()
        Me.LabelTheNs = New System.Windows.Forms.Label()
        Me.LabelTheVer = New System.Windows.Forms.Label()
        Me.LabelTheCopy = New System.Windows.Forms.Label()
        Me.LabelTheRight = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(500, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "授权给:"
        '
        'LabelUserMail
        '
        Me.LabelUserMail.AutoSize = True
        Me.LabelUserMail.Location = New System.Drawing.Point(500, 35)
        Me.LabelUserMail.Name = "LabelUserMail"
        Me.LabelUserMail.Size = New System.Drawing.Size(11, 12)
        Me.LabelUserMail.TabIndex = 3
        Me.LabelUserMail.Text = "-"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "ElvoVo UID:"
        '
        'LabelUID
        '
        Me.LabelUID.AutoSize = True
        Me.LabelUID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelUID.Location = New System.Drawing.Point(115, 19)
        Me.LabelUID.Name = "LabelUID"
        Me.LabelUID.Size = New System.Drawing.Size(11, 12)
        Me.LabelUID.TabIndex = 5
        Me.LabelUID.Text = "-"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(49, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "积分余额:"
        '
        'LabelUserMoney
        '
        Me.LabelUserMoney.AutoSize = True
        Me.LabelUserMoney.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelUserMoney.Location = New System.Drawing.Point(115, 39)
        Me.LabelUserMoney.Name = "LabelUserMoney"
        Me.LabelUserMoney.Size = New System.Drawing.Size(11, 12)
        Me.LabelUserMoney.TabIndex = 7
        Me.LabelUserMoney.Text = "-"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(61, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 12)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "订阅ID:"
        '
        'LabelAppsID
        '
        Me.LabelAppsID.AutoSize = True
        Me.LabelAppsID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelAppsID.Location = New System.Drawing.Point(115, 59)
        Me.LabelAppsID.Name = "LabelAppsID"
        Me.LabelAppsID.Size = New System.Drawing.Size(11, 12)
        Me.LabelAppsID.TabIndex = 9
        Me.LabelAppsID.Text = "-"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "订阅终止北京时间:"
        '
        'LabelAppsExp
        '
        Me.LabelAppsExp.AutoSize = True
        Me.LabelAppsExp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelAppsExp.Location = New System.Drawing.Point(115, 80)
        Me.LabelAppsExp.Name = "LabelAppsExp"
        Me.LabelAppsExp.Size = New System.Drawing.Size(11, 12)
        Me.LabelAppsExp.TabIndex = 11
        Me.LabelAppsExp.Text = "-"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.LabelAppsExp)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LabelUID)
        Me.GroupBox1.Controls.Add(Me.LabelAppsID)
        Me.GroupBox1.Controls.Add(Me.LabelUserMoney)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GroupBox1.Location = New System.Drawing.Point(502, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 100)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "账户信息"
        '
        'LabelTheN
        '
        Me.LabelTheN.AutoSize = True
        Me.LabelTheN.Font = New System.Drawing.Font("Calibri", 12.0!)
        Me.LabelTheN.Location = New System.Drawing.Point(8, 60)
        Me.LabelTheN.Name = "LabelTheN"
        Me.LabelTheN.Size = New System.Drawing.Size(106, 19)
        Me.LabelTheN.TabIndex = 13
        Me.LabelTheN.Text = "XGeocoding V2"
        '
        'LabelTheNs
        '
        Me.LabelTheNs.AutoSize = True
        Me.LabelTheNs.Location = New System.Drawing.Point(10, 85)
        Me.LabelTheNs.Name = "LabelTheNs"
        Me.LabelTheNs.Size = New System.Drawing.Size(161, 12)
        Me.LabelTheNs.TabIndex = 14
        Me.LabelTheNs.Text = "地址经纬度批量解析转换工具"
        '
        'LabelTheVer
        '
        Me.LabelTheVer.AutoSize = True
        Me.LabelTheVer.Location = New System.Drawing.Point(10, 105)
        Me.LabelTheVer.Name = "LabelTheVer"
        Me.LabelTheVer.Size = New System.Drawing.Size(77, 12)
        Me.LabelTheVer.TabIndex = 15
        Me.LabelTheVer.Text = "版本 2.0.0.0"
        '
        'LabelTheCopy
        '
        Me.LabelTheCopy.AutoSize = True
        Me.LabelTheCopy.Location = New System.Drawing.Point(10, 125)
        Me.LabelTheCopy.Name = "LabelTheCopy"
        Me.LabelTheCopy.Size = New System.Drawing.Size(95, 12)
        Me.LabelTheCopy.TabIndex = 16
        Me.LabelTheCopy.Text = "(C) 2015 ElvoVo"
        '
        'LabelTheRight
        '
        Me.LabelTheRight.AutoSize = True
        Me.LabelTheRight.Location = New System.Drawing.Point(10, 145)
        Me.LabelTheRight.Name = "LabelTheRight"
        Me.LabelTheRight.Size = New System.Drawing.Size(89, 12)
        Me.LabelTheRight.TabIndex = 17
        Me.LabelTheRight.Text = "保留所有权利。"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(111, 125)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(131, 12)
        Me.LinkLabel1.TabIndex = 18
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.ElvoVo.example"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(13, 180)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(759, 200)
        Me.TabControl1.TabIndex = 19
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(751, 174)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "免责声明"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowNavigation = False
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(745, 168)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(692, 407)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "确定"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 404)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(581, 12)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "警告：本计算机程序受著作权法和国际条约保护。如未经授权而擅自修改或反汇编本程序(或其中任何部分)，"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 421)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(389, 12)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "将受到严厉的民事和刑事制裁，并将在法律许可的最大限度内受到起诉。"
        '
        'FormHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 442)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.LabelTheRight)
        Me.Controls.Add(Me.LabelTheCopy)
        Me.Controls.Add(Me.LabelTheVer)
        Me.Controls.Add(Me.LabelTheNs)
        Me.Controls.Add(Me.LabelTheN)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelUserMail)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 480)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 480)
        Me.Name = "FormHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "关于 XGeocoding"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelUserMail As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelUID As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelUserMoney As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelAppsID As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelAppsExp As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTheN As System.Windows.Forms.Label
    Friend WithEvents LabelTheNs As System.Windows.Forms.Label
    Friend WithEvents LabelTheVer As System.Windows.Forms.Label
    Friend WithEvents LabelTheCopy As System.Windows.Forms.Label
    Friend WithEvents LabelTheRight As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
