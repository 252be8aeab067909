' Runs each spin of a three-reel, 21-stop slot game on this form, from start to payout. The
' reel_start routines arm a spin. Once every reel's pointer reaches band 19, led_hyouji_stop_sub
' runs a lottery once per spin and unlocks the stop buttons. The lottery picks yakujyoutai_no from
' coin-in/out counters and random draws, and reel1_stop uses that value to choose its stop
' routines. When all reels have stopped, the reel_hantei routines rebuild the 3×3 symbol window
' from the final positions, total line payouts capped at 15, and start the 7 (BIG), horse (REG)
' and JAC bonus states. The bonus state lives in shared fields (atari_no, jac_game_flg, jacin_cnt,
' big_koyaku_cnt, big_jacin), so these routines depend on the order in which they are called.
Partial Public Class talvovex
    Inherits Form


    Private Sub led_hyouji_stop_sub()
        ' Band 19 covers reel_pointer 792 to 835 (Int(p/44)+1 = 19). Each reel latches once per
        ' spin, because reel_start_sub clears reel_tsume.
        For i = 1 To 3
            If reel_tsume(i) = 0 AndAlso Int(reel_pointer(i) / 44) + 1 = 19 Then
                reel_tsume(i) = 1
            End If
        Next


        If reel_tsume(1) = 1 And reel_tsume(2) = 1 And reel_tsume(3) = 1 Then
            ' Clearing the flag makes the lottery run only once per spin, even though this sub
            ' keeps running after all three reels have latched. reel_start_jac leaves the flag at
            ' 0, so JAC games draw nothing here.
            If reel_start_hantei_flg = 1 Then
                reel_start_hantei_flg = 0
                If atari_no = 0 Then
                    reel_start_hantei_tsujyou()
                    auto_play_stop_ichi_set()
                Else
                    ' While a bonus is active, only BIG games outside JAC draw here. A REG goes
                    ' straight into JAC, so it never reaches this branch.
                    If jac_game_flg = 0 Then
                        reel_start_hantei_big()
                        auto_play_stop_ichi_set()
                    End If
                End If
            End If

            reel_coin_flg = 0
            ' This unlocks a stop button only for a reel that has not stopped and has no stop
            ' target yet.
            For i = 1 To 3
                If reel_teishi_flg(i) = 0 AndAlso reel_teishi_no(i) = 0 Then led_stop_flg(i) = 1
            Next
        End If
    End Sub

    Private Sub led_hyouji_line()
        Dim flg As Integer

        flg = 0
        ' Setting i to 5 ends the search at the first flagged payout line. LEDs are redrawn only
        ' when no line is paying.
        For i = 1 To 5
            If haraidashi_line_flg(i) = 1 Then
                flg = 1
                i = 5
            End If
        Next

        If flg = 0 Then
            Array.Clear(led_medal_flg, 1, 5)
            Select Case maisu_tounyu_line
                Case 1
                    led_medal_flg(1) = 1
                Case 2
                    For i = 1 To 3
                        led_medal_flg(i) = 1
                    Next
                Case 3
                    For i = 1 To 5
                        led_medal_flg(i) = 1
                    Next
            End Select
        End If
    End Sub

    Private Sub slot_hyouji_on()
        Me.Visible = True
        Me.BackgroundImage = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub


    ''' <summary>
    ''' Background mode plays the clip once. The _7 and _uma variants use BackgroundLoop and repeat
    ''' until Stop_Background_Sound runs or another Play replaces them. A sound plays only when
    ''' sound_no is 1 or 2.
    ''' </summary>
    Private Sub Play_Background_SoundFile_title()
        'ＢＧＭを鳴らす
        If sound_no = 1 Or sound_no = 2 Then
            My.Computer.Audio.Play _
            (My.Resources.nocturne1, AudioPlayMode.Background)
        End If
    End Sub
    Private Sub Play_Background_SoundFile_7()
        'ＢＧＭを鳴らす
        If sound_no = 1 Or sound_no = 2 Then
            My.Computer.Audio.Play _
            (My.Resources.nocturne1, AudioPlayMode.BackgroundLoop)
        End If
    End Sub

    Private Sub Play_Background_SoundFile_uma()
        If sound_no = 1 Or sound_no = 2 Then
            My.Computer.Audio.Play _
            (My.Resources.nocturne2, AudioPlayMode.BackgroundLoop)
        End If
    End Sub

    Private Sub Stop_Background_Sound()
        My.Computer.Audio.Stop()
    End Sub

    ''' <summary>
    ''' My.Computer.Audio plays one sound at a time, so this coin-in clip replaces any looping bonus
    ''' music that is playing.
    ''' </summary>
    Private Sub Play_Background_SoundFile_tounyu() ' 投入音（試射ボーナスの音を採用）
        'ＢＧＭを鳴らす
        If sound_no = 1 Or sound_no = 2 Then
            My.Computer.Audio.Play _
            (My.Resources.tounyu, AudioPlayMode.Background)
        End If
    End Sub

    Private Sub Play_Background_SoundFile_haraidashi() ' 払い出し音（ボーナス中の音の採用）
        'ＢＧＭを鳴らす
        If sound_no = 1 Or sound_no = 2 Then
            My.Computer.Audio.Play _
            (My.Resources.haraidashi, AudioPlayMode.Background)
        End If
    End Sub

    '-----------------------------------------------------------------------
    'リールスタート判定
    Private Sub reel_start_hantei_tsujyou()

        ' Every 16th one-coin play (the counter goes past 15, then resets) raises the ceiling by
        ' 4. Two-coin plays add 2 in the same way. Short bets therefore push the payout ceiling
        ' further away.
        If maisu_tounyu = 1 Then penalty_1mai_cnt += 1
        If penalty_1mai_cnt > 15 Then
            penalty_1mai_cnt = 0
            maisu_tenjyou += 4
        End If

        If maisu_tounyu = 2 Then penalty_2mai_cnt += 1
        If penalty_2mai_cnt > 15 Then
            penalty_2mai_cnt = 0
            maisu_tenjyou += 2
        End If

        ' Past 1702 the ceiling is recomputed by tenjyou_set, with settei forced to 3.
        If maisu_tenjyou > (85 * 20 + 2) Then
            settei = 3
            Call tenjyou_set()
        End If

        ' morning_no 1 or 2 forces that bonus type. The counters are seeded so that bonus_in (3)
        ' exceeds bonus_out (0), which makes the hold branch below release it on this same game.
        If morning_no = 1 Or morning_no = 2 Then
            bonus_uma_no = morning_no
            maisu_in = maisu_tenjyou + 3
            maisu_out = 0
            maisu_bonus_in = 3
            maisu_bonus_out = 0
            Array.Clear(koyaku_rireki, 1, 15)
            morning_no = 0
        End If

        yakujyoutai_no = 0
        ' With no bonus held, a net intake (maisu_in − maisu_out) above 3200 forces type 1.
        ' Otherwise, reaching maisu_tenjyou draws the type: rnd_su_shiyou + 1 above 8 gives 2,
        ' else 1.
        If bonus_uma_no = 0 Then
            If maisu_in - maisu_out > 3200 Then
                maisu_bonus_in = 0
                maisu_bonus_out = 0
                Array.Clear(koyaku_rireki, 1, 15)
                bonus_uma_no = 1
            Else
                If maisu_in - maisu_out >= maisu_tenjyou Then
                    maisu_bonus_in = 0
                    maisu_bonus_out = 0
                    Array.Clear(koyaku_rireki, 1, 15)
                    rnd_range = 15
                    rnd_set()
                    If rnd_su_shiyou + 1 > 8 Then
                        bonus_uma_no = 2
                    Else
                        bonus_uma_no = 1
                    End If
                End If
            End If
            ' This horse-prize draw still runs on a game that has just set bonus_uma_no. It is
            ' skipped when more than 8 of the 15 history slots hold 1.
            Dim uma_cnt As Integer
            uma_cnt = 0
            For i = 1 To 15
                If koyaku_rireki(i) = 1 Then uma_cnt += 1
            Next
            If uma_cnt <= 8 Then
                Dim sample_in As Integer
                ' The odds come from comparing intake/30 with payout/12, both floored. For
                ' example, in = 300 and out = 100 give 10 and 8, so the rate is 40 against a draw
                ' with rnd_range 179. If the values are equal the rate is 20, and if payout leads
                ' it is 3.
                sample_in = Int(maisu_in / 30)
                Dim sample_out As Integer
                sample_out = Int(maisu_out / 12)
                Dim sample_uma_rate As Integer
                sample_uma_rate = 3
                If sample_in = sample_out Then sample_uma_rate = 20
                If sample_in > sample_out Then sample_uma_rate = 40
                rnd_range = 179
                Call rnd_set()
                If rnd_su_shiyou < sample_uma_rate Then
                    yakujyoutai_no = 3
                End If
            End If


        Else
            ' A held bonus is released as yakujyoutai_no 1 or 2 only while the bonus-period intake
            ' exceeds its payout. Otherwise the game plays as a blank.
            If maisu_bonus_in > maisu_bonus_out Then yakujyoutai_no = bonus_uma_no
        End If


    End Sub
    ''' <summary>
    ''' Each BIG game counts up and defaults to state 4. State 7 (JAC-in) is granted once the count
    ''' reaches the threshold for the current JAC stage. For example, with big_jacin(1) = 3, game 3
    ''' of stage 1 gets 7. jacin_cnt 3 or more leaves every game at 4.
    ''' </summary>
    Private Sub reel_start_hantei_big()
        big_koyaku_cnt += 1
        yakujyoutai_no = 4
        Select Case jacin_cnt + 1
            Case 1
                If big_koyaku_cnt >= big_jacin(1) Then
                    yakujyoutai_no = 7
                End If
            Case 2
                If big_koyaku_cnt >= big_jacin(2) Then
                    yakujyoutai_no = 7
                End If
            Case 3
                ' On stage 3, flg_big280 holds state 8 until the count passes big_jacin(2) + 5.
                ' The flag is then cleared, and the checks below run in the same call.
                If flg_big280 = 1 Then
                    If big_koyaku_cnt > (big_jacin(2) + 5) Then
                        flg_big280 = 0
                    Else
                        yakujyoutai_no = 8
                    End If
                End If
                If flg_big280 = 0 Then
                    ' Stage 3 also grants JAC-in once the bonus net payout reaches 280, even
                    ' before big_jacin(3).
                    If maisu_bonus_out - maisu_bonus_in >= 280 Then
                        yakujyoutai_no = 7
                    End If
                    If big_koyaku_cnt >= big_jacin(3) Then
                        yakujyoutai_no = 7
                    End If
                End If
        End Select
    End Sub

    Private Sub reel_start()

        ' Starting needs coins in and no spin in progress. reel_start_sub sets reel_start_flg,
        ' which blocks a restart until a hantei routine clears it. atari_no 2 outside JAC does
        ' nothing, because a REG always enters JAC straight away.
        If maisu_tounyu > 0 AndAlso reel_start_flg = 0 Then

            If jac_game_flg = 0 Then
                Select Case atari_no
                    Case 0
                        Call reel_start_tsujyou()
                    Case 1
                        Call reel_start_big()
                    Case 2
                End Select
            Else
                Call reel_start_jac()
            End If
        End If
    End Sub

    Private Sub reel_start_tsujyou()  '通常スタート                                       

        reel_start_hantei_flg = 1

        ' morning_no 3 games are left out of the spin statistics. The same rule skips bonus counts
        ' and history in the bonus routines.
        If morning_no <> 3 Then
            kaitensu_total += 1
            kaitensu_konkai += 1
        End If

        reel_start_sub()

    End Sub

    Private Sub reel_start_big() 'ビッグ中スタート
        reel_start_hantei_flg = 1
        Call reel_start_sub()

    End Sub
    Private Sub reel_start_jac() 'JAC中スタート
        ' JAC games skip the lottery in led_hyouji_stop_sub. Stop positions come from
        ' auto_play_ichi_rnd instead.
        reel_start_hantei_flg = 0
        Call reel_start_sub()
        Call auto_play_ichi_rnd()
    End Sub


    Private Sub reel_start_sub()

        reel_start_flg = 1
        ' Clearing reel_teishi_flg and reel_tsume resets the stop and band-19 latches. Without
        ' this, the previous spin's stops would count as already done.
        Array.Clear(reel_teishi_flg, 1, 3)
        Array.Clear(reel_tsume, 1, 3)
        Call reel_kaiten_start()


    End Sub


    '-----------------------------------------------------------------------
    '汎用サブルーチン

    'リール位置予定加算
    Private Sub reel_ichi_yotei_inc()
        reel_ichi_yotei(reel_no) += 1
        ' Positions run 1..21, so 21 + 1 wraps to 1.
        If reel_ichi_yotei(reel_no) > 21 Then reel_ichi_yotei(reel_no) -= 21
    End Sub
    'リール状態を確定させる
    Private Sub reel_jyoutai_set()
        Dim ban_dummy As Integer

        ' Row i of the window, for reel j, shows the symbol i−1 steps past that reel's planned
        ' position, wrapped. For example, a position of 21 in row 3 gives 23 − 21 = 2.
        For i = 1 To 3
            For j = 1 To 3
                ban_dummy = reel_ichi_yotei(j) + i - 1
                If ban_dummy > 21 Then ban_dummy -= 21
                reel_egara_jyoutai(i, j) = reel_egara(j, ban_dummy)
            Next
        Next
    End Sub

    'JACのみのテーブル
    Private Sub reel_jac_jyoutai_set()
        Dim ban_dummy As Integer

        For i = 1 To 3
            For j = 1 To 3
                ban_dummy = reel_ichi_yotei(j) + i - 1
                If ban_dummy > 21 Then ban_dummy -= 21
                reel_jac_jyoutai(i, j) = reel_jac(j, ban_dummy)
            Next
        Next
    End Sub

    Private Sub timer_control_start()
        ' Each call creates a new timer with a 1 ms interval and stores it in timer_control. No
        ' Tick handler is attached here.
        timer_control = New Timer()
        With timer_control
            .Interval = 1
            .Start()
        End With
    End Sub


    Private Sub reel_kaiten_start()
        reel_kaiten_wait = 5000
        flg_reel = 1
    End Sub

    Private Sub reel_hantei_tsujyou()
        ' game_end_flg makes the result run only once per spin after all three reels report
        ' stopped.
        If game_end_flg = 0 AndAlso reel_teishi_flg(1) = 1 AndAlso reel_teishi_flg(2) = 1 AndAlso reel_teishi_flg(3) = 1 Then

            GC.Collect()

            flg_reel = 0
            game_end_flg = 1
            reel_start_flg = 0
            flg_maxbet = 0

            ' Auto-play mode 2 is switched off when a type-1 bonus is held.
            If auto_no = 2 AndAlso bonus_uma_no = 1 Then
                auto_no = 0

            End If

            ' The window is rebuilt from the actual stop positions, not from the planned ones used
            ' while stopping.
            Call reel1_yotei_set1()
            Call reel2_yotei_set1()
            Call reel3_yotei_set1()


            Call reel_jyoutai_set()

            Call reel_hantei_tsujyou_sub()

            ' The bet is cleared only after scoring, because the line checks in the _sub compare
            ' reel_line_maisu against maisu_tounyu.
            maisu_tounyu = 0

            If haraidashi_maisu > 15 Then haraidashi_maisu = 15

            If haraidashi_maisu > 0 Then
                Call koyaku_rireki_haraidashi()
                haraidashi_cnt = 0
                haraidashi_maisu_flg = 1
                ' atari_no is read after scoring, so a line that just started a 7 bonus reports
                ' payout type 2, not 1.
                Select Case atari_no
                    Case 0
                        haraidashi_maisu_no = 1
                    Case 1
                        haraidashi_maisu_no = 2
                    Case 2
                        haraidashi_maisu_no = 3
                End Select
            Else
                Call koyaku_rireki_shift()
                reel_coin_flg = 1
                Call data_move() 'データ移動
            End If

        End If


    End Sub

    Private Sub reel_hantei_tsujyou_sub()

        ' A line counts only if the bet covers its coin requirement. reel_line selects which
        ' row/column cells reel_line_tate and reel_line_yoko address.
        For i = 1 To 5
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                Call reel_line12()
                If reel_line_flg = 1 Then
                    Call reel_line23()
                    If reel_line_flg = 1 Then

                        ' On a three-of-a-kind, the symbols are tried in egara_jyuni_atari order.
                        ' Each symbol that matches the first cell adds its table amount. A symbol
                        ' 1 line starts the 7 bonus only in state 1, and a symbol 3 line starts
                        ' the horse bonus only in state 2.
                        For j = 1 To 7
                            reel_egara_no = egara_jyuni_atari(j)
                            Call reel_egara10()
                            If reel_egara_flg = 1 Then
                                haraidashi_line_flg(reel_line_line(i)) = 1
                                haraidashi_maisu += haraidashi_maisu_table(reel_egara_no)

                                Select Case reel_egara_no
                                    Case 1
                                        If yakujyoutai_no = 1 Then
                                            Call atari_7_start_rtn()
                                        End If
                                    Case 3
                                        If yakujyoutai_no = 2 Then
                                            Call atari_uma_start_rtn()
                                        End If
                                End Select
                            End If
                        Next

                    End If
                End If
                ' Symbol 2 pays by count. Two on the first two cells add 3, and one on the first
                ' cell adds 2. These amounts stack, so two of them pay 5, plus any three-of-a-kind
                ' amount.
                Call reel_line12()
                If reel_line_flg = 1 Then
                    reel_egara_no = 2
                    Call reel_egara10()
                    If reel_egara_flg = 1 Then
                        haraidashi_line_flg(reel_line_line(i)) = 1
                        haraidashi_maisu += 3
                    End If

                End If
                reel_egara_no = 2
                Call reel_egara10()
                If reel_egara_flg = 1 Then
                    haraidashi_line_flg(reel_line_line(i)) = 1
                    haraidashi_maisu += 2
                End If

            End If
        Next

    End Sub
    Private Sub reel_hantei_big()

        ' The BIG result has no game_end_flg guard. It runs whenever all reels have stopped
        ' outside JAC.
        If jac_game_flg = 0 AndAlso reel_teishi_flg(1) = 1 AndAlso reel_teishi_flg(2) = 1 AndAlso reel_teishi_flg(3) = 1 Then

            GC.Collect()

            flg_reel = 0
            game_end_flg = 1
            reel_start_flg = 0
            flg_maxbet = 0


            Call reel1_yotei_set1()
            Call reel2_yotei_set1()
            Call reel3_yotei_set1()


            Call reel_jyoutai_set()
            Call reel_hantei_big_sub()
            ' This check must run before maisu_tounyu is cleared, because the JAC-in pays the bet
            ' and jacin_rtn copies it into jacin_maisu.
            Call reel_hantei_big_jacin_sub()

            maisu_tounyu = 0

            If haraidashi_maisu > 15 Then haraidashi_maisu = 15

            If haraidashi_maisu > 0 Then
                haraidashi_cnt = 0
                haraidashi_maisu_flg = 1
                haraidashi_maisu_no = 2
            Else

                ' A BIG ends after game 30 only on a game with no payout and no JAC-in. The music
                ' stops, and big_riset_no signals the reset.
                If jac_game_flg = 0 AndAlso big_koyaku_cnt = 30 Then
                    Call Stop_Background_Sound()
                    big_riset_no = 1
                End If

                reel_coin_flg = 1
            End If

        End If


    End Sub
    Private Sub reel_hantei_big_sub()

        For i = 1 To 5
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                Call reel_line12()
                If reel_line_flg = 1 Then
                    Call reel_line23()
                    If reel_line_flg = 1 Then

                        For j = 1 To 7
                            reel_egara_no = egara_jyuni_atari(j)
                            Call reel_egara10()
                            If reel_egara_flg = 1 Then
                                haraidashi_line_flg(reel_line_line(i)) = 1
                                haraidashi_maisu += haraidashi_maisu_table(reel_egara_no)
                            End If
                        Next

                    End If
                End If
                Call reel_line12()
                If reel_line_flg = 1 Then
                    reel_egara_no = 2
                    Call reel_egara10()
                    If reel_egara_flg = 1 Then
                        haraidashi_line_flg(reel_line_line(i)) = 1
                        haraidashi_maisu += 3
                    End If

                End If
                reel_egara_no = 2
                Call reel_egara10()
                If reel_egara_flg = 1 Then
                    haraidashi_line_flg(reel_line_line(i)) = 1
                    haraidashi_maisu += 2
                End If

            End If
        Next

    End Sub
    Private Sub reel_hantei_big_jacin_sub()

        Call reel_jac_jyoutai_set()


        For i = 1 To 5
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                Call reel_line_jac12()
                If reel_line_jac_flg = 1 Then
                    Call reel_line_jac23()
                    If reel_line_jac_flg = 1 Then

                        ' Three matching JAC-table cells whose value is 1 pay back the bet, for
                        ' example 3 coins pays 3, and enter the next JAC stage. Setting i to 5
                        ' stops any further lines from triggering a second JAC-in.
                        Call reel_jac10()
                        If reel_jac_flg = 1 Then
                            haraidashi_maisu += maisu_tounyu
                            jacin_cnt += 1
                            Call jacin_rtn()
                            i = 5
                        End If

                    End If
                End If
            End If
        Next

    End Sub
    Private Sub reel_hantei_jac()

        ' JAC games are judged reel by reel. Each reel is handled once, when it has a stop target
        ' and has stopped, and the game ends when all three are judged.
        If jac_game_hantei_flg(reel_no) = 0 AndAlso reel_teishi_no(reel_no) > 0 AndAlso reel_teishi_flg(reel_no) = 1 Then

            jac_game_hantei_flg(reel_no) = 1
            game_end_flg = 0

            If jac_game_hantei_flg(1) = 1 AndAlso jac_game_hantei_flg(2) = 1 AndAlso jac_game_hantei_flg(3) = 1 _
            Then
                GC.Collect()

                flg_reel = 0
                game_end_flg = 1
                reel_start_flg = 0

            End If

            maisu_tounyu = 0


            Dim temp_counter As Integer

            ' The JAC cell read is the one just past the stop position, wrapping 21 to 1. So a
            ' stop at 21 reads cell 1.
            temp_counter = reel_teishi_no(reel_no)


            temp_counter += 1
            If temp_counter > 21 Then temp_counter = 1

            ' A hit fixes the payout at 15 and counts towards the 6-hit JAC end. Only a miss
            ' checks whether JAC should end.
            If reel_jac(reel_no, temp_counter) = 1 Then


                haraidashi_line_flg(1) = 1

                jac_game_atari_cnt += 1
                haraidashi_maisu = 15


                Call reel_hantei_jac_koyaku()


            Else
                Call jac_game_end_hantei()
                If jac_game_end_flg = 0 Then

                    Call reel_hantei_jac_koyaku()

                End If
            End If

            If haraidashi_maisu > 15 Then haraidashi_maisu = 15

            If haraidashi_maisu > 0 Then
                haraidashi_cnt = 0
                haraidashi_maisu_flg = 1
                haraidashi_maisu_no = 3
            Else
                reel_coin_flg = 1
            End If

        End If


    End Sub
    Private Sub reel_hantei_jac_koyaku()


        ' Normal symbol lines are scored only on JAC games 3, 6 and 9. The bet used is
        ' jacin_maisu, the bet saved at JAC entry, because maisu_tounyu is already zero.
        If jac_game_cnt = 3 Or jac_game_cnt = 6 Or jac_game_cnt = 9 Then
            Call reel1_yotei_set1()
            Call reel2_yotei_set1()
            Call reel3_yotei_set1()
            Call reel_jyoutai_set()

            For i = 1 To 5
                If reel_line_maisu(i) <= jacin_maisu Then
                    reel_line = reel_line_line(i)
                    Call reel_line12()
                    If reel_line_flg = 1 Then
                        Call reel_line23()
                        If reel_line_flg = 1 Then
                            For j = 1 To 7
                                reel_egara_no = egara_jyuni_atari(j)
                                Call reel_egara10()
                                If reel_egara_flg = 1 Then
                                    haraidashi_line_flg(reel_line_line(i)) = 1
                                    haraidashi_maisu += haraidashi_maisu_table(reel_egara_no)

                                End If
                            Next
                        End If
                    End If
                    Call reel_line12()
                    If reel_line_flg = 1 Then
                        reel_egara_no = 2
                        Call reel_egara10()
                        If reel_egara_flg = 1 Then
                            haraidashi_line_flg(reel_line_line(i)) = 1
                            haraidashi_maisu += 3
                        End If

                    End If
                    reel_egara_no = 2
                    Call reel_egara10()
                    If reel_egara_flg = 1 Then
                        haraidashi_line_flg(reel_line_line(i)) = 1
                        haraidashi_maisu += 2
                    End If

                End If
            Next
        End If

    End Sub

    '-----------------------------------------------------------------------
    '当選時処理

    '７当選時処理
    Private Sub atari_7_start_rtn()

        ' atari_no 1 sends the next starts to reel_start_big and the lottery to
        ' reel_start_hantei_big.
        Play_Background_SoundFile_7()

        atari_no = 1
        jacin_cnt = 0
        jac_game_atari_cnt = 0

        If morning_no <> 3 Then
            kaisu_big += 1
        End If
        big_koyaku_cnt = 0


        ' The first JAC-in comes at BIG game 3. The value 99 marks a stage threshold that
        ' jacin_rtn has not yet set.
        big_jacin(1) = 3
        big_jacin(2) = 99
        big_jacin(3) = 99
        flg_big280 = 0

        ' Snapshots of money and coin totals are taken at bonus entry and zeroed by the end
        ' routines.
        totsunyu_kingaku = kingaku_sa
        totsunyu_maisu = maisu_coin

    End Sub

    '馬当選時処理
    Private Sub atari_uma_start_rtn()
        ' atari_no must be set before jacin_rtn, which checks it for the BIG-only threshold
        ' update. A REG enters JAC at once.
        atari_no = 2

        If morning_no <> 3 Then
            kaisu_reg += 1
        End If
        Call jacin_rtn()

        totsunyu_kingaku = kingaku_sa
        totsunyu_maisu = maisu_coin

    End Sub

    '７終了処理
    Private Sub atari_7_end()
        ' Per-session counters and history are rolled over only outside morning_no 3. The coin
        ' history and payout ceiling are reset in every case.
        If morning_no <> 3 Then
            Call rireki_hyouji_move()
            kaitensu_konkai = 0
            maisu_konkai = 0
            kingaku_tsuika = 0
        End If
        Array.Clear(koyaku_rireki, 1, 15)
        totsunyu_kingaku = 0
        totsunyu_maisu = 0

        tenjyou_set()

        flg_bigreg_end = 1 '履歴表示のための不純なフラグ

        If morning_no <> 3 Then
            Call data_move()
        End If



    End Sub
    Private Sub atari_reg_end()
        If morning_no <> 3 Then
            Call rireki_hyouji_move()
            kaitensu_konkai = 0
            maisu_konkai = 0
            kingaku_tsuika = 0
        End If
        Array.Clear(koyaku_rireki, 1, 15)
        totsunyu_kingaku = 0
        totsunyu_maisu = 0

        tenjyou_set()


        ' This differs from the 7 end only in stopping the looping music.
        Call Stop_Background_Sound()

        flg_bigreg_end = 1 '履歴表示のための不純なフラグ

        If morning_no <> 3 Then
            Call data_move()
        End If
    End Sub

    '-----------------------------------------------------------------------
    '馬系の状態設定
    Private Sub jacin_rtn()

        Play_Background_SoundFile_uma()

        jac_game_flg = 1
        jac_game_cnt = 0
        jac_game_atari_cnt = 0
        jac_game_haraidashi_cnt = 0
        jac_game_end_flg = 0
        ' The current bet is saved here because callers clear maisu_tounyu right after scoring,
        ' and the JAC line scoring needs this saved value.
        jacin_maisu = maisu_tounyu


        Array.Clear(jac_game_hantei_flg, 1, 3)


        If atari_no = 1 Then '７のとき

            ' The next BIG stage threshold is set relative to the game count at this JAC-in. For
            ' example, a second JAC-in at game 15 sets big_jacin(3) to 35.
            Select Case jacin_cnt
                Case 1
                    If big_jacin(2) = 99 Then big_jacin(2) = big_koyaku_cnt + 6

                Case 2
                    If big_jacin(3) = 99 Then big_jacin(3) = big_koyaku_cnt + 20
            End Select
        End If


        Call jac_set()


    End Sub

    Private Sub jac_game_end_hantei()

        jac_game_end_flg = 0

        ' JAC ends after 12 games or 6 hits. In a BIG, it also ends when the net payout exceeds
        ' 354, and jacin_cnt is then forced to 3, the final stage.
        If jac_game_cnt = 12 Then

            jac_game_end_flg = 1

        End If

        If jac_game_atari_cnt = 6 Then jac_game_end_flg = 1 'jac中当選によるJAC終了

        If atari_no = 1 Then
            If maisu_bonus_out - maisu_bonus_in > 354 Then
                jacin_cnt = 3
                jac_game_end_flg = 1

            End If
        End If

        If jac_game_end_flg = 1 Then
            reel_coin_flg = 1

            Array.Clear(flg_panelue_uma_led, 1, 10)
            If atari_no = 1 Then
                ' flg_big280 is read by reel_start_hantei_big on the third JAC-in stage.
                If jacin_cnt = 2 Then
                    ' A second JAC that ends with a net payout of at least 280 sets flg_big280,
                    ' which reel_start_hantei_big reads on stage 3.
                    If maisu_bonus_out - maisu_bonus_in >= 280 Then
                        flg_big280 = 1
                    End If
                End If
            End If


            ' The JAC state is closed only on game counts 3, 6, 9 and 12. Any other count requests
            ' a forced stop through flg_kyousei_teishi.
            If jac_game_cnt = 3 Or jac_game_cnt = 6 Or jac_game_cnt = 9 Or jac_game_cnt = 12 Then
                Call jac_game_end_hantei_sub()
            Else
                flg_kyousei_teishi = 1
            End If
        End If

    End Sub
    Private Sub jac_game_end_hantei_sub()
        ' Clearing jac_game_flg sends reel_start back to the BIG or normal path and makes
        ' led_hyouji_stop_sub draw again.
        jac_game_flg = 0
        game_end_flg = 1
        reel_start_flg = 0


        Select Case atari_no
            Case 1

                ' After the third JAC stage the BIG is finished, so the music stops and
                ' big_riset_no is set. Otherwise the 7 music resumes for the next BIG games.
                If jacin_cnt = 3 Then

                    Call Stop_Background_Sound()
                    big_riset_no = 1

                Else
                    Call Play_Background_SoundFile_7()
                End If

            Case 2
                Call atari_reg_end()
        End Select

    End Sub

    Private Sub reel1_yotei_set0()
        ' The set0 variants plan the position one step past the current one, wrapping 21 to 1. The
        ' set1 variants plan exactly the current position.
        reel_ichi_yotei(1) = reel_ichi(1) + 1
        If reel_ichi_yotei(1) > 21 Then reel_ichi_yotei(1) = 1
    End Sub
    Private Sub reel2_yotei_set0()
        reel_ichi_yotei(2) = reel_ichi(2) + 1
        If reel_ichi_yotei(2) > 21 Then reel_ichi_yotei(2) = 1
    End Sub
    Private Sub reel3_yotei_set0()
        reel_ichi_yotei(3) = reel_ichi(3) + 1
        If reel_ichi_yotei(3) > 21 Then reel_ichi_yotei(3) = 1
    End Sub

    Private Sub reel1_yotei_set1()
        reel_ichi_yotei(1) = reel_ichi(1)
    End Sub
    Private Sub reel2_yotei_set1()
        reel_ichi_yotei(2) = reel_ichi(2)
    End Sub

    Private Sub reel3_yotei_set1()
        reel_ichi_yotei(3) = reel_ichi(3)
    End Sub


    Private Sub reel_yotei_set_rnd()


        ' The planned position moves rnd_su_shiyou + 1 steps ahead, wrapping by 21. For example,
        ' ichi 20 with a draw of 1 gives 22, which becomes 1.
        rnd_range = 2
        Call rnd_set()
        reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + rnd_su_shiyou + 1
        If reel_ichi_yotei(reel_no) > 21 Then
            reel_ichi_yotei(reel_no) -= 21
        End If

    End Sub


    '----------------------------------------------------------------------
    'リールストップ判定

    Private Sub reel_teishi_hantei()

        reel_teishi_hantei_flg = 0
        ' A stop is allowed only during a paid spin. It is refused while any reel has a target but
        ' has not yet stopped, so only one stop is pending at a time.
        If maisu_tounyu > 0 AndAlso reel_start_flg = 1 Then reel_teishi_hantei_flg = 1
        For i = 1 To 3
            If reel_teishi_flg(i) = 0 AndAlso reel_teishi_no(i) > 0 Then reel_teishi_hantei_flg = 0
        Next

    End Sub
    'リールストップ設定
    Private Sub reel_teishi_no_set()
        reel_teishi_no(reel_no) = reel_ichi_yotei(reel_no)
    End Sub

    '-----------------------------------------------------------------------
    'リール絵柄判定

    Private Sub reel_line_sub()
        reel_line_flg = 0
        ' Both cells are on line reel_line at indices reel_line_no1 and no2, looked up as row and
        ' column through reel_line_tate and reel_line_yoko.
        If reel_egara_jyoutai(reel_line_tate(reel_line, reel_line_no1), reel_line_yoko(reel_line, reel_line_no1)) = reel_egara_jyoutai(reel_line_tate(reel_line, reel_line_no2), reel_line_yoko(reel_line, reel_line_no2)) Then reel_line_flg = 1
    End Sub


    Private Sub reel_egara_sub()
        reel_egara_flg = 0
        If reel_egara_jyoutai(reel_line_tate(reel_line, reel_line_no1), reel_line_yoko(reel_line, reel_line_no1)) = reel_egara_no Then reel_egara_flg = 1
    End Sub

    Private Sub reel_line_jac_sub()
        reel_line_jac_flg = 0
        If reel_jac_jyoutai(reel_line_tate(reel_line, reel_line_no1), reel_line_yoko(reel_line, reel_line_no1)) = reel_jac_jyoutai(reel_line_tate(reel_line, reel_line_no2), reel_line_yoko(reel_line, reel_line_no2)) Then reel_line_jac_flg = 1
    End Sub

    Private Sub reel_jac_sub()
        reel_jac_flg = 0
        If reel_jac_jyoutai(reel_line_tate(reel_line, reel_line_no1), reel_line_yoko(reel_line, reel_line_no1)) = 1 Then reel_jac_flg = 1
    End Sub

    '-----------------------------------------------------------------------
    '終了処理
    Private Sub syuryou()

        ' The graphics objects and bitmaps are released before the form. End then terminates the
        ' application at once, so nothing after this call runs.
        reel_gra_moto.Dispose()
        reel_gra_reel.Dispose()
        reel_koma_bmp.Dispose()
        reel_moto_bmp.Dispose()
        mybuffer_temp1.Dispose()
        mybuffer_temp2.Dispose()
        myBuffer.Dispose()
        MyBase.Dispose()

        End

    End Sub

    Private Sub maisu_clear()
        ' Zeroing the coin counters resets the net-intake tests in reel_start_hantei_tsujyou,
        ' including the 3200 limit and the ceiling comparison.
        maisu_in = 0
        maisu_out = 0
        maisu_bonus_in = 0
        maisu_bonus_out = 0
    End Sub

    ''' <summary>
    ''' Both helpers advance reel_no's planned position by one step and count the steps. hazushi
    ''' always clears reel_flg. hikikomi sets it once more than 3 steps are counted, so the 4th step
    ''' sets it.
    ''' </summary>
    Private Sub reel_hazushi_inc()
        reel_ichi_yotei_inc()
        reel_cnt += 1
        reel_flg = 0
    End Sub
    Private Sub reel_hikikomi_inc()
        reel_ichi_yotei_inc()
        reel_cnt += 1
        If reel_cnt > 3 Then reel_flg = 1
    End Sub


    Private Sub reel_egara10()
        ' reel_line_no2 is set to 0 only for completeness. The single-cell checks read
        ' reel_line_no1 alone.
        reel_line_no1 = 1
        reel_line_no2 = 0
        Call reel_egara_sub()
    End Sub

    Private Sub reel_egara20()
        reel_line_no1 = 2
        reel_line_no2 = 0
        Call reel_egara_sub()
    End Sub
    Private Sub reel_egara30()
        reel_line_no1 = 3
        reel_line_no2 = 0
        Call reel_egara_sub()
    End Sub


    Private Sub reel_line12()
        reel_line_no1 = 1
        reel_line_no2 = 2
        Call reel_line_sub()
    End Sub
    Private Sub reel_line23()
        reel_line_no1 = 2
        reel_line_no2 = 3
        Call reel_line_sub()
    End Sub

    Private Sub reel_line13()
        reel_line_no1 = 1
        reel_line_no2 = 3
        Call reel_line_sub()
    End Sub


    Private Sub reel_jac10()
        reel_line_no1 = 1
        reel_line_no2 = 0
        Call reel_jac_sub()
    End Sub

    Private Sub reel_jac20()
        reel_line_no1 = 2
        reel_line_no2 = 0
        Call reel_jac_sub()
    End Sub
    Private Sub reel_jac30()
        reel_line_no1 = 3
        reel_line_no2 = 0
        Call reel_jac_sub()
    End Sub


    Private Sub reel_line_jac13()
        reel_line_no1 = 1
        reel_line_no2 = 3
        Call reel_line_jac_sub()
    End Sub
    Private Sub reel_line_jac12()
        reel_line_no1 = 1
        reel_line_no2 = 2
        Call reel_line_jac_sub()
    End Sub
    Private Sub reel_line_jac23()
        reel_line_no1 = 2
        reel_line_no2 = 3
        Call reel_line_jac_sub()
    End Sub

    'ここから上は、リール共通の部分。ストップ処理は、以下に記述していく。

    Private Sub reel1_stop()


        ' led_stop_flg(1) is set by led_hyouji_stop_sub after the lottery. reel_no = 1 directs the
        ' shared helpers to this reel.
        If led_stop_flg(1) = 1 Then

            Call reel_teishi_hantei()
            If reel_teishi_hantei_flg = 1 Then
                reel_no = 1

                ' yakujyoutai_no comes from the lotteries: 0 means no prize, 1 or 2 is a released
                ' bonus, 3 is the horse draw, 4 is a BIG default, 7 is a JAC-in and 8 is a
                ' flg_big280 hold. States 1, 2 and 7 share the stop1 routines and differ only in
                ' reel_egara_syurui and reel_7umajac_no.
                Select Case yakujyoutai_no

                    Case 0 'まんだら

                        Call reel1_stop0_rtn000()
                        Call reel1_stop0_rtn001()
                        Call reel1_stop0_rtn010()
                        Call reel1_stop0_rtn011()


                    Case 1 '７当選

                        reel_egara_syurui = 1
                        reel_7umajac_no = 2
                        Call reel1_stop1_rtn000()
                        Call reel1_stop1_rtn010()
                        Call reel1_stop1_rtn001()
                        Call reel1_stop1_rtn011()


                    Case 2 '７系取りこぼし

                        reel_egara_syurui = 1
                        reel_7umajac_no = 1
                        Call reel1_stop1_rtn000()
                        Call reel1_stop1_rtn010()
                        Call reel1_stop1_rtn001()
                        Call reel1_stop1_rtn011()

                    Case 3 '馬当選

                        reel_egara_syurui = 1
                        reel_7umajac_no = 4
                        Call reel1_stop3_rtn000()
                        Call reel1_stop3_rtn010()
                        Call reel1_stop3_rtn001()
                        Call reel1_stop3_rtn011()

                    Case 4 '馬系取りこぼし

                        reel_egara_syurui = 2
                        reel_7umajac_no = 3
                        Call reel1_stop4_rtn000()
                        Call reel1_stop4_rtn010()
                        Call reel1_stop4_rtn001()
                        Call reel1_stop4_rtn011()

                    Case 5 'JAC中引き込み

                        Call reel_stop5_jac_hikikomi()

                    Case 6 'JAC中取りこぼし

                        Call reel_stop6_jac_hazushi()

                    Case 7 '涙

                        reel_egara_syurui = 2
                        reel_7umajac_no = 0
                        Call reel1_stop1_rtn000()
                        Call reel1_stop1_rtn010()
                        Call reel1_stop1_rtn001()
                        Call reel1_stop1_rtn011()

                    Case 8

                        Call reel1_stop8_rtn000()
                        Call reel1_stop8_rtn010()
                        Call reel1_stop8_rtn001()
                        Call reel1_stop8_rtn011()

                End Select
            End If
        End If
    End Sub

End Class
