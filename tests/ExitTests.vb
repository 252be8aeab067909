''' <summary>
''' Initialise (F12) and exit: both end the process (syuryou calls End), so the built program runs
''' as a child process in a copy of its folder on the test's display, and xdotool sends the keys.
''' </summary>
Public Class ExitTests
    Implements IDisposable

    Private Shared ReadOnly Started As New List(Of Process)
    Private Shared ReadOnly Copies As New List(Of String)

    ''' <summary>A program left running by a failed test is ended, so it cannot take the next test's keys; then its folder is deleted.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each program In Started
            Try
                program.Kill()
                program.WaitForExit()
            Catch ended As InvalidOperationException
            End Try
        Next
        Started.Clear()
        For Each folder In Copies
            Directory.Delete(folder, True)
        Next
        Copies.Clear()
    End Sub

    <Fact>
    Public Sub Initialise_F12WritesFreshFilesAndQuits()
        Dim dir = CopyProgram()
        Dim control = Path.Combine(dir, "control.dat")
        Dim shipped = File.ReadAllBytes(control)
        Dim played = File.ReadAllLines(control)
        played(4) = " 7"
        File.WriteAllLines(control, played)
        SlotForm.WriteHistory(3, dir)
        Dim window As String = Nothing
        Using program = Launch(dir, window)
            SendKeys(window, "space", "F12")
            Assert.True(program.WaitForExit(20000))
        End Using
        Assert.Equal(shipped, File.ReadAllBytes(control))
        Assert.Equal({" 0"}, File.ReadAllLines(Path.Combine(dir, "rireki.dat")))
        Assert.Equal({"5.01"}, File.ReadAllLines(Path.Combine(dir, "ver.dat")))
    End Sub

    <Fact>
    Public Sub Exit_EscapeThenBackStays_ExitLeavesFiles_SaveAndExitWritesThem()
        Dim dir = CopyProgram()
        Dim control = Path.Combine(dir, "control.dat")
        Dim shipped = File.ReadAllBytes(control)
        Dim window As String = Nothing
        Dim firstDay = CStr(Date.Today)
        Using program = Launch(dir, window)
            SendKeys(window, "space", "Escape", "Right", "Right", "Return")
            Assert.False(program.WaitForExit(1500))
            SendKeys(window, "Escape", "Right", "Return")
            Assert.True(program.WaitForExit(20000))
        End Using
        Assert.Equal(shipped, File.ReadAllBytes(control))
        Using program = Launch(dir, window)
            SendKeys(window, "space", "Escape", "Return")
            Assert.True(program.WaitForExit(20000))
        End Using
        Dim saved = File.ReadAllLines(control)
        Assert.Equal(1000, saved.Length)
        Assert.Contains(saved(15), {firstDay, CStr(Date.Today)})
    End Sub

    <Fact>
    Public Sub Exit_ClosingTheWindowOpensTheExitPanel()
        Using form = SlotForm.Start()
            form.Close()
            Assert.False(form.IsDisposed)
            Assert.Equal({3, 1}, {form.Int("pic_panel_no"), form.Int("syuryou_no")})
        End Using
    End Sub

    Private Shared Function CopyProgram() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "talvovex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Copies.Add(dir)
        For Each file In Directory.GetFiles(SlotForm.Folder)
            IO.File.Copy(file, Path.Combine(dir, Path.GetFileName(file)))
        Next
        SlotForm.RestoreShipped(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Starts the program in dir and waits for its window: a window of its title that was not there
    ''' before. Mono on this host fails to open the X display about one start in twenty or thirty, so
    ''' a start that shows no window is made once more.
    ''' </summary>
    Private Shared Function Launch(dir As String, ByRef window As String) As Process
        For attempt = 1 To 2
            Dim before = Windows()
            Launch = Process.Start(New ProcessStartInfo("mono", "talvovex.exe") With {.WorkingDirectory = dir, .UseShellExecute = False})
            Started.Add(Launch)
            Dim watch = Stopwatch.StartNew()
            Do
                Threading.Thread.Sleep(500)
                window = Windows().Except(before).FirstOrDefault()
            Loop While window Is Nothing AndAlso Not Launch.HasExited AndAlso watch.ElapsedMilliseconds < 30000
            If window IsNot Nothing Then Exit For
            If Not Launch.HasExited Then Launch.Kill()
        Next
        Assert.NotNull(window)
        Threading.Thread.Sleep(1000)
    End Function

    Private Shared Function Windows() As String()
        Return Xdotool("search --name NEW.PEGASUS").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Sub SendKeys(window As String, ParamArray keyNames As String())
        For Each keyName In keyNames
            Xdotool($"key --window {window} {keyName}")
            Threading.Thread.Sleep(400)
        Next
    End Sub

    Private Shared Function Xdotool(arguments As String) As String
        Using run = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Xdotool = run.StandardOutput.ReadToEnd().Trim()
            run.WaitForExit()
        End Using
    End Function
End Class
