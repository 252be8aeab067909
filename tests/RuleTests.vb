''' <summary>The rules the play jobs rest on, related cases grouped; each runs the program's own routine on a started form.</summary>
Public Class RuleTests
    <Fact>
    Public Sub Money_ExchangeRoundsDownToHundreds_AndCoinsAreBoughtOnlyWhenNoneAreLeft()
        Using form = SlotForm.Start()
            form.SetField("kingaku_koukanritsu", 5.0)
            form.SetField("kingaku_maisu", 123)
            form.SetField("kingaku_tounyu", 3000)
            form.Call("kingaku_keisan")
            Assert.Equal({2400, 3, -600}, {form.Int("kingaku_koukan"), form.Int("kingaku_amari"), form.Int("kingaku_sa")})
            form.SetField("kingaku_koukanritsu", 0.0)
            form.Call("kingaku_keisan")
            Assert.Equal({0, 0, -3000}, {form.Int("kingaku_koukan"), form.Int("kingaku_amari"), form.Int("kingaku_sa")})
            form.SetField("kingaku_koukanritsu", 5.0)
            form.Call("kingaku_coinhenkan")
            Assert.Equal(123, form.Int("kingaku_maisu"))
            form.SetField("kingaku_maisu", 0)
            form.Call("kingaku_coinhenkan")
            Assert.Equal({4000, 50, 1000}, {form.Int("kingaku_tounyu"), form.Int("kingaku_maisu"), form.Int("kingaku_koukan")})
        End Using
    End Sub

    <Fact>
    Public Sub Random_SeedStepsAndScales_ZeroSeedStays_JacSetMarksSevenDistinctSlots()
        Using form = SlotForm.Start()
            form.SetField("rnd_su", 100)
            form.SetField("rnd_range", 5)
            form.Call("rnd_set")
            Assert.Equal(25900, form.Int("rnd_su"))
            Assert.Equal(4, form.Int("rnd_su_shiyou"))
            form.SetField("rnd_su", 0)
            form.Call("rnd_set")
            Assert.Equal({0, 0}, {form.Int("rnd_su"), form.Int("rnd_su_shiyou")})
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
    Public Sub Ceiling_DrawStaysWithinTheSettingsModeTable()
        Using form = SlotForm.Start()
            For settei = 1 To 6
                Dim mode = form.Field(Of Integer(,))("mode_data")
                Dim highest = 50 * (mode(settei, 3) + mode(settei, 4) + mode(settei, 5) - 1) + 100
                For seed = 1 To 32767 Step 997
                    form.SetField("settei", settei)
                    form.SetField("rnd_su", seed)
                    form.Call("tenjyou_set2")
                    Assert.InRange(form.Int("maisu_tenjyou"), 1, highest)
                Next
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
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({15, 100}, {form.Int("penalty_1mai_cnt"), form.Int("maisu_tenjyou")})
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({0, 104}, {form.Int("penalty_1mai_cnt"), form.Int("maisu_tenjyou")})
            form.SetField("maisu_tounyu", 2)
            form.SetField("penalty_2mai_cnt", 15)
            form.Call("reel_start_hantei_tsujyou")
            Assert.Equal({0, 106}, {form.Int("penalty_2mai_cnt"), form.Int("maisu_tenjyou")})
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
            form.SetField("jac_game_flg", 1)
            form.SetField("atari_no", 1)
            form.SetField("jac_game_cnt", 5)
            form.SetField("jac_game_atari_cnt", 6)
            form.Call("jac_game_end_hantei")
            Assert.Equal({1, 1, 1}, {form.Int("jac_game_end_flg"), form.Int("flg_kyousei_teishi"), form.Int("jac_game_flg")})

            form.SetField("jac_game_atari_cnt", 2)
            form.SetField("jacin_cnt", 2)
            form.SetField("maisu_bonus_out", 300)
            form.SetField("jac_game_cnt", 12)
            form.Call("jac_game_end_hantei")
            Assert.Equal({1, 0, 1, 0}, {form.Int("jac_game_end_flg"), form.Int("jac_game_flg"), form.Int("flg_big280"), form.Int("big_riset_no")})

            form.SetField("jac_game_flg", 1)
            form.SetField("maisu_bonus_out", 400)
            form.SetField("jac_game_cnt", 3)
            form.Call("jac_game_end_hantei")
            Assert.Equal({3, 0, 1}, {form.Int("jacin_cnt"), form.Int("jac_game_flg"), form.Int("big_riset_no")})

            form.SetField("jac_game_flg", 1)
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
    ''' reachable at 4/1/1 is reported whatever reel_jac_flg an earlier check left behind.
    ''' </summary>
    <Fact>
    Public Sub ReelControl_CherryCheckReadsItsOwnJacLineCheck()
        Using form = SlotForm.Start()
            For Each leftOver In {0, 1}
                Dim ichi = form.Field(Of Integer())("reel_ichi")
                ichi(1) = 4 : ichi(2) = 1 : ichi(3) = 1
                form.SetField("maisu_tounyu", 3)
                form.SetField("reel_no", 1)
                form.SetField("reel_7umajac_no", 3)
                form.SetField("reel_jac_flg", leftOver)
                form.Call("reel1_cherry_check2_sub")
                Assert.Equal(1, form.Int("flg_koyaku"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Uchikomi_WaitsWhileABigIsBeingReset()
        Using form = SlotForm.Start()
            form.Key(Keys.M)
            form.Key(Keys.M)
            form.SetField("big_riset_no", 1)
            form.Key(Keys.M)
            Assert.Equal(3, form.Int("morning_no"))
            Assert.NotEqual(0, form.Int("big_riset_no"))
            Assert.Equal({0, 0, 0}, {form.Int("maisu_tounyu"), form.Int("coin_cnt"), form.Int("reel_start_flg")})
        End Using
    End Sub
End Class
