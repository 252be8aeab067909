' Saves and restores the machine's counters and settings through a 1000-entry string table kept in
' control.dat, and handles the per-coin bookkeeping for bets and payouts in normal, BIG and JAC
' play. data_load reads the file into save_table and then data_set parses each slot, replacing any
' out-of-range value with a default. data_move and data_move2 write fields back into their slots,
' and data_save writes the table to the file. Every bet and payout step changes the coin and money
' counters only when morning_no is not 3. The slot numbers are shared by data_set, data_move,
' data_move2 and data_move_initial, so a change to the layout must be made in all four.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parses each slot with Val. Any value outside its range is replaced by a fixed default
    ''' instead of raising an error, so a damaged file still loads.
    ''' </summary>
    Private Sub data_set()

        maisu_in = Val(save_table(2))
        If (maisu_in < 0 Or maisu_in > 999999999) Then maisu_in = 0
        maisu_out = Val(save_table(3))
        If (maisu_out < 0 Or maisu_out > 999999999) Then maisu_out = 0
        maisu_coin = Val(save_table(4))
        If (maisu_coin < -999999999 Or maisu_coin > 999999999) Then maisu_coin = 0
        kaitensu_total = Val(save_table(5))
        If (kaitensu_total < 0 Or kaitensu_total > 999999999) Then kaitensu_total = 0
        kaitensu_konkai = Val(save_table(6))
        If (kaitensu_konkai < 0 Or kaitensu_konkai > 999999999) Then kaitensu_konkai = 0
        kaisu_big = Val(save_table(7))
        If (kaisu_big < 0 Or kaisu_big > 999999999) Then kaisu_big = 0
        kaisu_reg = Val(save_table(8))
        If (kaisu_reg < 0 Or kaisu_reg > 999999999) Then kaisu_reg = 0
        settei = Val(save_table(9))
        ' A settei value outside 1..6 falls back to 3. A fresh file from data_move_initial holds
        ' 4.
        If (settei < 1 Or settei > 6) Then settei = 3
        maisu_tenjyou = Val(save_table(11))
        If (maisu_tenjyou < 1 Or maisu_tenjyou > 9999) Then maisu_tenjyou = 1
        bonus_uma_no = Val(save_table(12))
        If (bonus_uma_no < 0 Or bonus_uma_no > 2) Then bonus_uma_no = 0
        maisu_bonus_in = Val(save_table(13))
        If (maisu_bonus_in < 0 Or maisu_bonus_in > 999999999) Then maisu_bonus_in = 0
        maisu_bonus_out = Val(save_table(14))
        If (maisu_bonus_out < 0 Or maisu_bonus_out > 999999999) Then maisu_bonus_out = 0
        hyouji_no = Val(save_table(15))
        If (hyouji_no < 0 Or hyouji_no > 3) Then hyouji_no = 1
        ' The date and time slots are copied as text with no check.
        zenkai_date = save_table(16)
        zenkai_time = save_table(17)
        ' Slots 18 to 20 hold the positions of reels 1 to 3. For example, l = 2 reads slot 19.
        For l = 1 To 3
            reel_ichi(l) = Val(save_table(18 + l - 1))
        Next

        For l = 1 To 3
            ' Any position outside 1..21 is reset to 1.
            If reel_ichi(l) > 21 Then reel_ichi(l) = 1
            If reel_ichi(l) < 1 Then reel_ichi(l) = 1
        Next
        ' The drawing copy and the auto-play copy start from the same restored positions.
        ' Array.Copy copies the whole array, including index 0.
        Array.Copy(reel_ichi, reel_ichi_draw, reel_ichi.Length)
        Array.Copy(reel_ichi, auto_play_ichi, reel_ichi.Length)

        ' Must run after the clamping above, because it derives pixel offsets from reel_ichi.
        reel_pointer_sub()
        flg_scroll = Val(save_table(27))
        If (flg_scroll < 0 Or flg_scroll > 1) Then flg_scroll = 1
        sound_no = Val(save_table(37))
        If (sound_no < 0 Or sound_no > 2) Then sound_no = 0
        flg_coin_hyouji = Val(save_table(76))
        If (flg_coin_hyouji < 0 Or flg_coin_hyouji > 1) Then flg_coin_hyouji = 0
        maisu_konkai = Val(save_table(26))
        If (maisu_konkai < -999999999 Or maisu_konkai > 999999999) Then maisu_konkai = 0
        maisu_tounyu_line = Val(save_table(36))
        If (maisu_tounyu_line < 0 Or maisu_tounyu_line > 3) Then maisu_tounyu_line = 0
        rnd_su = Val(save_table(39))
        ' A seed outside the 16-bit range 0..65535 is replaced by a fixed value.
        If (rnd_su < 0 Or rnd_su > 65535) Then rnd_su = 13913
        ' Slots 41 to 55 map to entries 1 to 15. For example, l = 1 reads slot 41.
        For l = 1 To 15
            koyaku_rireki(l) = Val(save_table(40 + l))
        Next

        For l = 1 To 15
            If (koyaku_rireki(l) < 0 Or koyaku_rireki(l) > 1) Then koyaku_rireki(l) = 0
        Next
        penalty_1mai_cnt = Val(save_table(62))
        If (penalty_1mai_cnt < 0 Or penalty_1mai_cnt > 15) Then penalty_1mai_cnt = 0
        penalty_2mai_cnt = Val(save_table(63))
        If (penalty_2mai_cnt < 0 Or penalty_2mai_cnt > 15) Then penalty_2mai_cnt = 0
        ' Slots 65 to 69 hold the LED flags and slots 70 to 74 hold the payout-line flags.
        For l = 1 To 5
            led_medal_flg(l) = Val(save_table(64 + l))
            haraidashi_line_flg(l) = Val(save_table(69 + l))
        Next
        For l = 1 To 5
            If (led_medal_flg(l) < 0 Or led_medal_flg(l) > 1) Then led_medal_flg(l) = 0
        Next

        For l = 1 To 5
            If (haraidashi_line_flg(l) < 0 Or haraidashi_line_flg(l) > 1) Then haraidashi_line_flg(l) = 0
        Next

        haraidashi_cnt = Val(save_table(80))
        If (haraidashi_cnt < 0 Or haraidashi_cnt > 15) Then haraidashi_cnt = 0
        panel_no = Val(save_table(81))
        If (panel_no < 0 Or panel_no > 3) Then panel_no = 0

        flg_bigreg_end = Val(save_table(82))
        If (flg_bigreg_end < 0 Or flg_bigreg_end > 1) Then flg_bigreg_end = 0
        window_size_no = Val(save_table(83))
        If (window_size_no < 0 Or window_size_no > 2) Then window_size_no = 0
        kingaku_tounyu = Val(save_table(84))
        If (kingaku_tounyu < -999999999 Or kingaku_tounyu > 999999999) Then kingaku_tounyu = 0
        kingaku_maisu = Val(save_table(85))
        If (kingaku_maisu < -999999999 Or kingaku_maisu > 999999999) Then kingaku_maisu = 0
        kingaku_koukan = Val(save_table(86))
        If (kingaku_koukan < -999999999 Or kingaku_koukan > 999999999) Then kingaku_koukan = 0
        kingaku_amari = Val(save_table(87))
        If (kingaku_amari < -999 Or kingaku_amari > 999) Then kingaku_amari = 0
        kingaku_sa = Val(save_table(88))
        If (kingaku_sa < -999999999 Or kingaku_sa > 999999999) Then kingaku_sa = 0
        ' Rounds the value to one decimal place. For example, "5.56" gives 55.6, CInt gives 56,
        ' and the result is 5.6. Any result outside 5..8 becomes 5.
        kingaku_koukanritsu = CInt(Val(save_table(89)) * 10) / 10
        If (kingaku_koukanritsu < 5 Or kingaku_koukanritsu > 8) Then kingaku_koukanritsu = 5
        kingaku_tsuika = Val(save_table(90))
        If (kingaku_tsuika < -999999999 Or kingaku_tsuika > 999999999) Then kingaku_tsuika = 0
        flg_stop_jyunjyo = Val(save_table(91))
        If (flg_stop_jyunjyo < 0 Or flg_stop_jyunjyo > 1) Then flg_stop_jyunjyo = 0
        auto_no = Val(save_table(92))
        If (auto_no < 0 Or auto_no > 3) Then auto_no = 0

        ' A saved end-of-bonus state also restores jac_game_end_flg, so that state survives a
        ' reload.
        If (flg_bigreg_end = 1) Then jac_game_end_flg = 1
    End Sub
    ''' <summary>
    ''' Blanks slots 1 to 1000 and then writes only the game counters. The settings slots (15, 16,
    ''' 17, 27, 37, 76, 81, 83, 89, 91, 92) are left empty, so data_move2 must run after this and
    ''' before data_save, or those settings are saved blank. Str puts a leading space before
    ''' non-negative numbers, and Val ignores that space on reload.
    ''' </summary>
    Private Sub data_move()
        Array.Clear(save_table, 1, 1000)
        save_table(2) = Str(maisu_in)
        save_table(3) = Str(maisu_out)
        save_table(4) = Str(maisu_coin)
        save_table(5) = Str(kaitensu_total)
        save_table(6) = Str(kaitensu_konkai)
        save_table(7) = Str(kaisu_big)
        save_table(8) = Str(kaisu_reg)
        save_table(9) = Str(settei)
        save_table(11) = Str(maisu_tenjyou)
        save_table(12) = Str(bonus_uma_no)
        save_table(13) = Str(maisu_bonus_in)
        save_table(14) = Str(maisu_bonus_out)
        For l = 1 To 3
            save_table(18 + l - 1) = Str(reel_ichi(l))
        Next
        save_table(26) = Str(maisu_konkai)
        save_table(36) = Str(maisu_tounyu_line)
        save_table(39) = Str(rnd_su)
        For l = 1 To 15
            save_table(40 + l) = Str(koyaku_rireki(l))
        Next
        save_table(62) = Str(penalty_1mai_cnt)
        save_table(63) = Str(penalty_2mai_cnt)
        For l = 1 To 5
            save_table(64 + l) = Str(led_medal_flg(l))
            save_table(69 + l) = Str(haraidashi_line_flg(l))
        Next
        save_table(80) = Str(haraidashi_cnt)
        save_table(82) = Str(flg_bigreg_end)
        save_table(84) = Str(kingaku_tounyu)
        save_table(85) = Str(kingaku_maisu)
        save_table(86) = Str(kingaku_koukan)
        save_table(87) = Str(kingaku_amari)
        save_table(88) = Str(kingaku_sa)
        save_table(90) = Str(kingaku_tsuika)
    End Sub
    ''' <summary>
    ''' Writes the display and option settings. It also stamps the current date and time into
    ''' zenkai_date and zenkai_time, so each call records the moment of saving.
    ''' </summary>
    Private Sub data_move2()
        save_table(15) = Str(hyouji_no)
        save_table(76) = Str(flg_coin_hyouji)
        save_table(27) = Str(flg_scroll)
        save_table(37) = Str(sound_no)
        save_table(81) = Str(panel_no)
        zenkai_date = CStr(Date.Today)
        zenkai_time = CStr(TimeOfDay)
        save_table(16) = zenkai_date
        save_table(17) = zenkai_time

        save_table(83) = Str(window_size_no)
        save_table(89) = Str(kingaku_koukanritsu)
        save_table(91) = Str(flg_stop_jyunjyo)
        save_table(92) = Str(auto_no)
    End Sub
    ''' <summary>
    ''' The order matters: the defaults reach the disk through data_save before the history is
    ''' cleared and saved, and syuryou runs last.
    ''' </summary>
    Private Sub data_initial()

        data_move_initial()
        data_save()
        rireki_hyouji_clear()
        rireki_file_save()
        ver_file_write_sub()
        syuryou()

    End Sub
    ''' <summary>
    ''' Writes default text straight into the slots, not into the fields. The fields take these
    ''' values only after data_load runs data_set. Several defaults differ from the fallbacks in
    ''' data_set: settei 4 against 3, hyouji_no 3 against 1, scroll 0 against 1, sound 2 against 0,
    ''' and coin display 1 against 0.
    ''' </summary>
    Private Sub data_move_initial()
        Array.Clear(save_table, 1, 1000)
        save_table(2) = Str(0)
        save_table(3) = Str(0)
        save_table(4) = Str(0)
        save_table(5) = Str(0)
        save_table(6) = Str(0)
        save_table(7) = Str(0)
        save_table(8) = Str(0)
        save_table(9) = Str(4)
        save_table(11) = Str(1)
        save_table(12) = Str(0)
        save_table(13) = Str(0)
        save_table(14) = Str(0)
        save_table(15) = Str(3)
        save_table(76) = Str(1)
        save_table(77) = Str(0)
        save_table(27) = Str(0)
        save_table(37) = Str(2)
        save_table(16) = ""
        save_table(17) = ""
        save_table(18) = Str(10)
        save_table(19) = Str(15)
        save_table(20) = Str(3)
        save_table(26) = Str(0)
        save_table(36) = Str(3)
        save_table(39) = Str(27457)
        For l = 1 To 15
            save_table(40 + l) = Str(0)
        Next
        save_table(62) = Str(0)
        save_table(63) = Str(0)
        For l = 1 To 5
            save_table(64 + l) = Str(1)
            save_table(69 + l) = Str(0)
        Next
        save_table(80) = Str(0)
        save_table(81) = Str(0)
        save_table(82) = Str(0)
        save_table(83) = Str(0)
        save_table(84) = Str(0)
        save_table(85) = Str(0)
        save_table(86) = Str(0)
        save_table(87) = Str(0)
        save_table(88) = Str(0)
        save_table(89) = Str(5)
        save_table(90) = Str(0)
        save_table(91) = Str(0)
        save_table(92) = Str(0)
    End Sub
    Private Sub data_save()

        Dim t_num As String() = New String(999) {}

        For s = 1 To 1000
            t_num(s - 1) = save_table(s)
        Next
        System.IO.File.WriteAllLines(file_directry + "\control.dat", t_num, System.Text.Encoding.GetEncoding("shift_jis"))

    End Sub
    ''' <summary>
    ''' A file with fewer than 1000 lines makes t_num(s - 1) raise an index exception, and a missing
    ''' file makes ReadAllLines raise, before data_set runs.
    ''' </summary>
    Private Sub data_load()

        Dim t_num As String() = System.IO.File.ReadAllLines(file_directry + "\control.dat", System.Text.Encoding.GetEncoding("shift_jis"))

        For s = 1 To 1000
            save_table(s) = t_num(s - 1)
        Next

        data_set()
    End Sub
    Private Sub start_on_set()
        flg_start = 1
        flg_start_modori = 0
        start_y = 260
    End Sub
    Private Sub start_off_set()
        flg_start_modori = 1
        ' Keeps the current lever position as the starting point of the return movement.
        start_modori_y = start_y
        flg_start = 0
    End Sub
    ''' <summary>
    ''' The caller must set stop_button_reel_no first. The press also resets that button's counter.
    ''' </summary>
    Private Sub stop_button_on_set()
        flg_stop_button(stop_button_reel_no) = 1
        flg_stop_button_modori(stop_button_reel_no) = 0
        stop_button_cnt(stop_button_reel_no) = 0
    End Sub
    Private Sub stop_button_off_set()
        ' The return is set only when the button is currently pressed, so a second release does
        ' not start it again.
        If (flg_stop_button(stop_button_reel_no) = 1) Then
            flg_stop_button_modori(stop_button_reel_no) = 1
            flg_stop_button(stop_button_reel_no) = 0
        End If
    End Sub
    ''' <summary>
    ''' Marks seven different entries of jac_table with 1 after clearing entries 1 to 12. A repeated
    ''' index jumps back to stjc and draws again. This loop can finish only if rnd_set can give at
    ''' least seven distinct values of rnd_su_shiyou. coin_insert_jac later reads these marks.
    ''' </summary>
    Private Sub jac_set()
        Dim jacn As Integer
        Array.Clear(jac_table, 1, 12)
        For l = 0 To 6
stjc:
            rnd_range = 11
            rnd_set()

            jacn = rnd_su_shiyou + 1

            If (jac_table(jacn) = 1) Then GoTo stjc
            jac_table(jacn) = 1
        Next l
    End Sub
    Private Sub tenjyou_set()
        tenjyou_set2()
        atari_no = 0
        bonus_uma_no = 0
        penalty_1mai_cnt = 0
        penalty_2mai_cnt = 0
        maisu_clear()
    End Sub
    Private Sub reel_pointer_sub()
        For m = 1 To 3
            ' Turns a reel position into a pixel offset in steps of 44. For example, position 1
            ' gives 0 and position 3 gives 88.
            reel_pointer(m) = (reel_ichi(m) - 1) * 44
        Next
    End Sub
    ''' <summary>
    ''' Pays one coin per call. The coin sound is restarted only on the first coin of a payout. When
    ''' morning_no is 3, the credit and money counters stay unchanged, but maisu_out still counts
    ''' the coin.
    ''' </summary>
    Private Sub haraidashi_tsujyou()
        Call Play_Background_SoundFile_haraidashi()
        If (haraidashi_cnt = 0) Then
            haraidashi_coin_sound_off()
            haraidashi_coin_sound_on()
        End If

        haraidashi_cnt = haraidashi_cnt + 1

        If (morning_no <> 3) Then
            maisu_coin = maisu_coin + 1
            maisu_konkai = maisu_konkai + 1
            kingaku_coinhenkan()
            kingaku_maisu = kingaku_maisu + 1
            kingaku_keisan()
        End If

        maisu_out = maisu_out + 1
        coin_yoko_syurui_no = 1
        coin_out_set()

        If (bonus_uma_no <> 0) Then maisu_bonus_out = maisu_bonus_out + 1

        ' Once haraidashi_cnt reaches haraidashi_maisu, the payout ends. data_move then copies the
        ' counters into save_table.
        If (haraidashi_cnt >= haraidashi_maisu) Then
            haraidashi_maisu_flg = 0
            reel_coin_flg = 1
            data_move()
        End If

    End Sub
    ''' <summary>
    ''' Unlike the normal payout, this does not change maisu_konkai or maisu_out and does not call
    ''' kingaku_coinhenkan.
    ''' </summary>
    Private Sub haraidashi_big()
        If (haraidashi_cnt = 0) Then
            haraidashi_coin_sound_off()
            haraidashi_coin_sound_on()
        End If
        If (bonus_uma_no <> 0) Then maisu_bonus_out = maisu_bonus_out + 1
        haraidashi_cnt = haraidashi_cnt + 1

        If (morning_no <> 3) Then
            maisu_coin = maisu_coin + 1
            kingaku_maisu = kingaku_maisu + 1
            kingaku_keisan()
        End If

        coin_yoko_syurui_no = 1
        coin_out_set()

        If (haraidashi_cnt >= haraidashi_maisu) Then
            ' Ends the BIG when the net bonus payout is above 354. For example, 400 out and 40 in
            ' gives 360, which ends it. Otherwise it ends when big_koyaku_cnt is 30 while no JAC
            ' game is running.
            If (maisu_bonus_out - maisu_bonus_in > 354) Then
                Call Stop_Background_Sound()
                big_riset_no = 1
            Else
                If (big_koyaku_cnt = 30 AndAlso jac_game_flg = 0) Then
                    Call Stop_Background_Sound()
                    big_riset_no = 1
                End If
            End If
            haraidashi_maisu_flg = 0
            reel_coin_flg = 1
        End If

    End Sub
    Private Sub haraidashi_jac()
        If (haraidashi_cnt = 0) Then
            haraidashi_coin_sound_off()
            haraidashi_coin_sound_on()
        End If
        If (bonus_uma_no <> 0) Then maisu_bonus_out = maisu_bonus_out + 1
        haraidashi_cnt = haraidashi_cnt + 1
        If (morning_no <> 3) Then
            maisu_coin = maisu_coin + 1
            kingaku_coinhenkan()
            kingaku_maisu = kingaku_maisu + 1
            kingaku_keisan()
        End If
        coin_yoko_syurui_no = 1
        coin_out_set()
        ' When the payout finishes, the current reel_no is marked and jac_game_end_hantei is
        ' called to check for the end of the JAC game.
        If (haraidashi_cnt >= haraidashi_maisu) Then
            jac_game_hantei_flg(reel_no) = 1
            jac_game_end_hantei()
            haraidashi_maisu_flg = 0
            reel_coin_flg = 1
        End If
    End Sub
    Private Sub coin_insert()
        If (jac_game_flg = 0) Then
            ' Outside JAC, an atari_no other than 0 or 1 accepts no coin.
            Select Case atari_no
                Case 0
                    coin_insert_tsujyou()
                Case 1
                    coin_insert_big()
            End Select
        Else
            coin_insert_jac()
        End If

    End Sub
    Private Sub coin_insert_tsujyou()
        ' The first coin of a game clears the state of the previous game. Up to 3 coins are
        ' accepted per game.
        If (maisu_tounyu = 0) Then coin_insert_tsujyou_clear()
        If (maisu_tounyu < 3) Then
            Call Play_Background_SoundFile_tounyu()
            If (morning_no <> 3) Then
                maisu_coin = maisu_coin - 1
                maisu_konkai = maisu_konkai - 1
                kingaku_coinhenkan()
                kingaku_maisu = kingaku_maisu - 1
                kingaku_keisan()
            End If

            maisu_in = maisu_in + 1
            maisu_tounyu = maisu_tounyu + 1

            ' maisu_tounyu_line follows the bet count and is saved in slot 36.
            maisu_tounyu_line = maisu_tounyu
            If (bonus_uma_no <> 0) Then maisu_bonus_in = maisu_bonus_in + 1
        End If
    End Sub
    Private Sub coin_insert_tsujyou_clear()
        coin_insert_clear_sub()

        game_end_flg = 0
        jac_game_end_flg = 0
        maisu_tounyu = 0
        flg_bigreg_end = 0
        reel_teishi_set()
        reel_start_flg = 0
        reel_teishi_hantei_flg = 0

    End Sub
    ''' <summary>
    ''' Unlike the normal bet, this does not raise maisu_in or maisu_konkai and plays no sound.
    ''' </summary>
    Private Sub coin_insert_big()
        If (maisu_tounyu = 0) Then coin_insert_big_clear()
        If (maisu_tounyu < 3) Then


            If (bonus_uma_no <> 0) Then maisu_bonus_in = maisu_bonus_in + 1

            If (morning_no <> 3) Then
                maisu_coin = maisu_coin - 1
                kingaku_coinhenkan()
                kingaku_maisu = kingaku_maisu - 1
                kingaku_keisan()
            End If

            maisu_tounyu = maisu_tounyu + 1

            maisu_tounyu_line = maisu_tounyu
        End If
    End Sub
    ''' <summary>
    ''' Unlike coin_insert_tsujyou_clear, this leaves flg_bigreg_end unchanged.
    ''' </summary>
    Private Sub coin_insert_big_clear()
        coin_insert_clear_sub()

        game_end_flg = 0
        jac_game_end_flg = 0
        maisu_tounyu = 0
        reel_teishi_set()
        reel_start_flg = 0
        reel_teishi_hantei_flg = 0

    End Sub
    Private Sub coin_insert_jac()
        ' A JAC game takes only one coin. Later calls do nothing until maisu_tounyu is reset.
        If (maisu_tounyu = 0) Then
            coin_insert_jac_clear()
            coin_insert_clear_sub()

            If (bonus_uma_no <> 0) Then maisu_bonus_in = maisu_bonus_in + 1
            If (morning_no <> 3) Then
                maisu_coin = maisu_coin - 1
                kingaku_coinhenkan()
                kingaku_maisu = kingaku_maisu - 1
                kingaku_keisan()
            End If

            maisu_tounyu = maisu_tounyu + 1
            maisu_tounyu_line = jacin_maisu
            ' Reads the mark that jac_set made for the next game. For example, with jac_game_cnt =
            ' 0, a marked jac_table(1) gives 5 and an unmarked one gives 6.
            yakujyoutai_no = 6 - jac_table(jac_game_cnt + 1)
            stop_w4.Restart()

        End If
    End Sub
    Private Sub coin_insert_jac_clear()
        ' The reels and the hantei flags are reset only when jac_game_cnt is 0, 3, 6 or 9.
        If (jac_game_cnt = 0 Or jac_game_cnt = 3 Or jac_game_cnt = 6 Or jac_game_cnt = 9) Then
            game_end_flg = 0
            jac_game_end_flg = 0
            reel_teishi_set()
            reel_start_flg = 0
            reel_teishi_hantei_flg = 0
            Array.Clear(jac_game_hantei_flg, 1, 3)
        End If
    End Sub
    Private Sub coin_insert_clear_sub()
        haraidashi_clear()
        haraidashi_time_sub()
        Array.Clear(haraidashi_line_flg, 1, 5)

    End Sub
    ''' <summary>
    ''' Takes the first free sprite slot out of 30. If all 30 are busy, no coin is shown.
    ''' </summary>
    Private Sub coin_in_set()
        For l = 1 To 30

            If (flg_coin(l) = 0) Then
                flg_coin(l) = 1
                coin_hyouji_flg(l) = 0
                If (jac_game_flg = 0) Then
                    ' Each extra coin shifts the start point by (+3, -3). A total of 0 gives (382,
                    ' 188), a total of 2 gives (388, 182), and any larger total falls back to the
                    ' middle point.
                    Select Case coin_cnt + maisu_tounyu
                        Case 0
                            coin_x(l) = 382
                            coin_y(l) = 188
                        Case 1
                            coin_x(l) = 385
                            coin_y(l) = 185
                        Case 2
                            coin_x(l) = 388
                            coin_y(l) = 182
                        Case Else
                            coin_x(l) = 385
                            coin_y(l) = 185
                    End Select
                Else
                    coin_x(l) = 385
                    coin_y(l) = 185
                End If
                coin_cnt = coin_cnt + 1
                ' Setting l to the last value makes Next leave the loop after the first free slot
                ' is used.
                l = 30
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same first-free search as coin_in_set, but over 50 slots.
    ''' </summary>
    Private Sub coin_out_set()
        For l = 1 To 50

            If (flg_coin_yoko(l) = 0) Then
                flg_coin_yoko(l) = 1
                coin_yoko_hyouji_no(l) = 0

                If (coin_yoko_syurui_no = 1) Then

                    ' Floor(Rnd() * 5) + 1 gives 1 to 5, so in four of five cases the coin falls
                    ' in a narrow band, x 245 to 254 at y 500. Otherwise it is scattered over x
                    ' 245 to 272 and y 476 to 500.
                    If (Math.Floor(Rnd() * 5) + 1 > 1) Then
                        coin_yoko_x(l) = 245 + Math.Floor(Rnd() * 10)
                        coin_yoko_y(l) = 500
                    Else
                        coin_yoko_x(l) = 245 + Math.Floor(Rnd() * 28)
                        coin_yoko_y(l) = 500 - Math.Floor(Rnd() * 25)
                    End If
                    coin_yoko_speed(l) = 15
                Else
                    ' Coins of any other kind start higher, at y 276 to 300, and move at speed 10.
                    coin_yoko_x(l) = 245 + Math.Floor(Rnd() * 28)
                    coin_yoko_y(l) = 300 - Math.Floor(Rnd() * 25)
                    coin_yoko_speed(l) = 10
                End If
                l = 50
            End If
        Next
    End Sub
    ''' <summary>
    ''' The insert indicator is on by default. It is turned off during a payout, once a JAC coin is
    ''' in, or in normal play when 3 coins are in or any reel_teishi_flg is 0 after a bet.
    ''' </summary>
    Private Sub insert_hyouji_set()
        flg_insert = 1

        If (haraidashi_maisu_flg = 1) Then
            flg_insert = 0
            insert_brink_flg = 0
        End If

        If (maisu_tounyu > 0) Then
            If (jac_game_flg = 0) Then
                If (maisu_tounyu = 3 Or reel_teishi_flg(1) = 0 Or reel_teishi_flg(2) = 0 Or reel_teishi_flg(3) = 0) Then
                    flg_insert = 0
                    insert_brink_flg = 0
                End If
            Else
                flg_insert = 0
                insert_brink_flg = 0
            End If
        End If

    End Sub
    Private Sub led_hyouji_big()
        ' The LED goes out as soon as haraidashi_big sets big_riset_no to 1.
        If (atari_no = 1 And big_riset_no = 0) Then
            led_big_flg = 1
        Else
            led_big_flg = 0
        End If
    End Sub
    Private Sub led_hyouji_stop()
        ' The stop LEDs are cleared first. They are set again only while a coin is in and at least
        ' one reel_teishi_flg is 0.
        Array.Clear(led_stop_flg, 1, 3)
        If (reel_teishi_flg(1) = 0 Or reel_teishi_flg(2) = 0 Or reel_teishi_flg(3) = 0) Then
            If (maisu_tounyu > 0) Then
                led_hyouji_stop_sub()
            End If
        End If
    End Sub
End Class
