''' <summary>Program 001: two voltage channels with a time, a frequency and an XY box, and its analysis.</summary>
Public Class Program001Tests

    ' Setup as the user does it: 1024 points per scan at 1000 Hz, then OK (001 rebuilds its boxes).
    Private Shared Sub SetupShortScan(ByVal w As EndUser_Window)
        ' The Setup click only returns once the dialog closes, so the lambda fills the fields and
        ' ends with OK. WithModals runs the lambda from the dialog's own message loop, where the
        ' dialog is already up.
        WithModals(Sub() w.Setup_Button.PerformClick(),
                   Sub(dialog)
                       ' The cast holds because the only modal window without a msgbox_text field
                       ' that this click opens is the setup dialog.
                       Dim d = CType(dialog, instruNet_Setup_Dialog)
                       d.ptsPerScan_field.Text = "1024"
                       d.SampleRate_field.Text = "1000"
                       d.OK_button.PerformClick()
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_ListsTheFirstTwoVoltageInputsInThreeBoxes()
        Run(Sub()
                Window()
                Assert.Equal(2, gNumDigiCh)
                Assert.Equal({1, 1, 1, 1}, {gDigiChan(0).netNum, gDigiChan(0).deviceNum, gDigiChan(0).moduleNum, gDigiChan(0).chanNum})
                Assert.Equal(2, gDigiChan(1).chanNum)
                Assert.Equal(3, gNumBoxes)
                ' Take(3) limits the check to the three boxes counted by gNumBoxes, whatever the
                ' length of gBox.
                Assert.Equal({"Time Waveforms", "Frequency Waveforms", "XY Display"}, gBox.Take(3).Select(Function(b) b.hDispBoxTitle_text))
                ' CInt makes both sides sequences of Integer, whatever numDisp's own type is. That
                ' gives two traces in the time box and one each in the frequency and XY boxes.
                Assert.Equal({2, 1, 1}, gBox.Take(3).Select(Function(b) CInt(b.numDisp)))
                Assert.Equal({"Vin+1", "Vin+2"}, {gBox(0).disp(0).name, gBox(0).disp(1).name})
            End Sub)
    End Sub

    <Fact>
    Public Sub Analyse_DrawsTheSpectrumTheXYPlotAndTheNotes()
        Run(Sub()
                Dim w = Window()
                SetupShortScan(w)
                ' Clearing first means the text read below holds only what this acquisition's
                ' analysis writes.
                w.Notes.Clear()
                Acquire(w)

                ' Channel 0 makes 5 cycles in the scan: the largest magnitude is in bin 5 of 512.
                With gBox(1).disp(0).dataArrayY
                    Assert.Equal(512, .numValidPts)
                    ' A scan of 1024 samples gives 512 bins spanning half the 1000 Hz rate. So
                    ' there are 512 / 500 = 1.024 points per Hz, compared to 6 decimals.
                    Assert.Equal(512 / 500, .ptsPerXunit, 6)
                    Dim magnitudes = .data.Take(512).ToList()
                    ' Bin k stands for k / 1.024 Hz, so bin 5 is about 4.88 Hz. That equals 5
                    ' cycles over the scan's 1024 / 1000 = 1.024 seconds.
                    Assert.Equal(5, magnitudes.IndexOf(magnitudes.Max()))
                End With
                With gBox(2).disp(0)
                    ' The XY trace takes channel 0 as X and channel 1 as Y, sample for sample;
                    ' index 100 is just one point inside the scan.
                    Assert.Equal(gDigiChan(0).dataArrayY.data(100), .dataArrayX.data(100))
                    Assert.Equal(gDigiChan(1).dataArrayY.data(100), .dataArrayY.data(100))
                    ' Both XY axes keep the full 1024-point scan, unlike the spectrum's 512 bins.
                    Assert.Equal({1024, 1024}, {.dataArrayX.numValidPts, .dataArrayY.numValidPts})
                End With
                Dim notes = w.Notes.Text
                Assert.Contains(Format(Today, "Long Date"), notes)
                ' The spacing is matched literally, with two spaces after "=" in each line.
                Assert.Contains(" Sample Interval =  1000 [Hz]", notes)
                Assert.Contains(" Number of Data Points =  1024", notes)
                Assert.Contains(" Channel# 0, Vin+1, Max = 1, Min = -1", notes)
                Assert.Contains(" Channel# 1, Vin+2, Max = 2, Min = -2", notes)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveThenLoad_BringsBackTheMinMaxResults()
        Run(Sub()
                Dim w = Window()
                SetupShortScan(w)
                Acquire(w)
                ' Save must raise no message box. No onModal is passed, so the step counts on Save
                ' opening nothing but message boxes.
                Assert.Empty(WithModals(Sub() w.Save_button.PerformClick()))
                ' The file lands in DataDir, the folder Ui hands the program through
                ' INET32_DATA_DIR before the window is made.
                Assert.True(IO.File.Exists(IO.Path.Combine(DataDir, "EndUser.dat")))
                ' gAnalysis_Max is private, so it is read and overwritten by reflection.
                Dim maxField = GetType(EndUser_Window).GetField("gAnalysis_Max", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim saved = CType(maxField.GetValue(w), Double()).Take(2).ToArray()
                ' New Double(2) {} has upper bound 2, so it is three zeros. The load must then put
                ' back the saved maxima over them.
                maxField.SetValue(w, New Double(2) {})
                Assert.Empty(WithModals(Sub() w.load_button.PerformClick()))
                ' Only the first two entries are compared, one per channel.
                Assert.Equal(saved, CType(maxField.GetValue(w), Double()).Take(2).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub Resize_GrowsAndShrinksTheBoxesWithTheWindow()
        Run(Sub()
                Dim w = Window()
                Dim right = gBox(0).dispBoxRight_xCoord
                Dim bottom = gBox(0).hLowerLabel_Top_yCoord
                w.Size = New Size(w.Width + 100, w.Height + 80)
                ' The layout follows the resize through window messages, so Pump waits up to 2
                ' seconds. The box must grow by exactly the size change: 100 across and 80 down.
                Assert.True(Pump(Function() gBox(0).dispBoxRight_xCoord = right + 100 AndAlso gBox(0).hLowerLabel_Top_yCoord = bottom + 80, 2))
                w.Size = New Size(w.Width - 100, w.Height - 80)
                ' Shrinking back must land on the starting coordinates exactly, so repeated
                ' resizing cannot drift.
                Assert.True(Pump(Function() gBox(0).dispBoxRight_xCoord = right AndAlso gBox(0).hLowerLabel_Top_yCoord = bottom, 2))
            End Sub)
    End Sub
End Class

''' <summary>Printing to the PDF printer that printer.sh sets up as the default (pages land in ~/PDF).</summary>
Public Class Print001Tests
    Private Shared ReadOnly PdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ' Runs the step and returns the page count of the PDF it prints.
    Private Shared Function PagesPrintedBy(ByVal steps As Action) As Integer
        ' CreateDirectory does nothing when the folder exists; creating it first lets GetFiles run
        ' on a fresh machine.
        IO.Directory.CreateDirectory(PdfDir)
        ' Files already present are remembered, so only the PDF this step prints is counted.
        Dim before = IO.Directory.GetFiles(PdfDir, "*.pdf")
        steps()
        Dim printed As String() = {}
        ' A new file counts only once it holds "%%EOF", the PDF end marker, so a half-written file
        ' is not read. Pump's result is ignored, and Assert.Single below fails if nothing arrived
        ' within 60 seconds.
        Pump(Function()
                 printed = IO.Directory.GetFiles(PdfDir, "*.pdf").Except(before).ToArray()
                 Return printed.Length > 0 AndAlso IO.File.ReadAllText(printed(0)).Contains("%%EOF")
             End Function, 60)
        Assert.Single(printed)
        ' \b keeps "/Type /Pages", the page-tree node, from matching. Only the page objects are
        ' counted.
        Return Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(printed(0)), "/Type\s*/Page\b").Count
    End Function

    <Fact>
    Public Sub Print_PrintsOnePagePerDisplayBox()
        Run(Sub()
                Dim w = Window()
                Dim messages As List(Of String) = Nothing
                ' The print dialog is accepted through its AcceptButton, and any message boxes the
                ' step opens are collected into messages.
                Dim pages = PagesPrintedBy(Sub() messages = WithModals(Sub() w.Print_button.PerformClick(),
                                                                         Sub(dialog) dialog.AcceptButton.PerformClick()))
                Assert.Empty(messages)
                ' One page for each of program 001's three display boxes.
                Assert.Equal(3, pages)
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintScreen_PrintsTheWindowOnOnePage()
        Run(Sub()
                Window()
                ' Printing the screen gives a single page, even though three boxes are shown.
                Assert.Equal(1, PagesPrintedBy(Sub() METHOD_Print_Screen_Button()))
            End Sub)
    End Sub
End Class
