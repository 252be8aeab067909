' Paints text and graphics onto the shared off-screen surface mybuffer_temp2, with every y
' coordinate shifted by hyouji_y. When pic_panel_no is 1 and flg_title is 1 it draws a title
' screen with key help; otherwise the history panel picks, by rireki_hyouji_hyouji_no, a paged
' table or a coin-count graph. Both views read past records from rireki_hyouji_table, indexed by
' record number and column, and add a final entry built from live counters. They end with a row of
' buttons: mousemove_pic_panel_no21 or no22 highlights the hovered button, and when
' flg_hyouji_brink is 1 the button chosen by rireki_data_no or rireki_grf_no gets an outline.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

#Region "   描画      "
    ''' <summary>
    ''' Draws nothing unless both flags are set, but always flushes. Each string is drawn twice,
    ''' first in dark gray and then in white one or two pixels up and left, which gives a drop
    ''' shadow.
    ''' </summary>
    Private Sub pic_panel_Paint_title()
        Dim mybuffer As System.Drawing.Graphics
        ' Only a local alias of the shared Graphics. Setting it to Nothing at the end drops this
        ' reference and does not dispose the surface.
        mybuffer = mybuffer_temp2
        If pic_panel_no = 1 AndAlso flg_title = 1 Then
            mybuffer.DrawString("パル工業　1.5号機", font_14, Brushes.DarkGray, 100, 100 + hyouji_y)
            mybuffer.DrawString("パル工業　1.5号機", font_14, Brushes.White, 99, 99 + hyouji_y)
            mybuffer.DrawString("   NEW PEGASUS", font_50, Brushes.DarkGray, 2, 127 + hyouji_y)
            mybuffer.DrawString("   NEW PEGASUS", font_50, Brushes.White, 0, 125 + hyouji_y)
            ' The 70 leading spaces push the update and version text toward the right edge while
            ' the x coordinate stays 0.
            mybuffer.DrawString(Space(70) & update_hyouji & " " & ver_hyouji, font_9, Brushes.HotPink, 0, 200 + hyouji_y)
            mybuffer.DrawString("ゲーム順操作:SPACE（成立役表左CLICK）", font_9, Brushes.White, 61, 230 + hyouji_y)
            mybuffer.DrawString("コイン投入:↑　スタート:CONTROL　左中右リールストップ:←↓→　各操作に対応:左CLICK", font_9, Brushes.White, 61, 250 + hyouji_y)
            mybuffer.DrawString("メニュー:F1（右CLICK）　ヘルプ:F2　内部状態:F3　データ:F4　グラフ:F5", font_9, Brushes.White, 61, 270 + hyouji_y)
            mybuffer.DrawString("メニュー選択:←・→・↑・↓・ENTER　終了:ESC", font_9, Brushes.White, 61, 290 + hyouji_y)
        End If
        mybuffer.Flush()
        mybuffer = Nothing
    End Sub
    ''' <summary>
    ''' Chooses the history view. Any value other than 1, 2 or 3 draws nothing, but the surface is
    ''' still flushed.
    ''' </summary>
    Private Sub pic_panel_Paint_panel_no_2()
        Select Case rireki_hyouji_hyouji_no
            Case 1
                rireki_data_hyouji_sub()
            Case 2
                rireki_graph_dedama_sub()
            Case 3
                rireki_graph_syushi_sub()
        End Select

        ' The table and graph subs do not flush on their own, so this single flush pushes out
        ' whatever they drew.
        mybuffer_temp2.Flush()
    End Sub
    ''' <summary>
    ''' Draws a 20-row page of the history table, then a totals row from live counters, counts
    ''' beside two symbol icons, and four buttons (next page, previous page, graph, game screen).
    ''' </summary>
    Private Sub rireki_data_hyouji_sub()
        Dim mybuffer As System.Drawing.Graphics
        Dim rireki_tounyu_color(4) As System.Drawing.Brush, buf_color As System.Drawing.Brush
        Dim i, rireki_no As Integer
        Dim buf_str As String, buf_int As Integer
        Dim btm As System.Drawing.Bitmap

        mybuffer = mybuffer_temp2
        mybuffer.DrawString("データ", font_14, Brushes.Purple, 3, 12 + hyouji_y)
        mybuffer.DrawString("データ", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
        ' These vertical dividers line up with the right-aligned value columns drawn below at x
        ' 71, 125, 179, 245, 299, 353, 407, 461 and 515.
        mybuffer.DrawLine(Pens.Blue, 10, 46 + hyouji_y, 10, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.Blue, 40, 46 + hyouji_y, 40, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.Blue, 70, 46 + hyouji_y, 70, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 127, 46 + hyouji_y, 127, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 181, 46 + hyouji_y, 181, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.Blue, 235, 46 + hyouji_y, 235, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 301, 46 + hyouji_y, 301, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.Blue, 355, 46 + hyouji_y, 355, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 409, 46 + hyouji_y, 409, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 463, 46 + hyouji_y, 463, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.DarkBlue, 517, 46 + hyouji_y, 517, 310 + hyouji_y)
        mybuffer.DrawLine(Pens.Blue, 571, 46 + hyouji_y, 571, 310 + hyouji_y)
        ' Grid rows are 12 px apart. i=3 gives y 46 and i=25 gives y 310, which matches the top
        ' and bottom of the vertical lines.
        For i = 3 To 25
            mybuffer.DrawLine(Pens.Blue, 10, (i * 12) + 10 + hyouji_y, 571, (i * 12) + 10 + hyouji_y)
        Next
        ' Redraws every other row line from i=6 to 22 in SteelBlue on top of the blue lines,
        ' giving alternating bands.
        For i = 6 To 22 Step 2
            mybuffer.DrawLine(Pens.SteelBlue, 10, (i * 12) + 10 + hyouji_y, 571, (i * 12) + 10 + hyouji_y)
        Next
        mybuffer.DrawString("番号", font_9, Brushes.Yellow, 15, 47 + hyouji_y)
        mybuffer.DrawString("絵柄", font_9, Brushes.Yellow, 40, 47 + hyouji_y)
        mybuffer.DrawString("　突入枚数", font_9, Brushes.Orange, 64, 47 + hyouji_y)
        mybuffer.DrawString("　合計枚数", font_9, Brushes.Orange, 118, 47 + hyouji_y)
        mybuffer.DrawString("　　差枚数", font_9, Brushes.Orange, 172, 47 + hyouji_y)
        mybuffer.DrawString("合計回転数", font_9, Brushes.DeepPink, 238, 47 + hyouji_y)
        mybuffer.DrawString("　　回転数", font_9, Brushes.DeepPink, 292, 47 + hyouji_y)
        mybuffer.DrawString("　追加金額", font_9, Brushes.Aqua, 346, 47 + hyouji_y)
        mybuffer.DrawString("　投入金額", font_9, Brushes.Aqua, 400, 47 + hyouji_y)
        mybuffer.DrawString("　交換金額", font_9, Brushes.Aqua, 454, 47 + hyouji_y)
        mybuffer.DrawString("　収支金額", font_9, Brushes.Aqua, 508, 47 + hyouji_y)
        mybuffer.DrawString("合計", font_9, Brushes.Yellow, 10, 299 + hyouji_y)
        ' A page starts at rireki_hyouji_page_pointer. For example, pointer 21 shows records 21 to
        ' 40, and rows past rireki_hyouji_cnt stay blank. Row i sits at y = (i+3)*12+11, so i=1
        ' lands at 59, just below the header line.
        For i = 1 To 20
            rireki_no = rireki_hyouji_page_pointer + i - 1
            If rireki_no <= rireki_hyouji_cnt Then
                ' Str puts a leading space before non-negative numbers. Right(Space(5) & …, 5)
                ' right-aligns the result in 5 characters and cuts off anything longer.
                mybuffer.DrawString(Strings.Right(Space(5) & Str(rireki_no), 5), font_9, Brushes.White, 8, ((i + 3) * 12) + 1 + 10 + hyouji_y)
                ' Only symbol codes 1 and 2 in column 6 get an icon. The code picks the bitmap
                ' together with meian_no.
                If Val(rireki_hyouji_table(rireki_no, 6)) >= 1 And Val(rireki_hyouji_table(rireki_no, 6)) <= 2 Then
                    ' Draws from a temporary copy and disposes the copy afterwards. The bitmap
                    ' held in the array is left untouched.
                    btm = New Bitmap(bitmap_rireki_egara(Val(rireki_hyouji_table(rireki_no, 6)), meian_no))
                    mybuffer.DrawImage(btm, 48, ((i + 3) * 12) + 10 + hyouji_y, 14, 11)
                    btm.Dispose()
                End If
                ' Same pattern as each signed column below: a negative value is drawn in red, zero
                ' or positive in white. Column 2 goes under the first count header.
                If Val(rireki_hyouji_table(rireki_no, 2)) < 0 Then
                    buf_color = Brushes.Red
                Else
                    buf_color = Brushes.White
                End If
                buf_int = rireki_hyouji_table(rireki_no, 2)
                ' "#,0" adds thousands separators and no decimals, so -1234 becomes "-1,234". The
                ' result is then right-aligned in 9 characters.
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 71, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                If Val(rireki_hyouji_table(rireki_no, 7)) < 0 Then
                    buf_color = Brushes.Red
                Else
                    buf_color = Brushes.White
                End If
                buf_int = rireki_hyouji_table(rireki_no, 7)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 125, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                If Val(rireki_hyouji_table(rireki_no, 3)) < 0 Then
                    buf_color = Brushes.Red
                Else
                    buf_color = Brushes.White
                End If
                buf_int = rireki_hyouji_table(rireki_no, 3)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 179, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                buf_int = rireki_hyouji_table(rireki_no, 4)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 245, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                buf_int = rireki_hyouji_table(rireki_no, 5)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 299, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                ' Column 12 appears only when it is non-zero, so empty rows in this column stay
                ' blank.
                If CInt(Val(rireki_hyouji_table(rireki_no, 12))) <> 0 Then
                    buf_int = rireki_hyouji_table(rireki_no, 12)
                    buf_str = buf_int.ToString("#,0")
                    mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 353, ((i + 3) * 12) + 1 + 10 + hyouji_y)
                End If

                ' Column 8 is printed on the first row of every page, and after that only on rows
                ' where column 12 is non-zero. This keeps the running amount visible at the top of
                ' a page without repeating it.
                If CInt(Val(rireki_hyouji_table(rireki_no, 12))) <> 0 Or i = 1 Then
                    buf_int = rireki_hyouji_table(rireki_no, 8)
                    buf_str = buf_int.ToString("#,0")
                    mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 407, ((i + 3) * 12) + 1 + 10 + hyouji_y)
                End If

                buf_int = rireki_hyouji_table(rireki_no, 9)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 461, ((i + 3) * 12) + 1 + 10 + hyouji_y)

                If Val(rireki_hyouji_table(rireki_no, 10)) < 0 Then
                    buf_color = Brushes.Red
                Else
                    buf_color = Brushes.White
                End If
                buf_int = rireki_hyouji_table(rireki_no, 10)
                buf_str = buf_int.ToString("#,0")
                mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 515, ((i + 3) * 12) + 1 + 10 + hyouji_y)

            End If
        Next
        ' The totals row at y 299 uses live counters, not the table. The first column is left
        ' blank while totsunyu_maisu is 0.
        If totsunyu_maisu <> 0 Then
            If totsunyu_maisu < 0 Then
                buf_color = Brushes.Red
            Else
                buf_color = Brushes.White
            End If
            buf_int = totsunyu_maisu
            buf_str = buf_int.ToString("#,0")
            mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 71, 299 + hyouji_y)
        End If

        ' When atari_no is 0 the total column shows maisu_coin; otherwise it shows totsunyu_maisu.
        ' The graph uses the same choice for its last segment.
        If atari_no = 0 Then
            If maisu_coin < 0 Then
                buf_color = Brushes.Red
            Else
                buf_color = Brushes.White
            End If
            buf_int = maisu_coin
            buf_str = buf_int.ToString("#,0")
            mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 125, 299 + hyouji_y)
        Else
            If totsunyu_maisu < 0 Then
                buf_color = Brushes.Red
            Else
                buf_color = Brushes.White
            End If
            buf_int = totsunyu_maisu
            buf_str = buf_int.ToString("#,0")
            mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 125, 299 + hyouji_y)
        End If
        If maisu_konkai < 0 Then
            buf_color = Brushes.Red
        Else
            buf_color = Brushes.White
        End If
        buf_int = maisu_konkai
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 179, 299 + hyouji_y)

        buf_int = kaitensu_total
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 245, 299 + hyouji_y)

        buf_int = kaitensu_konkai
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 299, 299 + hyouji_y)

        If kingaku_tsuika <> 0 Then
            buf_int = kingaku_tsuika
            buf_str = buf_int.ToString("#,0")
            mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 353, 299 + hyouji_y)
        End If

        buf_int = kingaku_tounyu
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 407, 299 + hyouji_y)

        buf_int = kingaku_koukan
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, Brushes.White, 461, 299 + hyouji_y)

        If kingaku_sa < 0 Then
            buf_color = Brushes.Red
        Else
            buf_color = Brushes.White
        End If
        buf_int = kingaku_sa
        buf_str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & buf_str, 9), font_9, buf_color, 515, 299 + hyouji_y)

        ' Slot 0 of the brush array is never used; slots 1 to 4 match the four buttons from left
        ' to right. The hover index must be 0 (no hover) or 1 to 4.
        For i = 1 To 4
            rireki_tounyu_color(i) = Brushes.DeepPink
        Next
        If mousemove_pic_panel_no21 > 0 Then
            rireki_tounyu_color(mousemove_pic_panel_no21) = Brushes.HotPink
        End If
        ' Buttons are 100×29, spaced 110 px apart starting at x 150. A purple copy drawn 1 px
        ' lower and to the right forms the shadow.
        For i = 0 To 3
            mybuffer.FillRectangle(Brushes.Purple, 151 + (i * 110), 315 + hyouji_y, 100, 29)
            mybuffer.FillRectangle(rireki_tounyu_color(i + 1), 150 + (i * 110), 314 + hyouji_y, 100, 29)
        Next
        ' The two icons and the counts kaisu_big and kaisu_reg share the bottom line at y 311.
        ' Each count is right-aligned in 6 characters over its icon's column.
        mybuffer.DrawImage(bitmap_rireki_egara(1, meian_no), 11, 311 + hyouji_y, 14, 11)
        mybuffer.DrawImage(bitmap_rireki_egara(2, meian_no), 47, 311 + hyouji_y, 14, 11)
        mybuffer.DrawString(Strings.Right(Space(6) & Str(kaisu_big), 6), font_9, Brushes.White, 8, 311 + hyouji_y)
        mybuffer.DrawString(Strings.Right(Space(6) & Str(kaisu_reg), 6), font_9, Brushes.White, 44, 311 + hyouji_y)
        ' The brush array is reused for label text: white normally, black on the hovered button so
        ' it reads against the lighter fill.
        For i = 1 To 4
            rireki_tounyu_color(i) = Brushes.White
        Next
        If mousemove_pic_panel_no21 > 0 Then
            rireki_tounyu_color(mousemove_pic_panel_no21) = Brushes.Black
        End If
        mybuffer.DrawString("次画面↓", font_14, rireki_tounyu_color(1), 151, 318 + hyouji_y)
        mybuffer.DrawString("前画面↑", font_14, rireki_tounyu_color(2), 261, 318 + hyouji_y)
        mybuffer.DrawString("グラフ", font_14, rireki_tounyu_color(3), 371, 318 + hyouji_y)
        mybuffer.DrawString("ゲーム画面", font_14, rireki_tounyu_color(4), 481, 318 + hyouji_y)
        ' Two nested rectangles make a 2 px white border around button rireki_data_no. For
        ' example, button 3 starts at x 150+2*110 = 370.
        If flg_hyouji_brink = 1 Then
            mybuffer.DrawRectangle(Pens.White, 150 + ((rireki_data_no - 1) * 110), 314 + hyouji_y, 100, 30)
            mybuffer.DrawRectangle(Pens.White, 151 + ((rireki_data_no - 1) * 110), 315 + hyouji_y, 98, 28)
        End If

        ' Releases only the local alias; the shared surface stays open for the caller's Flush.
        mybuffer = Nothing
    End Sub
    ''' <summary>
    ''' Draws a staircase line of coin count against total rotations, with symbol icons at each
    ''' record, and then three buttons (amount graph, data, game screen).
    ''' </summary>
    Private Sub rireki_graph_dedama_sub()
        Dim mybuffer As System.Drawing.Graphics
        Dim rireki_tounyu_color(3) As System.Drawing.Brush
        Dim i As Integer
        Dim str As String, buf_int As Integer

        mybuffer = mybuffer_temp2
        grf_initial_coin()
        mybuffer.DrawString("グラフ", font_14, Brushes.Purple, 3, 12 + hyouji_y)
        mybuffer.DrawString("グラフ", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
        mybuffer.DrawString("コイン枚数", font_14, Brushes.Sienna, 153, 12 + hyouji_y)
        mybuffer.DrawString("コイン枚数", font_14, Brushes.Orange, 152, 11 + hyouji_y)
        graph_keisen()
        mybuffer.DrawString(Space(8) & "0回転", font_9, Brushes.DeepPink, 15, 260 + hyouji_y)
        ' The x labels mark 0, half of line_x_rate and all of line_x_rate. For example, a rate of
        ' 8000 gives 0, 4,000 and 8,000. The y labels mark ±line_y_rate and ±half of it at fixed
        ' pixel rows around the zero line at y 150.
        buf_int = line_x_rate / 2
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "回転", font_9, Brushes.DeepPink, 215, 260 + hyouji_y)
        buf_int = line_x_rate
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "回転", font_9, Brushes.DeepPink, 415, 260 + hyouji_y)
        buf_int = line_y_rate
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "枚", font_9, Brushes.Orange, 20, 50 + hyouji_y)
        buf_int = line_y_rate / 2
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "枚", font_9, Brushes.Orange, 20, 100 + hyouji_y)
        buf_int = line_y_rate / 2 * -1
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "枚", font_9, Brushes.Orange, 20, 200 + hyouji_y)
        buf_int = line_y_rate * -1
        str = buf_int.ToString("#,0")
        mybuffer.DrawString(Strings.Right(Space(9) & str, 9) & "枚", font_9, Brushes.Orange, 20, 250 + hyouji_y)
        mybuffer.DrawString("0枚", font_9, Brushes.Orange, 69, 150 + hyouji_y)
        ' The plot origin (0 rotations, 0 coins) is pixel (100,150). Y values are multiplied by
        ' -1, so higher counts appear higher on the screen.
        line_x1 = 100
        line_y1 = 150
        ' For each record, a line goes from the previous point to (column 4, column 2), then a
        ' vertical step at the same x to column 7, which becomes the next start. For example, with
        ' an x rate of 0.025, 2000 rotations gives x = 150; with a y rate of 0.1, -300 coins gives
        ' y = 30 + 150 = 180.
        For i = 1 To rireki_hyouji_cnt
            line_x2 = CInt(Math.Round((Val(rireki_hyouji_table(i, 4)) * line_x_dot_rate))) + 100
            line_y2 = CInt(Math.Round((Val(rireki_hyouji_table(i, 2)) * line_y_dot_rate))) * -1 + 150
            line_x3 = line_x2
            line_y3 = CInt(Math.Round((Val(rireki_hyouji_table(i, 7)) * line_y_dot_rate))) * -1 + 150
            mybuffer.DrawLine(Pens.White, line_x1, line_y1 + hyouji_y, line_x2, line_y2 + hyouji_y)
            mybuffer.DrawLine(Pens.White, line_x2, line_y2 + hyouji_y, line_x3, line_y3 + hyouji_y)
            line_x1 = line_x3
            line_y1 = line_y3
        Next
        ' The last segment runs from the final record to the current live rotation total and coin
        ' count, so the graph reaches the present game.
        line_x2 = CInt(Math.Round((kaitensu_total * line_x_dot_rate))) + 100
        If atari_no = 0 Then
            line_y2 = CInt(Math.Round((maisu_coin * line_y_dot_rate))) * -1 + 150
        Else
            line_y2 = CInt(Math.Round((totsunyu_maisu * line_y_dot_rate))) * -1 + 150
        End If
        mybuffer.DrawLine(Pens.White, line_x1, line_y1 + hyouji_y, line_x2, line_y2 + hyouji_y)

        ' A second pass places the icons after all lines are drawn, so no line is painted over
        ' them. Icons are centred on each record's end point and drawn at half size once
        ' kaitensu_total passes 5000.
        For i = 1 To rireki_hyouji_cnt
            line_x3 = CInt(Math.Round((Val(rireki_hyouji_table(i, 4)) * line_x_dot_rate))) + 100
            line_y3 = CInt(Math.Round((Val(rireki_hyouji_table(i, 7)) * line_y_dot_rate))) * -1 + 150
            If Val(rireki_hyouji_table(i, 6)) = 1 Or Val(rireki_hyouji_table(i, 6)) = 2 Then
                If kaitensu_total > 5000 Then
                    mybuffer.DrawImage(bitmap_rireki_egara(Val(rireki_hyouji_table(i, 6)), meian_no), line_x3 - 3, line_y3 - 2 + hyouji_y, 7, 5)
                Else
                    mybuffer.DrawImage(bitmap_rireki_egara(Val(rireki_hyouji_table(i, 6)), meian_no), line_x3 - 7, line_y3 - 5 + hyouji_y, 14, 11)
                End If
            End If
        Next
        ' Slots 1 to 3 of the brush array match the three buttons, which start at x 260, 110 px
        ' apart. The hover index must be 0 (no hover) or 1 to 3.
        For i = 1 To 3
            rireki_tounyu_color(i) = Brushes.DeepPink
        Next
        If mousemove_pic_panel_no22 > 0 Then
            rireki_tounyu_color(mousemove_pic_panel_no22) = Brushes.HotPink
        End If
        For i = 0 To 2
            mybuffer.FillRectangle(Brushes.Purple, 261 + (i * 110), 315 + hyouji_y, 100, 29)
            mybuffer.FillRectangle(rireki_tounyu_color(i + 1), 260 + (i * 110), 314 + hyouji_y, 100, 29)
        Next
        For i = 1 To 3
            rireki_tounyu_color(i) = Brushes.White
        Next
        If mousemove_pic_panel_no22 > 0 Then
            rireki_tounyu_color(mousemove_pic_panel_no22) = Brushes.Black
        End If
        mybuffer.DrawString("収支金額", font_14, rireki_tounyu_color(1), 261, 318 + hyouji_y)
        mybuffer.DrawString("データ", font_14, rireki_tounyu_color(2), 371, 318 + hyouji_y)
        mybuffer.DrawString("ゲーム画面", font_14, rireki_tounyu_color(3), 481, 318 + hyouji_y)
        ' Outlines button rireki_grf_no. Button 1 is at x 260, so the x offset is (n-1)*110 from
        ' there.
        If flg_hyouji_brink = 1 Then
            mybuffer.DrawRectangle(Pens.White, 260 + ((rireki_grf_no - 1) * 110), 314 + hyouji_y, 100, 30)
            mybuffer.DrawRectangle(Pens.White, 261 + ((rireki_grf_no - 1) * 110), 315 + hyouji_y, 98, 28)
        End If

        mybuffer = Nothing
    End Sub
#End Region
End Class
