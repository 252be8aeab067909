' Chooses reel stop positions by searching candidate stops against the active lines, and also
' pages a history list, splits a counter into display cells, switches background sound and draws a
' ceiling value, all through fields shared across the partial form class. The reel routines share
' one pattern. They first put each reel in a mode with the reelN_yotei_set0 or set1 calls. Then,
' for each of the 5 lines whose reel_line_maisu does not exceed maisu_tounyu, they load reel_line
' and run a line check (reel_line12/13/23 or the jac forms) followed by a per-reel symbol check
' (reel_egaraN0 or reel_jacN0). Results come back only through the fields reel_line_flg,
' reel_egara_flg and reel_jac_flg, so each flag must be read right after the call that sets it.
' Loops end early by writing their counter to its final value, and searches step with
' reel_hikikomi_inc or reel_hazushi_inc, controlled by reel_flg and reel_cnt.
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class talvovex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets flg_koyaku to 1 when one of the four positions after reel_ichi(reel_no) lines up the
    ''' group chosen by reel_7umajac_no on an active line, with the other two reels in yotei_set1
    ''' mode. Group 1 tests symbol 1, group 2 tests symbol 3, group 3 uses the jac checks, and group
    ''' 4 tries symbol 1 and then symbol 3. On a match, reel_ichi_yotei(reel_no) keeps the matching
    ''' position; otherwise it is left at offset 4.
    ''' </summary>
    Private Sub reel_7umajac_check_sub()

        ' Cleared first, so an early exit or a miss on every offset reports no match.
        flg_koyaku = 0
        ' Returning here skips the mode calls below, so the other reels' modes are left untouched
        ' when there is no group to check.
        If reel_7umajac_no = 0 Then Exit Sub

        ' Only the two reels other than reel_no get yotei_set1; the planned position of reel
        ' reel_no is written directly in the loop below.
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

        ' Offsets are tried from 1 to 4 in order, so the nearest matching position wins.
        For no = 1 To 4

            reel_ichi_yotei(reel_no) = reel_ichi(reel_no) + no
            ' Positions wrap past 21: reel_ichi 19 plus offset 4 gives 23, which is stored as 2. A
            ' single subtraction is enough while reel_ichi is at most 21.
            If reel_ichi_yotei(reel_no) > 21 Then
                reel_ichi_yotei(reel_no) = reel_ichi_yotei(reel_no) - 21
            End If

            Select Case reel_7umajac_no
                Case 1
                    reel_jyoutai_set()
                    For line = 1 To 5
                        ' Lines whose reel_line_maisu is above maisu_tounyu are not checked.
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            ' Both reel_line12 and reel_line23 must leave reel_line_flg at 1
                            ' before the symbol check runs.
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_koyaku = 1
                                        ' Writing 5 to line and 4 to no makes both Next statements
                                        ' finish, so the search stops at the first match and the
                                        ' matched position stays in reel_ichi_yotei.
                                        line = 5
                                        no = 4
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 2
                    reel_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 3
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_koyaku = 1
                                        line = 5
                                        no = 4
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 3
                    ' The jac path uses its own set-up call and its own flags, reel_line_jac_flg
                    ' and reel_jac_flg, in place of reel_line_flg and reel_egara_flg.
                    reel_jac_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line_jac12()
                            If reel_line_jac_flg = 1 Then
                                reel_line_jac23()
                                If reel_line_jac_flg = 1 Then
                                    reel_jac10()
                                    If reel_jac_flg = 1 Then
                                        flg_koyaku = 1
                                        line = 5
                                        no = 4
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 4
                    ' flg_hazushi records a symbol-1 match, so the symbol-3 pass below is skipped
                    ' for this offset.
                    flg_hazushi = 0
                    reel_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        flg_koyaku = 1
                                        line = 5
                                        no = 4
                                        flg_hazushi = 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Reached only when no line matched symbol 1; reel_jyoutai_set is called again
                    ' before the symbol-3 pass.
                    If flg_hazushi = 0 Then
                        reel_jyoutai_set()
                        For line = 1 To 5
                            If reel_line_maisu(line) <= maisu_tounyu Then
                                reel_line = reel_line_line(line)
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara_no = 3
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            flg_koyaku = 1
                                            line = 5
                                            no = 4
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Puts reel reel_no in yotei_set0 mode and the other reels in yotei_set1 mode, then repeats
    ''' passes over the active lines using the same per-group checks as reel_7umajac_check_sub. On
    ''' the first matching line of a pass it calls reel_hazushi_inc and ends that pass's line scan.
    ''' After the loop, reel_teishi_no_set is called once.
    ''' </summary>
    Private Sub reel_7umajac_hazushi_sub()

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

        ' reel_cnt is zeroed here and not otherwise touched in this method.
        reel_flg = 0
        reel_cnt = 0
        Do While (reel_flg = 0)
            ' Each pass starts with reel_flg at 1, and nothing in this method sets it back to 0.
            ' The loop therefore repeats only if a routine called during the pass clears it.
            reel_flg = 1
            Select Case reel_7umajac_no
                Case 1
                    reel_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        ' Writing 5 to line ends the scan, so reel_hazushi_inc
                                        ' runs at most once for each pass.
                                        reel_hazushi_inc()
                                        line = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 2
                    reel_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 3
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        reel_hazushi_inc()
                                        line = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 3
                    reel_jac_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line_jac12()
                            If reel_line_jac_flg = 1 Then
                                reel_line_jac23()
                                If reel_line_jac_flg = 1 Then
                                    reel_jac10()
                                    If reel_jac_flg = 1 Then
                                        reel_hazushi_inc()
                                        line = 5
                                    End If
                                End If
                            End If
                        End If
                    Next
                Case 4
                    ' A symbol-1 match sets flg_hazushi, which skips the symbol-3 pass. This keeps
                    ' case 4 to at most one reel_hazushi_inc call per pass as well.
                    flg_hazushi = 0
                    reel_jyoutai_set()
                    For line = 1 To 5
                        If reel_line_maisu(line) <= maisu_tounyu Then
                            reel_line = reel_line_line(line)
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara_no = 1
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        reel_hazushi_inc()
                                        line = 5
                                        flg_hazushi = 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If flg_hazushi = 0 Then
                        reel_jyoutai_set()
                        For line = 1 To 5
                            If reel_line_maisu(line) <= maisu_tounyu Then
                                reel_line = reel_line_line(line)
                                reel_line12()
                                If reel_line_flg = 1 Then
                                    reel_line23()
                                    If reel_line_flg = 1 Then
                                        reel_egara_no = 3
                                        reel_egara10()
                                        If reel_egara_flg = 1 Then
                                            reel_hazushi_inc()
                                            line = 5
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
            End Select
        Loop

        reel_teishi_no_set()

    End Sub

    ''' <summary>
    ''' Searches for a stop of reel 1 that shows a symbol from a priority list, with reel 2 in
    ''' yotei_set1 and reel 3 in yotei_set0. Symbols are tried in list order. The first one that
    ''' passes reel_line12 and reel_egara10 on an active line is committed with reel_teishi_no_set,
    ''' which also ends the outer loop. In this method and the five after it, the digits after rtn
    ''' match the reels given yotei_set1. The line check pairs the searched reel with that reel, and
    ''' the symbol check is the searched reel's own.
    ''' </summary>
    Private Sub reel1_rtn010_koyaku_hikikomi_sub()

        ' A reel_egara_syurui of 1 walks the first 5 entries of egara_jyuni; any other value walks
        ' 7 entries of egara_jyuni_atari.
        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set0()
            reel2_yotei_set1()
            reel3_yotei_set0()

            reel_flg = 0
            reel_cnt = 0
            ' Only a match sets reel_flg to 1 here. A pass without one steps and tries again, so
            ' leaving the loop without a match depends on what the called routines do to reel_flg.
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        ' The same list entry, no_1, is tested on every active line before any
                        ' step is made.
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_egara10()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                ' Writing the limit to no_1 ends the For loop after this symbol,
                                ' so lower-priority symbols are not tried.
                                no_1 = reel_egara_su
                            End If
                        End If
                    End If
                Next
                ' The step is made only while reel_teishi_no(1) is still 0; this is checked after
                ' reel_teishi_no_set may have run on a match in this pass.
                If reel_teishi_no(1) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' Same search as reel1_rtn010_koyaku_hikikomi_sub, but reel 3 is in yotei_set1 and reel 2 in
    ''' yotei_set0, so reel_line13 is the line check.
    ''' </summary>
    Private Sub reel1_rtn001_koyaku_hikikomi_sub()

        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set0()
            reel2_yotei_set0()
            reel3_yotei_set1()

            reel_flg = 0
            reel_cnt = 0
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line13()
                        If reel_line_flg = 1 Then
                            reel_egara10()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                no_1 = reel_egara_su
                            End If
                        End If
                    End If
                Next
                If reel_teishi_no(1) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' Reel-2 form of the priority search. Reel 1 is in yotei_set1, reel_line12 and reel_egara20
    ''' are the checks, and stepping is guarded by reel_teishi_no(2).
    ''' </summary>
    Private Sub reel2_rtn100_koyaku_hikikomi_sub()

        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set1()
            reel2_yotei_set0()
            reel3_yotei_set0()

            reel_flg = 0
            reel_cnt = 0
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_egara20()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                ' Writing 7 ends the For loop whether its limit is 5 or 7.
                                no_1 = 7
                            End If
                        End If
                    End If
                Next
                If reel_teishi_no(2) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' Reel-2 search with reel 3 in yotei_set1, so reel_line23 and reel_egara20 are the checks and
    ''' reel_teishi_no(2) guards the step.
    ''' </summary>
    Private Sub reel2_rtn001_koyaku_hikikomi_sub()

        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set0()
            reel2_yotei_set0()
            reel3_yotei_set1()

            reel_flg = 0
            reel_cnt = 0
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line23()
                        If reel_line_flg = 1 Then
                            reel_egara20()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                no_1 = 7
                            End If
                        End If
                    End If
                Next
                If reel_teishi_no(2) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' Reel-3 search with reel 2 in yotei_set1, using reel_line23 and reel_egara30; stepping is
    ''' guarded by reel_teishi_no(3).
    ''' </summary>
    Private Sub reel3_rtn010_koyaku_hikikomi_sub()

        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set0()
            reel2_yotei_set1()
            reel3_yotei_set0()

            reel_flg = 0
            reel_cnt = 0
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line23()
                        If reel_line_flg = 1 Then
                            reel_egara30()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                no_1 = reel_egara_su
                            End If
                        End If
                    End If
                Next
                If reel_teishi_no(3) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub


    ''' <summary>
    ''' Reel-3 search with reel 1 in yotei_set1, using reel_line13 and reel_egara30; stepping is
    ''' guarded by reel_teishi_no(3).
    ''' </summary>
    Private Sub reel3_rtn100_koyaku_hikikomi_sub()

        If reel_egara_syurui = 1 Then
            reel_egara_su = 5
        Else
            reel_egara_su = 7
        End If

        For no_1 = 1 To reel_egara_su

            reel1_yotei_set1()
            reel2_yotei_set0()
            reel3_yotei_set0()

            reel_flg = 0
            reel_cnt = 0
            Do While (reel_flg = 0)
                reel_jyoutai_set()
                For line = 1 To 5
                    If reel_line_maisu(line) <= maisu_tounyu Then
                        reel_line = reel_line_line(line)
                        If reel_egara_syurui = 1 Then
                            reel_egara_no = egara_jyuni(no_1)
                        Else
                            reel_egara_no = egara_jyuni_atari(no_1)
                        End If
                        reel_line13()
                        If reel_line_flg = 1 Then
                            reel_egara30()
                            If reel_egara_flg = 1 Then
                                reel_teishi_no_set()
                                reel_flg = 1
                                line = 5
                                no_1 = reel_egara_su
                            End If
                        End If
                    End If
                Next
                If reel_teishi_no(3) = 0 Then
                    reel_hikikomi_inc()
                End If
            Loop

        Next

    End Sub

    ''' <summary>
    ''' When rireki_hyouji_hyouji_no is 1, moves the history page start forward by 20 entries and
    ''' wraps to 1 past the end. With 45 entries the starts are 1, 21 and 41, and 41 + 20 = 61 goes
    ''' back to 1. Any other value leaves the pointer unchanged.
    ''' </summary>
    Private Sub rireki_hyouji_jigamen()

        If rireki_hyouji_hyouji_no = 1 Then
            rireki_hyouji_page_pointer = rireki_hyouji_page_pointer + 20
            If rireki_hyouji_page_pointer > rireki_hyouji_cnt Then
                rireki_hyouji_page_pointer = 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' When rireki_hyouji_hyouji_no is 1, moves the page start back by 20 entries; going below 1
    ''' wraps to the start of the last page.
    ''' </summary>
    Private Sub rireki_hyouji_zengamen()

        If rireki_hyouji_hyouji_no = 1 Then
            rireki_hyouji_page_pointer = rireki_hyouji_page_pointer - 20
            If rireki_hyouji_page_pointer < 1 Then
                ' An empty history would give floor(-1 / 20) = -1 and a start of -19, so the
                ' pointer is pinned to 1 instead.
                If rireki_hyouji_cnt = 0 Then
                    rireki_hyouji_page_pointer = 1
                Else
                    ' The last page starts at floor((cnt - 1) / 20) * 20 + 1. For 45 entries this
                    ' is floor(44 / 20) = 2, giving 41. For exactly 40 entries it gives 21, so a
                    ' full last page does not produce an empty page at 41.
                    rireki_hyouji_page_pointer = CInt(Math.Floor((rireki_hyouji_cnt - 1) / 20)) * 20 + 1
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Splits counter_hyouji_su into 8 right-aligned display cells in counter_su(1) to
    ''' counter_su(8). A digit keeps its value 0 to 9, a blank becomes 10 and a minus sign becomes
    ''' 11.
    ''' </summary>
    Private Sub counter_su_set()

        Dim text As String

        ' Str puts a space before a non-negative number and a minus before a negative one; padding
        ' with 8 spaces and keeping the right 8 characters right-aligns it. 123 gives cells
        ' 10,10,10,10,10,1,2,3, and -45 gives 10,10,10,10,10,11,4,5. A value longer than 8
        ' characters loses its leftmost ones.
        text = VB.Right(Space(8) & Str(counter_hyouji_su), 8)

        For i = 1 To 8
            If Mid(text, i, 1) = Space(1) Then
                counter_su(i) = 10
            Else
                If Mid(text, i, 1) = "-" Then
                    counter_su(i) = 11
                Else
                    counter_su(i) = CInt(Val(Mid(text, i, 1)))
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Selects the background sound. A sound_no of 0 stops both the background sound and the coin
    ''' payout sound. Outside a jac game, atari_no 1 plays the 7 file, atari_no 2 plays the uma
    ''' file, and any other atari_no changes nothing. During a jac game the uma file plays whatever
    ''' atari_no is.
    ''' </summary>
    Private Sub sound_kirikae()

        If sound_no = 0 Then
            Stop_Background_Sound()
            haraidashi_coin_sound_off()
            Exit Sub
        End If

        If jac_game_flg = 0 Then
            Select Case atari_no
                Case 1
                    Play_Background_SoundFile_7()
                Case 2
                    Play_Background_SoundFile_uma()
            End Select
            Exit Sub
        End If

        Play_Background_SoundFile_uma()

    End Sub

    ''' <summary>
    ''' Draws maisu_tenjyou from row settei of mode_data in three steps. A weighted draw picks a
    ''' threshold of 70, 40 or 10. A draw against that threshold either gives mode 0 or moves on to
    ''' pick mode 1, 2 or 3 from columns 1 and 2. The mode then picks a count from a band, and the
    ''' count is scaled by 50 before a final draw plus 1 is added.
    ''' </summary>
    Private Sub tenjyou_set2()

        Dim baaisu_1 As Integer
        Dim baaisu_2 As Integer
        Dim baaisu_shiki_2 As Integer
        Dim baaisu_3 As Integer
        Dim baaisu_shiki_3 As Integer
        Dim baaisu_4 As Integer
        Dim tenjyou_mode As Integer

        ' The weights come from columns 6 and 7. With column 6 = 3 and column 7 = 2: baaisu_1 =
        ' (19 - 3 - 2) * 6 = 84, baaisu_shiki_2 = 84 + 18 = 102, and baaisu_shiki_3 = 102 + 2 - 1
        ' = 103, which becomes rnd_range.
        baaisu_1 = (19 - mode_data(settei, 6) - mode_data(settei, 7)) * 6
        baaisu_2 = mode_data(settei, 6) * 6
        baaisu_shiki_2 = baaisu_2 + baaisu_1
        baaisu_3 = mode_data(settei, 7)
        baaisu_shiki_3 = baaisu_shiki_2 + baaisu_3 - 1

        rnd_range = baaisu_shiki_3
        rnd_set()
        ' In that example, draws below 84 give 70, draws from 84 to 101 give 40, and the rest give
        ' 10.
        If rnd_su_shiyou < baaisu_1 Then
            baaisu_4 = 70
        Else
            If rnd_su_shiyou < baaisu_shiki_2 Then
                baaisu_4 = 40
            Else
                baaisu_4 = 10
            End If
        End If
        rnd_range = 99
        rnd_set()
        ' Mode 0 is taken when a draw on range 99 falls below baaisu_4, so a larger baaisu_4 makes
        ' mode 0 more likely.
        If baaisu_4 > rnd_su_shiyou Then
            tenjyou_mode = 0
        Else

            rnd_range = 11
            rnd_set()
            ' Draws below column 2 give mode 3, the next column-1 values give mode 2, and the rest
            ' give mode 1. For example, column 1 = 4 and column 2 = 2 give mode 3 for draws 0 to
            ' 1, mode 2 for 2 to 5, and mode 1 above 5.
            If rnd_su_shiyou < mode_data(settei, 2) Then
                tenjyou_mode = 3
            Else
                If rnd_su_shiyou < mode_data(settei, 1) + mode_data(settei, 2) Then
                    tenjyou_mode = 2
                Else
                    tenjyou_mode = 1
                End If
            End If

        End If

        '天井

        Dim tenjyou_maisu As Integer

        ' The bands sit end to end. Mode 1 draws on range column 3 - 1 starting at 0, mode 2 adds
        ' column 3 as an offset, and mode 3 adds columns 3 and 4. With columns 3, 4, 5 = 5, 5, 10,
        ' mode 2 gives 5 plus a draw on range 4, and mode 3 gives 10 plus a draw on range 9.
        Select Case tenjyou_mode
            Case 0
                tenjyou_maisu = 0
            Case 1
                rnd_range = mode_data(settei, 3) - 1
                rnd_set()
                tenjyou_maisu = rnd_su_shiyou
            Case 2
                rnd_range = mode_data(settei, 4) - 1
                rnd_set()
                tenjyou_maisu = rnd_su_shiyou + mode_data(settei, 3)
            Case 3
                rnd_range = mode_data(settei, 5) - 1
                rnd_set()
                tenjyou_maisu = rnd_su_shiyou + mode_data(settei, 4) + mode_data(settei, 3)
        End Select

        maisu_tenjyou = 0
        ' Multiplies the count by 50 through repeated addition, and a count of 0 runs no
        ' iterations. The draw added afterwards completes the value: a count of 3 with a draw of
        ' 41 gives 150 + 42 = 192.
        For no = 0 To tenjyou_maisu - 1
            maisu_tenjyou = maisu_tenjyou + 50
        Next no

        rnd_range = 99
        rnd_set()
        maisu_tenjyou = maisu_tenjyou + rnd_su_shiyou + 1

    End Sub

    ''' <summary>
    ''' With all three reels in yotei_set0, calls reel_hikikomi_inc after each pass and records the
    ''' run of consecutive reel_cnt values at which reel 1 passes its own check. The check is
    ''' reel_jac10 when yakujyoutai_no is 7; otherwise it is reel_egara10 with symbol 1 for
    ''' yakujyoutai_no 1 and symbol 3 for any other value. The span of the run is handed to
    ''' atari_hikikomi_7umajac_rnd through rnd_range.
    ''' </summary>
    Private Sub reel1_stop1_rtn000_atari_hikikomi_sub()

        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set0()

        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While (reel_flg = 0)
            For line = 1 To 5
                If reel_line_maisu(line) <= maisu_tounyu Then
                    reel_line = reel_line_line(line)
                    ' No line check is made here, only the per-reel check, because no other reel
                    ' is in yotei_set1.
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_jac10()
                        If reel_jac_flg = 1 Then
                            ' reel_cnt_flg latches on the first match, so reel_cnt_start is set
                            ' once while reel_cnt_end follows every later match.
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            line = 5
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_egara10()
                        If reel_egara_flg = 1 Then
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            line = 5
                        End If
                    End If
                End If
            Next
            ' reel_cnt_end equals reel_cnt only when the current pass matched. Once a run has
            ' started, the first pass without a match ends the loop, provided reel_cnt changes
            ' between passes; before the first match the loop keeps going.
            If reel_cnt_flg = 1 Then
                If reel_cnt_end <> reel_cnt Then
                    reel_flg = 1
                End If
            End If
            ' This runs on every pass, including the one that ends the loop.
            reel_hikikomi_inc()
        Loop

        ' Nothing is handed on when no pass matched. The range is end minus start, so a run from
        ' count 2 to count 5 gives rnd_range 3.
        If reel_cnt_flg = 1 Then
            rnd_range = reel_cnt_end - reel_cnt_start
            atari_hikikomi_7umajac_rnd()
        End If

    End Sub


    ''' <summary>
    ''' Same run search as reel1_stop1_rtn000_atari_hikikomi_sub, but reel 3 is in yotei_set1. Each
    ''' pass must therefore clear reel_line_jac13 or reel_line13 before the reel-1 check.
    ''' </summary>
    Private Sub reel1_stop1_rtn001_atari_hikikomi_sub()

        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set1()

        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While (reel_flg = 0)
            For line = 1 To 5
                If reel_line_maisu(line) <= maisu_tounyu Then
                    reel_line = reel_line_line(line)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac13()
                        If reel_line_jac_flg = 1 Then
                            reel_jac10()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                line = 5
                            End If
                        End If
                    Else
                        ' reel_egara_no is set before reel_line13; the symbol check runs only if
                        ' the line check left reel_line_flg at 1.
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_line13()
                        If reel_line_flg = 1 Then
                            reel_egara10()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                line = 5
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
    ''' Run search for reel 1 with reel 2 in yotei_set1, so reel_line_jac12 or reel_line12 gates the
    ''' reel-1 check.
    ''' </summary>
    Private Sub reel1_stop1_rtn010_atari_hikikomi_sub()

        reel1_yotei_set0()
        reel2_yotei_set1()
        reel3_yotei_set0()

        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While (reel_flg = 0)
            For line = 1 To 5
                If reel_line_maisu(line) <= maisu_tounyu Then
                    reel_line = reel_line_line(line)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac12()
                        If reel_line_jac_flg = 1 Then
                            reel_jac10()
                            If reel_jac_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                line = 5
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
                            reel_egara10()
                            If reel_egara_flg = 1 Then
                                If reel_cnt_flg = 0 Then
                                    reel_cnt_start = reel_cnt
                                    reel_cnt_flg = 1
                                End If
                                reel_cnt_end = reel_cnt
                                line = 5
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
    ''' Run search for reel reel_no with the other two reels in yotei_set1, so every candidate must
    ''' pass both line checks before the symbol check. On the symbol path, each line first tests the
    ''' other symbol and only then the target. The target is symbol 1 for yakujyoutai_no 1 and
    ''' symbol 3 for any other value. The run is recorded and handed on as in the reel-1 versions.
    ''' </summary>
    Private Sub reel_atari_hikikomi_sub()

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

        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While (reel_flg = 0)
            ' flg_hazushi is cleared once per pass, not once per line. After any line shows the
            ' other symbol, the target check is skipped on the remaining lines of that pass.
            flg_hazushi = 0
            For line = 1 To 5
                If reel_line_maisu(line) <= maisu_tounyu Then
                    reel_line = reel_line_line(line)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_line_jac12()
                        If reel_line_jac_flg = 1 Then
                            reel_line_jac23()
                            If reel_line_jac_flg = 1 Then
                                reel_jac10()
                                If reel_jac_flg = 1 Then
                                    If reel_cnt_flg = 0 Then
                                        reel_cnt_start = reel_cnt
                                        reel_cnt_flg = 1
                                    End If
                                    reel_cnt_end = reel_cnt
                                    line = 5
                                End If
                            End If
                        End If
                    Else
                        ' This check is for the other symbol: 3 when yakujyoutai_no is 1 and 1
                        ' otherwise, the reverse of the target chosen below.
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 3
                            Case Else
                                reel_egara_no = 1
                        End Select
                        reel_line12()
                        If reel_line_flg = 1 Then
                            reel_line23()
                            If reel_line_flg = 1 Then
                                reel_egara10()
                                If reel_egara_flg = 1 Then
                                    flg_hazushi = 1
                                End If
                            End If
                        End If
                        ' A line counts only if no line earlier in the pass showed the other
                        ' symbol; reel_jyoutai_set is called again before the target check.
                        If flg_hazushi = 0 Then
                            reel_jyoutai_set()
                            Select Case yakujyoutai_no
                                Case 1
                                    reel_egara_no = 1
                                Case Else
                                    reel_egara_no = 3
                            End Select
                            reel_line12()
                            If reel_line_flg = 1 Then
                                reel_line23()
                                If reel_line_flg = 1 Then
                                    reel_egara10()
                                    If reel_egara_flg = 1 Then
                                        If reel_cnt_flg = 0 Then
                                            reel_cnt_start = reel_cnt
                                            reel_cnt_flg = 1
                                        End If
                                        reel_cnt_end = reel_cnt
                                        line = 5
                                    End If
                                End If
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
    ''' Reel-2 form of reel1_stop1_rtn000_atari_hikikomi_sub, using reel_jac20 and reel_egara20. All
    ''' reels are in yotei_set0, so no line check is made.
    ''' </summary>
    Private Sub reel2_stop1_rtn000_atari_hikikomi_sub()

        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set0()

        reel_flg = 0
        reel_cnt = 0
        reel_cnt_start = 0
        reel_cnt_end = 0
        reel_cnt_flg = 0
        Do While (reel_flg = 0)
            For line = 1 To 5
                If reel_line_maisu(line) <= maisu_tounyu Then
                    reel_line = reel_line_line(line)
                    If yakujyoutai_no = 7 Then
                        reel_jac_jyoutai_set()
                        reel_jac20()
                        If reel_jac_flg = 1 Then
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            line = 5
                        End If
                    Else
                        reel_jyoutai_set()
                        Select Case yakujyoutai_no
                            Case 1
                                reel_egara_no = 1
                            Case Else
                                reel_egara_no = 3
                        End Select
                        reel_egara20()
                        If reel_egara_flg = 1 Then
                            If reel_cnt_flg = 0 Then
                                reel_cnt_start = reel_cnt
                                reel_cnt_flg = 1
                            End If
                            reel_cnt_end = reel_cnt
                            line = 5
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


End Class
