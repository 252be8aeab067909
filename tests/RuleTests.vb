''' <summary>The rules the play jobs rest on, related cases grouped; each runs the program's own routine on a started form.</summary>
Public Class RuleTests
    <Fact>
    Public Sub Money_ExchangeRoundsDownToHundreds_ZeroRateExchangesNothing()
        Using form = SlotForm.Start()
            ' At rate 5.0 with 123 coins, 123 / 5 = 24.6 gives 24 × 100 = 2400 exchanged and 123 −
            ' 24 × 5 = 3 coins left, and 2400 − 3000 = −600 is the difference.
            form.SetField("kingaku_koukanritsu", 5.0)
            form.SetField("kingaku_maisu", 123)
            form.SetField("kingaku_tounyu", 3000)
            form.Call("kingaku_keisan")
            Assert.Equal({2400, 3, -600}, {form.Int("kingaku_koukan"), form.Int("kingaku_amari"), form.Int("kingaku_sa")})
            form.SetField("kingaku_koukanritsu", 0.0)
            ' At rate 0, nothing is exchanged or left, and the difference is the whole −3000.
            form.Call("kingaku_keisan")
            Assert.Equal({0, 0, -3000}, {form.Int("kingaku_koukan"), form.Int("kingaku_amari"), form.Int("kingaku_sa")})
        End Using
    End Sub

    <Fact>
    Public Sub Random_SeedStepsAndScales_ZeroSeedStays_JacSetMarksSevenDistinctSlots()
        Using form = SlotForm.Start()
            ' Seed 100 steps to 25900, and with range 5 the value used is 4.
            form.SetField("rnd_su", 100)
            form.SetField("rnd_range", 5)
            form.Call("rnd_set")
            Assert.Equal(25900, form.Int("rnd_su"))
            Assert.Equal(4, form.Int("rnd_su_shiyou"))
            ' A zero seed stays 0 and gives 0.
            form.SetField("rnd_su", 0)
            form.Call("rnd_set")
            Assert.Equal({0, 0}, {form.Int("rnd_su"), form.Int("rnd_su_shiyou")})
            ' For each of four seeds, including 1, 32767 and the 13913 that control.dat falls back
            ' to, exactly seven of slots 1 to 12 become 1 and the other five become 0.
            For Each seed In {1, 13913, 27457, 32767}
                form.SetField("rnd_su", seed)
                form.Call("jac_set")
                Dim table = form.Field(Of Integer())("jac_table")
                Assert.Equal(7, table.Skip(1).Take(12).Count(Function(v) v = 1))
                Assert.Equal(12 - 7, table.Skip(1).Take(12).Count(Function(v) v = 0))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Ceiling_DrawFollowsTheSettingsModeTable()
        Using form = SlotForm.Start()
            ' Seed 100 draws mode 3 on settings 1 and 6 and mode 2 on 2 and 5, each from its own
            ' row's columns; seed 1000 draws mode 0 on setting 1, but mode 1 on setting 6, whose
            ' columns 6 and 7 narrow the band of mode 0.
            For Each draw In {({1, 100, 1265}), ({2, 100, 665}), ({5, 100, 565}), ({6, 100, 415}), ({1, 1000, 77}), ({6, 1000, 48})}
                ' Each draw is {setting, seed, expected ceiling}.
                form.SetField("settei", draw(0))
                form.SetField("rnd_su", draw(1))
                form.Call("tenjyou_set2")
                Assert.Equal(draw(2), form.Int("maisu_tenjyou"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Penalty_SixteenthOneAndTwoCoinGamesRaiseTheCeiling_PastTheLimitItIsRedrawnOnSetting3()
        Using form = SlotForm.Start()
            form.SetField("bonus_uma_no", 1)
            form.SetField("maisu_tenjyou", 100)
            form.SetField("maisu_tounyu", 1)
            form.SetField("penalty_1mai_cnt", 14)
            ' From 14, one 1-coin start counts to 15 with the ceiling unchanged; the next start
            ' wraps the count to 0 and adds 4, taking the ceiling from 100 to 104.
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({15, 100}, {form.Int("penalty_1mai_cnt"), form.Int("maisu_tenjyou")})
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({0, 104}, {form.Int("penalty_1mai_cnt"), form.Int("maisu_tenjyou")})
            form.SetField("maisu_tounyu", 2)
            form.SetField("penalty_2mai_cnt", 15)
            ' A 2-coin start at count 15 wraps that count to 0 and adds 2, taking the ceiling from
            ' 104 to 106.
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({0, 106}, {form.Int("penalty_2mai_cnt"), form.Int("maisu_tenjyou")})
            ' At 1702 the 2-coin step goes past the limit: the setting becomes 3, the ceiling is
            ' redrawn in 1 to 550, and the counter and bonus_uma_no are cleared.
            form.SetField("maisu_tenjyou", 1702)
            form.SetField("penalty_2mai_cnt", 15)
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal(3, form.Int("settei"))
            Assert.InRange(form.Int("maisu_tenjyou"), 1, 550)
            Assert.Equal({0, 0}, {form.Int("penalty_2mai_cnt"), form.Int("bonus_uma_no")})
        End Using
    End Sub

    <Fact>
    Public Sub JacEnd_TwelveGamesOrSixHits_DeferredOffThrees_BigNetOver354EndsTheBig_RegEndAddsHistory()
        Using form = SlotForm.Start()
            ' Case one: six hits at game 5 set the end and forced-stop flags but leave
            ' jac_game_flg on.
            form.SetField("jac_game_flg", 1)
            form.SetField("atari_no", 1)
            form.SetField("jac_game_cnt", 5)
            form.SetField("jac_game_atari_cnt", 6)
            form.Call("jac_game_end_hantei")
            Assert.Equal({1, 1, 1}, {form.Int("jac_game_end_flg"), form.Int("flg_kyousei_teishi"), form.Int("jac_game_flg")})

            ' Case two: game 12 ends the JAC and sets flg_big280, while maisu_bonus_out 300 with
            ' jacin_cnt 2 leaves big_riset_no at 0.
            form.SetField("jac_game_atari_cnt", 2)
            form.SetField("jacin_cnt", 2)
            form.SetField("maisu_bonus_out", 300)
            form.SetField("jac_game_cnt", 12)
            form.Call("jac_game_end_hantei")
            Assert.Equal({1, 0, 1, 0}, {form.Int("jac_game_end_flg"), form.Int("jac_game_flg"), form.Int("flg_big280"), form.Int("big_riset_no")})

            ' Case three: jac_game_end_flg is still 1 from above, and game 3 switches the JAC off;
            ' jacin_cnt reaches 3, and with maisu_bonus_out 400 big_riset_no is set.
            form.SetField("jac_game_flg", 1)
            form.SetField("maisu_bonus_out", 400)
            form.SetField("jac_game_cnt", 3)
            form.Call("jac_game_end_hantei")
            Assert.Equal({3, 0, 1}, {form.Int("jacin_cnt"), form.Int("jac_game_flg"), form.Int("big_riset_no")})

            form.SetField("jac_game_flg", 1)
            ' Case four, with atari_no 2: game 11 does not end the JAC, and game 12 ends it and
            ' adds one history row.
            form.SetField("atari_no", 2)
            form.SetField("jac_game_cnt", 11)
            form.Call("jac_game_end_hantei")
            Assert.Equal({0, 1}, {form.Int("jac_game_end_flg"), form.Int("jac_game_flg")})
            form.SetField("jac_game_cnt", 12)
            form.Call("jac_game_end_hantei")
            Assert.Equal(0, form.Int("jac_game_flg"))
            Assert.Equal(1, form.Int("rireki_hyouji_cnt"))
        End Using
    End Sub

    ''' <summary>
    ''' In a BIG game (state 4) reel 1 stopped last checks the JAC line before the cherry: a cherry
    ''' reachable at 4/1/1 is reported whatever reel_jac_flg an earlier check left behind. The JAC
    ''' check tries the next four stops of the reel from where it stands, so at 1/1/2 it finds the
    ''' JAC that lines up within reel 1's next four stops.
    ''' </summary>
    <Fact>
    Public Sub ReelControl_CherryCheckReadsItsOwnJacLineCheck_JacCheckTriesTheNextFourStops()
        Using form = SlotForm.Start()
            ' Both leftover values of reel_jac_flg must give the same report.
            For Each leftOver In {0, 1}
                Dim ichi = form.Field(Of Integer())("reel_ichi")
                ' Stops are 4/1/1 with a 3-coin bet and reel 1 as the reel being stopped.
                ichi(1) = 4 : ichi(2) = 1 : ichi(3) = 1
                form.SetField("maisu_tounyu", 3)
                form.SetField("reel_no", 1)
                form.SetField("reel_7umajac_no", 3)
                form.SetField("reel_jac_flg", leftOver)
                form.Call("reel1_cherry_check2_sub")
                Assert.Equal(1, form.Int("flg_koyaku"))
            Next
            Dim stops = form.Field(Of Integer())("reel_ichi")
            stops(1) = 1 : stops(2) = 1 : stops(3) = 2
            ' Reel 1's planned stop is set to 1 before the JAC check runs.
            form.Field(Of Integer())("reel_ichi_yotei")(1) = 1
            form.Call("reel_jacin_check_sub")
            Assert.Equal(1, form.Int("flg_koyaku"))
        End Using
    End Sub

    <Fact>
    Public Sub Uchikomi_WaitsWhileABigIsBeingReset_ThenBetsAndStartsGamesByItself()
        Using form = SlotForm.Start()
            ' Two Ms reach morning 2, and big_riset_no is set before the third M turns on morning
            ' 3.
            form.Key(Keys.M)
            form.Key(Keys.M)
            form.SetField("big_riset_no", 1)
            form.Key(Keys.M)
            Assert.Equal(3, form.Int("morning_no"))
            Assert.NotEqual(0, form.Int("big_riset_no"))
            ' While big_riset_no is not 0, nothing is bet, counted in or started.
            Assert.Equal({0, 0, 0}, {form.Int("maisu_tounyu"), form.Int("coin_cnt"), form.Int("reel_start_flg")})
            form.TickUntil(Function() form.Int("big_riset_no") = 0)
            ' Once it is 0, the form bets 3 and starts a game with no key pressed.
            form.TickUntil(Function() form.Int("maisu_tounyu") = 3 AndAlso form.Int("reel_start_flg") = 1)
        End Using
    End Sub

    <Fact>
    Public Sub DataSet_OutOfRangeValuesInControlDatFallBack()
        Dim lines = File.ReadAllLines(Path.Combine(SlotForm.Folder, "shipped", "control.dat"))
        ' slot writes by 1-based line number into the 0-based array.
        Dim slot = Sub(n As Integer, value As String) lines(n - 1) = value
        slot(2, "-1") : slot(4, "-5") : slot(5, "abc") : slot(9, "9") : slot(11, "0") : slot(12, "5")
        slot(15, "7") : slot(18, "30") : slot(19, "0") : slot(20, "21") : slot(27, "2") : slot(37, "3")
        slot(39, "70000") : slot(62, "16") : slot(83, "3") : slot(87, "1000") : slot(89, "5.56") : slot(92, "4") : slot(82, "1")
        Using form = SlotForm.Start(prepare:=Sub() File.WriteAllLines(Path.Combine(SlotForm.Folder, "control.dat"), lines))
            ' Each field falls back on its own, but maisu_coin keeps −5.
            Assert.Equal({0, -5, 0, 3, 1, 0, 1}, {"maisu_in", "maisu_coin", "kaitensu_total", "settei", "maisu_tenjyou", "bonus_uma_no", "hyouji_no"}.Select(AddressOf form.Int))
            ' reel_ichi loads as 1, 1 and 21 for reels 1 to 3, with index 0 at 0.
            Assert.Equal({0, 1, 1, 21}, form.Field(Of Integer())("reel_ichi"))
            Assert.Equal({1, 0, 13913, 0, 0, 0, 0, 1}, {"flg_scroll", "sound_no", "rnd_su", "penalty_1mai_cnt", "window_size_no", "kingaku_amari", "auto_no", "jac_game_end_flg"}.Select(AddressOf form.Int))
            ' 5.56 loads as 5.6.
            Assert.Equal(5.6, form.Field(Of Double)("kingaku_koukanritsu"))
            ' A rate of 9, read back by F7, falls back to 5.0.
            slot(89, "9")
            File.WriteAllLines(Path.Combine(SlotForm.Folder, "control.dat"), lines)
            form.Key(Keys.F7)
            form.Key(Keys.Enter)
            Assert.Equal(5.0, form.Field(Of Double)("kingaku_koukanritsu"))
        End Using
    End Sub

    <Fact>
    Public Sub History_FileRoundTripKeepsEveryRowAndColumn()
        Dim file = Path.Combine(SlotForm.Folder, "rireki.dat")
        Using form = SlotForm.Start(prepare:=Sub() SlotForm.WriteHistory(25))
            Dim written = IO.File.ReadAllBytes(file)
            ' Field returns the form's own array, which the clear below resets, so a copy keeps
            ' the table for comparison.
            Dim table = CType(form.Field(Of String(,))("rireki_hyouji_table").Clone(), String(,))
            ' Cell (25, 20) holds row and column run together, so a misplaced cell would show.
            Assert.Equal(" 2520", table(25, 20))
            form.Call("rireki_file_save")
            ' Saving rewrites the prepared file byte for byte.
            Assert.Equal(written, IO.File.ReadAllBytes(file))
            form.Call("rireki_hyouji_clear")
            form.Call("rireki_file_load")
            Assert.Equal(25, form.Int("rireki_hyouji_cnt"))
            Assert.Equal(table, form.Field(Of String(,))("rireki_hyouji_table"))
            form.Call("rireki_hyouji_clear")
            form.Call("rireki_file_save")
            ' An empty table saves as the single line " 0".
            Assert.Equal({" 0"}, IO.File.ReadAllLines(file))
        End Using
    End Sub

    <Fact>
    Public Sub HistoryPages_PointerStartsOnTheLastPage_EmptyTableDoesNotPage()
        Using form = SlotForm.Start()
            ' Each pair is {row count, pointer}: the pointer lands on the first row of the last
            ' 20-row page, 1 for 0 to 20 rows and 21 for 21 to 40.
            For Each pair In {({0, 1}), ({20, 1}), ({21, 21}), ({40, 21})}
                form.SetField("rireki_hyouji_cnt", pair(0))
                form.Call("data_grf_sub")
                Assert.Equal(pair(1), form.Int("rireki_hyouji_page_pointer"))
            Next
            form.SetField("rireki_hyouji_hyouji_no", 1)
            form.SetField("rireki_hyouji_cnt", 0)
            form.SetField("rireki_hyouji_page_pointer", 1)
            ' With no rows, both paging calls leave the pointer at 1.
            form.Call("rireki_hyouji_zengamen")
            Assert.Equal(1, form.Int("rireki_hyouji_page_pointer"))
            form.Call("rireki_hyouji_jigamen")
            Assert.Equal(1, form.Int("rireki_hyouji_page_pointer"))
        End Using
    End Sub
End Class
