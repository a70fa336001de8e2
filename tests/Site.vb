' Serves a copy of the site through run.sh, with the tests' own hosts: folder 12345 and host 7
Public Class Site
    Implements IDisposable

    Public ReadOnly Url As String = "http://127.0.0.1:8180/"
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Root As String = AppContext.BaseDirectory
        ' BaseDirectory ends with a slash, which is trimmed so GetDirectoryName climbs one level
        ' on each pass.
        Do Until File.Exists(Path.Combine(Root, "run.sh"))
            Root = Path.GetDirectoryName(Root.TrimEnd("/"c))
        Loop
        Dim Folder As String = Directory.CreateTempSubdirectory().FullName
        Process.Start("cp", {"-r", Path.Combine(Root, "src") & "/.", Folder}).WaitForExit()
        ' Only the temporary copy's Hosts.xml is overwritten.
        File.WriteAllText(Path.Combine(Folder, "App_Data", "Hosts.xml"), "<Hosts><HostFolder ID=""12345"" /><Host ID=""7"" /></Hosts>")
        Server = Process.Start("bash", {Path.Combine(Root, "run.sh"), Folder, "8180"})
        Using Client As New HttpClient()
            ' 240 polls 500 ms apart allow about two minutes for startup.
            For i As Integer = 1 To 240
                Try
                    If Client.GetAsync(Url & "styles.css").Result.IsSuccessStatusCode Then Return
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(500)
            Next
        End Using
        ' Killing the whole process tree also stops the server that bash started.
        Dispose()
        Throw New TimeoutException("the site did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill(True)
    End Sub

End Class
