Option Strict Off
Option Explicit On
Friend Class instruNet_Setup_Dialog
	Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As instruNet_Setup_Dialog
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As instruNet_Setup_Dialog
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' Makes the constructor record this new form as the default instance.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New instruNet_Setup_Dialog()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As instruNet_Setup_Dialog)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
    Private Sub instruNet_Setup_Dialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The fields show the current settings, the reverse of what OK reads back.
        SampleRate_field.Text = CStr(Digitize_Utilities.gSampleRate_nextDigi)
        ptsPerScan_field.Text = CStr(Digitize_Utilities.gPtsPerScan_nextDigi)
        NumOfScans_Field.Text = CStr(Digitize_Utilities.gNumScans)
        ContScans_Popup.SelectedIndex = IIf(Digitize_Utilities.gContinuousScans <> 0, 0, 1)
        ProcessSegOrScan.SelectedIndex = IIf(Digitize_Utilities.gProcessSegmentsInsteadOfScans, 1, 0)
    End Sub

    Private Sub Cancel_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel_button.Click

        instruNet_Setup_Dialog.DefInstance.Close()

    End Sub

    Private Sub ChannelSetup_Button_Click()

        Digitize_Utilities.METHOD_Channels_Button_Click()

    End Sub

    Private Sub OK_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OK_button.Click

        '--- PURPOSE:  Get the data from the dialog that comes up when you click the Options button.

        '--- Get changes from GUI ---
        Digitize_Utilities.gPtsPerScan_nextDigi = Val(ptsPerScan_field.Text) 'parameters for next digitization
        Digitize_Utilities.gPtsPerScan_currentData = Digitize_Utilities.gPtsPerScan_nextDigi '(don't change pts/scan after scanning has begun!)
        Digitize_Utilities.gNumScans = Val(NumOfScans_Field.Text)
        ' Only index 0 ("Yes") turns continuous scanning on; "No" or no selection (-1) turns it
        ' off.
        Digitize_Utilities.gContinuousScans = IIf(ContScans_Popup.SelectedIndex() = 0, True, False)
        ' Only index 0 ("Complete Scans") processes whole scans; "Little Segments" or no selection
        ' (-1) selects segment processing.
        Digitize_Utilities.gProcessSegmentsInsteadOfScans = IIf(ProcessSegOrScan.SelectedIndex() = 0, False, True)

        Digitize_Utilities.gSampleRate_nextDigi = Val(SampleRate_field.Text) 'parameters for next digitization
        Digitize_Utilities.gSampleRate_currentData = Digitize_Utilities.gSampleRate_nextDigi '(don't change Sample rate after scanning has begun!)

        '--- Check for correct sample rate (if laptop has faster computer...) ---
        '-- (Sets the gSampleRate_next_digi = measured actual sample rate
        '-- (to make sure ints in mem are readable by user.
        Digitize_Utilities.gSampleRate_nextDigi = Digitize_Utilities.DigitizeProcess_MeasureActualSampleRate()
        ' The current data uses the measured rate too, replacing the typed value stored above.
        Digitize_Utilities.gSampleRate_currentData = Digitize_Utilities.gSampleRate_nextDigi

        '--- Reset data array ---
        '-- To be sure it matches desired number of channels and pts|scan
        Dim j As Int16
        ' Runs after the new points per scan are stored so each channel's array is rebuilt at that
        ' size. Does nothing when there are no channels.
        For j = 0 To Digitize_Utilities.gNumDigiCh - 1
            Call Digitize_Utilities.DigitizeList_ResetDataArray(j)
        Next

        '--- Add all the CHs to all BOXes again! ---
        Dim ibox As Int16
        For ibox = 0 To Display_Utilities.gNumBoxes - 1
            ' Boxes with autoAddPolicy hAutoAddNone keep their channels unchanged.
            If Display_Utilities.gBox(ibox).autoAddPolicy <> hAutoAddNone Then
                Call Display_Utilities.AutoAddChannelsToThisDisplayBox(ibox, Display_Utilities.gEndUser_GRAPHICS)
            End If
        Next

        '--- Redraw Screen & Controlpanel ---
        Dim DesiredControls As Int16
        DesiredControls = reset_hPosition_toZero Or reset_hScale_toOneScanWideDisplays Or reset_ptsPerHscale
        Call Display_Utilities.Reset_Controls_AllBoxes(DesiredControls, Display_Utilities.gEndUser_GRAPHICS)
        Call Display_Utilities.Redraw_AllBoxes(Display_Utilities.gEndUser_GRAPHICS)

        ' Closes the default instance, which is this form only when it was opened through
        ' DefInstance.
        instruNet_Setup_Dialog.DefInstance.Close()

    End Sub

    Private Sub TriggerSetup_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TriggerSetup_Button.Click

        Call Interface_Utilities.Open_instruNet_Window_VB(iNetCM_OpenWindow_RecTrigger)

    End Sub
End Class
