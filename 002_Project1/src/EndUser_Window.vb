' Sets up and runs the program's main window: on load it initializes the window, sets the sampling
' parameters and adds one display box with a marker. Most button, mouse, scroll and timer handlers
' pass their event to METHOD_ routines outside the class, adding the control-array index where the
' control belongs to an array. The shared gEndUser_GRAPHICS object is passed to every redraw here
' and is rebuilt on each resize. The default-instance code makes EndUser_Window.DefInstance return
' the window created by Main, and closing that window calls EndProgram_iNet.
Option Strict Off
Option Explicit On
Friend Class EndUser_Window
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Runs once, from the Load handler, so all settings and the display box are in place before
    ''' the window is first painted.
    ''' </summary>
    Public Sub EndUser_StartProgram()
        'STARTING INITIAL USER-SPECIFIED PARAMETERS

        '
        ' Determine what objects on the screen are part of the instrument.
        '   Everything passed here will be automatically resized when the user
        '   resizes the VB window.
        Interface_Utilities.Initialize_instruNet_MAIN(Me, EndUser_Window.DefInstance, wJumpIntoDemoModeIfNoDeviceExists)

        ' With these values the next run takes one scan of 10000 points at a rate of 1000, which
        ' is 10 seconds if the rate is per second.
        gNumScans = 1
        gPtsPerScan_nextDigi = 10000
        gSampleRate_nextDigi = 1000.0#
        ' Zero is passed below as gContinuousScans <> 0, which is False, so scanning is not
        ' continuous.
        gContinuousScans = 0
        gProcessSegmentsInsteadOfScans = True
        gRun_EndUser_PostAcqAnalysis = True
        gRun_EndUser_SegmentProcessor = False
        gCopyChannelsFromNetworkPage = True
        gWaitTillDigitizationCompletes = False

        'Configure above.
        DigitizeProcess_SetTimingParams(gPtsPerScan_nextDigi, gNumScans, gSampleRate_nextDigi, _
            gContinuousScans <> 0, _
            gProcessSegmentsInsteadOfScans, _
            gRun_EndUser_PostAcqAnalysis, _
            gRun_EndUser_SegmentProcessor, _
            gCopyChannelsFromNetworkPage, _
            gWaitTillDigitizationCompletes)

        ' The start/stop button is handed over here, after the timing parameters have been set.
        Call DigitizeProcess_SetControlItems(StartStopButton)

        ' Display box 0 is tied to the index-0 elements of the hPos_scroll and vPos_scroll arrays,
        ' and the marker and redraw that follow also act on box 0.
        Add_One_DisplayBox_To_Window(_Box_0, hPos_scroll(0), vPos_scroll(0), EndUser_Window.DefInstance, "Time Waveforms", hAutoAddTimeWaves, gEndUser_GRAPHICS)
        Call Add_One_Marker_To_OneBox(0)
        Redraw_AllBoxes(gEndUser_GRAPHICS)

        ' END STARTING INITIAL USER-SPECIFIED PARAMETERS
    End Sub

    Public Sub EndUser_SegmentProcessor(ByVal cNum As Short, ByVal segmentStart_ptNum As Integer, ByVal segmentEnd_ptNum As Integer, ByVal scanNumberToPull_base1 As Integer)
        ' The segment bounds are inclusive, so start 0 and end 999 give 1000 points. End 99 with
        ' start 100 gives 1 + 99 - 100 = 0, which reaches the branch below.
        Dim numPtsInBuffer As Integer = 1 + segmentEnd_ptNum - segmentStart_ptNum
        If numPtsInBuffer <= 0 Then
            'If you come in here, you're going to lose data.
            'Attempt to avoid losing data by performing some manual task (save to disk, etc.)
        End If
    End Sub

    Public Sub EndUser_PostAcqAnalysis()
    End Sub

    Public Sub EndUser_SaveLoadResults(ByRef sPathName As String, ByVal saveOrLoad As Short)
    End Sub

    ''' <summary>
    ''' Passes the timer's sender and arguments unchanged to METHOD_DigitizeProcess_Timer.
    ''' </summary>
    Public Sub DigitizeProcess_Tick(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        METHOD_DigitizeProcess_Timer(myObject, myEventArgs)
    End Sub
    Private Sub Channels_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Channels_Button.Click
        METHOD_Channels_Button_Click()
    End Sub
    Private Sub Help_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Help_button.Click
        iNet_OpenTextWindow_instrunet_vb_help()
    End Sub
    Private Sub StartStopButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StartStopButton.Click
        METHOD_StartStopButton_Click()
    End Sub
    Private Sub Load_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles load_button.Click
        ' The same call as the Save button, except that it passes iLoad instead of iSave.
        Call SaveOrLoad_DataAndState(-1, iLoad, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
    End Sub
    Private Sub Save_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Save_button.Click
        Call SaveOrLoad_DataAndState(-1, iSave, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
    End Sub
    Private Sub Setup_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Setup_Button.Click
        instruNet_Setup_Dialog.DefInstance.ShowDialog()
    End Sub
    Private Sub Print_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Print_button.Click
        Call METHOD_Print_All_DisplayBoxes_Button()
    End Sub
    Private Sub EndUser_Window_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Call Redraw_AllBoxes(gEndUser_GRAPHICS)
    End Sub
    Private Sub EndUser_Window_REDRAW(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call Redraw_AllBoxes(gEndUser_GRAPHICS)
    End Sub
    Private Sub EndUser_Window_RESIZE(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Before a Graphics object has been assigned to gEndUser_GRAPHICS there is nothing to
        ' dispose or rebuild, so the handler returns.
        If IsNothing(gEndUser_GRAPHICS) Then
            Exit Sub
        End If
        ' A Graphics object from CreateGraphics keeps the window size it had when it was created.
        ' The old one is disposed and a new one is made so that the display boxes are recalculated
        ' against the new size.
        gEndUser_GRAPHICS.Dispose()
        gEndUser_GRAPHICS = CreateGraphics()
        DisplayBox_All_Recalculate(gEndUser_GRAPHICS)

    End Sub
    Private Sub EndUser_Window_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        EndUser_StartProgram()
    End Sub
    Private Sub Exit_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_button.Click
        ' Close raises the Closed event at once, so EndProgram_iNet runs before End stops the
        ' process.
        EndUser_Window.DefInstance.Close()
        End
    End Sub

    Private Sub EndUser_Window_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        EndProgram_iNet("")
    End Sub
    Private Sub Form_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Call METHOD_Form_MouseDown(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Called only from hPos_scroll_Scroll on EndScroll, and it forwards only the index.
    ''' </summary>
    Private Sub hPos_scroll_Change(ByRef Index As Short, ByVal newScrollValue As Integer)

        Call METHOD_hPos_scroll_Change(Index)

    End Sub
    Private Sub hPos_scroll_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        ' Option Strict Off lets the Keys values narrow to Short without an explicit conversion.
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Shift, Control and Alt sit at &H10000, &H20000 and &H40000, so this gives the 1, 2 and 4
        ' modifier mask.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' GetIndex finds which element of the hPos_scroll array raised the event, so one handler
        ' can serve every display box.
        Dim Index As Short = hPos_scroll.GetIndex(eventSender)
        Call METHOD_hPos_scroll_KeyDown(Index, KeyCode, Shift)
    End Sub
    Private Sub hPos_scroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles hPos_scroll.Scroll
        Dim Index As Short = hPos_scroll.GetIndex(eventSender)
        ' Only EndScroll is forwarded, so dragging the thumb causes one change when the user
        ' releases it, not one for each step.
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                Call hPos_scroll_Change(Index, eventArgs.NewValue)
        End Select
    End Sub
    Private Sub hPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_increment.Click
        Dim Index As Short = hPos_increment.GetIndex(eventSender)

        Call METHOD_hPos_increment_Click(Index)

    End Sub
    Private Sub hPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_decrement.Click
        Dim Index As Short = hPos_decrement.GetIndex(eventSender)

        Call METHOD_hPos_decrement_Click(Index)

    End Sub
    Private Sub vPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_decrement.Click
        Dim Index As Short = vPos_decrement.GetIndex(eventSender)

        Call METHOD_vPos_decrement_Click(Index)

    End Sub
    Private Sub vPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_increment.Click
        Dim Index As Short = vPos_increment.GetIndex(eventSender)

        Call METHOD_vPos_increment_Click(Index)

    End Sub
    Private Sub vPos_scroll_Change(ByRef Index As Short, ByVal newScrollValue As Integer)

        Call METHOD_vPos_scroll_Change(Index)

    End Sub
    Private Sub vPos_scroll_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Uses the same modifier mask as the horizontal handler.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim Index As Short = vPos_scroll.GetIndex(eventSender)
        Call METHOD_vPos_scroll_KeyDown(Index, KeyCode, Shift)
    End Sub
    Private Sub vPos_scroll_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles vPos_scroll.Scroll
        Dim Index As Short = vPos_scroll.GetIndex(eventSender)
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                ' As with the horizontal bar, only the final position at EndScroll triggers a
                ' change.
                Call vPos_scroll_Change(Index, eventArgs.NewValue)
        End Select
    End Sub


#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		' Only the first instance can become the default instance. Any later instance leaves
		' m_vb6FormDefInstance unchanged.
		If m_vb6FormDefInstance Is Nothing Then
			' True only while the DefInstance getter is building the form, so the form under
			' construction becomes the default.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' These two KeyDown handlers have no Handles clause, so they are attached here, after
		' InitializeComponent has created the scroll arrays.
		AddHandler hPos_scroll.KeyDown, AddressOf hPos_scroll_KeyDown
		AddHandler vPos_scroll.KeyDown, AddressOf vPos_scroll_KeyDown
	End Sub
	
	Private Shared m_vb6FormDefInstance As EndUser_Window
	Public Shared Property DefInstance() As EndUser_Window
		Get
			' A form that has been closed and disposed is replaced by a new instance, so reading
			' DefInstance after Exit returns a fresh window rather than the disposed one.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New EndUser_Window()
				m_InitializingDefInstance = False
			End If
			' Assigning to the property name sets the value that the getter returns.
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
	Private Shared m_InitializingDefInstance As Boolean

#End Region

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread. Application.Run shows the
    ''' window, which raises Load, and pumps messages until the window closes.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(New EndUser_Window)

    End Sub
End Class
