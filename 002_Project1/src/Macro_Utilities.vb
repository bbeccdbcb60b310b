''' <summary>
''' Every call here goes through iNet_int32, iNet_flt32 or iNet_VB_cString with the same eight
''' arguments: network, device, module, channel, setting group, field, an operation code, and a
''' value. Where a Get and a Set address the same group and field, the Get passes 1 and the Set
''' passes 2 as the operation code, and the Get's value argument is 0.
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
        ' This reads field 1 of setting group -12 on device 0, module 1, channel 12. The same
        ' group holds the network's scan parameters used below: field 2 points per scan, 3 number
        ' of scans, 4 scan mode, 5 sample rate, 7 bits per second and 8 switching.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -12, 1, 1, 0)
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
        DISABLE_ALL_CHANNEL_DIGITIZING = iNet_int32(netNum, 1, 1, 1, 1, 1, 4005, 0)
    End Function

'***********************************************************************************

    Function DISABLE_CHANNEL_DIGITIZATION(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        'This disables sampling for a given sensor on the given network.
        '------------------------------------------------------------------------
        Dim returnedValue As Short
        ' This uses the same address as ENABLE_CHANNEL_DIGITIZATION. Only the value written
        ' differs: 2 here and 1 there.
        returnedValue = iNet_int32(netNum, deviceNum, moduleNum, chanNum, -7, 1, 2, 2)
        DISABLE_CHANNEL_DIGITIZATION = returnedValue
    End Function

'***********************************************************************************

    Function DISPOSE_OF_ALL_NETWORK_STATE() As Short
        'If any multi-tasking threads are left running at time of exit, then the
        'Visual Basic process will not completely unload on exit.
        'Therefore at time of exit, this should be called to have all running
        'threads terminated. This will unwind all threads which allows the program to
        'cleanly unload when the VB end statement is issued.
        '------------------------------------------------------------------------
        DISPOSE_OF_ALL_NETWORK_STATE = iNet_int32(0, 0, 1, 1, 1, 1, 8024, 0)
    End Function

'***********************************************************************************

    Function DONT_SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short

        '------------------------------------------------------------------------
        DONT_SHOW_MESSAGE_DIALOG_UPON_ERROR = iNet_int32(0, 0, 0, 0, 0, 0, 8001, 0)
    End Function

'***********************************************************************************

    Sub SET_UP_DIGITIZATION()
        'Call this automatically before calling SET_SCAN_PARAMS()
        '------------------------------------------------------------------------
        iNet_int32(0, 0, 0, 0, 0, 0, 8044, 0)
    End Sub

'***********************************************************************************

    Sub SET_DEMO_MODE(ByVal demoMode As Short)
        '------------------------------------------------------------------------
        iNet_int32(0, 0, 0, 0, 0, 0, 8037, demoMode)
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
        Dim returnedValue As Short
        ' The value 1 selects enabling, while DISABLE_CHANNEL_DIGITIZATION writes 2 to the same
        ' address. Starting acquisition is a separate step.
        returnedValue = iNet_int32(netNum, deviceNum, moduleNum, chanNum, -7, 1, 2, 1)
        ENABLE_CHANNEL_DIGITIZATION = returnedValue
    End Function

'***********************************************************************************

    Function GET_CHANNEL_DIRECTION(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        'Do not need to set the group number and field number. They are
        'always 1 and 1 for module = 1 and channel = 1.
        GET_CHANNEL_DIRECTION = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, 8021, 0)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef VB_string As String) As Short
        'This only works on the MB4 digital outputs at this time.
        'These can be only bit settings and Not ULONG's, FLOATS, or DOUBLE's.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_VbString = iNet_VB_cString _
                                   (netNum, deviceNum, moduleNum, chanNum, -6, 1, 1, VB_string)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Double
        '------------------------------------------------------------------------
        'Returns the present engineering units on the channel.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_FLT32 = iNet_flt32 _
        (netNum, deviceNum, moduleNum, chanNum, -6, 1, 1, 0)
    End Function

'***********************************************************************************

    Function GET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Integer
        '------------------------------------------------------------------------
        'Returns the present bit setting or count as a 32 bit Integer.
        '------------------------------------------------------------------------
        GET_CHANNEL_VALUE_INT32 = iNet_int32 _
                                  (netNum, deviceNum, moduleNum, chanNum, -6, 1, 1, 0)
    End Function

'***********************************************************************************

    Function GET_SCAN_MODE(ByVal netNum As Byte) As Short

        '------------------------------------------------------------------------
        GET_SCAN_MODE = iNet_int32(netNum, 0, 1, 12, -12, 4, 1, 0)
    End Function

'***********************************************************************************

    Function GET_NATIVE_STORAGE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NATIVE_STORAGE_TYPE = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, 8, 0)
    End Function

'***********************************************************************************

    Function GET_NETWORK_BPS(ByVal netNum As Byte) As Integer

        '------------------------------------------------------------------------
        GET_NETWORK_BPS = iNet_int32(netNum, 0, 1, 12, -12, 7, 1, 0)

    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_CHANNELS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_CHANNELS = iNet_int32(netNum, deviceNum, moduleNum, 1, 1, 1, 8012, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_DEVICES(ByVal netNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_DEVICES = iNet_int32(netNum, 0, 1, 1, 1, 1, 8010, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_FIELDS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef settingGroupNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_FIELDS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, 8014, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_MODULES(ByVal netNum As Byte, ByVal deviceNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_MODULES = iNet_int32(netNum, deviceNum, 1, 1, 1, 1, 8011, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_NETWORKS() As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_NETWORKS = iNet_int32(0, 0, 1, 1, 1, 1, 8009, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_POPUP_ITEMS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_POPUP_ITEMS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, _
                                  settingGroupNum, fieldNum, 8018, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_SCANS(ByVal netNum As Byte) As Integer
        'Return the number of scans stored to the disk after the acquisition
        'has ended. This can be changed at Test Parameters before the end
        'of the acquisition. Once the threshold is reached and the data
        'written to disk all data after that is ignored.
        '------------------------------------------------------------------------
        GET_NUMBER_OF_SCANS = iNet_int32(netNum, 0, 1, 12, -12, 3, 1, 0)
    End Function

'***********************************************************************************

    Function GET_NUMBER_OF_SETTINGS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_NUMBER_OF_SETTINGS = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, 8013, 0)
    End Function

'***********************************************************************************

    Function GET_POINTS_PER_SCAN(ByVal netNum As Byte) As Long

        '------------------------------------------------------------------------
        GET_POINTS_PER_SCAN = iNet_int32(netNum, 0, 1, 12, -12, 2, 1, 0)
    End Function

    ''' <summary>
    ''' Reads address names from a block of fixed 16-byte ANSI slots. Operation 8020 returns the
    ''' block's start address as an integer. The caller's array is replaced, not filled in place.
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
            (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, 8020, 0)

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
        GET_SAMPLE_RATE_IN_HZ = iNet_flt32(netNum, 0, 1, 12, -12, 5, 1, 0)
    End Function

