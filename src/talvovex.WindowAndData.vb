' Handles this form's confirmation choices, window sizing and click-rectangle layout, the drawing
' buffer, coin-to-money arithmetic, a small random generator, state resets, and the history file.
' The resize routines change window_size and then call window_size_sub. That routine sets the
' scale through window_normal_sub or window_maximized_sub, recomputes every rectangle in
' window_x1/x2/y1/y2, and ends by rebuilding the buffer. History rows are appended by
' rireki_hyouji_move into rireki_hyouji_table, each row having 20 string cells. rireki_file_save
' writes the row count followed by all cells, and rireki_file_load reads them back in the same
' order from shift_jis text files under file_directry.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' kakunin_no picks the pending question (1 to 5) and kakunin_sentaku_no the answer. Answer 1
    ''' runs the action, and for questions 1 to 4 also sets msg_no and switches to panel 9. Answer 2
    ''' returns to panel 1. Any other value changes nothing here except flg_button, which is set to
    ''' 1 on every path.
    ''' </summary>
    Private Sub kakunin_sentaku_no_sub()

        Select Case kakunin_no
            Case 1
                Select Case kakunin_sentaku_no
                    Case 1
                        ' The history file is written before data_move2 and data_save run, so the
                        ' saved rows match the state being saved.
                        rireki_file_save()
                        data_move2()
                        data_save()
                        msg_no = 1
                        pic_panel_no = 9
                    Case 2
                        pic_panel_no = 1
                End Select
            Case 2
                Select Case kakunin_sentaku_no
                    Case 1

                        ' Sounds stop and the initial values are restored before loading, so
                        ' anything the loads do not set keeps its default. window_size_sub runs
                        ' after both loads so the layout and buffer match the window settings in
                        ' effect afterward.
                        Stop_Background_Sound()
                        haraidashi_coin_sound_off()
                        syokichi_initial_set()

                        rireki_file_load()
                        data_load()

                        window_size_sub()
                        msg_no = 2
                        pic_panel_no = 9

                    Case 2
                        pic_panel_no = 1
                End Select
            Case 3
                Select Case kakunin_sentaku_no
                    Case 1
                        data_clear()
                        msg_no = 3
                        pic_panel_no = 9
                    Case 2
                        pic_panel_no = 1
                End Select
            Case 4
                Select Case kakunin_sentaku_no
                    Case 1
                        all_riset()
                        msg_no = 4
                        pic_panel_no = 9
                    Case 2
                        pic_panel_no = 1
                End Select
            Case 5
                Select Case kakunin_sentaku_no
                    Case 1
                        ' Goes to panel 8 with hopper_no, dengen_no, riset_no and settei_no all
                        ' reset to 1, after running pic_panel_lostfocus_sub.
                        pic_panel_lostfocus_sub()
                        hopper_no = 1
                        dengen_no = 1
                        riset_no = 1
                        pic_panel_no = 8
                        settei_no = 1
                    Case 2

                        pic_panel_no = 1

                End Select
        End Select
        flg_button = 1
    End Sub

    ''' <summary>
    ''' Modes 0 and 1 use a normal window and mode 2 a maximized one. Every rectangle follows
    ''' Floor((base + offset + 1) * window_rate - 1) + window_center_x. For example, slot 3 at rate
    ''' 1 with panel_x 52 gives x1 = 428 and x2 = 536, while at rate 0.5 its x1 is Floor(429 * 0.5 -
    ''' 1) = 213.
    ''' </summary>
    Private Sub window_size_sub()

        Select Case window_size_no
            Case 0
                panel_y = 20
                window_normal_sub()
                hyouji_y = 0
                hyouji_y_rate = 0
                ' window_max_y is fixed here for modes 0 and 1; for mode 2 it is computed inside
                ' window_maximized_sub.
                window_max_y = -400
            Case 1
                panel_y = 229
                window_normal_sub()
                hyouji_y = 0
                hyouji_y_rate = 0
                window_max_y = 229
            Case 2
                panel_y = 229
                window_maximized_sub()
                hyouji_y = 200
                hyouji_y_rate = 200
        End Select
        panel_x = 52
        ' window_y always uses window_size_y(1), whichever mode is active.
        window_x = 602 * window_rate
        window_y = window_size_y(1) * window_rate
        window_x1(3) = Math.Floor((376 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(3) = Math.Floor((484 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(3) = Math.Floor((16 + panel_y + 1) * window_rate - 1)
        window_y2(3) = Math.Floor((175 + panel_y + 1) * window_rate - 1)

        window_x1(4) = Math.Floor((355 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(4) = Math.Floor((454 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(4) = Math.Floor((200 + panel_y + 1) * window_rate - 1)
        window_y2(4) = Math.Floor((250 + panel_y + 1) * window_rate - 1)

        window_x1(5) = Math.Floor((19 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(5) = Math.Floor((65 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(5) = Math.Floor((260 + panel_y + 1) * window_rate - 1)
        window_y2(5) = Math.Floor((352 + panel_y + 1) * window_rate - 1)

        window_x1(64) = Math.Floor((130 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(64) = Math.Floor((176 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(64) = Math.Floor((262 + panel_y + 1) * window_rate - 1)
        window_y2(64) = Math.Floor((308 + panel_y + 1) * window_rate - 1)

        window_x1(65) = Math.Floor((203 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(65) = Math.Floor((249 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(65) = Math.Floor((262 + panel_y + 1) * window_rate - 1)
        window_y2(65) = Math.Floor((308 + panel_y + 1) * window_rate - 1)

        window_x1(66) = Math.Floor((276 + panel_x + 1) * window_rate - 1) + window_center_x
        window_x2(66) = Math.Floor((322 + panel_x + 1) * window_rate - 1) + window_center_x
        window_y1(66) = Math.Floor((262 + panel_y + 1) * window_rate - 1)
        window_y2(66) = Math.Floor((308 + panel_y + 1) * window_rate - 1)

        ' Four rectangles 100 units wide and 110 apart in x (150, 260, 370, 480), all on the row
        ' from y 315 to 344.
        For i = 0 To 3
            window_x1(7 + i) = Math.Floor((150 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(7 + i) = Math.Floor((250 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(7 + i) = Math.Floor(315 * window_rate - 1)
            window_y2(7 + i) = Math.Floor(344 * window_rate - 1)
        Next
        For i = 0 To 2
            window_x1(90 + i) = Math.Floor((260 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(90 + i) = Math.Floor((360 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(90 + i) = Math.Floor(315 * window_rate - 1)
            window_y2(90 + i) = Math.Floor(344 * window_rate - 1)
        Next
        For i = 0 To 2
            window_x1(13 + i) = Math.Floor((150 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(13 + i) = Math.Floor((250 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(13 + i) = Math.Floor(151 * window_rate - 1)
            window_y2(13 + i) = Math.Floor(180 * window_rate - 1)
        Next
        ' First column: i = 1 to 9 gives rows 30 units apart, so i = 1 spans y 51 to 80 and i = 9
        ' spans y 291 to 320.
        For i = 1 To 1 + 8
            window_x1(15 + i) = Math.Floor((11) * window_rate - 1) + window_center_x
            window_x2(15 + i) = Math.Floor((111) * window_rate - 1) + window_center_x
            window_y1(15 + i) = Math.Floor((i * 30 + 21) * window_rate - 1)
            window_y2(15 + i) = Math.Floor((i * 30 + 50) * window_rate - 1)
        Next
        ' Second column: subtracting 9 restarts the rows at the top, so i = 10 (slot 25) again
        ' spans y 51 to 80.
        For i = 10 To 10 + 11
            window_x1(15 + i) = Math.Floor((121) * window_rate - 1) + window_center_x
            window_x2(15 + i) = Math.Floor((221) * window_rate - 1) + window_center_x
            window_y1(15 + i) = Math.Floor(((i - 9) * 30 + 21) * window_rate - 1)
            window_y2(15 + i) = Math.Floor(((i - 9) * 30 + 50) * window_rate - 1)
        Next
        For i = 19 To 19 + 2
            window_x1(15 + i) = Math.Floor((491) * window_rate - 1) + window_center_x
            window_x2(15 + i) = Math.Floor((591) * window_rate - 1) + window_center_x
            window_y1(15 + i) = Math.Floor(((i - 18) * 30 + 21) * window_rate - 1)
            window_y2(15 + i) = Math.Floor(((i - 18) * 30 + 50) * window_rate - 1)
        Next
        ' Slot 37 sits in the same right-hand column, below slots 34 to 36 (which end at y 140)
        ' and above slots 38 to 40 (which start at y 231).
        window_x1(37) = Math.Floor((491) * window_rate - 1) + window_center_x
        window_x2(37) = Math.Floor((591) * window_rate - 1) + window_center_x
        window_y1(37) = Math.Floor((171) * window_rate - 1)
        window_y2(37) = Math.Floor((199) * window_rate - 1)

        For i = 23 To 23 + 2
            window_x1(15 + i) = Math.Floor((491) * window_rate - 1) + window_center_x
            window_x2(15 + i) = Math.Floor((591) * window_rate - 1) + window_center_x
            window_y1(15 + i) = Math.Floor(((i - 23) * 30 + 231) * window_rate - 1)
            window_y2(15 + i) = Math.Floor(((i - 23) * 30 + 260) * window_rate - 1)
        Next
        ' Grid rows use index 100 + j * 8 + k, so each row j has 8 index slots and matrix_table(1
        ' + j) says how many are laid out. For example, j = 2 and k = 1 give slot 117 at x 290 to
        ' 340 and y 111 to 140 when the rate is 1.
        For j = 0 To 8
            For k = 0 To matrix_table(1 + j) - 1
                window_x1(100 + j * 8 + k) = Math.Floor((230 + k * 60 + 1) * window_rate - 1) + window_center_x
                window_x2(100 + j * 8 + k) = Math.Floor((280 + k * 60 + 1) * window_rate - 1) + window_center_x
                window_y1(100 + j * 8 + k) = Math.Floor(((j + 1) * 30 + 21) * window_rate - 1)
                window_y2(100 + j * 8 + k) = Math.Floor(((j + 1) * 30 + 50) * window_rate - 1)
            Next
        Next

        For i = 0 To 2
            window_x1(46 + i) = Math.Floor((260 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(46 + i) = Math.Floor((360 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(46 + i) = Math.Floor(315 * window_rate - 1)
            window_y2(46 + i) = Math.Floor(344 * window_rate - 1)
        Next
        window_x1(49) = Math.Floor((481) * window_rate - 1) + window_center_x
        window_x2(49) = Math.Floor((581) * window_rate - 1) + window_center_x
        window_y1(49) = Math.Floor(315 * window_rate - 1)
        window_y2(49) = Math.Floor(344 * window_rate - 1)

        For i = 0 To 1
            window_x1(50 + i) = Math.Floor((150 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(50 + i) = Math.Floor((250 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(50 + i) = Math.Floor(151 * window_rate - 1)
            window_y2(50 + i) = Math.Floor(180 * window_rate - 1)
        Next

        For i = 0 To 2
            window_x1(52 + i) = Math.Floor((150 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_x2(52 + i) = Math.Floor((250 + i * 110 + 1) * window_rate - 1) + window_center_x
            window_y1(52 + i) = Math.Floor(151 * window_rate - 1)
            window_y2(52 + i) = Math.Floor(180 * window_rate - 1)
        Next

        ' Slot 60 covers the whole content area. Its bottom edge depends on the mode, and mode 2
        ' uses the screen height found in window_maximized_sub.
        window_x1(60) = Math.Floor((1) * window_rate - 1) + window_center_x
        window_x2(60) = Math.Floor((602) * window_rate - 1) + window_center_x
        window_y1(60) = Math.Floor((1) * window_rate - 1)
        Select Case window_size_no
            Case 0
                window_y2(60) = Math.Floor((350) * window_rate - 1)
            Case 1
                window_y2(60) = Math.Floor((980) * window_rate - 1)
            Case 2
                window_y2(60) = Math.Floor((window_saidai_y + 1) * window_rate - 1)
        End Select
        ' The buffer is rebuilt last because the window size set above changes DisplayRectangle.
        window_buffer_set()
    End Sub

    ''' <summary>
    ''' The scale is the chosen width divided by the 602-unit design width, so window_size 301 gives
    ''' a rate of 0.5. The form size adds fixed allowances of 16 and 38 pixels, and window_center_x
    ''' is reset so content starts at the left edge.
    ''' </summary>
    Private Sub window_normal_sub()
        window_rate = window_size(window_size_no) / 602
        WindowState = FormWindowState.Normal
        Width = window_size(window_size_no) + 16
        Height = window_size_y(window_size_no) * window_rate + 38
        window_center_x = 0
    End Sub

    ''' <summary>
    ''' Drawing stays at scale 1 and is centered horizontally instead. For a 1936-pixel-wide screen,
    ''' window_saidai_x = 1920 and window_center_x = 960 - 301 = 659, clamped to 0 on narrow
    ''' screens. If the usable height is below 980, window_max_y is lowered by the shortfall; an 800
    ''' height gives 800 - 980 + 245 = 65.
    ''' </summary>
    Private Sub window_maximized_sub()

        WindowState = FormWindowState.Maximized
        window_saidai_x = Screen.PrimaryScreen.Bounds.Width - 16
        window_saidai_y = Screen.PrimaryScreen.Bounds.Height - 38
        window_size_y(2) = window_saidai_y

        window_center_x = window_saidai_x / 2 - 301
        If window_center_x < 0 Then
            window_center_x = 0
        End If

        If window_saidai_y < 980 Then
            window_max_y = window_saidai_y - 980 + 229 + 16
        Else
            window_max_y = 229
        End If

        window_rate = 1

    End Sub

    ''' <summary>
    ''' Any previous buffer and its Graphics are disposed before new ones are allocated, so each
    ''' resize does not leave the old ones alive. The new buffer covers DisplayRectangle and starts
    ''' black, and mybuffer_temp2 is set to high-quality rendering and cleared as well.
    ''' </summary>
    Private Sub window_buffer_set()
        currentContext = BufferedGraphicsManager.Current

        If myBuffer IsNot Nothing Then
            myBuffer.Dispose()
            myBuffer_graphics.Dispose()
        End If
        myBuffer_graphics = CreateGraphics()
        myBuffer = currentContext.Allocate(myBuffer_graphics, DisplayRectangle)
        myBuffer.Graphics.Clear(Color.Black)

        With mybuffer_temp2
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            .Clear(Color.Black)
        End With
    End Sub

    Private Sub window_saisyouka()
        WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Only the stopwatches listed here are started; the numbering skips several values.
    ''' </summary>
    Private Sub stop_watch_start()
        stop_w1.Start()
        stop_w2.Start()
        stop_w3.Start()
        stop_w4.Start()
        stop_w6.Start()
        stop_w7.Start()
        stop_w10.Start()
        stop_w11.Start()
        stop_w12.Start()
        stop_w19.Start()
        stop_w20.Start()
        stop_w21.Start()
        stop_w22.Start()
        stop_w23.Start()
        stop_w29.Start()
        stop_w31.Start()
        stop_w32.Start()
        stop_w36.Start()
        stop_w38.Start()
        stop_w39.Start()
        stop_w40.Start()
        stop_w45.Start()
        stop_w46.Start()
        stop_w47.Start()
        stop_w48.Start()
    End Sub

    ''' <summary>
    ''' Rounding through CInt keeps the rate at one decimal place despite floating-point drift. The
    ''' rate steps up by 0.1 and wraps from past 8 back to 5, so 8.0 becomes 5 while 7.9 becomes
    ''' 8.0.
    ''' </summary>
    Private Sub koukanritsu_inc()

        kingaku_koukanritsu = CInt((kingaku_koukanritsu + 0.1) * 10) / 10
        If kingaku_koukanritsu > 8 Then
            kingaku_koukanritsu = 5
        End If

    End Sub

    ''' <summary>
    ''' Works only when no coins remain. It then books 1000 more into both kingaku_tounyu and
    ''' kingaku_tsuika, gives 50 coins, and recomputes the totals.
    ''' </summary>
    Private Sub kingaku_coinhenkan()
        If kingaku_maisu = 0 Then
            kingaku_tounyu = kingaku_tounyu + 1000
            kingaku_tsuika = kingaku_tsuika + 1000
            kingaku_maisu = 50

            kingaku_keisan()
        End If
    End Sub

    ''' <summary>
    ''' kingaku_koukan is the coin count's value rounded down to whole hundreds, using 100 /
    ''' kingaku_koukanritsu per coin. kingaku_amari is the coins that value leaves over. With 260
    ''' coins at rate 5.6, 100 / 5.6 = 17.857, and 260 * 17.857 / 100 = 46.4, giving 4600 and
    ''' leaving 260 - 4600 / 17.857 = 2.4 coins. A zero rate is handled first to avoid dividing by
    ''' zero.
    ''' </summary>
    Private Sub kingaku_keisan()
        If kingaku_koukanritsu = 0 Then
            kingaku_koukan = 0
            kingaku_amari = 0
        Else
            kingaku_koukan = Int(kingaku_maisu * (100 / kingaku_koukanritsu) / 100) * 100
            kingaku_amari = kingaku_maisu - kingaku_koukan / (100 / kingaku_koukanritsu)
        End If

        ' kingaku_sa is the exchange value minus the money put in, so it is negative while the
        ' player is behind.
        kingaku_sa = kingaku_koukan - kingaku_tounyu

    End Sub

    ''' <summary>
    ''' Resets both normal-window widths to the 602 design width, which gives a scale of 1, then
    ''' relays out.
    ''' </summary>
    Private Sub talvovex_center()

        Select Case window_size_no
            Case 0
                panel_y = 20
            Case 1
                panel_y = 229
            Case 2
                panel_y = 229
        End Select
        panel_x = 52

        window_size(0) = 602
        window_size(1) = window_size(0)

        window_size_sub()
    End Sub

    ''' <summary>
    ''' Grows the current normal mode by 10 and copies the result to the other normal mode so modes
    ''' 0 and 1 keep equal widths. In mode 2 only the layout is recomputed.
    ''' </summary>
    Private Sub talvovex_kakudai()

        Select Case window_size_no
            Case 0
                panel_y = 20
                kakudai_sub()
                window_size(1) = window_size(0)
            Case 1
                panel_y = 229
                kakudai_sub()
                window_size(0) = window_size(1)
            Case 2
                panel_y = 229
        End Select

        window_size_sub()
    End Sub

    ''' <summary>
    ''' If the grown width would exceed window_saidai_x, the step is undone, so the width stays at
    ''' its last allowed value. window_saidai_x is only assigned in window_maximized_sub among the
    ''' routines shown here.
    ''' </summary>
    Private Sub kakudai_sub()

        window_size(window_size_no) = window_size(window_size_no) + 10

        If window_size(window_size_no) > window_saidai_x Then
            window_size(window_size_no) = window_size(window_size_no) - 10
        End If

    End Sub

    ''' <summary>
    ''' Mirror of talvovex_kakudai that shrinks the width by 10 instead.
    ''' </summary>
    Private Sub talvovex_syukusyou()
        Select Case window_size_no
            Case 0
                panel_y = 20
                syukusyou_sub()
                window_size(1) = window_size(0)
            Case 1
                panel_y = 229
                syukusyou_sub()
                window_size(0) = window_size(1)
            Case 2
                panel_y = 229
        End Select

        window_size_sub()
    End Sub

    ''' <summary>
    ''' A step that would take the width below 120 is undone, so 125 stays at 125.
    ''' </summary>
    Private Sub syukusyou_sub()

        window_size(window_size_no) = window_size(window_size_no) - 10
        If window_size(window_size_no) < 120 Then
            window_size(window_size_no) = window_size(window_size_no) + 10
        End If
    End Sub

    ''' <summary>
    ''' settei_no 1 cycles settei through 1 to 6 and arms the stop-button setting flags. Choices 2
    ''' and 3 only choose a riset_no value.
    ''' </summary>
    Private Sub settei_henkou()

        Select Case settei_no

            Case 1
                settei = settei + 1
                If settei > 6 Then
                    settei = 1
                End If

                flg_stop_button_settei = 1

                flg_stop_button_modori_settei = 0
                stop_button_cnt(1) = 0
            Case 2
                riset_no = 2
            Case 3
                riset_no = 4
        End Select


    End Sub

    ''' <summary>
    ''' Each reel whose stop flag is 0 gets a stop position one past its current position, wrapping
    ''' past 21 to 1; reel_ichi 21 gives 1.
    ''' </summary>
    Private Sub settei_reel_teishi()

        For i = 1 To 3
            If reel_teishi_flg(i) = 0 Then
                reel_teishi_no(i) = reel_ichi(i) + 1
                If reel_teishi_no(i) > 21 Then
                    reel_teishi_no(i) = 1
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears payout line flags 1 to 5, the inserted line count, the JAC and auto states and the
    ''' payout counters. It marks the game as ended, sets flg_dengen to 0 and stops background
    ''' sound.
    ''' </summary>
    Private Sub settei_dengen_off()
        Array.Clear(haraidashi_line_flg, 1, 5)
        maisu_tounyu_line = 0

        jac_game_flg = 0

        auto_no = 0

        game_end_flg = 1
        haraidashi_cnt = 0
        haraidashi_maisu = 0
        haraidashi_maisu_flg = 0

        flg_dengen = 0

        Stop_Background_Sound()
    End Sub

    Private Sub rnd_set()
        ' The seed is multiplied by 259 and kept to its low 15 bits, giving values from 0 to
        ' 32767. A seed of 0 stays 0 on every call.
        rnd_su = rnd_su * 259
        rnd_su = rnd_su And &H7FFF
        ' This scales the seed onto rnd_range + 1 steps: seed 25900 with rnd_range 5 gives
        ' floor(25900 * 6 / 32768) = 4.
        rnd_su_shiyou = Math.Floor(rnd_su * (rnd_range + 1) / 32768)
    End Sub

    ''' <summary>
    ''' In debug mode files are read and written in debug_directry; otherwise they go in the
    ''' application's own folder.
    ''' </summary>
    Private Sub file_set()
        If flg_debug = 1 Then
            file_directry = debug_directry
        Else
            file_directry = My.Application.Info.DirectoryPath
        End If
    End Sub

    ''' <summary>
    ''' Saves zenkai_date and zenkai_time before the reset routines and restores them afterward, so
    ''' a full reset keeps them. It then redisplays and relays out.
    ''' </summary>
    Private Sub all_riset()

        Dim zenkai_date_tmp As String
        Dim zenkai_time_tmp As String

        zenkai_date_tmp = zenkai_date
        zenkai_time_tmp = zenkai_time

        Stop_Background_Sound()
        haraidashi_coin_sound_off()
        syokichi_initial_set()

        tenjyou_set()

        zenkai_date = zenkai_date_tmp
        zenkai_time = zenkai_time_tmp

        data_move()

        window_size_sub()

    End Sub

    ''' <summary>
    ''' Zeroes the coin, spin, bonus and money counters, pushes them to the display through
    ''' data_move, and empties the history table.
    ''' </summary>
    Private Sub data_clear()

        maisu_coin = 0
        maisu_konkai = 0
        kaitensu_total = 0
        kaitensu_konkai = 0
        kaisu_big = 0
        kaisu_reg = 0
        kingaku_tounyu = 0
        kingaku_maisu = 0
        kingaku_koukan = 0
        kingaku_amari = 0
        kingaku_sa = 0
        kingaku_tsuika = 0
        totsunyu_kingaku = 0
        totsunyu_maisu = 0

        data_move()
        rireki_hyouji_clear()
    End Sub

    Private Sub flg_key_mouse_clear()
        flg_key_up = 0
        flg_key_left = 0
        flg_key_down = 0
        flg_key_right = 0
        flg_key_control = 0
        flg_key_space = 0
        flg_key = 0
        flg_mouse = 0
    End Sub

    ''' <summary>
    ''' Array.Clear starts at index 1, so elements 1 to 30 are cleared and element 0 is left as it
    ''' was.
    ''' </summary>
    Private Sub coin_clear()
        Array.Clear(flg_coin, 1, 30)
        Array.Clear(coin_x, 1, 30)
        Array.Clear(coin_y, 1, 30)
        Array.Clear(coin_hyouji_flg, 1, 30)
        coin_maisu_flg = 0
        coin_cnt = 0
    End Sub

    Private Sub coin_yoko_clear()
        Array.Clear(flg_coin_yoko, 1, 50)
        Array.Clear(coin_yoko_x, 1, 50)
        Array.Clear(coin_yoko_y, 1, 50)
        Array.Clear(coin_yoko_speed, 1, 50)
        Array.Clear(coin_yoko_hyouji_no, 1, 50)

        flg_coin_haraidashi = 0
        flg_haraidashi_coin_sound = 0
        coin_haraidashi_houkou = -1
        coin_yoko_syurui_no = 0
    End Sub

    Private Sub stop_button_clear()
        Array.Clear(flg_stop_button, 1, 3)
        Array.Clear(stop_button_cnt, 1, 3)
        Array.Clear(flg_stop_button_modori, 1, 3)
        stop_button_reel_no = 0
    End Sub

    ''' <summary>
    ''' The loop runs from high to low so each entry is copied before it is overwritten. Entries 1
    ''' to 14 move to 2 to 15, the old entry 15 is dropped, and the newest slot gets 1.
    ''' </summary>
    Private Sub koyaku_rireki_haraidashi()
        For i = 14 To 1 Step -1
            koyaku_rireki(i + 1) = koyaku_rireki(i)
        Next
        koyaku_rireki(1) = 1
    End Sub

    ''' <summary>
    ''' Same shift as koyaku_rireki_haraidashi, but the newest slot gets 0 instead of 1.
    ''' </summary>
    Private Sub koyaku_rireki_shift()
        For i = 14 To 1 Step -1
            koyaku_rireki(i + 1) = koyaku_rireki(i)
        Next
        koyaku_rireki(1) = 0
    End Sub

    Private Sub rireki_hyouji_clear()
        Array.Clear(rireki_hyouji_table, 0, rireki_hyouji_table.Length)
        rireki_hyouji_cnt = 0
    End Sub

    Private Sub haraidashi_clear()
        haraidashi_cnt = 0
        haraidashi_maisu = 0
        haraidashi_maisu_flg = 0
    End Sub

    Private Sub mousemove_clear()
        mousemove_pic_panel_no21 = 0
        mousemove_pic_panel_no22 = 0
        mousemove_pic_panel_no23 = 0

        mousemove_pic_panel_no3 = 0
        mousemove_pic_panel_no4 = 0
        mousemove_pic_panel_no5 = 0
        mousemove_pic_panel_no6 = 0
        mousemove_pic_panel_no7 = 0
        mousemove_pic_panel_no8 = 0
    End Sub

    Private Sub reel_teishi_flg_set()
        For i = 1 To 3
            reel_teishi_flg(i) = 1
        Next
    End Sub

    ''' <summary>
    ''' Like reel_teishi_flg_set, but it also zeroes the stop positions of reels 1 to 3.
    ''' </summary>
    Private Sub reel_teishi_set()
        Array.Clear(reel_teishi_no, 1, 3)
        For i = 1 To 3
            reel_teishi_flg(i) = 1
        Next
    End Sub

    ''' <summary>
    ''' Writes the version string as the only line of ver.dat in file_directry, encoded as
    ''' shift_jis.
    ''' </summary>
    Private Sub ver_file_write_sub()
        Dim ver_str(0) As String

        ver_str(0) = ver

        System.IO.File.WriteAllLines(file_directry & "\" & "ver.dat", ver_str, System.Text.Encoding.GetEncoding("shift_jis"))

    End Sub

    Private Sub rireki_file_load()
        Dim rireki_load_dat() As String
        Dim file_no As Integer

        rireki_load_dat = System.IO.File.ReadAllLines(file_directry & "\" & "rireki.dat", System.Text.Encoding.GetEncoding("shift_jis"))
        rireki_hyouji_cnt = rireki_load_dat(0)

        file_no = 0
        For i = 1 To rireki_hyouji_cnt
            For j = 1 To 20
                file_no = file_no + 1
                rireki_hyouji_table(i, j) = rireki_load_dat(file_no)
            Next
        Next

    End Sub

    ''' <summary>
    ''' ReDim sets the upper bound, so the array has count × 20 + 1 lines, the first being the
    ''' count. Str gives non-negative numbers a leading space, which the load's conversion accepts.
    ''' A count of 0 writes a one-line file.
    ''' </summary>
    Private Sub rireki_file_save()
        Dim rireki_save_dat() As String
        Dim file_no As Integer

        ReDim rireki_save_dat(rireki_hyouji_cnt * 20)

        rireki_save_dat(0) = Str(rireki_hyouji_cnt)
        file_no = 0
        For i = 1 To rireki_hyouji_cnt
            For j = 1 To 20
                file_no = file_no + 1
                rireki_save_dat(file_no) = rireki_hyouji_table(i, j)
            Next
        Next

        System.IO.File.WriteAllLines(file_directry & "\" & "rireki.dat", rireki_save_dat, System.Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    ''' <summary>
    ''' Appends one history row, numbered from 1. Once 10000 rows exist the count stays at 10000 and
    ''' no row is written. Only cells 1 to 12 are filled; cells 13 to 20 keep whatever they held
    ''' before.
    ''' </summary>
    Private Sub rireki_hyouji_move()
        rireki_hyouji_cnt = rireki_hyouji_cnt + 1
        If rireki_hyouji_cnt > 10000 Then
            rireki_hyouji_cnt = 10000
        Else
            rireki_hyouji_table(rireki_hyouji_cnt, 1) = Str(rireki_hyouji_cnt)
            rireki_hyouji_table(rireki_hyouji_cnt, 2) = Str(totsunyu_maisu)
            rireki_hyouji_table(rireki_hyouji_cnt, 3) = Str(maisu_konkai)
            rireki_hyouji_table(rireki_hyouji_cnt, 4) = Str(kaitensu_total)
            rireki_hyouji_table(rireki_hyouji_cnt, 5) = Str(kaitensu_konkai)
            rireki_hyouji_table(rireki_hyouji_cnt, 6) = Str(atari_no)
            rireki_hyouji_table(rireki_hyouji_cnt, 7) = Str(maisu_coin)
            rireki_hyouji_table(rireki_hyouji_cnt, 8) = Str(kingaku_tounyu)
            rireki_hyouji_table(rireki_hyouji_cnt, 9) = Str(kingaku_koukan)
            rireki_hyouji_table(rireki_hyouji_cnt, 10) = Str(kingaku_sa)
            rireki_hyouji_table(rireki_hyouji_cnt, 11) = Str(totsunyu_kingaku)
            rireki_hyouji_table(rireki_hyouji_cnt, 12) = Str(kingaku_tsuika)
        End If
    End Sub

End Class
