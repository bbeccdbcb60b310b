''' <summary>
''' Every call here goes through iNet_int32, iNet_flt32 or iNet_VB_cString with the same eight
''' arguments: network, device, module, channel, setting group, field, an operation code, and a
''' value. Where a Get and a Set address the same group and field, the Get passes intention_getValue
''' and the Set intention_setValue as the operation code, and the Get's value argument is 0.
''' </summary>
Module Macro_Utilities
'***********************************************************************************

    Function CONTROLLER_IS_DIGITIZING(ByVal netNum As Byte) As Short
        '------------------------------------------------------------------------
        'Returns TRUE (1 = True) if the controller is acquiring data for displaying.
        'This does not imply that the data is being saved to disk only that the front
        'panel scope displays are currently updating.
        '------------------------------------------------------------------------
        Dim returnedValue As Short
        ' The same timing group holds the network's scan parameters used below.
        returnedValue = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_digitizeOnOff, intention_getValue, 0)
        ' Only a reply of exactly 1 counts as digitizing. Any other reply, including an error
        ' value, reports 0, so a caller cannot tell stopped from failed with this call.
        If (returnedValue = 1) Then
            CONTROLLER_IS_DIGITIZING = 1
        Else
            CONTROLLER_IS_DIGITIZING = 0
        End If
    End Function

'***********************************************************************************

    Function DISABLE_ALL_CHANNEL_DIGITIZING(ByVal netNum As Byte) As Short
        'This disables sampling for all sensors on the given network.
        '------------------------------------------------------------------------
        DISABLE_ALL_CHANNEL_DIGITIZING = iNet_int32(netNum, 1, 1, 1, 1, 1, intention_DisableAllChannelDigitizing, 0)
    End Function

