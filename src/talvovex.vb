' Holds all the state of one Windows Forms window in form-level fields: offscreen bitmaps with
' their Graphics, reel and symbol tables, counters, flags, stopwatches and a timer. talvovex_Load
' brings this state up in one fixed sequence when the form loads. It first seeds the random
' generator, then calls the file, data, image and sound setup routines, and only after all of them
' have returned does it start the stopwatches and the timer. syokichi_initial_set gives the
' counters, flags and lookup tables their starting values, and most of its arrays are cleared from
' index 1, which leaves index 0 as it was. The winmm mciSendString entry point is declared here
' for sending MCI command strings.
Imports System.Text
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    'buffer
    Dim currentContext As BufferedGraphicsContext
    ''' <summary>
    ''' Both this field and currentContext above start as Nothing, so they must be assigned before
    ''' any drawing goes through myBuffer, or a NullReferenceException follows.
    ''' </summary>
    Dim myBuffer As BufferedGraphics
    ''' <summary>The window's Graphics that myBuffer renders to; it is replaced together with myBuffer.</summary>
    Dim myBuffer_graphics As Graphics
    ''' <summary>
    ''' Offscreen 602 by 980 bitmap at 32 bits per pixel with no alpha channel. bitmap_back1 has the
    ''' same size, and 602 and 980 also appear as window_size and window_size_y(1) in
    ''' syokichi_initial_set.
    ''' </summary>
    Dim mybuffer_temp1 As New Bitmap(602, 980, Imaging.PixelFormat.Format32bppRgb)
    ''' <summary>
    ''' Field initializers run in declaration order, so mybuffer_temp1 already exists when this
    ''' Graphics is created from it. Placed above that line, it would pass Nothing to
    ''' Graphics.FromImage and throw while the form is being constructed.
    ''' </summary>
    Dim mybuffer_temp2 As Graphics = Graphics.FromImage(mybuffer_temp1)

    ''' <summary>
    ''' This value is ReadOnly and fixed at 0, so any code that branches on flg_debug takes the same
    ''' path on every run unless this initializer is changed.
    ''' </summary>
    ReadOnly flg_debug As Integer = 0
    ReadOnly update_hyouji As String = "2017-03-19"
    ReadOnly ver As String = "5.01"
    ReadOnly debug_directry As String = "C:\Users\user\OneDrive\talvovex"
    ''' <summary>
    ''' Built once from ver during construction. This works only because ver is declared above it: a
    ''' String field not yet initialized is Nothing, and the concatenation would then give just the
    ''' prefix.
    ''' </summary>
    ReadOnly ver_hyouji As String = "VER. " & ver
    Dim reel_egara_bmp(7) As Bitmap
    Dim reel_egara_jac(3) As Bitmap
    Dim reel_bmp_moto(3) As Bitmap
    ''' <summary>
    ''' This strip is 61 pixels wide, the same width as reel_koma_bmp, and reel_gra_moto on the next
    ''' line draws into it.
    ''' </summary>
    Dim reel_moto_bmp As New Bitmap(61, 1144, Imaging.PixelFormat.Format32bppRgb)
    Dim reel_gra_moto As Graphics = Graphics.FromImage(reel_moto_bmp)
    ''' <summary>
    ''' The bitmap is 61 pixels wide by 150 high. reel_koma_bitmap's first two bounds, 0 to 149 and
    ''' 0 to 60, cover exactly this height and width.
    ''' </summary>
    Dim reel_koma_bmp As New Bitmap(61, 150, Imaging.PixelFormat.Format32bppRgb)
    Dim reel_gra_reel As Graphics = Graphics.FromImage(reel_koma_bmp)
    Dim reel_moto_no As Integer
    ''' <summary>
    ''' An Integer grid of 150 × 61 × 4 × 2 = 73,200 elements, allocated together with the form; its
    ''' first two indices line up with reel_koma_bmp's rows and columns.
    ''' </summary>
    Dim reel_koma_bitmap(149, 60, 3, 1) As Integer
    Dim reel_koma_name As String
    Dim bitmap_digital_su(16, 1) As Bitmap
    ''' <summary>
    ''' Holds 4 × 22 × 45 × 2 = 7,920 Bitmap references, each Nothing until filled. The first two
    ''' bounds match those of reel_egara(3, 21).
    ''' </summary>
    Dim bitmap_reel(3, 21, 44, 1) As Bitmap
    Dim bitmap_led(1, 1) As Bitmap
    Dim bitmap_panel(3, 1) As Bitmap
    Dim bitmap_tray(3, 1) As Bitmap
    Dim bitmap_haraidashiguchi(3, 1) As Bitmap
    Dim bitmap_rireki_egara(2, 1) As Bitmap
    Dim bitmap_counter_digital_su(11, 2, 1) As Bitmap
    Dim bitmap_coin_tounyu(3, 1) As Bitmap
    Dim bitmap_coin_tounyu_shita(3, 1) As Bitmap
    Dim bitmap_stop_button(3, 1, 1) As Bitmap
    Dim bitmap_coin(3, 1) As Bitmap
    Dim bitmap_start_tama(1, 1) As Bitmap
    ''' <summary>
    ''' Same 602 by 980 size as mybuffer_temp1. bitmap_back2 on the next line is its Graphics, so
    ''' that line depends on this one coming first.
    ''' </summary>
    Dim bitmap_back1 As New Bitmap(602, 980, Imaging.PixelFormat.Format32bppRgb)
    Dim bitmap_back2 As Graphics = Graphics.FromImage(bitmap_back1)
    Dim meian_no As Integer = 0
    Dim meian_suchi(1) As Single
    Dim win_mouse_x As Integer
    Dim win_mouse_y As Integer
    Dim mouse_x As Integer
    Dim mouse_y As Integer
    Dim control_x As Integer
    Dim control_y As Integer
    Dim hyouji_y As Integer
    Dim hyouji_y_rate As Integer
    Dim led_big_flg As Integer
    Dim led_medal_flg(5) As Integer
    Dim led_stop_flg(3) As Integer
    Dim maisu_tounyu As Integer
    Dim maisu_tounyu_line As Integer
    Dim maisu_coin As Integer
    Dim maisu_in As Integer
    Dim maisu_out As Integer
    Dim maisu_bonus_out As Integer
    Dim maisu_bonus_in As Integer
    Dim maisu_tenjyou As Integer
    Dim maisu_konkai As Integer
    Dim kaitensu_total As Integer
    Dim kaitensu_konkai As Integer
    Dim kaisu_big As Integer
    Dim kaisu_reg As Integer
    Dim kingaku_tounyu As Integer
    Dim kingaku_maisu As Integer
    Dim kingaku_koukan As Integer
    Dim kingaku_amari As Integer
    Dim kingaku_sa As Integer
    Dim kingaku_koukanritsu As Double
    Dim kingaku_tsuika As Integer
    Dim totsunyu_maisu As Integer
    Dim totsunyu_kingaku As Integer
    Dim flg_hazushi As Integer
    Dim flg_coin_hyouji As Integer
    Dim flg_slot_brink As Integer
    Dim flg_hyouji_brink As Integer
    Dim flg_koyaku As Integer
    Dim flg_reel As Integer
    Dim flg_jacin As Integer
    Dim flg_cherry As Integer
    Dim flg_big280 As Integer
    Dim flg_jac As Integer
    Dim flg_kyousei_teishi As Integer
    Dim flg_insert As Integer
    Dim flg_title As Integer = 1
    Dim flg_dengen As Integer
    Dim flg_key As Integer
    Dim flg_key_up As Integer
    Dim flg_key_right As Integer
    Dim flg_key_down As Integer
    Dim flg_key_left As Integer
    Dim flg_key_control As Integer
    Dim flg_key_space As Integer
    Dim flg_mouse_up As Integer
    Dim flg_mouse_control As Integer
    Dim flg_mouse_left As Integer
    Dim flg_mouse_down As Integer
    Dim flg_mouse_right As Integer
    Dim flg_mouse_space As Integer
    Dim flg_panelue_su_led(4) As Integer
    Dim flg_panelue_uma_led(10) As Integer
    Dim flg_scroll As Integer
    Dim flg_reel_sakusei As Integer
    Dim flg_settei_start As Integer
    Dim flg_settei_start_modori As Integer
    Dim flg_maxbet As Integer
    Dim flg_bigreg_end As Integer
    Dim flg_rnd_settei As Integer
    Dim flg_stop_jyunjyo As Integer
    Dim flg_roll As Integer
    Dim flg_button As Integer
    Dim flg_mouse As Integer
    Dim panel_x As Integer
    Dim panel_y As Integer
    Dim panel_y_drag As Integer
    Dim big_riset_no As Integer
    Dim riset_no As Integer
    Dim hopper_no As Integer
    Dim dengen_no As Integer
    Dim reel_ichi(3) As Integer
    Dim reel_ichi_draw(3) As Integer
    Dim reel_ichi_yotei(3) As Integer
    Dim reel_teishi_flg(3) As Integer
    Dim reel_teishi_no(3) As Integer
    Dim reel_teishi_hantei_flg As Integer
    ''' <summary>
    ''' reel_egara is declared with the same bounds as reel_jac: 4 rows of 22 entries, indices 0 to
    ''' 3 by 0 to 21.
    ''' </summary>
    Dim reel_egara(3, 21) As Integer
    Dim reel_egara_jyoutai(3, 3) As Integer
    Dim reel_jac(3, 21) As Integer
    Dim reel_jac_jyoutai(3, 3) As Integer
    Dim reel_hantei_koma(3) As Integer
    Dim reel_pointer(3) As Integer
    Dim reel_bmp(3) As Integer
    Dim reel_flg As Integer
    Dim reel_cnt As Integer
    Dim reel_start_flg As Integer
    Dim reel_coin_flg As Integer
    Dim reel_start_hantei_flg As Integer
    Dim reel_line_tate(5, 3) As Integer
    Dim reel_line_yoko(5, 3) As Integer
    Dim reel_no As Integer
    Dim reel_line As Integer
    Dim reel_line_line(5) As Integer
    Dim reel_line_maisu(5) As Integer
    Dim reel_line_flg As Integer
    Dim reel_hantei_line As Integer
    Dim reel_line_no1 As Integer
    Dim reel_line_no2 As Integer
    Dim reel_line_jac_flg As Integer
    Dim reel_jac_flg As Integer
    Dim reel_egara_no As Integer
    Dim reel_egara_flg As Integer
    Dim reel_egara_syurui As Integer
    Dim reel_egara_su As Integer
    Dim reel_kaiten_wait As Integer
    Dim reel_hantei_flg As Integer
    Dim reel_7umajac_no As Integer
    Dim reel_haraidashi_maisu As Integer
    Dim reel_haraidashi_table(4) As Integer
    Dim reel_time As Long
    Dim reel_time_dot As Long
    Dim reel_cnt_start As Integer
    Dim reel_cnt_end As Integer
    Dim reel_cnt_flg As Integer
    Dim reel_tsume(3) As Integer
    Dim file_directry As String
    ''' <summary>
    ''' save_table has 1,001 slots, and syokichi_initial_set clears only 1 to 1000, leaving index 0
    ''' as it was.
    ''' </summary>
    Dim save_table(1000) As String
    Dim zenkai_date As String
    Dim zenkai_time As String
    Dim egara_jyuni(5) As Integer
    Dim egara_jyuni_atari(7) As Integer
    Dim haraidashi_maisu As Integer
    Dim haraidashi_maisu_flg As Integer
    Dim haraidashi_maisu_no As Integer
    Dim haraidashi_cnt As Integer
    Dim haraidashi_maisu_table(7) As Integer
    Dim haraidashi_line_flg(5) As Integer
    Dim haraidashi_time As Integer
    Dim game_end_flg As Integer
    Dim jac_game_flg As Integer
    Dim jac_game_cnt As Integer
    Dim jac_game_hantei_flg(3) As Integer
    Dim jac_game_end_flg As Integer
    Dim jac_game_haraidashi_cnt As Integer
    Dim jac_game_atari_cnt As Integer
    Dim jacin_cnt As Integer
    Dim jac_table(12) As Integer
    Dim jacin_maisu As Integer
    Dim big_jacin(3) As Integer
    Dim big_koyaku_cnt As Integer
    Dim insert_brink_flg As Integer
    Dim jyoutai_hyouji_table(8) As String
    Dim settei As Integer
    Dim yakujyoutai_no As Integer
    Dim atari_no As Integer
    Dim bonus_uma_no As Integer
    Dim internet_vercheck_no As Integer
    Dim pic_panel_no As Integer
    Dim menu_no As Integer
    Dim morning_no As Integer
    Dim sound_no As Integer
    Dim settei_no As Integer
    Dim help_no As Integer
    Dim naibujyoutai_no As Integer
    Dim syuryou_no As Integer
    Dim matrix_no As Integer
    Dim kakunin_no As Integer
    Dim kakunin_sentaku_no As Integer
    Dim auto_no As Integer
    Dim hyouji_no As Integer
    Dim panel_uma_cnt As Integer
    Dim panel_no As Integer
    Dim talvovex_key As Keys
    Dim rireki_data_no As Integer
    Dim rireki_grf_no As Integer
    Dim rireki_hyouji_hyouji_no As Integer
    ''' <summary>
    ''' Allocates 10,001 × 21 = 210,021 String references when the form is constructed, each Nothing
    ''' until assigned.
    ''' </summary>
    Dim rireki_hyouji_table(10000, 20) As String
    Dim rireki_hyouji_cnt As Integer
    Dim rireki_hyouji_page_pointer As Integer
    Dim counter_su(10) As Integer
    Dim counter_hyouji_su As Integer
    Dim rnd_su As Integer
    Dim rnd_range As Integer
    Dim rnd_su_shiyou As Integer
    Dim koyaku_rireki(15) As Integer
    Dim mode_data(6, 7) As Integer
    Dim penalty_1mai_cnt As Integer
    Dim penalty_2mai_cnt As Integer
    Dim uchikomi_stop_no(3) As Integer
    Dim msg_no As Integer
    Dim auto_play_ichi(3) As Integer
    Dim auto_play_ichi_flg As Integer
    Dim loop_start(1) As Integer
    Dim loop_end(1) As Integer
    Dim loop_step(1) As Integer
    Dim reel_pattern1(6, 1) As Integer
    Dim reel_pattern2(10, 2, 1) As Integer
    Dim line_x1 As Integer
    Dim line_y1 As Integer
    Dim line_x2 As Integer
    Dim line_y2 As Integer
    Dim line_x3 As Integer
    Dim line_y3 As Integer
    Dim line_x_max As Integer
    Dim line_y_max As Integer
    Dim line_x_rate As Double
    Dim line_y_rate As Double
    Dim line_x_dot_rate As Double
    Dim line_y_dot_rate As Double
    Dim flg_start As Integer
    Dim start_y As Integer
    Dim flg_start_modori As Integer
    Dim start_modori_y As Integer
    Dim flg_stop_button(3) As Integer
    Dim flg_stop_button_modori(3) As Integer
    Dim stop_button_cnt(3) As Integer
    Dim stop_button_reel_no As Integer
    Dim flg_stop_button_settei As Integer
    Dim flg_stop_button_modori_settei As Integer
    ''' <summary>
    ''' coin_x, coin_y, flg_coin and coin_hyouji_flg are declared with the same bound, 31 elements
    ''' each (0 to 30).
    ''' </summary>
    Dim coin_x(30) As Integer
    Dim coin_y(30) As Integer
    Dim flg_coin(30) As Integer
    Dim coin_hyouji_flg(30) As Integer
    Dim coin_maisu_flg As Integer
    Dim coin_cnt As Integer
    Dim flg_coin_haraidashi As Integer
    Dim coin_haraidashi_houkou As Integer
    Dim flg_haraidashi_coin_sound As Integer
    ''' <summary>
    ''' These five coin_yoko and flg_coin_yoko arrays share a bound of 50, so each has 51 elements.
    ''' </summary>
    Dim flg_coin_yoko(50) As Integer
    Dim coin_yoko_x(50) As Integer
    Dim coin_yoko_y(50) As Integer
    Dim coin_yoko_speed(50) As Integer
    Dim coin_yoko_hyouji_no(50) As Integer
    Dim coin_yoko_syurui_no As Integer
    Dim panelue_su_led(4, 7, 2) As Integer
    Dim panelue_uma_led(10, 2) As Integer
    Dim line_xy(5, 4) As Integer
    Dim led_medal(5) As Integer
    Dim led_stop(3) As Integer
    Dim stop_button(3) As Integer
    Dim matrix_table(9) As Integer
    Dim ver_new As String
    Dim ver_old As String
    ''' <summary>
    ''' window_x1, window_y1, window_x2 and window_y2 have 201 elements each, and
    ''' syokichi_initial_set clears every one of them starting from index 0.
    ''' </summary>
    Dim window_x1(200) As Integer
    Dim window_y1(200) As Integer
    Dim window_x2(200) As Integer
    Dim window_y2(200) As Integer
    Dim window_rate As Double
    Dim window_size_no As Integer
    Dim window_size_no_old As Integer
    Dim window_size(2) As Integer
    Dim window_size_y(2) As Integer
    Dim window_x As Integer
    Dim window_y As Integer
    Dim window_saidai_x As Integer
    Dim window_saidai_y As Integer
    Dim window_center_x As Integer
    Dim window_max_y As Integer
    Dim mousemove_pic_panel_no21 As Integer
    Dim mousemove_pic_panel_no22 As Integer
    Dim mousemove_pic_panel_no23 As Integer
    Dim mousemove_pic_panel_no3 As Integer
    Dim mousemove_pic_panel_no4 As Integer
    Dim mousemove_pic_panel_no5 As Integer
    Dim mousemove_pic_panel_no6 As Integer
    Dim mousemove_pic_panel_no7 As Integer
    Dim mousemove_pic_panel_no8 As Integer

    'color
    ReadOnly font_9 As New Font("ms gothic", 9)
    ''' <summary>
    ''' If the ms gothic family is not installed, GDI+ substitutes a default family instead of
    ''' throwing.
    ''' </summary>
    ReadOnly font_14 As New Font("ms gothic", 14)
    ReadOnly font_50 As New Font("ms gothic", 50)
    ''' <summary>
    ''' RGB packs red into the low byte and blue into the high byte, which is the OLE layout that
    ''' FromOle expects. For example, RGB(255, 0, 128) packs to 128 × 65536 + 255 = 8,388,863 and
    ''' comes back as red 255, green 0, blue 128.
    ''' </summary>
    ReadOnly color_coindimgray As Color = ColorTranslator.FromOle(RGB(192, 192, 192))
    ReadOnly color_panel_pink As Color = ColorTranslator.FromOle(RGB(255, 0, 128))
    ReadOnly color_panel_orange As Color = ColorTranslator.FromOle(RGB(255, 128, 0))
    ReadOnly color_panel_black As Color = ColorTranslator.FromOle(RGB(50, 50, 50))
    ReadOnly color_panel_white As Color = ColorTranslator.FromOle(RGB(255, 255, 255))
    Dim color_dot As Integer
    Dim color1_r As Integer
    Dim color1_g As Integer
    Dim color1_b As Integer
    Dim color1 As Color
    Dim color_rgb As Color
    Dim color_matrix As New Imaging.ColorMatrix
    Dim image_attributes As New Imaging.ImageAttributes

    'stop_watch 
    Dim stop_w1 As New Stopwatch 'リール用ストップウォッチ
    ''' <summary>
    ''' A Stopwatch created with New is not running and counts only after Start is called.
    ''' talvovex_Load puts this off until stop_watch_start, after all setup has finished.
    ''' </summary>
    Dim stop_w2 As New Stopwatch 'リール用ストップウォッチ
    Dim stop_w4 As New Stopwatch '履歴表示用ストップウォッチ
    Dim stop_w3 As New Stopwatch 'リール用ストップウォッチ
    Dim stop_w23 As New Stopwatch 'リール用ストップウォッチ
    Dim stop_w6 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w12 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w7 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w10 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w11 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w22 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w19 As New Stopwatch '移動、アニメストップウォッチ
    Dim stop_w21 As New Stopwatch 'ランプウォッチ
    Dim stop_w20 As New Stopwatch 'ウエイトタイム監視ウォッチ
    Dim stop_w29 As New Stopwatch
    Dim stop_w31 As New Stopwatch
    Dim stop_w32 As New Stopwatch
    Dim stop_w36 As New Stopwatch
    Dim stop_w38 As New Stopwatch
    Dim stop_w39 As New Stopwatch
    Dim stop_w40 As New Stopwatch
    Dim stop_w45 As New Stopwatch
    Dim stop_w46 As New Stopwatch
    Dim stop_w47 As New Stopwatch
    Dim stop_w48 As New Stopwatch

    ''' <summary>
    ''' Declared WithEvents so that handlers in this class can bind to it with Handles; it stays
    ''' Nothing until an instance is assigned.
    ''' </summary>
    Friend WithEvents timer_control As Timer

    ''' <summary>
    ''' Read once, when the form is constructed.
    ''' </summary>
    Dim os_version As System.OperatingSystem = Environment.OSVersion

    ''' <summary>
    ''' 必要なデザイナー変数です。
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Win32 MCI entry point. It sends a command string, writes any reply into the StringBuilder
    ''' whose capacity is passed as cchReturn, and returns zero on success or an MCI error code
    ''' otherwise. CharSet.Auto marshals the strings as Unicode on current Windows.
    ''' </summary>
    <DllImport("winmm.dll", EntryPoint:="mciSendString", CharSet:=CharSet.Auto)>
    Private Shared Function mciSendString(lpszCommand As String, lpszReturnString As StringBuilder, cchReturn As Integer, hwndCallback As IntPtr) As Integer
    End Function

    Private Sub talvovex_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Seeds the Rnd generator from the system timer before any setup step runs, so any Rnd
        ' call made in the steps below, including those reached from syokichi_initial_set, draws
        ' from a per-run seed.
        Randomize()
        file_set()
        reel_data_set()
        parts_ichi_set()
        syokichi_initial_set()
        ' Runs after syokichi_initial_set, so any field that rireki_file_load or data_load assigns
        ' ends up with the loaded value rather than the default set there.
        rireki_file_load()
        data_load()
        reel_sakusei()
        image_yomikomi()
        Play_Background_SoundFile_title()
        slot_hyouji_on()
        ' The stopwatches and the timer are started only after every loading and setup step above
        ' has returned.
        stop_watch_start()
        timer_control_start()
        window_size_sub()
    End Sub

    ''' <summary>
    ''' Puts the play state into its starting condition. It sets scalar counters and flags, fills
    ''' fixed lookup tables, calls small clearing helpers, and assigns settei last.
    ''' </summary>
    Private Sub syokichi_initial_set()
        ' Start positions for reels 1 to 3; index 0 is not set here.
        reel_ichi(1) = 10 : reel_ichi(2) = 15 : reel_ichi(3) = 3
        ' Copies all four elements, index 0 included, so reel_ichi_draw starts equal to reel_ichi.
        ' It has to follow the assignments above to pick up the new positions.
        Array.Copy(reel_ichi, reel_ichi_draw, reel_ichi.Length)
        reel_pointer_sub()
        '***** リール基本データ *****
        '********** 配列の初期化 **********
        Array.Clear(reel_bmp, 1, 3)
        reel_start_flg = 0 : reel_coin_flg = 1 : reel_kaiten_wait = 0 : reel_egara_flg = 0
        reel_egara_no = 0 : reel_egara_syurui = 0 : reel_egara_su = 0 : reel_line_flg = 0
        reel_line_no1 = 0 : reel_line_no2 = 0 : reel_jac_flg = 0
        reel_no = 0 : reel_7umajac_no = 0 : reel_haraidashi_maisu = 0
        reel_hantei_flg = 0 : reel_cnt_start = 0 : reel_cnt_end = 0 : reel_cnt_flg = 0
        reel_time_dot = 0 : reel_time = 0
        maisu_tounyu = 0 : maisu_tounyu_line = 3 : maisu_tenjyou = 0
        kingaku_tounyu = 0 : kingaku_maisu = 0 : kingaku_koukan = 0
        kingaku_amari = 0 : kingaku_sa = 0
        kingaku_koukanritsu = 5 : kingaku_tsuika = 0
        totsunyu_kingaku = 0 : totsunyu_maisu = 0
        game_end_flg = 1
        flg_hazushi = 0
        hyouji_no = 3
        yakujyoutai_no = 0 : bonus_uma_no = 0 : atari_no = 0
        flg_reel = 0 : flg_cherry = 0 : flg_jac = 0 : flg_jacin = 0 : flg_kyousei_teishi = 0 : flg_insert = 0
        flg_coin_hyouji = 1
        flg_slot_brink = 0 : flg_hyouji_brink = 0 : flg_scroll = 0
        flg_maxbet = 0
        flg_bigreg_end = 0
        flg_rnd_settei = 0
        auto_no = 0 : flg_dengen = 1 : flg_stop_jyunjyo = 0
        flg_roll = 0 : flg_button = 0
        internet_vercheck_no = 0 : panel_uma_cnt = 0 : panel_no = 0
        pic_panel_no = 1 : syuryou_no = 1
        menu_no = 1 : morning_no = 0 : settei_no = 1 : sound_no = 2
        help_no = 1
        naibujyoutai_no = 1
        syuryou_no = 1
        rireki_data_no = 1
        rireki_grf_no = 1
        kakunin_no = 1
        kakunin_sentaku_no = 1
        jac_game_flg = 0 : jac_game_cnt = 0 : jac_game_atari_cnt = 0
        jacin_cnt = 0 : jacin_maisu = 0 : jac_game_end_flg = 0
        Array.Clear(big_jacin, 1, 3) : big_koyaku_cnt = 0 : insert_brink_flg = 0
        msg_no = 0 : zenkai_date = "" : zenkai_time = ""
        rireki_hyouji_hyouji_no = 0 : rireki_hyouji_page_pointer = 0
        penalty_1mai_cnt = 0 : penalty_2mai_cnt = 0
        haraidashi_time = 0 : haraidashi_maisu_no = 0
        dengen_no = 0 : hopper_no = 0 : riset_no = 0 : big_riset_no = 0
        panel_x = 52 : panel_y = 20 : panel_y_drag = 0
        hyouji_y = 0 : hyouji_y_rate = 0 : rnd_range = 0 : rnd_su_shiyou = 0
        ver_new = ""
        ver_old = ""
        meian_suchi(0) = 0.05 : meian_suchi(1) = 0.8

        uchikomi_stop_no(1) = 15
        uchikomi_stop_no(2) = 5
        uchikomi_stop_no(3) = 19

        ' window_size_y(1) matches the 980-pixel height of the offscreen bitmaps, and each
        ' window_size entry matches their 602-pixel width.
        window_size_y(0) = 350
        window_size_y(1) = 980
        window_size_y(2) = 0
        window_size_no = 0
        window_size(0) = 602 : window_size(1) = 602 : window_size(2) = 602
        ' Uses the primary screen's full Bounds, taskbar area included, rather than its
        ' WorkingArea, reduced by fixed margins; no other monitor is considered.
        window_saidai_x = Screen.PrimaryScreen.Bounds.Width - 16
        window_saidai_y = Screen.PrimaryScreen.Bounds.Height - 39
        window_x = 0 : window_y = 0
        ' Unlike most clears in this method, these start at index 0 and span the whole length, so
        ' all 201 entries of each window array become 0.
        Array.Clear(window_x1, 0, window_x1.Length)
        Array.Clear(window_x2, 0, window_x2.Length)
        Array.Clear(window_y1, 0, window_y1.Length)
        Array.Clear(window_y2, 0, window_y2.Length)
        flg_key_mouse_clear()
        coin_clear()
        coin_yoko_clear()

        '***** スタートレバー *****
        flg_start = 0 : flg_start_modori = 0 : start_y = 260 : start_modori_y = 0

        '***** ストップボタン *****
        stop_button_clear()

        '******  table *****
        matrix_table(1) = 4 : matrix_table(2) = 4 : matrix_table(3) = 2 : matrix_table(4) = 3 : matrix_table(5) = 2
        matrix_table(6) = 4 : matrix_table(7) = 4 : matrix_table(8) = 2 : matrix_table(9) = 3

        ' Two iteration orders over reels 1 to 3. A loop written For i = loop_start(k) To
        ' loop_end(k) Step loop_step(k) visits 3, 2, 1 when k is 0, and 1, 2, 3 when k is 1.
        loop_start(0) = 3 : loop_end(0) = 1 : loop_step(0) = -1
        loop_start(1) = 1 : loop_end(1) = 3 : loop_step(1) = 1

        ' For each entry 1 to 6, reel_pattern1 holds two values side by side, in index 0 on this
        ' line and index 1 on the next. For example, entry 1 holds 2 and 20, while entry 0 stays
        ' 0.
        reel_pattern1(1, 0) = 2 : reel_pattern1(2, 0) = 3 : reel_pattern1(3, 0) = 4 : reel_pattern1(4, 0) = 6 : reel_pattern1(5, 0) = 7 : reel_pattern1(6, 0) = 8 '複数リール停止図柄テーブル
        reel_pattern1(1, 1) = 20 : reel_pattern1(2, 1) = 21 : reel_pattern1(3, 1) = 1 : reel_pattern1(4, 1) = 16 : reel_pattern1(5, 1) = 17 : reel_pattern1(6, 1) = 18 '複数リール停止図柄テーブル

        ' reel_pattern2 entries 1 to 10 each hold two values in the middle dimension. This line
        ' and the two below fill last index 0, and the three lines after them fill last index 1;
        ' index 0 of the first two dimensions stays 0.
        reel_pattern2(1, 1, 0) = 2 : reel_pattern2(1, 2, 0) = 14 : reel_pattern2(2, 1, 0) = 3 : reel_pattern2(2, 2, 0) = 15 : reel_pattern2(3, 1, 0) = 4 : reel_pattern2(3, 2, 0) = 16 : reel_pattern2(4, 1, 0) = 2 : reel_pattern2(4, 2, 0) = 15
        reel_pattern2(5, 1, 0) = 4 : reel_pattern2(5, 2, 0) = 15 : reel_pattern2(6, 1, 0) = 6 : reel_pattern2(6, 2, 0) = 6 : reel_pattern2(7, 1, 0) = 7 : reel_pattern2(7, 2, 0) = 7 : reel_pattern2(8, 1, 0) = 8 : reel_pattern2(8, 2, 0) = 8
        reel_pattern2(9, 1, 0) = 6 : reel_pattern2(9, 2, 0) = 7 : reel_pattern2(10, 1, 0) = 8 : reel_pattern2(10, 2, 0) = 7 '複数リール停止図柄テーブル
        reel_pattern2(1, 1, 1) = 20 : reel_pattern2(1, 2, 1) = 14 : reel_pattern2(2, 1, 1) = 21 : reel_pattern2(2, 2, 1) = 15 : reel_pattern2(3, 1, 1) = 1 : reel_pattern2(3, 2, 1) = 16 : reel_pattern2(4, 1, 1) = 20 : reel_pattern2(4, 2, 1) = 15
        reel_pattern2(5, 1, 1) = 1 : reel_pattern2(5, 2, 1) = 15 : reel_pattern2(6, 1, 1) = 16 : reel_pattern2(6, 2, 1) = 20 : reel_pattern2(7, 1, 1) = 17 : reel_pattern2(7, 2, 1) = 21 : reel_pattern2(8, 1, 1) = 18 : reel_pattern2(8, 2, 1) = 1
        reel_pattern2(9, 1, 1) = 16 : reel_pattern2(9, 2, 1) = 21 : reel_pattern2(10, 1, 1) = 18 : reel_pattern2(10, 2, 1) = 21 '複数リール停止図柄テーブル
        ' Called after Randomize has already run in talvovex_Load, so any Rnd draws made here come
        ' from the per-run seed.
        auto_play_ichi_rnd()
        mousemove_clear()

        '***** 配列クリア *****
        Array.Clear(flg_panelue_su_led, 1, 4) : Array.Clear(flg_panelue_uma_led, 1, 10)
        Array.Clear(haraidashi_line_flg, 1, 5)
        haraidashi_clear()
        maisu_clear()
        ' Array.Clear sets String elements to Nothing, not to an empty string. save_table(1) to
        ' save_table(1000) therefore become Nothing, while index 0 keeps whatever it held.
        Array.Clear(save_table, 1, 1000) : Array.Clear(koyaku_rireki, 1, 15) : Array.Clear(jac_game_hantei_flg, 1, 3)
        Array.Clear(jac_table, 1, 12) : Array.Clear(reel_haraidashi_table, 1, 4)
        reel_teishi_set()
        Array.Clear(reel_tsume, 1, 3)
        Array.Clear(led_stop_flg, 1, 3)
        data_clear()
        ' Assigned last, after data_clear and the other helpers, so whatever those calls leave in
        ' settei is replaced by 3.
        settei = 3
    End Sub
End Class
