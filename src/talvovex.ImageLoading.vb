' Builds the form's in-memory sprite bitmaps: digital and counter digits, four coloured panels
' with tray and outlet crops, history pictures, the coin-insert part, stop buttons, coins, start
' balls and LEDs. Most groups use the same steps. A reusable scratch bitmap receives a resource
' scaled to a fixed size, and a copy of it goes into a form-level array. A second pass then paints
' bitmap_back1 over each copy, with its alpha scaled by meian_suchi(b) through the shared
' color_matrix and image_attributes, and finally a key colour from a sampled pixel is made
' transparent. The last index b (0 or 1) selects the meian_suchi factor, and later blocks read
' arrays that earlier blocks filled.
Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The method only assigns into existing arrays. bitmap_back1, meian_suchi, color_matrix and
    ''' image_attributes must already exist, and each array must already have the bounds used below,
    ''' for example (16, 1) for bitmap_digital_su and (3, 1, 1) for bitmap_stop_button.
    ''' </summary>
    Private Sub image_yomikomi()
        ' Every digital digit resource is scaled by DrawImage to exactly 32x20, whatever its own
        ' size.
        Dim x_size As Integer = 32
        Dim y_size As Integer = 20
        'デジタル数字 ファイルから読み込み
        Dim bitmap_tmp As New Bitmap(x_size, y_size, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp As Graphics = Graphics.FromImage(bitmap_tmp)
        ' At this stage both b slots receive identical images. For indices 0 to 15 nothing later
        ' makes them differ, because only index 16 goes through a brightness pass.
        For b = 0 To 1
            For a = 0 To 16
                ' Index a maps to the resource with the same number, digital0 to digital16, which
                ' gives 17 entries.
                Select Case a
                    Case 0
                        graphics_tmp.DrawImage(My.Resources.digital0, 0, 0, x_size, y_size)
                    Case 1
                        graphics_tmp.DrawImage(My.Resources.digital1, 0, 0, x_size, y_size)
                    Case 2
                        graphics_tmp.DrawImage(My.Resources.digital2, 0, 0, x_size, y_size)
                    Case 3
                        graphics_tmp.DrawImage(My.Resources.digital3, 0, 0, x_size, y_size)
                    Case 4
                        graphics_tmp.DrawImage(My.Resources.digital4, 0, 0, x_size, y_size)
                    Case 5
                        graphics_tmp.DrawImage(My.Resources.digital5, 0, 0, x_size, y_size)
                    Case 6
                        graphics_tmp.DrawImage(My.Resources.digital6, 0, 0, x_size, y_size)
                    Case 7
                        graphics_tmp.DrawImage(My.Resources.digital7, 0, 0, x_size, y_size)
                    Case 8
                        graphics_tmp.DrawImage(My.Resources.digital8, 0, 0, x_size, y_size)
                    Case 9
                        graphics_tmp.DrawImage(My.Resources.digital9, 0, 0, x_size, y_size)
                    Case 10
                        graphics_tmp.DrawImage(My.Resources.digital10, 0, 0, x_size, y_size)
                    Case 11
                        graphics_tmp.DrawImage(My.Resources.digital11, 0, 0, x_size, y_size)
                    Case 12
                        graphics_tmp.DrawImage(My.Resources.digital12, 0, 0, x_size, y_size)
                    Case 13
                        graphics_tmp.DrawImage(My.Resources.digital13, 0, 0, x_size, y_size)
                    Case 14
                        graphics_tmp.DrawImage(My.Resources.digital14, 0, 0, x_size, y_size)
                    Case 15
                        graphics_tmp.DrawImage(My.Resources.digital15, 0, 0, x_size, y_size)
                    Case 16
                        graphics_tmp.DrawImage(My.Resources.digital16, 0, 0, x_size, y_size)
                End Select
                ' New Bitmap(bitmap_tmp) snapshots the scratch, so the next pass can redraw over
                ' bitmap_tmp without touching stored entries. Each pass draws over the full 32x20
                ' area.
                bitmap_digital_su(a, b) = New Bitmap(bitmap_tmp)
            Next
        Next
        ' The stored copies are separate bitmaps, so the scratch bitmap and its Graphics can be
        ' released here.
        bitmap_tmp.Dispose()
        graphics_tmp.Dispose()
        'デジタル数字を透過に
        For b = 0 To 1
            ' Only indices 0 to 15 are keyed, so index 16 stays opaque. It is the base of the mask
            ' built in the next block.
            For a = 0 To 15
                ' The top-left pixel is taken as the background colour. MakeTransparent clears
                ' every pixel of exactly that colour, so any digit pixel that matches it
                ' disappears as well.
                Dim col As Color = bitmap_digital_su(a, b).GetPixel(0, 0)
                bitmap_digital_su(a, b).MakeTransparent(col)
            Next
        Next
        'デジタル数字マスク作成（色＝背景）
        Dim bitmap_tmp2 As New Bitmap(x_size, y_size, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp2 As Graphics = Graphics.FromImage(bitmap_tmp2)
        With graphics_tmp2
            For b = 0 To 1
                ' Each pass starts from slot (16, 0). Slot 0 is overwritten at the end of the b =
                ' 0 pass, so the b = 1 pass blends an image that was already blended with
                ' meian_suchi(0).
                .DrawImage(bitmap_digital_su(16, 0), 0, 0, x_size, y_size)
                ' Only the diagonal is written. Red, green and blue pass through unchanged,
                ' Matrix33 scales alpha by meian_suchi(b), and Matrix44 is the homogeneous term.
                ' The matrix is rewritten and applied again on every pass because color_matrix and
                ' image_attributes are shared.
                With color_matrix
                    .Matrix00 = 1
                    .Matrix11 = 1
                    .Matrix22 = 1
                    .Matrix33 = meian_suchi(b)
                    .Matrix44 = 1
                End With
                image_attributes.SetColorMatrix(color_matrix)
                ' The destination is 602x980 at the origin but the scratch is only 32x20, so only
                ' the top-left 32x20 of bitmap_back1 lands on it. Where bitmap_back1 is opaque, a
                ' factor of 0.25 leaves each pixel three quarters digit image and one quarter
                ' background.
                .DrawImage(bitmap_back1, New Rectangle(0, 0, 602, 980), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                ' Because of the chained input, slot 1 keeps (1 − f0)(1 − f1) of the original
                ' digit. With both factors at 0.5, only a quarter of the digit remains.
                bitmap_digital_su(16, b) = New Bitmap(bitmap_tmp2)
            Next
        End With
        bitmap_tmp2.Dispose()
        graphics_tmp2.Dispose()
        'カウンター用デジタル数字
        Dim x_size_d As Integer = 8
        Dim y_size_d As Integer = 11
        Dim bitmap_tmp3 As New Bitmap(x_size_d, y_size_d, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp3 As Graphics = Graphics.FromImage(bitmap_tmp3)
        With graphics_tmp3
            For b = 0 To 1
                ' No brightness or transparency step follows for the counter digits, so their b =
                ' 0 and b = 1 entries are identical.
                For a = 0 To 11
                    For c = 1 To 2
                        Select Case c
                            Case 1
                                Select Case a
                                    Case 0
                                        .DrawImage(My.Resources.counter0, 0, 0, x_size_d, y_size_d)
                                    Case 1
                                        .DrawImage(My.Resources.counter1, 0, 0, x_size_d, y_size_d)
                                    Case 2
                                        .DrawImage(My.Resources.counter2, 0, 0, x_size_d, y_size_d)
                                    Case 3
                                        .DrawImage(My.Resources.counter3, 0, 0, x_size_d, y_size_d)
                                    Case 4
                                        .DrawImage(My.Resources.counter4, 0, 0, x_size_d, y_size_d)
                                    Case 5
                                        .DrawImage(My.Resources.counter5, 0, 0, x_size_d, y_size_d)
                                    Case 6
                                        .DrawImage(My.Resources.counter6, 0, 0, x_size_d, y_size_d)
                                    Case 7
                                        .DrawImage(My.Resources.counter7, 0, 0, x_size_d, y_size_d)
                                    Case 8
                                        .DrawImage(My.Resources.counter8, 0, 0, x_size_d, y_size_d)
                                    Case 9
                                        .DrawImage(My.Resources.counter9, 0, 0, x_size_d, y_size_d)
                                    Case 10
                                        .DrawImage(My.Resources.counter10, 0, 0, x_size_d, y_size_d)
                                    Case 11
                                        .DrawImage(My.Resources.counter11, 0, 0, x_size_d, y_size_d)
                                End Select
                            Case 2
                                Select Case a
                                    Case 0
                                        .DrawImage(My.Resources.counter0white, 0, 0, x_size_d, y_size_d)
                                    Case 1
                                        .DrawImage(My.Resources.counter1white, 0, 0, x_size_d, y_size_d)
                                    Case 2
                                        .DrawImage(My.Resources.counter2white, 0, 0, x_size_d, y_size_d)
                                    Case 3
                                        .DrawImage(My.Resources.counter3white, 0, 0, x_size_d, y_size_d)
                                    Case 4
                                        .DrawImage(My.Resources.counter4white, 0, 0, x_size_d, y_size_d)
                                    Case 5
                                        .DrawImage(My.Resources.counter5white, 0, 0, x_size_d, y_size_d)
                                    Case 6
                                        .DrawImage(My.Resources.counter6white, 0, 0, x_size_d, y_size_d)
                                    Case 7
                                        .DrawImage(My.Resources.counter7white, 0, 0, x_size_d, y_size_d)
                                    Case 8
                                        .DrawImage(My.Resources.counter8white, 0, 0, x_size_d, y_size_d)
                                    Case 9
                                        .DrawImage(My.Resources.counter9white, 0, 0, x_size_d, y_size_d)
                                    Case 10
                                        .DrawImage(My.Resources.counter10white, 0, 0, x_size_d, y_size_d)
                                    Case 11
                                        .DrawImage(My.Resources.counter11white, 0, 0, x_size_d, y_size_d)
                                End Select
                        End Select
                        ' Each (a, c, b) gets its own snapshot while the 8x11 scratch is reused
                        ' for the next resource.
                        bitmap_counter_digital_su(a, c, b) = New Bitmap(bitmap_tmp3)
                    Next
                Next
            Next
        End With
        bitmap_tmp3.Dispose()
        graphics_tmp3.Dispose()
        '========================================
        'ファイルから読み込み　パネル
        Dim x_size_b As Integer = 602
        Dim y_size_b As Integer = 980
        Dim bitmap_tmp4 As New Bitmap(x_size_b, y_size_b, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp4 As Graphics = Graphics.FromImage(bitmap_tmp4)
        With graphics_tmp4
            For b = 0 To 1
                ' Colour index order is white, yellow, red, blue. The coin-insert images use the
                ' same order, and the tray and outlet crops inherit it.
                For a = 0 To 3
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.panel_white_a, 0, 0, x_size_b, y_size_b)
                        Case 1
                            .DrawImage(My.Resources.panel_yellow_a, 0, 0, x_size_b, y_size_b)
                        Case 2
                            .DrawImage(My.Resources.panel_red_a, 0, 0, x_size_b, y_size_b)
                        Case 3
                            .DrawImage(My.Resources.panel_blue_a, 0, 0, x_size_b, y_size_b)
                    End Select
                    bitmap_panel(a, b) = New Bitmap(bitmap_tmp4)
                Next
            Next
        End With
        bitmap_tmp4.Dispose()
        graphics_tmp4.Dispose()
        '背景色黒
        bitmap_back2.FillRectangle(Brushes.Black, 0, 0, x_size_b, y_size_b)
        '========================================
        'パネル画像を明度変更
        Dim bitmap_tmp14 As New Bitmap(x_size_b, y_size_b, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp14 As Graphics = Graphics.FromImage(bitmap_tmp14)
        With graphics_tmp14
            For b = 0 To 1
                For a = 0 To 3
                    ' Always reads slot b = 0. That slot is replaced during the b = 0 pass, so the
                    ' b = 1 panel is blended twice, first with meian_suchi(0) and then with
                    ' meian_suchi(1).
                    .DrawImage(bitmap_panel(a, 0), 0, 0, x_size_b, y_size_b)
                    With color_matrix
                        .Matrix00 = 1
                        .Matrix11 = 1
                        .Matrix22 = 1
                        .Matrix33 = meian_suchi(b)
                        .Matrix44 = 1
                    End With
                    image_attributes.SetColorMatrix(color_matrix)
                    ' Here bitmap_back1 is drawn 1:1 over the whole panel, because the panel and
                    ' the source area are the same size.
                    .DrawImage(bitmap_back1, New Rectangle(0, 0, 602, 980), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                    bitmap_panel(a, b) = New Bitmap(bitmap_tmp14)
                Next
            Next
        End With
        bitmap_tmp14.Dispose()
        graphics_tmp14.Dispose()
        '========================================
        'オートトレー書き込み済みパネル差分
        Dim x_size_t As Integer = 100
        Dim y_size_t As Integer = 50
        For b = 0 To 1
            For a = 0 To 3

                ' A fresh bitmap is created per entry and drawn into directly, so no scratch
                ' snapshot is needed here.
                bitmap_tray(a, b) = New Bitmap(x_size_t, y_size_t, Imaging.PixelFormat.Format32bppRgb)
                Dim graphics_tmp9 As Graphics = Graphics.FromImage(bitmap_tray(a, b))
                ' Drawing the 602x980 panel at (-275, -871) leaves panel pixels x 275–374 and y
                ' 871–920 in the bitmap. The crop comes from the brightness-adjusted panel with
                ' the same colour and b.
                graphics_tmp9.DrawImage(bitmap_panel(a, b), -275, -871, x_size_b, y_size_b)
                graphics_tmp9.Dispose()

            Next
        Next
        'O.D出口書き込み済みパネル差分
        For b = 0 To 3
            For a = 0 To 1
                ' The indices are (colour, b), as in bitmap_tray, even though the loop variable
                ' names are swapped. Offset (-275, -782) crops panel pixels x 275–374 and y
                ' 782–831.
                bitmap_haraidashiguchi(b, a) = New Bitmap(x_size_t, y_size_t, Imaging.PixelFormat.Format32bppRgb)
                Dim graphics_tmp11 As Graphics = Graphics.FromImage(bitmap_haraidashiguchi(b, a))
                graphics_tmp11.DrawImage(bitmap_panel(b, a), -275, -782, x_size_b, y_size_b)
                graphics_tmp11.Dispose()
            Next
        Next
        ' History pictures are 14x11. They are stored at a = 1 (rireki7) and a = 2 (rirekiuma),
        ' and index 0 is not filled. No brightness or transparency step follows.
        Dim x_size_i As Integer = 14
        Dim y_size_i As Integer = 11
        '履歴　絵柄
        Dim bitmap_tmp7 As New Bitmap(x_size_i, y_size_i, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp7 As Graphics = Graphics.FromImage(bitmap_tmp7)
        With graphics_tmp7
            For b = 0 To 1
                For a = 1 To 2
                    Select Case a
                        Case 1
                            .DrawImage(My.Resources.rireki7, 0, 0, x_size_i, y_size_i)
                        Case 2
                            .DrawImage(My.Resources.rirekiuma, 0, 0, x_size_i, y_size_i)
                    End Select
                    bitmap_rireki_egara(a, b) = New Bitmap(bitmap_tmp7)
                Next
            Next
        End With
        bitmap_tmp7.Dispose()
        graphics_tmp7.Dispose()
        '========================================
        '硬貨投入部
        Dim x_size_ct As Integer = 120
        Dim y_size_ct As Integer = 51
        '硬貨投入部　読み込み
        Dim bitmap_tmp10 As New Bitmap(x_size_ct, y_size_ct, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp10 As Graphics = Graphics.FromImage(bitmap_tmp10)
        With graphics_tmp10
            For b = 0 To 1
                For a = 0 To 3
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.cointounyu_white_a, 0, 0, x_size_ct, y_size_ct)
                        Case 1
                            .DrawImage(My.Resources.cointounyu_yellow_a, 0, 0, x_size_ct, y_size_ct)
                        Case 2
                            .DrawImage(My.Resources.cointounyu_red_a, 0, 0, x_size_ct, y_size_ct)
                        Case 3
                            .DrawImage(My.Resources.cointounyu_blue_a, 0, 0, x_size_ct, y_size_ct)
                    End Select
                    bitmap_coin_tounyu(a, b) = New Bitmap(bitmap_tmp10)
                Next
            Next
        End With
        bitmap_tmp10.Dispose()
        graphics_tmp10.Dispose()
        '========================================
        '硬貨投入部明度変更
        Dim bitmap_tmp13 As New Bitmap(x_size_ct, y_size_ct, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp13 As Graphics = Graphics.FromImage(bitmap_tmp13)
        With graphics_tmp13
            For b = 0 To 1
                For a = 0 To 3
                    ' Reads bitmap_coin_tounyu(a, b) itself, so each b slot blends a fresh copy of
                    ' the load exactly once.
                    .DrawImage(bitmap_coin_tounyu(a, b), 0, 0, x_size_ct, y_size_ct)
                    With color_matrix
                        .Matrix00 = 1
                        .Matrix11 = 1
                        .Matrix22 = 1
                        .Matrix33 = meian_suchi(b)
                        .Matrix44 = 1
                    End With
                    image_attributes.SetColorMatrix(color_matrix)
                    ' Unlike the panel and digit passes, the whole 602x980 bitmap_back1 is scaled
                    ' down into the 120x51 destination rather than clipped to its corner.
                    .DrawImage(bitmap_back1, New Rectangle(0, 0, x_size_ct, y_size_ct), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                    bitmap_coin_tounyu(a, b) = New Bitmap(bitmap_tmp13)
                Next
            Next
        End With
        bitmap_tmp13.Dispose()
        graphics_tmp13.Dispose()
        '========================================
        '硬貨投入部を透過
        For b = 0 To 1
            For a = 0 To 3
                ' The key colour is sampled at (30, 0) on the top row rather than at the corner
                ' pixel used by the other groups.
                Dim col As Color = bitmap_coin_tounyu(a, b).GetPixel(30, 0)
                bitmap_coin_tounyu(a, b).MakeTransparent(col)
            Next
        Next
        '========================================
        '硬貨投入部　下半分
        Dim x_size_cts As Integer = x_size_ct
        ' The lower part is 28 rows high at the full 120-pixel width.
        Dim y_size_cts As Integer = 28
        For b = 0 To 1
            For a = 0 To 3
                bitmap_coin_tounyu_shita(a, b) = New Bitmap(x_size_cts, y_size_cts, Imaging.PixelFormat.Format32bppRgb)
                Dim graphics_tmp5 As Graphics = Graphics.FromImage(bitmap_coin_tounyu_shita(a, b))
                ' Drawing the 51-row image at y = -23 keeps rows 23 to 50, the bottom 28 rows.
                ' This runs after keying, so transparent source pixels leave the new bitmap's own
                ' content showing.
                graphics_tmp5.DrawImage(bitmap_coin_tounyu(a, b), 0, -23, x_size_ct, 51)
                graphics_tmp5.Dispose()
            Next
        Next
        '========================================
        'ストップボタン（青色）
        Dim x_size_s As Integer = 48
        Dim y_size_s As Integer = 49
        Dim bitmap_tmp6 As New Bitmap(x_size_s, y_size_s, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp6 As Graphics = Graphics.FromImage(bitmap_tmp6)
        With graphics_tmp6
            For b = 0 To 1
                For a = 0 To 1
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.stop_button_1_a, 0, 0, x_size_s, y_size_s)
                        Case 1
                            .DrawImage(My.Resources.stop_button_2_a, 0, 0, x_size_s, y_size_s)
                    End Select
                    bitmap_stop_button(1, a, b) = New Bitmap(bitmap_tmp6)
                Next
            Next

        End With
        bitmap_tmp6.Dispose()
        graphics_tmp6.Dispose()
        'ストップボタン　白や黄色
        For b = 0 To 1
            For a = 2 To 3
                For c = 0 To 1
                    ' Slots 2 and 3 start as copies of slot 1, so all three first-index entries
                    ' are identical before blending. First index 0 is not filled by this method.
                    bitmap_stop_button(a, c, b) = New Bitmap(bitmap_stop_button(1, c, b))
                Next
            Next
        Next
        'ストップボタン明度変更
        Dim bitmap_tmp15 As New Bitmap(x_size_s, y_size_s, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp15 As Graphics = Graphics.FromImage(bitmap_tmp15)
        With graphics_tmp15
            For b = 0 To 1
                For c = 0 To 1
                    For a = 1 To 3
                        ' Each (a, c, b) reads its own entry, so every variant is blended once and
                        ' bitmap_back1 is scaled into 48x49.
                        .DrawImage(bitmap_stop_button(a, c, b), 0, 0, x_size_s, y_size_s)
                        With color_matrix
                            .Matrix00 = 1
                            .Matrix11 = 1
                            .Matrix22 = 1
                            .Matrix33 = meian_suchi(b)
                            .Matrix44 = 1
                        End With
                        image_attributes.SetColorMatrix(color_matrix)
                        .DrawImage(bitmap_back1, New Rectangle(0, 0, x_size_s, y_size_s), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                        bitmap_stop_button(a, c, b) = New Bitmap(bitmap_tmp15)
                    Next
                Next
            Next
        End With
        bitmap_tmp15.Dispose()
        graphics_tmp15.Dispose()
        'ストップボタンマスク作成（色＝背景）
        For b = 0 To 1
            For c = 0 To 1
                For a = 1 To 3
                    ' Keyed on the corner pixel of the already-blended image.
                    Dim col As Color = bitmap_stop_button(a, c, b).GetPixel(0, 0)
                    bitmap_stop_button(a, c, b).MakeTransparent(col)
                Next
            Next
        Next
        '========================================
        'コイン　（青色）
        Dim x_size_co As Integer = 30
        Dim y_size_co As Integer = 30
        Dim bitmap_tmp8 As New Bitmap(x_size_co, y_size_co, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp8 As Graphics = Graphics.FromImage(bitmap_tmp8)
        With graphics_tmp8
            For b = 0 To 1
                For a = 0 To 3
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.coin_1_a, 0, 0, x_size_co, y_size_co)
                        Case 1
                            .DrawImage(My.Resources.coin_1_a, 0, 0, x_size_co, y_size_co)
                        Case 2
                            .DrawImage(My.Resources.coin_1_a, 0, 0, x_size_co, y_size_co)
                        Case 3
                            .DrawImage(My.Resources.coin_1_a, 0, 0, x_size_co, y_size_co)
                    End Select
                    bitmap_coin(a, b) = New Bitmap(bitmap_tmp8)
                Next
            Next
        End With
        bitmap_tmp8.Dispose()
        graphics_tmp8.Dispose()
        'コイン　明度変更
        Dim bitmap_tmp16 As New Bitmap(x_size_co, y_size_co, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp16 As Graphics = Graphics.FromImage(bitmap_tmp16)
        With graphics_tmp16
            For b = 0 To 1
                For a = 0 To 3
                    .DrawImage(bitmap_coin(a, b), 0, 0, x_size_co, y_size_co)
                    With color_matrix
                        .Matrix00 = 1
                        .Matrix11 = 1
                        .Matrix22 = 1
                        .Matrix33 = meian_suchi(b)
                        .Matrix44 = 1
                    End With
                    image_attributes.SetColorMatrix(color_matrix)
                    ' As with the other small sprites, all of bitmap_back1 is scaled into the
                    ' 30x30 destination.
                    .DrawImage(bitmap_back1, New Rectangle(0, 0, x_size_co, y_size_co), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                    bitmap_coin(a, b) = New Bitmap(bitmap_tmp16)
                Next
            Next
        End With
        bitmap_tmp16.Dispose()
        graphics_tmp16.Dispose()
        'コイングラフィック作成（透過色＝背景）
        For b = 0 To 1
            For a = 0 To 3
                Dim col As Color = bitmap_coin(a, b).GetPixel(0, 0)
                bitmap_coin(a, b).MakeTransparent(col)
                ' After keying, index a is rotated a × 90 degrees clockwise: 0 stays as loaded, 1
                ' turns 90, 2 turns 180 and 3 turns 270. The image is square, so its size does not
                ' change.
                Select Case a
                    Case 1
                        bitmap_coin(1, b).RotateFlip(RotateFlipType.Rotate90FlipNone)
                    Case 2
                        bitmap_coin(2, b).RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case 3
                        bitmap_coin(3, b).RotateFlip(RotateFlipType.Rotate270FlipNone)
                End Select
            Next
        Next
        '========================================
        'スタートたま　（白色）
        Dim x_size_st As Integer = 35
        Dim y_size_st As Integer = 35
        Dim bitmap_tmp17 As New Bitmap(x_size_st, y_size_st, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp17 As Graphics = Graphics.FromImage(bitmap_tmp17)
        With graphics_tmp17
            For b = 0 To 1
                For a = 0 To 1
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.start_tama_a, 0, 0, x_size_st, y_size_st)
                        Case 1
                            .DrawImage(My.Resources.start_tama_k_a, 0, 0, x_size_st, y_size_st)
                    End Select
                    bitmap_start_tama(a, b) = New Bitmap(bitmap_tmp17)
                Next
            Next
        End With
        bitmap_tmp17.Dispose()
        graphics_tmp17.Dispose()
        'スタートたま　明度変更
        Dim bitmap_tmp18 As New Bitmap(x_size_st, y_size_st, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp18 As Graphics = Graphics.FromImage(bitmap_tmp18)
        With graphics_tmp18
            For b = 0 To 1
                For a = 0 To 1
                    .DrawImage(bitmap_start_tama(a, b), 0, 0, x_size_st, y_size_st)
                    With color_matrix
                        .Matrix00 = 1
                        .Matrix11 = 1
                        .Matrix22 = 1
                        .Matrix33 = meian_suchi(b)
                        .Matrix44 = 1
                    End With
                    image_attributes.SetColorMatrix(color_matrix)
                    ' bitmap_back1 is scaled into the 35x35 destination through the alpha-scaled
                    ' attributes.
                    .DrawImage(bitmap_back1, New Rectangle(0, 0, x_size_st, y_size_st), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                    bitmap_start_tama(a, b) = New Bitmap(bitmap_tmp18)
                Next
            Next
        End With
        bitmap_tmp18.Dispose()
        graphics_tmp18.Dispose()
        'スタートたまマスク作成（色＝背景）
        For b = 0 To 1
            For a = 0 To 1
                Dim col As Color = bitmap_start_tama(a, b).GetPixel(0, 0)
                bitmap_start_tama(a, b).MakeTransparent(col)
            Next
        Next
        '========================================
        'LED発光部
        Dim x_size_g As Integer = 10
        Dim y_size_g As Integer = 10
        Dim bitmap_tmp12 As New Bitmap(x_size_g, y_size_g, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp12 As Graphics = Graphics.FromImage(bitmap_tmp12)
        With graphics_tmp12
            For b = 0 To 1
                For a = 0 To 1
                    Select Case a
                        Case 0
                            .DrawImage(My.Resources.led_2, 0, 0, x_size_g, y_size_g)
                        Case 1
                            .DrawImage(My.Resources.led_1, 0, 0, x_size_g, y_size_g)
                    End Select
                    bitmap_led(a, b) = New Bitmap(bitmap_tmp12)
                Next
            Next
        End With
        bitmap_tmp12.Dispose()
        graphics_tmp12.Dispose()
        'LED発光部　明度変更
        Dim bitmap_tmp19 As New Bitmap(x_size_g, y_size_g, Imaging.PixelFormat.Format32bppRgb)
        Dim graphics_tmp19 As Graphics = Graphics.FromImage(bitmap_tmp19)
        With graphics_tmp19
            For b = 0 To 1
                ' Only LED index 0 is blended. Index 1 keeps the raw load in both b slots.
                .DrawImage(bitmap_led(0, b), 0, 0, x_size_g, y_size_g)
                With color_matrix
                    .Matrix00 = 1
                    .Matrix11 = 1
                    .Matrix22 = 1
                    .Matrix33 = meian_suchi(b)
                    .Matrix44 = 1
                End With
                image_attributes.SetColorMatrix(color_matrix)
                .DrawImage(bitmap_back1, New Rectangle(0, 0, x_size_g, y_size_g), 0, 0, 602, 980, GraphicsUnit.Pixel, image_attributes)
                bitmap_led(0, b) = New Bitmap(bitmap_tmp19)
            Next
        End With
        bitmap_tmp19.Dispose()
        graphics_tmp19.Dispose()
        'LED発光部を透過
        For b = 0 To 1
            For a = 0 To 1
                ' Both LED images are keyed on their corner pixel, including the unblended index
                ' 1.
                Dim col As Color = bitmap_led(a, b).GetPixel(0, 0)
                bitmap_led(a, b).MakeTransparent(col)
            Next
        Next
        '========================================
    End Sub

End Class
