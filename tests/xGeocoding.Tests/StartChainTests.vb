''' <summary>
''' The start chain: a task file made by FormCreates is what theMyPros.readTasksConfig reads.
''' </summary>
Public Class StartChainTests

    <Fact>
    Public Sub BlankTaskFileIsReadBackBySettings()
        ' Only files is set on a fresh myTasksTemp, so FormCreates makes a blank task file at that
        ' path.
        theMyPros.myTasksTemp = New theMyPros.taskPros
        theMyPros.myTasksTemp.files = Path.Combine(TestFiles.NewFolder(), "blank_geo.db")
        Using f As New FormCreates
            f.taskCreateFiles()
        End Using
        theMyPros.myTasks = New theMyPros.taskPros
        theMyPros.myTasks.files = theMyPros.myTasksTemp.files

        ' Read back, the blank file has no source column chosen: -1 for each one and Configs
        ' False.
        Assert.Equal(1, theMyPros.readTasksConfig())
        Assert.Equal(-1, theMyPros.myTasks.SourceLatLng)
        Assert.Equal("", theMyPros.myTasks.SourceType)
        Assert.False(theMyPros.myTasks.Configs)
        Assert.Equal(New Integer() {-1, -1, -1, -1, -1}, theMyPros.myTasks.ExportLatLng)
    End Sub

End Class
