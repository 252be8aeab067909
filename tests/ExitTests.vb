''' <summary>
''' Jobs 20 and 23: both end the process (syuryou calls End), so the built program runs as a child
''' process in a copy of its folder on the test's display, and xdotool sends the keys.
''' </summary>
Public Class ExitTests
    Implements IDisposable

    Private Shared ReadOnly Started As New List(Of Process)

    ''' <summary>A program left running by a failed test is ended, so it cannot take the next test's keys.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each program In Started
            Try
                program.Kill()
            Catch ended As InvalidOperationException
            End Try
        Next
        Started.Clear()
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
        Assert.Equal(CStr(Date.Today), saved(15))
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
        For Each file In Directory.GetFiles(SlotForm.Folder)
            IO.File.Copy(file, Path.Combine(dir, Path.GetFileName(file)))
        Next
        SlotForm.RestoreShipped(dir)
        Return dir
    End Function

    ''' <summary>Starts the program in dir and waits for its window: a window of its title that was not there before.</summary>
    Private Shared Function Launch(dir As String, ByRef window As String) As Process
        Dim before = Windows()
        Launch = Process.Start(New ProcessStartInfo("mono", "talvovex.exe") With {.WorkingDirectory = dir, .UseShellExecute = False})
        Started.Add(Launch)
        Dim watch = Stopwatch.StartNew()
        Do
            Threading.Thread.Sleep(500)
            window = Windows().Except(before).FirstOrDefault()
        Loop While window Is Nothing AndAlso watch.ElapsedMilliseconds < 30000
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
