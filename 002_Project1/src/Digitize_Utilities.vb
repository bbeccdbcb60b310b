Module Digitize_Utilities


    Public gNumScans As Integer
    Public gNumDigiCh As Short


    Public gDigiChan() As chAddr
    Public gPtsPerScan_nextDigi As Integer
    Public gPtsPerScan_currentData As Integer

    Public gSampleRate_nextDigi As Double
    Public gSampleRate_currentData As Double

    Public gMaxNumOfDigiChannels As Short 'since the buffers are so big, we try to keep this number as small as possible (to speed up the Service data pulling)


    ''' <summary>
    ''' Holds -1 or 0 when set through DigitizeProcess_SetTimingParams.
    ''' </summary>
    Public gContinuousScans As Short

    Public gProcessSegmentsInsteadOfScans As Boolean
    Public gRun_EndUser_PostAcqAnalysis As Boolean
    Public gRun_EndUser_SegmentProcessor As Boolean

    Public gWaitTillDigitizationCompletes As Boolean
    Public gSimulatingHardware As Boolean

    Public gCurrentlyDigitizing As Boolean

    Public gCopyChannelsFromNetworkPage As Boolean
    Public gStartStopButton As System.Windows.Forms.Button

    Public gDigitizeProcessTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' DigitizeProcess_WaitTillDone watches this counter to tell whether the timer is running.
    ''' </summary>
    Public gDigitizeProcessCtr As Double
    Public gInsideTimerServiceRoutine As Boolean = False
    Public gOverCallInterruptRoutine As Long = 0 'counts the calls to the interrupt routine made while it is still servicing the previous call.
    Public gInterruptRoutineQueueStillHotAfterDigitizing As Long = 0 'counts the timer messages that still arrive after the digitization has stopped.


    Public gWeAreDoingOurFirstAccessOfData As Short
    Public gTheNextDataAccessIsTheLast_ofEntireDigitization As Short
    'when we are displaying or processing data WHILE doing scans, we will read/process/display data a total of gNumScans times.
    Public gTheNextDataAccessWillPullToTheEndOfAScan As Short
    Public gControllerIsFinishedWithDigitization As Short



    Public gLast_scanNum_base1_pulled_inFull As Integer
    Public gLast_scanNum_base1_pushed_inFull As Integer

    Public gUseDriverRamBuffer As Short


    Public gBufferStartAddrP As Integer


    Public gNumPointsToPull As Integer
    Public gPointToPullindex_base1 As Integer
    Public gScanNumberToPull_base1 As Integer

    Public gProcessDataAsItIsAcquired As Short
    Public gSegmentStart_ptNum As Integer
    Public gSegmentEnd_ptNum As Integer


    '=============================================================

    'The convention with instruNET is that the data functions ALWAYS either return the number of items transferred
    'to/from the instruNET DMA descriptor buffers or a (negative) Error Return Value.
    'IntegerReturn_code >= 0: the number of items transferred (a zero return value is NOT an error).
    'IntegerReturn_code < 0: it is a negative integer which is one of the many error codes defined in the library.

    Public Const jNoMassage As Short = 1
    ''' <summary>
    ''' Only these two types are accepted; DigitizeList_ResetDataArray ends the program on any
    ''' other.
    ''' </summary>
    Public Const jFFTMassage As Short = 2

    ''' <summary>
    ''' The last three arguments of Set_iNet_TIMING_Parameters (saveDataOption, showAlertOnOverflow,
    ''' switchAccurately): the driver keeps the data in its RAM buffers and saves nothing to disk,
    ''' since the programs save it themselves.
    ''' </summary>
    Public Const Digitize_Strategy As Short = ion_gSaveDataPopup_ToRamBuffer
    Public Const DISABLE_ALL_OTHER_DIGITIZING_CHANNELS As Short = ion_gOnOffPopup_On
    Public Const DISABLE_IN_PROTECTED_PARAMETER_AREA As Short = ion_gOnOffPopup_On

    ''' <summary>
    ''' Shown by DigitizeProcess_Start when the digitize list is empty; a program may set its own.
    ''' </summary>
    Public gMessageThatWeShowWhenUserTrysToDigitizeWithNoChannelsEnabledForDigitizing As String = "No channels have been selected to digitize."

    ''' <summary>
    ''' The channel address the channel searches start from: zero, the beginning of the network.
    ''' </summary>
    Public gZeroStart_ChAddr As chAddrP

    '======================================================================
    'The Timer object is no longer a form component as in VB6. It has to be created in code from the .NET library,
    'and the interrupt routine is a subroutine, not a function.
    Public Sub VbDataBuffers_LoadWithSineWaves()
        'This subroutine is used to load the Vb data arrays with a sinusoidal function.
        Dim twoPi As Double = 2 * Math.PI
        For cNum As Integer = 0 To gNumDigiCh - 1
            For myPtNum As Integer = 0 To gPtsPerScan_nextDigi - 1
                ' Channel n gets a sine with a period of 60 / n points: 60 for channel 1, 30 for
                ' channel 2. For channel 0, 60 / 0 is infinity under floating division, so every
                ' point is sin(0) = 0.
                gDigiChan(cNum).dataArrayY.data(myPtNum) = Math.Sin(myPtNum * twoPi / (60 / cNum))
            Next myPtNum
        Next cNum
    End Sub


    '================================================================
    Public Function DigitizeProcess_ServiceIncomingData() As Short

        'This function is called on every timer interrupt to pull the newly digitized data.

        'It checks if we are STILL IN THE MIDDLE of the Service Process logic
        'and just counts the call if we are, perhaps 2 different interrupts were issued before we could get
        'to the Service Process code body. Windows is not designed for real time response.

        Dim A_Error_Occurred As Integer = 0
        Dim bNum, dNum As Integer
        ' These are never assigned, so 0 is passed to FFT_DataArray and to the segment hook.
        Dim fftOption As Integer, segmentOption As Integer

        'keep track if the last call in was still unresolved when we tried to bring in ANOTHER call
        If gInsideTimerServiceRoutine Then
            gOverCallInterruptRoutine += 1
        Else
            gInsideTimerServiceRoutine = True

            'if we have stopped digitizing, we are getting these calls for NO useful reason.
            If gCurrentlyDigitizing = False Then

                gInterruptRoutineQueueStillHotAfterDigitizing += 1

                'Turn off the Timer event so we quit trying to access the Ram Buffer we have
                ' already detached from.

                If Not IsNothing(gDigitizeProcessTimer) Then
                    ' Once digitizing has stopped, the buffers are detached, so the timer is shut
                    ' down here.
                    Stop_And_Dispose_Of_Timer()
                End If

                'this artificial stop code is passed back to the caller of the Timer interrupt
                A_Error_Occurred = 1

            Else

                gDigitizeProcessCtr += 1

                A_Error_Occurred = Service_All_iNet_Digitize_Buffers(1, gTheNextDataAccessIsTheLast_ofEntireDigitization, gTheNextDataAccessWillPullToTheEndOfAScan, gControllerIsFinishedWithDigitization, gLast_scanNum_base1_pulled_inFull, gLast_scanNum_base1_pushed_inFull)

                ' On error the empty branch falls through to stopDigitizing, so any service error
                ' ends the run.
                If (ErrorHere(CShort(A_Error_Occurred), "ServiceDigitizeBuffers()")) Then
                    'an error stops the digitization
                Else

                    'reset the gNumPointsToPull
                    gNumPointsToPull = 0

                    ' Data is pulled on every tick in segment mode; otherwise only when this
                    ' access reaches the end of a scan.
                    If (gProcessSegmentsInsteadOfScans = True Or gTheNextDataAccessWillPullToTheEndOfAScan <> 0) Then

                        For cNum As Integer = 0 To gNumDigiCh - 1

                            ' Cleared before each channel's access. Its value after the call
                            ' decides whether the pinned-address check runs, with False comparing
                            ' as 0.
                            gUseDriverRamBuffer = 0
                            A_Error_Occurred = Access_Digitized_Data_In_Ram_Buffer(gDigiChan(cNum).chAddrDLL, gUseDriverRamBuffer, gBufferStartAddrP, gPointToPullindex_base1, gNumPointsToPull, gScanNumberToPull_base1)
                            If (ErrorHere(CShort(A_Error_Occurred), "AccessDigitizeData()")) Then
                                GoTo stopDigitizing
                            End If

                            If (gUseDriverRamBuffer = False) Then

                                ' The driver writes straight into the pinned array, so the start
                                ' address it reports must equal the one handed over in
                                ' VbDataBuffers_AttachToDLLUserBuffers. A mismatch means the
                                ' samples did not land in this array, and the run is stopped.
                                If gDigiChan(cNum).dataArrayY.pinnedAddress <> gBufferStartAddrP Then
                                    MsgBox("Hey, we have an error at Access_Digitized_Data_In_Ram_Buffer(). Did the VB array move after we gave it's address to the instruNet driver?")
                                    GoTo stopDigitizing
                                End If
                            End If

                            ' Converts the driver's base-1 index to base 0 and clamps the end to
                            ' the last point of the scan. Example: index_base1 = 901 and 200
                            ' points in a 1000-point scan give start 900 and end 1099, clamped to
                            ' 999. A zero gPtsPerScan_currentData, as SetTimingParams and
                            ' Digitize_Initialize leave it, clamps the end to -1.
                            gSegmentStart_ptNum = gPointToPullindex_base1 - 1 'index_base1 --> index
                            gSegmentEnd_ptNum = gSegmentStart_ptNum + gNumPointsToPull - 1
                            If gSegmentEnd_ptNum > (gPtsPerScan_currentData - 1) Then gSegmentEnd_ptNum = gPtsPerScan_currentData - 1


                            ' numValidPts runs from point 0 to the segment end, so points pulled
                            ' by earlier segments of the same scan stay counted as valid.
                            gDigiChan(cNum).dataArrayY.numValidPts = gSegmentEnd_ptNum + 1

                            bNum = gDigiChan(cNum).bNum
                            dNum = gDigiChan(cNum).dNum


                            ' CBool assigned to a Short gives -1 for True and 0 for False, which
                            ' is why the display tests below compare with -1. A channel is drawn
                            ' only once it has a box and a display, because
                            ' DigitizeList_AddOneItem starts bNum and dNum at -1.
                            Dim doDisplayCode As Short = CBool(bNum >= 0 And dNum >= 0)

                            If (Not gTheNextDataAccessWillPullToTheEndOfAScan = 0) And (gDigiChan(cNum).massageType = jFFTMassage) Then

                                'FFT the largest power of two points of the segment
                                Dim fftExponent As Integer = Int(Math.Log(gSegmentEnd_ptNum + 1) / Math.Log(2))
                                FFT_DataArray(gDigiChan(cNum).dataArrayY, fftExponent, fftOption, gSampleRate_currentData)

                            End If

                            'If user has declared this channel as override channel and they have selected to call the EndUser_SegmentProcessor, we do that now.
                            If (gDigiChan(cNum).runEndUser_SegmentProcessor And gRun_EndUser_SegmentProcessor) Then
                                gEndUser_CLASS.EndUser_SegmentProcessor(cNum, gSegmentStart_ptNum, gSegmentEnd_ptNum, segmentOption)
                            End If

                            If doDisplayCode = -1 Then
                                'if we should, erase the old data from the screen before we put new data on it

                                If (gBox(bNum).disp(dNum).clrBeforePlot = -1) Then

                                    Plot_Clear_OneDisp(bNum, dNum, gEndUser_GRAPHICS)

                                    'After we clear the display, reput up the grid lines and graph titles
                                    Grid_Draw_OneDisp(bNum, dNum, gBox(bNum), gBox(bNum).disp(dNum), gEndUser_GRAPHICS)
                                End If


                                ' Sets the flag for the next pass. Outside continuous mode, each
                                ' new scan starts on a cleared display. In continuous mode, and on
                                ' the last access, nothing is erased before plotting.
                                If (gTheNextDataAccessWillPullToTheEndOfAScan <> 0) And (gContinuousScans = 0) And (gTheNextDataAccessIsTheLast_ofEntireDigitization = 0) Then
                                    gBox(bNum).disp(dNum).clrBeforePlot = -1 ' erase before plotting each scan
                                Else
                                    gBox(bNum).disp(dNum).clrBeforePlot = 0
                                End If
                            End If

                            If (doDisplayCode = -1) Then
                                ' In segment mode only the new segment is drawn. FFT channels are
                                ' skipped there and drawn whole once the scan end is reached.
                                If gProcessSegmentsInsteadOfScans And (gDigiChan(cNum).massageType <> jFFTMassage) Then
                                    Plot_Segment_OneDisp(bNum, dNum, gBox(bNum), gBox(bNum).disp(dNum), gSegmentStart_ptNum, gSegmentEnd_ptNum, gEndUser_GRAPHICS)
                                ElseIf gTheNextDataAccessWillPullToTheEndOfAScan Then
                                    Plot_Segment_OneDisp(bNum, dNum, gBox(bNum), gBox(bNum).disp(dNum), 0, gDigiChan(cNum).dataArrayY.numValidPts - 1, gEndUser_GRAPHICS)
                                End If
                            End If
                        Next cNum
                    End If

                    'as long as this was not the last data access, keep the digitization running
                    If gTheNextDataAccessIsTheLast_ofEntireDigitization = 0 Then GoTo doneServicing
                End If

stopDigitizing:
                ' DigitizeProcess_Stop runs inside the tick, with gInsideTimerServiceRoutine still
                ' True, and disposes of the very timer raising it.
                DigitizeProcess_Stop()

            End If  ' and condition check that we are still digitizing
doneServicing:
            DigitizeProcess_ServiceIncomingData = A_Error_Occurred
            gInsideTimerServiceRoutine = False
        End If


    End Function

    'A critical thing you can do is set the acquisition Timer object to Nothing
    'which stops the clock signal. Otherwise, the still enabled interrupt keeps running,
    'and you get a simultaneous push and pull access to the same buffers.

    Public Sub Stop_And_Dispose_Of_Timer()
        'Stops the digitization process by setting the Timer object to Nothing
        If IsNothing(gDigitizeProcessTimer) Then
            'If the Timer object has NOT been turned on or has already been stopped, just return
            Return
        End If

        'Stop the digitizeProcessTimer and reset the object to Nothing.
        gDigitizeProcessTimer.Stop()
        ' Setting the field to Nothing is what the IsNothing checks test, so a second call returns
        ' at once.
        gDigitizeProcessTimer.Dispose()
        gDigitizeProcessTimer = Nothing
    End Sub

    Public Sub METHOD_Channels_Button_Click()

        ' Blocked while digitizing, because the steps below disable all channels and reload the
        ' driver buffers.
        If gCurrentlyDigitizing Then
            MsgBox("We cannot open this window while digitizing.")
            Return
        End If

        Dim A_Error_Occurred As Integer

        'This will turn OFF all the channels for digitizing
        A_Error_Occurred = DisableAllChannelsForDigitizing()
        If (ErrorHere(CShort(A_Error_Occurred), "mcb1")) Then Return

        'copy the Vb data buffers to the driver digitize buffers
        VbDataBuffers_CopyToDLLDvrBuffers()

        'now open the instruNet instrument window
        Open_instruNet_Window_VB(iNetCM_OpenWindow_Network)

        'if the user has selected to copy all the selected channels
        'to the digitize list.
        If gCopyChannelsFromNetworkPage Then

            'Copy selected channels to the digitize list, AND setup massageType
            DigitizeList_CopyFromDriverDLL(jNoMassage, gRun_EndUser_SegmentProcessor)

            For myBoxNum As Integer = 0 To gNumBoxes - 1
                ' Boxes whose autoAddPolicy is anything but hAutoAddNone get the new channels added
                ' and are redrawn.
                If gBox(myBoxNum).autoAddPolicy <> hAutoAddNone Then
                    AutoAddChannelsToThisDisplayBox(myBoxNum, gEndUser_GRAPHICS)
                    Redraw_OneBox(myBoxNum, gEndUser_GRAPHICS)
                End If

            Next 'myBoxNum
        End If

        'This will turnoff all the channels for digitizing
        A_Error_Occurred = DisableAllChannelsForDigitizing()
        If (ErrorHere(CShort(A_Error_Occurred), "mcb2")) Then Return

    End Sub
    '================================================================
    Public Sub DigitizeProcess_SetTimingParams(ByVal ptsPerScan As Integer, _
                                               ByVal numScans As Integer, ByVal sampleRate As Double, ByVal continousScans As Boolean, ByVal processSegmentsInsteadOfScans As Boolean, _
                                               ByVal run_EndUser_PostAcqAnalysis As Boolean, _
                                               ByVal run_EndUser_SegmentProcessor As Boolean, _
                                        ByVal copyChannelsFromNetworkPage As Boolean, ByVal waitTillDigitizationCompletes As Boolean)

        gNumScans = numScans
        ' CShort(True) is -1, so gContinuousScans holds -1 or 0, and the tests compare it with 0.
        gContinuousScans = CShort(continousScans)
        If processSegmentsInsteadOfScans <> 0 Then processSegmentsInsteadOfScans = True
        gProcessSegmentsInsteadOfScans = processSegmentsInsteadOfScans

        If run_EndUser_PostAcqAnalysis <> 0 Then run_EndUser_PostAcqAnalysis = True
        gRun_EndUser_PostAcqAnalysis = run_EndUser_PostAcqAnalysis


        If run_EndUser_SegmentProcessor <> 0 Then run_EndUser_SegmentProcessor = True
        gRun_EndUser_SegmentProcessor = run_EndUser_SegmentProcessor

        If waitTillDigitizationCompletes <> 0 Then waitTillDigitizationCompletes = True
        gWaitTillDigitizationCompletes = waitTillDigitizationCompletes
        gPtsPerScan_nextDigi = ptsPerScan
        ' The new length applies only to the next digitization, and the current-data length is
        ' cleared. The sample rate, by contrast, is copied at once.
        gPtsPerScan_currentData = 0
        gSampleRate_nextDigi = sampleRate
        gSampleRate_currentData = gSampleRate_nextDigi

        If (copyChannelsFromNetworkPage = True) Then
            copyChannelsFromNetworkPage = True
        End If
        gCopyChannelsFromNetworkPage = copyChannelsFromNetworkPage


    End Sub

    'Initializes the digitizeProcess object with some default values
    Public Sub Digitize_Initialize()
        gNumDigiCh = 0
        gNumScans = 1

        gContinuousScans = 0
        gProcessSegmentsInsteadOfScans = True
        gPtsPerScan_nextDigi = 1000
        gPtsPerScan_currentData = 0 'the TimingQue has NOT been set at this time so there is NO current_pts_per_scan.


        gSampleRate_nextDigi = 10000
        gSampleRate_currentData = gSampleRate_nextDigi   'the TimingQue has NOT been set at this time so there is NO current_sample_rate.


        gMaxNumOfDigiChannels = 128

        'initialize the digitization channel list
        ReDim Preserve gDigiChan(gMaxNumOfDigiChannels)
        gCurrentlyDigitizing = False

        gDigitizeProcessCtr = 0

    End Sub

    '================================================================
    Public Function DigitizeList_AddOneItem(ByVal netNum As Short, ByVal devNum As Short, ByVal modNum As Short, ByVal chanNum As Short, ByVal massageType_arg As Short, ByVal runEndUser_SegmentProcessor As Short) As Short

        'dataArrayY() is used as the GLOBAL STATIC data buffer, during digitization and display.
        'we always point the Display data arrays to these base buffers.

        Dim nextDig_Index As Integer
        Dim returnVar As Short

        nextDig_Index = gNumDigiCh
        gNumDigiCh += 1

        ' The upper bound equals the new count, leaving one spare entry. This also shrinks the
        ' 129-entry array from Digitize_Initialize, with Preserve keeping the entries below.
        ReDim Preserve gDigiChan(gNumDigiCh)
        With gDigiChan(nextDig_Index)

            .netNum = CByte(netNum)
            .deviceNum = CByte(devNum)
            .moduleNum = CByte(modNum)
            .chanNum = CByte(chanNum)
            ' -1 means no display box. The service routine plots only when both are 0 or more.
            .bNum = -1
            .dNum = -1

            'if user has checked the runEndUser_SegmentProcessor Checkbox, link the channel directly to the EndUser_SegmentProcessor.
            .runEndUser_SegmentProcessor = runEndUser_SegmentProcessor

            .massageType = massageType_arg

        End With
        'call this function, which resets the dataArray (just created above).
        DigitizeList_ResetDataArray(nextDig_Index)

        'find the current address of the channel we are about to digitize.
        Dim fnVal As Short
        fnVal = LoadChannelAddress_VB(gDigiChan(nextDig_Index), netNum, devNum, modNum, chanNum)

        ' A return of 0 means the channel was not found. The entry stays in the list and
        ' gNumDigiCh stays incremented.
        If fnVal = 0 Then
            returnVar = NotifyWeCannotLocateThisChannel(gDigiChan(nextDig_Index).chAddrDLL)
            returnVar = FALSE
        Else
            returnVar = TRUE
        End If

        DigitizeList_AddOneItem = returnVar
    End Function

    'The chAddrP form of DigitizeList_AddOneItem.
    Public Function DigitizeList_AddOneItem_ChAddrP(ByRef chAddrDLL As chAddrP, ByVal massageType_arg As Short, ByVal runEndUser_SegmentProcessor As Short) As Short
        Dim netNum, devNum, modNum, chanNum As Short
        GetChannelAddress(chAddrDLL, netNum, devNum, modNum, chanNum)
        DigitizeList_AddOneItem_ChAddrP = DigitizeList_AddOneItem(netNum, devNum, modNum, chanNum, massageType_arg, runEndUser_SegmentProcessor)
    End Function

    Public Sub DigitizeList_ResetDataArray(cNum As Integer)
        Dim ptIndex_base0 As Integer

        With gDigiChan(cNum)
            If gDigiChan(cNum).massageType = jNoMassage Then


                .dataArrayY.ptsPerXunit = gSampleRate_nextDigi
                .dataArrayY.firstPt_Xunits = 0 'we start off at time = zero, X-pixel #0
                .dataArrayY.numValidPts = gPtsPerScan_nextDigi
                .dataArrayY.numBufferPts = gPtsPerScan_nextDigi + 2 'add 2 buffer points

            ElseIf gDigiChan(cNum).massageType = jFFTMassage Then

                'we ALWAYS do the FFT for "only" the first power of two points
                'at the same sample frequency.

                Dim expOfFFT_Massage As Integer
                Dim numPts2beFFTed As Integer

                ' Example: 1000 points give exponent 9 and 2^9 / 2 = 256 FFT points. At 10000 Hz,
                ' ptsPerXunit is 256 / 5000 = 0.0512 points per Hz, spread over 0 to half the
                ' sample rate.
                expOfFFT_Massage = Int(Math.Log(gPtsPerScan_nextDigi) / Math.Log(2))
                numPts2beFFTed = CInt(2 ^ expOfFFT_Massage / 2)
                'Set up the buffer for 1 fft massage (at a time)
                .dataArrayY.ptsPerXunit = numPts2beFFTed / (gSampleRate_currentData / 2)
                .dataArrayY.firstPt_Xunits = 0
                .dataArrayY.numValidPts = numPts2beFFTed
                ' The raw scan lands in this same array before the FFT runs on it, so the buffer
                ' stays sized for the whole scan.
                .dataArrayY.numBufferPts = gPtsPerScan_nextDigi + 2

            Else
                EndProgram_iNet("bad massageType")

            End If
            'clear out old unused buffer

            If .dataArrayY.arrayIsPinned Then .dataArrayY.gcHandle.Free()
            .dataArrayY.gcHandle = Nothing
            .dataArrayY.pinnedAddress = 0
            .dataArrayY.arrayIsPinned = False

            ReDim Preserve .dataArrayY.data(.dataArrayY.numBufferPts)
            For ptIndex_base0 = 0 To .dataArrayY.numBufferPts - 1
                .dataArrayY.data(ptIndex_base0) = 0
            Next ptIndex_base0
        End With
    End Sub

    Public Sub DigitizeList_ResetList()
        ReDim gDigiChan(0)
        gNumDigiCh = 0
    End Sub

    '=================================================================
    Public Sub METHOD_DigitizeProcess_Timer(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        'the interrupt service routine is executed by the Windows Timer.
        'We set the timer to Nothing when we are done with digitization or if the user pushes the start/stop button

        DigitizeProcess_ServiceIncomingData()

    End Sub

    'Sets the control items used by the digitize process
    Public Sub DigitizeProcess_SetControlItems(ByRef StartStopButton As System.Windows.Forms.Button)

        gStartStopButton = StartStopButton
    End Sub

    Public Function LoadChannelAddress_VB(ByRef digiChAddr As chAddr, ByRef netNum As Short, ByRef devNum As Short, ByRef modNum As Short, ByRef chanNum As Short) As Short
        'The "channel name state information" is stored in the digiChAddr object
        Dim fnVal As Short
        ' The cached fields below are written whatever fnVal returns.
        fnVal = LoadChannelAddress(digiChAddr.chAddrDLL, CByte(netNum), CByte(devNum), CByte(modNum), CByte(chanNum))

        LoadChannelAddress_VB = fnVal

        digiChAddr.netNum = CByte(netNum)
        digiChAddr.moduleNum = CByte(modNum)
        digiChAddr.deviceNum = CByte(devNum)
        digiChAddr.chanNum = CByte(chanNum)
    End Function


    '================================================================
    'Digitizes the given channels and pulls every data point from the digitizer buffers
    'until the last data access of the entire digitization.
    'The return Error code is returned as the FUNCTION'S return value.
    Public Function Digitize_iNet_Data(ByVal processOneScanAtATime As Short, ByVal ptsPerScan As Integer, ByVal ptsPerSecPerChan As Integer, ByVal numScans As Integer, ByRef numDigiCh As Short, ByVal stripChartRecorder As Short, ByRef digiChAddr() As chAddr) As Short

        Dim fnVal As Short, modNum As Short, netNum As Short, devNum As Short, chanNum As Short

        ' These locals keep this blocking loop apart from the module flags the timer service
        ' routine relies on.
        Dim IsTheNextDataAccessTheLast_ofEntireDigitization As Short, theNextDataAccessWillPullToTheEndOfAScan As Short
        Dim controllerIsFinishedWithDigitization As Short, last_scanNum_base1_pulled_inFull As Integer, last_scanNum_base1_pushed_inFull As Integer
        Dim accessBufferAt_dpmStartAddr As Integer
        Dim numPointsToPull As Integer, numPointsAlreadyDigitized_base1 As Integer, myScanNumberToDigitize_base1 As Integer

        Dim cNum As Short, accessingAnInternalDataBufferWithAlgorithm As Short

        Dim channelExists As Short
        Dim showDialogUponErrorState As Short


        Digitize_iNet_Data = FALSE

        'Turn on all the channels you are going to digitize
        If numDigiCh = 0 Then
            MsgBox("No channels have been selected to digitize.")
        Else
            ' True stored in a Short is -1; only the zero or nonzero test matters below.
            If stripChartRecorder <> 0 Then stripChartRecorder = True
            If processOneScanAtATime <> 0 Then processOneScanAtATime = True
            'Check if all the requested channels exist.
            For cNum = 0 To numDigiCh - 1
                ' Both calls here pass net, mod, dev, chan in that order; keep them in step.
                GetChannelAddress(digiChAddr(cNum).chAddrDLL, netNum, modNum, devNum, chanNum)

                channelExists = THIS_CHANNEL_EXISTS(CByte(netNum), CByte(modNum), CByte(devNum), CByte(chanNum))
                If channelExists = FALSE Then
                    fnVal = NotifyWeCannotLocateThisChannel(digiChAddr(cNum).chAddrDLL)
                    ' Exits before anything is attached, so no detach is needed.
                    Exit Function
                End If

            Next cNum

            'regardless of ptsPerScan, we always prepare the vb arrays to be large enough to accept the maximum size buffer the next
            'digitize command could possibly give us.
            For cNum = 0 To numDigiCh - 1

                ReDim Preserve gDigiChan(cNum).dataArrayY.data(ptsPerScan + 2)
            Next cNum


            'This will link our digitizing buffers to the driver DLL digitize buffers.
            fnVal = VbDataBuffers_AttachToDLLUserBuffers(numDigiCh, digiChAddr, ptsPerScan)
            ' Jumps to cleanExit so that channels pinned before the failure are detached again.
            If ErrorHere(fnVal, "Digitize_iNet_Data()") Then GoTo cleanExit

            fnVal = Set_iNet_TIMING_Parameters(ptsPerSecPerChan, ptsPerScan, numScans, stripChartRecorder, Digitize_Strategy, DISABLE_ALL_OTHER_DIGITIZING_CHANNELS, DISABLE_IN_PROTECTED_PARAMETER_AREA)
            If (ErrorHere(fnVal, "Set_iNet_TIMING_Parameters()")) Then GoTo cleanExit

            showDialogUponErrorState = SHOW_MESSAGE_DIALOG_UPON_ERROR()

            'Now Trigger the instruNET Driver to start a digitization sweep
            fnVal = PRESS_iNet_BUTTON(iNetCM_BtnPress_Record_Start)
            If (ErrorHere(fnVal, "StartDigitizeCommand")) Then GoTo cleanExit

            IsTheNextDataAccessTheLast_ofEntireDigitization = FALSE

            Do
                fnVal = Service_All_iNet_Digitize_Buffers(1, _
                                            IsTheNextDataAccessTheLast_ofEntireDigitization, _
                                            theNextDataAccessWillPullToTheEndOfAScan, _
                                            controllerIsFinishedWithDigitization, _
                                            last_scanNum_base1_pulled_inFull, _
                                            last_scanNum_base1_pushed_inFull)
                If (ErrorHere(fnVal, "ServiceDigitizeBuffers()")) Then GoTo cleanExit

                numPointsToPull = 0  'reset this variable to keep track how many points we pull with the last access command
                ' Here the scan-end flag is compared with 1, while the timer path tests it for
                ' nonzero.
                If (processOneScanAtATime = 0) Or (theNextDataAccessWillPullToTheEndOfAScan = 1) Then
                    For cNum = 0 To numDigiCh - 1
                        accessingAnInternalDataBufferWithAlgorithm = FALSE

                        fnVal = Access_Digitized_Data_In_Ram_Buffer(digiChAddr(cNum).chAddrDLL, accessingAnInternalDataBufferWithAlgorithm, accessBufferAt_dpmStartAddr, numPointsAlreadyDigitized_base1, numPointsToPull, myScanNumberToDigitize_base1)
                        If (ErrorHere(fnVal, "AccessDigitizeData()")) Then GoTo cleanExit
                    Next cNum
                End If

            Loop While IsTheNextDataAccessTheLast_ofEntireDigitization = 0
        End If
cleanExit:
        'Detach the Channels from the Driver ram buffers

        Digitize_iNet_Data = VbDataBuffers_DetachFromDLLUserBuffers(numDigiCh, digiChAddr)
        If fnVal Then Digitize_iNet_Data = fnVal
    End Function

    Public Sub DigitizeProcess_WaitTillDone()

        Dim endWaitTimeStamp As Double

        ' Gives the timer 3 seconds to tick at least once; if the counter is still 0 after that,
        ' the program ends. Otherwise it spins until DigitizeProcess_Stop clears
        ' gCurrentlyDigitizing.
        endWaitTimeStamp = DateAndTime.Timer + 3
        Do
            If ((endWaitTimeStamp < DateAndTime.Timer) AndAlso (gDigitizeProcessCtr = 0)) Then
                'We never get a counter change, so the timer does not appear to be running
                EndProgram_iNet("The gDigitizeProcessTimer does not appear to be moving.")
            End If

        Loop While (gCurrentlyDigitizing = True)
    End Sub

    Public Sub METHOD_StartStopButton_Click()
        If gCurrentlyDigitizing Then
            DigitizeProcess_Stop()
        Else
            DigitizeProcess_Start()
        End If
    End Sub

    '=========================================================================
    'Starts a digitization that the timer services: attach the arrays, set the timing, press
    'the start button, then DigitizeProcess_Tick calls DigitizeProcess_ServiceIncomingData on every tick.
    Public Function DigitizeProcess_Start() As Short
        Dim returnVar As Short
        Dim cNum As Short

        If gCurrentlyDigitizing Then Exit Function
        If gNumDigiCh = 0 Then
            MsgBox(gMessageThatWeShowWhenUserTrysToDigitizeWithNoChannelsEnabledForDigitizing)
            Exit Function
        End If

        gPtsPerScan_currentData = gPtsPerScan_nextDigi
        gSampleRate_currentData = gSampleRate_nextDigi
        For cNum = 0 To gNumDigiCh - 1
            DigitizeList_ResetDataArray(cNum)
        Next cNum

        returnVar = VbDataBuffers_AttachToDLLUserBuffers(gNumDigiCh, gDigiChan, gPtsPerScan_nextDigi)
        If ErrorHere(returnVar, "DigitizeProcess_Start()") Then GoTo cleanExit
        returnVar = Set_iNet_TIMING_Parameters(CSng(gSampleRate_nextDigi), gPtsPerScan_nextDigi, gNumScans, gContinuousScans, Digitize_Strategy, DISABLE_ALL_OTHER_DIGITIZING_CHANNELS, DISABLE_IN_PROTECTED_PARAMETER_AREA)
        If ErrorHere(returnVar, "Set_iNet_TIMING_Parameters()") Then GoTo cleanExit
        returnVar = PRESS_iNet_BUTTON(iNetCM_BtnPress_Record_Start)
        If ErrorHere(returnVar, "StartDigitizeCommand") Then GoTo cleanExit

        gTheNextDataAccessIsTheLast_ofEntireDigitization = FALSE
        gTheNextDataAccessWillPullToTheEndOfAScan = FALSE
        gControllerIsFinishedWithDigitization = FALSE
        gLast_scanNum_base1_pulled_inFull = 0
        gLast_scanNum_base1_pushed_inFull = 0
        gDigitizeProcessCtr = 0
        gInsideTimerServiceRoutine = False

        'displayed channels start on a cleared display
        For cNum = 0 To gNumDigiCh - 1
            If gDigiChan(cNum).bNum >= 0 And gDigiChan(cNum).dNum >= 0 Then
                gBox(gDigiChan(cNum).bNum).disp(gDigiChan(cNum).dNum).clrBeforePlot = -1
            End If
        Next cNum

        gCurrentlyDigitizing = True
        If ValidObject(gStartStopButton) Then
            gStartStopButton.Text = "Stop"
        End If

        gDigitizeProcessTimer = New System.Windows.Forms.Timer()
        gDigitizeProcessTimer.Interval = 100
        AddHandler gDigitizeProcessTimer.Tick, AddressOf gEndUser_CLASS.DigitizeProcess_Tick
        gDigitizeProcessTimer.Start()
        Exit Function

cleanExit:
        VbDataBuffers_DetachFromDLLUserBuffers(gNumDigiCh, gDigiChan)
        DigitizeProcess_Start = returnVar
    End Function

    '================================================================
    'Transforms points 0 to 2^power - 1 of dataArray in place into 2^(power-1) magnitudes, from 0 Hz
    'to half the sample rate. numFreqPts returns their number, or -1 on error.
    Public Sub FFT_DataArray(ByRef dataArray As DataArrayType, ByVal power As Integer, ByRef numFreqPts As Integer, ByVal sampleRate As Double)
        If power < 1 Or dataArray.data.Length < 2 ^ power Then
            numFreqPts = -1
            Exit Sub
        End If
        numFreqPts = 2 ^ (power - 1)
        fft_VB(dataArray.data, power)
        ComplexToMagnitudes_VB(dataArray.data, numFreqPts)
        dataArray.numValidPts = numFreqPts
        dataArray.ptsPerXunit = numFreqPts / (sampleRate / 2)
        dataArray.firstPt_Xunits = 0
    End Sub

    'NOTE: this stop function can be called when the channels are NOT digitizing or when they are digitizing.
    Public Function DigitizeProcess_Stop() As Short
        Dim bNum As Short

        Dim returnValue As Short
        returnValue = FALSE
        ' Calling stop while idle only shows a message and returns 0.
        If gCurrentlyDigitizing = False Then
            MsgBox("You cannot stop digitizing if you are not digitizing.")
            Exit Function
        End If


        'Stop the digitization immediately.
        PRESS_iNet_BUTTON(iNetCM_BtnPress_Record_Stop)

        'wait for the controller to actually finish digitizing.
        Dim ctr As Integer = 0
        ' Polls the controller up to 100000 times and ends the program if it is still digitizing.
        Do
            ctr = ctr + 1
            If ctr > 100000 Then EndProgram_iNet("stop timed out")
        Loop While (CONTROLLER_IS_DIGITIZING(1) <> 0)

        ' stopped, the controller is NOT DIGITIZING
        gCurrentlyDigitizing = False

        If Not IsNothing(gDigitizeProcessTimer) Then
            Stop_And_Dispose_Of_Timer()
        End If

        If ValidObject(gStartStopButton) Then
            gStartStopButton.Text = "Start"
        End If


        'release the pinned data buffers
        returnValue = VbDataBuffers_DetachFromDLLUserBuffers(gNumDigiCh, gDigiChan)

        'erase all the markers of the Graph when stopping
        For bNum = 0 To gNumBoxes - 1
            Marker_Draw_Line_OneBox(bNum, -1, gBox(bNum), gEndUser_GRAPHICS)
            Marker_Draw_Text_OneBox(bNum, gBox(bNum), gEndUser_GRAPHICS)
        Next bNum

        ' The post-acquisition hook runs last, after the buffers are unpinned and the markers
        ' erased.
        If (gRun_EndUser_PostAcqAnalysis = True) Then gEndUser_CLASS.EndUser_PostAcqAnalysis()

        DigitizeProcess_Stop = returnValue


    End Function

    '================================================================
    'The memory data pulling process uses pinned memory for .NET arrays. The driver DLL puts
    'the data directly into the pinned vb data arrays, so the garbage collector must not move them
    'while they are attached. Only the address of the array is passed to the driver, the data is not copied.
    Public Function VbDataBuffers_AttachToDLLUserBuffers(ByRef numDigiCh As Short, ByRef digiChAddr() As chAddr, ByVal ptsPerScan As Integer) As Short
        Dim cNum As Short, returnVar As Short

        'Need to make sure we set up all the correct channels first.
        returnVar = DisableAllChannelsForDigitizing()
        If (ErrorHere(returnVar, "DisableAllChannelsForDigitizing")) Then
            VbDataBuffers_AttachToDLLUserBuffers = returnVar
            Exit Function
        End If

        For cNum = 0 To numDigiCh - 1

            With digiChAddr(cNum)


                If (.dataArrayY.arrayIsPinned = True) Then
                    Error("Need to call VBDataBuffers_DetachFromDLLUserBuffers() before re-pinning.")
                    'will throw an error and exit the program
                End If


                ' Resize before pinning. A ReDim after pinning would produce a new array while the
                ' driver keeps the old address.
                ReDim Preserve .dataArrayY.data(.dataArrayY.numBufferPts)

                'give the driver DLL the address of the pinned data array
                .dataArrayY.pinnedAddress = VbFlt32Array_to_Address(.dataArrayY.data, .dataArrayY.gcHandle)
                .dataArrayY.arrayIsPinned = True
                ' The user buffer's address and size are set before its digitizing is turned on.
                returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserBufferAddr, .dataArrayY.pinnedAddress)
                ' Exit For leaves the channels already handled pinned and switched on. The caller
                ' must detach, as Digitize_iNet_Data does through cleanExit.
                If (ErrorHere(returnVar, "SetField_int32(userAddr)")) Then Exit For

                ' The driver takes the buffer size in bytes, 4 per point, so 1000 points give
                ' 4000. The pinned array must hold at least ptsPerScan points, which holds while
                ' numBufferPts is ptsPerScan + 2.
                returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserPtrSizeInBytes, 4 * ptsPerScan)
                If (ErrorHere(returnVar, "SetField_int32(userBuffSize)")) Then Exit For

                'Make the chan digitize "on"
                returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_DigitizeOnOff, ion_gOnOffPopup_On)
                If (ErrorHere(returnVar, "SetField_int32(digitizeOnOff)")) Then Exit For
            End With
        Next cNum

        VbDataBuffers_AttachToDLLUserBuffers = returnVar
    End Function

    'This copies data from the vb channel buffers to the driver buffers of the channels
    Public Sub VbDataBuffers_CopyToDLLDvrBuffers()

        Dim numBytesPerBuffer As Long
        Dim targetAddress As Long
        Dim returnVar As Short, cNum As Short, bufferSize As Long
        Dim dataValue As Double

        returnVar = Set_iNet_TIMING_Parameters(CSng(gSampleRate_nextDigi), gPtsPerScan_nextDigi + 6, gNumScans, gContinuousScans, Digitize_Strategy, DISABLE_ALL_OTHER_DIGITIZING_CHANNELS, DISABLE_IN_PROTECTED_PARAMETER_AREA)
        If (ErrorHere(returnVar, "ctd1")) Then Exit Sub

        returnVar = DisableAllChannelsForDigitizing() 'then sets the Digitize on
        If (ErrorHere(returnVar, "ctd2")) Then Exit Sub

        For cNum = 0 To gNumDigiCh - 1
            returnVar = SetField_int32(gDigiChan(cNum).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If (ErrorHere(returnVar, "ctd3")) Then Exit Sub
        Next cNum

        ' The driver buffer's address and size are read only after the timing, channel enable and
        ' setup steps above.
        Call Macro_Utilities.SET_UP_DIGITIZATION()

        For cNum = 0 To gNumDigiCh - 1

            'Before we proceed, we check to see if the buffers have enough memory allocated.
            bufferSize = GetField_int32(gDigiChan(cNum).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddrSizeInBytes, returnVar)
            If (ErrorHere(returnVar, "ctd6")) Then Exit Sub

            numBytesPerBuffer = gDigiChan(cNum).dataArrayY.numValidPts * 4
            'Compare the size of the Digitize DMA buffer with the size of the data
            If (numBytesPerBuffer > bufferSize) Then
                ErrorHere(1, "BufferTooSmall")
                Exit Sub
            End If

            targetAddress = GetField_int32(gDigiChan(cNum).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddr, returnVar)
            If (ErrorHere(returnVar, "ctd7")) Then Exit Sub

            If (numBytesPerBuffer > 0) Then
                dataValue = gDigiChan(cNum).dataArrayY.data(numBytesPerBuffer / 4 - 1)
            End If

            iNet_memcopy_flt32_addr(gDigiChan(cNum).dataArrayY.data, targetAddress, numBytesPerBuffer / 4)
            'tell the controller how many new values were loaded into the buffer.
            returnVar = SetField_int32(gDigiChan(cNum).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_PtNumIn, numBytesPerBuffer / 4)
            If (ErrorHere(returnVar, "ctd8")) Then Exit Sub

        Next cNum
    End Sub


    '================================================================
    'This copies the data from the driver buffers back to the vb channel buffers
    Public Sub VbDataBuffers_CopyFromDLLDvrBuffers()
        Dim bufferPointer As Long, ptsTransfered As Long, bufferSize As Long

        Dim cNum As Short, returnVar As Short

        For cNum = 0 To gNumDigiCh - 1

            bufferPointer = GetField_int32(gDigiChan(cNum).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddr, returnVar)
            If (ErrorHere(returnVar, "cfd1")) Then Exit For

            bufferSize = GetField_int32(gDigiChan(cNum).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddrSizeInBytes, returnVar)
            If (ErrorHere(returnVar, "cfd2")) Then Exit For
            ' Bytes to points, at 4 bytes each.
            ptsTransfered = bufferSize / 4
            ' Clamped so the copy never exceeds numBufferPts points, even when the driver buffer
            ' is larger.
            If (ptsTransfered > gDigiChan(cNum).dataArrayY.numBufferPts) Then ptsTransfered = gDigiChan(cNum).dataArrayY.numBufferPts

            ReDim Preserve gDigiChan(cNum).dataArrayY.data(gDigiChan(cNum).dataArrayY.numBufferPts)

            If (ptsTransfered > 0) Then
                iNet_memcopy_addr_flt32(bufferPointer, gDigiChan(cNum).dataArrayY.data, ptsTransfered)
            End If

            returnVar = SetField_int32(gDigiChan(cNum).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_Off)
            If (ErrorHere(returnVar, "cfd3")) Then Exit For
        Next cNum

    End Sub

    '================================================================
    'This releases the driver digitize buffers and unpins the vb data arrays.
    Public Function VbDataBuffers_DetachFromDLLUserBuffers(ByRef numDigiCh As Short, ByRef digiChAddr() As chAddr) As Short

        Dim returnVar As Short, cNum As Short

        For cNum = 0 To numDigiCh - 1

            returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If (ErrorHere(returnVar, "SetField_int32(dispOnOff)")) Then Exit For
            'Disable the buffers already set
            returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserBufferAddr, 0)
            If (ErrorHere(returnVar, "SetField_int32(userAddr)")) Then Exit For

            returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserPtrSizeInBytes, 0)
            If (ErrorHere(returnVar, "SetField_int32(userBuffSize)")) Then Exit For

            returnVar = SetField_int32(digiChAddr(cNum).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_DigitizeOnOff, ion_gOnOffPopup_Off)
            If (ErrorHere(returnVar, "SetField_int32(userBuffSize)")) Then Exit For
            ' Unpinning works on gDigiChan by index, whatever array was passed as digiChAddr.
            With gDigiChan(cNum)
                If .dataArrayY.arrayIsPinned Then
                    .dataArrayY.gcHandle.Free()
                    .dataArrayY.gcHandle = Nothing
                    .dataArrayY.pinnedAddress = 0
                    .dataArrayY.arrayIsPinned = False 'the garbage collector is free to move the array again
                End If
            End With
        Next cNum

        VbDataBuffers_DetachFromDLLUserBuffers = returnVar
    End Function


    '================================================================
    Public Function DigitizeList_CopyFromDriverDLL( _
                        ByVal massageType As Short, ByVal runEndUser_SegmentProcessor As Short) As Short

        Dim fnVal As Short
        Dim netNum As Byte, devNum As Byte, modNum As Byte, chanNum As Byte
        Dim netMax As Short, devMax As Short, modMax As Short, chanMax As Short
        Dim fieldExists As Short, digiInputVarStatus As Short
        fnVal = FALSE

        'RESET THE LIST OF ACTIVE DIGITIZE Channels
        DigitizeList_ResetList()
        'here we look for digitizing channels in the driver.

        netMax = GET_NUMBER_OF_NETWORKS()
        fnVal = Get_iNet_Error()
        If (ErrorHere(fnVal, "GET_NUMBER_OF_NETWORKS()")) Then GoTo cleanExit

        For netNum = 1 To netMax
            devMax = GET_NUMBER_OF_DEVICES(netNum)
            fnVal = Get_iNet_Error()
            If (ErrorHere(fnVal, "GET_NUMBER_OF_DEVICES()")) Then Exit For

            For devNum = 1 To devMax
                modMax = GET_NUMBER_OF_MODULES(netNum, devNum)
                fnVal = Get_iNet_Error()
                If (ErrorHere(fnVal, "GET_NUMBER_OF_MODULES()")) Then GoTo cleanExit

                For modNum = 1 To modMax
                    chanMax = GET_NUMBER_OF_CHANNELS(netNum, devNum, modNum)
                    fnVal = Get_iNet_Error()
                    If (ErrorHere(fnVal, "GET_NUMBER_OF_CHANNELS()")) Then GoTo cleanExit

                    For chanNum = 1 To chanMax
                        ' Checks that the field exists before reading it. Channels without the
                        ' display on/off field are skipped, and only those switched On are added.
                        fieldExists = THIS_FIELD_EXISTS(netNum, devNum, modNum, chanNum, sgt_Display, fldNum_Display_dispOnOff)
                        If (fieldExists = 1) Then
                            digiInputVarStatus = iNet_int32(netNum, devNum, modNum, chanNum, sgt_Display, fldNum_Display_dispOnOff, intention_getValue, 0)
                            If (digiInputVarStatus = ion_gOnOffPopup_On) Then

                                ' The result is ignored, so a channel that cannot be located is
                                ' still added by DigitizeList_AddOneItem.
                                DigitizeList_AddOneItem(netNum, devNum, modNum, chanNum, massageType, runEndUser_SegmentProcessor)

                            End If
                        End If ' fieldExists = 1
                    Next chanNum
                Next modNum
            Next devNum
        Next netNum

cleanExit:
        DigitizeList_CopyFromDriverDLL = fnVal
    End Function

    '================================================================
    'Lists the voltage-input channels (those the driver names "Vin...") in network order from
    'startAddr, at most maxNum, into chAddrList(); numFound returns how many. netNum and deviceNum
    'of -1 take any network and device; the options are off at 0 and none is defined yet.
    Public Sub Get_List_of_Voltage_Input_Channels__VB(ByRef chAddrList() As chAddrP, ByRef startAddr As chAddrP, ByVal startOption As Short, ByVal maxNum As Short, ByVal netNum As Short, ByVal netOption As Short, ByVal deviceNum As Short, ByVal deviceOption As Short, ByVal moduleOption As Short, ByVal channelOption As Short, ByRef numFound As Short)
        Dim net, dev, modu, chan As Short
        Dim startNet, startDev, startMod, startChan As Short
        Dim channelName As String = ""

        numFound = 0
        GetChannelAddress(startAddr, startNet, startDev, startMod, startChan)
        For net = 1 To GET_NUMBER_OF_NETWORKS()
            If netNum <> -1 And net <> netNum Then Continue For
            For dev = 1 To GET_NUMBER_OF_DEVICES(net)
                If deviceNum <> -1 And dev <> deviceNum Then Continue For
                For modu = 1 To GET_NUMBER_OF_MODULES(net, dev)
                    For chan = 1 To GET_NUMBER_OF_CHANNELS(net, dev, modu)
                        If numFound >= maxNum Then Exit Sub
                        ' channels before the start address are skipped
                        If ((net * 256 + dev) * 256 + modu) * 256 + chan < ((startNet * 256 + startDev) * 256 + startMod) * 256 + startChan Then Continue For
                        iNet_VB_cString(net, dev, modu, chan, sgt_General, fldNum_General_userName, intention_getValue, channelName)
                        If channelName.StartsWith("Vin") Then
                            LoadChannelAddress(chAddrList(numFound), net, dev, modu, chan)
                            numFound += 1
                        End If
                    Next chan
                Next modu
            Next dev
        Next net
    End Sub

    Public Function DigitizeProcess_MeasureActualSampleRate() As Single
        'Here we turn on all the digitize channels and set up the digitization
        'to determine the "current sampleRate".

        Dim returnVar As Short
        Dim cNum As Short
        returnVar = DisableAllChannelsForDigitizing()
        If (ErrorHere(returnVar, "dpmasr0")) Then GoTo sampleRateError
        For cNum = 0 To gNumDigiCh - 1
            returnVar = SetField_int32(gDigiChan(cNum).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If (ErrorHere(returnVar, "dpmasr1")) Then GoTo sampleRateError
        Next cNum

        returnVar = Set_iNet_TIMING_Parameters(CSng(gSampleRate_nextDigi), gPtsPerScan_nextDigi, gNumScans, gContinuousScans, Digitize_Strategy, DISABLE_ALL_OTHER_DIGITIZING_CHANNELS, DISABLE_IN_PROTECTED_PARAMETER_AREA)
        If (ErrorHere(returnVar, "dpmasr2")) Then GoTo sampleRateError

        Call SET_UP_DIGITIZATION()
        ' Reads back the rate the driver reports after setup, rather than returning the requested
        ' gSampleRate_nextDigi.
        DigitizeProcess_MeasureActualSampleRate = GET_SAMPLE_RATE_IN_HZ(1)
        returnVar = DisableAllChannelsForDigitizing()
        ' A failure in this final disable also jumps to sampleRateError and replaces the rate just
        ' read with 1.
        If (ErrorHere(returnVar, "dpmasr3")) Then GoTo sampleRateError
        Exit Function
sampleRateError:
        DigitizeProcess_MeasureActualSampleRate = 1
        MsgBox("Digitize_iNet_Data() Error. Simulation is being turned on")

    End Function

End Module
