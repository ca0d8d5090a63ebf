''' <summary>
''' Folders and files the tests make for themselves.
''' </summary>
Public Module TestFiles

    Public Function NewFolder() As String
        Dim t_dir As String = Path.Combine(Path.GetTempPath(), "xgeo_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(t_dir)
        Return t_dir
    End Function

End Module
