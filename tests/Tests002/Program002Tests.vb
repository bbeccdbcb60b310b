''' <summary>Program 002, and through it the shared modules, the setup dialog and the driver stand-in.</summary>
Public Class Program002Tests

    ' The demo device's channels in the list, such as "1,2", chosen on the network page.
    Friend Shared Sub ChooseChannels(ByVal w As EndUser_Window, ByVal list As String)
        ' The list travels in INET32_CHANNELS, set before the click so that Channels picks it up.
        ' "0" selects no channel, as a later test relies on.
        Environment.SetEnvironmentVariable("INET32_CHANNELS", list)
        w.Channels_Button.PerformClick()
    End Sub

    ' A short acquisition: 200 points at 1000 Hz, one scan.
    Friend Shared Sub ShortTiming()
        ' The first three arguments are 200 points per scan, 1 scan and 1000 Hz. The fourth,
        ' False, leaves continuous scanning off; the Stop test passes True there.
        DigitizeProcess_SetTimingParams(200, 1, 1000, False, True, True, False, True, False)
    End Sub

    <Fact>
    Public Sub Start_ShowsOneTimeWaveformsBox()
        Run(Sub()
                Window()
                Assert.Equal(1, gNumBoxes)
                Assert.Equal("Time Waveforms", gBox(0).hDispBoxTitle_text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Channels_CopiesTheNetworkPageChannelsIntoTheBox()
        Run(Sub()
                ChooseChannels(Window(), "1,2")
                ' Each chosen channel becomes one trace in box 0, named after its input.
                Assert.Equal(2, gNumDigiCh)
                Assert.Equal(2, gBox(0).numDisp)
                Assert.Equal("Vin+1", gBox(0).disp(0).name)
                Assert.Equal("Vin+2", gBox(0).disp(1).name)
            End Sub)
    End Sub

    <Fact>
    Public Sub Acquire_FillsEachChannelsArrayWithTheScan()
        Run(Sub()
                Dim w = Window()
                ChooseChannels(w, "1,2")
                ShortTiming()
                Acquire(w)
                ' Both the button text and CONTROLLER_IS_DIGITIZING(1) must show the acquisition
                ' over, beyond gCurrentlyDigitizing, which Acquire already waited on.
                Assert.Equal("Start", w.StartStopButton.Text)
                Assert.Equal(0, CONTROLLER_IS_DIGITIZING(1))
                For c = 0 To 1
                    Assert.Equal(200, gDigiChan(c).dataArrayY.numValidPts)
                    ' A nonzero value among the first 200 shows the scan wrote into each array
                    ' rather than leaving zeros.
                    Assert.Contains(gDigiChan(c).dataArrayY.data.Take(200), Function(v) v <> 0)
                Next
                ' Different values at index 10 show each channel received its own data, not a copy
                ' of the other's.
                Assert.NotEqual(gDigiChan(0).dataArrayY.data(10), gDigiChan(1).dataArrayY.data(10))
            End Sub)
    End Sub

    <Fact>
    Public Sub Acquire_StopEndsAContinuousAcquisition()
        Run(Sub()
                Dim w = Window()
                ChooseChannels(w, "1,2")
                ' True in the fourth place makes the scans continuous, so the acquisition never
                ' ends on its own.
                DigitizeProcess_SetTimingParams(200, 1, 1000, True, True, True, False, True, False)
                w.StartStopButton.PerformClick()
                Assert.Equal("Stop", w.StartStopButton.Text)
                ' A condition that never holds makes Pump simply run messages for half a second,
                ' letting the acquisition proceed.
                Pump(Function() False, 0.5)
                ' Still digitizing after 0.5 s shows the scans repeat, since one 200-point scan at
                ' 1000 Hz takes only 0.2 s.
                Assert.True(gCurrentlyDigitizing)
                w.StartStopButton.PerformClick()
                ' The second click stops the acquisition at once: the flag is false without any
                ' pumping.
                Assert.False(gCurrentlyDigitizing)
                Assert.Equal("Start", w.StartStopButton.Text)
                Assert.Equal(0, CONTROLLER_IS_DIGITIZING(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub Acquire_WithNoChannelsShowsTheMessageAndStartsNothing()
        Run(Sub()
                Dim w = Window()
                ChooseChannels(w, "0")
                Assert.Equal(0, gNumDigiCh)
                Dim messages = WithModals(Sub() w.StartStopButton.PerformClick())
                Assert.Equal({"No channels have been selected to digitize."}, messages)
                Assert.False(gCurrentlyDigitizing)
                ' A timer that stayed Nothing shows none was ever created, not merely stopped.
                Assert.Null(gDigitizeProcessTimer)
            End Sub)
    End Sub

    <Fact>
    Public Sub Setup_ShowsTheCurrentValuesAndOkKeepsTheUnchangedOnes()
        Run(Sub()
                Dim w = Window()
                ChooseChannels(w, "1,2")
                ShortTiming()
                Dim shown As String() = Nothing
                WithModals(Sub() w.Setup_Button.PerformClick(),
                           Sub(dialog)
                               Dim d = CType(dialog, instruNet_Setup_Dialog)
                               ' The fields are read before any change, in the order rate, points,
                               ' scans.
                               shown = {d.SampleRate_field.Text, d.ptsPerScan_field.Text, d.NumOfScans_Field.Text}
                               ' Only the point count is changed, so OK must keep the rate and
                               ' scan count the dialog showed.
                               d.ptsPerScan_field.Text = "300"
                               d.OK_button.PerformClick()
                           End Sub)
                Assert.Equal({"1000", "200", "1"}, shown)
                Assert.Equal(1000, gSampleRate_nextDigi)
                Assert.Equal(1, gNumScans)
                Acquire(w)
                ' The 300 points typed in take effect on the next acquisition.
                Assert.Equal(300, gDigiChan(0).dataArrayY.numValidPts)
            End Sub)
    End Sub

    <Fact>
    Public Sub Setup_ARefusedSampleRateTakesTheErrorPath()
        Run(Sub()
                Dim w = Window()
                ShortTiming()
                Dim messages = WithModals(Sub() w.Setup_Button.PerformClick(),
                                          Sub(dialog)
                                              Dim d = CType(dialog, instruNet_Setup_Dialog)
                                              ' A rate of 0 is refused when OK applies it.
                                              d.SampleRate_field.Text = "0"
                                              d.OK_button.PerformClick()
                                          End Sub)
                ' Two messages follow: one naming the place of failure, dpmasr2, then the note
                ' that simulation is turned on.
                Assert.Contains("We hit an error at dpmasr2", messages)
                Assert.Contains("Digitize_iNet_Data() Error. Simulation is being turned on", messages)
                ' The rate ends at 1, neither the refused 0 nor the earlier 1000.
                Assert.Equal(1, gSampleRate_nextDigi)
            End Sub)
    End Sub

    <Fact>
    Public Sub Help_OpensTheHelpTextWindow()
        Run(Sub()
                Window().Help_button.PerformClick()
                ' Single fails if Help opened no TextWindow or several. Closing it below keeps
                ' later tests from finding two.
                Dim help = Application.OpenForms.OfType(Of TextWindow).Single()
                Assert.Equal("VB Help", help.Text)
                ' An exact match with the file shows the read succeeded. A failed read puts an
                ' error text in the field instead.
                Assert.Equal(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Working with Visual BASIC .Net.txt")), help.Text_field.Text)
                help.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_ButtonsChangeBox0sScalesAndKey0Recentres()
        Run(Sub()
                Dim w = Window()
                ChooseChannels(w, "1,2")
                Dim width = gBox(0).disp(0).dispWidth_xEU
                ' hPos_increment(0) and vPos_increment(0) are box 0's members of the button
                ' arrays; each click must change the trace's width or height.
                w.hPos_increment(0).PerformClick()
                Assert.NotEqual(width, gBox(0).disp(0).dispWidth_xEU)
                Dim height = gBox(0).disp(0).dispHeight_yEu
                w.vPos_increment(0).PerformClick()
                Assert.NotEqual(height, gBox(0).disp(0).dispHeight_yEu)

                Dim bar = w.vPos_scroll(0)
                Dim centre = bar.Value
                Dim middle = gBox(0).disp(0).dispMid_yEu
                ' Math.Min keeps the new value within the bar's Maximum.
                bar.Value = Math.Min(bar.Maximum, centre + 10)
                ' Setting Value raises no Scroll event, so OnScroll is invoked with EndScroll to
                ' make the program act on the move.
                Raise(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, bar.Value))
                Assert.NotEqual(middle, gBox(0).disp(0).dispMid_yEu)
                ' The 0 key must bring the bar back to its starting value and the middle back to
                ' within 6 decimals.
                Raise(bar, "OnKeyDown", New KeyEventArgs(Keys.D0))
                Assert.Equal(centre, bar.Value)
                Assert.Equal(middle, gBox(0).disp(0).dispMid_yEu, 6)
            End Sub)
    End Sub
End Class

Public Class SaveLoad002Tests

    <Fact>
    Public Sub SaveThenLoad_BringsBackTimingChannelsDataAndDisplays()
        Run(Sub()
                Dim w = Window()
                Program002Tests.ChooseChannels(w, "1,2")
                Program002Tests.ShortTiming()
                Acquire(w)
                ' Channel 1's data and trace 1's top are kept to compare after the load.
                Dim saved = gDigiChan(1).dataArrayY.data.Take(200).ToArray()
                Dim top = gBox(0).disp(1).dispTop_yEu
                Assert.Empty(WithModals(Sub() w.Save_button.PerformClick()))

                ' Every saved setting is changed next: channel 3 only, 500 points, 3 scans, 2000
                ' Hz, other flags and a box top of 99. Each value the load puts back is then
                ' proved.
                Program002Tests.ChooseChannels(w, "3")
                DigitizeProcess_SetTimingParams(500, 3, 2000, True, False, False, True, False, False)
                gBox(0).disp(0).dispTop_yEu = 99
                Assert.Empty(WithModals(Sub() w.load_button.PerformClick()))

                Assert.Equal(200, gPtsPerScan_nextDigi)
                Assert.Equal(1, gNumScans)
                Assert.Equal(1000, gSampleRate_nextDigi)
                Assert.Equal(0, gContinuousScans)
                Assert.True(gProcessSegmentsInsteadOfScans)
                Assert.True(gCopyChannelsFromNetworkPage)
                Assert.Equal(2, gNumDigiCh)
                Assert.Equal({1, 2}, {gDigiChan(0).chanNum, gDigiChan(1).chanNum})
                ' The scan data itself comes back, not just the settings.
                Assert.Equal(saved, gDigiChan(1).dataArrayY.data.Take(200).ToArray())
                Assert.Equal(top, gBox(0).disp(1).dispTop_yEu)
            End Sub)
    End Sub

    <Fact>
    Public Sub Load_ReportsUnrecognizedLinesStopsAtADriverErrorAndClosesTheFileAfterAReadError()
        Run(Sub()
                Dim w = Window()
                Program002Tests.ChooseChannels(w, "1")
                Assert.Empty(WithModals(Sub() w.Save_button.PerformClick()))
                Dim file = IO.Path.Combine(DataDir, "Internal.iNt")
                ' The pair "gNoSuchSetting",5 is inserted just before the "TimingParams_End"
                ' marker; the load knows no such name.
                IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("""TimingParams_End""", """gNoSuchSetting"",5" & vbCrLf & """TimingParams_End"""))
                ' One unknown line gives this single message, spaced as the program writes it.
                Assert.Equal({"We hit  1 lines of unrecognized data."}, WithModals(Sub() w.load_button.PerformClick()))

                ' Without the driver's saved state the load stops before it reads the file.
                IO.File.Delete(IO.Path.Combine(DataDir, "iNet32_state.bin"))
                gNumScans = 7
                ' With the state file deleted, the load reports ss23 only.
                Assert.Equal({"We hit an error at ss23"}, WithModals(Sub() w.load_button.PerformClick()))
                ' gNumScans keeps the 7 set above, so nothing from the file was applied.
                Assert.Equal(7, gNumScans)

                ' A value that will not convert ends the load, and the file is closed again.
                Assert.Empty(WithModals(Sub() w.Save_button.PerformClick()))
                ' The number after "gNumScans" becomes the string "x", which cannot convert. The
                ' Save just before writes a fresh file to edit.
                IO.File.WriteAllText(file, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(file), """gNumScans"",\d+", """gNumScans"",""x"""))
                ' The failed conversion gives exactly one message.
                Assert.Single(WithModals(Sub() w.load_button.PerformClick()))
                ' A silent Save here is how the test sees the file released after the failed load.
                Assert.Empty(WithModals(Sub() w.Save_button.PerformClick()))
            End Sub)
    End Sub
End Class

Public Class Display002Tests

    <Fact>
    Public Sub Markers_AClickMovesBox0sMarkerToTheClickedX()
        Run(Sub()
                Dim w = Window()
                Program002Tests.ChooseChannels(w, "1,2")
                ' y lies midway between the upper label's bottom and the lower label's top, inside
                ' the plot area; \ keeps it a whole pixel.
                Dim y = (gBox(0).hUpperLabel_Bot_yCoord + gBox(0).hLowerLabel_Top_yCoord) \ 2
                ' Two x positions, 40 and 150 pixels into the box, move the marker twice.
                For Each x In {gBox(0).dispBoxLeft_xCoord + 40, gBox(0).dispBoxLeft_xCoord + 150}
                    Raise(w, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                    ' The expected position comes from the program's own conversion, for the trace
                    ' the marker belongs to.
                    Assert.Equal(Translate_xCoord_to_xEU(0, gBox(0).markerPos_dNum(0), x), gBox(0).markerPos_xEU(0))
                Next
                ' After the second click the previous position differs from the current one, so
                ' the earlier position is kept.
                Assert.NotEqual(gBox(0).prevMarkerPos_xEU(0), gBox(0).markerPos_xEU(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub Labels_NumbersReadAsVB6FormatsThem()
        ' Each input maps to the string at its place: 0.0001234 becomes 1.23E-04, 1234567 becomes
        ' 1.23E+06, 0.005 loses its leading zero, and -123.45 rounds to -123.5.
        Assert.Equal({"0", "1.23E-04", ".005", ".7143", "3.333", "12.5", "-123.5", "12345.7", "1.23E+06"},
                     {0, 0.0001234, 0.005, 0.71428, 3.33333, 12.5, -123.45, 12345.67, 1234567}.Select(Function(n) NumToStr(n)))
    End Sub
End Class
