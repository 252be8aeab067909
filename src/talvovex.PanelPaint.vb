' Paints four overlay screens onto the shared off-screen Graphics mybuffer_temp2: a menu, a help
' page, an internal-state page and a confirmation dialog. Everything is shifted down by hyouji_y.
' Each routine builds a small brush table indexed by button number and fills it with default
' colours, marking the current choice where there is one. It then overwrites the hovered entry
' (mousemove_pic_panel_noN, 0 meaning none) with a lighter colour, draws each button as a dark
' shadow one pixel down-right and then the face, and reuses the table for text colours. When
' flg_hyouji_brink is 1 it frames the keyboard-selected item, and it ends with Flush.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    'メニュー画面
    Private Sub pic_panel_Paint_panel_no_4()
        ' Index 0 is unused. Entries 1..9 are the left column, 10..18 the middle column and 19..25
        ' the right column of buttons. Entries 26..60 are option cells, where row r (0..8) and
        ' choice j use index 26 + r*4 + j, so each row has at most four slots.
        Dim brush_table(60) As Brush
        With mybuffer_temp2
            For i As Integer = 1 To 60
                brush_table(i) = Brushes.Blue
            Next
            ' Each setting is a zero-based choice added to its row base (26, 30, 34 … 58) to mark
            ' the chosen cell in Aqua. For example, sound_no = 2 gives 40, the ON2 cell. A setting
            ' must stay below its row's cell count, or it marks a cell of the next row.
            brush_table(26 + auto_no) = Brushes.Aqua
            brush_table(30 + hyouji_no) = Brushes.Aqua
            brush_table(34 + flg_coin_hyouji) = Brushes.Aqua
            brush_table(38 + sound_no) = Brushes.Aqua
            brush_table(42 + flg_scroll) = Brushes.Aqua
            brush_table(46 + morning_no) = Brushes.Aqua
            brush_table(50 + panel_no) = Brushes.Aqua
            brush_table(54 + flg_stop_jyunjyo) = Brushes.Aqua
            brush_table(58 + window_size_no) = Brushes.Aqua
            ' The hover colour is applied after the selection, so a hovered cell shows DodgerBlue
            ' even when it is the selected one.
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.DodgerBlue
            End If
            For i As Integer = 0 To 8
                ' matrix_table(i + 1) is the number of cells drawn in row i. A cell's face is at x
                ' = 230 + 60j, y = 50 + 30i; for example, row 2, choice 1 lands at (290, 110).
                ' Painting the DarkBlue shadow first lets the face cover all but a one-pixel edge.
                For j As Integer = 0 To matrix_table(i + 1) - 1
                    .FillRectangle(Brushes.DarkBlue, 231 + j * 60, i * 30 + 51 + hyouji_y, 49, 29)
                    .FillRectangle(brush_table(i * 4 + j + 25 + 1), 230 + j * 60, i * 30 + 50 + hyouji_y, 49, 29)
                Next
            Next

            ' The left-column entries are reset before hover is reapplied, because an earlier
            ' hover step may already have written into this range. Each following group repeats
            ' this reset-then-hover order for its own entries.
            For i As Integer = 1 To 9
                brush_table(i) = Brushes.DarkOrange
            Next
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.Gold
            End If
            For i As Integer = 0 To 8
                ' Left-column buttons are 100x29 at x = 10, stacked every 30 pixels from y = 50,
                ' with a Sienna shadow.
                .FillRectangle(Brushes.Sienna, 11, 51 + i * 30 + hyouji_y, 100, 29)
                .FillRectangle(brush_table(i + 1), 10, 50 + i * 30 + hyouji_y, 100, 29)
            Next

            For i As Integer = 10 To 18
                brush_table(i) = Brushes.Blue
            Next
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.DodgerBlue
            End If
            For i As Integer = 0 To 8
                .FillRectangle(Brushes.DarkBlue, 121, 51 + i * 30 + hyouji_y, 100, 29)
                ' The middle column draws entries 10..18 at x = 120 on the same 30-pixel rows as
                ' the left column.
                .FillRectangle(brush_table(i + 10), 120, 50 + i * 30 + hyouji_y, 100, 29)
            Next

            brush_table(19) = Brushes.DeepPink
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.HotPink
            End If
            ' Right-column buttons 19, 20 and 21 sit at y = 50, 80 and 110. Button 22 sits at 170,
            ' and 23..25 at 230..290, leaving empty rows at 140 and 200.
            .FillRectangle(Brushes.Purple, 491, 51 + hyouji_y, 100, 29)
            .FillRectangle(brush_table(19), 490, 50 + hyouji_y, 100, 29)

            brush_table(20) = Brushes.DarkGray
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.LightGray
            End If
            .FillRectangle(Brushes.DimGray, 491, 81 + hyouji_y, 100, 29)
            .FillRectangle(brush_table(20), 490, 80 + hyouji_y, 100, 29)

            brush_table(21) = Brushes.Red
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.Tomato
            End If
            .FillRectangle(Brushes.DarkRed, 491, 111 + hyouji_y, 100, 29)
            .FillRectangle(brush_table(21), 490, 110 + hyouji_y, 100, 29)

            brush_table(22) = Brushes.Blue
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.DodgerBlue
            End If
            .FillRectangle(Brushes.DarkBlue, 491, 171 + hyouji_y, 100, 29)
            .FillRectangle(brush_table(22), 490, 170 + hyouji_y, 100, 29)

            For i As Integer = 23 To 25
                brush_table(i) = Brushes.DarkGray
            Next
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.LightGray
            End If
            For i As Integer = 0 To 2
                .FillRectangle(Brushes.DimGray, 490, 231 + i * 30 + hyouji_y, 100, 29)
                .FillRectangle(brush_table(i + 23), 490, 230 + i * 30 + hyouji_y, 100, 29)
            Next

            ' The table is reset to white for the text pass, and a hovered label turns black on
            ' its lighter face. Entries 51..53 are coloured to match the panel-colour choices they
            ' name.
            For i As Integer = 1 To 60
                brush_table(i) = Brushes.White
            Next
            brush_table(50) = Brushes.White
            brush_table(51) = Brushes.Yellow
            brush_table(52) = Brushes.Red
            brush_table(53) = Brushes.LightSkyBlue
            If mousemove_pic_panel_no4 > 0 Then
                brush_table(mousemove_pic_panel_no4) = Brushes.Black
            End If

            ' The title is drawn twice, purple one pixel lower-right and magenta on top, for a
            ' drop-shadow effect. Every screen title in this file uses this pattern.
            .DrawString("メニュー", font_14, Brushes.Purple, 3, 12 + hyouji_y)
            .DrawString("メニュー", font_14, Brushes.Magenta, 2, 11 + hyouji_y)

            ' Labels start one pixel right and four pixels below their button's top-left corner.
            ' Each label uses the brush of the button it sits on.
            .DrawString("ヘルプ", font_14, brush_table(1), 11, 54 + hyouji_y)
            .DrawString("内部表示", font_14, brush_table(2), 11, 84 + hyouji_y)
            .DrawString("データ表示", font_14, brush_table(3), 11, 114 + hyouji_y)
            .DrawString("グラフ表示", font_14, brush_table(4), 11, 144 + hyouji_y)
            .DrawString("保存", font_14, brush_table(5), 11, 174 + hyouji_y)
            .DrawString("読込", font_14, brush_table(6), 11, 204 + hyouji_y)
            .DrawString("クリア", font_14, brush_table(7), 11, 234 + hyouji_y)
            .DrawString("設定", font_14, brush_table(8), 11, 264 + hyouji_y)
            .DrawString("リセット", font_14, brush_table(9), 11, 294 + hyouji_y)

            .DrawString("自動遊戯", font_14, brush_table(10), 121, 54 + hyouji_y)
            .DrawString("OFF", font_14, brush_table(26), 231, 54 + hyouji_y)
            .DrawString("ON", font_14, brush_table(27), 291, 54 + hyouji_y)
            .DrawString("BIG", font_14, brush_table(28), 351, 54 + hyouji_y)
            ' Small 14x11 images from bitmap_rireki_egara sit beside some option labels. The
            ' second index, meian_no, selects the image set.
            .DrawImage(bitmap_rireki_egara(1, meian_no), 384, 54 + hyouji_y, 14, 11)
            .DrawString("ON", font_14, brush_table(29), 411, 54 + hyouji_y)
            .DrawImage(bitmap_rireki_egara(1, meian_no), 444, 54 + hyouji_y, 14, 11)
            .DrawImage(bitmap_rireki_egara(2, meian_no), 444, 65 + hyouji_y, 14, 11)

            .DrawString("カウンター", font_14, brush_table(11), 121, 84 + hyouji_y)
            .DrawString("OFF", font_14, brush_table(30), 231, 84 + hyouji_y)
            .DrawString("差数", font_14, brush_table(31), 291, 84 + hyouji_y)
            .DrawString("収支", font_14, brush_table(32), 351, 84 + hyouji_y)
            .DrawString("ON", font_14, brush_table(33), 411, 84 + hyouji_y)

            .DrawString("コイン表示", font_14, brush_table(12), 121, 114 + hyouji_y)
            .DrawString("OFF", font_14, brush_table(34), 231, 114 + hyouji_y)
            .DrawString("ON", font_14, brush_table(35), 291, 114 + hyouji_y)

            .DrawString("サウンド", font_14, brush_table(13), 121, 144 + hyouji_y)
            .DrawString("OFF", font_14, brush_table(38), 231, 144 + hyouji_y)
            .DrawString("ON1", font_14, brush_table(39), 291, 144 + hyouji_y)
            .DrawString("ON2", font_14, brush_table(40), 351, 144 + hyouji_y)

            .DrawString("スクロール", font_14, brush_table(14), 121, 174 + hyouji_y)
            .DrawString("OFF", font_14, brush_table(42), 231, 174 + hyouji_y)
            .DrawString("ON", font_14, brush_table(43), 291, 174 + hyouji_y)

            .DrawString("モーニング", font_14, brush_table(15), 121, 204 + hyouji_y)
            ' The morning row uses option entries 46..49, matching morning_no values 0..3.
            .DrawString("×", font_14, brush_table(46), 231, 204 + hyouji_y)
            .DrawImage(bitmap_rireki_egara(1, meian_no), 324, 204 + hyouji_y, 14, 11)
            .DrawString("BIG", font_14, brush_table(47), 291, 204 + hyouji_y)
            .DrawImage(bitmap_rireki_egara(2, meian_no), 384, 204 + hyouji_y, 14, 11)
            .DrawString("REG", font_14, brush_table(48), 351, 204 + hyouji_y)
            .DrawString("打込", font_14, brush_table(49), 411, 204 + hyouji_y)

            .DrawString("パネル色", font_14, brush_table(16), 121, 234 + hyouji_y)
            .DrawString("白", font_14, brush_table(50), 231, 234 + hyouji_y)
            .DrawString("黄", font_14, brush_table(51), 291, 234 + hyouji_y)
            .DrawString("赤", font_14, brush_table(52), 351, 234 + hyouji_y)
            .DrawString("青", font_14, brush_table(53), 411, 234 + hyouji_y)

            .DrawString("STOP順序", font_14, brush_table(17), 121, 264 + hyouji_y)
            .DrawString("←", font_14, brush_table(54), 231, 264 + hyouji_y)
            .DrawString("→", font_14, brush_table(55), 291, 264 + hyouji_y)

            .DrawString("画面切替", font_14, brush_table(18), 121, 294 + hyouji_y)
            .DrawString("横", font_14, brush_table(58), 231, 294 + hyouji_y)
            .DrawString("縦", font_14, brush_table(59), 291, 294 + hyouji_y)
            .DrawString("全", font_14, brush_table(60), 351, 294 + hyouji_y)

            .DrawString("ゲーム画面", font_14, brush_table(19), 491, 54 + hyouji_y)
            .DrawString("最小化", font_14, brush_table(20), 491, 84 + hyouji_y)
            .DrawString("終了", font_14, brush_table(21), 491, 114 + hyouji_y)
            ' A value of 5 shows fixed text instead of a number.
            If kingaku_koukanritsu = 5 Then
                .DrawString("等価交換", font_14, brush_table(22), 491, 174 + hyouji_y)
            Else
                ' Str gives a leading space for non-negative values, and the result is
                ' right-aligned in seven characters. For example, 6 becomes "     6枚交換", and
                ' Right(…, 7) keeps "   6枚交換".
                .DrawString(VB.Right(Space(4) & Str(kingaku_koukanritsu) & "枚交換", 7), font_14, brush_table(22), 491, 174 + hyouji_y)
            End If
            .DrawString("拡大", font_14, brush_table(23), 491, 234 + hyouji_y)
            .DrawString("縮小", font_14, brush_table(24), 491, 264 + hyouji_y)
            .DrawString("標準", font_14, brush_table(25), 491, 294 + hyouji_y)

            ' flg_hyouji_brink is read here, so the frame appears only on its "on" phase and
            ' blinks as the flag changes between paints.
            If flg_hyouji_brink = 1 Then
                ' An outer 100x30 rectangle and an inner rectangle inset by one pixel give a
                ' two-pixel frame. For menu_no = 1 the top is 1*30 + 20 = 50, the same y as the
                ' first button.
                If menu_no <= 9 Then
                    .DrawRectangle(Pens.White, 11, menu_no * 30 + 20 + hyouji_y, 100, 30)
                    .DrawRectangle(Pens.White, 12, menu_no * 30 + 21 + hyouji_y, 98, 28)
                End If
                ' Middle-column numbers 10..18 map back to rows 1..9 by subtracting 9. For
                ' example, 12 frames the row at y = 110.
                If menu_no > 9 And menu_no < 19 Then
                    .DrawRectangle(Pens.White, 121, (menu_no - 9) * 30 + 20 + hyouji_y, 100, 30)
                    .DrawRectangle(Pens.White, 122, (menu_no - 9) * 30 + 21 + hyouji_y, 98, 28)
                End If
                ' Menu numbers 19..21 frame the top three right-column buttons at y = 50, 80 and
                ' 110.
                If menu_no >= 19 And menu_no <= 21 Then
                    .DrawRectangle(Pens.White, 491, (menu_no - 18) * 30 + 20 + hyouji_y, 100, 30)
                    .DrawRectangle(Pens.White, 492, (menu_no - 18) * 30 + 21 + hyouji_y, 98, 30)
                End If
                ' Number 22 has its own case because its button is at y = 170, off the 30-pixel
                ' sequence used for 19..21.
                If menu_no = 22 Then
                    .DrawRectangle(Pens.White, 491, (menu_no - 22) * 30 + 170 + hyouji_y, 100, 30)
                    .DrawRectangle(Pens.White, 492, (menu_no - 22) * 30 + 171 + hyouji_y, 100, 28)
                End If
                ' Numbers 23 and above frame from y = 230 in 30-pixel steps, so 25 lands on y =
                ' 290.
                If menu_no >= 23 Then
                    .DrawRectangle(Pens.White, 491, (menu_no - 23) * 30 + 230 + hyouji_y, 100, 30)
                    .DrawRectangle(Pens.White, 492, (menu_no - 23) * 30 + 231 + hyouji_y, 100, 28)
                End If
            End If
            ' Flush forces pending GDI+ drawing on the buffer to be executed before the buffer is
            ' shown.
            .Flush()
        End With
    End Sub

    'ヘルプ画面
    Private Sub pic_panel_Paint_panel_no_5()
        ' Entries 1..3 are the three bottom buttons. The hover index must stay within 1..3 to fit
        ' this table.
        Dim brush_table(3) As Brush
        With mybuffer_temp2
            .DrawString("ヘルプ", font_14, Brushes.Purple, 3, 12 + hyouji_y)
            .DrawString("ヘルプ", font_14, Brushes.Magenta, 2, 11 + hyouji_y)

            ' This is fixed help text on 20-pixel lines. Headings are at x = 41 in HotPink, and
            ' body lines are at x = 61 in white.
            .DrawString("パル工業　1.5号機　ニューペガサス", font_9, Brushes.HotPink, 41, 50 + hyouji_y)
            .DrawString("ホームページ　　http://author-site.example/", font_9, Brushes.White, 61, 70 + hyouji_y)
            .DrawString("メールアドレス　author@mail.example", font_9, Brushes.White, 61, 90 + hyouji_y)
            .DrawString("解析協力者のTAROさんより実機のROM解析から抽選ロジックやリール制御等をいただきました。", font_9, Brushes.White, 61, 110 + hyouji_y)
            .DrawString("", font_9, Brushes.White, 61, 130 + hyouji_y)
            .DrawString("操作", font_9, Brushes.HotPink, 41, 150 + hyouji_y)
            .DrawString("ゲーム順操作:SPACE（成立役表左CLICK）", font_9, Brushes.White, 61, 170 + hyouji_y)
            .DrawString("コイン投入:↑　スタート:CONTROL　左中右リールストップ:←↓→　各操作に対応:左CLICK", font_9, Brushes.White, 61, 190 + hyouji_y)
            .DrawString("メニュー:F1（右CLICK）　ヘルプ:F2　内部状態:F3　データ:F4　グラフ:F5", font_9, Brushes.White, 61, 210 + hyouji_y)
            .DrawString("メニュー選択:←・→・↑・↓・ENTER　終了:ESC", font_9, Brushes.White, 61, 230 + hyouji_y)
            ' The footer line joins update_hyouji and ver_hyouji with a fixed credit string.
            .DrawString(update_hyouji & " " & ver_hyouji & " 作成者　サンプル作者", font_9, Brushes.HotPink, 41, 270 + hyouji_y)

            ' Three states of the version check show a yellow status line. State 1 says ver_new is
            ' the latest, state 2 says ver_new has been published, and state 3 reports a
            ' connection error. Any other value draws nothing.
            Select Case internet_vercheck_no
                Case 1
                    .DrawString("最新VER. " & ver_new & "です。", font_9, Brushes.Yellow, 1, 301 + hyouji_y)
                Case 2
                    .DrawString("最新VER. " & ver_new & "を公開しています。", font_9, Brushes.Yellow, 1, 301 + hyouji_y)
                Case 3
                    .DrawString("INTERNET接続エラーです。", font_9, Brushes.Yellow, 1, 301 + hyouji_y)
            End Select

            For i As Integer = 1 To 3
                brush_table(i) = Brushes.DeepPink
            Next
            If mousemove_pic_panel_no5 > 0 Then
                brush_table(mousemove_pic_panel_no5) = Brushes.HotPink
            End If
            For i As Integer = 0 To 2
                ' The buttons are 100 wide with a 110-pixel pitch, so their faces start at x =
                ' 260, 370 and 480, at y = 314.
                .FillRectangle(Brushes.Purple, 261 + i * 110, 315 + hyouji_y, 100, 29)
                .FillRectangle(brush_table(i + 1), 260 + i * 110, 314 + hyouji_y, 100, 29)
            Next

            For i As Integer = 1 To 3
                brush_table(i) = Brushes.White
            Next
            If mousemove_pic_panel_no5 > 0 Then
                brush_table(mousemove_pic_panel_no5) = Brushes.Black
            End If
            ' Button text uses the same table after it is reset to white, with black text for the
            ' hovered button.
            .DrawString("VER.確認", font_14, brush_table(1), 261, 317 + hyouji_y)
            .DrawString("ＨＰ", font_14, brush_table(2), 371, 317 + hyouji_y)
            .DrawString("ゲーム画面", font_14, brush_table(3), 481, 317 + hyouji_y)

            If flg_hyouji_brink = 1 Then
                ' help_no 1..3 selects the framed button. For example, help_no = 2 gives x = 260 +
                ' 110 = 370.
                .DrawRectangle(Pens.White, 260 + (help_no - 1) * 110, 314 + hyouji_y, 100, 30)
                .DrawRectangle(Pens.White, 261 + (help_no - 1) * 110, 315 + hyouji_y, 98, 30)
            End If
            .Flush()
        End With
    End Sub

    '内部状態画面
    Private Sub pic_panel_Paint_panel_no_6()
        ' Only entry 1 is used, for the single bottom button, so the hover index must be 0 or 1.
        Dim brush_table(1) As Brush
        With mybuffer_temp2
            .DrawString("内部状態", font_14, Brushes.Purple, 3, 12 + hyouji_y)
            .DrawString("内部状態", font_14, Brushes.Magenta, 2, 11 + hyouji_y)

            .DrawString("天井枚数", font_9, Brushes.HotPink, 100, 60 + hyouji_y)
            ' The difference maisu_in - maisu_out is shown right-aligned in four characters
            ' against maisu_tenjyou. Str puts a leading space before non-negative numbers and a
            ' minus sign before negative ones, so 123 shows as " 123".
            .DrawString(VB.Right(Space(4) & Str(maisu_in - maisu_out), 4), font_9, Brushes.White, 220, 60 + hyouji_y)
            .DrawString("/", font_9, Brushes.HotPink, 250, 60 + hyouji_y)
            .DrawString(VB.Right(Space(4) & Str(maisu_tenjyou), 4), font_9, Brushes.White, 260, 60 + hyouji_y)

            .DrawString("成立役", font_9, Brushes.HotPink, 100, 80 + hyouji_y)
            ' jyoutai_hyouji_table turns yakujyoutai_no into the text shown. Its index must be
            ' within the table's bounds.
            .DrawString(jyoutai_hyouji_table(yakujyoutai_no), font_9, Brushes.White, 220, 80 + hyouji_y)

            ' Labels and slashes are always drawn, and the values beside them appear only when the
            ' state checks below allow.
            .DrawString("BONUS枚数", font_9, Brushes.HotPink, 100, 100 + hyouji_y)
            .DrawString("BONUS GAME", font_9, Brushes.HotPink, 100, 120 + hyouji_y)
            .DrawString("/", font_9, Brushes.HotPink, 250, 120 + hyouji_y)
            .DrawString("JAC GAME IN  回数", font_9, Brushes.HotPink, 100, 140 + hyouji_y)
            .DrawString("/", font_9, Brushes.HotPink, 250, 140 + hyouji_y)
            .DrawString("         JAC 回数", font_9, Brushes.HotPink, 100, 160 + hyouji_y)
            .DrawString("/", font_9, Brushes.HotPink, 250, 160 + hyouji_y)
            .DrawString("         GAME回数", font_9, Brushes.HotPink, 100, 180 + hyouji_y)
            .DrawString("/", font_9, Brushes.HotPink, 250, 180 + hyouji_y)

            ' For atari_no 1 or 2, the net bonus coins (out minus in) are shown right-aligned in
            ' seven characters.
            If atari_no = 1 Or atari_no = 2 Then
                .DrawString(VB.Right(Space(7) & Str(maisu_bonus_out - maisu_bonus_in), 7), font_9, Brushes.White, 200, 100 + hyouji_y)
            End If
            ' Only atari_no = 1 shows the two counters. They are drawn against fixed maxima of 30
            ' and 3.
            If atari_no = 1 Then
                .DrawString(VB.Right(Space(7) & Str(big_koyaku_cnt), 7), font_9, Brushes.White, 200, 120 + hyouji_y)
                .DrawString("  30", font_9, Brushes.White, 260, 120 + hyouji_y)
                .DrawString(VB.Right(Space(7) & Str(jacin_cnt), 7), font_9, Brushes.White, 200, 140 + hyouji_y)
                .DrawString("   3", font_9, Brushes.White, 260, 140 + hyouji_y)
            End If
            ' While jac_game_flg is 1, the counters are shown against fixed maxima of 6 and 12. A
            ' row of twelve marks follows, one per jac_table slot 1..12.
            If jac_game_flg = 1 Then
                .DrawString(VB.Right(Space(7) & Str(jac_game_atari_cnt), 7), font_9, Brushes.White, 200, 160 + hyouji_y)
                .DrawString("   6", font_9, Brushes.White, 260, 160 + hyouji_y)
                .DrawString(VB.Right(Space(7) & Str(jac_game_cnt), 7), font_9, Brushes.White, 200, 180 + hyouji_y)
                .DrawString("  12", font_9, Brushes.White, 260, 180 + hyouji_y)
                For i As Integer = 1 To 12
                    If jac_table(i) = 0 Then
                        ' A zero slot shows ×, and any other value shows ○, spaced 24 pixels apart
                        ' from x = 155.
                        .DrawString("×", font_9, Brushes.White, (i - 1) * 24 + 155, 200 + hyouji_y)
                    Else
                        .DrawString("○", font_9, Brushes.White, (i - 1) * 24 + 155, 200 + hyouji_y)
                    End If
                Next
            End If

            brush_table(1) = Brushes.DeepPink
            If mousemove_pic_panel_no6 > 0 Then
                brush_table(mousemove_pic_panel_no6) = Brushes.HotPink
            End If
            ' This loop runs once, for the single button at x = 480.
            For i As Integer = 0 To 0
                .FillRectangle(Brushes.Purple, 481 + i * 100, 315 + hyouji_y, 100, 29)
                .FillRectangle(brush_table(1), 480 + i * 100, 314 + hyouji_y, 100, 29)
            Next

            brush_table(1) = Brushes.White
            If mousemove_pic_panel_no6 > 0 Then
                brush_table(mousemove_pic_panel_no6) = Brushes.Black
            End If
            .DrawString("ゲーム画面", font_14, brush_table(1), 481, 317 + hyouji_y)

            If flg_hyouji_brink = 1 Then
                ' naibujyoutai_no = 1 places the frame on the single button at x = 480.
                .DrawRectangle(Pens.White, 480 + (naibujyoutai_no - 1) * 110, 314 + hyouji_y, 100, 30)
                .DrawRectangle(Pens.White, 481 + (naibujyoutai_no - 1) * 110, 315 + hyouji_y, 100, 30)
            End If
            .Flush()
        End With
    End Sub

    '確認画面
    Private Sub pic_panel_Paint_panel_no_7()
        ' Entries 1 and 2 are the 実行 and キャンセル buttons. The hover index must stay within 0..2.
        Dim brush_table(2) As Brush
        With mybuffer_temp2
            For i As Integer = 1 To 2
                brush_table(i) = Brushes.DeepPink
            Next
            If mousemove_pic_panel_no7 > 0 Then
                brush_table(mousemove_pic_panel_no7) = Brushes.HotPink
            End If
            ' The two buttons are 100x29 at x = 150 and 260, y = 150. They are drawn before the
            ' message text.
            For i As Integer = 0 To 1
                .FillRectangle(Brushes.Purple, 151 + i * 110, 151 + hyouji_y, 100, 29)
                .FillRectangle(brush_table(i + 1), 150 + i * 110, 150 + hyouji_y, 100, 29)
            Next

            ' kakunin_no chooses the title and message for the action being confirmed. Values
            ' outside 1..5 leave only the two buttons.
            Select Case kakunin_no
                Case 1
                    .DrawString("保存", font_14, Brushes.Purple, 3, 12 + hyouji_y)
                    .DrawString("保存", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
                    ' The save message appears only when atari_no is 1 or 2, telling the user the
                    ' state before the bonus is what gets saved.
                    Select Case atari_no
                        Case 1
                            .DrawString("ビッグボーナス前の状態で保存されます。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                        Case 2
                            .DrawString("レギュラーボーナス前の状態で保存されます。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                    End Select
                Case 2
                    .DrawString("読込", font_14, Brushes.Purple, 3, 12 + hyouji_y)
                    .DrawString("読込", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
                    .DrawString("保存日時", font_9, Brushes.HotPink, 201, 193 + hyouji_y)
                    ' The date and time of the last save come from zenkai_date and zenkai_time,
                    ' joined with a space.
                    .DrawString(zenkai_date & " " & zenkai_time, font_9, Brushes.White, 261, 193 + hyouji_y)
                Case 3
                    .DrawString("クリア", font_14, Brushes.Purple, 3, 12 + hyouji_y)
                    .DrawString("クリア", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
                    .DrawString("データを初期状態にします。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                Case 4
                    .DrawString("リセット", font_14, Brushes.Purple, 3, 12 + hyouji_y)
                    .DrawString("リセット", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
                    .DrawString("初期状態にします。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
                Case 5
                    .DrawString("設定", font_14, Brushes.Purple, 3, 12 + hyouji_y)
                    .DrawString("設定", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
                    .DrawString("設定変更中は終了できません。", font_9, Brushes.HotPink, 151, 211 + hyouji_y)
                    .DrawString("現在の設定", font_9, Brushes.HotPink, 151, 231 + hyouji_y)
                    ' Str adds a leading space to a non-negative settei, so the value sits one
                    ' character right of x = 221.
                    .DrawString(Str(settei), font_9, Brushes.White, 221, 231 + hyouji_y)
            End Select

            For i As Integer = 1 To 2
                brush_table(i) = Brushes.White
            Next
            If mousemove_pic_panel_no7 > 0 Then
                brush_table(mousemove_pic_panel_no7) = Brushes.Black
            End If
            .DrawString("実行", font_14, brush_table(1), 151, 153 + hyouji_y)
            .DrawString("キャンセル", font_14, brush_table(2), 261, 153 + hyouji_y)

            If flg_hyouji_brink = 1 Then
                ' kakunin_sentaku_no 1 or 2 frames the 実行 or キャンセル button, at x = 150 or 260.
                .DrawRectangle(Pens.White, 150 + (kakunin_sentaku_no - 1) * 110, 150 + hyouji_y, 100, 30)
                .DrawRectangle(Pens.White, 151 + (kakunin_sentaku_no - 1) * 110, 151 + hyouji_y, 98, 30)
            End If
            .Flush()
        End With
    End Sub

End Class
