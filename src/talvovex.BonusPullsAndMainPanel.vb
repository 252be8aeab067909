' Decides where a reel stops when a winning symbol should be pulled in, and paints the main slot
' panel. Each *_atari_hikikomi_sub scans rising slide counts across the pay lines the current bet
' allows. It records the first unbroken run of counts that line up the target symbols and hands
' that window to atari_hikikomi_7umajac_rnd, which picks the stop position and wraps it at 21.
' pic_panel_Paint drives rendering: it times out messages, picks the image variant meian_no, and
' draws the panel, LEDs, reels and counters into mybuffer_temp2. Panel-specific routines then draw
' on top, and mybuffer_temp1 is rendered through myBuffer. All state lives in class fields shared
' with the rest of the partial class, so these routines depend on their callers having set
' reel_no, maisu_tounyu, yakujyoutai_no and the panel fields.
Option Strict On
Option Explicit On  '正しい設定タイプを行うには、Explicit On でなければなりません

Imports System.Drawing.Drawing2D

Partial Public Class talvovex
    Inherits Form

    ''' <summary>
    ''' The yotei setters run first and set up all three reels; here only reel 1 gets set1. The scan
    ''' checks each line with the 12 line checks and then the 20 checks.
    ''' </summary>
    Private Sub reel2_stop1_rtn100_atari_hikikomi_sub()

        '*****************************************
        '１リール停止２拍子１ビットジャックした場合
        'の当たり引き込み抽選設定
        reel1_yotei_set1()
        reel2_yotei_set0()
        reel3_yotei_set0()

        '当たりの図柄の絵を揃える事が出来るすべり数を調べます
        reel_flg = 0
        ' These are shared fields reused by every pull-in sub, so all five must be cleared here.
        ' reel_cnt_start and reel_cnt_end mark the first and last slide counts that hit, and
        ' reel_cnt_flg records whether any hit has been seen.
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        ' Each pass tests the current reel_cnt against every usable line, then reel_hikikomi_inc
        ' moves the state on. The exit below needs a hit followed by a pass with no hit, so the
        ' window is only the first unbroken run of hitting counts. Example: if reel_cnt 2, 3 and 4
        ' hit and 5 misses, then start = 2, end = 4, and the pass at 5 sets reel_flg.
        Do While reel_flg = 0
            For i As Integer = 1 To 5
                ' A line is tried only when the coins bet reach the count that reel_line_maisu(i)
                ' needs, so a smaller bet tests fewer lines.
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    ' State 7 takes the jac checks. Every other state takes the symbol checks,
                    ' with reel_egara_no 1 for state 1 and 3 for all others.
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac12()
                        If reel_line_jac_flg = 1 Then
                            reel_jac20()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                ' Setting i to 5 lets Next end the For loop, so no more lines are
                                ' tried once one line hits at this count.
                                i = 5
                            End If
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_egara20()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If
                    End If
                End If
            Next
            ' Stop only after a pass without a hit: reel_cnt_end differs from reel_cnt exactly
            ' when no line matched at this count.
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            ' This also runs on the pass that sets reel_flg, but by then the window values are
            ' already fixed.
            reel_hikikomi_inc()
        Loop

        ' With no hit at all nothing is picked and reel_teishi_no keeps its old value. rnd_range
        ' is the width of the run, e.g. 4 - 2 = 2.
        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If


    End Sub

    ''' <summary>
    ''' Same scan as reel2_stop1_rtn100_atari_hikikomi_sub, but reel 3 gets set1 and lines are
    ''' checked with the 23 line checks before the 20 checks.
    ''' </summary>
    Private Sub reel2_stop1_rtn001_atari_hikikomi_sub()

        '*****************************************
        '１リール停止２拍子２ビットジャックした場合
        'の当たり引き込み抽選設定
        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set1()

        '当たりの図柄の絵を揃える事が出来るすべり数を調べます
        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While reel_flg = 0
            For i As Integer = 1 To 5
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac23()
                        If reel_line_jac_flg = 1 Then
                            reel_jac20()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_line23()
                        If reel_line_flg = 1 Then
                            reel_egara20()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If
                    End If
                End If
            Next
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            reel_hikikomi_inc()
        Loop

        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If

    End Sub

    ''' <summary>
    ''' Same scan, with every reel on set0 and no line check: the 30 checks run directly for each
    ''' usable line.
    ''' </summary>
    Private Sub reel3_stop1_rtn000_atari_hikikomi_sub()

        '*****************************************
        '１リール停止３拍子ジャックした場合
        'の当たり引き込み抽選設定
        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set0()

        '当たりの図柄の絵を揃える事が出来るすべり数を調べます
        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While reel_flg = 0
            For i As Integer = 1 To 5
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_jac30()
                        If reel_jac_flg = 1 Then
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            i = 5
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_egara30()
                        If reel_egara_flg = 1 Then
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            i = 5
                        End If
                    End If
                End If
            Next
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            reel_hikikomi_inc()
        Loop

        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If


    End Sub

    ''' <summary>
    ''' Same scan, with reel 1 on set1, the 13 line checks, and the 30 checks.
    ''' </summary>
    Private Sub reel3_stop1_rtn100_atari_hikikomi_sub()
        '*****************************************
        '３リール停止１リール１ビットジャックした場合
        'の当たり引き込み抽選設定
        reel1_yotei_set1()
        reel2_yotei_set0()
        reel3_yotei_set0()

        '当たりの図柄の絵を揃える事が出来るすべり数を調べます
        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While reel_flg = 0
            For i As Integer = 1 To 5
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac13()
                        If reel_line_jac_flg = 1 Then
                            reel_jac30()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_line13()
                        If reel_line_flg = 1 Then
                            reel_egara30()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If
                    End If
                End If
            Next
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            reel_hikikomi_inc()
        Loop

        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If

    End Sub

    ''' <summary>
    ''' Same scan, with reel 2 on set1, the 23 line checks, and the 30 checks.
    ''' </summary>
    Private Sub reel3_stop1_rtn010_atari_hikikomi_sub()

        '*****************************************
        '３リール停止２リール１ビットジャックした場合
        'の当たり引き込み抽選設定
        reel1_yotei_set0()
        reel2_yotei_set1()
        reel3_yotei_set0()

        '当たりの図柄の絵を揃える事が出来るすべり数を調べます
        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While reel_flg = 0
            For i As Integer = 1 To 5
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac23()
                        If reel_line_jac_flg = 1 Then
                            reel_jac30()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If

                    Else

                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_line23()
                        If reel_line_flg = 1 Then
                            reel_egara30()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                i = 5
                            End If
                        End If

                    End If
                End If
            Next
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            reel_hikikomi_inc()
        Loop

        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If


    End Sub

    ''' <summary>
    ''' Calls rnd_set and then reads rnd_su_shiyou. The stop for the reel in reel_no lands
    ''' reel_cnt_start + 1 + rnd_su_shiyou positions past reel_ichi, so it falls inside the window
    ''' found by the scan.
    ''' </summary>
    Private Sub atari_hikikomi_7umajac_rnd()

        rnd_set()
        reel_teishi_no(reel_no) = reel_ichi(reel_no) + rnd_su_shiyou + reel_cnt_start + 1


        ' Positions run 1 to 21, and one subtraction wraps sums from 22 to 42. Example: reel_ichi
        ' 20, rnd_su_shiyou 1 and reel_cnt_start 2 give 24, which is stored as 3.
        If reel_teishi_no(reel_no) > 21 Then
            reel_teishi_no(reel_no) = reel_teishi_no(reel_no) - 21
        End If


    End Sub
    Private Sub pic_panel_Paint()

        ' This must run before meian_no_set, because it can switch pic_panel_no back to 1, which
        ' meian_no_set reads.
        kakunin_wait_sub()
        meian_no_set()

        '---パネル初期表示---
        pic_panel_Paint_panel_no_1()
        'タイトル
        pic_panel_Paint_title()
        'パネルの種類ごとの描画処理
        Select Case pic_panel_no
            ' Panel 1 and any value not listed get only the base drawing and the title.
            Case 2
                pic_panel_Paint_panel_no_2()
            Case 3
                pic_panel_Paint_panel_no_3()
            Case 4
                pic_panel_Paint_panel_no_4()
            Case 5
                pic_panel_Paint_panel_no_5()
            Case 6
                pic_panel_Paint_panel_no_6()
            Case 7
                pic_panel_Paint_panel_no_7()
            Case 8
                pic_panel_Paint_panel_no_8()
            Case 9
                pic_panel_Paint_panel_no_9()
        End Select

        ' The finished image is scaled to window_x by window_y at x = window_center_x; Render then
        ' pushes the buffered graphics to its target surface.
        With myBuffer
            .Graphics.DrawImage(mybuffer_temp1, window_center_x, 0, window_x, window_y)
            .Render()
        End With

    End Sub
    Private Sub pic_panel_Paint_panel_no_1()

        With mybuffer_temp2
            ''***********
            ''*メイン画面


            .DrawImage(bitmap_panel(panel_no, meian_no), panel_x - 52, panel_y - 229, 602, 980)
            ' LEDs, reels, pay lines and stop buttons are drawn over the panel image before the
            ' start button and coins.
            led_hyouji_sub()

            '***
            'スタートボタン
            color_matrix.Matrix00 = 1.0!
            ' Matrix33 scales alpha, so 0.5 draws the first ball at half opacity, offset to (+20,
            ' +30). The opaque ball is then drawn at (+16, +0) over it. color_matrix and
            ' image_attributes are fields, so these settings stay in place after this call.
            color_matrix.Matrix11 = 1.0!
            color_matrix.Matrix22 = 1.0!
            color_matrix.Matrix33 = 0.5!
            color_matrix.Matrix44 = 1.0!
            image_attributes.SetColorMatrix(color_matrix)
            .DrawImage(bitmap_start_tama(1, meian_no), New Rectangle(panel_x + 20, panel_y + start_y + 30, 35, 35), 0, 0, 35, 35, GraphicsUnit.Pixel, image_attributes)
            .DrawImage(bitmap_start_tama(0, meian_no), panel_x + 16, panel_y + start_y, 35, 35)

            '***
            'コイン表示
            If flg_coin_hyouji = 1 Then

                ' Up to 30 loose coins are drawn, each only while its coin_hyouji_flg entry is 1.
                If coin_cnt > 0 Then
                    For ii As Integer = 1 To 30
                        If coin_hyouji_flg(ii) = 1 Then
                            .DrawImage(bitmap_coin(0, meian_no), panel_x + coin_x(ii), panel_y + coin_y(ii), 30, 30)
                        End If
                    Next
                End If
                ' When morning_no is 3, the sideways coins and the coin stack are both skipped.
                If morning_no <> 3 Then

                    For i As Integer = 1 To 50

                        ' Each of the 50 sideways coins is drawn three times at y offsets +2, +1
                        ' and +0, which stacks it into a 3-pixel-thick edge.
                        If coin_yoko_hyouji_no(i) = 1 Then
                            For ii As Integer = 1 To 3
                                .DrawImage(bitmap_coin(2, meian_no), panel_x + coin_yoko_x(i), panel_y + coin_yoko_y(i) - ii + 3, 30, 15)
                            Next
                        End If

                    Next

                    ' coin_maisu_sub sets coin_maisu_flg, which decides whether the stack near the
                    ' slot is drawn.
                    Call coin_maisu_sub()
                    If coin_maisu_flg = 1 Then
                        If jac_game_flg = 0 Then


                            ' The stack loses coins from the bottom as coins are counted or bet. A
                            ' sum of 0 draws coins at (382,188), (385,185) and (388,182); 1 drops
                            ' the first; 2 leaves only (388,182); higher sums draw none.
                            Select Case coin_cnt + maisu_tounyu
                                Case 0
                                    For i As Integer = 1 To 3
                                        .DrawImage(bitmap_coin(0, meian_no), panel_x + (120 + 262) + (i - 1) * 3, panel_y + (145 + 43) - (i - 1) * 3, 30, 30)
                                    Next
                                Case 1
                                    For i As Integer = 1 To 2
                                        .DrawImage(bitmap_coin(0, meian_no), panel_x + (120 + 265) + (i - 1) * 3, panel_y + (145 + 40) - (i - 1) * 3, 30, 30)
                                    Next
                                Case 2
                                    .DrawImage(bitmap_coin(0, meian_no), panel_x + (120 + 268), panel_y + (145 + 37), 30, 30)
                            End Select
                        Else
                            ' During a jac game one coin is always drawn at the middle stack
                            ' position.
                            .DrawImage(bitmap_coin(0, meian_no), panel_x + (120 + 265), panel_y + (145 + 40), 30, 30)
                        End If
                    End If

                End If
            End If

            '****
            '投入口など
            .DrawImage(bitmap_coin_tounyu_shita(panel_no, meian_no), panel_x + (120 + 235), panel_y + (22 + 201), 120, 28)

            '挿入枚数
            If meian_no = 0 Then
                ' The counter panels are drawn only for image variant 0.
                Call maisu_syushi_hyouji()
            End If

            ' Tray and payout opening share one x, and their y values (642 and 553) are measured
            ' from the top of the panel image placed at panel_y - 229.
            .DrawImage(bitmap_tray(panel_no, meian_no), (panel_x - 52) + 275, panel_y - 229 + 871, 100, 50)
            .DrawImage(bitmap_haraidashiguchi(panel_no, meian_no), (panel_x - 52) + 275, panel_y - 229 + 782, 100, 50)
            ' Debug text shows the three reel positions, the milliseconds since the last panel
            ' draw, and reel_time.
            If flg_debug = 1 Then
                .DrawString(Str(reel_ichi(1)) + Str(reel_ichi(2)) + Str(reel_ichi(3)), font_9, Brushes.Red, panel_x, 227 + panel_y)
                .DrawString("DEBUG MODE", font_9, Brushes.Red, panel_x, 242 + panel_y)
                .DrawString(Str(stop_w47.ElapsedMilliseconds), font_9, Brushes.Red, panel_x + 100, 242 + panel_y)
                .DrawString(Str(reel_time), font_9, Brushes.Red, panel_x + 200, 242 + panel_y)
            End If
            ' Restarted after the debug text is drawn, so the next frame shows the gap between two
            ' panel draws.
            stop_w47.Restart()
            .Flush()

        End With

    End Sub
    ''' <summary>
    ''' Builds one image per LED group, draws every group, and then draws the slot, reels, pay lines
    ''' and stop buttons into mybuffer_temp2.
    ''' </summary>
    Private Sub led_hyouji_sub()
        Dim gra As Graphics = mybuffer_temp2
        Dim pen As Pen
        ' Slots 1 to 27 are used and slot 0 never is. Slot 15 is filled only when power is off,
        ' and it is never drawn.
        Dim bitmap_pic(27) As Bitmap

        '*****
        '電源ONならば
        If flg_dengen = 1 Then

            '*****
            'LED
            bitmap_pic(1) = New Bitmap(bitmap_led(flg_panelue_su_led(1), meian_no))
            ' Each slot holds a new Bitmap copied from the shared LED image, so the disposal loop
            ' below frees only these copies.
            bitmap_pic(2) = New Bitmap(bitmap_led(flg_panelue_su_led(2), meian_no))
            bitmap_pic(3) = New Bitmap(bitmap_led(flg_panelue_su_led(3), meian_no))
            bitmap_pic(4) = New Bitmap(bitmap_led(flg_panelue_su_led(4), meian_no))

            ' Slots 5 to 14 hold the ten LEDs set by flg_panelue_uma_led.
            For i As Integer = 1 To 10
                bitmap_pic(4 + i) = New Bitmap(bitmap_led(flg_panelue_uma_led(i), meian_no))
            Next

            '大ボーナスLED
            bitmap_pic(16) = New Bitmap(bitmap_led(led_big_flg, meian_no))
            '******
            'インサートスロットのライト
            If riset_no = 0 Then
                ' The insert light follows insert_brink_flg only while riset_no is 0; otherwise it
                ' shows LED image 0.
                bitmap_pic(17) = New Bitmap(bitmap_led(insert_brink_flg, meian_no))
            Else
                bitmap_pic(17) = New Bitmap(bitmap_led(0, meian_no))
            End If

            '******
            'メイン画面の左側のLED
            For i As Integer = 1 To 5

                bitmap_pic(17 + i) = New Bitmap(bitmap_led(led_medal_flg(i), meian_no))

            Next
            '*******
            'リール停止ボタンのLED
            For i As Integer = 1 To 3
                bitmap_pic(22 + i) = New Bitmap(bitmap_led(led_stop_flg(i), meian_no))
            Next

            ' haraidashi_cnt is used directly as an index into bitmap_digital_su, so it must stay
            ' inside that array's range.
            bitmap_pic(26) = New Bitmap(bitmap_digital_su(haraidashi_cnt, meian_no))
            bitmap_pic(27) = New Bitmap(bitmap_digital_su(16, meian_no))

        Else

            ' With power off, every LED slot uses image 0 and both digit slots use image 16.
            For i As Integer = 1 To 25
                bitmap_pic(i) = New Bitmap(bitmap_led(0, meian_no))
            Next
            bitmap_pic(26) = New Bitmap(bitmap_digital_su(16, meian_no))
            bitmap_pic(27) = New Bitmap(bitmap_digital_su(16, meian_no))

        End If

        ' One image serves each group: 4 LEDs from slot 1 and 7 each from slots 2, 3 and 4. Table
        ' y values are shifted by -229, the same offset used for the panel image.
        For i As Integer = 1 To 4
            gra.DrawImage(bitmap_pic(1), panel_x + panelue_su_led(1, i, 1), panel_y + panelue_su_led(1, i, 2) - 229, 10, 10)
        Next

        For i As Integer = 1 To 7
            gra.DrawImage(bitmap_pic(2), panel_x + panelue_su_led(2, i, 1), panel_y + panelue_su_led(2, i, 2) - 229, 10, 10)
        Next
        For i As Integer = 1 To 7
            gra.DrawImage(bitmap_pic(3), panel_x + panelue_su_led(3, i, 1), panel_y + panelue_su_led(3, i, 2) - 229, 10, 10)
        Next

        For i As Integer = 1 To 7
            gra.DrawImage(bitmap_pic(4), panel_x + panelue_su_led(4, i, 1), panel_y + panelue_su_led(4, i, 2) - 229, 10, 10)

        Next


        For i As Integer = 1 To 10
            gra.DrawImage(bitmap_pic(4 + i), panel_x + panelue_uma_led(i, 1), panel_y + panelue_uma_led(i, 2) - 229, 10, 10)
        Next

        gra.DrawImage(bitmap_pic(16), panel_x + 441, panel_y + 19, 10, 10)
        gra.DrawImage(bitmap_pic(17), panel_x + (120 + 261), panel_y + (22 + 172), 10, 10)

        For i As Integer = 1 To 5
            gra.DrawImage(bitmap_pic(17 + i), panel_x + 20, panel_y + led_medal(i), 10, 10)
        Next


        For i As Integer = 1 To 3
            gra.DrawImage(bitmap_pic(22 + i), panel_x + led_stop(i), panel_y + 213, 10, 10)
        Next

        ' Slot 27 (image 16) goes down first, and slot 26 is drawn over it in the same 32 by 20
        ' rectangle.
        gra.DrawImage(bitmap_pic(27), panel_x + 28, panel_y + 197, 32, 20)
        gra.DrawImage(bitmap_pic(26), panel_x + 28, panel_y + 197, 32, 20)
        ' The Nothing check is needed because slot 15 stays empty when power is on.
        For i As Integer = 1 To 27
            If bitmap_pic(i) IsNot Nothing Then bitmap_pic(i).Dispose()
        Next

        'クレジット投入口
        gra.DrawImage(bitmap_coin_tounyu(panel_no, meian_no), panel_x + 355, panel_y + 223 - 22, 120, 51)

        '------------------------------
        'リールの描画
        '------------------------------
        For i As Integer = 1 To 3
            ' The three reels sit 94 px apart, at x offsets 99, 193 and 287.
            gra.DrawImage(bitmap_reel(i, reel_ichi_draw(i), reel_bmp(i), meian_no), (panel_x + 99) + (i - 1) * 94, panel_y + 28, 61, 150)
        Next

        '-----------------------------
        '***ライン描画
        '-----------------------------
        Dim myColor_cyan As Color = ColorTranslator.FromOle(RGB(40, 40, 40))
        ' Despite the names, both colors are gray: RGB 40 is dark and 240 is light. The light pen
        ' is used for variant 0.
        Dim myPen_cyan As New Pen(myColor_cyan)
        Dim myColor_green As Color = ColorTranslator.FromOle(RGB(240, 240, 240))
        Dim myPen_green As New Pen(myColor_green)
        If meian_no = 0 Then
            pen = myPen_green
        Else
            pen = myPen_cyan
        End If
        ' Each row of line_xy holds x1, y1, x2 and y2 relative to the panel origin.
        For i As Integer = 1 To 5
            gra.DrawLine(pen, panel_x + line_xy(i, 1), panel_y + line_xy(i, 2), panel_x + line_xy(i, 3), panel_y + line_xy(i, 4))
        Next
        ' pen only points to one of these two, so disposing both frees it.
        myPen_cyan.Dispose()
        myPen_green.Dispose()

        For i As Integer = 1 To 3
            ' stop_button_cnt(i) picks which stop-button frame is shown.
            gra.DrawImage(bitmap_stop_button(1, stop_button_cnt(i), meian_no), panel_x + stop_button(i), panel_y + 263, 48, 49)
        Next

    End Sub
    ''' <summary>
    ''' hyouji_no picks what is drawn: 1 is the top strip, 2 is the lower box, 3 is both, and 0 is
    ''' neither. The strip and box are drawn first, then the numbers for the selected counters.
    ''' </summary>
    Private Sub maisu_syushi_hyouji()
        Dim pic_x As Integer
        Dim pic_y As Integer
        Dim kazu As Integer
        Dim i As Integer
        Dim from_no As Integer
        Dim to_no As Integer
        With mybuffer_temp2

            '-----------------------------------------
            '照明の上の部分
            '-----------------------------------------
            '＊＊＊操作枠の背景など

            If hyouji_no = 1 Or hyouji_no = 3 Then
                ' The top strip sits at y 0 (186 - 186) whatever panel_y is, with column lines at
                ' 122, 215, 337, 438 and 495.
                .FillRectangle(Brushes.Black, (7), (0 + 186 - 186), 546, 15)
                .DrawRectangle(Pens.DimGray, (7), (0 + 186 - 186), 546, 15)
                .DrawLine(Pens.DimGray, 122, 0 + 186 - 186, 122, 15 + 186 - 186)
                .DrawLine(Pens.DimGray, 215, 0 + 186 - 186, 215, 15 + 186 - 186)
                .DrawLine(Pens.DimGray, 337, 0 + 186 - 186, 337, 15 + 186 - 186)
                .DrawLine(Pens.DimGray, 438, 0 + 186 - 186, 438, 15 + 186 - 186)
                .DrawLine(Pens.DimGray, 495, 0 + 186 - 186, 495, 15 + 186 - 186)
                .DrawString("合計枚数", font_9, Brushes.Orange, 7, 2 + 186 - 186)
                .DrawString("枚数", font_9, Brushes.Orange, 122, 2 + 186 - 186)
                .DrawString("合計回転数", font_9, Brushes.DeepPink, 212, 2 + 186 - 186)
                .DrawString("回転数", font_9, Brushes.DeepPink, 337, 2 + 186 - 186)
                .DrawImage(bitmap_rireki_egara(1, meian_no), (7 + 432), 2 + 186 - 186, 14, 11)
                .DrawImage(bitmap_rireki_egara(2, meian_no), (7 + 489), 2 + 186 - 186, 14, 11)
            End If

            '-----------------------------------------
            '照明の下の部分
            '-----------------------------------------

            If hyouji_no = 2 Or hyouji_no = 3 Then
                ' The lower box starts at panel_y + 250 and is split into five 15-px rows. Each
                ' label sits 2 px below its row top.
                .FillRectangle(Brushes.Black, (7 + 433), panel_y + 270 - 20, 130, 75)
                .DrawRectangle(Pens.DimGray, (7 + 433), panel_y + 270 - 20, 130, 75)
                .DrawLine(Pens.DimGray, (7 + 433), panel_y + 285 - 20, 570, panel_y + 285 - 20)
                .DrawLine(Pens.DimGray, (7 + 433), panel_y + 300 - 20, 570, panel_y + 300 - 20)
                .DrawLine(Pens.DimGray, (7 + 433), panel_y + 315 - 20, 570, panel_y + 315 - 20)
                .DrawLine(Pens.DimGray, (7 + 433), panel_y + 330 - 20, 570, panel_y + 330 - 20)
                .DrawString("投入金額", font_9, Brushes.Aqua, (7 + 433), panel_y + 272 - 20)
                .DrawString("円", font_9, Brushes.Aqua, 555, panel_y + 272 - 20)
                .DrawString("持ち枚数", font_9, Brushes.Aqua, (7 + 433), panel_y + 287 - 20)
                .DrawString("枚", font_9, Brushes.Aqua, 555, panel_y + 287 - 20)
                .DrawString("交換金額", font_9, Brushes.Aqua, (7 + 433), panel_y + 302 - 20)
                .DrawString("円", font_9, Brushes.Aqua, 555, panel_y + 302 - 20)
                .DrawString("余り枚数", font_9, Brushes.Aqua, (7 + 433), panel_y + 317 - 20)
                .DrawString("枚", font_9, Brushes.Aqua, 555, panel_y + 317 - 20)
                .DrawString("収支金額", font_9, Brushes.Aqua, (7 + 433), panel_y + 332 - 20)
                .DrawString("円", font_9, Brushes.Aqua, 555, panel_y + 332 - 20)
            End If

            '-----------------------------------------------------
            '表示数字
            '-----------------------------------------------------
            If hyouji_no <> 0 Then

                ' Counters 1 to 6 belong to the top strip and 7 to 11 to the lower box, so
                ' hyouji_no 3 covers 1 to 11.
                Select Case hyouji_no
                    Case 1
                        from_no = 1
                        to_no = 6
                    Case 2
                        from_no = 7
                        to_no = 11
                    Case 3
                        from_no = 1
                        to_no = 11
                    Case 0
                End Select
                For i = from_no To to_no

                    ' kazu is the first of the eight digit positions to draw: 1 shows all eight, 4
                    ' shows the last five, and 6 shows the last three.
                    Select Case i
                        Case 1
                            counter_hyouji_su = maisu_coin
                            kazu = 1
                            pic_x = 66
                            pic_y = 2
                        Case 2
                            counter_hyouji_su = maisu_konkai
                            kazu = 1
                            pic_x = 158
                            pic_y = 2
                        Case 3
                            counter_hyouji_su = kaitensu_total
                            kazu = 1
                            pic_x = (7 + 274)
                            pic_y = 2
                        Case 4
                            counter_hyouji_su = kaitensu_konkai
                            kazu = 1
                            pic_x = (7 + 375)
                            pic_y = 2
                        Case 5
                            counter_hyouji_su = kaisu_big
                            kazu = 4
                            pic_x = (7 + 432)
                            pic_y = 2
                        Case 6
                            counter_hyouji_su = kaisu_reg
                            kazu = 4
                            pic_x = (7 + 490)
                            pic_y = 2
                        Case 7
                            counter_hyouji_su = kingaku_tounyu
                            kazu = 1
                            pic_x = (7 + 493)
                            pic_y = panel_y + 272 - 20
                        Case 8
                            counter_hyouji_su = kingaku_maisu
                            kazu = 1
                            pic_x = (7 + 493)
                            pic_y = panel_y + 287 - 20
                        Case 9
                            counter_hyouji_su = kingaku_koukan
                            kazu = 1
                            pic_x = (7 + 493)
                            pic_y = panel_y + 302 - 20
                        Case 10
                            counter_hyouji_su = kingaku_amari
                            kazu = 6
                            pic_x = (7 + 493)
                            pic_y = panel_y + 317 - 20
                        Case 11
                            counter_hyouji_su = kingaku_sa
                            kazu = 1
                            pic_x = 7 + 493
                            pic_y = panel_y + 332 - 20
                    End Select


                    ' counter_su_set runs with counter_hyouji_su loaded for this counter, and
                    ' counter_su(1 to 8) is then drawn as the digits.
                    Call counter_su_set()
                    If counter_hyouji_su < 0 Then


                        ' Each digit is 7 px wide. Example: kazu 4 at pic_x 439 puts the first
                        ' digit at 460, clear of the 14-px icon drawn at 439. The second index
                        ' chooses image set 1 for negative values and set 2 otherwise.
                        For ii As Integer = 1 To (9 - 1)
                            If ii >= kazu Then
                                .DrawImage(bitmap_counter_digital_su(counter_su(ii), 1, meian_no), (pic_x) + (ii - 1) * 7, (pic_y), 7, 11)
                            End If
                        Next
                    Else
                        For ii As Integer = 1 To (9 - 1)
                            If ii >= kazu Then
                                .DrawImage(bitmap_counter_digital_su(counter_su(ii), 2, meian_no), (pic_x) + (ii - 1) * 7, (pic_y), 7, 11)
                            End If
                        Next
                    End If



                Next

            End If
        End With

    End Sub
    ''' <summary>
    ''' While no message is up, the stopwatch restarts on every paint, so it measures time since a
    ''' message appeared. Once a message has been up for more than 2000 ms, it is cleared, the panel
    ''' returns to 1, and the stopwatch is reset.
    ''' </summary>
    Private Sub kakunin_wait_sub()
        With stop_w48
            If msg_no = 0 Then
                .Restart()
            Else
                If .ElapsedMilliseconds > 2000 Then
                    msg_no = 0
                    pic_panel_no = 1
                    .Reset()
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' meian_no is 0 only when panel 1 is shown and flg_title is not 1; every other case gets 1.
    ''' </summary>
    Private Sub meian_no_set()

        meian_no = 0
        If pic_panel_no = 1 Then
            If flg_title = 1 Then
                meian_no = 1
            End If
        Else
            meian_no = 1
        End If

    End Sub

End Class
