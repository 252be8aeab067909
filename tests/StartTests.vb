''' <summary>
''' Starts the form on shipped data with its title screen still up and checks its caption and
''' starting state.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_ShowsTitleAndLoadsShippedData()
        ' Without the Enter press, flg_title stays 1.
        Using form = SlotForm.Start(closeTitle:=False)
            Assert.Equal("パル工業　1.5号機　NEW PEGASUS", form.Text)
            Assert.Equal(1, form.Int("flg_title"))
            Assert.Equal(4, form.Int("settei"))
            Assert.Equal(2, form.Int("sound_no"))
            Assert.Equal({0, 10, 15, 3}, form.Field(Of Integer())("reel_ichi"))
        End Using
    End Sub
End Class
