<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportTxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMapKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMyLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelps = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelTask = New System.Windows.Forms.Label()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.TextBoxMsg = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.ToolStripMenuItemTask, Me.ToolStripMenuItemSet, Me.ToolStripMenuItemHelps})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 25)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItemFile
        '
        Me.ToolStripMenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNew, Me.ToolStripMenuItemImportTxt, Me.ToolStripMenuItemImportExcel, Me.ToolStripMenuItemOpen})
        Me.ToolStripMenuItemFile.Name = "ToolStripMenuItemFile"
        Me.ToolStripMenuItemFile.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItemFile.Text = "文件"
        '
        'ToolStripMenuItemNew
        '
        Me.ToolStripMenuItemNew.Name = "ToolStripMenuItemNew"
        Me.ToolStripMenuItemNew.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemNew.Text = "新建空白任务"
        '
        'ToolStripMenuItemImportTxt
        '
        Me.ToolStripMenuItemImportTxt.Name = "ToolStripMenuItemImportTxt"
        Me.ToolStripMenuItemImportTxt.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemImportTxt.Text = "导入文本文件 (txt/csv)"
        '
        'ToolStripMenuItemImportExcel
        '
        Me.ToolStripMenuItemImportExcel.Name = "ToolStripMenuItemImportExcel"
        Me.ToolStripMenuItemImportExcel.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemImportExcel.Text = "导入 Excel"
        '
        'ToolStripMenuItemOpen
        '
        Me.ToolStripMenuItemOpen.Name = "ToolStripMenuItemOpen"
        Me.ToolStripMenuItemOpen.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemOpen.Text = "打开任务文件"
        '
        'ToolStripMenuItemTask
        '
        Me.ToolStripMenuItemTask.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemConfig, Me.ToolStripMenuItemExport, Me.ToolStripMenuItemStart})
        Me.ToolStripMenuItemTask.Name = "ToolStripMenuItemTask"
        Me.ToolStripMenuItemTask.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItemTask.Text = "任务"
        '
        'ToolStripMenuItemConfig
        '
        Me.ToolStripMenuItemConfig.Name = "ToolStripMenuItemConfig"
        Me.ToolStripMenuItemConfig.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemConfig.Text = "任务设置"
        '
        'ToolStripMenuItemExport
        '
        Me.ToolStripMenuItemExport.Name = "ToolStripMenuItemExport"
        Me.ToolStripMenuItemExport.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemExport.Text = "导出数据"
        '
        'ToolStripMenuItemStart
        '
        Me.ToolStripMenuItemStart.Name = "ToolStripMenuItemStart"
        Me.ToolStripMenuItemStart.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemStart.Text = "开始解析"
        '
        'ToolStripMenuItemSet
        '
        Me.ToolStripMenuItemSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMapKey, Me.ToolStripMenuItemMyLogin})
        Me.ToolStripMenuItemSet.Name = "ToolStripMenuItemSet"
        Me.ToolStripMenuItemSet.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItemSet.Text = "设置"
        '
        'ToolStripMenuItemMapKey
        '
        Me.ToolStripMenuItemMapKey.Name = "ToolStripMenuItemMapKey"
        Me.ToolStripMenuItemMapKey.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemMapKey.Text = "地图 API Key"
        '
        'ToolStripMenuItemMyLogin
        '
        Me.ToolStripMenuItemMyLogin.Name = "ToolStripMenuItemMyLogin"
        Me.ToolStripMenuItemMyLogin.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemMyLogin.Text = "登录"
        '
        'ToolStripMenuItemHelps
        '
        Me.ToolStripMenuItemHelps.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHelp, Me.ToolStripMenuItemTest})
        Me.ToolStripMenuItemHelps.Name = "ToolStripMenuItemHelps"
        Me.ToolStripMenuItemHelps.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItemHelps.Text = "帮助"
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        Me.ToolStripMenuItemHelp.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemHelp.Text = "帮助 / 关于"
        '
        'ToolStripMenuItemTest
        '
        Me.ToolStripMenuItemTest.Name = "ToolStripMenuItemTest"
        Me.ToolStripMenuItemTest.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemTest.Text = "测试工具"
        '
        'LabelTask
        '
        Me.LabelTask.AutoSize = True
        Me.LabelTask.Location = New System.Drawing.Point(12, 34)
        Me.LabelTask.Name = "LabelTask"
        Me.LabelTask.TabIndex = 1
        Me.LabelTask.Text = "任务文件: 无"
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(12, 54)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.TabIndex = 2
        Me.LabelUser.Text = "账户: 未登录"
        '
        'TextBoxMsg
        '
        Me.TextBoxMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMsg.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxMsg.Location = New System.Drawing.Point(12, 76)
        Me.TextBoxMsg.Multiline = True
        Me.TextBoxMsg.Name = "TextBoxMsg"
        Me.TextBoxMsg.ReadOnly = True
        Me.TextBoxMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxMsg.Size = New System.Drawing.Size(760, 450)
        Me.TextBoxMsg.TabIndex = 3
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(537, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "就绪"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(15, 17)
        Me.ToolStripStatusLabel2.Text = "0"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(15, 17)
        Me.ToolStripStatusLabel3.Text = "0"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "任务文件 (*_geo.db)|*_geo.db|SQLite (*.db)|*.db"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TextBoxMsg)
        Me.Controls.Add(Me.LabelUser)
        Me.Controls.Add(Me.LabelTask)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormMain"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMapKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMyLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelTask As System.Windows.Forms.Label
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents TextBoxMsg As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
