' Draws the play-history graphs and the three-button exit panel into the shared off-screen
' graphics mybuffer_temp2, shifting every y coordinate by hyouji_y. The balance graph first calls
' grf_initial_syushi to scan the history table and set the shared scale fields (line_x_rate,
' line_y_rate and the two dot rates). It then draws the grid with graph_keisen and plots the
' history path, icons and labels using those fields. grf_initial_coin sets the same fields from
' the coin columns instead, so a scale routine must run before any plotting that reads them.
Option Strict Off
Option Explicit On
Partial Public Class talvovex
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plot area has its origin at x=100, y=150, spans 400 px to the right and 100 px up and down,
    ''' and screen y is negated so larger amounts sit higher. For example, with line_x_rate 3000 a
    ''' value of 1500 maps to 1500*400/3000+100 = 300.
    ''' </summary>
    Private Sub rireki_graph_syushi_sub()
        Dim kaisu As Integer
        Dim kaisu_s As String
        ' Only indices 1 to 3 are used, one per button, so a hover number can index the array
        ' directly.
        Dim bsc(3) As Brush
        Dim bufGrf = mybuffer_temp2

        ' Must come first: it sets line_x_rate, line_y_rate and the dot rates read by every
        ' coordinate below.
        Call grf_initial_syushi()

        ' Each title is drawn twice, one pixel apart, so the darker copy shows as a shadow.
        bufGrf.DrawString("グラフ", font_14, Brushes.Purple, 3, 12 + hyouji_y)
        bufGrf.DrawString("グラフ", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
        bufGrf.DrawString("収支金額", font_14, Brushes.Blue, 153, 12 + hyouji_y)
        bufGrf.DrawString("収支金額", font_14, Brushes.Aqua, 152, 11 + hyouji_y)

        Call graph_keisen()

        bufGrf.DrawString(Space(8) & "0回転", font_9, Brushes.DeepPink, 15, 260 + hyouji_y)
        ' Axis labels are right-aligned by padding to 9 characters: the x axis shows half and all
        ' of line_x_rate, and the y labels at 50, 100, 200 and 250 show +rate, +rate/2, -rate/2
        ' and -rate around the zero line at 150.
        kaisu = CInt(line_x_rate / 2)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "回転", font_9, Brushes.DeepPink, 215, 260 + hyouji_y)
        kaisu = CInt(line_x_rate)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "回転", font_9, Brushes.DeepPink, 415, 260 + hyouji_y)
        kaisu = CInt(line_y_rate)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "円", font_9, Brushes.Aqua, 20, 50 + hyouji_y)
        kaisu = CInt(line_y_rate / 2)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "円", font_9, Brushes.Aqua, 20, 100 + hyouji_y)
        kaisu = CInt(line_y_rate / 2 * -1)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "円", font_9, Brushes.Aqua, 20, 200 + hyouji_y)
        kaisu = CInt(line_y_rate * -1)
        kaisu_s = kaisu.ToString("#,0")
        bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(9) & kaisu_s, 9) & "円", font_9, Brushes.Aqua, 20, 250 + hyouji_y)
        bufGrf.DrawString("0円", font_9, Brushes.Aqua, 69, 150 + hyouji_y)


        Dim myPenG As Pen = New Pen(Color.White, 1)
        myPenG.DashStyle = Drawing2D.DashStyle.Dash
        line_x1 = 100
        line_y1 = 150
        ' Each row adds two dashed segments: from the previous point to the column 11 amount at
        ' the row's x, then a vertical jump to the column 10 amount at the same x. The next row
        ' starts from that column 10 point.
        For i = 1 To rireki_hyouji_cnt
            line_x2 = CInt(Val(rireki_hyouji_table(i, 4)) * line_x_dot_rate) + 100
            line_y2 = CInt(Val(rireki_hyouji_table(i, 11)) * line_y_dot_rate) * -1 + 150
            line_x3 = line_x2
            line_y3 = CInt(Val(rireki_hyouji_table(i, 10)) * line_y_dot_rate) * -1 + 150
            bufGrf.DrawLine(myPenG, line_x1, line_y1 + hyouji_y, line_x2, line_y2 + hyouji_y)
            bufGrf.DrawLine(myPenG, line_x2, line_y2 + hyouji_y, line_x3, line_y3 + hyouji_y)
            line_x1 = line_x3
            line_y1 = line_y3
        Next

        ' Closes the path at the current spin total, using kingaku_sa when atari_no is 0 and
        ' totsunyu_kingaku otherwise.
        line_x2 = CInt(kaitensu_total * line_x_dot_rate) + 100
        If atari_no = 0 Then
            line_y2 = CInt(kingaku_sa * line_y_dot_rate) * -1 + 150
        Else
            line_y2 = CInt(totsunyu_kingaku * line_y_dot_rate) * -1 + 150
        End If
        bufGrf.DrawLine(myPenG, line_x1, line_y1 + hyouji_y, line_x2, line_y2 + hyouji_y)
        myPenG.Dispose()

        ' Second pass over the rows, so icons and numbers are painted over the dashed path.
        For i = 1 To rireki_hyouji_cnt
            line_x3 = CInt(Val(rireki_hyouji_table(i, 4)) * line_x_dot_rate) + 100

            line_y3 = CInt(Val(rireki_hyouji_table(i, 10)) * line_y_dot_rate) * -1 + 150
            ' An icon is drawn only when column 6 is 1 or 2, picked by that value and meian_no and
            ' centred on the point. Above 5000 spins it shrinks from 14x11 to 7x5.
            If Val(rireki_hyouji_table(i, 6)) = 1 Or Val(rireki_hyouji_table(i, 6)) = 2 Then
                If kaitensu_total > 5000 Then
                    bufGrf.DrawImage(bitmap_rireki_egara(Val(rireki_hyouji_table(i, 6)), meian_no), line_x3 - 3, line_y3 - 2 + hyouji_y, 7, 5)
                Else
                    bufGrf.DrawImage(bitmap_rireki_egara(Val(rireki_hyouji_table(i, 6)), meian_no), line_x3 - 7, line_y3 - 5 + hyouji_y, 14, 11)
                End If
            End If

            ' A nonzero column 12 is printed right-aligned in 7 characters, placed just left of
            ' and below the column 11 point.
            If CInt(Val(rireki_hyouji_table(i, 12))) <> 0 Then
                line_x3 = CInt(Val(rireki_hyouji_table(i, 4)) * line_x_dot_rate) + 100
                line_y3 = CInt(Val(rireki_hyouji_table(i, 11)) * line_y_dot_rate) * -1 + 150
                kaisu = rireki_hyouji_table(i, 12)
                kaisu_s = kaisu.ToString("#,0")
                bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(7) & kaisu_s, 7), font_9, Brushes.White, line_x3 - 41, line_y3 + 1 + hyouji_y)
            End If
        Next

        ' Labels the in-progress amount at the path's end point, whose y uses the same atari_no
        ' choice as the closing segment.
        If kingaku_tsuika <> 0 Then
            line_x3 = CInt(kaitensu_total * line_x_dot_rate) + 100
            If atari_no = 0 Then
                line_y3 = CInt(kingaku_sa * line_y_dot_rate) * -1 + 150
            Else
                line_y3 = CInt(totsunyu_kingaku * line_y_dot_rate) * -1 + 150
            End If
            kaisu = kingaku_tsuika
            kaisu_s = kaisu.ToString("#,0")
            bufGrf.DrawString(Microsoft.VisualBasic.Right(Space(7) & kaisu_s, 7), font_9, Brushes.White, line_x3 - 41, line_y3 + 1 + hyouji_y)
        End If

        ' Button faces sit at x = 260, 370 and 480, spaced 110 px, with a purple copy one pixel
        ' lower-right as a shadow. The hovered button (mousemove_pic_panel_no23 from 1 to 3) is
        ' lighter.
        For j = 1 To 3
            bsc(j) = Brushes.DeepPink
        Next
        If mousemove_pic_panel_no23 > 0 Then
            bsc(mousemove_pic_panel_no23) = Brushes.HotPink
        End If
        For j = 0 To 2
            bufGrf.FillRectangle(Brushes.Purple, 261 + (j * 110), 315 + hyouji_y, 100, 29)
            bufGrf.FillRectangle(bsc(j + 1), 260 + (j * 110), 314 + hyouji_y, 100, 29)
        Next


        ' Text colours are inverted for the hovered button so it stays readable on the lighter
        ' face.
        For j = 1 To 3
            bsc(j) = Brushes.White
        Next
        If mousemove_pic_panel_no23 > 0 Then
            bsc(mousemove_pic_panel_no23) = Brushes.Black
        End If
        bufGrf.DrawString("コイン枚数", font_14, bsc(1), 261, 318 + hyouji_y)
        bufGrf.DrawString("データ", font_14, bsc(2), 371, 318 + hyouji_y)
        bufGrf.DrawString("ゲーム画面", font_14, bsc(3), 481, 318 + hyouji_y)

        ' While flg_hyouji_brink is 1, a double white outline marks button rireki_grf_no, for
        ' example 2 gives x = 260+110 = 370.
        If flg_hyouji_brink = 1 Then
            bufGrf.DrawRectangle(Pens.White, 260 + ((rireki_grf_no - 1) * 110), 314 + hyouji_y, 100, 30)
            bufGrf.DrawRectangle(Pens.White, 261 + ((rireki_grf_no - 1) * 110), 315 + hyouji_y, 98, 28)
        End If

        ' Only the local reference is cleared; the buffer itself stays with mybuffer_temp2.
        bufGrf = Nothing
    End Sub
    ''' <summary>
    ''' Sets the scale for the coin graph from columns 4 (x) and 2 and 7 (y), plus the current coin
    ''' count. line_y_max holds the largest absolute value, so a value of -2300 against a max of
    ''' 1000 passes the negative check and sets the max to 2300.
    ''' </summary>
    Private Sub grf_initial_coin()
        line_x_max = 0
        line_y_max = 0
        For i As Integer = 1 To rireki_hyouji_cnt
            If Val(rireki_hyouji_table(i, 4)) > line_x_max Then
                ' Val decides the comparison but Integer.Parse produces the stored value, so cell
                ' text that is not a plain integer throws here.
                line_x_max = Integer.Parse(rireki_hyouji_table(i, 4))
            End If
            If Val(rireki_hyouji_table(i, 2)) > line_y_max Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 2))
            End If
            If Val(rireki_hyouji_table(i, 2)) < line_y_max * -1 Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 2)) * -1
            End If
            If Val(rireki_hyouji_table(i, 7)) > line_y_max Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 7))
            End If
            If Val(rireki_hyouji_table(i, 7)) < line_y_max * -1 Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 7)) * -1
            End If
        Next

        If kaitensu_total > line_x_max Then
            line_x_max = kaitensu_total
        End If
        ' The current position is counted too, so the scale includes the last point drawn.
        If atari_no = 0 Then
            If maisu_coin > line_y_max Then
                line_y_max = maisu_coin
            End If
            If maisu_coin < line_y_max * -1 Then
                line_y_max = maisu_coin * -1
            End If
        Else
            If totsunyu_maisu > line_y_max Then
                line_y_max = totsunyu_maisu
            End If
            If totsunyu_maisu < line_y_max * -1 Then
                line_y_max = totsunyu_maisu * -1
            End If
        End If


        ' Rounds to the nearest thousand and adds one thousand: 2300 gives 3000 and 2600 gives
        ' 4000. Because Math.Round rounds halves to even, 2500 gives 3000. The rate always exceeds
        ' the max by at least 500 and is at least 1000, so the dot rates never divide by zero.
        line_x_rate = (Math.Round((line_x_max / 1000)) + 1) * 1000
        line_y_rate = (Math.Round((line_y_max / 1000)) + 1) * 1000
        line_x_dot_rate = 400 / line_x_rate
        line_y_dot_rate = 100 / line_y_rate

    End Sub

    ''' <summary>
    ''' Same scaling as grf_initial_coin but over columns 10 and 11 and kingaku_sa or
    ''' totsunyu_kingaku, matching what rireki_graph_syushi_sub plots.
    ''' </summary>
    Private Sub grf_initial_syushi()
        line_x_max = 0
        line_y_max = 0
        For i As Integer = 1 To rireki_hyouji_cnt
            If Val(rireki_hyouji_table(i, 4)) > line_x_max Then
                line_x_max = Integer.Parse(rireki_hyouji_table(i, 4))
            End If
            If Val(rireki_hyouji_table(i, 10)) > line_y_max Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 10))
            End If
            If Val(rireki_hyouji_table(i, 10)) < line_y_max * -1 Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 10)) * -1
            End If
            If Val(rireki_hyouji_table(i, 11)) > line_y_max Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 11))
            End If
            If Val(rireki_hyouji_table(i, 11)) < line_y_max * -1 Then
                line_y_max = Integer.Parse(rireki_hyouji_table(i, 11)) * -1
            End If
        Next

        If kaitensu_total > line_x_max Then
            line_x_max = kaitensu_total
        End If
        If atari_no = 0 Then
            If kingaku_sa > line_y_max Then
                line_y_max = kingaku_sa
            End If
            If kingaku_sa < line_y_max * -1 Then
                line_y_max = kingaku_sa * -1
            End If
        Else
            If totsunyu_kingaku > line_y_max Then
                line_y_max = totsunyu_kingaku
            End If
            If totsunyu_kingaku < line_y_max * -1 Then
                line_y_max = totsunyu_kingaku * -1
            End If
        End If


        line_x_rate = (Math.Round((line_x_max / 1000)) + 1) * 1000
        line_y_rate = (Math.Round((line_y_max / 1000)) + 1) * 1000
        line_x_dot_rate = 400 / line_x_rate
        line_y_dot_rate = 100 / line_y_rate

    End Sub
    ''' <summary>
    ''' Grid lines run every 25 px between y 50 and 250. The labelled levels start at x=90 as tick
    ''' marks, and the verticals at x 300 and 500 extend to 260 beside the x-axis labels. The zero
    ''' axes at x=100 and y=150 are drawn last in a brighter blue so they overlay the grid.
    ''' </summary>
    Private Sub graph_keisen()
        Dim bufGrf = mybuffer_temp2
        bufGrf.DrawLine(Pens.SteelBlue, 90, 50 + hyouji_y, 500, 50 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 100, 75 + hyouji_y, 500, 75 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 90, 100 + hyouji_y, 500, 100 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 100, 125 + hyouji_y, 500, 125 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 100, 175 + hyouji_y, 500, 175 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 90, 200 + hyouji_y, 500, 200 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 100, 225 + hyouji_y, 500, 225 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 90, 250 + hyouji_y, 500, 250 + hyouji_y)

        bufGrf.DrawLine(Pens.SteelBlue, 200, 50 + hyouji_y, 200, 250 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 300, 50 + hyouji_y, 300, 260 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 400, 50 + hyouji_y, 400, 250 + hyouji_y)
        bufGrf.DrawLine(Pens.SteelBlue, 500, 50 + hyouji_y, 500, 260 + hyouji_y)

        bufGrf.DrawLine(Pens.DeepSkyBlue, 100, 50 + hyouji_y, 100, 260 + hyouji_y)
        bufGrf.DrawLine(Pens.DeepSkyBlue, 90, 150 + hyouji_y, 500, 150 + hyouji_y)

    End Sub
    ''' <summary>
    ''' Draws the exit choices (save, don't save, cancel), lightening the button under
    ''' mousemove_pic_panel_no3 and outlining button syuryou_no while flg_hyouji_brink is 1. When
    ''' atari_no is 1 or 2 it adds a note that saving records the state before the bonus. Flush then
    ''' pushes any pending drawing on the buffer.
    ''' </summary>
    Private Sub pic_panel_Paint_panel_no_3()
        Dim bsc(3) As Brush
        Dim bufGrf = mybuffer_temp2
        For j = 1 To 3
            bsc(j) = Brushes.DeepPink
        Next
        If mousemove_pic_panel_no3 > 0 Then
            bsc(mousemove_pic_panel_no3) = Brushes.HotPink
        End If
        For j = 0 To 2
            bufGrf.FillRectangle(Brushes.Purple, 151 + (j * 110), 151 + hyouji_y, 100, 29)
            bufGrf.FillRectangle(bsc(j + 1), 150 + (j * 110), 150 + hyouji_y, 100, 29)
        Next


        For j = 1 To 3
            bsc(j) = Brushes.White
        Next
        If mousemove_pic_panel_no3 > 0 Then
            bsc(mousemove_pic_panel_no3) = Brushes.Black
        End If
        bufGrf.DrawString("終了", font_14, Brushes.Purple, 3, 12 + hyouji_y)
        bufGrf.DrawString("終了", font_14, Brushes.Magenta, 2, 11 + hyouji_y)
        bufGrf.DrawString("保存する", font_14, bsc(1), 151, 153 + hyouji_y)
        bufGrf.DrawString("保存しない", font_14, bsc(2), 261, 153 + hyouji_y)
        bufGrf.DrawString("キャンセル", font_14, bsc(3), 371, 153 + hyouji_y)

        Select Case atari_no
            Case 1
                bufGrf.DrawString("ビッグボーナス前の状態で保存されます。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
            Case 2
                bufGrf.DrawString("レギュラーボーナス前の状態で保存されます。", font_9, Brushes.HotPink, 151, 191 + hyouji_y)
        End Select

        If flg_hyouji_brink = 1 Then
            bufGrf.DrawRectangle(Pens.White, 150 + ((syuryou_no - 1) * 110), 150 + hyouji_y, 100, 30)
            bufGrf.DrawRectangle(Pens.White, 151 + ((syuryou_no - 1) * 110), 151 + hyouji_y, 98, 28)
        End If
        bufGrf.Flush()
        bufGrf = Nothing
    End Sub

End Class
