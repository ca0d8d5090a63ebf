Imports System.Web.ui
Imports System.Web
Imports System.IO
''' <summary>
''' Bootstraps startup: a second instance closes itself, and any leftover updater is deleted. If the
''' SQLite library is missing beside the program, the updater is downloaded, launched and the
''' process exits. Otherwise, or when the download or launch fails, it opens FormStart and closes
''' itself.
''' </summary>
Public Class FormStarts

    Private Sub FormStarts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            Me.Close()
            Exit Sub
        End If

        Dim myFilePath As String = Application.StartupPath & "\xGeocodingUpdate.exe"
        Dim myFilePath2 As String = Application.StartupPath & "\System.Data.SQLite.dll"
        If System.IO.File.Exists(myFilePath) Then
            System.IO.File.Delete(myFilePath)
        End If

        ' The updater path runs only while System.Data.SQLite.dll is absent. A failed download is
        ' swallowed, so startup falls through to FormStart.
        If Not System.IO.File.Exists(myFilePath2) Then
            Try
                My.Computer.Network.DownloadFile("http://app.mapupdates.example/updates/1/xGeocodingUpdate.exe", myFilePath, "", "", False, 60000, True)

                If System.IO.File.Exists(myFilePath) Then
                    System.Diagnostics.Process.Start(myFilePath)
                    System.Environment.Exit(0)
                End If

            Catch ex As Exception
            End Try
        End If


        FormStart.Show()
        Me.Close()

    End Sub

End Class