'***********************************************************************************

    Function DISABLE_CHANNEL_DIGITIZATION(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        'This disables sampling for a given sensor on the given network.
        '------------------------------------------------------------------------
        ' This uses the same address as ENABLE_CHANNEL_DIGITIZATION. Only the value written
        ' differs: Off here and On there.
        DISABLE_CHANNEL_DIGITIZATION = iNet_int32(netNum, deviceNum, moduleNum, chanNum, sgt_Display, fldNum_Display_dispOnOff, intention_setValue, ion_gOnOffPopup_Off)
    End Function

'***********************************************************************************

    Function DISPOSE_OF_ALL_NETWORK_STATE() As Short
        'If any multi-tasking threads are left running at time of exit, then the
        'Visual Basic process will not completely unload on exit.
        'Therefore at time of exit, this should be called to have all running
        'threads terminated. This will unwind all threads which allows the program to
        'cleanly unload when the VB end statement is issued.
        '------------------------------------------------------------------------
        DISPOSE_OF_ALL_NETWORK_STATE = iNet_int32(0, 0, 1, 1, 1, 1, intention_disposeOfNetworkState, 0)
    End Function

'***********************************************************************************

    Function DONT_SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short

        '------------------------------------------------------------------------
        DONT_SHOW_MESSAGE_DIALOG_UPON_ERROR = iNet_int32(0, 0, 0, 0, 0, 0, intention_NoShowAlertOnError, 0)
    End Function

'***********************************************************************************

    Sub SET_UP_DIGITIZATION()
        'Call this automatically before calling SET_SCAN_PARAMS()
        '------------------------------------------------------------------------
        iNet_int32(0, 0, 0, 0, 0, 0, intention_SetUpDigitization, 0)
    End Sub

'***********************************************************************************

    Sub SET_DEMO_MODE(ByVal demoMode As Short)
        '------------------------------------------------------------------------
        iNet_int32(0, 0, 0, 0, 0, 0, intention_SetDemoMode, demoMode)
    End Sub

'***********************************************************************************

    Function DRIVER_IS_INSTALLED() As Short
        'This returns TRUE (1 = True) if the USB Key is plugged in and the driver
        'is installed and operational. In other words, if you power the computer
        'without plugging in the key, and then plug it in, it will not start working.
        'You must first power down the machine when you plug in the controller or
        'power down the controller after you plug it in.
        '------------------------------------------------------------------------
        Dim myError As Short
        Dim throwAwayValue As Short

        ' The network count itself is never read. The call is made so that Get_iNet_Error has a
        ' driver call to report on.
        throwAwayValue = GET_NUMBER_OF_NETWORKS()
        ' Nothing runs between the probe and this read, so the error state checked is the one left
        ' by GET_NUMBER_OF_NETWORKS.
        myError = Get_iNet_Error()
        ' Only an error code of exactly 0 reports the driver as installed. Any nonzero code, of
        ' any value, reports 0.
        If (myError = 0) Then
            DRIVER_IS_INSTALLED = 1
        Else
            DRIVER_IS_INSTALLED = 0
        End If
    End Function

'***********************************************************************************

    Function ENABLE_CHANNEL_DIGITIZATION(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        'This enables sampling for a given sensor on the given network.
        'This does not start the sampling process. For that you have to call StartADC
        '------------------------------------------------------------------------
        ' The value On selects enabling, while DISABLE_CHANNEL_DIGITIZATION writes Off to the same
        ' address. Starting acquisition is a separate step.
        ENABLE_CHANNEL_DIGITIZATION = iNet_int32(netNum, deviceNum, moduleNum, chanNum, sgt_Display, fldNum_Display_dispOnOff, intention_setValue, ion_gOnOffPopup_On)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_DIRECTION(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        'Do not need to set the group number and field number. They are
        'always 1 and 1 for module = 1 and channel = 1.
        GET_CHANNEL_DIRECTION = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_GetChannelDirection, 0)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef VB_string As String) As Short
        'This only works on the MB4 digital outputs at this time.
        'These can be only bit settings and Not ULONG's, FLOATS, or DOUBLE's.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_VbString = iNet_VB_cString _
                                   (netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_getValue, VB_string)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Double
        '------------------------------------------------------------------------
        'Returns the present engineering units on the channel.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_FLT32 = iNet_flt32 _
        (netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Integer
        '------------------------------------------------------------------------
        'Returns the present bit setting or count as a 32 bit Integer.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_INT32 = iNet_int32 _
                                  (netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_SCAN_MODE(ByVal netNum As Byte) As Short

        '------------------------------------------------------------------------
        GET_SCAN_MODE = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_scanMode, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_NATIVE_STORAGE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NATIVE_STORAGE_TYPE = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_nativeStorageType, 0)
    End Function

'***********************************************************************************

    Function GET_NETWORK_BPS(ByVal netNum As Byte) As Integer

        '------------------------------------------------------------------------
        GET_NETWORK_BPS = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_network_bps, intention_getValue, 0)

    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_CHANNELS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_CHANNELS = iNet_int32(netNum, deviceNum, moduleNum, 1, 1, 1, intention_GetNumChannels, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_DEVICES(ByVal netNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_DEVICES = iNet_int32(netNum, 0, 1, 1, 1, 1, intention_GetNumDevices, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_FIELDS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef settingGroupNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_FIELDS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, intention_GetNumFields, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_MODULES(ByVal netNum As Byte, ByVal deviceNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_MODULES = iNet_int32(netNum, deviceNum, 1, 1, 1, 1, intention_GetNumModules, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_NETWORKS() As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_NETWORKS = iNet_int32(0, 0, 1, 1, 1, 1, intention_GetNumNetworks, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_POPUP_ITEMS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_POPUP_ITEMS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, _
                                  settingGroupNum, fieldNum, intention_Get_NumPopupItems, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_SCANS(ByVal netNum As Byte) As Integer
        'Return the number of scans stored to the disk after the acquisition
        'has ended. This can be changed at Test Parameters before the end
        'of the acquisition. Once the threshold is reached and the data
        'written to disk all data after that is ignored.
        '------------------------------------------------------------------------
        GET_NUMBER_OF_SCANS = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_noOfScans, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_SETTINGS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_SETTINGS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_GetNumSettings, 0)
    End Function

'***********************************************************************************

    Function GET_POINTS_PER_SCAN(ByVal netNum As Byte) As Long

        '------------------------------------------------------------------------
        GET_POINTS_PER_SCAN = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_ptsPerScan, intention_getValue, 0)
    End Function

    ''' <summary>
    ''' Reads address names from a block of fixed 16-byte ANSI slots.
    ''' intention_Get_AddrNamesStringArray returns the block's start address as an integer. The
    ''' caller's array is replaced, not filled in place.
    ''' </summary>
    Function GET_ARRAY_OF_ADDRESS_NAMES_VB(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, _
        ByVal fieldNum As Short, ByRef ArrayOfStrings() As String) As Long

        Dim LP_TO_STRING_PTR As Integer
        Dim I As Integer
        Dim pointer As IntPtr
        Dim myString As String
        '------------------------------------------------------------------------
        'Copy the string into the array at each individual point.
        'Bump the pointer of the string by 16 and try again.
        'We need to displace the pointer by 16 characters for each possible setting.
        '----------------------------------------------------------------------------

        LP_TO_STRING_PTR = iNet_int32 _
            (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_Get_AddrNamesStringArray, 0)

        ' ReDim allocates seven elements, indexes 0 to 6, and drops whatever array the caller
        ' passed in. The loop below fills 0 to 5, so index 6 stays Nothing.
        ReDim ArrayOfStrings(6)

        ' The count is fixed at six. GET_NUMBER_OF_POPUP_ITEMS is not consulted here, so a caller
        ' that needs the real number of items must ask for it separately.
        For I = 0 To 5
            pointer = CType(LP_TO_STRING_PTR + (16 * I), IntPtr)
            ' PtrToStringAnsi copies bytes up to the first zero byte, so each name must end inside
            ' its own 16-byte slot. A zero address gives Nothing rather than an empty string.
            myString = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(pointer)
            ArrayOfStrings(I) = myString
        Next

    End Function

'***********************************************************************************

    Function GET_SAMPLE_RATE_IN_HZ(ByVal netNum As Byte) As Double

        '------------------------------------------------------------------------
        GET_SAMPLE_RATE_IN_HZ = iNet_flt32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_sampleRate, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_SENSOR_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal modNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        'This is how you discover what type of board is present on the given channel.
        GET_SENSOR_TYPE = iNet_int32(netNum, deviceNum, modNum, chanNum, sgt_VinHardware, fldNum_Vin_sensorType, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_START_TIME_IN_SEC(ByVal netNum As Byte) As Double

        '------------------------------------------------------------------------
        GET_START_TIME_IN_SEC = iNet_flt32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Trigger, fldNum_Trigger_preTrigSec, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_SHOW_MESSAGE_UPON_ERROR_STATUS() As Short

        '------------------------------------------------------------------------
        GET_SHOW_MESSAGE_UPON_ERROR_STATUS = iNet_int32(0, 0, 0, 0, 0, 0, intention_GetShowAlertOnErrorStatus, 0)
    End Function

'***********************************************************************************

    Function GET_SWITCHING(ByVal netNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_SWITCHING = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_switching, intention_getValue, 0)
    End Function

'***********************************************************************************

    Function GET_USER_INTERFACE_CATAGORY(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_USER_INTERFACE_CATAGORY = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_Get_UI_Catagory, 0)
    End Function

'***********************************************************************************

    Function GET_USER_INTERFACE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_USER_INTERFACE_TYPE = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_getUserInterfaceType, 0)
    End Function

'***********************************************************************************

    Function LOCK_INTERNAL_INET_MEMORY() As Short
        'This locks all INET memory so that other threads cannot muck around
        'with it while we are looking at something or pointing to it, etc.
        '========================================================================
        LOCK_INTERNAL_INET_MEMORY = iNet_int32(0, 0, 0, 0, 0, 0, intention_lockInternalMemory, 0)
    End Function

'***********************************************************************************

    Function PRESS_iNet_BUTTON(ByVal specificButton As Short) As Short
        'Presses a specific screen button in a non-blocking iNet style.
        '-------------------------------------------------------------------------
        ' A button press is sent as a channel value write, the same form SET_CHANNEL_VALUE_INT32
        ' uses, to the driver's push-button channel, with the button number as the value.
        PRESS_iNet_BUTTON = iNet_int32(netNum_DRIVER, 0, 1, driver_ChanNum_PushButton, sgt_General, fldNum_General_valueEU, intention_setValue, specificButton)
    End Function

'***********************************************************************************

    Function SECONDS_SINCE_RESET(ByVal netNum As Byte) As Double
        'Returns the time in seconds since the controller was reset.
        '========================================================================================
        'sets up the variable arguments to be passed
        Dim secondsString As String

        '------------------------------------------------------------------------
        iNet_VB_cString(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C11_Time, sgt_General, fldNum_General_valueEU, intention_getValue, secondsString)
        ' Val reads only the leading numeric part and always uses a period as the decimal
        ' separator, whatever the regional settings. "12.5 s" gives 12.5. An empty, Nothing or
        ' non-numeric string gives 0, so a failed read looks the same as time zero.
        SECONDS_SINCE_RESET = Val(secondsString)
    End Function

'***********************************************************************************

    Function SERVICE_ALL_DIGITIZE_BUFFERS() As Short
        '------------------------------------------------------------------------
        SERVICE_ALL_DIGITIZE_BUFFERS = iNet_int32(0, 0, 1, 1, 1, 1, intention_serviceAllDigitizeBuffers, 0)
    End Function

'***********************************************************************************

    Function SET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal VB_string As String) As Short
        '------------------------------------------------------------------------
        SET_CHANNEL_VALUE_VbString = iNet_VB_cString _
                                   (netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_setValue, VB_string)
    End Function

    Function SET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_flt32 As Double) As Short
        'To set a channel digital output sensor on or off (1 or 0)
        '------------------------------------------------------------------------
        Dim returnedValue As Double

        ' This is the same channel-value address as the integer and string setters, but the value
        ' is passed as floating point.
        returnedValue = iNet_flt32(netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_setValue, newValue_flt32)
        ' CShort rounds to the nearest whole number with halves going to even, so 2.5 gives 2 and
        ' 3.5 gives 4. It throws OverflowException outside -32768 to 32767.
        SET_CHANNEL_VALUE_FLT32 = CShort(returnedValue)
    End Function

    Function SET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
    ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_int32 As Integer) As Short
        'Sets an integer value on a channel.
        '------------------------------------------------------------------------
        SET_CHANNEL_VALUE_INT32 = iNet_int32(netNum, deviceNum, moduleNum, chanNum, sgt_General, fldNum_General_valueEU, intention_setValue, newValue_int32)
    End Function

'***********************************************************************************

    Function SET_SCAN_MODE(ByVal netNum As Byte, ByVal continuousMode As Integer) As Short
        'This sets the data storage file header for the real time (CONTINUOUS) vs.
        'not real time (TRANSIENT) at a later date.
        '------------------------------------------------------------------------
        SET_SCAN_MODE = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_scanMode, intention_setValue, continuousMode)
    End Function

'***********************************************************************************

    Function SET_NETWORK_BPS(ByVal netNum As Byte, ByVal new_Network_BPS As Integer) As Short

        '------------------------------------------------------------------------
        SET_NETWORK_BPS = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_network_bps, intention_setValue, new_Network_BPS)
    End Function

'***********************************************************************************

    Function SET_NUMBER_OF_SCANS(ByVal netNum As Byte, ByVal numberOfScans As Long) As Short

        '------------------------------------------------------------------------
        SET_NUMBER_OF_SCANS = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_noOfScans, intention_setValue, numberOfScans)
    End Function

'***********************************************************************************

    Function SET_OVERFLOW_ALERT(ByVal overflowAlertOption As Integer) As Short
        '------------------------------------------------------------------------
        'Tell the system what to do when the ring buffer overflows.
        'set up the variable arguments to be passed
        'This is a place holder for the 1 or 0. (1 = yes overflow alert, 0 = no overflow alert)
        '------------------------------------------------------------------------
        ' This call takes no network number. The option always goes to the driver's record
        ' options, where SET_SAVE_DATA also writes.
        SET_OVERFLOW_ALERT = iNet_int32(netNum_DRIVER, 0, 1, driver_ChanNum_RecordOptions, sgt_RecordOptions, fldNum_RecordOptions_overflowAlert, intention_setValue, overflowAlertOption)
    End Function

'***********************************************************************************

    Function SET_POINTS_PER_SCAN(ByVal netNum As Byte, ByVal numberOfPointsPerScan As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the number of points in every scan.
        '------------------------------------------------------------------------
        SET_POINTS_PER_SCAN = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_ptsPerScan, intention_setValue, numberOfPointsPerScan)
    End Function

'***********************************************************************************

    Function SET_SAMPLE_RATE_IN_HZ(ByVal netNum As Byte, ByVal newSampleRate_Hz As Single) As Short
        'This is used in TEST PARAMETERS and is used to change the sample rate per second.
        '------------------------------------------------------------------------
        Dim returnedValue As Single

        returnedValue = iNet_flt32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_sampleRate, intention_setValue, newSampleRate_Hz)
        ' The same CShort rounding and overflow rules apply here as in SET_CHANNEL_VALUE_FLT32. A
        ' returned value above 32767 throws instead of returning.
        SET_SAMPLE_RATE_IN_HZ = CShort(returnedValue)
    End Function

'***********************************************************************************

    Function SET_SAVE_DATA(ByVal saveDataOption As Integer) As Short
        'Tell the system if data is to be saved now or not.
        'set up the variable arguments to be passed
        'This is a place holder for the 1 or 0. (1 = on, 0 = off)
        'This is either you save to disk or you do not.
        '------------------------------------------------------------------------
        ' This call is also fixed at the driver. The save option shares the record options with
        ' the overflow alert.
        SET_SAVE_DATA = iNet_int32(netNum_DRIVER, 0, 1, driver_ChanNum_RecordOptions, sgt_RecordOptions, fldNum_RecordOptions_saveData, intention_setValue, saveDataOption)
    End Function

'***********************************************************************************

    Function SET_SWITCHING(ByVal netNum As Byte, ByVal switchingMode As Integer) As Short
        'Sets the switching mode of the given network.
        '=====================================================================================
        'set up the variable arguments to be passed
        '------------------------------------------------------------------------
        SET_SWITCHING = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Timing, fldNum_Timing_switching, intention_setValue, switchingMode)
    End Function

'***********************************************************************************

    Function SET_TRIGGER_MODE(ByVal netNum As Byte, ByVal triggerMode As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger mode.
        '------------------------------------------------------------------------
        ' Trigger settings sit in the trigger group of the same channel. Its pre-trigger field is
        ' read as the start time by GET_START_TIME_IN_SEC.
        SET_TRIGGER_MODE = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Trigger, fldNum_Trigger_triggerModePop, intention_setValue, triggerMode)
    End Function

'***********************************************************************************

    Function SET_TRIGGER_SLOPE(ByVal netNum As Byte, ByVal triggerSlope As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger slope.
        '------------------------------------------------------------------------
        SET_TRIGGER_SLOPE = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Trigger, fldNum_Trigger_slopeRisFalPop, intention_setValue, triggerSlope)
    End Function

'***********************************************************************************

    Function SET_TRIGGER_SOURCE _
         (ByVal netNum As Byte, ByVal fldNum_Src As Short, ByVal srcNum As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger channel source.
        '------------------------------------------------------------------------
        ' The field comes from the caller. A fldNum_Src of 1, 2, 3 or 4 lands on the field that
        ' the trigger mode, threshold, slope or start-time calls use in the trigger group.
        SET_TRIGGER_SOURCE = iNet_int32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Trigger, fldNum_Src, intention_setValue, srcNum)
    End Function

'***********************************************************************************

    Function SET_TRIGGER_THRESHOLD(ByVal netNum As Byte, ByVal triggerThresholdEu As Single) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger threshold in
        'engineering units.
        '------------------------------------------------------------------------
        Dim returnedValue As Single

        returnedValue = iNet_flt32(netNum, deviceNum_CONTROLLER, 1, controller_ChanNum_C12_Digitizer, sgt_Trigger, fldNum_Trigger_thresholdEu, intention_setValue, triggerThresholdEu)
        ' The threshold is sent as a float in engineering units. The reply then goes through
        ' CShort, with the same rounding and overflow rules as the other float setters.
        SET_TRIGGER_THRESHOLD = CShort(returnedValue)
    End Function

'***********************************************************************************

    Function SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short
        'Shows message dialogs if any errors are encountered so that the user will
        'be properly informed.
        '------------------------------------------------------------------------
        SHOW_MESSAGE_DIALOG_UPON_ERROR = iNet_int32(0, 0, 0, 0, 0, 0, intention_ShowAlertOnError, 0)
    End Function

'***********************************************************************************

    Function THIS_CHANNEL_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short
        'Ask the IOS if the channel exists.
        iNET_return = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_ThisExists_Channel, 0)
        ' Any nonzero reply, negative included, counts as existing. Only an exact 0 reports
        ' absence. The other THIS_..._EXISTS checks follow the same rule.
        If (iNET_return = 0) Then
            THIS_CHANNEL_EXISTS = 0
        Else
            THIS_CHANNEL_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function THIS_DEVICE_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short
        'Ask the IOS if the device exists.
        iNET_return = iNet_int32(netNum, deviceNum, 1, 1, 1, 1, intention_ThisExists_Device, 0)
        If (iNET_return = 0) Then
            THIS_DEVICE_EXISTS = 0
        Else
            THIS_DEVICE_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function THIS_FIELD_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short
        'Ask the IOS if the field exists.
        iNET_return = iNet_int32(netNum, deviceNum, moduleNum, chanNum, _
                                 settingGroupNum, fieldNum, intention_ThisExists_Field, 0)
        If (iNET_return = 0) Then
            THIS_FIELD_EXISTS = 0
        Else
            THIS_FIELD_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function THIS_MODULE_EXISTS _
         (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short

        'Ask the IOS if the module exists.
        iNET_return = iNet_int32(netNum, deviceNum, moduleNum, 1, 1, 1, intention_ThisExists_Module, 0)
        If (iNET_return = 0) Then
            THIS_MODULE_EXISTS = 0
        Else
            THIS_MODULE_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function THIS_NETWORK_EXISTS(ByVal netNum As Byte) As Short

        '------------------------------------------------------------------------
        Dim iNET_return As Short

        'Ask the IOS if the network exists.
        iNET_return = iNet_int32(netNum, 0, 1, 1, 1, 1, intention_ThisExists_Network, 0)
        If (iNET_return = 0) Then
            THIS_NETWORK_EXISTS = 0
        Else
            THIS_NETWORK_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function THIS_SETTING_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short

        'Ask the IOS if the setting exists.
        iNET_return = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, intention_ThisExists_Setting, 0)
        If (iNET_return = 0) Then
            THIS_SETTING_EXISTS = 0
        Else
            THIS_SETTING_EXISTS = 1
        End If
    End Function

'***********************************************************************************

    Function UNLOCK_INTERNAL_INET_MEMORY() As Short
        'This unlocks all INET memory to be used by other threads.
        '========================================================================
        UNLOCK_INTERNAL_INET_MEMORY = iNet_int32(0, 0, 0, 0, 0, 0, intention_unlockInternalMemory, 0)
    End Function

End Module
