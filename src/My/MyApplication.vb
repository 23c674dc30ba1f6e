Namespace My

    Partial Friend Class MyApplication

        Friend StartFile As String = ""

        ''' <summary>
        ''' Startup fires only in the first instance, since this app is single-instance.
        ''' </summary>
        Friend Sub StartFromFile(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim arg As String
            Try
                If e.CommandLine IsNot Nothing Then
                    For Each arg In e.CommandLine
                        ' Each argument gets a trailing space, e.g. "a.txt b.txt ".
                        StartFile = StartFile + arg + " "
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' A second start hands its command line here: its files open in the running main window
        ''' as the first start's do.
        ''' </summary>
        Private Sub StartFromNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            StartFile = ""
            StartFromFile(sender, New Microsoft.VisualBasic.ApplicationServices.StartupEventArgs(e.CommandLine))
            My.Forms.MainForm.OpenStartFiles()
        End Sub

    End Class
End Namespace
