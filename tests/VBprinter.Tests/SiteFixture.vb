Imports System.IO

' Serves examples/WebSite on 127.0.0.1 for the tests of the server controls' jobs, with the README's
' commands (fastcgi-mono-server4 behind nginx), from the first test of the "site" collection to
' the last. A test class takes it by <Collection("site")> and a SiteFixture constructor parameter,
' and fetches site.Url("doc"); the page's script is then ScriptHost.Read(ScriptHost.Fetch(url)).
' The server inherits the test run's DISPLAY (xvfb-run): the server controls hold WinForms controls.
Public Class SiteFixture
    Implements IDisposable

    Private ReadOnly site As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../examples/WebSite"))
    Private ReadOnly port As Integer
    Private ReadOnly prefix As String
    Private ReadOnly fastcgi As Process

    Public Sub New()
        Me.New(8931, Nothing)
    End Sub

    ' Another copy of the site for one test: nginx on port, fastcgi-mono-server4 on port + 1000, and, when
    ' cupsserver is given, the server's CUPS_SERVER (an address where no CUPS answers: a server with no printer).
    Friend Sub New(ByVal port As Integer, ByVal cupsserver As String)
        Me.port = port
        prefix = Path.Combine(Path.GetTempPath(), "vbprinter-site-tests-" & port)
        Directory.CreateDirectory(prefix)
        File.WriteAllText(Path.Combine(prefix, "nginx.conf"), File.ReadAllText(Path.Combine(site, "nginx.conf")).Replace("8931", CStr(port)).Replace("9931", CStr(port + 1000)))
        Nginx("")
        Dim server As New ProcessStartInfo("fastcgi-mono-server4", "--applications=/:" & site & " --socket=tcp:127.0.0.1:" & (port + 1000)) With {.UseShellExecute = False}
        If cupsserver IsNot Nothing Then server.EnvironmentVariables("CUPS_SERVER") = cupsserver
        fastcgi = Process.Start(server)
        Using web As New Net.WebClient
            For tries = 1 To 120
                Try
                    web.DownloadString(Url(""))
                    Return
                Catch ex As Net.WebException When tries < 120
                    Threading.Thread.Sleep(500)
                Catch
                    Dispose()
                    Throw
                End Try
            Next
        End Using
    End Sub

    Public Function Url(ByVal job As String) As String
        Return "http://127.0.0.1:" & port & "/print.aspx?job=" & job
    End Function

    Private Sub Nginx(ByVal signal As String)
        Using p = Process.Start(New ProcessStartInfo("nginx", "-p " & prefix & " -e stderr -c " & Path.Combine(prefix, "nginx.conf") & signal) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("nginx" & signal & " failed (is port " & port & " in use?)")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Nginx(" -s stop")
        fastcgi.Kill()
        fastcgi.WaitForExit()
    End Sub
End Class

<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
