Namespace My

    Partial Friend Class MyApplication

        ' The forms' worker threads write to their text boxes while the window thread paints them
        ' (CheckForIllegalCrossThreadCalls is off). Mono's text box is not safe against that and
        ' can throw inside its painting; that one exception must not end the program.
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = Not e.Exception.StackTrace.Contains("WmPaint")
        End Sub

    End Class

End Namespace
