' Handles keyboard input, window closing and resizing, and the stopwatch-paced auto_play and
' morning_uchikomi routines for the form. talvovex_KeyDown stores the key and hands it to a
' handler chosen by pic_panel_no. The handlers for panels 1 to 7 first run sentaku_sub for the
' shared shortcut keys, then handle their own keys. auto_play acts only when enough time has
' passed on stop_w21 or stop_w19, so it makes progress through repeated calls: auto_play_modori
' releases pressed controls, then the sousa routines insert coins, start the reels and stop them.
' control_maxbet fills the bet on stop_w46 after space_play raises flg_maxbet, and all of these
' branch on jac_game_flg and the combined count coin_cnt + maisu_tounyu.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Plays coin.wav from file_directry through the MCI alias coinsound, and only when sound_no is
    ''' 2; flg_haraidashi_coin_sound records that the alias was opened, so haraidashi_coin_sound_off
    ''' knows to stop and close it.
    ''' </summary>
    Private Sub haraidashi_coin_sound_on()
        If sound_no <> 2 Then
            Exit Sub
        End If
        ' A nonzero return means the open failed, for example while the coinsound alias is still
        ' open from an earlier call, so nothing plays and the flag keeps its old value.
        If mciSendString("open """ & file_directry & "\coin.wav"" alias coinsound", Nothing, 0, System.IntPtr.Zero) <> 0 Then
            Exit Sub
        End If
        Call mciSendString("play coinsound", Nothing, 0, System.IntPtr.Zero)
        flg_haraidashi_coin_sound = 1
    End Sub
    ''' <summary>
    ''' Stops and closes coinsound only if the on routine opened it; resetting the flag keeps a
    ''' second call from sending commands to an alias that is already closed.
    ''' </summary>
    Private Sub haraidashi_coin_sound_off()
        If flg_haraidashi_coin_sound <> 1 Then
            Exit Sub
        End If
        Call mciSendString("stop coinsound", Nothing, 0, System.IntPtr.Zero)
        Call mciSendString("close coinsound", Nothing, 0, System.IntPtr.Zero)
        flg_haraidashi_coin_sound = 0
    End Sub
    ''' <summary>
    ''' Called repeatedly while flg_maxbet is 1, it adds one coin per call, spaced by stop_w46,
    ''' until the bet is full. While the flag is off, the stopwatch is kept restarted, so the first
    ''' coin is timed from the moment the flag is raised.
    ''' </summary>
    Private Sub control_maxbet()
        With stop_w46
            If flg_maxbet <> 1 Then
                .Restart()
                Exit Sub
            End If
            ' Outside JAC the bet fills to 3. With 0 counted, the first coin goes in once any time
            ' has passed, and the second and third each wait more than 125 ms; the third also
            ' clears the flag. Example: starting from 0, coins land at about 0, 125 and 250 ms.
            If jac_game_flg = 0 Then
                Select Case coin_cnt + maisu_tounyu
                    Case 0
                        If .ElapsedMilliseconds <= 0 Then
                            Exit Sub
                        End If
                        Call coin_in_set()
                        .Restart()
                        Exit Sub
                    Case 1
                        If .ElapsedMilliseconds <= 125 Then
                            Exit Sub
                        End If
                        Call coin_in_set()
                        .Restart()
                        Exit Sub
                    Case 2
                        If .ElapsedMilliseconds <= 125 Then
                            Exit Sub
                        End If
                        Call coin_in_set()
                        flg_maxbet = 0
                        .Restart()
                        Exit Sub
                    ' A count of 3 or more leaves nothing to add, so only the stopwatch is
                    ' restarted.
                    Case Else
                        .Restart()
                        Exit Sub
                End Select
            End If
            ' During JAC the bet is a single coin, so one insertion clears flg_maxbet.
            Select Case coin_cnt + maisu_tounyu
                Case 0
                    If .ElapsedMilliseconds <= 0 Then
                        Exit Sub
                    End If
                    Call coin_in_set()
                    flg_maxbet = 0
                    .Restart()
                    Exit Sub
                Case Else
                    .Restart()
                    Exit Sub
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Nothing happens while haraidashi_maisu_flg, flg_coin_haraidashi or big_riset_no is nonzero.
    ''' Otherwise the routine stops the next reel if the reels are spinning, starts them if the bet
    ''' is full, or raises flg_maxbet so that control_maxbet fills the bet first.
    ''' </summary>
    Private Sub space_play()
        If (haraidashi_maisu_flg <> 0) Or (flg_coin_haraidashi <> 0) Or (big_riset_no <> 0) Then
            Exit Sub
        End If
        If jac_game_flg = 0 Then
            If reel_start_flg <> 0 Then
                Call space_play_stop_button_sub()
                Exit Sub
            End If
            ' A full bet is 3 outside JAC and 1 during JAC. Below that, Space only arms
            ' control_maxbet, and a later Space press, accepted once the flag clears, starts the
            ' reels.
            If coin_cnt + maisu_tounyu < 3 Then
                flg_maxbet = 1
                Exit Sub
            End If
            Call start_on_set()
            Exit Sub
        End If
        ' During JAC, spinning reels with nothing counted get a coin instead of a stop press.
        If reel_start_flg <> 0 Then
            If coin_cnt + maisu_tounyu <> 0 Then
                Call space_play_stop_button_sub()
                Exit Sub
            End If
            Call coin_in_set()
            Exit Sub
        Else
            If coin_cnt + maisu_tounyu < 1 Then
                flg_maxbet = 1
                Exit Sub
            End If
            Call start_on_set()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Presses the stop button of the first reel, in the order set by flg_stop_jyunjyo, that has
    ''' neither reel_teishi_flg nor reel_teishi_no set; loop_start, loop_end and loop_step are all
    ''' indexed by that same value.
    ''' </summary>
    Private Sub space_play_stop_button_sub()
        Dim loop1 As Integer
        For loop1 = loop_start(flg_stop_jyunjyo) To loop_end(flg_stop_jyunjyo) Step loop_step(flg_stop_jyunjyo)
            If reel_teishi_flg(loop1) <> 0 Then
                Continue For
            End If
            If reel_teishi_no(loop1) <> 0 Then
                Continue For
            End If
            flg_stop_button(loop1) = 1
            stop_button_reel_no = loop1
            Call stop_button_on_set()
            ' Setting the counter to the end value makes Next step past it, so the loop exits
            ' after one button is pressed, whether the step is positive or negative.
            loop1 = loop_end(flg_stop_jyunjyo)
        Next loop1
    End Sub
    ''' <summary>
    ''' auto_play_modori runs first, so controls pressed on an earlier call are let go before this
    ''' call's next action.
    ''' </summary>
    Private Sub auto_play()
        Call auto_play_modori()
        Call auto_play_sousa()
    End Sub
    ''' <summary>
    ''' Releases held controls once more than 150 ms have passed on stop_w21. The auto-play start
    ''' and stop presses restart stop_w21, so each control stays down for about 150 ms.
    ''' </summary>
    Private Sub auto_play_modori()
        Dim loop1 As Integer
        With stop_w21
            If flg_start = 1 Then
                If .ElapsedMilliseconds > 150 Then
                    Call start_off_set()
                    .Restart()
                End If
            End If
            For loop1 = 3 To 1 Step -1
                If flg_stop_button(loop1) <> 1 Then
                    Continue For
                End If
                ' Each release restarts stop_w21, so at most one stop button is released per call,
                ' scanning from reel 3 down. Releasing the start in the same call also holds back
                ' any button release for another 150 ms.
                If .ElapsedMilliseconds <= 150 Then
                    Continue For
                End If
                Call stop_button_off_set()
                .Restart()
            Next loop1
        End With
    End Sub
    Private Sub auto_play_sousa()
        If jac_game_flg = 0 Then
            Call auto_play_sousa_tsujyou_big()
            Exit Sub
        End If
        Call auto_play_sousa_jac()
    End Sub
    ''' <summary>
    ''' While any blocking state is set, stop_w19 is held at zero, so every delay below counts from
    ''' the moment that state clears.
    ''' </summary>
    Private Sub auto_play_sousa_tsujyou_big()
        With stop_w19
            If haraidashi_maisu_flg <> 0 Or flg_coin_haraidashi <> 0 Or big_riset_no <> 0 Then
                .Restart()
                Exit Sub
            End If
            If reel_start_flg <> 0 Then
                Call auto_play_reel_stop()
                Exit Sub
            End If
            ' With a full bet the reels start after 500 ms. stop_w21 is restarted too, so
            ' auto_play_modori releases the start 150 ms later; for example, a third coin at time
            ' 0 gives a start at about 500 ms and a release at about 650 ms.
            If coin_cnt + maisu_tounyu >= 3 Then
                If .ElapsedMilliseconds <= 500 Then
                    Exit Sub
                End If
                Call start_on_set()
                .Restart()
                stop_w21.Restart()
                Exit Sub
            End If
            ' With one or two coins counted, the next coin waits more than 125 ms; with none
            ' counted, it goes in as soon as any time has passed.
            If coin_cnt + maisu_tounyu <> 0 Then
                If .ElapsedMilliseconds <= 125 Then
                    Exit Sub
                End If
                Call coin_in_set()
                .Restart()
                Exit Sub
            End If
            If .ElapsedMilliseconds <= 0 Then
                Exit Sub
            End If
            Call coin_in_set()
            .Restart()
        End With
    End Sub
    ''' <summary>
    ''' The JAC variant does not check big_riset_no and needs only one coin before starting.
    ''' </summary>
    Private Sub auto_play_sousa_jac()
        With stop_w19
            If (haraidashi_maisu_flg <> 0) Or flg_coin_haraidashi <> 0 Then
                .Restart()
                Exit Sub
            End If
            ' While the reels spin, the stop sequence runs only if a coin is counted; otherwise a
            ' coin is added first, 125 ms after the last action.
            If reel_start_flg <> 0 Then
                If coin_cnt + maisu_tounyu <> 0 Then
                    Call auto_play_reel_stop()
                    Exit Sub
                End If
                If .ElapsedMilliseconds <= 125 Then
                    Exit Sub
                End If
                Call coin_in_set()
                .Restart()
                Exit Sub
            End If
            If coin_cnt + maisu_tounyu <> 0 Then
                If .ElapsedMilliseconds <= 500 Then
                    Exit Sub
                End If
                Call start_on_set()
                .Restart()
                stop_w21.Restart()
                Exit Sub
            End If
            If .ElapsedMilliseconds <= 0 Then
                Exit Sub
            End If
            Call coin_in_set()
            .Restart()
        End With
    End Sub
    ''' <summary>
    ''' New auto-play targets are drawn only when auto_no is nonzero.
    ''' </summary>
    Private Sub auto_play_stop_ichi_set()
        If auto_no = 0 Then
            Exit Sub
        End If
        Call auto_play_ichi_rnd()
    End Sub
    ''' <summary>
    ''' Only the first reel not yet stopped, in the flg_stop_jyunjyo order, is examined. Its stop is
    ''' pressed once more than 250 ms have passed and reel_ichi has reached its auto_play_ichi
    ''' target; otherwise nothing happens until a later call.
    ''' </summary>
    Private Sub auto_play_reel_stop()
        Dim loop1 As Integer
        With stop_w19
            For loop1 = loop_start(flg_stop_jyunjyo) To loop_end(flg_stop_jyunjyo) Step loop_step(flg_stop_jyunjyo)
                If reel_teishi_flg(loop1) <> 0 Then
                    Continue For
                End If
                If .ElapsedMilliseconds > 250 Then
                    If reel_ichi(loop1) = auto_play_ichi(loop1) Then
                        Call auto_play_stop_button_sub(loop1)
                        .Restart()
                    End If
                End If
                ' The loop breaks after the first unstopped reel whether or not it was pressed, so
                ' a later reel is never stopped before an earlier one.
                loop1 = loop_end(flg_stop_jyunjyo)
            Next loop1
        End With
    End Sub
    ''' <summary>
    ''' Fills auto_play_ichi(1 to 3) from the JAC flag and yakujyoutai_no. Random targets use
    ''' Floor(Rnd * 21) + 1, which gives 1 to 21 because Rnd returns values from 0 up to, but not
    ''' including, 1.
    ''' </summary>
    Private Sub auto_play_ichi_rnd()
        If jac_game_flg <> 0 Then
            auto_play_ichi(1) = 17
            auto_play_ichi(2) = 21
            auto_play_ichi(3) = 21
            Exit Sub
        End If
        Select Case yakujyoutai_no
            Case 0
                auto_play_ichi(1) = 21
                auto_play_ichi(2) = 21
                auto_play_ichi(3) = 21
            Case 1
                ' Floor(Rnd * 10) + 1 equals 1 only when Rnd is below 0.1, so the fixed set is
                ' chosen about one time in ten and three independent random positions otherwise.
                If CInt(Math.Floor(Rnd() * 10)) + 1 = 1 Then
                    auto_play_ichi(1) = 8
                    auto_play_ichi(2) = 13
                    auto_play_ichi(3) = 1
                Else
                    auto_play_ichi(1) = CInt(Math.Floor(Rnd() * 21)) + 1
                    auto_play_ichi(2) = CInt(Math.Floor(Rnd() * 21)) + 1
                    auto_play_ichi(3) = CInt(Math.Floor(Rnd() * 21)) + 1
                End If
            Case 2
                If CInt(Math.Floor(Rnd() * 10)) + 1 = 1 Then
                    auto_play_ichi(1) = 15
                    auto_play_ichi(2) = 19
                    auto_play_ichi(3) = 19
                Else
                    auto_play_ichi(1) = CInt(Math.Floor(Rnd() * 21)) + 1
                    auto_play_ichi(2) = CInt(Math.Floor(Rnd() * 21)) + 1
                    auto_play_ichi(3) = CInt(Math.Floor(Rnd() * 21)) + 1
                End If
            Case 3
                auto_play_ichi(1) = 21
                auto_play_ichi(2) = 21
                auto_play_ichi(3) = 21
            Case 4
                auto_play_ichi(1) = 8
                auto_play_ichi(2) = 13
                auto_play_ichi(3) = 1
            ' Case 7 fixes only the first reel and randomizes the other two, while case 8
            ' randomizes all three. Unlisted values, including 5 and 6, get the same fixed targets
            ' as cases 0 and 3.
            Case 7
                auto_play_ichi(1) = 21
                auto_play_ichi(2) = CInt(Math.Floor(Rnd() * 21)) + 1
                auto_play_ichi(3) = CInt(Math.Floor(Rnd() * 21)) + 1
            Case 8
                auto_play_ichi(1) = CInt(Math.Floor(Rnd() * 21)) + 1
                auto_play_ichi(2) = CInt(Math.Floor(Rnd() * 21)) + 1
                auto_play_ichi(3) = CInt(Math.Floor(Rnd() * 21)) + 1
            Case Else
                auto_play_ichi(1) = 21
                auto_play_ichi(2) = 21
                auto_play_ichi(3) = 21
        End Select
    End Sub
    ''' <summary>
    ''' Presses one reel's stop and restarts both stopwatches: stop_w21 so that auto_play_modori
    ''' releases the button 150 ms later, and stop_w19 so that the next reel waits another 250 ms.
    ''' loop1 is passed by reference but not changed here.
    ''' </summary>
    Private Sub auto_play_stop_button_sub(ByRef loop1 As Integer)
        flg_stop_button(loop1) = 1
        stop_button_reel_no = loop1
        Call stop_button_on_set()
        stop_w19.Restart()
        stop_w21.Restart()
    End Sub
    ''' <summary>
    ''' Unlike auto_play, the morning_uchikomi routines use no stopwatches: each call acts at once
    ''' through coin_insert, reel_start or reel1_stop to reel3_stop.
    ''' </summary>
    Private Sub morning_uchikomi()
        If jac_game_flg = 0 Then
            Call morning_uchikomi_tsujyou_big()
            Exit Sub
        End If
        Call morning_uchikomi_jac()
    End Sub
    Private Sub morning_uchikomi_tsujyou_big()
        Dim loop1 As Integer
        If (haraidashi_maisu_flg <> 0) Or (flg_coin_haraidashi <> 0) Or (big_riset_no <> 0) Then
            Exit Sub
        End If
        If reel_start_flg = 0 Then
            If coin_cnt + maisu_tounyu >= 3 Then
                Call reel_start()
                Exit Sub
            End If
            Call coin_insert()
            Exit Sub
        End If
        ' Reels are taken in the fixed order 1 to 3. Only the first unstopped reel is compared
        ' with uchikomi_stop_no, and setting loop1 to 3 ends the loop after it, so reel 2 is never
        ' stopped before reel 1.
        For loop1 = 1 To 3
            If reel_teishi_flg(loop1) <> 0 Then
                Continue For
            End If
            If reel_ichi(loop1) = uchikomi_stop_no(loop1) Then
                Select Case loop1
                    Case 1
                        Call reel1_stop()
                    Case 2
                        Call reel2_stop()
                    Case 3
                        Call reel3_stop()
                    Case Else
                End Select
            End If
            loop1 = 3
        Next loop1
    End Sub
    Private Sub morning_uchikomi_jac()
        Dim loop1 As Integer
        If haraidashi_maisu_flg <> 0 Or flg_coin_haraidashi <> 0 Or big_riset_no <> 0 Then
            Exit Sub
        End If
        If reel_start_flg = 0 Then
            If coin_cnt + maisu_tounyu >= 1 Then
                Call reel_start()
                Exit Sub
            End If
            Call coin_insert()
            Exit Sub
        End If
        ' During JAC, spinning reels with nothing counted get a coin through coin_in_set before
        ' any reel is stopped.
        If coin_cnt + maisu_tounyu <> 0 Then
            For loop1 = 1 To 3
                If reel_teishi_flg(loop1) <> 0 Then
                    Continue For
                End If
                If reel_ichi(loop1) = uchikomi_stop_no(loop1) Then
                    Select Case loop1
                        Case 1
                            Call reel1_stop()
                        Case 2
                            Call reel2_stop()
                        Case 3
                            Call reel3_stop()
                        Case Else
                    End Select
                End If
                loop1 = 3
            Next loop1
            Exit Sub
        End If
        Call coin_in_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' A close requested by the user is cancelled and replaced by the panel 3 prompt, with
    ''' syuryou_no 1 preselected; on panel 8 the request is simply ignored. Any other close reason
    ''' calls syuryou and lets the form close.
    ''' </summary>
    Private Sub talvovex_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then
            Call syuryou()
            Exit Sub
        End If
        e.Cancel = True
        If pic_panel_no = 8 Then
            Exit Sub
        End If
        Call window_title_syuryou()
        pic_panel_no = 3
        syuryou_no = 1
    End Sub
    ''' <summary>
    ''' Stores the new width less 16 in the slot for the current window_size_no, then
    ''' window_size_sub applies it.
    ''' </summary>
    Private Sub talvovex_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        window_size(window_size_no) = Me.Width - 16
        Call window_size_sub()
    End Sub
    ''' <summary>
    ''' The key is kept in the talvovex_key field because the panel handlers read it from there.
    ''' While flg_title is 1, any key only calls window_title_syuryou; panel numbers outside 1 to 8
    ''' ignore keys.
    ''' </summary>
    Private Sub talvovex_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        talvovex_key = e.KeyCode
        If flg_title = 1 Then
            Call window_title_syuryou()
            Exit Sub
        End If
        Select Case pic_panel_no
            Case 1
                Call talvovex_keydown_pic_panel_no1()
            Case 2
                Call talvovex_keydown_pic_panel_no2()
            Case 3
                Call talvovex_keydown_pic_panel_no3()
            Case 4
                Call talvovex_keydown_pic_panel_no4()
            Case 5
                Call talvovex_keydown_pic_panel_no5()
            Case 6
                Call talvovex_keydown_pic_panel_no6()
            Case 7
                Call talvovex_keydown_pic_panel_no7()
            Case 8
                Call talvovex_keydown_pic_panel_no8()
        End Select
    End Sub
    Private Sub talvovex_roll_down()
        panel_y = panel_y - 10
        Call roll_down()
    End Sub
    Private Sub talvovex_roll_up()
        panel_y = panel_y + 10
        Call roll_up()
    End Sub
    Private Sub roll_down()
        Select Case window_size_no
            Case 0
                If panel_y < window_max_y Then
                    panel_y = window_max_y
                End If
            Case 1
                panel_y = window_max_y
            Case 2
                If panel_y < window_max_y Then
                    panel_y = window_max_y
                End If
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Caps panel_y at 229. Example: 225 plus 10 gives 235, which is cut back to 229.
    ''' </summary>
    Private Sub roll_up()
        If panel_y <= 229 Then
            Exit Sub
        End If
        panel_y = 229
    End Sub
    ''' <summary>
    ''' The F1 to F3 helpers toggle. On any other panel the key opens its own panel with the cursor
    ''' reset, and pressing it again on that panel returns to panel 1.
    ''' </summary>
    Private Sub menu_sub()
        If pic_panel_no <> 4 Then
            pic_panel_no = 4
            menu_no = 1
            Exit Sub
        End If
        pic_panel_no = 1
    End Sub
    ''' <summary>
    ''' help_no starts at 3, the entry whose Enter returns to panel 1, and internet_vercheck_no is
    ''' cleared on each opening.
    ''' </summary>
    Private Sub sentaku_help_sub()
        If pic_panel_no <> 5 Then
            pic_panel_no = 5
            help_no = 3
            internet_vercheck_no = 0
            Exit Sub
        End If
        pic_panel_no = 1
    End Sub
    Private Sub sentaku_naibujyoutai_sub()
        If pic_panel_no <> 6 Then
            pic_panel_no = 6
            naibujyoutai_no = 1
            Exit Sub
        End If
        pic_panel_no = 1
    End Sub
    ''' <summary>
    ''' F4 and F5 share panel 2 and each closes it only from its own mode. F4 closes only when
    ''' rireki_hyouji_hyouji_no is 1; from mode 2 or another panel it switches to mode 1 with
    ''' rireki_data_no 4 preselected.
    ''' </summary>
    Private Sub sentaku_rireki_data_sub()
        If pic_panel_no = 2 Then
            If rireki_hyouji_hyouji_no = 1 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        Call data_grf_sub()
        rireki_data_no = 4
        rireki_hyouji_hyouji_no = 1
    End Sub
    Private Sub sentaku_rireki_sasuu_sub()
        If pic_panel_no = 2 Then
            If rireki_hyouji_hyouji_no = 2 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 2
        rireki_grf_no = 3
        rireki_hyouji_hyouji_no = 2
    End Sub
    ''' <summary>
    ''' F6 to F10 share confirmation panel 7, told apart by kakunin_no 1 to 5. The same key pressed
    ''' while its confirmation is showing closes it, while another of these keys switches the
    ''' confirmation and resets kakunin_sentaku_no to 1.
    ''' </summary>
    Private Sub sentaku_hozon_sub()
        If pic_panel_no = 7 Then
            If kakunin_no = 1 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 7
        kakunin_no = 1
        kakunin_sentaku_no = 1
    End Sub
    Private Sub sentaku_yomikomi_sub()
        If pic_panel_no = 7 Then
            If kakunin_no = 2 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 7
        kakunin_no = 2
        kakunin_sentaku_no = 1
    End Sub
    Private Sub sentaku_clear_sub()
        If pic_panel_no = 7 Then
            If kakunin_no = 3 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 7
        kakunin_no = 3
        kakunin_sentaku_no = 1
    End Sub
    Private Sub sentaku_settei_sub()
        If pic_panel_no = 7 Then
            If kakunin_no = 5 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 7
        kakunin_no = 5
        kakunin_sentaku_no = 1
    End Sub
    Private Sub sentaku_riset_sub()
        If pic_panel_no = 7 Then
            If kakunin_no = 4 Then
                pic_panel_no = 1
                Exit Sub
            End If
        End If
        pic_panel_no = 7
        kakunin_no = 4
        kakunin_sentaku_no = 1
    End Sub
    ''' <summary>
    ''' Shared shortcuts, run by the panel 1 to 7 handlers before their own keys. The parameter
    ''' shadows the field of the same name. Arrow keys, Space, Enter and Control are not handled
    ''' here.
    ''' </summary>
    Private Sub sentaku_sub(ByVal talvovex_key As Keys)
        Select Case talvovex_key
            Case Keys.F1
                Call menu_sub()
            Case Keys.F2
                Call sentaku_help_sub()
            Case Keys.F3
                Call sentaku_naibujyoutai_sub()
            Case Keys.F4
                Call sentaku_rireki_data_sub()
            Case Keys.F5
                Call sentaku_rireki_sasuu_sub()
            Case Keys.F6
                Call sentaku_hozon_sub()
            Case Keys.F7
                Call sentaku_yomikomi_sub()
            Case Keys.F8
                Call sentaku_clear_sub()
            Case Keys.F9
                Call sentaku_settei_sub()
            Case Keys.F10
                Call sentaku_riset_sub()
            Case Keys.F11
                Call window_saisyouka()
            Case Keys.F12
                Call data_initial()
            Case Keys.J
                Call stop_jyunjyo_sub()
            Case Keys.G
                Call window_size_inc()
            Case Keys.Escape
                Call icon_escape_sub()
            Case Keys.A
                Call icon_auto_sub()
            Case Keys.H
                Call icon_hyouji_sub()
            Case Keys.S
                Call icon_sound_inc()
            Case Keys.R
                Call icon_scroll_sub()
            Case Keys.M
                Call morning_inc()
            Case Keys.W
                Call icon_coin_sub()
            Case Keys.C
                Call panel_inc()
            Case Keys.L
                yakujyoutai_no = 3
            ' T calls tenjyou_set only while atari_no is 0.
            Case Keys.T
                If atari_no = 0 Then
                    Call tenjyou_set()
                End If
            Case Keys.I
                Call talvovex_roll_down()
            Case Keys.O
                Call talvovex_roll_up()
            Case Keys.P
                Call talvovex_center()
            Case Keys.Z
                Call talvovex_kakudai()
            Case Keys.X
                Call talvovex_syukusyou()
            Case Keys.K
                Call koukanritsu_inc()
            Case Keys.Q
                Call syushikingaku_hyouji()
        End Select
    End Sub
    ''' <summary>
    ''' Every game key is ignored while morning_no is 3, and also when flg_key or flg_mouse is
    ''' nonzero after key_hantei runs. Space and Up are ignored as well while control_maxbet is
    ''' filling the bet.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no1()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Space
                If morning_no = 3 Then
                    Exit Sub
                End If
                If flg_maxbet <> 0 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                flg_key_space = 1
                Call space_play()
            ' Left, Down and Right press the stop buttons of reels 1, 2 and 3 in turn; Up inserts
            ' one coin and Control starts the reels.
            Case Keys.Left
                If morning_no = 3 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                flg_key_left = 1
                stop_button_reel_no = 1
                Call stop_button_on_set()
            Case Keys.Down
                If morning_no = 3 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                flg_key_down = 1
                stop_button_reel_no = 2
                Call stop_button_on_set()
            Case Keys.Right
                If morning_no = 3 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                flg_key_right = 1
                stop_button_reel_no = 3
                Call stop_button_on_set()
            Case Keys.Up
                If morning_no = 3 Then
                    Exit Sub
                End If
                If flg_maxbet <> 0 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                Call coin_in_set()
                flg_key_up = 1
            Case Keys.ControlKey
                If morning_no = 3 Then
                    Exit Sub
                End If
                Call key_hantei()
                If flg_key <> 0 Then
                    Exit Sub
                End If
                If flg_mouse <> 0 Then
                    Exit Sub
                End If
                flg_key_control = 1
                Call start_on_set()
            ' PageUp, PageDown, End and Home are matched but do nothing on this panel.
            Case Keys.PageUp
            Case Keys.PageDown
            Case Keys.End
            Case Keys.Home
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' In mode 1, Up and Down page through rireki_hyouji_zengamen and rireki_hyouji_jigamen, and
    ''' Left and Right move rireki_data_no within 1 to 4. Modes 2 and 3 handle keys the same way,
    ''' moving rireki_grf_no within 1 to 3.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no2()
        Call sentaku_sub(talvovex_key)
        Select Case rireki_hyouji_hyouji_no
            Case 1
                Select Case talvovex_key
                    Case Keys.Up
                        Call rireki_hyouji_zengamen()
                    Case Keys.Down
                        Call rireki_hyouji_jigamen()
                    Case Keys.Left
                        rireki_data_no = rireki_data_no - 1
                        If rireki_data_no < 1 Then
                            rireki_data_no = 1
                        End If
                    Case Keys.Right
                        rireki_data_no = rireki_data_no + 1
                        If rireki_data_no > 4 Then
                            rireki_data_no = 4
                        End If
                    Case Keys.Enter
                        Call rireki_data_no_sub()
                    Case Else
                End Select
            Case 2
                Select Case talvovex_key
                    Case Keys.Left
                        rireki_grf_no = rireki_grf_no - 1
                        If rireki_grf_no < 1 Then
                            rireki_grf_no = 1
                        End If
                    Case Keys.Right
                        rireki_grf_no = rireki_grf_no + 1
                        If rireki_grf_no > 3 Then
                            rireki_grf_no = 3
                        End If
                    Case Keys.Enter
                        Call rireki_grf_no_sub()
                    Case Else
                End Select
            Case 3
                Select Case talvovex_key
                    Case Keys.Left
                        rireki_grf_no = rireki_grf_no - 1
                        If rireki_grf_no < 1 Then
                            rireki_grf_no = 1
                        End If
                    Case Keys.Right
                        rireki_grf_no = rireki_grf_no + 1
                        If rireki_grf_no > 3 Then
                            rireki_grf_no = 3
                        End If
                    Case Keys.Enter
                        Call rireki_grf_no_sub()
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Choice 3 switches to mode 2 with rireki_grf_no 2 preselected, and mode 2 choice 2 returns to
    ''' mode 1 with rireki_data_no 3. Each switch therefore lands the cursor on the entry that leads
    ''' back.
    ''' </summary>
    Private Sub rireki_data_no_sub()
        Select Case rireki_data_no
            Case 1
                Call rireki_hyouji_jigamen()
            Case 2
                Call rireki_hyouji_zengamen()
            Case 3
                Call data_grf_sub()
                rireki_hyouji_hyouji_no = 2
                rireki_grf_no = 2
            Case 4
                pic_panel_no = 1
            Case Else
        End Select
    End Sub
    Private Sub rireki_grf_no_sub()
        Select Case rireki_grf_no
            Case 1
                Call graph_kirikae()
            Case 2
                Call data_grf_sub()
                pic_panel_no = 2
                rireki_hyouji_hyouji_no = 1
                rireki_data_no = 3
            Case 3
                pic_panel_no = 1
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' syuryou_no moves within 1 to 3, Enter acts on it, and Escape returns to panel 1. Escape has
    ''' already reached icon_escape_sub through sentaku_sub.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no3()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Left
                syuryou_no = syuryou_no - 1
                If syuryou_no < 1 Then
                    syuryou_no = 1
                End If
            Case Keys.Right
                syuryou_no = syuryou_no + 1
                If syuryou_no > 3 Then
                    syuryou_no = 3
                End If
            Case Keys.Enter
                Call syuryou_sub()
            Case Keys.Escape
                pic_panel_no = 1
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Choice 1 runs rireki_file_save, data_move2 and data_save before syuryou. Choice 2 calls
    ''' syuryou without those steps, and choice 3 goes back to panel 1.
    ''' </summary>
    Private Sub syuryou_sub()
        Select Case syuryou_no
            Case 1
                Call rireki_file_save()
                Call data_move2()
                Call data_save()
                Call syuryou()
            Case 2
                Call syuryou()
            Case 3
                pic_panel_no = 1
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' menu_no moves within 1 to 25; Enter runs menu_select1 and then menu_select3, in that order.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no4()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Up
                menu_no = menu_no - 1
                If menu_no < 1 Then
                    menu_no = 1
                End If
            Case Keys.Down
                menu_no = menu_no + 1
                If menu_no > 25 Then
                    menu_no = 25
                End If
            Case Keys.Enter
                Call menu_select1()
                Call menu_select3()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' help_no moves within 1 to 3. Enter on 1 calls internet_vercheck, on 2 calls
    ''' internet_homepage, and on 3 returns to panel 1.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no5()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Left
                help_no = help_no - 1
                If help_no < 1 Then
                    help_no = 1
                End If
            Case Keys.Right
                help_no = help_no + 1
                If help_no > 3 Then
                    help_no = 3
                End If
            Case Keys.Enter
                Select Case help_no
                    Case 1
                        Call internet_vercheck()
                    Case 2
                        Call internet_homepage()
                    Case 3
                        pic_panel_no = 1
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Only Enter acts, and only while naibujyoutai_no is 1, which sentaku_naibujyoutai_sub sets on
    ''' opening.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no6()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Enter
                Select Case naibujyoutai_no
                    Case 1
                        pic_panel_no = 1
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Left and Right set kakunin_sentaku_no to 1 or 2 directly rather than stepping, and Enter
    ''' passes the choice to kakunin_sentaku_no_sub.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no7()
        Call sentaku_sub(talvovex_key)
        Select Case talvovex_key
            Case Keys.Left
                kakunin_sentaku_no = 1
            Case Keys.Right
                kakunin_sentaku_no = 2
            Case Keys.Enter
                Call kakunin_sentaku_no_sub()
        End Select
    End Sub
End Class
