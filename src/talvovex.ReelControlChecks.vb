' Chooses where a slot reel stops by testing candidate stop positions against the active paylines.
' The reel being stopped is reel_no, and each candidate goes into reel_ichi_yotei as the current
' position reel_ichi plus a slip, wrapping past 21 back to 1. The other reels are planned through
' the reelN_yotei_set0/set1 helpers, and a state setup call (reel_jyoutai_set or
' reel_jac_jyoutai_set) runs before the line tests. Those tests chain reel_line12, reel_line23 and
' reel_egara10, or reel_line_jac12, reel_line_jac23 and reel_jac10 for JAC. The *_check_sub
' routines commit no stop and give their answer in flg_koyaku. The hikikomi and hazushi routines
' commit a stop through reel_teishi_no_set, either after stepping with reel_hikikomi_inc or
' reel_hazushi_inc or after choosing the slip with the lowest payout. Every routine takes its
' inputs and leaves its results in shared class fields, so reel_no, maisu_tounyu and the role
' flags must be set before a call.
Option Strict Off
Option Explicit On
Partial Public Class talvovex
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports in flg_koyaku whether reel_no can line up JAC on any active line at a slip of 1 to 4
    ''' from its current position. Nothing is committed, so reel_ichi_yotei(reel_no) is left at the
    ''' last candidate tested.
    ''' </summary>
    Private Sub reel_jacin_check_sub()

        ' Only the two reels other than reel_no are planned here. A reel_no outside 1 to 3 matches
        ' no case and leaves every planned position as it was.
        Select Case reel_no
            Case 1
                reel2_yotei_set1()
                reel3_yotei_set1()
            Case 2
                reel1_yotei_set1()
                reel3_yotei_set1()
            Case 3
                reel1_yotei_set1()
                reel2_yotei_set1()
        End Select

        ' Cleared before the search so that a miss on every candidate leaves 0.
        flg_koyaku = 0

        ' Slip 0, the current position itself, is never tried; candidates run from one to four
        ' steps ahead.
        For i = 1 To 4
            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + i
            ' Positions run 1 to 21, so one subtraction is enough to wrap: current 19 plus slip 4
            ' gives 23, which becomes 2. This holds only while reel_ichi stays within 1 to 21.
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If
            ' Called after the candidate is written and before the line tests. Every search in
            ' these routines keeps this order.
            reel_jac_jyoutai_set()
            '左から5回
            For j = 1 To 5
                ' A line takes part only when the coins inserted reach its count in
                ' reel_line_maisu. For example, with maisu_tounyu at 1, only lines whose count is
                ' 1 or less are checked.
                If reel_line_maisu(j) <= maisu_tounyu Then
                    reel_line = reel_line_line(j)
                    ' A JAC hit needs all three steps to leave their flag at 1: reel_line_jac12,
                    ' then reel_line_jac23, then reel_jac10.
                    reel_line_jac12()
                    If reel_line_jac_flg = 1 Then
                        reel_line_jac23()
                        If reel_line_jac_flg = 1 Then
                            reel_jac10()
                            If reel_jac_flg = 1 Then
                                flg_koyaku = 1
                                ' Setting j and i to their final values ends both For loops after
                                ' this pass, so the first candidate with a JAC line wins.
                                j = 5
                                i = 4
                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Runs only while the reel is neither stopped nor already given a stop number. It clears the
    ''' planned positions of all three reels, then steps until the symbol one past the planned
    ''' position is JAC on this reel, and commits that stop.
    ''' </summary>
    Private Sub reel_stop5_jac_hikikomi()

        If reel_teishi_flg(reel_no) = 0 And reel_teishi_no(reel_no) = 0 Then

            ' Counted once per call that passes the guard, not once per step of the loop.
            jac_game_cnt = jac_game_cnt + 1

            reel1_yotei_set0()
            reel2_yotei_set0()
            reel3_yotei_set0()
            reel_flg = 0
            reel_cnt = 0

            ' The loop ends when reel_flg is 1. In this body that happens right after
            ' reel_teishi_no_set on a hit; otherwise reel_hikikomi_inc takes the step.
            While reel_flg = 0

                reel_jyoutai_set()

                ' Looks one position past the planned one and wraps 21 to 1. For example, a
                ' planned position of 21 tests position 1 in reel_jac.
                Dim next_ichi = reel_ichi_yotei(reel_no) + 1
                If next_ichi > 21 Then
                    next_ichi = 1
                End If

                If reel_jac(reel_no, next_ichi) = 1 Then
                    reel_teishi_no_set()
                    reel_flg = 1
                Else
                    reel_hikikomi_inc()
                End If

            End While

            ' If the loop finishes with no stop number recorded for this reel, reel_teishi_no_set
            ' is still called so that a stop is requested.
            If reel_teishi_no(reel_no) = 0 Then
                'jacが引けなかったとき	'念のため
                reel_teishi_no_set()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirror of reel_stop5_jac_hikikomi, with the same guard, counter and resets. It accepts the
    ''' first planned position whose next symbol is not JAC, and steps with reel_hazushi_inc while
    ''' that symbol is JAC.
    ''' </summary>
    Private Sub reel_stop6_jac_hazushi()

        If reel_teishi_flg(reel_no) = 0 And reel_teishi_no(reel_no) = 0 Then

            jac_game_cnt = jac_game_cnt + 1

            reel1_yotei_set0()
            reel2_yotei_set0()
            reel3_yotei_set0()
            reel_flg = 0
            reel_cnt = 0

            While reel_flg = 0

                reel_jyoutai_set()

                ' Same look-ahead as the pull-in routine: a planned 21 tests position 1.
                Dim next_ichi = reel_ichi_yotei(reel_no) + 1
                If next_ichi > 21 Then
                    next_ichi = 1
                End If

                '１つ先にJACがなそで、jacを弾く場合
                If reel_jac(reel_no, next_ichi) = 0 Then
                    reel_teishi_no_set()
                    reel_flg = 1
                Else
                    ' reel_flg is already 0 here; it is restated so the loop continues after
                    ' reel_hazushi_inc moves on.
                    reel_flg = 0
                    reel_hazushi_inc()
                End If

            End While

            ' Same fallback as in the pull-in routine: with no stop number recorded, one is
            ' requested anyway.
            If reel_teishi_no(reel_no) = 0 Then
                'jacが引けなかったとき	'念のため
                reel_teishi_no_set()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Scores slips 1 to 4 of reel_no by the payout reel_cherry_koyaku_hantei_sub computes, plans
    ''' the reel at the lowest-paying slip and commits it with reel_teishi_no_set.
    ''' </summary>
    Private Sub reel_cherry_koyaku_7umafukumu_hazushi_sub()
        '左リールの状態により、中/右リールを見て、チェリーの確率が高い事故で吐き出し
        '7マで一番目で左、二番目で中、３番目で右
        'ついででjacも
        'チェリーjacは無条件

        Array.Clear(reel_haraidashi_table, 1, 4)

        ' The Array.Clear above zeroes entries 1 through 4 of reel_haraidashi_table (start index
        ' 1, length 4), the slots this routine fills; index 0 is not touched.
        Select Case reel_no
            Case 1
                reel2_yotei_set1()
                reel3_yotei_set1()
            Case 2
                reel1_yotei_set1()
                reel3_yotei_set1()
            Case 3
                reel1_yotei_set1()
                reel2_yotei_set1()
        End Select

        ' Each slip's payout is stored at the slip's own index, so entry k belongs to slip k.
        For i = 1 To 4
            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + i
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If
            reel_cherry_koyaku_hantei_sub()
            ' The value is read from the shared reel_haraidashi_maisu, so it must be stored before
            ' the next candidate is scored.
            reel_haraidashi_table(i) = reel_haraidashi_maisu
        Next

        ' If no entry matches any value from 15 down to 0, reel_cnt stays 0 and the reel is
        ' planned at its current position.
        reel_cnt = 0
        ' The outer loop is never left early, so each lower value overwrites the earlier pick;
        ' Exit For keeps the lowest slip among ties. For example, a table of 6, 0, 2, 0 sets
        ' reel_cnt to 1, then 3, then 2, so slip 2 is chosen.
        For j = 15 To 0 Step -1
            For k = 1 To 4
                If reel_haraidashi_table(k) = j Then
                    reel_cnt = k
                    Exit For
                End If
            Next
        Next

        ' Same single wrap as the search; a reel_cnt of 0 gives the current position.
        reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + reel_cnt
        If reel_ichi_yotei(reel_no) > 21 Then
            reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
        End If

        reel_teishi_no_set()

    End Sub

    ''' <summary>
    ''' Sums into reel_haraidashi_maisu what the current planned positions would pay from JAC lines,
    ''' other small roles and cherries, capped at 15. The lowest-payout chooser above compares these
    ''' sums.
    ''' </summary>
    Private Sub reel_cherry_koyaku_hantei_sub()
        '現在のリール位置から払い出し枚数を算出

        reel_haraidashi_maisu = 0

        'jac
        If flg_jac = 1 Then
            ' JAC is counted only when flg_jac is 1. Each active line carrying JAC adds 15.
            reel_jac_jyoutai_set()
            '左から5回
            For i = 1 To 5
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    reel_line_jac12()
                    If reel_line_jac_flg = 1 Then
                        reel_line_jac23()
                        If reel_line_jac_flg = 1 Then
                            reel_jac10()
                            If reel_jac_flg = 1 Then
                                reel_haraidashi_maisu = reel_haraidashi_maisu + 15
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' The state is rebuilt for the small-role pass, since the JAC pass used its own setup.
        reel_jyoutai_set()
        '小役
        For i = 1 To 5
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                reel_line12()
                If reel_line_flg = 1 Then
                    reel_line23()
                    If reel_line_flg = 1 Then
                        ' All seven entries of egara_jyuni_atari are tested on each line, so two
                        ' roles on one line both add. Cherry (symbol 2) is left to the pass below.
                        For j = 1 To 7
                            reel_egara_no = egara_jyuni_atari(j)
                            'チェリー以外
                            If reel_egara_no <> 2 Then
                                reel_egara10()
                                If reel_egara_flg = 1 Then
                                    ' The amount comes from haraidashi_maisu_table, indexed by
                                    ' symbol number.
                                    reel_haraidashi_maisu = reel_haraidashi_maisu + haraidashi_maisu_table(reel_egara_no)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' Cherry is tested on the first three lines only. Each hit adds 2, and no reel_line12 or
        ' reel_line23 pre-check is needed, unlike the other roles.
        For i = 1 To 3
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                'チェリー
                reel_egara_no = 2
                reel_egara10()
                If reel_egara_flg = 1 Then
                    reel_haraidashi_maisu = reel_haraidashi_maisu + 2
                End If
            End If
        Next

        ' For example, a JAC line (15) plus one cherry line (2) gives 17, stored as 15. No sum can
        ' then exceed the top of the chooser's 15-to-0 scan.
        If reel_haraidashi_maisu > 15 Then
            reel_haraidashi_maisu = 15
        End If

    End Sub

    Private Sub reel1_cherry_check1_sub()

        flg_koyaku = 0
        'チェリーなし
        reel_ichi_yotei(1) = reel_ichi(1) + 4
        If reel_ichi_yotei(1) > 21 Then
            reel_ichi_yotei(1) = reel_ichi_yotei(1) - 21
        End If
        reel2_yotei_set0()
        reel3_yotei_set0()
        ' State is set once, since reel 1 has only the one candidate here.
        reel_jyoutai_set()
        '左から3回
        For i = 1 To 3
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                'チェリー
                reel_egara_no = 2
                reel_egara10()
                If reel_egara_flg = 1 Then
                    flg_koyaku = 1
                    ' Setting i to 3 ends the scan at the first cherry line.
                    i = 3
                End If
            End If
        Next

    End Sub

    Private Sub reel1_cherry_hazushi_sub()
        'チェリーが止まる場合	'弾く
        'チェリー役を成立させない場合	'弾く

        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set0()
        reel_cnt = 0
        reel_flg = 0

        While reel_flg = 0
            ' reel_flg is set to 1 before the scan, so the While stops after this pass unless
            ' something called from the scan sets it back to 0.
            reel_flg = 1
            reel_jyoutai_set()
            '左から3回
            For i = 1 To 3
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    'チェリー
                    reel_egara_no = 2
                    reel_egara10()
                    ' There is no exit on a hit, so each of the three lines that shows cherry
                    ' triggers its own pair of calls.
                    If reel_egara_flg = 1 Then
                        reel_hazushi_inc()
                        reel_teishi_no_set()
                    End If
                End If
            Next
        End While

    End Sub

    Private Sub reel1_cherry_hikikomi_sub()
        'チェリー成立させる
        'チェリー引かせる
        'スイカ／点灯スイカ／リプレイ／ベルは弾く

        reel1_yotei_set0()
        reel2_yotei_set1()
        reel3_yotei_set1()
        reel_flg = 0
        reel_cnt = 0

        While reel_flg = 0

            ' Reset on every pass so that a conflict found at one position does not block the
            ' next.
            flg_hazushi = 0

            ' reel_7umajac_no picks the role that must not line up. Cases 1 and 4 test symbol 1,
            ' case 2 tests symbol 3, case 3 runs the JAC chain, and case 4 also tests symbol 3
            ' when no line holds symbol 1. A value of 0, or any value outside 0 to 4, tests
            ' nothing.
            Select Case reel_7umajac_no
                Case 0
                    'なにもない
                    flg_hazushi = 0
                Case 1
                    'スイカ
                    reel_jyoutai_set()
                    For i = 1 To 5
                        If reel_line_maisu(i) <= maisu_tounyu Then
                            reel_line = reel_line_line(i)
                            'スイカ
                            reel_line12()
                            If reel_line_flg = 1 Then
                                '点灯スイカ
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    'リプレイ
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        ' i = 5 ends the line scan at the first conflicting line.
                                        i = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 2
                    '点灯スイカ
                    reel_jyoutai_set()
                    For i = 1 To 5
                        If reel_line_maisu(i) <= maisu_tounyu Then
                            reel_line = reel_line_line(i)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    '点灯スイカ
                                    reel_egara_no = 3
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        i = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 3
                    'jac
                    reel_jac_jyoutai_set()
                    '左から5回
                    For i = 1 To 5
                        ' The JAC case uses its own state setup (reel_jac_jyoutai_set) and the
                        ' three-step JAC chain instead of a symbol number.
                        If reel_line_maisu(i) <= maisu_tounyu Then
                            reel_line = reel_line_line(i)
                            reel_line_jac12()
                            If reel_line_jac_flg = 1 Then
                                reel_line_jac23()
                                If reel_line_jac_flg = 1 Then
                                    reel_jac10()
                                    If reel_jac_flg = 1 Then
                                        flg_hazushi = 1
                                        i = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 4
                    'ベルLR
                    '左リールだったらどれかベルがあるか
                    reel_jyoutai_set()
                    For i = 1 To 5
                        If reel_line_maisu(i) <= maisu_tounyu Then
                            reel_line = reel_line_line(i)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        i = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                    'あればベルを狙う
                    If flg_hazushi = 0 Then
                        ' Symbol 3 is tested only when no line held symbol 1, so either symbol
                        ' lining up counts as a conflict in case 4.
                        reel_jyoutai_set()
                        For i = 1 To 5
                            If reel_line_maisu(i) <= maisu_tounyu Then
                                reel_line = reel_line_line(i)
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara_no = 3
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            flg_hazushi = 1
                                            i = 5
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

            End Select

            'チェリー
            If flg_hazushi = 0 Then
                reel_jyoutai_set()
                For i = 1 To 3
                    If reel_line_maisu(i) <= maisu_tounyu Then
                        reel_line = reel_line_line(i)
                        reel_egara_no = 2
                        reel_egara10()
                        If reel_egara_flg = 1 Then
                            ' Commits the stop and sets reel_flg, so the While ends after this
                            ' pass.
                            reel_teishi_no_set()
                            reel_flg = 1
                            i = 3
                        End If
                    End If
                Next
            End If

            ' Checks reel 1's stop number, since reel 1 is the reel planned through set0 here.
            ' While it is still 0, the position is advanced with reel_hikikomi_inc and the pass
            ' repeats.
            If reel_teishi_no(1) = 0 Then
                reel_hikikomi_inc()
            End If
        End While

    End Sub

    Private Sub reel1_cherry_check2_sub()

        reel2_yotei_set0()
        reel3_yotei_set0()

        flg_koyaku = 0

        'チェリーあり
        For i = 1 To 4

            ' Same single wrap: current 21 plus slip 1 gives 22, stored as 1.
            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + i
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If

            ' Cleared for each candidate so that a conflict at one slip does not carry into the
            ' next.
            flg_hazushi = 0

            ' Same conflict table as reel1_cherry_hikikomi_sub: symbol 1, symbol 3, JAC, or symbol
            ' 1 then symbol 3, keyed by reel_7umajac_no.
            Select Case reel_7umajac_no
                Case 0
                    'なにもない
                    flg_hazushi = 0
                Case 1
                    'スイカ
                    reel_jyoutai_set()
                    For j = 1 To 5
                        If reel_line_maisu(j) <= maisu_tounyu Then
                            reel_line = reel_line_line(j)
                            'スイカ
                            reel_line12()
                            If reel_line_flg = 1 Then
                                '点灯スイカ
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    'リプレイ
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        j = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 2
                    '点灯スイカ
                    reel_jyoutai_set()
                    For j = 1 To 5
                        If reel_line_maisu(j) <= maisu_tounyu Then
                            reel_line = reel_line_line(j)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    '点灯スイカ
                                    reel_egara_no = 3
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        j = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 3
                    'jac
                    reel_jac_jyoutai_set()
                    '左から5回
                    For j = 1 To 5
                        If reel_line_maisu(j) <= maisu_tounyu Then
                            reel_line = reel_line_line(j)
                            reel_line_jac12()
                            If reel_line_jac_flg = 1 Then
                                reel_line_jac23()
                                If reel_line_jac_flg = 1 Then
                                    reel_jac10()
                                    If reel_jac_flg = 1 Then
                                        flg_hazushi = 1
                                        j = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 4
                    'ベル
                    '左リールだったらどれかベルがあるか
                    reel_jyoutai_set()
                    For j = 1 To 5
                        If reel_line_maisu(j) <= maisu_tounyu Then
                            reel_line = reel_line_line(j)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_hazushi = 1
                                        j = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                    'あればベルを狙う
                    If flg_hazushi = 0 Then
                        reel_jyoutai_set()
                        For j = 1 To 5
                            If reel_line_maisu(j) <= maisu_tounyu Then
                                reel_line = reel_line_line(j)
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara_no = 3
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            flg_hazushi = 1
                                            j = 5
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

            End Select

            ' Only a conflict-free candidate can set flg_koyaku. The first one with a cherry line
            ' ends both loops through j = 3 and i = 4.
            If flg_hazushi = 0 Then
                'チェリー
                reel_jyoutai_set()
                For j = 1 To 3
                    If reel_line_maisu(j) <= maisu_tounyu Then
                        reel_line = reel_line_line(j)
                        reel_egara_no = 2
                        reel_egara10()
                        If reel_egara_flg = 1 Then
                            flg_koyaku = 1
                            j = 3
                            i = 4
                        End If
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reports in flg_koyaku whether reel_no can line up a non-cherry role from the priority table
    ''' at a slip of 1 to 4. Candidates where the reel_7umajac_no conflict lines up are skipped, and
    ''' the other reels are planned through set1.
    ''' </summary>
    Private Sub reel_koyaku_check_sub()

        ' A reel_egara_syurui of 1 uses the first 4 entries of egara_jyuni. Any other value uses
        ' the first 6 entries of egara_jyuni_atari.
        If reel_egara_syurui = 1 Then
            reel_egara_su = 4
        Else
            reel_egara_su = 6
        End If

        flg_koyaku = 0

        Select Case reel_no
            Case 1
                reel2_yotei_set1()
                reel3_yotei_set1()
            Case 2
                reel1_yotei_set1()
                reel3_yotei_set1()
            Case 3
                reel1_yotei_set1()
                reel2_yotei_set1()
        End Select

        ' Roles are tried in table order, and each role over slips 1 to 4. An earlier role at slip
        ' 4 therefore beats a later role at slip 1.
        For i = 1 To reel_egara_su
            If reel_egara_syurui = 1 Then
                reel_egara_no = egara_jyuni(i)
            Else
                reel_egara_no = egara_jyuni_atari(i)
            End If
            ' Cherry (symbol 2) is skipped here; the cherry routines handle it.
            If reel_egara_no <> 2 Then
                'チェリー以外
                For j = 1 To 4
                    reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + j
                    If reel_ichi_yotei(reel_no) > 21 Then
                        reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
                    End If

                    ' Cleared for each slip so that only the conflict at this candidate counts.
                    flg_hazushi = 0

                    Select Case reel_7umajac_no
                        Case 0
                            'なにもない
                            flg_hazushi = 0
                        Case 1
                            'スイカ
                            reel_jyoutai_set()
                            For k = 1 To 5
                                If reel_line_maisu(k) <= maisu_tounyu Then
                                    reel_line = reel_line_line(k)
                                    'スイカ
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        '点灯スイカ
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            'リプレイ
                                            reel_egara_no = 1
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                k = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 2
                            '点灯スイカ
                            reel_jyoutai_set()
                            For k = 1 To 5
                                If reel_line_maisu(k) <= maisu_tounyu Then
                                    reel_line = reel_line_line(k)
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            '点灯スイカ
                                            reel_egara_no = 3
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                k = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 3
                            'jac
                            reel_jac_jyoutai_set()
                            '左から5回
                            For k = 1 To 5
                                If reel_line_maisu(k) <= maisu_tounyu Then
                                    reel_line = reel_line_line(k)
                                    reel_line_jac12()
                                    If reel_line_jac_flg = 1 Then
                                        reel_line_jac23()
                                        If reel_line_jac_flg = 1 Then
                                            reel_jac10()
                                            If reel_jac_flg = 1 Then
                                                flg_hazushi = 1
                                                k = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 4
                            'ベル
                            '左リールだったらどれかベルがあるか
                            reel_jyoutai_set()
                            For k = 1 To 5
                                If reel_line_maisu(k) <= maisu_tounyu Then
                                    reel_line = reel_line_line(k)
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            reel_egara_no = 1
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                k = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            'あればベルを狙う
                            If flg_hazushi = 0 Then
                                reel_jyoutai_set()
                                For k = 1 To 5
                                    If reel_line_maisu(k) <= maisu_tounyu Then
                                        reel_line = reel_line_line(k)
                                        reel_line12()
                                        If reel_line_flg = 1 Then
                                            reel_line23()
                                            If reel_line_flg = 1 Then
                                                reel_egara_no = 3
                                                reel_egara10()
                                                If reel_egara_flg = 1 Then
                                                    flg_hazushi = 1
                                                    k = 5
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                    End Select

                    ' Only a conflict-free candidate is tested for the target role.
                    If flg_hazushi = 0 Then

                        reel_jyoutai_set()
                        For k = 1 To 5
                            If reel_line_maisu(k) <= maisu_tounyu Then
                                reel_line = reel_line_line(k)
                                ' The target symbol is read from the table again because the
                                ' conflict checks above overwrite reel_egara_no with 1 or 3.
                                If reel_egara_syurui = 1 Then
                                    reel_egara_no = egara_jyuni(i)
                                Else
                                    reel_egara_no = egara_jyuni_atari(i)
                                End If
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            flg_koyaku = 1
                                            ' Setting k, i and j to their final values leaves all
                                            ' three loops, so the first hit in priority order is
                                            ' the answer.
                                            k = 5
                                            i = reel_egara_su
                                            j = 4
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Stops reel_no on the first non-cherry role from the priority table that can line up without
    ''' the reel_7umajac_no conflict. It steps with reel_hikikomi_inc until the role's symbol lines
    ''' up, then commits that stop.
    ''' </summary>
    Private Sub reel_koyaku_hikikomi_sub()

        ' Same table choice as reel_koyaku_check_sub: 4 entries of egara_jyuni, or 6 entries of
        ' egara_jyuni_atari.
        If reel_egara_syurui = 1 Then
            reel_egara_su = 4
        Else
            reel_egara_su = 6
        End If

        For i = 1 To reel_egara_su
            If reel_egara_syurui = 1 Then
                reel_egara_no = egara_jyuni(i)
            Else
                reel_egara_no = egara_jyuni_atari(i)
            End If
            ' Cherry entries are passed over; they neither plan nor step the reel.
            If reel_egara_no <> 2 Then
                ' For each role, the reel being stopped is planned through set0 and the other two
                ' through set1. A reel_no outside 1 to 3 plans none of them.
                Select Case reel_no
                    Case 1
                        reel1_yotei_set0()
                        reel2_yotei_set1()
                        reel3_yotei_set1()
                    Case 2
                        reel1_yotei_set1()
                        reel2_yotei_set0()
                        reel3_yotei_set1()
                    Case 3
                        reel1_yotei_set1()
                        reel2_yotei_set1()
                        reel3_yotei_set0()
                End Select

                ' Reset for each role tried.
                reel_flg = 0
                reel_cnt = 0

                ' The While ends once reel_flg is 1. In this body that happens only together with
                ' i = reel_egara_su, which also ends the role loop after this pass.
                While reel_flg = 0

                    ' Cleared on every pass so that a conflict at one position does not block the
                    ' next.
                    flg_hazushi = 0

                    Select Case reel_7umajac_no
                        Case 0
                            'なにもない
                            flg_hazushi = 0
                        Case 1
                            'スイカ
                            reel_jyoutai_set()
                            For j = 1 To 5
                                If reel_line_maisu(j) <= maisu_tounyu Then
                                    reel_line = reel_line_line(j)
                                    'スイカ
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        '点灯スイカ
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            'リプレイ
                                            reel_egara_no = 1
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                j = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 2
                            '点灯スイカ
                            reel_jyoutai_set()
                            For j = 1 To 5
                                If reel_line_maisu(j) <= maisu_tounyu Then
                                    reel_line = reel_line_line(j)
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            '点灯スイカ
                                            reel_egara_no = 3
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                j = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 3
                            'jac
                            reel_jac_jyoutai_set()
                            '左から5回
                            For j = 1 To 5
                                If reel_line_maisu(j) <= maisu_tounyu Then
                                    reel_line = reel_line_line(j)
                                    reel_line_jac12()
                                    If reel_line_jac_flg = 1 Then
                                        reel_line_jac23()
                                        If reel_line_jac_flg = 1 Then
                                            reel_jac10()
                                            If reel_jac_flg = 1 Then
                                                flg_hazushi = 1
                                                j = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case 4
                            'ベル
                            reel_jyoutai_set()
                            '左リールだったらどれかベルがあるか
                            For j = 1 To 5
                                If reel_line_maisu(j) <= maisu_tounyu Then
                                    reel_line = reel_line_line(j)
                                    reel_line12()
                                    If reel_line_flg = 1 Then
                                        reel_line23()
                                        If reel_line_flg = 1 Then
                                            reel_egara_no = 1
                                            reel_egara10()
                                            If reel_egara_flg = 1 Then
                                                flg_hazushi = 1
                                                j = 5
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            'あればベルを狙う
                            If flg_hazushi = 0 Then
                                reel_jyoutai_set()
                                For j = 1 To 5
                                    If reel_line_maisu(j) <= maisu_tounyu Then
                                        reel_line = reel_line_line(j)
                                        reel_line12()
                                        If reel_line_flg = 1 Then
                                            reel_line23()
                                            If reel_line_flg = 1 Then
                                                reel_egara_no = 3
                                                reel_egara10()
                                                If reel_egara_flg = 1 Then
                                                    flg_hazushi = 1
                                                    j = 5
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                    End Select

                    If flg_hazushi = 0 Then
                        reel_jyoutai_set()
                        For j = 1 To 5
                            If reel_line_maisu(j) <= maisu_tounyu Then
                                reel_line = reel_line_line(j)
                                ' Re-read because the conflict branches replace reel_egara_no with
                                ' 1 or 3.
                                If reel_egara_syurui = 1 Then
                                    reel_egara_no = egara_jyuni(i)
                                Else
                                    reel_egara_no = egara_jyuni_atari(i)
                                End If
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            ' Commits the current planned position as the stop for
                                            ' reel_no.
                                            reel_teishi_no_set()
                                            reel_flg = 1
                                            j = 5
                                            i = reel_egara_su
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    End If

                    ' Advances only while no stop number is recorded for reel_no, so the pass that
                    ' commits does not move the reel further.
                    If reel_teishi_no(reel_no) = 0 Then
                        reel_hikikomi_inc()
                    End If


                End While

            End If
        Next

    End Sub

    ''' <summary>
    ''' For slips 1 to 3, reports in flg_koyaku whether reel_no would line up JAC (only when flg_jac
    ''' is 1), a non-cherry role, or a cherry (only when flg_cherry is 1). The other reels are
    ''' planned through set1, and nothing is committed.
    ''' </summary>
    Private Sub reel_cherry_koyaku_7umafukumu_check_sub()
        '３連目以降
        '小役／チェリーなし
        '7マ確定／ボーナス確定

        Select Case reel_no
            Case 1
                reel2_yotei_set1()
                reel3_yotei_set1()
            Case 2
                reel1_yotei_set1()
                reel3_yotei_set1()
            Case 3
                reel1_yotei_set1()
                reel2_yotei_set1()
        End Select

        ' Cleared once before the search; a miss at all three slips leaves 0.
        flg_koyaku = 0
        'チェリーなし
        For i = 1 To 3
            ' Only three candidates here, against four elsewhere: current 20 plus 3 gives 23,
            ' wrapped to 2.
            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + i
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If
            ' A JAC hit sets flg_koyaku, and the check below then skips the role tests for this
            ' candidate.
            If flg_jac = 1 Then
                reel_jac_jyoutai_set()
                '左から5回
                For j = 1 To 5
                    If reel_line_maisu(j) <= maisu_tounyu Then
                        reel_line = reel_line_line(j)
                        reel_line_jac12()
                        If reel_line_jac_flg = 1 Then
                            reel_line_jac23()
                            If reel_line_jac_flg = 1 Then
                                reel_jac10()
                                If reel_jac_flg = 1 Then
                                    flg_koyaku = 1
                                    j = 5
                                    i = 3
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' Role tests run only when JAC did not hit at this candidate.
            If flg_koyaku = 0 Then
                reel_jyoutai_set()
                '左から5回
                For j = 1 To 5
                    If reel_line_maisu(j) <= maisu_tounyu Then
                        reel_line = reel_line_line(j)
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_line23()
                            If reel_line_flg = 1 Then
                                ' A line that passes reel_line12 and reel_line23 counts as a hit
                                ' when the cherry test leaves reel_egara_flg at 0, meaning the
                                ' lined-up role is not cherry.
                                reel_egara_no = 2
                                reel_egara10()
                                If reel_egara_flg = 0 Then
                                    'チェリー以外
                                    flg_koyaku = 1
                                    j = 5
                                    i = 3
                                End If
                            End If
                        End If
                    End If
                Next

                If flg_cherry = 1 And flg_koyaku = 0 Then

                    For j = 1 To 3
                        If reel_line_maisu(j) <= maisu_tounyu Then
                            reel_line = reel_line_line(j)
                            reel_egara_no = 2
                            reel_egara10()
                            If reel_egara_flg = 1 Then
                                flg_koyaku = 1
                                ' j = 3 and i = 3 end both loops at the first cherry line.
                                j = 3
                                i = 3
                            End If
                        End If
                    Next

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' For slips 1 to 4, reports in flg_koyaku whether reel_no lines up JAC on an active line.
    ''' Failing that, it reports whether any active line passes reel_line12 and reel_line23 while
    ''' reel_egara30's cherry test leaves reel_egara_flg at 0.
    ''' </summary>
    Private Sub reel_koyaku_jacin_check_sub()

        Select Case reel_no
            Case 1
                reel2_yotei_set1()
                reel3_yotei_set1()
            Case 2
                reel1_yotei_set1()
                reel3_yotei_set1()
            Case 3
                reel1_yotei_set1()
                reel2_yotei_set1()
        End Select

        flg_koyaku = 0

        For i = 1 To 4
            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + i
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If

            ' Unlike reel_cherry_koyaku_7umafukumu_check_sub, JAC is tested at every candidate
            ' without a flg_jac condition.
            reel_jac_jyoutai_set()
            '左から5回
            For j = 1 To 5
                If reel_line_maisu(j) <= maisu_tounyu Then
                    reel_line = reel_line_line(j)
                    reel_line_jac12()
                    If reel_line_jac_flg = 1 Then
                        reel_line_jac23()
                        If reel_line_jac_flg = 1 Then
                            reel_jac10()
                            If reel_jac_flg = 1 Then
                                flg_koyaku = 1
                                j = 5
                                ' Setting i to 4 also keeps the role pass below from running,
                                ' since flg_koyaku is now 1.
                                i = 4
                            End If
                        End If
                    End If
                End If
            Next

            ' Role tests run only when JAC did not hit at this slip.
            If flg_koyaku = 0 Then
                reel_jyoutai_set()
                '左から5回
                For j = 1 To 5
                    If reel_line_maisu(j) <= maisu_tounyu Then
                        reel_line = reel_line_line(j)
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_line23()
                            If reel_line_flg = 1 Then
                                reel_egara_no = 2
                                ' This routine calls reel_egara30 for the cherry test, where
                                ' reel_cherry_koyaku_7umafukumu_check_sub calls reel_egara10.
                                reel_egara30()
                                If reel_egara_flg = 0 Then
                                    'チェリー以外
                                    flg_koyaku = 1
                                    j = 5
                                    ' j = 5 and i = 4 end both loops at the first non-cherry hit.
                                    i = 4
                                End If
                            End If
                        End If
                    End If
                Next
            End If

        Next

    End Sub

End Class
