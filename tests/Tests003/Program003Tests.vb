''' <summary>Program 003: its own start-up and its own "no channels" message.</summary>
Public Class Program003Tests

    <Fact>
    Public Sub Start_ShowsOneTimeWaveformsBoxWithNoChannels()
        Run(Sub()
                Window()
                Assert.Equal(1, gNumBoxes)
                Assert.Equal("Time Waveforms", gBox(0).hDispBoxTitle_text)
                Assert.Equal(0, gNumDigiCh)
            End Sub)
    End Sub

    <Fact>
    Public Sub Acquire_WithNoChannelsShowsThisProgramsMessage()
        Run(Sub()
                Dim w = Window()
                Dim messages = WithModals(Sub() w.StartStopButton.PerformClick())
                Assert.Single(messages)
                Assert.StartsWith("We cannot start digitizing since you have not yet selected channels", messages(0))
                Assert.False(gCurrentlyDigitizing)
            End Sub)
    End Sub
End Class
