''' <summary>The play jobs (title, coins, start, stops, payout with its sound, bonus games, auto play, window size, display options), each driven through the form as a user drives it.</summary>
Public Class PlayTests
    <Fact>
    Public Sub Title_AnyKeyOnlyClosesIt()
        ' closeTitle:=False leaves the title up, so the first A only closes it and auto play stays
        ' off; the second A turns auto play on.
        Using form = SlotForm.Start(closeTitle:=False)
            form.Key(Keys.A)
            Assert.Equal(0, form.Int("flg_title"))
            Assert.Equal(0, form.Int("auto_no"))
            form.Key(Keys.A)
            Assert.Equal(1, form.Int("auto_no"))
        End Using
    End Sub

    <Fact>
    Public Sub Coins_UpBetsOne_SpaceFillsToThree_FourthIsReturned_MoneyBuysFifty()
        Using form = SlotForm.Start()
            ' One Up bets one coin: kingaku_tounyu rises to 1000 and kingaku_maisu is 49, one less
            ' than 50.
            form.Key(Keys.Up)
            form.TickUntil(Function() form.Int("maisu_tounyu") = 1)
            Assert.Equal(1000, form.Int("kingaku_tounyu"))
            Assert.Equal(49, form.Int("kingaku_maisu"))
            ' Space fills the bet to three, taking two more coins, from 49 to 47.
            form.Key(Keys.Space)
            form.TickUntil(Function() form.Int("maisu_tounyu") = 3)
            ' The fourth coin does not add to the bet: once coin_cnt is 0 the bet is still 3,
            ' kingaku_maisu is still 47, and maisu_coin shows −3 for the three coins in.
            form.Key(Keys.Up)
            form.TickUntil(Function() form.Int("coin_cnt") = 0)
            Assert.Equal(3, form.Int("maisu_tounyu"))
            Assert.Equal(-3, form.Int("maisu_coin"))
            Assert.Equal(47, form.Int("kingaku_maisu"))
        End Using
    End Sub

    <Fact>
    Public Sub StartAndStops_CtrlNeedsCoins_ArrowsStopReels_SpaceFollowsStopOrder()
        Using form = SlotForm.Start()
            ' Ctrl with no coins bet leaves the reels unstarted after five ticks.
            form.Key(Keys.ControlKey)
            form.Tick(5)
            Assert.Equal(0, form.Int("reel_start_flg"))
            form.PlayGame(8, 13, 1)
            Assert.Equal(0, form.Int("reel_start_flg"))
            ' After a game, reels 1 to 3 all report stopped, and index 0 stays 0.
            Assert.Equal({0, 1, 1, 1}, form.Field(Of Integer())("reel_teishi_flg"))
            Dim games = form.Int("kaitensu_total")
            form.Key(Keys.Up)
            form.TickUntil(Function() form.Int("maisu_tounyu") = 1)

            ' Space with one coin bet fills the bet to three; the second Space starts a game,
            ' which is counted once reel_coin_flg is back to 0.
            form.Key(Keys.Space)
            form.TickUntil(Function() form.Int("maisu_tounyu") = 3)
            form.Key(Keys.Space)
            form.TickUntil(Function() form.Int("reel_coin_flg") = 0)
            Assert.Equal(games + 1, form.Int("kaitensu_total"))
            ' Space stops reel 3 first while reel 1 still turns.
            form.Key(Keys.Space)
            form.TickUntil(Function() form.Field(Of Integer())("reel_teishi_flg")(3) = 1)
            Assert.Equal(0, form.Field(Of Integer())("reel_teishi_flg")(1))
            ' After J, Space stops reel 1 instead while reel 2 still turns.
            form.Key(Keys.J)
            form.Key(Keys.Space)
            form.TickUntil(Function() form.Field(Of Integer())("reel_teishi_flg")(1) = 1)
            Assert.Equal(0, form.Field(Of Integer())("reel_teishi_flg")(2))
        End Using
    End Sub

    <Fact>
    Public Sub Payout_WinPaysCoinsWithCoinSoundWhileTheyFall()
        Using form = SlotForm.Start()
            Dim coins = form.Int("maisu_coin")
            ' waitPayout:=False returns before the payout ends, so its sound flag can be watched.
            form.PlayGame(8, 13, 1, Sub() form.Key(Keys.L), waitPayout:=False)
            form.TickUntil(Function() form.Int("flg_haraidashi_coin_sound") = 1)
            Dim paid = form.Int("haraidashi_maisu")
            Assert.True(paid > 0)
            ' The sound flag stays set over later ticks while coins still fall.
            form.Tick(3)
            Assert.Equal(1, form.Int("flg_haraidashi_coin_sound"))
            form.TickUntil(Function() form.Int("flg_haraidashi_coin_sound") = 0)
            ' Once the sound flag clears, no entry of flg_coin_yoko is 1 at an index where
            ' coin_yoko_speed is 15.
            Assert.DoesNotContain(1, form.Field(Of Integer())("flg_coin_yoko").Where(Function(f, i) form.Field(Of Integer())("coin_yoko_speed")(i) = 15))
            Assert.Equal(paid, form.Int("maisu_out"))
            ' Net coins are the starting count, minus the bet of 3, plus the payout.
            Assert.Equal(coins - 3 + paid, form.Int("maisu_coin"))
            Assert.Null(SlotForm.TakeError())
        End Using
    End Sub

    <Fact>
    Public Sub Bonus_BigIsCountedPaysAndEndsWithHistoryRow()
        Using form = SlotForm.Start()
            ' With M pressed before it, the game counts a BIG and sets atari_no to 1.
            form.Key(Keys.M)
            form.PlayGame(8, 13, 1)
            Assert.Equal(1, form.Int("kaisu_big"))
            Assert.Equal(1, form.Int("atari_no"))
            Dim coins = form.Int("maisu_coin")
            ' The BIG has paid out all but its last win, the way its own payouts count.
            form.SetField("maisu_bonus_in", form.Int("maisu_bonus_out") - 350)
            form.PlayGame(8, 13, 1)
            ' Waiting until big_riset_no is 0 lets the BIG's end run; more than coins − 3 shows
            ' that the last game paid.
            form.TickUntil(Function() form.Int("big_riset_no") = 0)
            Assert.True(form.Int("maisu_coin") > coins - 3)
            Assert.Equal(0, form.Int("atari_no"))
            ' The ended BIG adds history row 1, whose column 6 reads " 1".
            Assert.Equal(1, form.Int("rireki_hyouji_cnt"))
            Assert.Equal(" 1", form.Field(Of String(,))("rireki_hyouji_table")(1, 6))
        End Using
    End Sub

    <Fact>
    Public Sub AutoPlay_PlaysGames_MorningCyclesAndUchikomiSwitchesAutoOff()
        Using form = SlotForm.Start()
            ' A starts auto play, and the test waits for two games.
            form.Key(Keys.A)
            form.TickUntil(Function() form.Int("kaitensu_total") >= 2)
            ' Two Ms reach morning 2 with auto play still on; the third reaches 3 and turns auto
            ' play off.
            form.Key(Keys.M)
            form.Key(Keys.M)
            Assert.Equal(2, form.Int("morning_no"))
            Assert.Equal(1, form.Int("auto_no"))
            form.Key(Keys.M)
            Assert.Equal(3, form.Int("morning_no"))
            Assert.Equal(0, form.Int("auto_no"))
        End Using
    End Sub

    <Fact>
    Public Sub Window_SizePresetsZoomCentreAndScroll()
        Using form = SlotForm.Start()
            ' G steps preset 0 to 1, with a height of 980 + 38.
            form.Key(Keys.G)
            Assert.Equal(1, form.Int("window_size_no"))
            Assert.Equal(980 + 38, form.Height)
            ' Preset 2 maximizes, which needs a window manager; from it G wraps to preset 0.
            form.SetField("window_size_no", 2)
            ' From preset 2, G wraps to preset 0, with a height of 350 + 38.
            form.Key(Keys.G)
            Assert.Equal(0, form.Int("window_size_no"))
            Assert.Equal(350 + 38, form.Height)
            ' Z sets the width to 612 + 16, and two X presses then take it to 592 + 16.
            form.Key(Keys.Z)
            Assert.Equal(612 + 16, form.Width)
            form.Key(Keys.X)
            form.Key(Keys.X)
            Assert.Equal(592 + 16, form.Width)
            ' This writes into the form's own array, and the next X then gives a width of 125.
            form.Field(Of Integer())("window_size")(0) = 125
            form.Key(Keys.X)
            Assert.Equal(125 + 16, form.Width)
            ' P gives a width of 602 + 16.
            form.Key(Keys.P)
            Assert.Equal(602 + 16, form.Width)
            form.Key(Keys.O)
            Assert.Equal(30, form.Int("panel_y"))
            form.SetField("panel_y", 225)
            form.Key(Keys.O)
            Assert.Equal(229, form.Int("panel_y"))
            form.SetField("panel_y", -395)
            form.Key(Keys.I)
            Assert.Equal(-400, form.Int("panel_y"))
        End Using
    End Sub

    <Fact>
    Public Sub DisplayKeys_ChangeWhatTheyName()
        Using form = SlotForm.Start()
            ' The start values are 3, 1, 0 and 2, and H, W, C and S turn them into 0, 0, 1 and 0.
            Dim before = {form.Int("hyouji_no"), form.Int("flg_coin_hyouji"), form.Int("panel_no"), form.Int("sound_no")}
            form.Key(Keys.H)
            form.Key(Keys.W)
            form.Key(Keys.C)
            form.Key(Keys.S)
            Assert.Equal({0, 0, 1, 0}, {form.Int("hyouji_no"), form.Int("flg_coin_hyouji"), form.Int("panel_no"), form.Int("sound_no")})
            Assert.Equal({3, 1, 0, 2}, before)
            ' Thirty K presses leave the rate at 8.0, and one more wraps it to 5.0.
            For i = 1 To 30
                form.Key(Keys.K)
            Next
            Assert.Equal(8.0, form.Field(Of Double)("kingaku_koukanritsu"))
            form.Key(Keys.K)
            Assert.Equal(5.0, form.Field(Of Double)("kingaku_koukanritsu"))
            ' T draws a new ceiling between 2 and 9999.
            form.Key(Keys.T)
            Assert.InRange(form.Int("maisu_tenjyou"), 2, 9999)
        End Using
    End Sub
End Class
