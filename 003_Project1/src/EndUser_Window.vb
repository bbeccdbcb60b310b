Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Main window of the instrument: one display box with its scroll bars and step buttons, plus the
''' command buttons. Nearly every handler forwards to shared library routines.
''' </summary>
Friend Class EndUser_Window
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The default instance shared by DefInstance and by the calls that hand this window to the
    ''' library.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As EndUser_Window
    ''' <summary>
    ''' True only while the DefInstance getter runs the constructor, so the new form records itself
    ''' as the default.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for dialogs, the clipboard
    ''' and drag-and-drop.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        Windows.Forms.Application.Run(EndUser_Window)
    End Sub

    ''' <summary>
    ''' The first instance becomes the default one either when built by DefInstance or, for the
    ''' start-up form, when its type declares the entry point. Later instances leave the default
    ''' alone.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint can be Nothing when no entry point is known, and the resulting error
                ' is swallowed. The form is then simply not recorded as the default.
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
    End Sub

    Public Shared Property DefInstance() As EndUser_Window
        Get
            ' A closed form is disposed, so the getter builds a fresh one rather than hand back
            ' the dead instance. The flag tells the constructor to record the new form as the
            ' default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New EndUser_Window()
                m_InitializingDefInstance = False
            End If
            ' Assigning to the property name sets the value the getter returns.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As EndUser_Window)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    '
    'THIS FILE CONTAINS ALL OF THE PLACES THAT THE USER IS ALLOWED TO MODIFY THE CODE 
    '
    'Note, that the "qqBACKBOX" displays the waveform on the screen.
    'Note that functions that have "_nextDigi" in the name affect the NEXT Digitize 
    '  which is about to be made.
    'Note that functions that have "gInst_" preface are meant to be called BY THE USER
    '  while the instrument has been stopped. The result of calling these functions is
    '  to change the instrument settings for when the instrument is re-started.
    '
    ' This code is for an 8 channel instrument

    '-----------------------------------------------------------------------
    '  USER CODE that runs when the program begins.
    '-----------------------------------------------------------------------
    '
    Public Sub EndUser_StartProgram()
        'THIS SUBROUTINE is required for all instruNet instruments!!
        '
        'Note, that the "qqBACKBOX" displays the waveform on the screen.
        'Note that functions that have "_nextDigi" in the name affect the NEXT Digitize 
        '  which is about to be made.
        'Note that functions that have "gInst_" preface are meant to be called BY THE USER
        '  while the instrument has been stopped. The result of calling these functions is
        '  to change the instrument settings for when the instrument is re-started.


        'THE ONE LITTLE SUBROUTINE YOU HAVE TO CALL AT THE VERY BEGINNING of EndUser_StartProgram
        '-----------------------------------------------------------------------
        Initialize_instruNet_MAIN(Me, DefInstance, wJumpIntoDemoModeIfNoDeviceExists)

        'THIS IS USER CODE
        '********************** USER CODE GOES BELOW ************************************
        '---------------------------------------------------------------
        ' You set up your start conditions here...
        '---------------------------------------------------------------
        '
        '------------------------------------------------------------
        '  SET UP THE DEFAULT CHANNEL NUMBERS FOR THE CHANNELS 
        'NOTE that qqBACKBOX is the variable that is used
        ' for displaying data on the screen.(For this instrument, only 1 display
        ' is required).
        'NOTE that if "gCopyChannelsFromNetworkPage" IS TRUE,
        '  then the digitize sequence (call to "Digitize_Utilities.DigitizeProcess_Tick" sub)
        '   TAKES THE CHANNEL INFO THAT IS SET
        '   ON THE "CHANNELS" MODAL PAGE FOR THE 8
        '   SENSORS AND UPDATES THE qqBACKBOX CHANNELS
        '   WITH THE SAME CHANNELS.
        'OTHERWISE, the user is in charge of updating the qqBACKBOX
        '   - either from a previous BACKBOX downloaded
        'from the server - OR - by calling
        '"Interface_Utilities.gInst_SetChannelForBackBox" (going thru the entire BACKBOX and
        ' setting the channel at Each scan)
        '-----------------------------------------------------------------
        '-----------------------------------------------------------------

        ' Setup up scan number, points, scan rate, continuous, etc...
        ' Digitize_Utilities.gNumScans - number of scans desired
        ' Digitize_Utilities.gPtsPerScan_nextDigi - number of pts per scan
        ' Digitize_Utilities.gSampleRate_nextDigi - sample rate (in Hz) 
        ' Digitize_Utilities.gContinuousScans - starts the program in continuous or 
        '                                 finite number of scans
        ' Digitize_Utilities.gProcessSegmentsInsteadOfScans - TRUE means the 
        '     EndUser_SegmentProcessor is called. FALSE means 
        '     EndUser_ShowScan is called.
        ' Digitize_Utilities.gRun_EndUser_PostAcqAnalysis - TRUE means 
        '     EndUser_PostAcqAnalysis is run at end of digitization cycle. 
        '     FALSE otherwise.
        ' Digitize_Utilities.gRun_EndUser_SegmentProcessor - TRUE means 
        '      EndUser_SegmentProcessor is run as each scan continues. FALSE otherwise
        ' Digitize_Utilities.gCopyChannelsFromNetworkPage - If TRUE, at the beginning of each
        '      digitize call - the information from the Channels Modal page 
        '      is copied into the BACKBOX. If FALSE, then no such operation takes
        '      place.
        ' Digitize_Utilities.gWaitTillDigitizationCompletes - If TRUE, then there is a loop in the
        '   Digitize_Utilities.DigitizeProcess_Tick sub which waits until the 
        '   acquisition of data completes before doing any processing. 
        Digitize_Utilities.gNumScans = 1
        ' These defaults give one scan of 10000 points at 1000 Hz, which is 10 seconds of data,
        ' not repeated.
        Digitize_Utilities.gPtsPerScan_nextDigi = 10000
        Digitize_Utilities.gSampleRate_nextDigi = 1000
        Digitize_Utilities.gContinuousScans = False
        Digitize_Utilities.gProcessSegmentsInsteadOfScans = True
        Digitize_Utilities.gRun_EndUser_PostAcqAnalysis = True
        Digitize_Utilities.gRun_EndUser_SegmentProcessor = False
        Digitize_Utilities.gCopyChannelsFromNetworkPage = True
        Digitize_Utilities.gWaitTillDigitizationCompletes = False

        '-------------------------------------------------------------------
        ' This lets the user know what to do, if the digitize button is
        ' clicked with no channels selected
        '-------------------------------------------------------------------
        Digitize_Utilities.gMessageThatWeShowWhenUserTrysToDigitizeWithNoChannelsEnabledForDigitizing = "We cannot start digitizing since you have not yet selected channels for digitizing. To do that, click the 'Channels' button and then enable channels for digitizing by clicking rectangle to left of channel value. It will turn red when enabled."

        ' These fields take effect as the arguments of this call, so any assignment to them must
        ' come before it.
        Digitize_Utilities.DigitizeProcess_SetTimingParams(Digitize_Utilities.gPtsPerScan_nextDigi, Digitize_Utilities.gNumScans, Digitize_Utilities.gSampleRate_nextDigi, Digitize_Utilities.gContinuousScans, Digitize_Utilities.gProcessSegmentsInsteadOfScans, Digitize_Utilities.gRun_EndUser_PostAcqAnalysis, Digitize_Utilities.gRun_EndUser_SegmentProcessor, Digitize_Utilities.gCopyChannelsFromNetworkPage, Digitize_Utilities.gWaitTillDigitizationCompletes)

        '
        '-----------------------------------------------------------------------
        'DigitizeProcess_SetControlItems tells the API the names of two buttons
        '  on the user interface form that are to be controlled by the main
        '  instruNet code. These user-interface items are not automatically
        '  manipulated by your code. The best implementation is to take
        '  advantage of the code which is built into the BUTTONS, in particular,
        '  the START/STOP button(with you inserting the CONTINUOUS check/not check button),
        '  which will examine/set these labels and properly enable/disable these
        '  buttons acording to the state of the digitization process.
        '-----
        '  If you do not wish to add these buttons to your application,
        '  simple leave these button names empty ("").
        '----
        'In this case, we hand off the control of the START/STOP button
        ' to the main iNet programming
        DigitizeProcess_SetControlItems(StartStopButton)
        '
        ' Set up the pictureboxes where the different waveforms will be shown 
        ' on the screen... There is only 1 graphics display box required for this
        ' endUser instrument. 
        '
        '-------------------------------------------------------------------------------------------
        ' Sets up the first display box on the screen and its respective scroll bars
        'Add_One_DisplayBox_to_Window sets up all of the required information
        ' for showing the time waveforms.
        '-------------------------------------------------------------------------------------------
        Display_Utilities.Add_One_DisplayBox_To_Window(_Box_0, hPos_scroll(0), vPos_scroll(0), DefInstance, "Time Waveforms", hAutoAddTimeWaves, gEndUser_GRAPHICS)

        'Add one reference marker to the X-Y plot of displayBox 0
        Add_One_Marker_To_OneBox(0)

        'Draw all of the graphics boxes on the screen again...
        Redraw_AllBoxes(gEndUser_GRAPHICS)

        '********************** USER CODE GOES ABOVE ************************************
    End Sub
    '-----------------------------------------------------------------------
    '   USER CODE that runs as the data from each Segment is acquired
    '  (a segment can be as big as a scan if desired). 
    '  This code is ONLY executed if the EndUser_SegmentProcessor flag is set
    ' to TRUE (Using the DigitizeProcess_SetTimingParams command.
    ' The arguments that are sent to this routine are:
    '-----------------------------------------------------------------------
    '  cNum - Channel number (usially 0-3). Each channel is called separately
    ' segmentStart_ptNum - the starting point number for the current segment
    ' segmentEnd_ptNum - ending point number - inclusive(i.e., this is the last data point)
    ' scanNumberToPull_base1 - The scan number that we want the data to be associated with.
    '                          For instance, if we are saving each segment as it comes in,
    '                          then we need to know with what scan number to label this
    '                          segment in order to put this data in an array (if such is
    '                          the case)
    '
    Public Sub EndUser_SegmentProcessor(ByVal cNum As Short, ByVal segmentStart_ptNum As Long, ByVal segmentEnd_ptNum As Long, ByVal scanNumberToPull_base1 As Long)
        ' The count includes both ends, so points 200 to 299 give 100. An end before the start
        ' gives zero or less and the sub returns.
        Dim numbPts As Long

        'Note that "qqBACKBOX" has dimensions qqBACKBOX(channelNumber_base0, scanNumber_base1,
        '   pointNumber_base0) where no dimension can be larger than:
        '   instruNet.btBoxWidth (currently set to 20) and instruNet.btBoxScans(currently set to 100)
        ' THUS, if you desire to save more than 20 channels, 100 scans, or 4000 pts,
        ' you will have a dimension overrun problem.
        ' To fix, change the btBoxWidth or btBoxScan to a higher size.

        '******************* USER CODE GOES BELOW!!! *****************************

        'How many pts are we dealing with here?
        numbPts = 1 + segmentEnd_ptNum - segmentStart_ptNum

        'No point in handling a data set which is too short
        If (numbPts <= 0) Then Exit Sub

        '----------------------------------------------------------------------------------
        ' This is where you place your code which will be used to handle the 
        '   newly collected data. To better understand the structure of the instruNet
        '   system, please refer to the instruNet_frmMainVB6.frm to see how this code
        '   fits in to the overall system.
        '----------------------------------------------------------------------------------

        '******************* USER CODE GOES ABOVE!!! *****************************
    End Sub
    '-----------------------------------------------------------------------
    ' USER CODE that runs after all of the data is collected AND the
    ' EndUser_ShowScan or EndUser_ProcessSegment has been run.
    '-----------------------------------------------------------------------
    '  
    Public Sub EndUser_PostAcqAnalysis()
        '******************* USER CODE GOES BELOW!!! *****************************

        '******************* USER CODE GOES ABOVE!!! *****************************
    End Sub
    '-----------------------------------------------------------------------
    ' USER CODE that lets you add your own information to any Save or Load - 
    '  State or BackBox. If you simply wish to add your code to the end of the
    '  information that the instruNet system saves - then ALL YOU NEED to do
    ' is to open the file and save your code at the end of the file.
    ' To get the band width (in bits), for instance, just get the
    ' instruNet.btResolution value. If it is 12 bit system, then
    ' instruNet.btResolution = 4096.
    '-----------------------------------------------------------------------
    '
    Public Sub EndUser_SaveLoadResults(ByRef sPathName As String, ByVal saveOrLoad As Short)
        '******************* USER CODE GOES BELOW!!! *****************************

        '******************* USER CODE GOES ABOVE!!! *****************************
    End Sub
    '-----------------------------------------------------------------------
    'this sets up a 'call-back' routine which is called every time the 
    ' timer goes off. Do not modify unless you intend to not use the 
    'digitize_utilities set of routines.
    '-----------------------------------------------------------------------
    '
    Public Sub DigitizeProcess_Tick(ByVal myObject As Object, ByVal myEventArgs As System.EventArgs)
        ' The signature matches EventHandler so it can serve as a timer's Tick handler.
        METHOD_DigitizeProcess_Timer(myObject, myEventArgs)
    End Sub
    '********************* USER CODE GOES BELOW!!! *****************************

    Private Sub Channels_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Channels_Button.Click
        METHOD_Channels_Button_Click()
    End Sub

    Private Sub Help_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Help_button.Click
        iNet_OpenTextWindow_instrunet_vb_help()
    End Sub

    Private Sub StartStopButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StartStopButton.Click
        ' This button was registered with DigitizeProcess_SetControlItems at start-up; the click
        ' is passed on whole.
        METHOD_StartStopButton_Click()
    End Sub

    Private Sub Load_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles load_button.Click
        ' Save passes iSave and Load iLoad in the second argument; the other arguments are
        ' identical in both calls.
        SaveOrLoad_DataAndState(-1, iLoad, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
    End Sub

    Private Sub Save_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Save_button.Click
        ' Differs from the Load call only in the second argument.
        SaveOrLoad_DataAndState(-1, iSave, -1, -1, -1, -1, -1, gEndUser_GRAPHICS)
    End Sub

    Private Sub Setup_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Setup_Button.Click
        ' ShowDialog is modal: the main window takes no input until the setup dialog closes.
        instruNet_Setup_Dialog.DefInstance.ShowDialog()
    End Sub

    Private Sub Print_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Print_button.Click
        METHOD_Print_All_DisplayBoxes_Button()
    End Sub

    Private Sub EndUser_Window_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Activation redraws every display box so a window brought back to the front shows current
        ' waveforms.
        Redraw_AllBoxes(gEndUser_GRAPHICS)
    End Sub

    Private Sub EndUser_Window_REDRAW(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Paint fires on every invalidation, and each one redraws all display boxes through the
        ' shared Graphics rather than the one in the event arguments.
        Redraw_AllBoxes(gEndUser_GRAPHICS)
    End Sub

    Private Sub EndUser_Window_RESIZE(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Resize can fire while InitializeComponent sets ClientSize, before any Graphics exists.
        ' Without this check Dispose would be called on Nothing.
        If IsNothing(gEndUser_GRAPHICS) Then
            Exit Sub
        End If

        ' A Graphics from CreateGraphics keeps the clip of the client area it was created with, so
        ' it is replaced after every resize. The old one is disposed first to release its device
        ' context.
        gEndUser_GRAPHICS.Dispose()
        gEndUser_GRAPHICS = Me.CreateGraphics()

        '------------------------------------------------------------------------------
        ' This is called to recalculate the size of all of the display boxes
        ' positioned on the screen and after that, redraws the screen...
        '------------------------------------------------------------------------------
        DisplayBox_All_Recalculate(gEndUser_GRAPHICS)
        '********************************************************************************

    End Sub

    Private Sub EndUser_Window_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Start-up setup runs from Load, so it happens once, before the window is first shown.
        EndUser_StartProgram()
    End Sub

    ''' <summary>
    ''' Escape also lands here, since this button is the form's CancelButton. Close raises Closed,
    ''' so EndProgram_iNet runs before End stops the process. End skips any further cleanup, so work
    ''' that must happen on exit belongs in the Closed handler.
    ''' </summary>
    Private Sub Exit_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_button.Click
        'THIS IS CODE THAT GETS CALLED WHEN THE PROGRAM EXITS
        '******************** DO NOT MESS WITH THE LINES OF CODE BELOW! DANGER! *****************************
        DefInstance.Close()
        '--------------------------------------------------------------------------
        ' This closes the iNet running code and releases all of its resources...
        '--------------------------------------------------------------------------
        End
        '********************************************************************************
    End Sub

    ''' <summary>
    ''' Runs for every way the form closes, including the title-bar close, not only the Exit button.
    ''' </summary>
    Private Sub EndUser_Window_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        EndProgram_iNet("")
    End Sub

    Private Sub Form_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Display_Utilities.METHOD_Form_MouseDown(eventSender, eventArgs)
    End Sub

    Private Sub hPos_scroll_Change(ByRef index As Short, ByVal newScrollValue As Integer)
        Display_Utilities.METHOD_hPos_scroll_Change(index)
    End Sub

    Private Sub hPos_scroll_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles hPos_scroll.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the key in its low 16 bits and Shift, Ctrl and Alt as the flags &H10000,
        ' &H20000 and &H40000. Dividing by &H10000 therefore leaves 1, 2 and 4 in the VB6 Shift
        ' style. For example, Ctrl+Shift+Left is &H30025, which gives 3.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' GetIndex maps the control that raised the event to its position in the control array;
        ' only index 0 exists on this form.
        Dim index As Short = hPos_scroll.GetIndex(eventSender)
        Display_Utilities.METHOD_hPos_scroll_KeyDown(index, KeyCode, Shift)
    End Sub

    Private Sub hPos_scroll_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles hPos_scroll.Scroll
        Dim Index As Short = hPos_scroll.GetIndex(eventSender)
        Select Case eventArgs.Type
            ' Only the end of a scroll is forwarded, so dragging the thumb updates the display
            ' once on release instead of at every intermediate position.
            Case System.Windows.Forms.ScrollEventType.EndScroll
                hPos_scroll_Change(Index, eventArgs.NewValue)
        End Select
    End Sub

    Private Sub hPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_increment.Click
        Dim Index As Integer = hPos_increment.GetIndex(eventSender)
        Display_Utilities.METHOD_hPos_increment_Click(Index)
    End Sub

    Private Sub hPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles hPos_decrement.Click
        Dim Index As Integer = hPos_decrement.GetIndex(eventSender)
        Display_Utilities.METHOD_hPos_decrement_Click(Index)
    End Sub

    Private Sub vPos_decrement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_decrement.Click
        Dim Index As Integer = vPos_decrement.GetIndex(eventSender)
        Display_Utilities.METHOD_vPos_decrement_Click(Index)
    End Sub

    Private Sub vPos_increment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vPos_increment.Click
        Dim Index As Integer = vPos_increment.GetIndex(eventSender)
        Display_Utilities.METHOD_vPos_increment_Click(Index)
    End Sub

    Private Sub vPos_scroll_Change(ByRef Index As Short, ByVal newScrollValue As Integer)
        Display_Utilities.METHOD_vPos_scroll_Change(Index)
    End Sub

    Private Sub vPos_scroll_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles vPos_scroll.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Same modifier decoding as the horizontal handler: Alt+Up is &H40026, which gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim Index As Integer = vPos_scroll.GetIndex(eventSender)
        Display_Utilities.METHOD_vPos_scroll_KeyDown(Index, KeyCode, Shift)
    End Sub

    Private Sub vPos_scroll_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles vPos_scroll.Scroll
        Dim Index As Integer = vPos_scroll.GetIndex(eventSender)
        Select Case eventArgs.Type
            ' As with the horizontal bar, only EndScroll reaches the change routine, so a drag
            ' causes a single update.
            Case System.Windows.Forms.ScrollEventType.EndScroll
                vPos_scroll_Change(Index, eventArgs.NewValue)
        End Select
    End Sub

    '********************* USER CODE GOES ABOVE!!! *****************************
End Class
