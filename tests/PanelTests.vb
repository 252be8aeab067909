''' <summary>The panel jobs (menu, internal state, history table, graphs, save, load, clear, settings, reset), each driven through the form as a user drives it.</summary>
Public Class PanelTests
    <Fact>
    Public Sub Menu_OpensByF1OrRightClick_ArrowsAndEnterChoose_MatrixClickSetsOption()
        Using form = SlotForm.Start()
            ' F1 opens panel 4, the menu.
            form.Key(Keys.F1)
            Assert.Equal(4, form.Int("pic_panel_no"))
            form.Key(Keys.Up)
            form.Key(Keys.Down)
            form.Key(Keys.Down)
            form.Key(Keys.Up)
            Assert.Equal(2, form.Int("menu_no"))
            ' Enter on menu item 2 opens panel 6, the same panel F3 opens.
            form.Key(Keys.Enter)
            Assert.Equal(6, form.Int("pic_panel_no"))
            ' Two right clicks lead from panel 6 back to panel 4.
            form.ClickAt(10, 10, MouseButtons.Right)
            form.ClickAt(10, 10, MouseButtons.Right)
            Assert.Equal(4, form.Int("pic_panel_no"))
            ' Matrix row 13 (sound), first cell: off; row 18 (screen), second cell: preset 1.
            form.ClickRect(100 + 3 * 8 + 0)
            Assert.Equal({13, 0}, {form.Int("menu_no"), form.Int("sound_no")})
            form.ClickRect(100 + 8 * 8 + 1)
            Assert.Equal(1, form.Int("window_size_no"))
            ' Choosing preset 1 here gives the same height that the G key gives preset 1.
            Assert.Equal(980 + 38, form.Height)
        End Using
    End Sub

    <Fact>
    Public Sub InternalState_F3ShowsPanel6_EnterReturns()
        Using form = SlotForm.Start()
            form.Key(Keys.F3)
            Assert.Equal(6, form.Int("pic_panel_no"))
            form.Key(Keys.Enter)
            Assert.Equal(1, form.Int("pic_panel_no"))
        End Using
    End Sub

    <Fact>
    Public Sub History_F4OpensOnTheLastPage_PagesWrapWithinTheRows()
        Using form = SlotForm.Start(prepare:=Sub() SlotForm.WriteHistory(45))
            ' With 45 rows, F4 opens table view 1 with the pointer on 41, the start of the third
            ' 20-row page.
            form.Key(Keys.F4)
            Assert.Equal({2, 1, 41}, {form.Int("pic_panel_no"), form.Int("rireki_hyouji_hyouji_no"), form.Int("rireki_hyouji_page_pointer")})
            ' Down goes forward a page and wraps from the last page (41) to 1; the two Ups then
            ' run 21, 1, 41.
            form.Key(Keys.Down)
            Assert.Equal(1, form.Int("rireki_hyouji_page_pointer"))
            form.Key(Keys.Down)
            Assert.Equal(21, form.Int("rireki_hyouji_page_pointer"))
            form.Key(Keys.Up)
            form.Key(Keys.Up)
            Assert.Equal(41, form.Int("rireki_hyouji_page_pointer"))
            ' The buttons: cursor to the first (next page), Enter.
            form.Key(Keys.Left)
            form.Key(Keys.Left)
            form.Key(Keys.Left)
            form.Key(Keys.Enter)
            ' The next-page button wraps from 41 to 1 the same way Down does.
            Assert.Equal(1, form.Int("rireki_hyouji_page_pointer"))
            form.Key(Keys.F4)
            Assert.Equal(1, form.Int("pic_panel_no"))
        End Using
    End Sub

    <Fact>
    Public Sub Graphs_F5ShowsCoins_GraphButtonAndQSwitchToBalance()
        Using form = SlotForm.Start(prepare:=Sub() SlotForm.WriteHistory(3))
            ' F5 opens the panel on table view 2.
            form.Key(Keys.F5)
            Assert.Equal({2, 2}, {form.Int("pic_panel_no"), form.Int("rireki_hyouji_hyouji_no")})
            form.Key(Keys.Left)
            form.Key(Keys.Left)
            ' Enter on the button two Lefts away flips view 2 to 3, and Enter again flips it back.
            form.Key(Keys.Enter)
            Assert.Equal(3, form.Int("rireki_hyouji_hyouji_no"))
            form.Key(Keys.Enter)
            Assert.Equal(2, form.Int("rireki_hyouji_hyouji_no"))
            ' Q switches to view 3, and Q again from view 3 closes the panel.
            form.Key(Keys.Q)
            Assert.Equal({2, 3}, {form.Int("pic_panel_no"), form.Int("rireki_hyouji_hyouji_no")})
            form.Key(Keys.Q)
            Assert.Equal(1, form.Int("pic_panel_no"))
            ' No error was recorded while the graphs were drawn.
            Assert.Null(SlotForm.TakeError())
        End Using
    End Sub

    <Fact>
    Public Sub SaveClearLoad_F6WritesTheFiles_F8Clears_F7ReadsThemBack()
        Using form = SlotForm.Start(prepare:=Sub() SlotForm.WriteHistory(2))
            ' One game with L pressed, so the counters differ from the shipped file.
            form.PlayGame(8, 13, 1, Sub() form.Key(Keys.L))
            Dim coins = form.Int("maisu_coin")
            Dim control = IO.Path.Combine(SlotForm.Folder, "control.dat")
            Dim shipped = File.ReadAllText(control)
            ' Right then Enter declines the save, and control.dat stays as shipped.
            form.Key(Keys.F6)
            form.Key(Keys.Right)
            form.Key(Keys.Enter)
            Assert.Equal(1, form.Int("pic_panel_no"))
            Assert.Equal(shipped, File.ReadAllText(control))
            form.Key(Keys.F6)
            form.Key(Keys.Enter)
            ' The save writes 1000 lines: index 4 holds the game count and index 3 the coins, both
            ' in Str's form with a leading space for non-negative numbers, and index 15 is not
            ' empty.
            Dim saved = File.ReadAllLines(control)
            Assert.Equal(1000, saved.Length)
            Assert.Equal({" 1", Str(coins)}, {saved(4), saved(3)})
            Assert.NotEqual("", saved(15))
            ' Waits for the panel to go back to 1 by itself before the next key.
            form.TickUntil(Function() form.Int("pic_panel_no") = 1)

            form.Key(Keys.F8)
            form.Key(Keys.Enter)
            ' F8 then Enter zeroes games, coins and the history count.
            Assert.Equal({0, 0, 0}, {form.Int("kaitensu_total"), form.Int("maisu_coin"), form.Int("rireki_hyouji_cnt")})
            form.TickUntil(Function() form.Int("pic_panel_no") = 1)

            form.Key(Keys.F7)
            form.Key(Keys.Enter)
            ' F7 then Enter brings all three back from the file saved above.
            Assert.Equal({1, coins, 2}, {form.Int("kaitensu_total"), form.Int("maisu_coin"), form.Int("rireki_hyouji_cnt")})
        End Using
    End Sub

    <Fact>
    Public Sub Settings_F9PowersOffToPanel8_EnterStepsTheSettingAndWraps_ResetChoiceRedrawsTheCeiling()
        Using form = SlotForm.Start()
            form.Key(Keys.F9)
            ' F9 then Enter turns the power off and shows panel 8, and the test waits for the
            ' power flag and the setting flag.
            form.Key(Keys.Enter)
            Assert.Equal(8, form.Int("pic_panel_no"))
            form.TickUntil(Function() form.Int("dengen_no") = 0 AndAlso form.Int("flg_rnd_settei") = 1)
            Assert.Equal(1, form.Int("settei"))
            ' Six Enters step the setting through six values and back to 1.
            For i = 1 To 6
                form.Key(Keys.Enter)
            Next
            Assert.Equal(1, form.Int("settei"))
            form.Key(Keys.Enter)
            Assert.Equal(2, form.Int("settei"))
            ' Zeroing the ceiling lets the assertion below show that the reset redrew it.
            form.SetField("maisu_tenjyou", 0)
            form.Key(Keys.Right)
            ' Right then Enter picks the reset, which ends on panel 9 with message 5, keeps
            ' setting 2 and stores it at save_table(9).
            form.Key(Keys.Enter)
            form.TickUntil(Function() form.Int("riset_no") = 0)
            Assert.Equal({9, 5, 2}, {form.Int("pic_panel_no"), form.Int("msg_no"), form.Int("settei")})
            Assert.NotEqual(0, form.Int("maisu_tenjyou"))
            Assert.Equal(" 2", form.Field(Of String())("save_table")(9))
        End Using
    End Sub

    <Fact>
    Public Sub Reset_F10RestoresTheStartStateButKeepsTheLastDate()
        Using form = SlotForm.Start()
            ' Saving first gives zenkai_date a value that must survive the reset.
            form.Key(Keys.F6)
            form.Key(Keys.Enter)
            Dim savedDate = form.Field(Of String)("zenkai_date")
            Assert.NotEqual("", savedDate)
            form.TickUntil(Function() form.Int("pic_panel_no") = 1)
            ' K and M move the rate and morning away from their start values.
            form.Key(Keys.K)
            form.Key(Keys.M)
            form.Key(Keys.F10)
            ' F10 then Enter resets the rate to 5.0, morning to 0, the setting to 3 and the
            ' message to 4, while the saved date stays.
            form.Key(Keys.Enter)
            Assert.Equal(5.0, form.Field(Of Double)("kingaku_koukanritsu"))
            Assert.Equal({0, 3, 4}, {form.Int("morning_no"), form.Int("settei"), form.Int("msg_no")})
            Assert.Equal(savedDate, form.Field(Of String)("zenkai_date"))
        End Using
    End Sub
End Class
