' Routes keyboard and mouse input on the form to whichever panel pic_panel_no selects, and turns
' clicks on the menu into settings changes. Clicks and hover are hit-tested against rectangles
' stored by slot number in window_x1, window_x2, window_y1 and window_y2; panels 2 to 8 add
' hyouji_y_rate to the vertical bounds, while the main panel and the drag area do not. Press and
' release are split. Down handlers set flg_mouse_* flags and call the on-set routines, and the up
' handlers act only when the matching flag is 1, clearing it and calling the off-set routine. On
' the menu panel a click fills menu_no and matrix_no, then menu_select1 or menu_select2 applies
' it, or menu_select3 cycles a row that was already selected.
Imports System.IO
Imports System.Text

Partial Public Class talvovex
    Inherits Form
#Region "talvovex_KeyDown"

#Region "pic_panel_no8"
    ''' <summary>
    ''' Runs only while dengen_no is 0. Left and Right move settei_no within 1 to 3, Enter applies
    ''' the current choice through settei_henkou, and the letter keys drive the window roll, centre
    ''' and size routines.
    ''' </summary>
    Private Sub talvovex_keydown_pic_panel_no8()              'pic_panel_no8のキーダウン
        If (dengen_no = 0) Then
            Select Case talvovex_key
                Case Keys.Enter
                    settei_henkou()
                Case Keys.Left
                    settei_no = settei_no - 1
                    ' Clamped rather than wrapped: with settei_no at 1, Left leaves it at 1, and
                    ' at 3 Right leaves it at 3.
                    If settei_no < 1 Then settei_no = 1
                Case Keys.Right
                    settei_no = settei_no + 1
                    If settei_no > 3 Then settei_no = 3
                Case Keys.I
                    talvovex_roll_down()
                Case Keys.O
                    talvovex_roll_up()
                Case Keys.P
                    talvovex_center()
                Case Keys.Z
                    talvovex_kakudai()
                Case Keys.X
                    talvovex_syukusyou()
            End Select
        End If
    End Sub
#End Region

#End Region

#Region "key_button"
    ''' <summary>
    ''' Folds the six held-key flags into flg_key. The main panel's mouse-down reads it and ignores
    ''' clicks while any of these keys is down, so a key and the mouse cannot press the same control
    ''' at once.
    ''' </summary>
    Private Sub key_hantei()
        flg_key = 0
        ' Each flag counts as held only when it equals exactly 1; any other value is treated as
        ' released.
        If (flg_key_up = 1 Or flg_key_left = 1 Or flg_key_down = 1 Or flg_key_right = 1 Or flg_key_control = 1 Or flg_key_space = 1) Then
            flg_key = 1
        End If
    End Sub
#End Region

