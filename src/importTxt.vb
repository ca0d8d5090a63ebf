''' <summary>
''' Lets the user pick a text file, checks that its first non-empty line contains the delimiter
''' chosen in ComboBox1, and hands the file on. On success the choice is written into the shared
''' myTasksTemp and myFilePaths before the form closes. The close handler then uses
''' myTasksTemp.TempFiles to decide whether to open the main form's task-creation view.
''' </summary>
Public Class importTxt

    Public Sub openFiles()
        TextBoxMsg.Text = ""
        Application.DoEvents()
        '--
        Dim myFileName As String
        myFileName = TextBoxFiles.Text
        If Not myFileName = "" Then
            ' Drops the last backslash and everything after it, leaving the folder, so
            ' "C:\data\a.txt" becomes "C:\data".
            myFileName = System.Text.RegularExpressions.Regex.Replace(myFileName, "(.[^\\]*)$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If
        ' A previously recorded import path that still exists overrides the folder taken from the
        ' text box.
        If Not myFilePaths.Import Is Nothing Then
            If System.IO.File.Exists(myFilePaths.Import) Then
                myFileName = myFilePaths.Import
                myFileName = System.Text.RegularExpressions.Regex.Replace(myFileName, "(.[^\\]*)$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
        End If
        If myFileName = "" Then
            myFileName = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
        End If
        OpenFileDialog1.InitialDirectory = Trim(myFileName)
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim mySelectFile As String
            mySelectFile = OpenFileDialog1.FileName
            If System.IO.File.Exists(mySelectFile) Then
                TextBoxFiles.Text = mySelectFile
                TextBoxMsg.Text = ""
                ButtonNext.Focus()
                Exit Sub
            End If
            ' The message is stamped with the current time, so repeated failures remain
            ' distinguishable.
            TextBoxMsg.Text = Now() & " 目标文件不存在。请重新选择！"
        End If
        ButtonSelects.Focus()
    End Sub

    Private Sub ButtonSelects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelects.Click
        Call openFiles()
    End Sub

    Private Sub importTxt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
        ' TempFiles is set only by a successful ButtonNext_Click, so a cancelled or failed import
        ' skips the task view.
        If Not myTasksTemp.TempFiles Is Nothing Then
            FormMain.showFormTaskCreates()
        End If
        GC.Collect()
    End Sub

    Private Sub importTxt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A fresh taskPros on each load keeps values from an earlier import out of this one.
        myTasksTemp = New taskPros
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        If TextBoxFiles.Text = "" Then
            Exit Sub
        End If
        '--
        If System.IO.File.Exists(TextBoxFiles.Text) Then
            Dim mySpl As Boolean = False
            Dim myStreamReader As New System.IO.StreamReader(TextBoxFiles.Text, System.Text.Encoding.Default)
            Dim myString As String
            ' Only the first non-empty line is tested, so an empty or blank file leaves mySpl
            ' False and shows the delimiter message.
            While myStreamReader.Peek >= 0
                myString = myStreamReader.ReadLine
                If Not myString = "" Then
                    mySpl = XCommons.isTest("\" & ComboBox1.Text, myString, False)
                    Exit While
                End If
            End While
            myStreamReader.Close()
            myStreamReader.Dispose()
            '--
            If mySpl Then
                myFilePaths.Import = TextBoxFiles.Text
                '--
                myTasksTemp.TempFiles = TextBoxFiles.Text
                myTasksTemp.SourceType = "txt"
                myTasksTemp.SourceFiles = TextBoxFiles.Text
                myTasksTemp.txtFilter = ComboBox1.Text
                Me.Close()
            Else
                TextBoxMsg.Text = "分隔符不正确。请检查是否只有一列，至少有二列才有分隔符。"
            End If
        Else
            TextBoxMsg.Text = "文件不存在"
        End If
        '--
    End Sub

End Class
