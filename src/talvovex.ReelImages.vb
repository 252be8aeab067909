' Prebuilds every reel frame as bitmaps held in memory. reel_sakusei_initial loads the symbol
' images. reel_sakusei_reel_hairetsu paints each reel's symbol sequence into one tall strip.
' reel_sakusei_meian fills a per-pixel darkening mask, and reel_sakusei_koma_lockbits draws the
' strip at every one-pixel scroll offset and subtracts the mask from it. The calls must run in
' that order: the strips use the loaded images, the frames use both the strips and the mask, and
' calling reel_sakusei_initial after the mask is built clears it again.
Imports System.Drawing.Imaging

Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Slots 1 to 7 of reel_egara_bmp are symbol images looked up by the codes in reel_egara, while
    ''' reel_egara_jac holds one image per reel, indexed by reel number 1 to 3.
    ''' </summary>
    Private Sub reel_sakusei_initial()
        reel_moto_no = 0
        reel_koma_name = ""
        Array.Clear(reel_koma_bitmap, 0, reel_koma_bitmap.Length)
        reel_egara_bmp(1) = My.Resources._1
        reel_egara_bmp(2) = My.Resources._2
        reel_egara_bmp(3) = My.Resources._3
        reel_egara_bmp(4) = My.Resources._4
        reel_egara_bmp(5) = My.Resources._5
        reel_egara_bmp(6) = My.Resources._6
        reel_egara_bmp(7) = My.Resources._7
        reel_egara_jac(1) = My.Resources._1jac
        reel_egara_jac(2) = My.Resources._2jac
        reel_egara_jac(3) = My.Resources._3jac
    End Sub
    Private Sub reel_sakusei_reel_hairetsu()
        With reel_gra_moto
            For reel As Integer = 1 To 3
                .Clear(Color.White)
                ' Starting at 5 and stepping down before each draw gives stops 4, 3, 2, 1, then 21
                ' down to 1, then 21 again. That makes 26 cells of 44 px, 1144 px in all, so stops
                ' near the wrap appear twice and any 21-stop window can be cut out without a seam.
                reel_moto_no = 5
                For i As Integer = 1 To 26
                    reel_moto_no -= 1
                    If reel_moto_no < 1 Then reel_moto_no = 21
                    ' A stop flagged 1 in reel_jac takes this reel's own jac image in place of its
                    ' usual symbol.
                    If reel_jac(reel, reel_moto_no) = 1 Then
                        .DrawImage(reel_egara_jac(reel), 0, (i - 1) * 44, 61, 44)
                    Else
                        .DrawImage(reel_egara_bmp(reel_egara(reel, reel_moto_no)), 0, (i - 1) * 44, 61, 44)
                    End If
                Next
                ' Each reel keeps its own copy of the finished strip in reel_bmp_moto, which the
                ' frame builder draws from.
                reel_bmp_moto(reel) = New Bitmap(reel_moto_bmp)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Mask values are amounts later subtracted from each colour channel. Set 1 starts from a base
    ''' of 190 instead of 0, so most of its pixels lose nearly all colour.
    ''' </summary>
    Private Sub reel_sakusei_meian()
        Array.Clear(reel_koma_bitmap, 0, reel_koma_bitmap.Length)
        Dim dotx1 As Double
        Dim dotx2 As Double
        Dim synuuke As Double
        Dim henkan As Integer
        For meian As Integer = 0 To 1
            If meian = 0 Then
                dotx1 = 0
            Else
                dotx1 = 190
            End If
            henkan = 180
            For reel As Integer = 1 To 3
                dotx2 = 8
                For k As Integer = 0 To 74
                    ' Rows 0 to 17 get base + 8, and later rows climb 0.8 each. In set 0, for
                    ' example, row 74 is 53.6, which rounds to 54, and row 149 is 113.6, which
                    ' rounds to 114.
                    synuuke = dotx1 + dotx2
                    If k > 16 Then
                        dotx2 = dotx2 + 0.8
                    End If
                    For kk As Integer = 0 To 60
                        reel_koma_bitmap(k, kk, reel, meian) = CInt(Math.Round(synuuke))
                    Next
                Next
                For k As Integer = 75 To 149
                    synuuke = dotx1 + dotx2
                    dotx2 = dotx2 + 0.8
                    For kk As Integer = 0 To 60
                        reel_koma_bitmap(k, kk, reel, meian) = CInt(Math.Round(synuuke))
                    Next
                Next
                ' The top 17 rows get a further 180. For example, row 0 is 188 in set 0 and 378 in
                ' set 1, which clamps every channel of that pixel to 0.
                For k As Integer = 0 To 16
                    For kk As Integer = 0 To 60
                        reel_koma_bitmap(k, kk, reel, meian) += henkan
                    Next
                Next
                dotx2 = 0
                ' Columns 2 and 3 get ramps of 2.4 per row (henkan / 75) that grow away from rows
                ' 74–75. Column 3 reaches 48 at row 17 and 89 at row 149, and column 2 reaches 139
                ' and 180. Columns 0 and 1 take a flat 180 from row 17 down, shading the left
                ' edge.
                For k As Integer = 36 To 17 Step -1
                    dotx2 = dotx2 + henkan / 75
                    For kk As Integer = 3 To 3
                        reel_koma_bitmap(k, kk, reel, meian) += CInt(Math.Round(dotx2))
                    Next
                Next
                dotx2 = 0
                For k As Integer = 74 To 17 Step -1
                    dotx2 = dotx2 + henkan / 75
                    For kk As Integer = 2 To 2
                        reel_koma_bitmap(k, kk, reel, meian) += CInt(Math.Round(dotx2))
                    Next
                Next
                For k As Integer = 74 To 17 Step -1
                    For kk As Integer = 0 To 1
                        reel_koma_bitmap(k, kk, reel, meian) += henkan
                    Next
                Next
                dotx2 = 0
                For k As Integer = 113 To 149
                    dotx2 = dotx2 + henkan / 75
                    For kk As Integer = 3 To 3
                        reel_koma_bitmap(k, kk, reel, meian) += CInt(Math.Round(dotx2))
                    Next
                Next
                dotx2 = 0
                For k As Integer = 75 To 149
                    dotx2 = dotx2 + henkan / 75
                    For kk As Integer = 2 To 2
                        reel_koma_bitmap(k, kk, reel, meian) += CInt(Math.Round(dotx2))
                    Next
                Next
                For k As Integer = 75 To 149
                    For kk As Integer = 0 To 1
                        reel_koma_bitmap(k, kk, reel, meian) += henkan
                    Next
                Next
            Next
        Next
    End Sub
    Private Sub reel_sakusei_koma_lockbits()
        With reel_gra_reel
            ' Mask set 0 or 1, the brightness that meian_no picks when the reels are drawn.
            For meian As Integer = 0 To 1
                For reel As Integer = 1 To 3
                    For i As Integer = 1 To 21
                        For j As Integer = 1 To 44
                            ' The y offset shifts the strip by one pixel per j and by one 44 px
                            ' cell per i. For example, i = 1, j = 1 gives −957, and i = 21, j = 44
                            ' gives −34.
                            .DrawImage(reel_bmp_moto(reel), 0, (23 - i) * 44 * -1 + j + 10, 61, 1144)
                            ' Offsets use kk * 4, so reel_koma_bmp must be 32 bits per pixel and
                            ' at least 61 × 150 px. Bytes 0 to 2 of each pixel are blue, green and
                            ' red, and alpha is left alone.
                            Dim Bmp1 As BitmapData = reel_koma_bmp.LockBits(New Rectangle(0, 0, reel_koma_bmp.Width, reel_koma_bmp.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, reel_koma_bmp.PixelFormat)
                            Dim p1 As IntPtr = Bmp1.Scan0
                            Dim b1(Bmp1.Stride * reel_koma_bmp.Height - 1) As Byte
                            System.Runtime.InteropServices.Marshal.Copy(p1, b1, 0, b1.Length)
                            For k As Integer = 0 To 149
                                For kk As Integer = 0 To 60
                                    color_dot = reel_koma_bitmap(k, kk, reel, meian)
                                    If color_dot <> 0 Then
                                        Dim offset As Integer = k * Bmp1.Stride + kk * 4
                                        Dim colors1 As Integer = b1(offset) - color_dot
                                        ' Clamping at 0 keeps CByte from throwing on negative
                                        ' values where the mask exceeds the channel.
                                        If colors1 < 0 Then colors1 = 0
                                        b1(offset) = CByte(colors1)
                                        colors1 = b1(offset + 1) - color_dot
                                        If colors1 < 0 Then colors1 = 0
                                        b1(offset + 1) = CByte(colors1)
                                        colors1 = b1(offset + 2) - color_dot
                                        If colors1 < 0 Then colors1 = 0
                                        b1(offset + 2) = CByte(colors1)
                                    End If
                                Next
                            Next
                            System.Runtime.InteropServices.Marshal.Copy(b1, 0, p1, b1.Length)
                            reel_koma_bmp.UnlockBits(Bmp1)
                            .Flush()
                            ' Each mask set, reel, stop and pixel offset gets its own copy, which
                            ' is 2 × 3 × 21 × 44 = 5544 bitmaps.
                            bitmap_reel(reel, i, j, meian) = New Bitmap(reel_koma_bmp)
                        Next
                    Next
                Next
            Next
        End With
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(talvovex))
        Me.SuspendLayout()
        '
        'talvovex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(602, 349)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "talvovex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "パル工業　1.5号機　NEW PEGASUS"
        Me.ResumeLayout(False)

    End Sub

End Class
