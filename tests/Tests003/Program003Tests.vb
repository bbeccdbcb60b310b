''' <summary>Program 003: its own start-up and its own "no channels" message.</summary>
Public Class Program003Tests

    <Fact>
    Public Sub Start_ShowsOneTimeWaveformsBoxWithNoChannels()
        Run(Sub()
                Window()
                Assert.Equal(1, gNumBoxes)
                Assert.Equal("Time Waveforms", gBox(0).hDispBoxTitle_text)
                ' Program 003 starts with no channels chosen, unlike 001's two.
                Assert.Equal(0, gNumDigiCh)
            End Sub)
    End Sub

    <Fact>
    Public Sub Acquire_WithNoChannelsShowsThisProgramsMessage()
        Run(Sub()
                Dim w = Window()
                ' With no channels, the click yields messages and must start nothing.
                Dim messages = WithModals(Sub() w.StartStopButton.PerformClick())
                Assert.Single(messages)
                ' StartsWith is used because the message goes on past this text.
                Assert.StartsWith("We cannot start digitizing since you have not yet selected channels", messages(0))
                Assert.False(gCurrentlyDigitizing)
            End Sub)
    End Sub
End Class

''' <summary>Exit ends the process, so it is tried on the program started by run.sh, on a display of its own.</summary>
Public Class Exit003Tests

    Private Shared Function Start(ByVal file As String, ByVal args As String, ByVal display As String) As Process
        ' UseShellExecute must be False for EnvironmentVariables to apply, which is how DISPLAY
        ' reaches the child process.
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False}
        info.EnvironmentVariables("DISPLAY") = display
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub Escape_EndsTheProgram()
        Dim root = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
        ' The display number falls in 100 to 199 from the process id, so parallel runs seldom
        ' share a screen.
        Dim display = ":" & (100 + Process.GetCurrentProcess().Id Mod 100)
        ' Xvfb provides a virtual 1024x768 screen at 24-bit depth.
        Using screen = Start("Xvfb", display & " -screen 0 1024x768x24", "")
            Try
                ' Xvfb gets one second to come up before the program starts.
                Thread.Sleep(1000)
                Using program = Start("bash", IO.Path.Combine(root, "run.sh") & " 003", display)
                    ' Escape is pressed until the window, once up, takes it.
                    Dim deadline = DateTime.Now.AddSeconds(60)
                    While Not program.HasExited AndAlso DateTime.Now < deadline
                        ' Until the window exists the search by title finds nothing, and the loop
                        ' tries again.
                        Using keys = Start("xdotool", "search --name ""instruNet Instrument"" windowfocus key --window %1 Escape", display)
                            keys.WaitForExit(10000)
                        End Using
                        program.WaitForExit(2000)
                    End While
                    Assert.True(program.HasExited, "the program did not end")
                    ' Exit code 0 means the program ended normally on Escape.
                    Assert.Equal(0, program.ExitCode)
                End Using
            Finally
                ' Killing Xvfb in Finally stops it from outliving the test when an assertion
                ' fails.
                screen.Kill()
            End Try
        End Using
    End Sub
End Class
