''' <summary>Help and version check: Help (F2) → "VER.確認" against the version-server stand-in on 127.0.0.1, reached through the proxy setting.</summary>
Public Class HelpTests
    Implements IDisposable

    ''' <summary>
    ''' Captured when the test class is built, so Dispose can put back the process-wide proxy that
    ''' the test replaces.
    ''' </summary>
    Private ReadOnly oldProxy As IWebProxy = WebRequest.DefaultWebProxy

    ''' <summary>The proxy setting is the whole test process's: the one from before the test is put back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        WebRequest.DefaultWebProxy = oldProxy
    End Sub

    <Fact>
    Public Sub VersionCheck_SameVersion_NewerVersion_NoServer()
        ' Port 0 lets the system pick a free port, and the listener is stopped at once so
        ' verserver can bind that port.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim verFile = Path.GetTempFileName()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port & "/")
        Using form = SlotForm.Start()
            Dim server = Process.Start(New ProcessStartInfo("mono", $"verserver.exe {port} ""{verFile}""") With {
                .UseShellExecute = False, .WorkingDirectory = SlotForm.Folder, .RedirectStandardOutput = True})
            Try
                ' Blocks until verserver prints its serving line, which it does only after its
                ' listener has started.
                server.StandardOutput.ReadLine()
                File.WriteAllText(verFile, "5.01" & vbCrLf)
                ' The same version as the program's answers 1, and a newer one answers 2.
                Assert.Equal(1, CheckVersion(form))
                Assert.Equal("5.01", form.Field(Of String)("ver_new"))
                File.WriteAllText(verFile, "5.02" & vbCrLf)
                Assert.Equal(2, CheckVersion(form))
                Assert.Equal("5.02", form.Field(Of String)("ver_new"))
            Finally
                server.Kill()
                server.WaitForExit()
            End Try
            ' With the server killed, nothing listens on the proxy port, and the check reports 3.
            Assert.Equal(3, CheckVersion(form))
        End Using
    End Sub

    Private Shared Function CheckVersion(form As SlotForm) As Integer
        ' F2 opens the help panel (5), two Lefts move to the version-check choice and Enter runs
        ' it; the last F2 closes the panel so the next call starts from the main screen.
        form.Key(Keys.F2)
        Assert.Equal(5, form.Int("pic_panel_no"))
        form.Key(Keys.Left)
        form.Key(Keys.Left)
        form.Key(Keys.Enter)
        CheckVersion = form.Int("internet_vercheck_no")
        form.Key(Keys.F2)
    End Function
End Class