'***********************************************************************************

    Function GET_SENSOR_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal modNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        'This is how you discover what type of board is present on the given channel.
        GET_SENSOR_TYPE = iNet_int32(netNum, deviceNum, modNum, chanNum, -3, 1, 1, 0)
    End Function

'***********************************************************************************

    Function GET_START_TIME_IN_SEC(ByVal netNum As Byte) As Double

        '------------------------------------------------------------------------
        GET_START_TIME_IN_SEC = iNet_flt32(netNum, 0, 1, 12, -13, 4, 1, 0)
    End Function

'***********************************************************************************

    Function GET_SHOW_MESSAGE_UPON_ERROR_STATUS() As Short

        '------------------------------------------------------------------------
        GET_SHOW_MESSAGE_UPON_ERROR_STATUS = iNet_int32(0, 0, 0, 0, 0, 0, 8002, 0)
    End Function

'***********************************************************************************

    Function GET_SWITCHING(ByVal netNum As Byte) As Short
        '------------------------------------------------------------------------
        GET_SWITCHING = iNet_int32(netNum, 0, 1, 12, -12, 8, 1, 0)
    End Function

'***********************************************************************************

    Function GET_USER_INTERFACE_CATAGORY(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_USER_INTERFACE_CATAGORY = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, 8017, 0)
    End Function

'***********************************************************************************

    Function GET_USER_INTERFACE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, _
        ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        '------------------------------------------------------------------------
        GET_USER_INTERFACE_TYPE = iNet_int32 _
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, 6, 0)
    End Function

'***********************************************************************************

    Function LOCK_INTERNAL_INET_MEMORY() As Short
        'This locks all INET memory so that other threads cannot muck around
        'with it while we are looking at something or pointing to it, etc.
        '========================================================================
        LOCK_INTERNAL_INET_MEMORY = iNet_int32(0, 0, 0, 0, 0, 0, 8041, 0)
    End Function

'***********************************************************************************

    Function PRESS_iNet_BUTTON(ByVal specificButton As Short) As Short
        'Presses a specific screen button in a non-blocking iNet style.
        '-------------------------------------------------------------------------
        Dim returnedValue As Short

        ' A button press is sent as a channel write, using group -6 with operation 2, the same
        ' form SET_CHANNEL_VALUE_INT32 uses. It is addressed to network 0, device 0, module 1,
        ' channel 2, with the button number as the value.
        returnedValue = iNet_int32(0, 0, 1, 2, -6, 1, 2, specificButton)
        PRESS_iNet_BUTTON = returnedValue
    End Function