#Region "talvovex_KeyUp"
    ''' <summary>
    ''' Every case acts only if its press flag is still 1, so a release without a recorded press
    ''' does nothing. The arrow keys Left, Down and Right map to reels 1, 2 and 3. Up only clears
    ''' its flag, and Control releases the lever through start_off_set.
    ''' </summary>
    Private Sub talvovex_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Up                    '↑
                If (flg_key_up = 1) Then
                    flg_key_up = 0
                End If
            Case Keys.Left
                If (flg_key_left = 1) Then
                    flg_key_left = 0
                    ' The reel number travels through stop_button_reel_no because
                    ' stop_button_off_set takes no argument, so it has to be assigned before each
                    ' call.
                    stop_button_reel_no = 1
                    stop_button_off_set()
                End If
            Case Keys.Down
                If flg_key_down = 1 Then
                    flg_key_down = 0
                    stop_button_reel_no = 2
                    stop_button_off_set()
                End If
            Case Keys.Right
                If (flg_key_right = 1) Then
                    flg_key_right = 0
                    stop_button_reel_no = 3
                    stop_button_off_set()
                End If
            Case Keys.ControlKey
                If (flg_key_control = 1) Then
                    flg_key_control = 0
                    start_off_set()
                End If
            Case Keys.Space
                If flg_key_space = 1 Then
                    flg_key_space = 0
                    space_up_sub()
                End If
            ' These four keys are matched and deliberately do nothing on release.
            Case Keys.PageUp
            Case Keys.PageDown
            Case Keys.End
            Case Keys.Home

            ' Enter shares flg_key_space with Space, so releasing either key clears the same flag
            ' and runs space_up_sub once.
            Case Keys.Enter
                If flg_key_space = 1 Then
                    flg_key_space = 0
                    space_up_sub()
                End If
        End Select
    End Sub
#End Region

#Region "pic_panel_MouseDown"
    ''' <summary>
    ''' While the title is shown, any button only dismisses it, and the left-click branch is
    ''' skipped. The right-button check below is a separate If, so it still runs on that same press.
    ''' On the main panel a right click opens the menu; on any panel other than 8 it returns to
    ''' panel 1.
    ''' </summary>
    Private Sub pic_panel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If (flg_title = 1) Then             'タイトルが表示されている場合
            window_title_syuryou()      'タイトル終了
        ElseIf e.Button = MouseButtons.Left Then        '左クリックされた場合
            ' The press position is kept twice. win_mouse_* and panel_y_drag are the drag origin
            ' for pic_panel_MouseMove_slot, and mouse_* are the coordinates the panel hit-tests
            ' read.
            win_mouse_x = e.X
            win_mouse_y = e.Y
            ' Snapshot of panel_y at press time. The drag sets panel_y = panel_y_drag + e_y -
            ' win_mouse_y, so if panel_y is 40 and the press is at y 200, moving to y 230 gives
            ' 70.
            panel_y_drag = panel_y
            mouse_x = e.X
            mouse_y = e.Y
            flg_mouse = 1
            pic_panel_MouseDown_panel_sentaku()
        Else                                        '左クリック以外してた場合
            ' Any non-left button zeroes the stored coordinates, so no hit test can match a stale
            ' left-click position.
            mouse_x = 0
            mouse_y = 0
            flg_mouse = 0
        End If
        If e.Button = MouseButtons.Right Then       '右クリックされた場合
            If pic_panel_no <> 8 Then
                If pic_panel_no = 1 Then
                    menu_sub()
                Else
                    pic_panel_no = 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches the stored click to the handler of the visible panel. Values outside 1 to 8 are
    ''' ignored.
    ''' </summary>
    Private Sub pic_panel_MouseDown_panel_sentaku()
        Select Case pic_panel_no
            Case 1  'MAIN
                pic_panel_mousedown_pic_panel_no1()
            Case 2  '履歴
                pic_panel_mousedown_pic_panel_no2()
            Case 3  '終了
                pic_panel_mousedown_pic_panel_no3()
            Case 4  'MENU
                pic_panel_mousedown_pic_panel_no4()
            Case 5  'HELP
                pic_panel_mousedown_pic_panel_no5()
            Case 6  '内部状態
                pic_panel_mousedown_pic_panel_no6()
            Case 7  '確認
                pic_panel_mousedown_pic_panel_no7()
            Case 8  '設定
                pic_panel_mousedown_pic_panel_no8()
            Case Else
        End Select
    End Sub

#Region "pic_panel_no1"
    ''' <summary>
    ''' Each of the six handlers tests its own rectangle independently, in this order. Overlapping
    ''' rectangles could therefore fire more than one of them on a single click.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no1()     'pic_panel_no1のマウスクリック
        key_hantei()                        'キー入力の判定(キーのいずれかが押されていたらflg_key=1)
        If (flg_key = 0) Then                'キー入力が検出されていない場合
            space_mouse_sub()               'マウス入力
            up_mouse_sub()                  'マウス入力 ↑
            control_mouse_sub()             'マウス入力 Ctrl
            left_mouse_sub()                'マウス入力 ←
            down_mouse_sub()                'マウス入力 ↓
            right_mouse_sub()               'マウス入力 →
        End If
    End Sub
    ''' <summary>
    ''' Slot 3 is the space button, and it is blocked while flg_maxbet is nonzero. When morning_no
    ''' is 3 the flag is still set but space_play is skipped, so the later release still runs
    ''' space_up_sub.
    ''' </summary>
    Private Sub space_mouse_sub()           'マウスクリックのスペース
        If (flg_maxbet = 0 AndAlso mouse_x >= window_x1(3) AndAlso mouse_x <= window_x2(3) AndAlso mouse_y >= window_y1(3) AndAlso mouse_y <= window_y2(3)) Then            'スペースボタン
            flg_mouse_space = 1
            If (morning_no <> 3) Then           '通常
                space_play()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Slot 4 inserts coins through coin_in_set. Like the space button it is ignored while
    ''' flg_maxbet is nonzero.
    ''' </summary>
    Private Sub up_mouse_sub()          'マウスクリックup_set
        If (flg_maxbet = 0 AndAlso mouse_x >= window_x1(4) AndAlso mouse_x <= window_x2(4) AndAlso mouse_y >= window_y1(4) AndAlso mouse_y <= window_y2(4)) Then                     'up_set
            flg_mouse_up = 1
            If (morning_no <> 3) Then           '通常
                coin_in_set()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Slot 5 is the start lever. Unlike space and up, it is not gated by flg_maxbet.
    ''' </summary>
    Private Sub control_mouse_sub()
        If (mouse_x >= window_x1(5) AndAlso mouse_x <= window_x2(5) AndAlso mouse_y >= window_y1(5) AndAlso mouse_y <= window_y2(5)) Then                              'Start
            flg_mouse_control = 1
            If (morning_no <> 3) Then           '通常
                start_on_set()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Slots 64, 65 and 66 are the three stop buttons. They map to reels 1, 2 and 3, matching the
    ''' Left, Down and Right keys in talvovex_KeyUp.
    ''' </summary>
    Private Sub left_mouse_sub()                'マウスクリック stop_on_set(1)
        If (mouse_x >= window_x1(64) AndAlso mouse_x <= window_x2(64) AndAlso mouse_y >= window_y1(64) AndAlso mouse_y <= window_y2(64)) Then                            'stop_on_set(1) ←
            flg_mouse_left = 1
            If (morning_no <> 3) Then           '通常
                stop_button_reel_no = 1
                stop_button_on_set()
            End If
        End If
    End Sub
    Private Sub down_mouse_sub()                    'マウスクリック stop_on_set(2)
        If (mouse_x >= window_x1(65) AndAlso mouse_x <= window_x2(65) AndAlso mouse_y >= window_y1(65) AndAlso mouse_y <= window_y2(65)) Then                              'stop_on_set(2) ↓
            flg_mouse_down = 1
            If (morning_no <> 3) Then           '通常
                stop_button_reel_no = 2
                stop_button_on_set()
            End If
        End If
    End Sub
    Private Sub right_mouse_sub()                                                                                                                   'マウスクリックstop_on_set(3)
        If (mouse_x >= window_x1(66) AndAlso mouse_x <= window_x2(66) AndAlso mouse_y >= window_y1(66) AndAlso mouse_y <= window_y2(66)) Then                              'stop_on_set(3) →
            flg_mouse_right = 1
            If (morning_no <> 3) Then           '通常
                stop_button_reel_no = 3
                stop_button_on_set()
            End If
        End If
    End Sub
