' Chooses where a reel comes to rest after a stop request is accepted, for reel 1 in the routines
' below and for reels 2 and 3 from their own entry points. reel2_stop and reel3_stop check their
' led_stop_flg entry and reel_teishi_hantei_flg, set reel_no, then branch on yakujyoutai_no to a
' family of four stopN routines. Each routine name ends in three digits giving the reel_teishi_flg
' values it expects for reels 1, 2 and 3, with the reel being stopped written as 0. Inside a
' routine, check, hikikomi or hazushi routines usually run first. Only while reel_teishi_no for
' that reel is still 0 does a reel_yotei_set routine run, followed by reel_teishi_no_set. The
' shared fields flg_koyaku, flg_cherry, flg_jac, reel_teishi_no and reel_ichi_yotei carry results
' from one step to the next.
Partial Public Class talvovex
    Inherits Form

    ''' <summary>
    ''' Entry point for stopping reel 2. It does nothing unless both led_stop_flg(2) and the
    ''' reel_teishi_hantei result equal 1; then it hands the choice of stop to the routine family
    ''' selected by yakujyoutai_no.
    ''' </summary>
    Private Sub reel2_stop()
        If led_stop_flg(2) <> 1 Then Exit Sub
        ' reel_teishi_hantei must run first because the next line reads the reel_teishi_hantei_flg
        ' it leaves behind; any value other than 1 abandons the stop.
        reel_teishi_hantei()
        If reel_teishi_hantei_flg <> 1 Then Exit Sub
        ' reel_no is assigned before the dispatch, so every routine reached below, including the
        ' case 5 and 6 routines that take no reel argument, runs while it holds 2.
        reel_no = 2
        ' Only values 0 through 8 do anything; any other yakujyoutai_no leaves the reel untouched.
        ' Cases 0, 5, 6 and 8 do not assign reel_egara_syurui or reel_7umajac_no here, so those
        ' keep whatever values they already had.
        Select Case yakujyoutai_no
            Case 0
                ' All four routines are called in turn. Each one's guard accepts a different 0/1
                ' combination of reel_teishi_flg(1) and reel_teishi_flg(3), so for a given pair of
                ' flag values only the matching routine goes past its guard.
                reel2_stop0_rtn000()
                reel2_stop0_rtn100()
                reel2_stop0_rtn001()
                reel2_stop0_rtn101()
            Case 1
                ' Cases 1, 2 and 7 share the stop1 routines and differ only in the
                ' reel_egara_syurui and reel_7umajac_no values set just before them. For example,
                ' case 2 runs them with 1 and 1, and case 7 with 2 and 0.
                reel_egara_syurui = 1
                reel_7umajac_no = 2
                reel2_stop1_rtn000()
                reel2_stop1_rtn100()
                reel2_stop1_rtn001()
                reel2_stop1_rtn101()
            Case 2
                reel_egara_syurui = 1
                reel_7umajac_no = 1
                reel2_stop1_rtn000()
                reel2_stop1_rtn100()
                reel2_stop1_rtn001()
                reel2_stop1_rtn101()
            Case 3
                reel_egara_syurui = 1
                reel_7umajac_no = 4
                reel2_stop3_rtn000()
                reel2_stop3_rtn100()
                reel2_stop3_rtn001()
                reel2_stop3_rtn101()
            Case 4
                reel_egara_syurui = 2
                reel_7umajac_no = 3
                reel2_stop4_rtn000()
                reel2_stop4_rtn100()
                reel2_stop4_rtn001()
                reel2_stop4_rtn101()
            Case 5
                ' Cases 5 and 6 give the whole stop to a single shared routine, with no four-way
                ' split on the other reels' flags.
                reel_stop5_jac_hikikomi()
            Case 6
                reel_stop6_jac_hazushi()
            Case 7
                reel_egara_syurui = 2
                reel_7umajac_no = 0
                reel2_stop1_rtn000()
                reel2_stop1_rtn100()
                reel2_stop1_rtn001()
                reel2_stop1_rtn101()
            Case 8
                reel2_stop8_rtn000()
                reel2_stop8_rtn100()
                reel2_stop8_rtn001()
                reel2_stop8_rtn101()
        End Select
    End Sub
    ''' <summary>
    ''' Mirrors reel2_stop for reel 3 with the same case-to-routine mapping. Here the routine suffix
    ''' digits test reel_teishi_flg(1) and reel_teishi_flg(2), and the third digit stays 0.
    ''' </summary>
    Private Sub reel3_stop()
        If led_stop_flg(3) <> 1 Then Exit Sub
        reel_teishi_hantei()
        If reel_teishi_hantei_flg <> 1 Then Exit Sub
        reel_no = 3
        ' Same branch rules as reel2_stop: values outside 0 through 8 do nothing, and cases 1, 2
        ' and 7 reuse the stop1 routines with different reel_egara_syurui and reel_7umajac_no.
        Select Case yakujyoutai_no
            Case 0
                reel3_stop0_rtn000()
                reel3_stop0_rtn100()
                reel3_stop0_rtn010()
                reel3_stop0_rtn110()
            Case 1
                reel_egara_syurui = 1
                reel_7umajac_no = 2
                reel3_stop1_rtn000()
                reel3_stop1_rtn100()
                reel3_stop1_rtn010()
                reel3_stop1_rtn110()
            Case 2
                reel_egara_syurui = 1
                reel_7umajac_no = 1
                reel3_stop1_rtn000()
                reel3_stop1_rtn100()
                reel3_stop1_rtn010()
                reel3_stop1_rtn110()
            Case 3
                reel_egara_syurui = 1
                reel_7umajac_no = 4
                reel3_stop3_rtn000()
                reel3_stop3_rtn100()
                reel3_stop3_rtn010()
                reel3_stop3_rtn110()
            Case 4
                reel_egara_syurui = 2
                reel_7umajac_no = 3
                reel3_stop4_rtn000()
                reel3_stop4_rtn100()
                reel3_stop4_rtn010()
                reel3_stop4_rtn110()
            Case 5
                reel_stop5_jac_hikikomi()
            Case 6
                reel_stop6_jac_hazushi()
            Case 7
                reel_egara_syurui = 2
                reel_7umajac_no = 0
                reel3_stop1_rtn000()
                reel3_stop1_rtn100()
                reel3_stop1_rtn010()
                reel3_stop1_rtn110()
            Case 8
                reel3_stop8_rtn000()
                reel3_stop8_rtn100()
                reel3_stop8_rtn010()
                reel3_stop8_rtn110()
        End Select
    End Sub
    ''' <summary>
    ''' Reel 1 with reels 2 and 3 both unflagged. reel1_cherry_hazushi_sub gets the first chance to
    ''' fix the stop. If it does not, reel1_cherry_check1_sub decides between reel1_yotei_set0 and a
    ''' random reel_yotei_set_rnd before the stop is committed.
    ''' </summary>
    Private Sub reel1_stop0_rtn000()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        ' A nonzero reel_teishi_no(1) means the previous step has already fixed reel 1's stop, so
        ' the remaining steps would overwrite it and are skipped.
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        ' flg_koyaku comes from reel1_cherry_check1_sub: 1 selects reel1_yotei_set0, and any other
        ' value falls back to reel_yotei_set_rnd.
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        ' reel_teishi_no_set runs only after one of the reel_yotei_set calls, so it always follows
        ' a fresh choice for this reel.
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same sequence as reel1_stop0_rtn000, reached when only reel 3 is flagged.
    ''' </summary>
    Private Sub reel1_stop0_rtn001()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same sequence again, reached when only reel 2 is flagged.
    ''' </summary>
    Private Sub reel1_stop0_rtn010()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Both other reels are flagged. The reel_cherry_koyaku_7umafukumu check and hazushi pair
    ''' replaces the reel1_cherry routines, and its behaviour is steered by flg_cherry and flg_jac
    ''' set just before it.
    ''' </summary>
    Private Sub reel1_stop0_rtn011()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        ' flg_cherry = 1 and flg_jac = 0 are inputs to the check that follows. The reel 2 and reel
        ' 3 stop0 versions pass 0 and 0, and the stop8 versions pass 1 and 1.
        flg_cherry = 1
        flg_jac = 0
        reel_cherry_koyaku_7umafukumu_check_sub()
        ' When the check sets flg_koyaku, reel_cherry_koyaku_7umafukumu_hazushi_sub alone handles
        ' the stop. reel_teishi_no_set is not called on this path.
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' With yakujyoutai_no 0, reel 2 simply takes a random reel_yotei_set_rnd position in every
    ''' flag combination except rtn101.
    ''' </summary>
    Private Sub reel2_stop0_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop0_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop0_rtn001()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' The only stop0 reel 2 routine with a check. It uses the same check and hazushi pair as reel
    ''' 1's rtn011, but with flg_cherry 0.
    ''' </summary>
    Private Sub reel2_stop0_rtn101()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        flg_cherry = 0
        flg_jac = 0
        reel_cherry_koyaku_7umafukumu_check_sub()
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' With yakujyoutai_no 0, reel 3 takes a random stop unless both reels 1 and 2 are flagged.
    ''' </summary>
    Private Sub reel3_stop0_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop0_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop0_rtn010()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same check and hazushi pair as reel2_stop0_rtn101, also with flg_cherry and flg_jac both 0.
    ''' </summary>
    Private Sub reel3_stop0_rtn110()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        flg_cherry = 0
        flg_jac = 0
        reel_cherry_koyaku_7umafukumu_check_sub()
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' With no other reel flagged, stop3 runs no hikikomi routine for reel 1 and only picks a
    ''' random stop.
    ''' </summary>
    Private Sub reel1_stop3_rtn000()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' reel1_rtn010_koyaku_hikikomi_sub may fix the stop itself; the random choice is the fallback
    ''' when reel_teishi_no(1) is still 0.
    ''' </summary>
    Private Sub reel1_stop3_rtn010()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_rtn010_koyaku_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop3_rtn001()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel1_rtn001_koyaku_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Three checks run in priority order: reel_koyaku_check_sub, then reel1_cherry_check2_sub,
    ''' then reel_7umajac_check_sub. A random stop is committed only if all three leave flg_koyaku
    ''' at 0. Otherwise reel_teishi_no(1) stays 0 and the fallbacks below decide.
    ''' </summary>
    Private Sub reel1_stop3_rtn011()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel1_cherry_check2_sub()
            If flg_koyaku = 0 Then
                reel_7umajac_check_sub()
                If flg_koyaku = 0 Then
                    reel_yotei_set_rnd()
                    reel_teishi_no_set()
                End If
            End If
        End If
        ' reel_koyaku_hikikomi_sub is tried first and reel1_cherry_hikikomi_sub only if it did not
        ' fix the stop. Each step reads reel_teishi_no(1) again because the previous call may have
        ' set it.
        If reel_teishi_no(1) = 0 Then
            reel_koyaku_hikikomi_sub()
            If reel_teishi_no(1) = 0 Then
                reel1_cherry_hikikomi_sub()
            End If
        End If
        ' This check sits outside the block above. It still fires only when every earlier step
        ' left reel_teishi_no(1) at 0, the same result as nesting it.
        If reel_teishi_no(1) = 0 Then
            reel_7umajac_hazushi_sub()
        End If
    End Sub
    Private Sub reel2_stop3_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop3_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        ' Reel 2 with only reel 1 flagged. The rtn100 hikikomi routine gets the first chance, then
        ' reel1_cherry_check1_sub chooses between reel2_yotei_set0 and a random stop.
        reel2_rtn100_koyaku_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        ' reel 2 uses reel1_cherry_check1_sub here, and so does reel 3 in its stop3 routines;
        ' flg_koyaku = 1 selects the reel's own yotei_set0.
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel2_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop3_rtn001()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel2_rtn001_koyaku_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel2_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Checks run in the order koyaku, 7umajac, then reel1_cherry_check1_sub, which is different
    ''' from reel 1's rtn011. The stop is committed here unless the koyaku or 7umajac check sets
    ''' flg_koyaku.
    ''' </summary>
    Private Sub reel2_stop3_rtn101()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel1_cherry_check1_sub()
                If flg_koyaku = 0 Then
                    reel_yotei_set_rnd()
                Else
                    ' A cherry hit still commits a stop, using reel2_yotei_set0 instead of a
                    ' random position. reel_teishi_no(2) is then nonzero, so both fallbacks below
                    ' are skipped.
                    reel2_yotei_set0()
                End If
                reel_teishi_no_set()
            End If
        End If
        ' Fallbacks in order: reel_koyaku_hikikomi_sub, then reel_7umajac_hazushi_sub only if
        ' reel_teishi_no(2) is still 0 afterwards.
        If reel_teishi_no(2) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    Private Sub reel3_stop3_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same pattern as reel2_stop3_rtn100, but with the reel 3 hikikomi routine and
    ''' reel3_yotei_set0.
    ''' </summary>
    Private Sub reel3_stop3_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel3_rtn100_koyaku_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel3_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop3_rtn010()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel3_rtn010_koyaku_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel3_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same check order and fallbacks as reel2_stop3_rtn101, applied to reel_teishi_no(3).
    ''' </summary>
    Private Sub reel3_stop3_rtn110()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel1_cherry_check1_sub()
                If flg_koyaku = 0 Then
                    reel_yotei_set_rnd()
                Else
                    reel3_yotei_set0()
                End If
                reel_teishi_no_set()
            End If
        End If
        If reel_teishi_no(3) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    ''' <summary>
    ''' stop1 adds a first stage, reel1_stop1_rtn000_atari_hikikomi_sub, in front of the stop0
    ''' sequence. Each later stage runs only while reel_teishi_no(1) is still 0.
    ''' </summary>
    Private Sub reel1_stop1_rtn000()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_stop1_rtn000_atari_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop1_rtn001()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel1_stop1_rtn001_atari_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        ' The test is the other way round from rtn000 (0 picks random, anything else picks set0);
        ' for flg_koyaku values of 0 and 1 the result is the same.
        If flg_koyaku = 0 Then
            reel_yotei_set_rnd()
        Else
            reel1_yotei_set0()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop1_rtn010()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_stop1_rtn010_atari_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 0 Then
            reel_yotei_set_rnd()
        Else
            reel1_yotei_set0()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' reel_atari_hikikomi_sub is tried before any check. After that it follows the same order as
    ''' reel1_stop3_rtn011: three checks, then koyaku and cherry hikikomi, then 7umajac hazushi.
    ''' </summary>
    Private Sub reel1_stop1_rtn011()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_atari_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel1_cherry_check2_sub()
            If flg_koyaku = 0 Then
                reel_7umajac_check_sub()
                If flg_koyaku = 0 Then
                    reel_yotei_set_rnd()
                    reel_teishi_no_set()
                End If
            End If
        End If
        ' Here the 7umajac hazushi step is nested inside this block. That matches stop3's separate
        ' test, because reel_teishi_no(1) can only change within the block.
        If reel_teishi_no(1) = 0 Then
            reel_koyaku_hikikomi_sub()
            If reel_teishi_no(1) = 0 Then
                reel1_cherry_hikikomi_sub()
            End If
            If reel_teishi_no(1) = 0 Then
                reel_7umajac_hazushi_sub()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reel 2 stop1 routines for one or no flagged reel: a routine-specific atari hikikomi first,
    ''' then a random stop if reel_teishi_no(2) is still 0.
    ''' </summary>
    Private Sub reel2_stop1_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel2_stop1_rtn000_atari_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop1_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel2_stop1_rtn100_atari_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop1_rtn001()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel2_stop1_rtn001_atari_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Both other reels are flagged. reel_atari_hikikomi_sub runs first, then the koyaku and
    ''' 7umajac checks; no cherry check runs for reel 2 in this family.
    ''' </summary>
    Private Sub reel2_stop1_rtn101()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_atari_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel_yotei_set_rnd()
                reel_teishi_no_set()
            End If
        End If
        ' Reached with reel_teishi_no(2) still 0 when either check set flg_koyaku. koyaku hikikomi
        ' and then 7umajac hazushi get their turns.
        If reel_teishi_no(2) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    ''' <summary>
    ''' Same atari-then-random pattern as the reel 2 stop1 routines, keyed on reel_teishi_no(3).
    ''' </summary>
    Private Sub reel3_stop1_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel3_stop1_rtn000_atari_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop1_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel3_stop1_rtn100_atari_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop1_rtn010()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel3_stop1_rtn010_atari_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Mirrors reel2_stop1_rtn101 for reel 3.
    ''' </summary>
    Private Sub reel3_stop1_rtn110()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel_atari_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel_yotei_set_rnd()
                reel_teishi_no_set()
            End If
        End If
        If reel_teishi_no(3) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    ''' <summary>
    ''' reel1_stop4_rtn000_7uma_hazushi_sub runs first and commits a stop only when a line hit moved
    ''' the reel. Otherwise reel1_stop4_rtn000_7uma_check_sub looks four positions ahead, and a hit
    ''' there selects reel1_yotei_set0 instead of a random stop.
    ''' </summary>
    Private Sub reel1_stop4_rtn000()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_stop4_rtn000_7uma_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_stop4_rtn000_7uma_check_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Unlike the other families, the fallback here is always reel1_yotei_set0 with no random
    ''' choice.
    ''' </summary>
    Private Sub reel1_stop4_rtn010()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_rtn010_koyaku_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_yotei_set0()
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop4_rtn001()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel1_rtn001_koyaku_hikikomi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_yotei_set0()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same check and fallback order as reel1_stop3_rtn011, with no atari hikikomi stage.
    ''' </summary>
    Private Sub reel1_stop4_rtn011()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel1_cherry_check2_sub()
            If flg_koyaku = 0 Then
                reel_7umajac_check_sub()
                If flg_koyaku = 0 Then
                    reel_yotei_set_rnd()
                    reel_teishi_no_set()
                End If
            End If
        End If
        If reel_teishi_no(1) = 0 Then
            reel_koyaku_hikikomi_sub()
            If reel_teishi_no(1) = 0 Then
                reel1_cherry_hikikomi_sub()
            End If
        End If
        If reel_teishi_no(1) = 0 Then
            reel_7umajac_hazushi_sub()
        End If
    End Sub
    ''' <summary>
    ''' No hikikomi is tried when no other reel is flagged; reel 2 takes a random stop.
    ''' </summary>
    Private Sub reel2_stop4_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' One hikikomi attempt, keyed on which single reel is flagged, then a random stop if
    ''' reel_teishi_no(2) is still 0.
    ''' </summary>
    Private Sub reel2_stop4_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel2_rtn100_koyaku_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop4_rtn001()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel2_rtn001_koyaku_hikikomi_sub()
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' koyaku and 7umajac checks only; the fallback order is the same as in reel2_stop3_rtn101.
    ''' </summary>
    Private Sub reel2_stop4_rtn101()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel_yotei_set_rnd()
                reel_teishi_no_set()
            End If
        End If
        If reel_teishi_no(2) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(2) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    ''' <summary>
    ''' Reel 3 stop4 routines repeat the reel 2 pattern, with the rtn100 and rtn010 hikikomi
    ''' routines and reel_teishi_no(3).
    ''' </summary>
    Private Sub reel3_stop4_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop4_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel3_rtn100_koyaku_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop4_rtn010()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel3_rtn010_koyaku_hikikomi_sub()
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop4_rtn110()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel_koyaku_check_sub()
        If flg_koyaku = 0 Then
            reel_7umajac_check_sub()
            If flg_koyaku = 0 Then
                reel_yotei_set_rnd()
                reel_teishi_no_set()
            End If
        End If
        If reel_teishi_no(3) = 0 Then
            reel_koyaku_hikikomi_sub()
        End If
        If reel_teishi_no(3) <> 0 Then Exit Sub
        reel_7umajac_hazushi_sub()
    End Sub
    ''' <summary>
    ''' For reel 1, yakujyoutai_no 8 runs the same steps as 0 in these three flag combinations; only
    ''' rtn011 differs.
    ''' </summary>
    Private Sub reel1_stop8_rtn000()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop8_rtn001()
        If reel_teishi_flg(2) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    Private Sub reel1_stop8_rtn010()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel1_cherry_hazushi_sub()
        If reel_teishi_no(1) <> 0 Then Exit Sub
        reel1_cherry_check1_sub()
        If flg_koyaku = 1 Then
            reel1_yotei_set0()
        Else
            reel_yotei_set_rnd()
        End If
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Both flg_cherry and flg_jac are 1 here, while stop0 uses 1 and 0. That difference is the
    ''' only change from reel1_stop0_rtn011.
    ''' </summary>
    Private Sub reel1_stop8_rtn011()
        If reel_teishi_flg(2) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        flg_cherry = 1
        flg_jac = 1
        reel_cherry_koyaku_7umafukumu_check_sub()
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' For reel 2 with yakujyoutai_no 8, every combination except rtn101 takes a plain random stop.
    ''' </summary>
    Private Sub reel2_stop8_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop8_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel2_stop8_rtn001()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Passes flg_cherry 1 and flg_jac 1, whereas reel2_stop0_rtn101 passes 0 and 0.
    ''' </summary>
    Private Sub reel2_stop8_rtn101()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(3) <> 1 Then Exit Sub
        flg_cherry = 1
        flg_jac = 1
        reel_cherry_koyaku_7umafukumu_check_sub()
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' For reel 3 with yakujyoutai_no 8, every combination except rtn110 takes a plain random stop.
    ''' </summary>
    Private Sub reel3_stop8_rtn000()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop8_rtn100()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 0 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    Private Sub reel3_stop8_rtn010()
        If reel_teishi_flg(1) <> 0 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        reel_yotei_set_rnd()
        reel_teishi_no_set()
    End Sub
    ''' <summary>
    ''' Same flag inputs as the other stop8 routines that have both other reels flagged.
    ''' </summary>
    Private Sub reel3_stop8_rtn110()
        If reel_teishi_flg(1) <> 1 OrElse reel_teishi_flg(2) <> 1 Then Exit Sub
        flg_cherry = 1
        flg_jac = 1
        reel_cherry_koyaku_7umafukumu_check_sub()
        If flg_koyaku <> 0 Then
            reel_cherry_koyaku_7umafukumu_hazushi_sub()
            Exit Sub
        End If
        reel_yotei_set_rnd()
        reel_teishi_no_set()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets flg_koyaku to 1 if, with reel 1 four positions ahead and reels 2 and 3 at their
    ''' yotei_set0 positions, any line within reel_line_maisu of maisu_tounyu matches reel_egara_no
    ''' 1 or 3. It leaves flg_koyaku at 0 otherwise.
    ''' </summary>
    Private Sub reel1_stop4_rtn000_7uma_check_sub()
        flg_koyaku = 0
        ' Wraps by subtracting 21 once. For example, reel_ichi(1) = 19 gives 23 and then 2, while
        ' 17 gives 21, which is kept.
        reel_ichi_yotei(1) = (reel_ichi(1) + 4)
        If reel_ichi_yotei(1) > 21 Then
            reel_ichi_yotei(1) -= 21
        End If
        ' The other reels' planned positions must be set before reel_jyoutai_set, so that the
        ' lines are built from all three planned positions.
        reel2_yotei_set0()
        reel3_yotei_set0()
        reel_jyoutai_set()
        Dim i As Integer
        For i = 1 To 3
            ' Lines whose reel_line_maisu exceeds maisu_tounyu are skipped entirely.
            If reel_line_maisu(i) <= maisu_tounyu Then
                reel_line = reel_line_line(i)
                reel_egara_no = 1
                reel_egara10()
                ' The first matching line ends the search; reel_egara_no 3 is tested only if 1 did
                ' not match on that line.
                If reel_egara_flg = 1 Then
                    flg_koyaku = 1
                    Exit For
                End If
                reel_egara_no = 3
                reel_egara10()
                If reel_egara_flg = 1 Then
                    flg_koyaku = 1
                    Exit For
                End If
            End If
        Next
        Exit Sub
    End Sub
    ''' <summary>
    ''' Starts all three reels at their yotei_set0 positions. For each active line that matches
    ''' reel_egara_no 1 or 3, it calls reel_hazushi_inc and then reel_teishi_no_set. The caller
    ''' reads a nonzero reel_teishi_no(1) afterwards as a stop already chosen.
    ''' </summary>
    Private Sub reel1_stop4_rtn000_7uma_hazushi_sub()
        reel1_yotei_set0()
        reel2_yotei_set0()
        reel3_yotei_set0()
        ' reel_cnt and reel_flg are reset on every call, so nothing carries over from an earlier
        ' search.
        reel_cnt = 0
        reel_flg = 0
        Do While reel_flg = 0
            ' reel_flg is set to 1 at the start of each pass, so another pass happens only if a
            ' routine called during the pass sets it back to 0.
            reel_flg = 1
            Dim i As Integer
            For i = 1 To 3
                ' reel_jyoutai_set runs for every line, not once per pass, because
                ' reel_hazushi_inc on an earlier line may have shifted positions that later lines
                ' must see.
                reel_jyoutai_set()
                If reel_line_maisu(i) <= maisu_tounyu Then
                    reel_line = reel_line_line(i)
                    reel_egara_no = 1
                    reel_egara10()
                    If reel_egara_flg = 1 Then
                        reel_hazushi_inc()
                        reel_teishi_no_set()
                        ' After a match the line's second reel_egara_no test is skipped and the
                        ' loop moves on to the next line.
                        Continue For
                    End If
                    reel_egara_no = 3
                    reel_egara10()
                    If reel_egara_flg = 1 Then
                        reel_hazushi_inc()
                        reel_teishi_no_set()
                        Continue For
                    End If
                End If
            Next
        Loop
        Exit Sub
    End Sub
End Class