'***********************************************************************************

    Function SECONDS_SINCE_RESET(ByVal netNum As Byte) As Double
        'Returns the time in seconds since the controller was reset.
        '========================================================================================
        'sets up the variable arguments to be passed
        Dim secondsString As String

        '------------------------------------------------------------------------
        iNet_VB_cString(netNum, 0, 1, 11, -6, 1, 1, secondsString)
        ' Val reads only the leading numeric part and always uses a period as the decimal
        ' separator, whatever the regional settings. "12.5 s" gives 12.5. An empty, Nothing or
        ' non-numeric string gives 0, so a failed read looks the same as time zero.
        SECONDS_SINCE_RESET = Val(secondsString)
    End Function

'***********************************************************************************

    Function SERVICE_ALL_DIGITIZE_BUFFERS() As Short
        '------------------------------------------------------------------------
        SERVICE_ALL_DIGITIZE_BUFFERS = iNet_int32(0, 0, 1, 1, 1, 1, 8028, 0)
    End Function

'***********************************************************************************

    Function SET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal VB_string As String) As Short
        '------------------------------------------------------------------------
        SET_CHANNEL_VALUE_VbString = iNet_VB_cString _
                                   (netNum, deviceNum, moduleNum, chanNum, -6, 1, 2, VB_string)
    End Function

    Function SET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_flt32 As Double) As Short
        'To set a channel digital output sensor on or off (1 or 0)
        '------------------------------------------------------------------------
        Dim returnedValue As Double

        ' This is the same channel-value address as the integer and string setters (group -6,
        ' field 1, operation 2), but the value is passed as floating point.
        returnedValue = iNet_flt32(netNum, deviceNum, moduleNum, chanNum, -6, 1, 2, newValue_flt32)
        ' CShort rounds to the nearest whole number with halves going to even, so 2.5 gives 2 and
        ' 3.5 gives 4. It throws OverflowException outside -32768 to 32767.
        SET_CHANNEL_VALUE_FLT32 = CShort(returnedValue)
    End Function

    Function SET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, _
    ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_int32 As Integer) As Short
        'Sets an integer value on a channel.
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        returnedValue = iNet_int32(netNum, deviceNum, moduleNum, chanNum, -6, 1, 2, newValue_int32)
        SET_CHANNEL_VALUE_INT32 = returnedValue
    End Function

'***********************************************************************************

    Function SET_SCAN_MODE(ByVal netNum As Byte, ByVal continuousMode As Integer) As Short
        'This sets the data storage file header for the real time (CONTINUOUS) vs.
        'not real time (TRANSIENT) at a later date.
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' Writes field 4 of group -12, the same field GET_SCAN_MODE reads.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -12, 4, 2, continuousMode)
        SET_SCAN_MODE = returnedValue
    End Function

'***********************************************************************************

    Function SET_NETWORK_BPS(ByVal netNum As Byte, ByVal new_Network_BPS As Integer) As Short

        '------------------------------------------------------------------------
        Dim returned_B_P_S As Short

        ' Writes field 7, the one GET_NETWORK_BPS reads.
        returned_B_P_S = iNet_int32(netNum, 0, 1, 12, -12, 7, 2, new_Network_BPS)
        SET_NETWORK_BPS = returned_B_P_S
    End Function

'***********************************************************************************

    Function SET_NUMBER_OF_SCANS(ByVal netNum As Byte, ByVal numberOfScans As Long) As Short

        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' Writes field 3, the count GET_NUMBER_OF_SCANS reads back.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -12, 3, 2, numberOfScans)
        SET_NUMBER_OF_SCANS = returnedValue
    End Function

'***********************************************************************************

    Function SET_OVERFLOW_ALERT(ByVal overflowAlertOption As Integer) As Short
        '------------------------------------------------------------------------
        'Tell the system what to do when the ring buffer overflows.
        'set up the variable arguments to be passed
        'This is a place holder for the 1 or 0. (1 = yes overflow alert, 0 = no overflow alert)
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' This call takes no network number. The option always goes to network 0, channel 3,
        ' setting group -18, field 7. SET_SAVE_DATA uses field 6 of the same group.
        returnedValue = iNet_int32(0, 0, 1, 3, -18, 7, 2, overflowAlertOption)
        SET_OVERFLOW_ALERT = returnedValue
    End Function

