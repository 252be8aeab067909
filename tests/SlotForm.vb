<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's own form, shown as the program shows it, with keys and clicks raised on it as a
''' user's would be and its game run by its own Timer_control_tick. Private state is read and set
''' by reflection.
''' </summary>
Friend Class SlotForm
    Inherits Global.talvovex.talvovex

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private Shared thrown As Exception

    ''' <summary>An exception that Windows Forms caught in the form's handlers, or Nothing.</summary>
    Public Shared Function TakeError() As Exception
        TakeError = thrown
        thrown = Nothing
    End Function

    Shared Sub New()
        AddHandler Application.ThreadException, Sub(sender, e) thrown = e.Exception
    End Sub

    ''' <summary>The program's folder, where it reads and writes control.dat and rireki.dat.</summary>
    Public Shared ReadOnly Property Folder As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    ''' <summary>Puts back the data files as shipped (then lets prepare change them), shows the form and stops its timer so only Tick runs the game.</summary>
    Public Shared Function Start(Optional closeTitle As Boolean = True, Optional prepare As Action = Nothing) As SlotForm
        RestoreShipped(Folder)
        prepare?.Invoke()
        Dim form As New SlotForm()
        form.Show()
        If thrown IsNot Nothing Then Throw TakeError()
        form.Field(Of System.Windows.Forms.Timer)("timer_control").Stop()
        If closeTitle Then form.Key(Keys.Enter)
        Return form
    End Function

    ''' <summary>Puts control.dat and rireki.dat into dir as the program ships them (the build copies them into shipped/).</summary>
    Public Shared Sub RestoreShipped(dir As String)
        For Each fileName In {"control.dat", "rireki.dat"}
            File.Copy(IO.Path.Combine(Folder, "shipped", fileName), IO.Path.Combine(dir, fileName), True)
        Next
    End Sub

    ''' <summary>Presses a key and holds it for about 100 ms of ticks, as a user's finger would.</summary>
    Public Sub Key(k As Keys)
        OnKeyDown(New KeyEventArgs(k))
        Hold()
        OnKeyUp(New KeyEventArgs(k))
    End Sub

    Private Sub Hold()
        Dim watch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < 100
            Tick()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Plays one game as a user would: Space bets (three coins, one in a JAC game), Ctrl starts the
    ''' reels, and each stop key is pressed when its reel shows the given position; then waits for
    ''' the payout to end. afterLottery runs once the start lottery has set the game's state.
    ''' </summary>
    Public Sub PlayGame(left As Integer, middle As Integer, right As Integer, Optional afterLottery As Action = Nothing, Optional waitPayout As Boolean = True)
        Dim bet = If(Int("jac_game_flg") = 0, 3, 1)
        Key(Keys.Space)
        TickUntil(Function() Int("maisu_tounyu") >= bet)
        Key(Keys.ControlKey)
        Dim stops = {Keys.None, Keys.Left, Keys.Down, Keys.Right}
        Dim targets = {0, left, middle, right}
        TickUntil(Function() Int("reel_coin_flg") = 0)
        afterLottery?.Invoke()
        For reel = 1 To 3
            Dim r = reel
            TickUntil(Function() Int("reel_coin_flg") = 0 AndAlso Field(Of Integer())("reel_ichi")(r) = targets(r))
            Key(stops(r))
        Next
        If waitPayout Then TickUntil(Function() Int("game_end_flg") = 1 AndAlso Int("haraidashi_maisu_flg") = 0 AndAlso Int("flg_coin_haraidashi") = 0)
    End Sub

    Public Sub ClickAt(x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        OnMouseDown(New MouseEventArgs(button, 1, x, y, 0))
        Hold()
        OnMouseUp(New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>Clicks the middle of hit rectangle n as the program lays it out (window_x1/x2/y1/y2).</summary>
    Public Sub ClickRect(n As Integer)
        Dim y = Field(Of Integer())("window_y1")(n) + Field(Of Integer())("window_y2")(n)
        ClickAt((Field(Of Integer())("window_x1")(n) + Field(Of Integer())("window_x2")(n)) \ 2, y \ 2 + Int("hyouji_y_rate"))
    End Sub

    ''' <summary>Writes a history file of the given number of rows in the program's format.</summary>
    Public Shared Sub WriteHistory(rows As Integer, Optional dir As String = Nothing)
        Dim lines As New List(Of String) From {Str(rows)}
        For row = 1 To rows
            Dim first = row * 100
            lines.AddRange(Enumerable.Range(1, 20).Select(Function(column) Str(first + column)))
        Next
        File.WriteAllLines(IO.Path.Combine(If(dir, Folder), "rireki.dat"), lines)
    End Sub

    Public Sub Tick(Optional times As Integer = 1)
        For i = 1 To times
            [Call]("Timer_control_tick", Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>Ticks every 5 ms until the condition holds; fails after the timeout.</summary>
    Public Sub TickUntil(condition As Func(Of Boolean), Optional timeoutMs As Integer = 20000)
        Dim watch = Stopwatch.StartNew()
        Do Until condition()
            If watch.ElapsedMilliseconds > timeoutMs Then Throw New TimeoutException("condition not reached")
            Tick()
            Thread.Sleep(5)
        Loop
    End Sub

    Public Function Field(Of T)(name As String) As T
        Dim type = GetType(Global.talvovex.talvovex)
        Dim member As Object = If(CObj(type.GetField(name, Flags)), type.GetProperty(name, Flags))
        Return CType(member.GetValue(Me), T)
    End Function

    Public Function Int(name As String) As Integer
        Return Field(Of Integer)(name)
    End Function

    Public Sub SetField(name As String, value As Object)
        GetType(Global.talvovex.talvovex).GetField(name, Flags).SetValue(Me, value)
    End Sub

    Public Function [Call](name As String, ParamArray args As Object()) As Object
        Return GetType(Global.talvovex.talvovex).GetMethod(name, Flags).Invoke(Me, args)
    End Function
End Class
