' Runs a slot-machine-style game from one timer tick. Each tick calls a fixed list of control
' routines that move the reels and stop them, animate coins and payouts, blink lamps, and step
' through the settings, power and reset sequences; the panel is then repainted. Most routines are
' small state machines keyed on shared integer flags and step numbers. Each state machine times
' its steps with its own stopwatch, which is restarted while the step is idle, so elapsed time
' counts from when the step begins. Reel motion converts elapsed milliseconds into a position on a
' 924-unit strip cut into 44-unit cells. The stop logic compares that position with target stop
' cells. Order inside the tick matters, because later routines read flags that earlier ones set in
' the same tick.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the settings panel onto the shared off-screen Graphics: three buttons with a one-pixel
    ''' purple shadow, their labels, a blinking outline on the selected button, and one status line.
    ''' brush_tbl is used at indexes 1 to 3 only. The buttons are drawn only while dengen_no is 0,
    ''' that is, while no power sequence is running. Every y coordinate is offset by hyouji_y.
    ''' </summary>
    Private Sub pic_panel_Paint_panel_no_8()
        Dim brush_tbl(3) As Brush
        Dim g As Graphics

        ' g only refers to mybuffer_temp2; setting it to Nothing at the end drops the local
        ' reference without calling Dispose.
        g = mybuffer_temp2

        For i = 1 To 3
            brush_tbl(i) = Brushes.DeepPink
        Next
        ' mousemove_pic_panel_no8 is 0 for no hover, or 1 to 3 for the hovered button; any value
        ' above 3 would index past the array.
        If mousemove_pic_panel_no8 > 0 Then
            brush_tbl(mousemove_pic_panel_no8) = Brushes.HotPink
        End If
        If dengen_no = 0 Then
            For i = 0 To 2
                g.FillRectangle(Brushes.Purple, 151 + i * 110, 151 + hyouji_y, 100, 29)
                g.FillRectangle(brush_tbl(i + 1), 150 + i * 110, 150 + hyouji_y, 100, 29)
            Next
        End If
        g.DrawString("設定", font_14, Brushes.Purple, 3, 12 + hyouji_y)
        g.DrawString("設定", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
        Select Case dengen_no
            Case 0
                ' The same table is refilled for the label text: white normally, black on the
                ' hovered button.
                For i = 1 To 3
                    brush_tbl(i) = Brushes.White
                Next
                If mousemove_pic_panel_no8 > 0 Then
                    brush_tbl(mousemove_pic_panel_no8) = Brushes.Black
                End If
                g.DrawString("設定＋１", font_14, brush_tbl(1), 151, 151 + hyouji_y)
                g.DrawString("決定", font_14, brush_tbl(2), 261, 151 + hyouji_y)
                g.DrawString("ランダム", font_14, brush_tbl(3), 371, 151 + hyouji_y)
                If flg_hyouji_brink = 1 Then
                    ' The outline column comes from settei_no: x = 150 + (settei_no - 1) * 110, so
                    ' settei_no 2 gives x 260, the middle button. The outline is drawn only on the
                    ' blink phase, so it flashes at control_hyouji_brink's 250 ms rate.
                    g.DrawRectangle(Pens.White, 150 + (settei_no - 1) * 110, 150 + hyouji_y, 100, 30)
                    g.DrawRectangle(Pens.White, 151 + (settei_no - 1) * 110, 151 + hyouji_y, 98, 28)
                End If
                If flg_settei_start = 1 Or flg_settei_start_modori = 1 Then
                    g.DrawString("スタートレバーＯＮ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                End If
                ' riset_no follows control_riset. Step 1 shows the chosen setting number while the
                ' setting can still be changed. Steps 2 and 4 show the switch-on text and step 3
                ' the switch-off text. All of these use the same y as the start-lever line above,
                ' so both can overlap.
                Select Case riset_no
                    Case 1
                        If flg_rnd_settei = 1 Then
                            g.DrawString("設定", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                            g.DrawString(Str(settei), font_9, Brushes.White, 191, 191 + hyouji_y)
                        End If
                    Case 2
                        g.DrawString("リセットスイッチＯＮ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                    Case 3
                        g.DrawString("リセットスイッチＯＦＦ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                    Case 4
                        g.DrawString("リセットスイッチＯＮ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                End Select
            ' dengen_no values 1 to 3 are the power-sequence steps advanced by control_dengen.
            Case 1
                g.DrawString("ホッパーボタンＯＮ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 2
                g.DrawString("ホッパーボタンＯＮ。電源をＯＦＦ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 3
                g.DrawString("ホッパーボタンＯＮ。電源をＯＮ。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
        End Select
        g.DrawString("設定変更中は終了できません。", font_9, Brushes.HotPink, 151, 211 + hyouji_y)
        g.Flush()
        g = Nothing
    End Sub
    ''' <summary>
    ''' Draws a completion message for msg_no 1 to 5; any other value draws nothing. control_riset
    ''' sets msg_no 5 together with pic_panel_no 9.
    ''' </summary>
    Private Sub pic_panel_Paint_panel_no_9()
        Dim g As Graphics

        g = mybuffer_temp2

        Select Case msg_no
            Case 1
                g.DrawString("保存が完了しました。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 2
                g.DrawString("読込が完了しました。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 3
                g.DrawString("クリアが完了しました。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 4
                g.DrawString("リセットが完了しました。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 5
                g.DrawString("設定が完了しました。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
        End Select
        g.Flush()
        g = Nothing
    End Sub
    ''' <summary>
    ''' reel_time_dot is the time since the previous tick. Each spinning reel advances by
    ''' reel_time_dot * 924 / reel_kaiten_wait units, so reel_kaiten_wait is milliseconds per full
    ''' turn. For example, a 20 ms tick at 800 ms per turn gives Round(23.1) = 23 units.
    ''' </summary>
    Private Sub control_reel_kaiten_sub()
        reel_time_dot = stop_w1.ElapsedMilliseconds
        stop_w1.Restart()
        For i = 1 To 3
            If reel_teishi_flg(i) = 0 Then
                ' reel_kaiten_wait is shared by all reels but lowered only in reel 1's pass, by
                ' 250 per tick down to 800. While reel 1 spins, reels 2 and 3 use the value reel 1
                ' just lowered, which makes a spin-up for all three.
                If i = 1 Then
                    reel_kaiten_wait = reel_kaiten_wait - 250
                    If reel_kaiten_wait < 800 Then
                        reel_kaiten_wait = 800
                    End If
                End If
                reel_pointer(i) = reel_pointer(i) + CInt(Math.Round(reel_time_dot * 924 / reel_kaiten_wait))
                ' Reel 1 going past 923 means one full turn; reel_time records how long that turn
                ' took on stop_w2.
                If reel_pointer(i) > 923 And i = 1 Then
                    reel_time = stop_w2.ElapsedMilliseconds
                    stop_w2.Restart()
                End If
                ' A loop rather than a single subtraction handles a long tick that moves more than
                ' one full turn.
                Do Until reel_pointer(i) <= 923
                    reel_pointer(i) = reel_pointer(i) - 924
                Loop
                ' The strip holds 924 / 44 = 21 cells. reel_ichi is the cell (1 to 21) and
                ' reel_bmp is the offset inside it (1 to 44). For example, pointer 100 gives cell
                ' Floor(100 / 44) + 1 = 3 and offset 100 - 88 + 1 = 13.
                reel_ichi(i) = CInt(Math.Floor(reel_pointer(i) / 44)) + 1
                reel_bmp(i) = reel_pointer(i) - (reel_ichi(i) - 1) * 44 + 1
                ' A reel stops as soon as it enters its target cell, snapped to offset 1. A target
                ' of 0 never matches, because cells start at 1, so the reel keeps spinning until a
                ' stop routine sets a target.
                If reel_teishi_no(i) = reel_ichi(i) Then
                    reel_teishi_flg(i) = 1
                    reel_bmp(i) = 1
                    reel_teishi_hantei_flg = 0
                End If
                reel_ichi_draw(i) = reel_ichi(i)
            Else
                ' Any reel already stopped restarts stop_w2, so reel_time is measured only while
                ' all three spin.
                reel_ichi_draw(i) = reel_ichi(i)
                reel_bmp(i) = 1
                stop_w2.Restart()
            End If
        Next
        ' While flg_reel is 0, stop_w2 and stop_w4 stay at zero, so the 40-second timeout in
        ' control_reel_teishi_sub counts only from when the reels are running.
        If flg_reel = 0 Then
            stop_w2.Restart()
            stop_w4.Restart()
        End If
    End Sub
    Private Sub control_reel_teishi_sub()
        If reel_teishi_flg(1) = 0 Or reel_teishi_flg(2) = 0 Or reel_teishi_flg(3) = 0 Then
            ' After 40,000 ms with any reel still spinning, a stop is forced. In a JAC game it is
            ' forced only when maisu_tounyu is 1; otherwise the timeout is simply restarted.
            If stop_w4.ElapsedMilliseconds > 40000 Then
                If jac_game_flg = 0 Then
                    reel_timeover_tsujyou_big()
                Else
                    If maisu_tounyu = 1 Then
                        reel_timeover_jac()
                    Else
                        stop_w4.Restart()
                    End If
                End If
            End If
        Else
            stop_w4.Restart()
        End If
        ' After the timeout check, the per-mode judging runs: atari_no 0 for normal play, 1 for
        ' big, any atari_no in JAC. Other atari_no values outside JAC judge nothing here.
        ' Forced-stop mode replaces judging entirely.
        If flg_kyousei_teishi = 0 Then
            If flg_reel = 1 Then
                If jac_game_flg = 0 Then
                    Select Case atari_no
                        Case 0
                            reel_hantei_tsujyou()
                        Case 1
                            reel_hantei_big()
                    End Select
                Else
                    reel_hantei_jac()
                End If
            End If
        Else
            reel_jac_kyouseiteishi_sub()
        End If
    End Sub
    ''' <summary>
    ''' Stops only the lowest-numbered reel that is spinning with no target yet. Setting j = 3 makes
    ''' Next step past 3 and end the loop, so each call stops at most one reel; later ticks stop the
    ''' rest.
    ''' </summary>
    Private Sub reel_timeover_tsujyou_big()
        For j = 1 To 3
            If reel_teishi_flg(j) = 0 Then
                If reel_teishi_no(j) = 0 Then
                    Select Case j
                        Case 1
                            reel1_stop()
                        Case 2
                            reel2_stop()
                        Case 3
                            reel3_stop()
                    End Select
                    j = 3
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works the same way but restarts stop_w4, so each remaining reel gets another full 40 seconds
    ''' before it is forced.
    ''' </summary>
    Private Sub reel_timeover_jac()
        For j = 1 To 3
            If reel_teishi_flg(j) = 0 Then
                If reel_teishi_no(j) = 0 Then
                    Select Case j
                        Case 1
                            reel1_stop()
                        Case 2
                            reel2_stop()
                        Case 3
                            reel3_stop()
                    End Select
                    stop_w4.Restart()
                    j = 3
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' In forced-stop mode, the first spinning reel with no target is handed to one of two stop
    ''' routines, picked by the jac_table entry for the next JAC game (jac_game_cnt + 1): 0 calls
    ''' reel_stop6_jac_hazushi and 1 calls reel_stop5_jac_hikikomi. One reel is handled per tick.
    ''' </summary>
    Private Sub reel_jac_kyouseiteishi_sub()
        For j = 1 To 3
            If reel_teishi_flg(j) = 0 Then
                If reel_teishi_no(j) = 0 Then
                    reel_no = j
                    Select Case jac_table(jac_game_cnt + 1)
                        Case 0
                            reel_stop6_jac_hazushi()
                        Case 1
                            reel_stop5_jac_hikikomi()
                    End Select
                    ' Clearing the bet and flg_reel right after the stop request marks the game as
                    ' no longer accepting play while the reels finish.
                    maisu_tounyu = 0
                    flg_reel = 0
                    j = 3
                End If
            End If
        Next
        ' Once all three reels are stopped, the JAC-end check runs, forced-stop mode ends, and
        ' reel_coin_flg lets control_coin accept coins again.
        If reel_teishi_flg(1) = 1 And reel_teishi_flg(2) = 1 And reel_teishi_flg(3) = 1 Then
            jac_game_end_hantei_sub()
            flg_kyousei_teishi = 0
            reel_coin_flg = 1
        End If
    End Sub
    ''' <summary>
    ''' Reel motion runs before stop checking, so a reel that reaches its target this tick is judged
    ''' in the same tick. The settings lamp routine runs after the JAC lamp routine, and paint runs
    ''' last, so each frame shows every update made in the tick.
    ''' </summary>
    Private Sub Timer_control_tick(sender As Object, e As EventArgs) Handles timer_control.Tick
        control_size()
        control_title()
        insert_hyouji_set()
        led_hyouji_big()
        led_hyouji_stop()
        led_hyouji_line()
        control_reel_kaiten_sub()
        control_reel_teishi_sub()
        control_haraidashi()
        control_slot_brink()
        control_insert_haraidashi_brink()
        control_hyouji_brink()
        control_coin()
        control_coin_yoko()
        control_coin_haraidashi()
        control_start()
        control_start_modori()
        control_stop_button1()
        control_stop_button_modori1()
        control_stop_button2()
        control_stop_button_modori2()
        control_stop_button3()
        control_stop_button_modori3()
        control_rnd()
        control_auto_play()
        control_morning_uchikomi()
        control_panelue_su()
        control_panelue_uma()
        control_panelue_settei()
        control_settei_start()
        control_settei_start_modori()
        control_hopper()
        control_settei_stop_button1()
        control_settei_stop_button_modori1()
        control_dengen()
        control_riset()
        control_big_riset_sub()
        control_haraidashi_coin_sound()
        control_maxbet()
        pic_panel_MouseMove_control()
        pic_panel_Paint()
    End Sub
    Private Sub control_size()
        ' Maximising switches to size 2 and remembers the previous size; restoring puts it back.
        ' The guards make window_size_sub run once per change, not on every tick.
        If WindowState = FormWindowState.Normal Then
            If window_size_no = 2 Then
                window_size_no = window_size_no_old
                window_size_sub()
            End If
        End If
        If WindowState = FormWindowState.Maximized Then
            If window_size_no <> 2 Then
                window_size_no_old = window_size_no
                window_size_no = 2
                window_size_sub()
            End If
        End If

    End Sub
    Private Sub control_title()
        ' The title screen closes after 30 seconds, or at once when auto play is on; stop_w20
        ' stays at zero while no title is shown.
        If flg_title = 1 Then
            If stop_w20.ElapsedMilliseconds > 30000 Or auto_no <> 0 Then
                window_title_syuryou()
            End If
        Else
            stop_w20.Restart()
        End If

    End Sub
    Private Sub control_haraidashi_coin_sound()
        Dim flg As Integer

        If flg_haraidashi_coin_sound = 1 Then
            flg = 1
            ' The payout sound stops once no moving payout coin has speed 15.
            For i = 1 To 50
                If flg_coin_yoko(i) = 1 Then
                    If coin_yoko_speed(i) = 15 Then
                        flg = 0
                        ' Setting i = 50 ends the loop at the first coin found; the same
                        ' early-exit idiom is used by the other coin loops.
                        i = 50
                    End If
                End If
            Next
            If flg = 1 Then
                haraidashi_coin_sound_off()
            End If
        End If
    End Sub
    Private Sub control_big_riset_sub()
        ' stop_w45 is not restarted between steps, so the thresholds 100, 200 and 300 ms are all
        ' measured from when big_riset_no first left 0.
        Select Case big_riset_no
            Case 0
                stop_w45.Restart()
            Case 1
                If stop_w45.ElapsedMilliseconds > 100 Then
                    big_riset_no = 2
                End If
            Case 2
                If stop_w45.ElapsedMilliseconds > 200 Then
                    atari_7_end()
                    jac_game_cnt = 0
                    ' Array.Clear with start 1 and length 5 clears indexes 1 to 5 and leaves index
                    ' 0 untouched.
                    Array.Clear(haraidashi_line_flg, 1, 5)
                    haraidashi_cnt = 0
                    big_riset_no = 3
                End If
            Case 3
                If stop_w45.ElapsedMilliseconds > 300 Then
                    big_riset_no = 0
                End If
        End Select
    End Sub
    Private Sub control_riset()
        ' Steps 0 and 1 hold the timer at zero. Step 2, and step 4 with a random setting, act
        ' after 1 s and move to step 3. Step 3 ends 2 s after step 2 or 4 began, because the timer
        ' is not restarted, and then shows message 5 on panel 9.
        Select Case riset_no
            Case 0
                stop_w40.Restart()
            Case 1
                stop_w40.Restart()
            Case 2
                If stop_w40.ElapsedMilliseconds > 1000 Then
                    flg_rnd_settei = 0
                    tenjyou_set()
                    riset_no = 3
                End If
            Case 3
                If stop_w40.ElapsedMilliseconds > 2000 Then
                    riset_no = 0
                    data_move()
                    pic_panel_no = 9
                    msg_no = 5
                End If
            Case 4
                If stop_w40.ElapsedMilliseconds > 1000 Then
                    flg_rnd_settei = 0
                    ' Rnd returns a value in [0, 1), so this gives 1 to 6; for example 0.7 * 6 =
                    ' 4.2, floor 4, plus 1 = 5.
                    settei = CInt(Math.Floor(Rnd() * 6)) + 1
                    tenjyou_set()
                    riset_no = 3
                End If
        End Select
    End Sub
    Private Sub control_dengen()
        ' All steps are timed from when dengen_no left 0: power off and reels stopped at 1 s,
        ' initial settings at 3 s, and return to 0 at 5 s. The last step starts the lever
        ' animation that leads to setting selection.
        Select Case dengen_no
            Case 0
                stop_w39.Restart()
            Case 1
                If stop_w39.ElapsedMilliseconds > 1000 Then
                    settei_dengen_off()
                    settei_reel_teishi()
                    dengen_no = 2
                End If
            Case 2
                If stop_w39.ElapsedMilliseconds > 3000 Then
                    dengen_no = 3
                    syokichi_settei_set()
                    flg_dengen = 1
                End If
            Case 3
                If stop_w39.ElapsedMilliseconds > 5000 Then
                    dengen_no = 0
                    rnd_su = 13913
                    flg_settei_start = 1
                    flg_settei_start_modori = 0
                End If
        End Select
    End Sub
    Private Sub control_settei_stop_button1()
        ' Works as a one-tick pulse: the request flag is consumed, button 1 is shown pressed, and
        ' control_settei_stop_button_modori1 releases it 125 ms later.
        If flg_stop_button_settei = 1 Then
            flg_stop_button_settei = 0
            flg_stop_button_modori_settei = 1
            stop_button_cnt(1) = 1
        End If
    End Sub
    Private Sub control_settei_stop_button_modori1()
        If flg_stop_button_modori_settei = 1 Then
            If stop_w38.ElapsedMilliseconds > 125 Then
                stop_button_cnt(1) = 0
                flg_stop_button_modori_settei = 0
            End If
        Else
            stop_w38.Restart()
        End If
    End Sub
    Private Sub control_hopper()
        ' Hopper steps advance at 2 s, 4 s and 5 s, all measured from when hopper_no left 0.
        Select Case hopper_no
            Case 0
                stop_w36.Restart()
            Case 1
                If stop_w36.ElapsedMilliseconds > 2000 Then
                    hopper_no = 2
                End If
            Case 2
                If stop_w36.ElapsedMilliseconds > 4000 Then
                    hopper_no = 3
                End If
            Case 3
                If stop_w36.ElapsedMilliseconds > 5000 Then
                    hopper_no = 0
                End If
        End Select
    End Sub
    Private Sub control_settei_start()
        ' Every tick after more than 25 ms, the lever moves down 15 units to a limit of 289, then
        ' hands over to the return animation. From 260 it takes two moves: 275, then 290 clamped
        ' to 289.
        If flg_settei_start = 1 Then
            If stop_w31.ElapsedMilliseconds > 25 Then
                start_y = start_y + 15
                If start_y > 289 Then
                    start_y = 289
                    flg_settei_start = 0
                    flg_settei_start_modori = 1
                End If
                stop_w31.Restart()
            End If
        Else
            stop_w31.Restart()
        End If
    End Sub
    Private Sub control_settei_start_modori()
        ' The lever rises 10 units per step to 260. Reaching it starts setting selection at
        ' setting 1.
        If flg_settei_start_modori = 1 Then
            If stop_w32.ElapsedMilliseconds > 25 Then
                start_y = start_y - 10
                If start_y < 260 Then
                    start_y = 260
                    flg_settei_start_modori = 0
                    settei = 1
                    flg_rnd_settei = 1
                End If
                stop_w32.Restart()
            End If
        Else
            stop_w32.Restart()
        End If
    End Sub
    Private Sub control_panelue_settei()
        ' The setting is shown in binary on lamps 1 to 3, with lamp 1 worth 1, lamp 2 worth 2 and
        ' lamp 3 worth 4; for example, setting 5 lights lamps 1 and 3.
        If flg_rnd_settei = 1 Then
            Array.Clear(flg_panelue_su_led, 1, 4)
            Select Case settei
                Case 1
                    flg_panelue_su_led(1) = 1
                Case 2
                    flg_panelue_su_led(2) = 1
                Case 3
                    flg_panelue_su_led(1) = 1
                    flg_panelue_su_led(2) = 1
                Case 4
                    flg_panelue_su_led(3) = 1
                Case 5
                    flg_panelue_su_led(1) = 1
                    flg_panelue_su_led(3) = 1
                Case 6
                    flg_panelue_su_led(2) = 1
                    flg_panelue_su_led(3) = 1
            End Select
        End If
    End Sub
    Private Sub panelue_su_led_on_set()
        For i = 1 To 4
            flg_panelue_su_led(i) = 1
        Next
    End Sub
    Private Sub control_panelue_su()
        ' Lamps are cleared every tick and relit only on the blink phase. During JAC, games 0-2
        ' light all four lamps, 3-5 light lamps 2-4, 6-8 light lamps 3-4, and 9-11 light lamp 4
        ' only. The end flag lights all four without blinking.
        Array.Clear(flg_panelue_su_led, 1, 4)
        If jac_game_flg = 1 Then
            If (jac_game_cnt = 0 Or jac_game_cnt = 1 Or jac_game_cnt = 2) And flg_slot_brink = 1 Then
                panelue_su_led_on_set()
            End If
            If (jac_game_cnt = 3 Or jac_game_cnt = 4 Or jac_game_cnt = 5) And flg_slot_brink = 1 Then
                panelue_su_led_on_set()
                ' Length 1 clears only lamp 1; the later calls with lengths 2 and 3 clear lamps
                ' 1-2 and 1-3.
                Array.Clear(flg_panelue_su_led, 1, 1)
            End If
            If (jac_game_cnt = 6 Or jac_game_cnt = 7 Or jac_game_cnt = 8) And flg_slot_brink = 1 Then
                panelue_su_led_on_set()
                Array.Clear(flg_panelue_su_led, 1, 2)
            End If
            If (jac_game_cnt = 9 Or jac_game_cnt = 10 Or jac_game_cnt = 11) And flg_slot_brink = 1 Then
                panelue_su_led_on_set()
                Array.Clear(flg_panelue_su_led, 1, 3)
            End If
        End If
        If jac_game_end_flg = 1 Then
            panelue_su_led_on_set()
        End If
    End Sub
    Private Sub control_auto_play()
        ' Modes 1 and 2 always auto-play. Mode 3 plays only during a big win, or while atari_no is
        ' 2 until the JAC end flag is set. Any other mode keeps stop_w19 and stop_w21 at zero.
        Select Case auto_no
            Case 1
                auto_play()
            Case 2
                auto_play()
            Case 3
                If atari_no = 1 Then
                    auto_play()
                Else
                    If atari_no = 2 Then
                        If jac_game_end_flg = 0 Then
                            auto_play()
                        End If
                    End If
                End If
            Case Else
                stop_w19.Restart()
                stop_w21.Restart()
        End Select
    End Sub
    Private Sub control_morning_uchikomi()
        If morning_no = 3 Then
            morning_uchikomi()
        End If
    End Sub
    Private Sub control_haraidashi()
        If haraidashi_maisu_flg = 1 Then
            ' While a payout runs, one payout step is made each time haraidashi_time passes, using
            ' the routine for the payout kind. The next interval is then chosen.
            If stop_w7.ElapsedMilliseconds > haraidashi_time Then
                Select Case haraidashi_maisu_no
                    Case 1
                        haraidashi_tsujyou()
                    Case 2
                        haraidashi_big()
                    Case 3
                        haraidashi_jac()
                End Select
                haraidashi_time_sub()
                stop_w7.Restart()
            End If
        Else
            stop_w7.Restart()
        End If
    End Sub
    Private Sub control_slot_brink()
        ' Toggles about every 200 ms; this shared phase drives the insert lamp, the payout-line
        ' LEDs and the JAC count lamps.
        If stop_w3.ElapsedMilliseconds > 200 Then
            If flg_slot_brink = 0 Then
                flg_slot_brink = 1
            Else
                flg_slot_brink = 0
            End If
            stop_w3.Restart()
        End If
    End Sub
    Private Sub control_insert_haraidashi_brink()
        If flg_insert = 1 Then
            insert_brink_flg = flg_slot_brink
        Else
            insert_brink_flg = 0
        End If
        ' Only lines flagged for payout follow the blink; LEDs of other lines keep their current
        ' state.
        If haraidashi_line_flg(1) = 1 Or haraidashi_line_flg(2) = 1 Or haraidashi_line_flg(3) = 1 Or haraidashi_line_flg(4) = 1 Or haraidashi_line_flg(5) = 1 Then
            For i = 1 To 5
                If haraidashi_line_flg(i) = 1 Then
                    led_medal_flg(i) = flg_slot_brink
                End If
            Next
        End If
    End Sub
    Private Sub control_panelue_uma()
        Dim temp As Integer

        ' Outside JAC all ten lamps are off. In JAC, every 35 ms a counter steps 1 to 10 and
        ' wraps, lighting its own lamp and the one 5 positions away; for example, count 3 lights 3
        ' and 8, and count 7 lights 7 and 2.
        If jac_game_flg = 0 Then
            Array.Clear(flg_panelue_uma_led, 1, 10)
            stop_w29.Restart()
        Else
            If stop_w29.ElapsedMilliseconds > 35 Then
                Array.Clear(flg_panelue_uma_led, 1, 10)
                panel_uma_cnt = panel_uma_cnt + 1
                If panel_uma_cnt > 10 Then
                    panel_uma_cnt = 1
                End If
                If panel_uma_cnt < 6 Then
                    temp = panel_uma_cnt + 5
                Else
                    temp = panel_uma_cnt - 5
                End If
                flg_panelue_uma_led(panel_uma_cnt) = 1
                flg_panelue_uma_led(temp) = 1
                stop_w29.Restart()
            End If
        End If
    End Sub
    Private Sub control_coin()
        ' When a falling coin passes y 300, it is either returned (coin_out_set with kind 2) or
        ' credited. In normal play it is returned while reels await coins, a payout or big reset
        ' is running, or 3 coins are already bet. In JAC it is returned when 1 coin is bet, or
        ' during a payout, forced stop or big reset. The slot is freed in either case.
        For i = 1 To 30
            If flg_coin(i) = 1 Then
                If coin_y(i) > 300 Then
                    If jac_game_flg = 0 Then
                        If reel_coin_flg = 0 Or haraidashi_maisu_flg = 1 Or big_riset_no = 1 Or big_riset_no = 2 Or big_riset_no = 3 Then
                            coin_yoko_syurui_no = 2
                            coin_out_set()
                        Else
                            If maisu_tounyu = 3 Then
                                coin_yoko_syurui_no = 2
                                coin_out_set()
                            Else
                                coin_insert()
                            End If
                        End If
                    Else
                        If maisu_tounyu = 1 Or haraidashi_maisu_flg = 1 Or flg_kyousei_teishi = 1 Or big_riset_no = 1 Or big_riset_no = 2 Or big_riset_no = 3 Then
                            coin_yoko_syurui_no = 2
                            coin_out_set()
                        Else
                            coin_insert()
                        End If
                    End If
                    flg_coin(i) = 0
                    coin_cnt = coin_cnt - 1
                End If
            End If
        Next
        ' Coins fall 15 units per 25 ms and are visible only between y 185 and 220.
        If stop_w10.ElapsedMilliseconds > 25 Then
            For i = 1 To 30
                If flg_coin(i) = 1 Then
                    coin_y(i) = coin_y(i) + 15
                    coin_hyouji_flg(i) = 0
                    If coin_y(i) >= 185 And coin_y(i) <= 220 Then
                        coin_hyouji_flg(i) = 1
                    End If
                End If
            Next
            stop_w10.Restart()
        End If
    End Sub
    Private Sub control_coin_yoko()
        Dim flg As Integer

        ' Up to 50 side coins move by their own speed every 25 ms. A coin is dropped past y 700
        ' and drawn only between 583 and 641.
        If stop_w11.ElapsedMilliseconds > 25 Then
            For i = 1 To 50
                If flg_coin_yoko(i) = 1 Then
                    coin_yoko_y(i) = coin_yoko_y(i) + coin_yoko_speed(i)
                    If coin_yoko_y(i) > 700 Then
                        flg_coin_yoko(i) = 0
                    Else
                        coin_yoko_hyouji_no(i) = 0
                        If coin_yoko_y(i) > 583 And coin_yoko_y(i) <= 641 Then
                            coin_yoko_hyouji_no(i) = 1
                        End If
                    End If
                End If
            Next
            stop_w11.Restart()
        End If
        ' The first side coin to appear starts the panel scroll upward, but only when scrolling is
        ' enabled. Once scrolling is active and no side coins remain, the direction turns to 1,
        ' which scrolls back.
        If flg_coin_haraidashi = 0 Then
            For i = 1 To 50
                If flg_coin_yoko(i) = 1 Then
                    If flg_scroll = 0 Then
                        flg_coin_haraidashi = 0
                        coin_haraidashi_houkou = 0
                    Else
                        flg_coin_haraidashi = 1
                        coin_haraidashi_houkou = -1
                    End If
                    i = 50
                End If
            Next
        Else
            flg = 1
            For i = 1 To 50
                If flg_coin_yoko(i) = 1 Then
                    flg = 0
                    i = 50
                End If
            Next
            If flg = 1 Then
                coin_haraidashi_houkou = 1
            End If
        End If
    End Sub
    Private Sub control_coin_haraidashi()
        If flg_coin_haraidashi = 1 Then
            If flg_scroll = 1 Then
                If stop_w22.ElapsedMilliseconds > 25 Then
                    ' Direction -1 raises the panel 20 units per move until window_max_y; size 1
                    ' jumps there at once. stop_w22 is restarted only on reaching the limit, so
                    ' after the first 25 ms the panel moves on every tick. Direction 1 lowers it
                    ' to 20 for size 0 or 229 for size 2, and scrolling ends there.
                    Select Case coin_haraidashi_houkou
                        Case -1
                            Select Case window_size_no
                                Case 0
                                    panel_y = panel_y - 20
                                    If panel_y < window_max_y Then
                                        panel_y = window_max_y
                                        coin_haraidashi_houkou = 0
                                        stop_w22.Restart()
                                    End If
                                Case 1
                                    panel_y = window_max_y
                                    coin_haraidashi_houkou = 0
                                    stop_w22.Restart()
                                Case 2
                                    panel_y = panel_y - 20
                                    If panel_y < window_max_y Then
                                        panel_y = window_max_y
                                        coin_haraidashi_houkou = 0
                                        stop_w22.Restart()
                                    End If
                            End Select
                        Case 1
                            Select Case window_size_no
                                Case 0
                                    panel_y = panel_y + 20
                                    If panel_y > 20 Then
                                        panel_y = 20
                                        flg_coin_haraidashi = 0
                                    End If
                                Case 1
                                    panel_y = 229
                                    flg_coin_haraidashi = 0
                                Case 2
                                    panel_y = panel_y + 20
                                    If panel_y > 229 Then
                                        panel_y = 229
                                        flg_coin_haraidashi = 0
                                    End If
                            End Select
                    End Select
                End If
            End If
        Else
            stop_w22.Restart()
        End If
    End Sub
    Private Sub control_start()
        ' The lever moves down 15 per 25 ms to 289. The reel-start check below runs even when
        ' flg_start is off, so any lever position past 275 starts the reels once.
        If flg_start = 1 Then
            If stop_w6.ElapsedMilliseconds > 25 Then
                start_y = start_y + 15
                If start_y > 289 Then
                    start_y = 289
                End If
                stop_w6.Restart()
            End If
        Else
            stop_w6.Restart()
        End If
        If start_y > 275 Then
            If reel_start_flg = 0 Then
                reel_start()
            End If
        End If
    End Sub
    Private Sub control_start_modori()
        If flg_start_modori = 1 Then
            ' The lever returns 10 units per 25 ms to its rest position of 260.
            If stop_w12.ElapsedMilliseconds > 25 Then
                start_y = start_y - 10
                If start_y < 260 Then
                    start_y = 260
                    flg_start_modori = 0
                End If
                stop_w12.Restart()
            End If
        Else
            stop_w12.Restart()
        End If
    End Sub
    Private Sub control_stop_button1()
        ' While the button flag is held, the pressed image is kept and reel1_stop is called on
        ' every tick. Buttons 2 and 3 below follow the same pattern.
        If flg_stop_button(1) = 1 Then
            stop_button_cnt(1) = 1
            reel1_stop()
        End If
    End Sub
    Private Sub control_stop_button_modori1()
        If flg_stop_button_modori(1) = 1 Then
            stop_button_cnt(1) = 0
            flg_stop_button_modori(1) = 0
        End If
    End Sub
    Private Sub control_stop_button2()
        If flg_stop_button(2) = 1 Then
            stop_button_cnt(2) = 1
            reel2_stop()
        End If
    End Sub
    Private Sub control_stop_button_modori2()
        If flg_stop_button_modori(2) = 1 Then
            stop_button_cnt(2) = 0
            flg_stop_button_modori(2) = 0
        End If
    End Sub
    Private Sub control_stop_button3()
        If flg_stop_button(3) = 1 Then
            stop_button_cnt(3) = 1
            reel3_stop()
        End If
    End Sub
    Private Sub control_stop_button_modori3()
        If flg_stop_button_modori(3) = 1 Then
            stop_button_cnt(3) = 0
            flg_stop_button_modori(3) = 0
        End If
    End Sub
    Private Sub control_hyouji_brink()
        ' A 250 ms blink phase, separate from the 200 ms slot blink; it drives the outline on the
        ' settings panel.
        If stop_w23.ElapsedMilliseconds > 250 Then
            If flg_hyouji_brink = 0 Then
                flg_hyouji_brink = 1
                stop_w23.Restart()
            Else
                flg_hyouji_brink = 0
                stop_w23.Restart()
            End If
        End If
    End Sub
    Private Sub control_rnd()
        ' While the setting can be chosen, rnd_set runs every tick with range 1.
        If flg_rnd_settei = 1 Then
            rnd_range = 1
            rnd_set()
        End If
    End Sub
    Private Sub haraidashi_time_sub()
        Dim flg As Integer

        ' morning_no 3 pays with no delay. Otherwise the first coin waits 300 ms and later coins
        ' 125 ms. Each loop pass has a 1-in-100 chance of adding another 125 ms, so one extra
        ' delay happens 1% of the time and two extra delays 0.01%.
        If morning_no <> 3 Then
            If haraidashi_cnt = 0 Then
                haraidashi_time = 300
            Else
                haraidashi_time = 125
            End If
            flg = 1
            Do Until flg = 0
                If Int(Rnd() * 100) + 1 = 1 Then
                    haraidashi_time = haraidashi_time + 125
                Else
                    flg = 0
                End If
            Loop
        Else
            haraidashi_time = 0
        End If
    End Sub
    ''' <summary>
    ''' On focus loss, key and mouse state is cleared and the lever and all three stop buttons are
    ''' released, so none stays held.
    ''' </summary>
    Private Sub pic_panel_lostfocus_sub()
        flg_key_mouse_clear()
        start_off_set()
        For i = 1 To 3
            stop_button_reel_no = i
            stop_button_off_set()
        Next
    End Sub
    ''' <summary>
    ''' Sets coin_maisu_flg to 1 only when another coin may be dropped. No coin is allowed on panel
    ''' 8, or when the bet is already full (3 in normal play, 1 in JAC). Coins still falling count
    ''' toward the limit: in normal play a bet of 1 plus two falling coins gives 3 &gt; 2, which
    ''' blocks. In JAC any falling coin blocks.
    ''' </summary>
    Private Sub coin_maisu_sub()
        Dim maisu As Integer
        Dim dat As Integer

        maisu = 1
        dat = 0
        If pic_panel_no = 8 Then
            maisu = 0
        End If
        If jac_game_flg = 0 Then
            If maisu_tounyu = 3 Then
                maisu = 0
            End If
        Else
            If maisu_tounyu = 1 Then
                maisu = 0
            End If
        End If
        For i = 1 To 30
            If flg_coin(i) = 1 Then
                dat = dat + 1
                If jac_game_flg = 0 Then
                    If dat + maisu_tounyu > 2 Then
                        maisu = 0
                        i = 30
                    End If
                Else
                    If dat + maisu_tounyu > 0 Then
                        maisu = 0
                        i = 30
                    End If
                End If
            End If
        Next
        coin_maisu_flg = maisu
    End Sub

    ''' <summary>
    ''' Runs the four reel-building steps in a fixed order, each step building on the data left by
    ''' the one before.
    ''' </summary>
    Private Sub reel_sakusei()
        reel_sakusei_initial()
        reel_sakusei_reel_hairetsu()
        reel_sakusei_meian()
        reel_sakusei_koma_lockbits()
    End Sub
End Class