'***********************************************************************************

    Function SET_POINTS_PER_SCAN(ByVal netNum As Byte, ByVal numberOfPointsPerScan As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the number of points in every scan.
        '------------------------------------------------------------------------
        Dim returnedValue As Short  'Its a positive integer.

        ' Writes field 2, the one GET_POINTS_PER_SCAN reads.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -12, 2, 2, numberOfPointsPerScan)
        SET_POINTS_PER_SCAN = returnedValue
    End Function

'***********************************************************************************

    Function SET_SAMPLE_RATE_IN_HZ(ByVal netNum As Byte, ByVal newSampleRate_Hz As Single) As Short
        'This is used in TEST PARAMETERS and is used to change the sample rate per second.
        '------------------------------------------------------------------------
        Dim returnedValue As Single

        ' Writes field 5, the one GET_SAMPLE_RATE_IN_HZ reads.
        returnedValue = iNet_flt32(netNum, 0, 1, 12, -12, 5, 2, newSampleRate_Hz)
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
        Dim returnedValue As Short

        ' This call is also fixed at network 0. The save option shares group -18 with the overflow
        ' alert, which sits at field 7.
        returnedValue = iNet_int32(0, 0, 1, 3, -18, 6, 2, saveDataOption)
        SET_SAVE_DATA = returnedValue
    End Function

'***********************************************************************************

    Function SET_SWITCHING(ByVal netNum As Byte, ByVal switchingMode As Integer) As Short
        'Sets the switching mode of the given network.
        '=====================================================================================
        'set up the variable arguments to be passed
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' Writes field 8, the one GET_SWITCHING reads.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -12, 8, 2, switchingMode)
        SET_SWITCHING = returnedValue
    End Function

'***********************************************************************************

    Function SET_TRIGGER_MODE(ByVal netNum As Byte, ByVal triggerMode As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger mode.
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' Trigger settings sit in group -13 on the same channel 12: field 1 mode, 2 threshold and
        ' 3 slope. Field 4 is read as the start time by GET_START_TIME_IN_SEC.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -13, 1, 2, triggerMode)
        SET_TRIGGER_MODE = returnedValue
    End Function

'***********************************************************************************

    Function SET_TRIGGER_SLOPE(ByVal netNum As Byte, ByVal triggerSlope As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger slope.
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' Writes field 3 of group -13. Field 1 holds the mode and field 2 the threshold.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -13, 3, 2, triggerSlope)
        SET_TRIGGER_SLOPE = returnedValue
    End Function

'***********************************************************************************

    Function SET_TRIGGER_SOURCE _
         (ByVal netNum As Byte, ByVal fldNum_Src As Short, ByVal srcNum As Integer) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger channel source.
        '------------------------------------------------------------------------
        Dim returnedValue As Short

        ' The field comes from the caller. A fldNum_Src of 1, 2, 3 or 4 lands on the field that
        ' the trigger mode, threshold, slope or start-time calls use in group -13.
        returnedValue = iNet_int32(netNum, 0, 1, 12, -13, fldNum_Src, 2, srcNum)
        SET_TRIGGER_SOURCE = returnedValue
    End Function

'***********************************************************************************

    Function SET_TRIGGER_THRESHOLD(ByVal netNum As Byte, ByVal triggerThresholdEu As Single) As Short
        'This is used in TEST PARAMETERS and is used to set the trigger threshold in
        'engineering units.
        '------------------------------------------------------------------------
        Dim returnedValue As Single

        returnedValue = iNet_flt32(netNum, 0, 1, 12, -13, 2, 2, triggerThresholdEu)
        ' The threshold is sent as a float in engineering units. The reply then goes through
        ' CShort, with the same rounding and overflow rules as the other float setters.
        SET_TRIGGER_THRESHOLD = CShort(returnedValue)
    End Function

'***********************************************************************************

    Function SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short
        'Shows message dialogs if any errors are encountered so that the user will
        'be properly informed.
        '------------------------------------------------------------------------
        SHOW_MESSAGE_DIALOG_UPON_ERROR = iNet_int32(0, 0, 0, 0, 0, 0, 8000, 0)
    End Function

'***********************************************************************************

    Function THIS_CHANNEL_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, _
        ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        '------------------------------------------------------------------------
        Dim iNET_return As Short
        'Ask the IOS if the channel exists.
        iNET_return = iNet_int32(netNum, deviceNum, moduleNum, chanNum, 1, 1, 8006, 0)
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
        iNET_return = iNet_int32(netNum, deviceNum, 1, 1, 1, 1, 8004, 0)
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
                                 settingGroupNum, fieldNum, 8008, 0)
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
        iNET_return = iNet_int32(netNum, deviceNum, moduleNum, 1, 1, 1, 8005, 0)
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
        iNET_return = iNet_int32(netNum, 0, 1, 1, 1, 1, 8003, 0)
        ' Network existence uses code 8003. Device, module, channel, setting and field existence
        ' use 8004 to 8008, in that order.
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
        (netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, 8007, 0)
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
        UNLOCK_INTERNAL_INET_MEMORY = iNet_int32(0, 0, 0, 0, 0, 0, 8042, 0)
    End Function

End Module
