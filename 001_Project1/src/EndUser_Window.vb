' Runs a two-channel acquisition window. At load it runs the shared initialization, fixes timing
' for one 10000-point scan at a requested 1000 Hz, and builds three display boxes: time waveforms,
' a spectrum of channel 0, and an XY plot of channel 0 against channel 1. EndUser_SegmentProcessor
' takes a channel number and a point range of the current scan and feeds boxes 1 and 2 from
' gDigiChan. EndUser_PostAcqAnalysis finds each channel's minimum and maximum and prints them to
' the Notes box, and EndUser_SaveLoadResults writes or reads those per-channel results in
' EndUser.dat. Most button, scroll and window events go to shared METHOD_ routines, and all
' drawing uses the shared gEndUser_GRAPHICS object.
Option Strict Off
Option Explicit On
Friend Class EndUser_Window
	Inherits System.Windows.Forms.Form
	
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As EndUser_Window
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates the form lazily on first read, and again if the previous instance was disposed, so
	''' callers always get a live form; m_InitializingDefInstance is True only while that
	''' constructor runs.
	''' </summary>
	Public Shared Property DefInstance() As EndUser_Window
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New EndUser_Window()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
	''' <summary>
	''' Per-channel results of EndUser_Calculations, indexed by channel number;
	''' EndUser_SaveLoadResults writes and restores them.
	''' </summary>
	Dim gAnalysis_Min(),gAnalysis_Max() As Double
	''' <summary>
	''' Point indices of each extreme, kept as Double so they go through the same numeric save and
	''' load path as the values.
	''' </summary>
	Dim gAnalysis_Min_PtNum(),gAnalysis_Max_PtNum() As Double
	
	''' <summary>
	''' The timing globals are set first and then handed over together, so the display setup below
	''' sizes its boxes from gPtsPerScan_nextDigi and the measured rate.
	''' </summary>
	Sub EndUser_StartProgram()
		Call Initialize_instruNet_MAIN(Me, DefInstance, wJumpIntoDemoModeIfNoDeviceExists)

        Call Setup_TextBox(Notes)

		gNumScans = 1
		gPtsPerScan_nextDigi = 10000
        gSampleRate_nextDigi = 1000
		gContinuousScans = 0
		
		' With segment processing on, results arrive piecewise through EndUser_SegmentProcessor
		' instead of only after the whole scan.
		gProcessSegmentsInsteadOfScans = True
		gRun_EndUser_PostAcqAnalysis = True
		gRun_EndUser_SegmentProcessor = True
		gCopyChannelsFromNetworkPage = False
		gWaitTillDigitizationCompletes = False
		
		Call DigitizeProcess_SetTimingParams(gPtsPerScan_nextDigi, gNumScans, gSampleRate_nextDigi, CBool(gContinuousScans), gProcessSegmentsInsteadOfScans, gRun_EndUser_PostAcqAnalysis, gRun_EndUser_SegmentProcessor, gCopyChannelsFromNetworkPage, gWaitTillDigitizationCompletes)
		
		Call DigitizeProcess_SetControlItems(StartStopButton)
		
		Call Setup_All_Displays_From_Scratch
	End Sub
	''' <summary>
	''' Rebuilds everything from nothing: it clears the box list and the digitize list, then adds
	''' the boxes in a fixed order, because EndUser_SegmentProcessor addresses the spectrum as box 1
	''' and the XY plot as box 2.
	''' </summary>
	Sub Setup_All_Displays_From_Scratch()
		Dim numPts_Chop As Integer
		Dim numPts_Chop_Pow2 As Integer
		Dim numChannels As Short
		Dim ptrChAddr() As chAddrP
		Dim numDecade As Double
		
		ReDim gBox(0)
		gNumBoxes = 0
		
		Call DigitizeList_ResetList
		
		' START Setup DigitizeList
		
		If gMaxNumOfDigiChannels < 10 Then
			Call EndProgram_iNet("gMaxNumOfDigiChannels had not been sent in vb init routine.")
		End If
		ReDim ptrChAddr(gMaxNumOfDigiChannels)
		
		' Fills ptrChAddr with the addresses of voltage-input channels and returns their count in
		' numChannels; only the first two found are digitized.
		Call Get_List_of_Voltage_Input_Channels__VB(ptrChAddr, gZeroStart_ChAddr, 0, gMaxNumOfDigiChannels, -1, 0, -1, 0, 0, 0, numChannels)
		
		If numChannels < 2 Then
			Call EndProgram_iNet("we could not locate at least TWO high speed Vin+ channels")
		End If
		
		If DigitizeList_AddOneItem_ChAddrP(ptrChAddr(0), jNoMassage, -1) = 0 Then
			Call EndProgram_iNet("")
		End If
		If DigitizeList_AddOneItem_ChAddrP(ptrChAddr(1), jNoMassage, -1) = 0 Then
			Call EndProgram_iNet("")
		End If
		
		' Overwrites the requested rate with the rate actually achieved, so the spectrum's
		' frequency span below uses the real rate.
		gSampleRate_nextDigi = DigitizeProcess_MeasureActualSampleRate
		
		' END Setup DigitizeList
		
		' START Setup TIME Waveforms Box
		Call Add_One_DisplayBox_To_Window(_Box_0, hPos_scroll(0), vPos_scroll(0), DefInstance, "Time Waveforms", hAutoAddNone, gEndUser_GRAPHICS)
		Call Add_One_Marker_To_OneBox(0)
		Call Add_DigitizeChannels_To_OneBox(0, 0, 1, kYindexDisplay, gEndUser_GRAPHICS)
		' END Setup TIME Waveforms Box
		
		' START Setup FFT Waveforms Box
		Call Add_One_DisplayBox_To_Window(_Box_1, hPos_scroll(1), vPos_scroll(1), DefInstance, "Frequency Waveforms", hAutoAddNone, gEndUser_GRAPHICS)
		Call Add_One_Marker_To_OneBox(1)
		' Example: 10000 points gives log2 of 13.29, truncated to 13; 2^13 / 2 = 4096 spectrum
		' points, and at a measured 1000 Hz numDecade = 4096 / 500 = 8.192.
		numPts_Chop_Pow2 = Int(Math.Log(gPtsPerScan_nextDigi) / Math.Log(2))
		numPts_Chop = (2 ^ numPts_Chop_Pow2) / 2
		numDecade = numPts_Chop / (gSampleRate_nextDigi / 2)
		Call Add_NonDigitizeDisplay_To_OneBox(1, kYindexDisplay, numPts_Chop, gPtsPerScan_nextDigi, numDecade, "fft", gEndUser_GRAPHICS)
		' END Setup FFT Waveforms Box
		
		' START Setup XY Waveforms Box
		Call Add_One_DisplayBox_To_Window(_Box_2, hPos_scroll(2), vPos_scroll(2), DefInstance, "XY Display", hAutoAddNone, gEndUser_GRAPHICS)
		' Sized to a full scan, since the XY plot holds every point of channel 0 paired with
		' channel 1.
		Call Add_NonDigitizeDisplay_To_OneBox(2, kXYDisplay, gPtsPerScan_nextDigi, gPtsPerScan_nextDigi, gSampleRate_nextDigi, "xy", gEndUser_GRAPHICS)
		' END Setup XY Waveforms Box
		
		' START Redraw All Boxes
		Call Redraw_AllBoxes(gEndUser_GRAPHICS)
		' END Redraw All Boxes
	End Sub
	
	''' <summary>
	''' Called once per channel segment; only two cases act: channel 0 reaching the last point of
	''' the scan, and any segment of channel 1.
	''' </summary>
	Sub EndUser_SegmentProcessor(ByVal cNum As Short, ByVal segmentStart_ptNum As Long, ByVal segmentEnd_ptNum As Long, ByVal scanNumberToPull_base1 As Long)
		Dim numPtsInSegment As Long
		Dim i As Long
		Dim boxNum As Integer
		Dim dispNum As Integer
		Dim dispNum_power2_base0 As Integer
		Dim dispNum_numValidPts As Long
		Dim numFreqPts As Integer
		
		numPtsInSegment = 1 + segmentEnd_ptNum - segmentStart_ptNum
		' An end before the start leaves a count of zero or less, and nothing is done.
		If numPtsInSegment <= 0 Then
			Exit Sub
		End If
		
		If cNum = 0 Then
			' The spectrum is computed only once channel 0's segment reaches the last point of the
			' scan, so it always uses a full scan.
			If segmentEnd_ptNum = gPtsPerScan_currentData - 1 Then
				
				boxNum = 1
				dispNum = 0
				
				With gBox(boxNum).disp(dispNum)
					
					' The length comes from the global gSegmentEnd_ptNum, not the segmentEnd_ptNum
					' argument. Example: 10000 points gives power 13 and dispNum_numValidPts =
					' 8191, and the loop from 0 to 8191 copies 8192 points.
					dispNum_power2_base0 = Int(Math.Log(gSegmentEnd_ptNum + 1) / Math.Log(2))
					dispNum_numValidPts = (2 ^ dispNum_power2_base0) - 1
					
					If .dataArrayY.data.Length < dispNum_numValidPts - 1 Then
						Call EndProgram_iNet("disp Buffer too short")
					End If
					If gDigiChan(cNum).dataArrayY.data.Length < dispNum_numValidPts - 1 Then
						Call EndProgram_iNet("digi Buffer too short")
					End If
					
					' The copy leaves the channel's own data untouched, so the time display keeps
					' the raw waveform while the spectrum box gets its own copy.
					For i = 0 To dispNum_numValidPts
						.dataArrayY.data(i) = gDigiChan(cNum).dataArrayY.data(i)
					Next 
					
					' The scale and the plot range below are read from the display array after
					' this call, so they follow whatever FFT_DataArray leaves in it.
					Call FFT_DataArray(gBox(boxNum).disp(dispNum).dataArrayY, dispNum_power2_base0, numFreqPts, gSampleRate_currentData)
					Call hScale_SetPtsPerHscale_OneDisp(boxNum, dispNum, .dataArrayY.ptsPerXunit)
					Call Plot_Clear_OneDisp(boxNum, dispNum, gEndUser_GRAPHICS)
					Call Grid_Draw_OneDisp(boxNum, dispNum, gBox(boxNum), gBox(boxNum).disp(dispNum), gEndUser_GRAPHICS)
					Call Plot_Segment_OneDisp(boxNum, dispNum, gBox(boxNum), gBox(boxNum).disp(dispNum), 0, .dataArrayY.numValidPts - 1, gEndUser_GRAPHICS)
				End With
				
			End If
		End If
		
		If cNum = 1 Then
			boxNum = 2
			dispNum = 0
			With gBox(boxNum).disp(dispNum)
				
				' START Clear Old Data from buffers
				If segmentStart_ptNum = 0 Then
					ReDim .dataArrayX.data(gPtsPerScan_currentData + 2)
					ReDim .dataArrayY.data(gPtsPerScan_currentData + 2)
					.dataArrayX.numBufferPts = gPtsPerScan_currentData
					.dataArrayY.numBufferPts = gPtsPerScan_currentData
				End If
				' END Clear Old Data from buffers
				
				' START Copy the two Vin channels into one stream
				For i = segmentStart_ptNum To segmentEnd_ptNum
					.dataArrayX.data(i) = gDigiChan(0).dataArrayY.data(i)
					.dataArrayY.data(i) = gDigiChan(1).dataArrayY.data(i)
					' numValidPts counts the points written so far.
					.dataArrayX.numValidPts = segmentEnd_ptNum + 1
					.dataArrayY.numValidPts = segmentEnd_ptNum + 1
				Next 
				' END Copy the two Vin channels into one stream
				
				' START Redraw the plot area & re-Add DigitizeChannels_To_OneBox
				If segmentStart_ptNum = 0 Then
					Call Plot_Clear_OneDisp(boxNum, dispNum, gEndUser_GRAPHICS)
					Call Grid_Draw_OneDisp(boxNum, dispNum, gBox(boxNum), gBox(boxNum).disp(dispNum), gEndUser_GRAPHICS)
				End If
				Call Plot_Segment_OneDisp(boxNum, dispNum, gBox(boxNum), gBox(boxNum).disp(dispNum), segmentStart_ptNum, segmentEnd_ptNum, gEndUser_GRAPHICS)
				' END Redraw the plot area & re-Add DigitizeChannels_To_OneBox
				
			End With
		End If
	End Sub
	
	Public Sub EndUser_PostAcqAnalysis()
		Call EndUser_Calculations()
	End Sub
	''' <summary>
	''' Each channel is scanned once for its extremes. The strict comparisons keep the first index
	''' on ties, so data 3, 7, 7, 1 gives max 7 at point 1 and min 1 at point 3.
	''' </summary>
	Private Sub EndUser_Calculations()
		Dim temp_string As String
		Dim new_string As String
		Dim i As Integer
		Dim temp_numData As Long
		Dim temp_min As Double
		Dim temp_max As Double
		Dim temp_pt As Long
		Dim temp_pt_max As Long
		Dim temp As Double
		Dim ii As Long
		
		temp_string = ""
		
		' ReDim takes an upper bound, so each array holds gNumDigiCh + 1 entries and the loops
		' below use indices 0 to gNumDigiCh - 1.
		ReDim gAnalysis_Min(gNumDigiCh)
		ReDim gAnalysis_Max(gNumDigiCh)
		ReDim gAnalysis_Min_PtNum(gNumDigiCh)
		ReDim gAnalysis_Max_PtNum(gNumDigiCh)
		
		For i = 0 To gNumDigiCh - 1
			
			temp_numData = gDigiChan(i).dataArrayY.numValidPts - 1
			' Sentinels that any real sample replaces; a channel with no valid points skips the
			' loop and keeps them, with both point numbers 0.
			temp_min = 1.0E+18
			temp_max = -1.0E+18
			
			temp_pt = 0
			temp_pt_max = 0
			For ii = 0 To temp_numData
				temp = gDigiChan(i).dataArrayY.data(ii)
				If temp > temp_max Then
					temp_max = temp
					temp_pt_max = ii
				End If
				If temp < temp_min Then
					temp_min = temp
					temp_pt = ii
				End If
			Next ii
			gAnalysis_Min(i) = temp_min
			gAnalysis_Max(i) = temp_max
			gAnalysis_Min_PtNum(i) = temp_pt
			gAnalysis_Max_PtNum(i) = temp_pt_max
			
		Next 
		
		Call Print_to_TextBox(Format(Today, "Long Date") & ", " & Format(TimeOfDay, "hh:mm:ss"))
        Call Print_to_TextBox(" Sample Interval = " & Str(gSampleRate_currentData) & " [Hz]")
		Call Print_to_TextBox(" Number of Data Points = " & Str(gPtsPerScan_currentData))
		
		For i = 0 To gNumDigiCh - 1
			' Reads the channel's user-assigned name into temp_string for the report line.
			Call iNet_VB_GetFieldcStr(gDigiChan(i), sgt_General, fldNum_General_userName, temp_string)
			new_string = "" 'Create a New_String
			new_string = " Channel#" & Str(i) & ", " & temp_string
			new_string = new_string & ", Max = " & NumToStr(gAnalysis_Max(i))
			new_string = new_string & ", Min = " & NumToStr(gAnalysis_Min(i))
			Call Print_to_TextBox(new_string)
		Next 
		Call Print_to_TextBox("")
	End Sub
	
	''' <summary>
	''' File layout: each WriteLine record is channel index, quoted name, value. A header (0,
	''' EndUser_Start, channel count) comes first, then four records per channel, then (0,
	''' EndUser_End, 0). Loading reads the same triples until EndUser_End or end of file.
	''' </summary>
	Public Sub EndUser_SaveLoadResults(ByRef sPathName As String, ByVal saveOrLoad As Short)
		Const SAVE_IT As Short = 1
		
		Dim ErrorToString As String
		Dim FileNum As Integer
		Dim ErrNum As Integer
		
		Dim i As Integer
		
		Dim recordName As String
		Dim recordValue As Double
		Dim chIndex, numExtraLines As Integer
		
		ErrorToString = ""
		ErrNum = 0
		' Every error jumps to SaveLoadError, which sets ErrNum and resumes at the next statement;
		' the ErrNum checks that follow then leave the routine early.
		On Error GoTo SaveLoadError
		
		FileNum = FreeFile
		If saveOrLoad = SAVE_IT Then
            FileOpen(FileNum, sPathName & "\EndUser.dat", OpenMode.Output)
        Else
            FileOpen(FileNum, sPathName & "\EndUser.dat", OpenMode.Input)
		End If
		
		' If FileOpen failed, the handler has already reported it and there is no open file to
		' close.
		If ErrNum <> 0 Then Exit Sub
		
		' START LOCAL ROUTINES
		If saveOrLoad = SAVE_IT Then
			WriteLine(FileNum, 0, "EndUser_Start", gNumDigiCh)
			
			' Saving before any analysis has run still writes four zero-valued records per channel
			' instead of indexing empty arrays.
			If IsNothing(gAnalysis_Min) Then
				ReDim gAnalysis_Min(gNumDigiCh)
				ReDim gAnalysis_Max(gNumDigiCh)
				ReDim gAnalysis_Min_PtNum(gNumDigiCh)
				ReDim gAnalysis_Max_PtNum(gNumDigiCh)
			End If
			
			For i = 0 To gNumDigiCh - 1
				WriteLine(FileNum, i, "gAnalysis_Min", gAnalysis_Min(i))
				WriteLine(FileNum, i, "gAnalysis_Max", gAnalysis_Max(i))
				WriteLine(FileNum, i, "gAnalysis_Min_PtNum", gAnalysis_Min_PtNum(i))
				WriteLine(FileNum, i, "gAnalysis_Max_PtNum", gAnalysis_Max_PtNum(i))
			Next 
			' A failed write closes the file and skips the end marker.
			If ErrNum <> 0 Then FileClose(FileNum) : Exit Sub
			
			WriteLine(FileNum, 0, "EndUser_End", 0)
		Else
			
			Do 
				Input(FileNum, chIndex)
				Input(FileNum, recordName)
				Input(FileNum, recordValue)
				
				' Records whose index lies outside the current channels are counted and otherwise
				' ignored, but an EndUser_End among them still stops reading.
				If chIndex < 0 Or chIndex >= gNumDigiCh Then
					numExtraLines = numExtraLines + 1
					If StrComp(recordName, "EndUser_End") = 0 Then GoTo Done_Loading_NowFreeMemory
				Else
					' The header's value is the channel count when saved; it becomes the new upper
					' bound, and Preserve keeps the entries already loaded.
					If StrComp(recordName, "EndUser_Start") = 0 Then
						ReDim Preserve gAnalysis_Min(recordValue)
						ReDim Preserve gAnalysis_Max(recordValue)
						ReDim Preserve gAnalysis_Min_PtNum(recordValue)
						ReDim Preserve gAnalysis_Max_PtNum(recordValue)
					End If
					
					If StrComp(recordName, "EndUser_End") = 0 Then GoTo Done_Loading_NowFreeMemory
					
					' The header is matched again here only so that it does not fall through to
					' the unrecognized-record count.
					If StrComp(recordName, "EndUser_Start") = 0 Then
					ElseIf StrComp(recordName, "gAnalysis_Min") = 0 Then 
						gAnalysis_Min(chIndex) = recordValue
					ElseIf StrComp(recordName, "gAnalysis_Max") = 0 Then 
						gAnalysis_Max(chIndex) = recordValue
					ElseIf StrComp(recordName, "gAnalysis_Min_PtNum") = 0 Then 
						gAnalysis_Min_PtNum(chIndex) = recordValue
					ElseIf StrComp(recordName, "gAnalysis_Max_PtNum") = 0 Then 
						gAnalysis_Max_PtNum(chIndex) = recordValue
					Else
						numExtraLines = numExtraLines + 1
					End If
				End If
				
			Loop Until EOF(FileNum)
			
			
Done_Loading_NowFreeMemory: 
			
		End If
		' END LOCAL ROUTINES
		
		FileClose(FileNum)
		If ErrNum <> 0 Then Exit Sub
		
		' numExtraLines counts the records that were skipped.
		If numExtraLines > 0 Then
			MsgBox("We hit " & Str(numExtraLines) & " lines of unrecognized End User data.")
		End If
		
		Exit Sub
		
SaveLoadError: 
		'Set the error string before the 'ON ERROR GOTO 0' line or the empty string "" is returned when referenced later in the code.
		ErrorToString = Err.Description
		' Only the first error of a call is shown; ErrNum = True stores -1, which makes the later
		' checks exit.
		If ErrNum = 0 Then
			MsgBox(ErrorToString)
		End If
		ErrNum = True
		Resume Next
	End Sub
	
	Public Sub DigitizeProcess_Tick(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
		Call METHOD_DigitizeProcess_Timer(myObject, myEventArgs)
	End Sub
	
	Private Sub Channels_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Channels_Button.Click
		Call METHOD_Channels_Button_Click()
	End Sub
	
	Private Sub Help_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Help_button.Click
        Call iNet_OpenTextWindow_instrunet_vb_help()
	End Sub
	
	Private Sub StartStopButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StartStopButton.Click
		Call METHOD_StartStopButton_Click()
	End Sub
	
	Private Sub Load_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles load_button.Click
		Call SaveOrLoad_DataAndState(-1, iLoad, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
	End Sub
	
	Private Sub Save_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Save_button.Click
		Call SaveOrLoad_DataAndState(-1, iSave, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
	End Sub
	
	Private Sub Setup_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Setup_Button.Click
		' ShowDialog blocks until the dialog closes; after that the channel list and all boxes are
		' rebuilt.
		Call instruNet_Setup_Dialog.DefInstance.ShowDialog()
		Call Setup_All_Displays_From_Scratch()
	End Sub
	
	Private Sub Print_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Print_button.Click
		Call METHOD_Print_All_DisplayBoxes_Button()
	End Sub
	
	Private Sub EndUser_Window_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Call Redraw_AllBoxes(gEndUser_GRAPHICS)
	End Sub
	
	Private Sub EndUser_Window_REDRAW(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		Call Redraw_AllBoxes(gEndUser_GRAPHICS)
	End Sub
	
	Private Sub EndUser_Window_RESIZE(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' Before startup has created the drawing object, there is nothing to replace.
		If IsNothing(gEndUser_GRAPHICS) Then
			Exit Sub
		End If
		' A new Graphics is created after each size change, so drawing uses the new client area;
		' then the box layout is recomputed.
		gEndUser_GRAPHICS.Dispose()
		gEndUser_GRAPHICS = Me.CreateGraphics
		Call DisplayBox_All_Recalculate(gEndUser_GRAPHICS)
	End Sub
	
	Private Sub EndUser_Window_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Call EndUser_StartProgram()
	End Sub
	
	Private Sub Exit_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_button.Click
		' End stops the process at once after the form closes, so no code after this call runs.
		DefInstance.Close()
		End
	End Sub
	Private Sub EndUser_Window_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		Call EndProgram_iNet("")
	End Sub
	
	Private Sub Form_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
		Call METHOD_Form_MouseDown(eventSender, eventArgs)
	End Sub
    ''' <summary>
    ''' newScrollValue is not used; the shared routine gets only the control index.
    ''' </summary>
    Private Sub hPos_scroll_Change(ByRef Index As Integer, ByVal newScrollValue As Integer)
        Call METHOD_hPos_scroll_Change(Index)
    End Sub
	Private Sub hPos_scroll_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles hPos_scroll.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Integer division by &H10000 moves the modifier bits down. Example: Ctrl+Shift+Left has
		' KeyData &H30025, which gives Shift = 3 and KeyCode = 37.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim Index As Integer = hPos_scroll.GetIndex(eventSender)
		Call METHOD_hPos_scroll_KeyDown(Index, KeyCode, Shift)
	End Sub
	
	Private Sub hPos_scroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles hPos_scroll.Scroll
		Dim Index As Integer = hPos_scroll.GetIndex(eventSender)
		' Only EndScroll is forwarded, so dragging the thumb updates the position once, at
		' release, and not on every intermediate step.
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				Call hPos_scroll_Change(Index, eventArgs.NewValue)
		End Select
	End Sub
	
	Private Sub hPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_increment.Click
		Dim Index As Integer = hPos_increment.GetIndex(eventSender)
		Call METHOD_hPos_increment_Click(Index)
	End Sub
	
	Private Sub hPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_decrement.Click
		Dim Index As Integer = hPos_decrement.GetIndex(eventSender)
		Call METHOD_hPos_decrement_Click(Index)
	End Sub
	
	Private Sub vPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_decrement.Click
		Dim Index As Integer = vPos_decrement.GetIndex(eventSender)
		Call METHOD_vPos_decrement_Click(Index)
	End Sub
	
	Private Sub vPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_increment.Click
		Dim Index As Integer = vPos_increment.GetIndex(eventSender)
		Call METHOD_vPos_increment_Click(Index)
	End Sub
    ''' <summary>
    ''' As with the horizontal bar, only the index reaches the shared routine.
    ''' </summary>
    Private Sub vPos_scroll_Change(ByRef Index As Integer, ByVal newScrollValue As Integer)
        Call METHOD_vPos_scroll_Change(Index)
    End Sub
	Private Sub vPos_scroll_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles vPos_scroll.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim Index As Integer = vPos_scroll.GetIndex(eventSender)
		Call METHOD_vPos_scroll_KeyDown(Index, KeyCode, Shift)
	End Sub
	
	Private Sub vPos_scroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles vPos_scroll.Scroll
		Dim Index As Integer = vPos_scroll.GetIndex(eventSender)
		' Same filter as the horizontal bars: intermediate scroll events are ignored.
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				Call vPos_scroll_Change(Index, eventArgs.NewValue)
		End Select
	End Sub
End Class
