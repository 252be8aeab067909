' Three routines set up the form's shared class-level state before play. syokichi_settei_set
' returns game counters, flags and arrays to their starting values, partly through other reset
' routines of the class. parts_ichi_set and reel_data_set fill constant lookup tables;
' reel_data_set builds its reel and line tables by parsing digit strings. Apart from
' jyoutai_hyouji_table, every array here is written from index 1 upward, so index 0 is never set
' or cleared.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    '----------------------
    '　初期設定ルーチン
    '----------------------
    Private Sub syokichi_settei_set()
        ' Most fields go to 0, but reel_coin_flg, game_end_flg and the *_no selectors start at 1,
        ' and maisu_tounyu_line starts at 3, so they are non-zero after this routine.
        reel_start_flg = 0
        reel_coin_flg = 1
        reel_kaiten_wait = 0
        reel_egara_flg = 0
        reel_egara_no = 0
        reel_egara_syurui = 0
        reel_egara_su = 0
        reel_line_flg = 0
        reel_line_no1 = 0
        reel_line_no2 = 0
        reel_jac_flg = 0
        reel_no = 0
        reel_7umajac_no = 0
        reel_haraidashi_maisu = 0
        reel_hantei_flg = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        reel_time_dot = 0
        reel_time = 0
        maisu_tounyu = 0
        maisu_tounyu_line = 3
        maisu_tenjyou = 0
        game_end_flg = 1
        flg_hazushi = 0
        yakujyoutai_no = 0
        bonus_uma_no = 0
        atari_no = 0
        flg_reel = 0
        flg_cherry = 0
        flg_jac = 0
        flg_jacin = 0
        flg_kyousei_teishi = 0
        flg_insert = 0
        flg_maxbet = 0
        flg_bigreg_end = 0
        panel_uma_cnt = 0
        syuryou_no = 1
        morning_no = 0
        help_no = 1
        naibujyoutai_no = 1
        syuryou_no = 1
        rireki_data_no = 1
        rireki_grf_no = 1
        kakunin_no = 1
        kakunin_sentaku_no = 1
        jac_game_flg = 0
        jac_game_cnt = 0
        jac_game_atari_cnt = 0
        jacin_cnt = 0
        jacin_maisu = 0
        jac_game_end_flg = 0
        ' Array.Clear(arr, 1, n) clears indices 1 to n and leaves index 0 as it was; the array
        ' needs at least n+1 elements or Array.Clear throws.
        Array.Clear(big_jacin, 1, 3)
        big_koyaku_cnt = 0
        insert_brink_flg = 0
        rireki_hyouji_hyouji_no = 0
        rireki_hyouji_page_pointer = 0
        penalty_1mai_cnt = 0
        penalty_2mai_cnt = 0
        haraidashi_time = 0
        haraidashi_maisu_no = 0
        big_riset_no = 0
        flg_key_mouse_clear()
        coin_clear()
        coin_yoko_clear()
        flg_start = 0
        stop_button_clear()
        ' These clear lengths match the table sizes filled elsewhere in this class: 4
        ' panelue_su_led groups, 10 panelue_uma_led entries and 5 line entries.
        Array.Clear(flg_panelue_su_led, 1, 4)
        Array.Clear(flg_panelue_uma_led, 1, 10)
        Array.Clear(haraidashi_line_flg, 1, 5)
        haraidashi_clear()
        maisu_clear()
        Array.Clear(koyaku_rireki, 1, 15)
        Array.Clear(jac_game_hantei_flg, 1, 3)
        Array.Clear(jac_table, 1, 12)
        Array.Clear(reel_haraidashi_table, 1, 4)
        reel_teishi_set()
        ' Three elements each, one per reel, matching the three led_stop and stop_button entries.
        Array.Clear(reel_tsume, 1, 3)
        Array.Clear(led_stop_flg, 1, 3)
        settei = 0
    End Sub

    ''' <summary>
    ''' Assigns constants only, so editing one value changes that single entry. panelue_su_led keeps
    ''' two values per entry under a third index of 1 or 2: group 1 fills entries 1 to 4, and groups
    ''' 2 to 4 fill entries 1 to 7.
    ''' </summary>
    Private Sub parts_ichi_set()
        panelue_su_led(1, 1, 1) = 86
        panelue_su_led(1, 2, 1) = 86
        panelue_su_led(1, 3, 1) = 86
        panelue_su_led(1, 4, 1) = 71
        panelue_su_led(1, 1, 2) = 37
        panelue_su_led(1, 2, 2) = 55
        panelue_su_led(1, 3, 2) = 73
        panelue_su_led(1, 4, 2) = 48
        panelue_su_led(2, 1, 1) = 69
        panelue_su_led(2, 2, 1) = 84
        panelue_su_led(2, 3, 1) = 97
        panelue_su_led(2, 4, 1) = 84
        panelue_su_led(2, 5, 1) = 69
        panelue_su_led(2, 6, 1) = 84
        panelue_su_led(2, 7, 1) = 97
        panelue_su_led(2, 1, 2) = 107
        panelue_su_led(2, 2, 2) = 96
        panelue_su_led(2, 3, 2) = 107
        panelue_su_led(2, 4, 2) = 120
        panelue_su_led(2, 5, 2) = 131
        panelue_su_led(2, 6, 2) = 131
        panelue_su_led(2, 7, 2) = 131
        panelue_su_led(3, 1, 1) = 393
        panelue_su_led(3, 2, 1) = 408
        panelue_su_led(3, 3, 1) = 420
        panelue_su_led(3, 4, 1) = 408
        panelue_su_led(3, 5, 1) = 420
        panelue_su_led(3, 6, 1) = 408
        panelue_su_led(3, 7, 1) = 393
        panelue_su_led(3, 1, 2) = 41
        panelue_su_led(3, 2, 2) = 36
        panelue_su_led(3, 3, 2) = 41
        panelue_su_led(3, 4, 2) = 54
        panelue_su_led(3, 5, 2) = 65
        panelue_su_led(3, 6, 2) = 74
        panelue_su_led(3, 7, 2) = 65
        panelue_su_led(4, 1, 1) = 415
        panelue_su_led(4, 2, 1) = 415
        panelue_su_led(4, 3, 1) = 415
        panelue_su_led(4, 4, 1) = 399
        panelue_su_led(4, 5, 1) = 389
        panelue_su_led(4, 6, 1) = 406
        panelue_su_led(4, 7, 1) = 424
        panelue_su_led(4, 1, 2) = 97
        panelue_su_led(4, 2, 2) = 114
        panelue_su_led(4, 3, 2) = 130
        panelue_su_led(4, 4, 2) = 105
        panelue_su_led(4, 5, 2) = 120
        panelue_su_led(4, 6, 2) = 120
        panelue_su_led(4, 7, 2) = 120
        ' Ten entries with two values each; the first values run 246, 274, 289, 289, 274, 246 and
        ' back down through 216, 201, 201, 216, so the table is symmetric about its middle.
        panelue_uma_led(1, 1) = 246
        panelue_uma_led(2, 1) = 274
        panelue_uma_led(3, 1) = 289
        panelue_uma_led(4, 1) = 289
        panelue_uma_led(5, 1) = 274
        panelue_uma_led(6, 1) = 246
        panelue_uma_led(7, 1) = 216
        panelue_uma_led(8, 1) = 201
        panelue_uma_led(9, 1) = 201
        panelue_uma_led(10, 1) = 216
        panelue_uma_led(1, 2) = 37
        panelue_uma_led(2, 2) = 47
        panelue_uma_led(3, 2) = 68
        panelue_uma_led(4, 2) = 98
        panelue_uma_led(5, 2) = 119
        panelue_uma_led(6, 2) = 130
        panelue_uma_led(7, 2) = 119
        panelue_uma_led(8, 2) = 98
        panelue_uma_led(9, 2) = 68
        panelue_uma_led(10, 2) = 47
        line_xy(1, 1) = 94
        line_xy(1, 2) = 103
        line_xy(1, 3) = 352
        line_xy(1, 4) = 103
        line_xy(2, 1) = 94
        line_xy(2, 2) = 66
        line_xy(2, 3) = 352
        line_xy(2, 4) = 66
        line_xy(3, 1) = 94
        line_xy(3, 2) = 140
        line_xy(3, 3) = 352
        line_xy(3, 4) = 140
        line_xy(4, 1) = 87
        line_xy(4, 2) = 44
        line_xy(4, 3) = 360
        line_xy(4, 4) = 161
        line_xy(5, 1) = 87
        line_xy(5, 2) = 161
        line_xy(5, 3) = 360
        line_xy(5, 4) = 44
        led_medal(1) = 98
        led_medal(2) = 61
        led_medal(3) = 135
        led_medal(4) = 24
        led_medal(5) = 172
        ' One value per reel; led_stop steps by 94 and stop_button by 73.
        led_stop(1) = 125
        led_stop(2) = 219
        led_stop(3) = 313
        stop_button(1) = 130
        stop_button(2) = 203
        stop_button(3) = 276
    End Sub

    ''' <summary>
    ''' Mid is 1-based, and Integer.Parse throws FormatException on any non-digit, so every
    ''' character these loops read must be a digit.
    ''' </summary>
    Private Sub reel_data_set()
        Dim Mstr1 As String()
        Dim Mstr2 As String()
        Dim Mstr3 As String()
        '------------------------------------------------------
        Mstr1 = New String(3) {}
        ' New String(3) gives indices 0 to 3, and only 1 to 3 are used, one string per reel. Each
        ' string has 22 characters, but j stops at 21, so the last character is never read.
        ' Example: reel 1, position 3 reads '5'.
        Mstr1(1) = "1454615472154645437521"
        Mstr1(2) = "3457647342747641754723"
        Mstr1(3) = "3671465367263546716753"
        For i As Integer = 1 To 3
            For j As Integer = 1 To 21
                reel_egara(i, j) = Integer.Parse(Mid(Mstr1(i), j, 1))
            Next
        Next
        '------------------------------------------------------
        Mstr2 = New String(3) {}
        ' Each 1 marks a position where reel_egara holds one symbol: 5 on reel 1, 4 on reel 2 and
        ' 6 on reel 3. The two tables must be edited together to stay aligned.
        Mstr2(1) = "0010001000010001000100"
        Mstr2(2) = "0100010010010010001000"
        Mstr2(3) = "0100010010010001001000"
        For i As Integer = 1 To 3
            For j As Integer = 1 To 21
                reel_jac(i, j) = Integer.Parse(Mid(Mstr2(i), j, 1))
            Next
        Next
        '------------------------------------------------------
        Mstr3 = New String(5) {}
        ' Each string is three two-digit pairs, one per reel: the first digit of a pair goes to
        ' reel_line_tate and the second to reel_line_yoko.
        Mstr3(1) = "212223"
        Mstr3(2) = "313233"
        Mstr3(3) = "111213"
        Mstr3(4) = "312213"
        Mstr3(5) = "112233"
        ' Pair j starts at character (j-1)*2+1, so j = 1, 2, 3 reads characters 1, 3, 5. Example:
        ' "312213" gives reel_line_tate 3, 2, 1.
        For i As Integer = 1 To 5
            For j As Integer = 1 To 3
                reel_line_tate(i, j) = Integer.Parse(Mid(Mstr3(i), ((j - 1) * 2) + 1, 1))
            Next
        Next
        For i As Integer = 1 To 5
            For j As Integer = 1 To 3
                ' Offset +2 reads characters 2, 4, 6; for "312213" this gives reel_line_yoko 1, 2,
                ' 3.
                reel_line_yoko(i, j) = Integer.Parse(Mid(Mstr3(i), ((j - 1) * 2) + 2, 1))
            Next
        Next
        '----------------------------------------------------------------------
        reel_line_maisu(1) = 2
        reel_line_maisu(2) = 1
        reel_line_maisu(3) = 2
        reel_line_maisu(4) = 3
        reel_line_maisu(5) = 3
        '------------------------------------------------------
        reel_line_line(1) = 2
        reel_line_line(2) = 1
        reel_line_line(3) = 3
        reel_line_line(4) = 4
        reel_line_line(5) = 5
        '------------------------------------------------------
        egara_jyuni(1) = 7
        egara_jyuni(2) = 5
        egara_jyuni(3) = 4
        egara_jyuni(4) = 6
        egara_jyuni(5) = 2
        '------------------------------------------------------
        egara_jyuni_atari(1) = 3
        egara_jyuni_atari(2) = 1
        egara_jyuni_atari(3) = 7
        egara_jyuni_atari(4) = 5
        egara_jyuni_atari(5) = 4
        egara_jyuni_atari(6) = 6
        egara_jyuni_atari(7) = 2
        '------------------------------------------------------
        haraidashi_maisu_table(1) = 15
        haraidashi_maisu_table(2) = 2
        haraidashi_maisu_table(3) = 15
        haraidashi_maisu_table(4) = 12
        haraidashi_maisu_table(5) = 14
        haraidashi_maisu_table(6) = 10
        haraidashi_maisu_table(7) = 15
        '------------------------------------------------------
        jyoutai_hyouji_table(0) = "通常 "
        jyoutai_hyouji_table(1) = "BIG  "
        jyoutai_hyouji_table(2) = "REG  "
        jyoutai_hyouji_table(3) = "小役 "
        jyoutai_hyouji_table(4) = "B小役"
        jyoutai_hyouji_table(5) = "JAC○"
        jyoutai_hyouji_table(6) = "JAC×"
        jyoutai_hyouji_table(7) = "JACIN"
        jyoutai_hyouji_table(8) = "BIG通常"
        '------------------------------------------------------
        mode_data(1, 1) = 1
        mode_data(1, 2) = 5
        mode_data(1, 3) = 5
        mode_data(1, 4) = 12
        mode_data(1, 5) = 14
        mode_data(1, 6) = 4
        mode_data(1, 7) = 3
        mode_data(2, 1) = 5
        mode_data(2, 2) = 2
        mode_data(2, 3) = 7
        mode_data(2, 4) = 11
        mode_data(2, 5) = 13
        mode_data(2, 6) = 3
        mode_data(2, 7) = 4
        mode_data(3, 1) = 4
        mode_data(3, 2) = 2
        mode_data(3, 3) = 7
        mode_data(3, 4) = 9
        mode_data(3, 5) = 15
        mode_data(3, 6) = 3
        mode_data(3, 7) = 3
        mode_data(4, 1) = 4
        mode_data(4, 2) = 1
        mode_data(4, 3) = 7
        mode_data(4, 4) = 9
        mode_data(4, 5) = 17
        mode_data(4, 6) = 3
        mode_data(4, 7) = 4
        mode_data(5, 1) = 4
        mode_data(5, 2) = 2
        mode_data(5, 3) = 5
        mode_data(5, 4) = 11
        mode_data(5, 5) = 7
        mode_data(5, 6) = 6
        mode_data(5, 7) = 1
        mode_data(6, 1) = 4
        mode_data(6, 2) = 3
        mode_data(6, 3) = 4
        mode_data(6, 4) = 3
        mode_data(6, 5) = 3
        mode_data(6, 6) = 4
        mode_data(6, 7) = 10
    End Sub

End Class