#End Region

#Region "pic_panel_no2"
    ''' <summary>
    ''' The history panel has three views chosen by rireki_hyouji_hyouji_no: data, and two graph
    ''' views. Clicks in any other view are ignored.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no2()
        Select Case rireki_hyouji_hyouji_no
            Case 1  'データ
                pic_panel_mousedown_pic_panel_no21()
            Case 2  'グラフ
                pic_panel_mousedown_pic_panel_no22()
            Case 3  '集計金額
                pic_panel_mousedown_pic_panel_no23()
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Four buttons in slots 7 to 10. The first hit sets rireki_data_no to 1 to 4. On a miss,
    ''' rireki_data_no keeps its old value and rireki_data_no_sub is not called.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no21()
        Dim flg As Integer
        Dim i As Integer
        flg = 0
        For i = 0 To 3
            If (mouse_x >= window_x1(7 + i) AndAlso mouse_x <= window_x2(7 + i) AndAlso mouse_y >= window_y1(7 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(7 + i) + hyouji_y_rate) Then
                rireki_data_no = i + 1
                flg = 1
                ' Assigning the loop's end value ends the For early. With a hit at i = 1,
                ' rireki_data_no becomes 2, i is set to 3, and Next steps it to 4, which leaves
                ' the loop.
                i = 3
            End If
        Next
        If flg = 1 Then
            rireki_data_no_sub()
        End If
    End Sub
    ''' <summary>
    ''' Slots 90 to 92 choose rireki_grf_no 1 to 3, and rireki_grf_no_sub then applies it.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no22()
        Dim i As Integer
        Dim flg As Integer
        flg = 0
        For i = 0 To 2
            If (mouse_x >= window_x1(90 + i) AndAlso mouse_x <= window_x2(90 + i) AndAlso mouse_y >= window_y1(90 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(90 + i) + hyouji_y_rate) Then
                rireki_grf_no = i + 1
                flg = 1
                i = 2
            End If
        Next
        If flg = 1 Then
            rireki_grf_no_sub()
        End If
    End Sub
    ''' <summary>
    ''' The totals view shares slots 90 to 92 and the same action as the graph view.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no23()
        Dim i As Integer
        Dim flg As Integer
        flg = 0
        For i = 0 To 2
            If (mouse_x >= window_x1(90 + i) AndAlso mouse_x <= window_x2(90 + i) AndAlso mouse_y >= window_y1(90 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(90 + i) + hyouji_y_rate) Then
                rireki_grf_no = i + 1
                flg = 1
                i = 2
            End If
        Next
        If flg = 1 Then
            rireki_grf_no_sub()
        End If
    End Sub
#End Region

#Region "pic_panel_no3"
    ''' <summary>
    ''' Slots 13 to 15 set syuryou_no to 1 to 3 for syuryou_sub. icon_escape_sub opens this panel
    ''' with choice 1 already set.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no3()     '終了
        Dim i As Integer                                    'イニシャライズ 初期配置用'
        Dim flg As Integer
        flg = 0
        For i = 0 To 2                                   '０～２
            If (mouse_x >= window_x1(13 + i) AndAlso mouse_x <= window_x2(13 + i) AndAlso mouse_y >= window_y1(13 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(13 + i) + hyouji_y_rate) Then
                syuryou_no = i + 1
                flg = 1
                i = 2
            End If
        Next
        If (flg = 1) Then
            syuryou_sub()
        End If
    End Sub
#End Region

#Region "pic_panel_no4"
    ''' <summary>
    ''' The hit test has two stages. Slots 16 to 40 are direct buttons giving menu_no 1 to 25. Only
    ''' if none of them is hit are the matrix cells tried; they set menu_no to 10 to 18 for the row
    ''' and matrix_no to the column.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no4()     'メニューマトリックスクリック
        ' Reset on every click. It is set only when cell row 8, column 0 is hit, and while it is
        ' set the next left-drag MouseMove event is swallowed instead of moving panel_y.
        flg_roll = 0
        Dim flg As Integer
        Dim flg_chg As Integer
        Dim i As Integer                                    'イニシャライズ 初期配置用'
        flg = 0
        flg_chg = 0
        ' A direct-button hit leaves matrix_no at 0. For headers 10 to 18 that means menu_select2
        ' matches no inner case, but still runs its trailing calls: space_up_sub when auto_no is
        ' 0, sound_kirikae, and window_size_sub.
        matrix_no = 0
        For i = 1 To 25                                     '１～２５
            If (mouse_x >= window_x1(15 + i) AndAlso mouse_x <= window_x2(15 + i) AndAlso mouse_y >= window_y1(15 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(15 + i) + hyouji_y_rate) Then
                ' Buttons 10 to 18 are the row headers. Clicking the one already in menu_no sets
                ' flg_chg instead of selecting it again, which later routes to menu_select3 to
                ' cycle that setting.
                If (i >= 10 And i <= 18) Then
                    If (menu_no = i) Then
                        flg_chg = 1
                    End If
                End If
                If (flg_chg = 0) Then
                    menu_no = i
                End If
                flg = 1
                i = 25
            End If
        Next
        If (flg = 0) Then       '↓↑デフレーク'
            Dim j As Integer
            Dim k As Integer
            For j = 0 To 8
                ' Rows are 8 slots apart, so row j uses slots 100 + 8j onward, and matrix_table(j
                ' + 1) gives how many columns it has. A count of 0 makes the inner loop run zero
                ' times. Example: j = 3, k = 1 is slot 125, giving menu_no 13 and matrix_no 2,
                ' which menu_select2 turns into sound_no 1.
                For k = 0 To matrix_table(j + 1) - 1
                    If (mouse_x >= window_x1(100 + j * 8 + k) AndAlso mouse_x <= window_x2(100 + j * 8 + k) AndAlso mouse_y >= window_y1(100 + j * 8 + k) + hyouji_y_rate AndAlso mouse_y <= window_y2(100 + j * 8 + k) + hyouji_y_rate) Then
                        If (j = 8 And k = 0) Then
                            flg_roll = 1
                        End If

                        menu_no = j + 10                                                '10～18'
                        matrix_no = k + 1
                        flg = 1
                        ' k = 99 exceeds any column bound, so the inner loop ends. j = 8 then
                        ' makes Next j step to 9 and end the outer loop.
                        j = 8
                        k = 99
                    End If
                Next k
            Next j
        End If

        ' A reselected header takes precedence and cycles its setting. Otherwise, on any hit both
        ' selectors run; menu_select1 handles 1 to 9 and 19 to 25, menu_select2 handles 10 to 18,
        ' so only one of them acts. Both set flg_button.
        If (flg_chg = 1) Then
            menu_select3()
        Else
            If (flg = 1) Then
                menu_select1()
                menu_select2()
            End If
        End If
    End Sub

#End Region

#Region "pic_panel_no5"
    ''' <summary>
    ''' Slots 46 to 48 run the version check, open the web page, or return to the main panel.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no5()     'ヘルプ
        Dim i As Integer
        Dim flg As Integer
        flg = 0
        For i = 0 To 2
            If (mouse_x >= window_x1(46 + i) AndAlso mouse_x <= window_x2(46 + i) AndAlso mouse_y >= window_y1(46 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(46 + i) + hyouji_y_rate) Then
                help_no = i + 1
                flg = 1
                i = 2
            End If
        Next
        If (flg = 1) Then
            Select Case help_no
                Case 1
                    internet_vercheck()
                Case 2
                    internet_homepage()
                Case 3
                    pic_panel_no = 1
            End Select
        End If
    End Sub
#End Region

#Region "pic_panel_no6"
    ''' <summary>
    ''' Slot 49 is the only button on this panel, and it returns to panel 1.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no6()
        Dim flg As Integer
        flg = 0
        If (mouse_x >= window_x1(49) AndAlso mouse_x <= window_x2(49) AndAlso mouse_y >= window_y1(49) + hyouji_y_rate AndAlso mouse_y <= window_y2(49) + hyouji_y_rate) Then
            naibujyoutai_no = 1
            flg = 1
        End If
        If (flg = 1) Then
            Select Case naibujyoutai_no
                Case 1      '戻る'
                    pic_panel_no = 1
            End Select
        End If
    End Sub
#End Region

#Region "pic_panel_no7"
    ''' <summary>
    ''' Slots 50 and 51 set kakunin_sentaku_no to 1 or 2 for kakunin_sentaku_no_sub.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no7()
        Dim i As Integer
        Dim flg As Integer
        flg = 0
        For i = 0 To 1
            If (mouse_x >= window_x1(50 + i) AndAlso mouse_x <= window_x2(50 + i) AndAlso mouse_y >= window_y1(50 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(50 + i) + hyouji_y_rate) Then
                kakunin_sentaku_no = i + 1
                flg = 1
                i = 1
            End If
        Next
        If flg = 1 Then
            kakunin_sentaku_no_sub()
        End If
    End Sub
#End Region

#Region "pic_panel_no8"
    ''' <summary>
    ''' Like the keyboard path, the settings buttons in slots 52 to 54 respond only while dengen_no
    ''' is 0. Slot offset i maps to settei_no i + 1.
    ''' </summary>
    Private Sub pic_panel_mousedown_pic_panel_no8()     '設定
        Dim i As Integer
        Dim flg As Integer
        flg = 0
        If (dengen_no = 0) Then
            For i = 0 To 2
                If (mouse_x >= window_x1(52 + i) AndAlso mouse_x <= window_x2(52 + i) AndAlso mouse_y >= window_y1(52 + i) + hyouji_y_rate AndAlso mouse_y <= window_y2(52 + i) + hyouji_y_rate) Then
                    Select Case i
                        Case 0
                            settei_no = 1
                        Case 1
                            settei_no = 2
                        Case 2
                            settei_no = 3
                    End Select
                    flg = 1
                    i = 2
                End If
            Next
            If (flg = 1) Then
                settei_henkou()
            End If
        End If
    End Sub
#End Region

#End Region

#Region "pic_panel_MouseUp"
    ''' <summary>
    ''' On a left release, each press flag still set gets its matching release, in this order:
    ''' lever, reels 1 to 3, then space. The up button has no release routine and is only cleared.
    ''' The release position overwrites mouse_x and mouse_y.
    ''' </summary>
    Private Sub pic_panel_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        'マウスのボタンが離された時'
        If e.Button = MouseButtons.Left Then        '左クリックされた場合
            mouse_x = e.X
            mouse_y = e.Y
            flg_mouse = 0
            If (flg_mouse_up = 1) Then
                flg_mouse_up = 0
            End If
            If (flg_mouse_control = 1) Then
                start_off_set()
                flg_mouse_control = 0
            End If
            If (flg_mouse_left = 1) Then
                stop_button_reel_no = 1
                stop_button_off_set()
                flg_mouse_left = 0
            End If
            If (flg_mouse_down = 1) Then
                stop_button_reel_no = 2
                stop_button_off_set()
                flg_mouse_down = 0
            End If
            If (flg_mouse_right = 1) Then
                stop_button_reel_no = 3
                stop_button_off_set()
                flg_mouse_right = 0
            End If
            If (flg_mouse_space = 1) Then
                flg_mouse_space = 0
                space_up_sub()
                Exit Sub
            End If
        Else                                        '左クリック以外の場合
            mouse_x = 0
            mouse_y = 0
            flg_mouse = 0
        End If
    End Sub
#End Region

#Region "pic_panel_MouseMove"
    ''' <summary>
    ''' After a menu click sets flg_button, the next move event only clears it, so that click does
    ''' not begin a panel drag. flg_button is cleared whatever buttons are held; flg_roll is
    ''' consumed only by a left-button move.
    ''' </summary>
    Private Sub pic_panel_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If (flg_button = 0) Then            'メニューボタン選択していない場合
            If e.Button = MouseButtons.Left Then        '左クリックされた場合
                If (flg_roll = 0) Then
                    pic_panel_MouseMove_slot(e.X, e.Y)
                Else
                    flg_roll = 0
                End If
            End If
        Else
            flg_button = 0
        End If
    End Sub
    ''' <summary>
    ''' The test uses the press point, not the current pointer, so a drag that started inside slot
    ''' 60 keeps scrolling even after the pointer leaves it. roll_down and roll_up run after every
    ''' change of panel_y.
    ''' </summary>
    Private Sub pic_panel_MouseMove_slot(ByRef e_x As Integer, ByRef e_y As Integer)
        If (win_mouse_x >= window_x1(60) AndAlso win_mouse_x <= window_x2(60) AndAlso win_mouse_y >= window_y1(60) AndAlso win_mouse_y <= window_y2(60)) Then
            panel_y = panel_y_drag + e_y - win_mouse_y
            roll_down()
            roll_up()
        End If
    End Sub
#End Region

#Region "pic_panel_MouseMove_control"
    ''' <summary>
    ''' Hover testing works from the screen cursor position rather than event arguments. It
    ''' subtracts the form location and fixed offsets of 8 and 30; for example, a cursor at (500,
    ''' 300) with the form at (100, 100) gives (392, 170). mousemove_clear runs before the per-panel
    ''' test, and the main panel has no hover test.
    ''' </summary>
    Private Sub pic_panel_MouseMove_control()
        Dim hyouji_x_hosei As Integer
        Dim hyouji_y_hosei As Integer
        hyouji_x_hosei = 8                                                      '位置比較用(pic_panel_X　ねじ'
        hyouji_y_hosei = 30                                                     '位置比較用(pic_panel_Y ネジ'
        control_x = Cursor.Position.X - Me.Location.X - hyouji_x_hosei          'コントロールX座標'
        control_y = Cursor.Position.Y - Me.Location.Y - hyouji_y_hosei          'コントロールY座標'
        mousemove_clear()                                                       'カーソル制御'
        Select Case pic_panel_no
            Case 1      'MAIN
            Case 2      '履歴
                Select Case rireki_hyouji_hyouji_no
                    Case 1      'データ
                        pic_panel_mousemove_no21()
                    Case 2
                        pic_panel_mousemove_no22()
                    Case 3      '集計金額'
                        pic_panel_mousemove_no23()
                End Select
            Case 3      '終了
                pic_panel_mousemove_no3()
            Case 4      'メニュー
                pic_panel_mousemove_no4()
            Case 5      'ヘルプ
                pic_panel_mousemove_no5()
            Case 6      '内部状態
                pic_panel_mousemove_no6()
            Case 7      '確認
                pic_panel_mousemove_no7()
            Case 8      '設定
                pic_panel_mousemove_no8()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Writes the hovered button number 1 to 4 into mousemove_pic_panel_no21. On a miss the field
    ''' is not written here.
    ''' </summary>
    Private Sub pic_panel_mousemove_no21()
        Dim i As Integer
        For i = 0 To 3
            If (control_x >= window_x1(7 + i) AndAlso control_x <= window_x2(7 + i) AndAlso control_y >= window_y1(7 + i) + hyouji_y_rate AndAlso control_y <= window_y2(7 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no21 = i + 1
                i = 3
            End If
        Next
    End Sub
    Private Sub pic_panel_mousemove_no22()
        Dim i As Integer
        For i = 0 To 2
            If (control_x >= window_x1(90 + i) AndAlso control_x <= window_x2(90 + i) AndAlso control_y >= window_y1(90 + i) + hyouji_y_rate AndAlso control_y <= window_y2(90 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no22 = i + 1
                i = 2
            End If
        Next
    End Sub
    Private Sub pic_panel_mousemove_no23()
        Dim i As Integer
        For i = 0 To 2
            If (control_x >= window_x1(90 + i) AndAlso control_x <= window_x2(90 + i) AndAlso control_y >= window_y1(90 + i) + hyouji_y_rate AndAlso control_y <= window_y2(90 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no23 = i + 1
                i = 2
            End If
        Next
    End Sub
    Private Sub pic_panel_mousemove_no3()
        Dim i As Integer
        For i = 0 To 2
            If (control_x >= window_x1(13 + i) AndAlso control_x <= window_x2(13 + i) AndAlso control_y >= window_y1(13 + i) + hyouji_y_rate AndAlso control_y <= window_y2(13 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no3 = i + 1
                i = 2
            End If
        Next
    End Sub
    ''' <summary>
    ''' Direct buttons report 1 to 25, as clicks do. Matrix cells report j * 4 + k + 26, so row 0,
    ''' column 0 gives 26 and row 2, column 1 gives 35. The rectangle slots themselves still use a
    ''' stride of 8.
    ''' </summary>
    Private Sub pic_panel_mousemove_no4()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim flg As Integer
        flg = 0
        For i = 1 To 25
            If (control_x >= window_x1(15 + i) AndAlso control_x <= window_x2(15 + i) AndAlso control_y >= window_y1(15 + i) + hyouji_y_rate AndAlso control_y <= window_y2(15 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no4 = i
                flg = 1
                i = 25
            End If
        Next
        If (flg = 0) Then
            For j = 0 To 8
                For k = 0 To matrix_table(j + 1) - 1
                    If (control_x >= window_x1(100 + j * 8 + k) AndAlso control_x <= window_x2(100 + j * 8 + k) AndAlso control_y >= window_y1(100 + j * 8 + k) + hyouji_y_rate AndAlso control_y <= window_y2(100 + j * 8 + k) + hyouji_y_rate) Then
                        mousemove_pic_panel_no4 = j * 4 + k + 25 + 1                'HELP　25'
                        flg = 1
                        j = 8
                        k = 99
                    End If
                Next k
            Next j
        End If
    End Sub
    Private Sub pic_panel_mousemove_no5()
        Dim i As Integer
        For i = 0 To 2
            If (control_x >= window_x1(46 + i) AndAlso control_x <= window_x2(46 + i) AndAlso control_y >= window_y1(46 + i) + hyouji_y_rate AndAlso control_y <= window_y2(46 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no5 = i + 1
                i = 2
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reports hover over the single return button in slot 49 as 1.
    ''' </summary>
    Private Sub pic_panel_mousemove_no6()
        If (control_x >= window_x1(49) AndAlso control_x <= window_x2(49) AndAlso control_y >= window_y1(49) + hyouji_y_rate AndAlso control_y <= window_y2(49) + hyouji_y_rate) Then
            mousemove_pic_panel_no6 = 1
        End If
    End Sub
    Private Sub pic_panel_mousemove_no7()
        Dim i As Integer
        For i = 0 To 1
            If (control_x >= window_x1(50 + i) AndAlso control_x <= window_x2(50 + i) AndAlso control_y >= window_y1(50 + i) + hyouji_y_rate AndAlso control_y <= window_y2(50 + i) + hyouji_y_rate) Then
                mousemove_pic_panel_no7 = i + 1
                i = 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Settings hover is tracked only while dengen_no is 0, the same condition as the settings
    ''' clicks and keys.
    ''' </summary>
    Private Sub pic_panel_mousemove_no8()
        Dim i As Integer
        If (dengen_no = 0) Then
            For i = 0 To 2
                If (control_x >= window_x1(52 + i) AndAlso control_x <= window_x2(52 + i) AndAlso control_y >= window_y1(52 + i) + hyouji_y_rate AndAlso control_y <= window_y2(52 + i) + hyouji_y_rate) Then
                    mousemove_pic_panel_no8 = i + 1
                    i = 2
                End If
            Next i
        End If
    End Sub
#End Region

#Region "window_title_syuryou"
    ''' <summary>
    ''' Clears the title flag and stops the background sound. The mouse-down handler calls this on
    ''' any button while the title is shown.
    ''' </summary>
    Private Sub window_title_syuryou()            'タイトルウィンドウを閉じる'
        flg_title = 0
        Stop_Background_Sound()
    End Sub
#End Region

#Region "internet_vercheck_no"
    ''' <summary>
    ''' Downloads a version file into file_directry and compares its first line with ver. The result
    ''' goes in internet_vercheck_no: 1 when the two are equal, 2 when they differ, and 3 when the
    ''' download throws. ver is copied to ver_old before the download.
    ''' </summary>
    Private Sub internet_vercheck()
        Dim wc As New System.Net.WebClient
        Dim errcode As Integer
        ver_old = ver
        errcode = 0

        Try
            wc.Credentials = New System.Net.NetworkCredential("", "")

            'ファイルのダウンロード
            wc.DownloadFile("http://slot-sim.example/ver.dat", file_directry & "\ver.dat")
        Catch
            'エラーが発生した時
            errcode = 1
        End Try
        ' Reached on both paths, because the Catch absorbs every exception from the download.
        wc.Dispose()
        If (errcode = 0) Then
            ver_file_read_sub()
            If (ver_new = ver_old) Then
                internet_vercheck_no = 1
            Else
                internet_vercheck_no = 2
            End If
        Else
            internet_vercheck_no = 3
        End If
    End Sub
    ''' <summary>
    ''' Reads only the first line of the downloaded file, decoded as shift_jis, into ver_new.
    ''' </summary>
    Private Sub ver_file_read_sub()              'バージョンファイルを読み込
        Dim objReader As StreamReader
        objReader = New StreamReader(file_directry & "\ver.dat", Encoding.GetEncoding("shift_jis"))
        ver_new = objReader.ReadLine()
        objReader.Close()
    End Sub
#End Region

#Region "internet_homepage"
    ''' <summary>
    ''' Opens the project's web address with the system handler. Any exception from Process.Start is
    ''' swallowed.
    ''' </summary>
    Private Sub internet_homepage()
        Try
            Process.Start("http://slot-sim.example/")
        Catch
        End Try
    End Sub
#End Region

#Region "icon_sub"
    ''' <summary>
    ''' Steps the auto mode, then calls pic_panel_lostfocus_sub.
    ''' </summary>
    Private Sub icon_auto_sub()
        icon_auto_inc()
        pic_panel_lostfocus_sub()
    End Sub
    ''' <summary>
    ''' Turning scroll off goes through scroll_off_sub, which also resets the coin payout state.
    ''' Turning it on only sets the flag.
    ''' </summary>
    Private Sub icon_scroll_sub()
        If flg_scroll = 0 Then
            flg_scroll = 1
        Else
            scroll_off_sub()
        End If
    End Sub
    ''' <summary>
    ''' sound_no cycles 0, 1, 2, 0, and sound_kirikae applies the new value. For example, 2 wraps to
    ''' 0.
    ''' </summary>
    Private Sub icon_sound_inc()
        sound_no = sound_no + 1
        If (sound_no > 2) Then
            sound_no = 0
        End If
        sound_kirikae()
    End Sub
    Private Sub icon_coin_sub()
        If (flg_coin_hyouji = 0) Then
            flg_coin_hyouji = 1
        Else
            flg_coin_hyouji = 0
        End If
    End Sub
    ''' <summary>
    ''' hyouji_no cycles through 0 to 3, the same four values the matrix row 11 sets directly.
    ''' </summary>
    Private Sub icon_hyouji_sub()
        hyouji_no = hyouji_no + 1
        If (hyouji_no > 3) Then
            hyouji_no = 0
        End If
    End Sub
    ''' <summary>
    ''' Any value other than 0 turns the flag back to 0.
    ''' </summary>
    Private Sub stop_jyunjyo_sub()
        If (flg_stop_jyunjyo) = 0 Then
            flg_stop_jyunjyo = 1
        Else
            flg_stop_jyunjyo = 0
        End If
    End Sub
    ''' <summary>
    ''' Opens the exit panel with the first choice preselected.
    ''' </summary>
    Private Sub icon_escape_sub()
        pic_panel_no = 3
        syuryou_no = 1
    End Sub
#End Region

#Region "space_up_sub"
    ''' <summary>
    ''' Releases everything still held down. If flg_start is 1 the lever is released and the flag
    ''' cleared. Then each reel whose flg_stop_button entry is 1 is released, with
    ''' stop_button_reel_no set before every call.
    ''' </summary>
    Private Sub space_up_sub()
        If (flg_start = 1) Then                                 'スタートオン　オフ'
            flg_start = 0                                       'スタート(0:遊技前 1:遊技中)'
            start_off_set()                                     'レバースタートイメージオフ'
        End If
        Dim i As Integer
        For i = 1 To 3
            If (flg_stop_button(i) = 1) Then
                stop_button_reel_no = i                         'ストップボタン(左中右)'
                stop_button_off_set()
            End If
        Next
    End Sub
#End Region

#Region "data_grf_sub"
    ''' <summary>
    ''' Opens the history panel on the page holding the newest record, using pages of 20 numbered
    ''' from record 1. With 45 records, Floor(44 / 20) = 2, so the pointer is 41; with 20 records it
    ''' is 1. Zero records is handled separately so the pointer is never below 1.
    ''' </summary>
    Private Sub data_grf_sub()
        pic_panel_no = 2
        If (rireki_hyouji_cnt = 0) Then
            rireki_hyouji_page_pointer = 1
        Else
            rireki_hyouji_page_pointer = CInt(Math.Floor((rireki_hyouji_cnt - 1) / 20)) * 20 + 1
        End If
    End Sub
#End Region

#Region "menu_select"
    ''' <summary>
    ''' Direct menu commands for buttons 1 to 9 and 19 to 25; 10 to 18 match nothing here.
    ''' flg_button is set either way, so the next mouse move is not taken as a drag.
    ''' </summary>
    Private Sub menu_select1()
        Select Case menu_no
            Case 1
                sentaku_help_sub()
            Case 2
                sentaku_naibujyoutai_sub()
            Case 3
                sentaku_rireki_data_sub()
            Case 4
                sentaku_rireki_sasuu_sub()
            Case 5
                sentaku_hozon_sub()
            Case 6
                sentaku_yomikomi_sub()
            Case 7
                sentaku_clear_sub()
            Case 8
                sentaku_settei_sub()
            Case 9
                sentaku_riset_sub()
            Case 19
                pic_panel_no = 1
            Case 20     '初期状態'
                window_saisyouka()
            Case 21
                icon_escape_sub()
            Case 22
                koukanritsu_inc()
            Case 23
                talvovex_kakudai()
            Case 24
                talvovex_syukusyou()
            Case 25
                talvovex_center()
        End Select
        flg_button = 1
    End Sub
    ''' <summary>
    ''' Applies the matrix cell in row menu_no. Most columns map to the setting value matrix_no - 1.
    ''' Auto play and morning mode 3 exclude each other: auto values 1 to 3 reset morning_no 3 to 0,
    ''' and morning 3 forces auto_no to 0. icon_auto_inc and morning_inc keep the same rule.
    ''' </summary>
    Private Sub menu_select2()
        Select Case menu_no
            Case 10
                Select Case matrix_no
                    Case 1      '自動にしない'
                        auto_no = 0
                    Case 2
                        auto_no = 1
                        If (morning_no = 3) Then
                            morning_no = 0
                        End If
                    Case 3
                        auto_no = 2
                        If (morning_no = 3) Then
                            morning_no = 0
                        End If
                    Case 4
                        auto_no = 3
                        If (morning_no = 3) Then
                            morning_no = 0
                        End If
                    Case Else
                End Select
                ' Runs whenever auto_no ends at 0, including when it was already 0 and matrix_no
                ' matched nothing. Any held lever or stop button is released as a result.
                If (auto_no = 0) Then
                    space_up_sub()
                End If
            Case 11
                Select Case matrix_no
                    Case 1      'データのみ'
                        hyouji_no = 0
                    Case 2      'データ シンプル'
                        hyouji_no = 1
                    Case 3      '現在回転数'
                        hyouji_no = 2
                    Case 4      '前回回転数'
                        hyouji_no = 3
                End Select
            Case 12
                Select Case matrix_no
                    Case 1
                        flg_coin_hyouji = 0
                    Case 2
                        flg_coin_hyouji = 1
                End Select
            Case 13
                Select Case matrix_no
                    Case 1
                        sound_no = 0
                    Case 2
                        sound_no = 1
                    Case 3
                        sound_no = 2
                End Select
                sound_kirikae()
            Case 14
                Select Case matrix_no
                    Case 1
                        scroll_off_sub()
                    Case 2
                        flg_scroll = 1
                End Select
            Case 15
                Select Case matrix_no
                    Case 1      '通常'
                        morning_no = 0
                    Case 2
                        morning_no = 1
                    Case 3
                        morning_no = 2
                    Case 4
                        morning_no = 3
                        auto_no = 0
                End Select
            Case 16
                Select Case matrix_no
                    Case 1     '上段'
                        panel_no = 0
                    Case 2      '上・中段'
                        panel_no = 1
                    Case 3      '前回'
                        panel_no = 2
                    Case 4      '全て'
                        panel_no = 3
                End Select
            Case 17
                Select Case matrix_no
                    Case 1
                        flg_stop_jyunjyo = 0
                    Case 2
                        flg_stop_jyunjyo = 1
                End Select
            Case 18
                Select Case matrix_no
                    Case 1     '新標準'
                        window_size_no = 0
                    Case 2      '新マルチ'
                        window_size_no = 1
                    ' Only this choice records the previous size here, whereas window_size_inc
                    ' records it on every step.
                    Case 3      '歴史再生'
                        window_size_no_old = window_size_no
                        window_size_no = 2
                End Select
                ' Called even when matrix_no matched no case, so the current size is reapplied.
                window_size_sub()
        End Select
        flg_button = 1
    End Sub
    ''' <summary>
    ''' Cycles the setting of a row header that was clicked again. Unlike menu_select1 and
    ''' menu_select2, it does not set flg_button.
    ''' </summary>
    Private Sub menu_select3()
        Select Case menu_no
            Case 10
                icon_auto_sub()
                If (auto_no = 0) Then
                    space_up_sub()
                End If
            Case 11
                icon_hyouji_sub()
            Case 12
                icon_coin_sub()
            Case 13
                icon_sound_inc()
            Case 14
                icon_scroll_sub()
            Case 15
                morning_inc()
            Case 16
                panel_inc()
            Case 17
                stop_jyunjyo_sub()
            Case 18
                window_size_inc()
        End Select
    End Sub

#End Region

#Region "window_size_inc"
    ''' <summary>
    ''' Cycles window_size_no through 0 to 2, keeping the previous value in window_size_no_old
    ''' before window_size_sub applies it.
    ''' </summary>
    Private Sub window_size_inc()
        window_size_no_old = window_size_no
        window_size_no = window_size_no + 1
        If (window_size_no > 2) Then
            window_size_no = 0
        End If
        window_size_sub()
    End Sub
#End Region

#Region "panel_inc"
    ''' <summary>
    ''' panel_no cycles through 0 to 3.
    ''' </summary>
    Private Sub panel_inc()
        panel_no = panel_no + 1
        If (panel_no > 3) Then
            panel_no = 0
        End If
    End Sub
#End Region

#Region "icon_auto_inc"
    ''' <summary>
    ''' auto_no cycles through 0 to 3. Any step leaves morning mode 3, even one that wraps auto_no
    ''' back to 0.
    ''' </summary>
    Private Sub icon_auto_inc()
        auto_no = auto_no + 1
        If (auto_no > 3) Then
            auto_no = 0
        End If
        If (morning_no = 3) Then
            morning_no = 0
        End If
    End Sub
#End Region

#Region "morning_inc"
    ''' <summary>
    ''' morning_no cycles through 0 to 3, and reaching 3 switches auto play off.
    ''' </summary>
    Private Sub morning_inc()
        morning_no = morning_no + 1
        If (morning_no > 3) Then
            morning_no = 0
        End If
        If (morning_no = 3) Then
            auto_no = 0
        End If
    End Sub
#End Region

#Region "grf_kirikae"
    ''' <summary>
    ''' Flips between views 2 and 3. Any other value, such as the data view 1, goes to 2.
    ''' </summary>
    Private Sub graph_kirikae()
        If (rireki_hyouji_hyouji_no = 2) Then
            rireki_hyouji_hyouji_no = 3
        Else
            rireki_hyouji_hyouji_no = 2
        End If
    End Sub
#End Region

#Region "syushikingaku_hyouji"
    ''' <summary>
    ''' Acts as a toggle. If the totals view is already showing on the history panel, it returns to
    ''' the main panel; otherwise it opens that view with rireki_grf_no 3.
    ''' </summary>
    Private Sub syushikingaku_hyouji()
        If (pic_panel_no = 2 And rireki_hyouji_hyouji_no = 3) Then
            pic_panel_no = 1
        Else
            pic_panel_no = 2
            rireki_grf_no = 3
            rireki_hyouji_hyouji_no = 3
        End If
    End Sub
#End Region

#Region "scroll_off_sub"
    ''' <summary>
    ''' Clears scrolling together with the coin payout flag and its direction, so turning scroll off
    ''' also resets the payout state.
    ''' </summary>
    Private Sub scroll_off_sub()
        flg_scroll = 0
        flg_coin_haraidashi = 0
        coin_haraidashi_houkou = 0
    End Sub
#End Region

End Class
