Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Wraps the iNet32.dll driver. It declares the driver entry points and pins .NET arrays and
''' strings so the driver can use them by address. It also saves and loads settings in a text file
''' and sends messages to a list box or text box.
''' </summary>
Module Interface_Utilities

    ''' <summary>
    ''' Filled by Load_instruNet_Driver through its ByRef argument, and set to 1 when demo mode is
    ''' entered.
    ''' </summary>
    Public gNumNetworks As Short

    ' values for the saveOrLoad argument of SaveOrLoad_DataAndState()
    Public Const iSave As Short = 1
    Public Const iLoad As Short = 2

    ''' <summary>
    ''' Set to True after a successful load, which stores -1 in this Short.
    ''' </summary>
    Public giNetDLLIsLoaded As Short  ' the iNet32.dll has been loaded

    ' values for the demoPolicy argument of Initialize_instruNet_MAIN()
    Public Const wJumpIntoDemoModeIfNoDeviceExists As Short = 1
    Public Const wDoNotJumpIntoDemoModeIfNoDeviceExists As Short = 0
    ''' <summary>
    ''' Enters demo mode at once without looking for a device.
    ''' </summary>
    Public Const wJumpIntoRightNow As Short = 2

    ' Interface_Utilities Module has these iNet32.DLL Functions and Subs:

    Public Declare Function GetChannelValue_iNet Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef errP As Short) As Single
    ''' <summary>
    ''' Network, device, module and channel numbers are Bytes, so each lies in 0 to 255. Address
    ''' arguments are 32-bit Integers, matching the ToInt32 conversions in the helpers below, so
    ''' addresses must fit in 32 bits.
    ''' </summary>
    Public Declare Function SetChannelValue_iNet Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal flt32_newValue As Single) As Short
    Public Declare Function GetFieldValue_iNet Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef errP As Short) As Single
    Public Declare Function SetFieldValue_iNet Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal flt32_newValue As Single) As Short
    ''' <summary>
    ''' The chAddrP forms take a channel address structure filled by LoadChannelAddress instead of
    ''' the four numbers.
    ''' </summary>
    Public Declare Function SetField_int32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal int32Value As Integer) As Short
    Public Declare Function SetField_uint32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal uint32Value As Integer) As Short
    Public Declare Function SetField_flt32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal flt32Value As Single) As Short
    Public Declare Function GetField_int32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef iNetError As Short) As Integer
    Public Declare Function GetField_uint32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef iNetError As Short) As Integer
    Public Declare Function GetField_flt32 Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef iNetError As Short) As Single
    Public Declare Function GetField_cStr Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal cString_Ptr As Integer) As Short
    Public Declare Function SetField_cStr Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal cString_Ptr As Integer) As Short
    Public Declare Function LoadChannelAddress Lib "iNet32.DLL" (ByRef chAddressP As chAddrP, ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
    Public Declare Sub GetChannelAddress Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByRef netNumP As Short, ByRef deviceNumP As Short, ByRef moduleNumP As Short, ByRef chanNumP As Short)
    Public Declare Function Set_instruNet_Network_State Lib "iNet32.DLL" (ByVal dataAddressP As Integer, ByVal numValidBytes As Integer) As Short
    Public Declare Function Get_instruNet_Network_State Lib "iNet32.DLL" (ByVal dataAddressP As Integer, ByVal arraySizeBytes As Integer, ByRef numValidBytesReturnedP As Integer) As Short
    Public Declare Function EnableChannelForDigitizing Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP) As Short
    Public Declare Function DisableAllChannelsForDigitizing Lib "iNet32.DLL" () As Short
    Public Declare Function Set_iNet_TIMING_Parameters Lib "iNet32.DLL" (ByVal samplesPerSecond As Single, ByVal pointsPerScan As Integer, ByVal numberOfScans As Integer, ByVal stripChartRecorder As Short, ByVal saveDataOption As Short, ByVal showAlertOnOverflow As Short, ByVal switchAccurately As Short) As Short
    Public Declare Function Set_iNet_TRIGGER_Parameters Lib "iNet32.DLL" (ByVal triggerMode As Short, ByVal triggerThreshold As Single, ByVal triggerSlope As Short, ByVal preTriggerSeconds As Single, ByRef trigSrc_chAddrDLL As chAddrP) As Short
    Public Declare Function Service_All_iNet_Digitize_Buffers Lib "iNet32.DLL" (ByVal netNum As Byte, ByRef theNextDataAccIsTheLast As Short, ByRef theNextDataAccessWillPullToTheEndOfASc As Short, ByRef controllerIsFinishedWithDigitization As Short, ByRef lastscanNumBase1PulledInFull As Integer, ByRef lastscanNumBase1PushedInFull As Integer) As Short
    Public Declare Function Access_Digitized_Data_In_Ram_Buffer Lib "iNet32.DLL" (ByRef chAddrDLL As chAddrP, ByVal driverRamBuffer As Byte, ByRef bufferStartAddrP As Integer, ByRef pointToPullindex_base1 As Integer, ByRef numPointsToPull As Integer, ByRef scanNumberToPull As Integer) As Short
    Public Declare Function iNet_int32 Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Short
    Public Declare Function iNet_uint32 Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Short
    Public Declare Function iNet_flt32 Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal flt32Value As Single) As Single
    Public Declare Function iNet_cString Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal cString_Ptr As Integer) As Short
    Public Declare Function iNet_DLL Lib "iNet32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal argType As Short, ByRef ptrToArg As Integer) As Short
    Public Declare Function Load_instruNet_Driver Lib "iNet32.DLL" (ByVal reset_instruNet_ As Short, ByRef driverIsInstalledOK_ As Short, ByRef numNetworks_ As Short) As Short
    Public Declare Sub CloseDriverAndReleaseDriverRam Lib "iNet32.DLL" ()
    Public Declare Function Show_ALERT_if_hit_iNet_Error Lib "iNet32.DLL" (ByVal iNetError_ As Short) As Short
    Public Declare Function Get_iNet_Error Lib "iNet32.DLL" () As Short
    Public Declare Function Set_iNet_Demo_Mode Lib "iNet32.DLL" (ByVal demoMode As Short) As Short
    Public Declare Function iNet_Peek_int16 Lib "iNet32.DLL" (ByRef address As Integer) As Short
    Public Declare Function iNet_Peek_int32 Lib "iNet32.DLL" (ByRef address As Integer) As Integer
    Public Declare Function iNet_Peek_flt32 Lib "iNet32.DLL" (ByRef address As Integer) As Single
    Public Declare Sub iNet_Poke_int16 Lib "iNet32.DLL" (ByRef address As Integer, ByVal int16value As Short)
    Public Declare Sub iNet_Poke_int32 Lib "iNet32.DLL" (ByRef address As Integer, ByVal int32Value As Integer)
    Public Declare Sub iNet_Poke_flt32 Lib "iNet32.DLL" (ByRef address As Integer, ByVal flt32Value As Single)
    Public Declare Sub iNet_memcopy Lib "iNet32.DLL" (ByVal srcAddr As Integer, ByVal destAddr As Integer, ByVal numBytes As Integer)
    Public Declare Sub fft_DLL Lib "iNet32.DLL" (ByVal dataAddressP As Integer, ByVal power As Short)
    Public Declare Function MultiplyArrayByHammWindow_DLL Lib "iNet32.DLL" (ByVal dataAddressP As Integer, ByVal power As Short) As Short
    Public Declare Function CalculateWindow_DLL Lib "iNet32.DLL" (ByVal numpts As Integer, ByVal wType As Short, ByVal windowAddressP As Integer) As Short
    Public Declare Sub MultiplyTwoFlt32Arrays_DLL Lib "iNet32.DLL" (ByVal srcAddressP As Integer, ByVal destAddressP As Integer, ByVal numpts As Integer)
    Public Declare Sub ComplexToMagnitudes_DLL Lib "iNet32.DLL" (ByVal dataAddressP As Integer, ByVal numComplexPairs As Integer)
    Public Declare Sub MultConstantByArray_DLL Lib "iNet32.DLL" (ByVal srcAddressP As Integer, ByVal destAddressP As Integer, ByVal constant As Single, ByVal numpts As Integer)
    Public Declare Function Open_instruNet_Window Lib "iNet32.DLL" (ByVal iNetWindowType As Short, ByRef netNumP As Short, ByRef deviceNumP As Short, ByRef moduleNumP As Short, ByRef chanNumP As Short, ByRef settingGpP As Short, ByRef fieldNumP As Short, ByRef userPressedOkP As Short) As Short


    ' give an negative error code, and the function iNetError_TO_OSErr()
    '   returns a positive OSerr (ie System 7 error)

    ' this function converts from the negative iNet error codes into
    '  the positive codes returned in System 7

    Public Function iNetError_TO_OSErr(ByVal iNetErr As Integer) As Integer
        On Error GoTo iNetErrFunction_Error
        ' This adds 16000: -16010 gives -10 and -15990 gives 10.
        iNetError_TO_OSErr = iNetErr - iNetErr_OsBase
        Exit Function
iNetErrFunction_Error:
        MsgBox("Problems in iNetErr function")
    End Function

    Public Function OSErr_TO_iNetError(ByVal osErr As Integer) As Integer

        If Err.Number Then
            MsgBox("Error in OSErr_TO_iNetError function")
            OSErr_TO_iNetError = 1
        Else
            ' Any nonzero code maps to 1, so only success survives the conversion and the exact
            ' error is lost.
            OSErr_TO_iNetError = IIf(osErr = 0, 0, 1)
        End If
    End Function


    ' This function was created involve finding the correct
    '   multiplexer setup for the piie ion electrodes
    '   All responses in mV per decade of ion concentration
    '        HCO3-    -20 mV
    '        Ca+2    -20 mV
    '        Mg+2    -20 mV
    '         CL-     20 mV
    Public Function ion_Wiring_DEF(ByVal sensorType As Short) As Short
        On Error GoTo ionWiringFunction_Error
        MsgBox("ion_Wiring_DEF() needs to be coded")
        Exit Function
ionWiringFunction_Error:
        MsgBox("Error in function sensorType")
    End Function

    Public Function iNet_VB_GetFieldcStr(ByRef chAddr As chAddr, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef arg_VB_string As String) As Short
        ' intention_getValue reads: iNet_VB_cString copies the driver text back into arg_VB_string after
        ' the call.
        iNet_VB_GetFieldcStr = iNet_VB_cString(chAddr.netNum, chAddr.deviceNum, chAddr.moduleNum, chAddr.chanNum, settingGroupNumOrType, fieldNum, intention_getValue, arg_VB_string)
    End Function

    Public Function iNet_VB_SetFieldcStr(ByRef chAddr As chAddr, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef arg_VB_string As String) As Short
        ' intention_setValue writes: arg_VB_string is copied into the C buffer before the call and is not
        ' changed.
        iNet_VB_SetFieldcStr = iNet_VB_cString(chAddr.netNum, chAddr.deviceNum, chAddr.moduleNum, chAddr.chanNum, settingGroupNumOrType, fieldNum, intention_setValue, arg_VB_string)
    End Function

    ''' <summary>
    ''' numValidBytes counts bytes and each Short holds two, so 5000 valid bytes need at least 2500
    ''' elements.
    ''' </summary>
    Public Function Set_instruNet_Network_State_VB(ByRef src_int16() As Short, ByVal numValidBytes As Integer) As Short
        Dim src_int16Addr As Integer
        Dim src_gch As GCHandle
        src_int16Addr = VbInt16Array_to_Address(src_int16, src_gch)
        Set_instruNet_Network_State_VB = Set_instruNet_Network_State(src_int16Addr, numValidBytes)
        ' The array stays pinned only for the call, so the driver must not keep its address.
        src_gch.Free()
    End Function

    Public Function Get_instruNet_Network_State_VB(ByRef dest_int16() As Short, ByVal arraySizeBytes As Integer, ByRef numValidBytesReturnedP As Integer) As Short
        Dim dest_int16Addr As Integer
        Dim dest_gch As GCHandle
        Get_instruNet_Network_State_VB = 1
        ' make sure the array is large enough to hold the network state
        If dest_int16.GetUpperBound(0) + 1 < arraySizeBytes / 2 Then
            ' arraySizeBytes is halved to count Shorts, so 20000 bytes need at least 10000
            ' elements. Raising here means the driver is never called.
            Error("Get_instruNet_Network_State_VB needs to be passed a larger array.")
        End If
        ' Arrays with an upper bound below 9000 are refused even when arraySizeBytes is small.
        If dest_int16.GetUpperBound(0) < 9000 Then
            Error("I recommend you pass an array to Get_instruNet_Network_State_VB() that is at least 10K pts long.")
        End If
        dest_int16Addr = VbInt16Array_to_Address(dest_int16, dest_gch)
        Get_instruNet_Network_State_VB = Get_instruNet_Network_State(dest_int16Addr, arraySizeBytes, numValidBytesReturnedP)
        dest_gch.Free()
    End Function

    Public Function iNet_VB_cString(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByRef VB_string As String) As Short
        ' Bounds 0 to 260 make 261 Chars. The array is handed over as raw memory: the copy helpers
        ' and the driver treat it as single-byte ANSI text ending in a zero byte.
        Dim cString(260) As Char
        ' if we are setting, copy the Visual Basic String into the c-Style string
        If intention = intention_setValue Then
            Copy_VbStr_TO_cStr(VB_string, cString)
        End If
        Dim cStr_addr As Integer
        ' Pinned so the address stays valid while the driver reads or writes through it.
        Dim cStr_gch As GCHandle = GCHandle.Alloc(cString, GCHandleType.Pinned)
        cStr_addr = cStr_gch.AddrOfPinnedObject.ToInt32
        iNet_VB_cString = iNet_cString(netNum, deviceNum, moduleNum, chanNum, settingGroupNumOrType, fieldNum, intention, cStr_addr)
        ' Freed before the copy-back, which pins the array again on its own.
        cStr_gch.Free()
        ' otherwise copy the c-Style string back into the Visual Basic String
        If intention <> intention_setValue Then
            Copy_cStr_TO_VbStr(cString, VB_string)
        End If
    End Function

    ''' <summary>
    ''' Copies VB_string as ANSI text, with its ending zero byte, into cString. The string may be at
    ''' most cString.Length - 1 characters; with a 261-Char buffer, 260 characters is the limit.
    ''' </summary>
    Public Sub Copy_VbStr_TO_cStr(ByRef VB_string As String, ByRef cString() As Char)
        ' We presume the cString is bound to the heap.  To make sure we are not
        '  going to try to overwrite memory outside of the cStr, we need to
        '  make sure the VB_string is shorter than the cString length
        Dim dest_cStrAddr As Integer
        Dim dest_gch As GCHandle
        dest_gch = GCHandle.Alloc(cString, GCHandleType.Pinned)
        dest_cStrAddr = dest_gch.AddrOfPinnedObject.ToInt32
        Dim cStrLength As Integer
        cStrLength = cString.Length

        ' ... and we get the Visual Basic String's address and length
        Dim vbStr_addr As IntPtr
        ' StringToHGlobalAnsi allocates unmanaged memory holding the text plus a terminating zero,
        ' and FreeHGlobal below releases it.
        vbStr_addr = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(VB_string)
        Dim vbStr_VBaddr As Integer
        vbStr_VBaddr = vbStr_addr.ToInt32
        Dim vbStrLength As Integer
        vbStrLength = VB_string.Length

        If vbStrLength > cStrLength - 1 Then
            dest_gch.Free()
            System.Runtime.InteropServices.Marshal.FreeHGlobal(vbStr_addr)
            Error("cStr in Copy_VbStr_TO_cStr() needs to be longer")
        End If
        ' Length + 1 bytes are copied so the terminating zero comes along: "abc" copies 4 bytes.
        iNet_memcopy(vbStr_VBaddr, dest_cStrAddr, vbStrLength + 1)
        dest_gch.Free()
        System.Runtime.InteropServices.Marshal.FreeHGlobal(vbStr_addr)
    End Sub

    ''' <summary>
    ''' Reads ANSI text from the start of cString up to the first zero byte, so the buffer must
    ''' contain a zero byte.
    ''' </summary>
    Public Sub Copy_cStr_TO_VbStr(ByRef cString() As Char, ByRef VB_string As String)
        ' get the address of the c-Style string
        Dim cStr_addr As Integer
        Dim cStr_gch As GCHandle
        cStr_gch = GCHandle.Alloc(cString, GCHandleType.Pinned)
        cStr_addr = cStr_gch.AddrOfPinnedObject.ToInt32
        VB_string = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(cStr_addr)
        cStr_gch.Free()
    End Sub

    ''' <summary>
    ''' Copies numFlt32Pts Singles of 4 bytes each, with no bounds check, so both arrays must hold
    ''' at least that many points. For example, 256 points move 1024 bytes.
    ''' </summary>
    Public Sub iNet_memcopy_flt32_flt32(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Integer)
        Dim src_flt32Addr As Integer, dest_flt32Addr As Integer
        Dim src_gch As GCHandle, dest_gch As GCHandle
        src_flt32Addr = VbFlt32Array_to_Address(src_flt32, src_gch)
        dest_flt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        iNet_memcopy(src_flt32Addr, dest_flt32Addr, numFlt32Pts * 4)
        src_gch.Free()
        dest_gch.Free()
    End Sub
    ''' <summary>
    ''' destAddr must point at memory with room for numFlt32Pts * 4 bytes.
    ''' </summary>
    Public Sub iNet_memcopy_flt32_addr(ByRef src_flt32() As Single, ByVal destAddr As Integer, ByVal numFlt32Pts As Integer)
        Dim src_flt32Addr As Integer
        Dim src_gch As GCHandle
        src_flt32Addr = VbFlt32Array_to_Address(src_flt32, src_gch)
        iNet_memcopy(src_flt32Addr, destAddr, numFlt32Pts * 4)
        src_gch.Free()
    End Sub
    ''' <summary>
    ''' srcAddr must point at least numFlt32Pts * 4 readable bytes.
    ''' </summary>
    Public Sub iNet_memcopy_addr_flt32(ByVal srcAddr As Integer, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Integer)
        Dim dest_flt32Addr As Integer
        Dim dest_gch As GCHandle
        dest_flt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        iNet_memcopy(srcAddr, dest_flt32Addr, numFlt32Pts * 4)
        dest_gch.Free()
    End Sub
    ''' <summary>
    ''' Pins the array and returns its address. The caller owns gcHandle and must Free it once the
    ''' driver is done with the address. Until then the array cannot move or be collected.
    ''' </summary>
    Public Function VbFlt32Array_to_Address(ByRef flt32array() As Single, ByRef gcHandle As GCHandle) As Integer
        gcHandle = GCHandle.Alloc(flt32array, GCHandleType.Pinned)
        VbFlt32Array_to_Address = gcHandle.AddrOfPinnedObject.ToInt32
    End Function
    ''' <summary>
    ''' Same contract as VbFlt32Array_to_Address, for Short arrays.
    ''' </summary>
    Public Function VbInt16Array_to_Address(ByRef int16array() As Short, ByRef gcHandle As GCHandle) As Integer
        gcHandle = GCHandle.Alloc(int16array, GCHandleType.Pinned)
        VbInt16Array_to_Address = gcHandle.AddrOfPinnedObject.ToInt32
    End Function


    ''' <summary>
    ''' Works in place on dest_flt32, which is pinned only for the call.
    ''' </summary>
    Public Sub fft_VB(ByRef dest_flt32() As Single, ByVal power As Short)
        Dim destFlt32Addr As Integer
        Dim dest_gch As GCHandle
        destFlt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        fft_DLL(destFlt32Addr, power)
        dest_gch.Free()
    End Sub

    Public Function MultiplyArrayByHammWindow_VB(ByRef dest_flt32() As Single, ByVal power As Short) As Short
        Dim destFlt32Addr As Integer
        Dim dest_gch As GCHandle
        destFlt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        MultiplyArrayByHammWindow_VB = MultiplyArrayByHammWindow_DLL(destFlt32Addr, power)
        dest_gch.Free()
    End Function

    Public Function CalculateWindow_VB(ByVal numpts As Integer, ByVal wType As Short, ByRef dest_flt32() As Single) As Short
        Dim destFlt32Addr As Integer
        Dim dest_gch As GCHandle
        destFlt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        CalculateWindow_VB = CalculateWindow_DLL(numpts, wType, destFlt32Addr)
        dest_gch.Free()
    End Function

    ''' <summary>
    ''' This Sub shares its name with the Declare above. The inner call passes Integer addresses, so
    ''' it resolves to the Declare and not back to this Sub.
    ''' </summary>
    Public Sub MultiplyTwoFlt32Arrays_DLL(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Integer)
        Dim src_flt32Addr As Integer, dest_flt32Addr As Integer
        Dim src_gch As GCHandle, dest_gch As GCHandle
        src_flt32Addr = VbFlt32Array_to_Address(src_flt32, src_gch)
        dest_flt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        MultiplyTwoFlt32Arrays_DLL(src_flt32Addr, dest_flt32Addr, numFlt32Pts)
        src_gch.Free()
        dest_gch.Free()
    End Sub

    ''' <summary>
    ''' numComplexPairs is a Short here, so it allows at most 32767 pairs, and it is widened to
    ''' Integer for the driver.
    ''' </summary>
    Public Sub ComplexToMagnitudes_VB(ByRef dest_flt32() As Single, ByVal numComplexPairs As Short)
        Dim destFlt32Addr As Integer
        Dim dest_gch As GCHandle
        destFlt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        ComplexToMagnitudes_DLL(destFlt32Addr, numComplexPairs)
        dest_gch.Free()
    End Sub


    Public Sub MultConstantByArray_VB(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal constant As Single, ByVal numFlt32Pts As Integer)
        Dim src_flt32Addr As Integer, dest_flt32Addr As Integer
        Dim src_gch As GCHandle, dest_gch As GCHandle
        src_flt32Addr = VbFlt32Array_to_Address(src_flt32, src_gch)
        dest_flt32Addr = VbFlt32Array_to_Address(dest_flt32, dest_gch)
        MultConstantByArray_DLL(src_flt32Addr, dest_flt32Addr, constant, numFlt32Pts)
        src_gch.Free()
        dest_gch.Free()
    End Sub

    '
    '=====================================================================================
    '=====================================================================================
    '=====================================================================================
    '  ERROR HANDLING SUBRS
    '=====================================================================================
    '=====================================================================================
    '


    Public Function AlertOnError(ByVal e As Short) As Short
        ' Returns whatever Show_ALERT_if_hit_iNet_Error returns for e.
        AlertOnError = Show_ALERT_if_hit_iNet_Error(e)
    End Function
    '
    '=====================================================================================
    '=====================================================================================
    '=====================================================================================
    '  DATA FILE MANIPULATION SUBRS
    '=====================================================================================
    '=====================================================================================

    Public Sub SaveOrLoad_DataAndState(ByVal saveLoadEndUserData As Short, ByVal saveOrLoad As Short, ByVal doTimingInfo As Short, ByVal doDisplayBoxInfo As Short, ByVal doDisplayInfo As Short, ByVal doDigitizeData As Short, ByVal reportOnUnrecognizedLines As Short, ByRef g_form As System.Drawing.Graphics)
        Dim boxIndex As Short, Dchan As Short, i As Short
        Dim respNumber As Double
        Dim fieldName As String, data_Filepath As String

        ' if we are digitizing, then abort
        If gCurrentlyDigitizing Then
            ' The sub returns before any driver call or file access, so neither the driver state
            ' nor the file changes.
            Exit Sub
        End If

        Dim iNetError As Short
        Dim fileNum As Integer, whichRecord As Integer
        Dim n_ATExit As Short
        Dim numDisp_forTestingIfDisplayIncreases As Integer, numExtraLines As Integer
        ' The comparison gives a Boolean, which becomes -1 (True) or 0 in this Short. The section
        ' tests below use the bitwise And and Not, so they depend on -1: -1 And 1 is 1, and Not -1
        ' is 0. If isSave held 1, Not 1 would be -2, and -2 And 2 is 2, so a load-only step could
        ' run during a save.
        Dim isSave As Short = (saveOrLoad = iSave)

        n_ATExit = 0
        ' Any run-time error from here on jumps to the handler, which shows a message. This
        ' includes a missing file or a value that will not convert. Sections already read keep
        ' their new values.
        On Error GoTo CatchFileOpenSaveErrors_here
        iNetError = 0
        numExtraLines = 0

        ' let the driver save or load the network state first
        If isSave Then
            Digitize_Utilities.VbDataBuffers_CopyToDLLDvrBuffers()
            SetFieldValue_iNet(netNum_DRIVER, 0, 1, driver_ChanNum_RecordOptions, sgt_MasterDirectory, fldNum_Directory_FileType, ft_BinaryMerge)
            ' This runs after the VB data buffers are copied into the driver buffers, so the
            ' driver holds the current data when it runs.
            iNetError = PRESS_iNet_BUTTON(iNetCM_BtnPress_Record_Save)
            If ErrorHere(iNetError, "ss21") Then
                Exit Sub
            End If
            iNetError = DisableAllChannelsForDigitizing()
            If ErrorHere(iNetError, "ss22") Then
                Exit Sub
            End If
        Else
            ' The digitize section later copies the driver buffers into the VB buffers, so this
            ' driver step has to run before the file is read.
            iNetError = PRESS_iNet_BUTTON(iNetCM_BtnPress_Record_Open)
            If ErrorHere(iNetError, "ss23") Then
                Exit Sub
            End If
        End If

        ' get the folder of the data file
        iNet_VB_cString(netNum_DRIVER, 0, 1, driver_ChanNum_RecordOptions, sgt_MasterDirectory, fldNum_Directory_PathName, intention_getValue, data_Filepath)

        ' FreeFile gives a file number not in use. The file is always Internal.iNt in the folder
        ' the driver reports, and a save overwrites it.
        fileNum = FreeFile()

        If isSave Then
            FileOpen(fileNum, data_Filepath & "\Internal.iNt", OpenMode.Output)
        Else
            ' Each section is a run of WriteLine records read back field by field with Input.
            ' Timing lines hold name and value. Digitize and display box lines hold index, name
            ' and value. Display info lines hold box, display, name and value. The readers expect
            ' these field counts in this section order, so a load must use the same section flags
            ' as the save that wrote the file. A section that is in the file but skipped on load
            ' would be read by the next section's reader.
            FileOpen(fileNum, data_Filepath & "\Internal.iNt", OpenMode.Input)
        End If
        If n_ATExit <> 0 Then
            Exit Sub
        End If

        '=======================================================================
        '  Timing Info:
        ' ScanTimes() {gNumScans, gPtsPerScan_nextDigi, gSampleRate_nextDigi,
        '                        gContinuousScans, gRun_EndUser_PostAcqAnalysis,
        '                        gRun_EndUser_SegmentProcessor }
        '=======================================================================
        If (isSave And doTimingInfo) Then
            ' Store digitization technique information; the flags as numbers (True is -1), since
            ' the loader reads every value of this section as a number.
            WriteLine(fileNum, "TimingParams_Start", 0)
            WriteLine(fileNum, "gNumScans", gNumScans)
            WriteLine(fileNum, "gPtsPerScan_nextDigi", gPtsPerScan_nextDigi)
            WriteLine(fileNum, "gSampleRate_nextDigi", gSampleRate_nextDigi)
            WriteLine(fileNum, "gContinuousScans", gContinuousScans)
            WriteLine(fileNum, "gProcessSegmentsInsteadOfScans", CShort(gProcessSegmentsInsteadOfScans))
            WriteLine(fileNum, "gRun_EndUser_PostAcqAnalysis", CShort(gRun_EndUser_PostAcqAnalysis))
            WriteLine(fileNum, "gRun_EndUser_SegmentProcessor", CShort(gRun_EndUser_SegmentProcessor))
            WriteLine(fileNum, "gCopyChannelsFromNetworkPage", CShort(gCopyChannelsFromNetworkPage))
            WriteLine(fileNum, "TimingParams_End", 0)

        Else
            ' If we are in the load part, then Interpret the timing lines
            If doTimingInfo Then
                ' The loop runs at least once and stops at the end marker or at end of file. An
                ' unknown name only adds to numExtraLines.
                Do
                    ' read in the field name
                    Input(fileNum, fieldName)
                    ' read in a double precision value
                    Input(fileNum, respNumber)
                    '
                    If StrComp(fieldName, "TimingParams_Start") = 0 Then
                        ' The start marker only needs to be consumed; its value is not used.

                    ElseIf StrComp(fieldName, "TimingParams_End") = 0 Then
                        Exit Do

                    ElseIf StrComp(fieldName, "gNumScans") = 0 Then
                        gNumScans = respNumber

                    ElseIf StrComp(fieldName, "gPtsPerScan_nextDigi") = 0 Then
                        gPtsPerScan_nextDigi = respNumber

                    ElseIf StrComp(fieldName, "gSampleRate_nextDigi") = 0 Then
                        gSampleRate_nextDigi = respNumber

                    ElseIf StrComp(fieldName, "gContinuousScans") = 0 Then
                        gContinuousScans = respNumber

                    ElseIf StrComp(fieldName, "gProcessSegmentsInsteadOfScans") = 0 Then
                        ' Stored as a flag: any nonzero value is true.
                        gProcessSegmentsInsteadOfScans = (respNumber <> 0)

                    ElseIf StrComp(fieldName, "gRun_EndUser_PostAcqAnalysis") = 0 Then
                        gRun_EndUser_PostAcqAnalysis = respNumber

                    ElseIf StrComp(fieldName, "gRun_EndUser_SegmentProcessor") = 0 Then
                        gRun_EndUser_SegmentProcessor = respNumber

                    ElseIf StrComp(fieldName, "gCopyChannelsFromNetworkPage") = 0 Then
                        gCopyChannelsFromNetworkPage = (respNumber <> 0)

                    Else
                        numExtraLines = numExtraLines + 1
                    End If
                Loop While Not EOF(fileNum)

                ' The settings are applied once, after the whole section is read, so timing lines
                ' may come in any order. gWaitTillDigitizationCompletes is not in the file and
                ' keeps its current value.
                DigitizeProcess_SetTimingParams(gPtsPerScan_nextDigi, gNumScans, gSampleRate_nextDigi, gContinuousScans, gProcessSegmentsInsteadOfScans, gRun_EndUser_PostAcqAnalysis, gRun_EndUser_SegmentProcessor, gCopyChannelsFromNetworkPage, gWaitTillDigitizationCompletes)
            End If
        End If

        '=======================================================================
        ' {netNum_, deviceNum_, moduleNum_, chanNum_} info about the Digitized Array
        '=======================================================================
        ' Digi [NetNum, device, module, channel, bNum, dNum, numValidPts, numBufferPts,
        '       ptsPerXunit, firstPt_Xunits, massageType, runEndUser_SegmentProcessor]
        '=======================================================================
        If (isSave And doDigitizeData) Then
            ' First Let's store the number of channels
            WriteLine(fileNum, 0, "DigitizeData_Start", gNumDigiCh)

            ' The channel count rides in the value field of the start line, with index 0. The
            ' loader resizes gDigiChan from it before any channel line.
            For Dchan = 0 To gNumDigiCh - 1
                '   Store {netNum_, deviceNum_, moduleNum_, chanNum_ } info now
                WriteLine(fileNum, Dchan, "netNum", gDigiChan(Dchan).netNum)
                WriteLine(fileNum, Dchan, "deviceNum", gDigiChan(Dchan).deviceNum)
                WriteLine(fileNum, Dchan, "moduleNum", gDigiChan(Dchan).moduleNum)
                WriteLine(fileNum, Dchan, "chanNum", gDigiChan(Dchan).chanNum)

                ' store the fields
                WriteLine(fileNum, Dchan, "bNum", gDigiChan(Dchan).bNum)
                WriteLine(fileNum, Dchan, "dNum", gDigiChan(Dchan).dNum)
                WriteLine(fileNum, Dchan, "numValidPts", gDigiChan(Dchan).dataArrayY.numValidPts)
                WriteLine(fileNum, Dchan, "numBufferPts", gDigiChan(Dchan).dataArrayY.numBufferPts)
                WriteLine(fileNum, Dchan, "ptsPerXunit", gDigiChan(Dchan).dataArrayY.ptsPerXunit)
                WriteLine(fileNum, Dchan, "firstPt_Xunits", gDigiChan(Dchan).dataArrayY.firstPt_Xunits)
                WriteLine(fileNum, Dchan, "massageType", gDigiChan(Dchan).massageType)
                WriteLine(fileNum, Dchan, "runD", gDigiChan(Dchan).runEndUser_SegmentProcessor)
            Next Dchan
            If n_ATExit <> 0 Then
                Exit Sub
            End If
            WriteLine(fileNum, 0, "DigitizeData_End", 0)

        Else
            ' If we are in the load part, then Interpret the data next
            If doDigitizeData Then
                Do
                    ' read in the Channel Number
                    Input(fileNum, Dchan)
                    ' read in the field name
                    Input(fileNum, fieldName)
                    ' read in a double precision value
                    Input(fileNum, respNumber)
                    ' resize the channel array to the number of channels in the file
                    If StrComp(fieldName, "DigitizeData_Start") = 0 Then
                        gNumDigiCh = respNumber
                        ' ReDim sets the upper bound, so a count of 3 gives elements 0 to 3, one
                        ' more than used. Preserve keeps the existing entries, so a channel field
                        ' absent from the file keeps its previous value.
                        ReDim Preserve gDigiChan(gNumDigiCh)
                    End If
                    ' if this Dchan is out of range, then handle that special error
                    If Dchan < 0 Or Dchan >= gNumDigiCh Then
                        ' The end marker is honored in both branches, so it stops the loop
                        ' whatever index it carries. Lines read before the start marker are
                        ' checked against the previous gNumDigiCh.
                        If StrComp(fieldName, "DigitizeData_End") = 0 Then
                            Exit Do
                        End If
                        ' With a count of zero, the start line itself lands here and is counted.
                        numExtraLines = numExtraLines + 1
                    Else
                        If StrComp(fieldName, "DigitizeData_End") = 0 Then
                            Exit Do
                        ElseIf StrComp(fieldName, "DigitizeData_Start") = 0 Then
                            ' The start marker carries nothing more to store.
                        ElseIf StrComp(fieldName, "netNum") = 0 Then
                            gDigiChan(Dchan).netNum = respNumber
                        ElseIf StrComp(fieldName, "deviceNum") = 0 Then
                            gDigiChan(Dchan).deviceNum = respNumber
                        ElseIf StrComp(fieldName, "moduleNum") = 0 Then
                            gDigiChan(Dchan).moduleNum = respNumber
                        ElseIf StrComp(fieldName, "chanNum") = 0 Then
                            gDigiChan(Dchan).chanNum = respNumber

                        ElseIf StrComp(fieldName, "bNum") = 0 Then
                            ' CShort rounds half to even, so 2.5 becomes 2. A value outside -32768
                            ' to 32767 raises an error that goes to the handler.
                            gDigiChan(Dchan).bNum = CShort(respNumber)
                        ElseIf StrComp(fieldName, "dNum") = 0 Then
                            gDigiChan(Dchan).dNum = CShort(respNumber)
                        ElseIf StrComp(fieldName, "numValidPts") = 0 Then
                            gDigiChan(Dchan).dataArrayY.numValidPts = respNumber
                        ElseIf StrComp(fieldName, "numBufferPts") = 0 Then
                            gDigiChan(Dchan).dataArrayY.numBufferPts = respNumber
                        ElseIf StrComp(fieldName, "ptsPerXunit") = 0 Then
                            gDigiChan(Dchan).dataArrayY.ptsPerXunit = respNumber
                        ElseIf StrComp(fieldName, "firstPt_Xunits") = 0 Then
                            gDigiChan(Dchan).dataArrayY.firstPt_Xunits = respNumber
                        ElseIf StrComp(fieldName, "massageType") = 0 Then
                            gDigiChan(Dchan).massageType = respNumber
                        ElseIf StrComp(fieldName, "runD") = 0 Then
                            gDigiChan(Dchan).runEndUser_SegmentProcessor = respNumber
                        Else
                            ' increment the number of extra Lines that we found
                            numExtraLines = numExtraLines + 1
                        End If
                    End If
                Loop While Not EOF(fileNum)
                ' load the channel addresses of the loaded channels
                For Dchan = 0 To gNumDigiCh - 1
                    ' chAddrDLL is not stored in the file. It is rebuilt for each channel from the
                    ' four loaded numbers.
                    LoadChannelAddress(gDigiChan(Dchan).chAddrDLL, gDigiChan(Dchan).netNum, gDigiChan(Dchan).deviceNum, gDigiChan(Dchan).moduleNum, gDigiChan(Dchan).chanNum)
                Next Dchan

                '  Next set the vB Array to the contents of the DLL array
                Digitize_Utilities.VbDataBuffers_CopyFromDLLDvrBuffers()
                '=============================================================================
                '  FINALLY, we can disable the Active Digitize channels
                '=============================================================================
                iNetError = DisableAllChannelsForDigitizing()
                If ErrorHere(iNetError, "ctd2") Then
                    Exit Sub
                End If

            End If
        End If

        '=======================================================================
        ' DisplayBox  [numDisp, hPos_scroll_lastValue, vPos_scroll_lastValue, autoAddPolicy]
        '=======================================================================
        If (isSave And doDisplayBoxInfo) Then
            ' The box count is written, but the loader does not resize gBox from it. Lines for
            ' boxes at or past the current gNumBoxes are counted as unrecognized.
            WriteLine(fileNum, 0, "DisplayBox_Start", gNumBoxes)
            For boxIndex = 0 To gNumBoxes - 1
                WriteLine(fileNum, boxIndex, "numDisp", gBox(boxIndex).numDisp)
                WriteLine(fileNum, boxIndex, "hPos_scroll_lastValue", gBox(boxIndex).hPos_scroll_lastValue)
                WriteLine(fileNum, boxIndex, "vPos_scroll_lastValue", gBox(boxIndex).vPos_scroll_lastValue)
                ' added to fix a problem with loading a save file with a different
                '  default autoAddPolicy
                WriteLine(fileNum, boxIndex, "autoAddPolicy", gBox(boxIndex).autoAddPolicy)
                If n_ATExit <> 0 Then
                    Exit Sub
                End If
            Next boxIndex
            WriteLine(fileNum, 0, "DisplayBox_End", 0)

        Else
            ' If we are in the load part, then Interpret the data next
            '=====================================================================
            If doDisplayBoxInfo Then
                Do
                    ' read in the Box Number
                    Input(fileNum, boxIndex)
                    ' read in the field name
                    Input(fileNum, fieldName)
                    ' read in a double precision value
                    Input(fileNum, respNumber)
                    ' if this box is out of range, then handle that special error
                    If boxIndex < 0 Or boxIndex >= gNumBoxes Then
                        ' The end marker is honored even with an out-of-range box, and the start
                        ' marker is never counted as unrecognized.
                        If StrComp(fieldName, "DisplayBox_End") = 0 Then
                            Exit Do
                        ElseIf StrComp(fieldName, "DisplayBox_Start") <> 0 Then
                            numExtraLines = numExtraLines + 1
                        End If
                    Else
                        If StrComp(fieldName, "DisplayBox_Start") = 0 Then
                            whichRecord = respNumber

                        ElseIf StrComp(fieldName, "DisplayBox_End") = 0 Then
                            Exit Do

                        ElseIf StrComp(fieldName, "numDisp") = 0 Then
                            ' numDisp is read but not applied to gBox. Displays are added in the
                            ' display info section as higher indexes appear.
                            numDisp_forTestingIfDisplayIncreases = respNumber

                        ElseIf StrComp(fieldName, "hPos_scroll_lastValue") = 0 Then
                            gBox(boxIndex).hPos_scroll_lastValue = respNumber

                        ElseIf StrComp(fieldName, "vPos_scroll_lastValue") = 0 Then
                            gBox(boxIndex).vPos_scroll_lastValue = respNumber

                        ElseIf StrComp(fieldName, "autoAddPolicy") = 0 Then
                            gBox(boxIndex).autoAddPolicy = respNumber
                        Else
                            ' This is a non-recognized case!
                            numExtraLines = numExtraLines + 1
                        End If
                    End If
                Loop While Not EOF(fileNum)
            End If
        End If

        '=======================================================================
        ' Stuff we need to save about each displayInfo() instance
        '=======================================================================
        ' DisplayInfo() [dispLeft_xEU, dispRight_xEU,
        '  dispTop_yEu, dispBot_yEu, showGrid, cNum, displayType]
        '=======================================================================
        If (isSave And doDisplayInfo) Then
            ' cycle through all of the display boxes
            WriteLine(fileNum, 0, 0, "DisplayInfo_Start", 0)
            ' Start and end lines carry box 0 and display 0 so that every line has four fields.
            For boxIndex = 0 To gNumBoxes - 1
                For i = 0 To gBox(boxIndex).numDisp - 1
                    WriteLine(fileNum, boxIndex, i, "left", gBox(boxIndex).disp(i).dispLeft_xEU)
                    WriteLine(fileNum, boxIndex, i, "right", gBox(boxIndex).disp(i).dispRight_xEU)
                    WriteLine(fileNum, boxIndex, i, "top", gBox(boxIndex).disp(i).dispTop_yEu)
                    WriteLine(fileNum, boxIndex, i, "bot", gBox(boxIndex).disp(i).dispBot_yEu)
                    WriteLine(fileNum, boxIndex, i, "showGrid", gBox(boxIndex).disp(i).showGrid)
                    WriteLine(fileNum, boxIndex, i, "cNum", gBox(boxIndex).disp(i).cNum)
                    WriteLine(fileNum, boxIndex, i, "displayType", gBox(boxIndex).disp(i).displayType)
                Next i
                If n_ATExit <> 0 Then
                    Exit Sub
                End If
            Next boxIndex
            WriteLine(fileNum, 0, 0, "DisplayInfo_End", 0)

        Else
            ' If we are in the load part, then Interpret the data next
            '=====================================================================
            If doDisplayInfo Then
                Do
                    ' read in the Box Number and the display index
                    Input(fileNum, boxIndex)
                    Input(fileNum, i)
                    ' read in the field name
                    Input(fileNum, fieldName)
                    ' read in a double precision value
                    Input(fileNum, respNumber)
                    ' if this display is out of range, then handle that special error
                    If boxIndex < 0 Or boxIndex >= gNumBoxes Or i < 0 Then
                        ' A display index past numDisp is not out of range here; it is handled
                        ' below by adding displays.
                        If StrComp(fieldName, "DisplayInfo_End") = 0 Then
                            Exit Do
                        ElseIf StrComp(fieldName, "DisplayInfo_Start") <> 0 Then
                            numExtraLines = numExtraLines + 1
                        End If
                    Else
                        ' first let's make sure that our displayInfo exists in the space indexed
                        '   by (boxIndex,i)
                        If i >= gBox(boxIndex).numDisp Then
                            ' This runs before the marker checks. The start and end lines carry
                            ' box 0 and display 0, so even they add a display to box 0 when it has
                            ' none.
                            ' we need to add another plot instance
                            Add_DigitizeChannels_To_OneBox(boxIndex, i, i, kYindexDisplay, g_form)
                            ' If the box still has no display at index i, EndProgram_iNet ends the
                            ' process and the load never returns.
                            If i >= gBox(boxIndex).numDisp Then
                                EndProgram_iNet("AddDisp Err")
                            End If
                        End If


                        If StrComp(fieldName, "DisplayInfo_Start") = 0 Then
                            ' The start marker carries nothing more to store.
                        ElseIf StrComp(fieldName, "DisplayInfo_End") = 0 Then
                            Exit Do
                        ElseIf StrComp(fieldName, "left") = 0 Then
                            gBox(boxIndex).disp(i).dispLeft_xEU = respNumber
                        ElseIf StrComp(fieldName, "right") = 0 Then
                            gBox(boxIndex).disp(i).dispRight_xEU = respNumber
                        ElseIf StrComp(fieldName, "top") = 0 Then
                            gBox(boxIndex).disp(i).dispTop_yEu = respNumber
                        ElseIf StrComp(fieldName, "bot") = 0 Then
                            gBox(boxIndex).disp(i).dispBot_yEu = respNumber
                        ElseIf StrComp(fieldName, "showGrid") = 0 Then
                            gBox(boxIndex).disp(i).showGrid = respNumber

                        ElseIf StrComp(fieldName, "cNum") = 0 Then
                            gBox(boxIndex).disp(i).cNum = respNumber
                        ElseIf StrComp(fieldName, "displayType") = 0 Then
                            gBox(boxIndex).disp(i).displayType = respNumber
                        Else
                            ' This is a non-recognized case!
                            numExtraLines = numExtraLines + 1
                        End If
                    End If
                Loop While Not EOF(fileNum)
            End If

        End If

        ' The file is closed before the end user data step.
        FileClose(fileNum)
        If n_ATExit <> 0 Then
            Exit Sub
        End If


        '=======================================================================
        ' FINALLY, Load/Save of the end user information
        '=======================================================================
        If saveLoadEndUserData Then
            ' Receives the folder the driver reported and the same save or load value.
            gEndUser_CLASS.EndUser_SaveLoadResults(data_Filepath, saveOrLoad)
        End If

        ' IF we are not loading displayInfo data then we
        '   want to do traditional Reset and Redraw
        If (Not isSave And doDisplayInfo) Then
            ' Runs only for a load with display info, so the loaded display settings are shown.
            Reset_Controls_AllBoxes(reset_hScaleToInternalValues Or reset_ptsPerHscale Or reset_vScaleToInternalValues, g_form)
            Redraw_AllBoxes(g_form)
        End If

        ' return data quality warning messages
        If (numExtraLines > 0) And reportOnUnrecognizedLines Then
            ' Unrecognized names and out-of-range indexes from every section add to this count.
            MsgBox("We hit " & Str(numExtraLines) & " lines of unrecognized data.")
        End If
        Exit Sub

CatchFileOpenSaveErrors_here:
        FileClose(fileNum)
        If n_ATExit = 0 Then
            MsgBox(Err.Description)
        Else
            MsgBox("We hit an error during file I/O.")
        End If
    End Sub
    '
    '=====================================================================================
    '  PRINT_TO_LISTBOX subrs
    '=====================================================================================
    '
    ' Here's a global variable to this module.  It is used to define which listBox
    '   the printToListBox() 's are going to be displayed in.

    Public gPrint_to_ListBox_ListBox As System.Windows.Forms.ListBox = Nothing

    Public Sub Setup_ListBox(ByRef Print_to_ListBox_ListBox As System.Windows.Forms.ListBox)
        gPrint_to_ListBox_ListBox = Print_to_ListBox_ListBox
    End Sub

    ''' <summary>
    ''' Appends one item and scrolls so the last item is visible. Setup_ListBox must be called
    ''' first; otherwise only a message box appears and the text is dropped.
    ''' </summary>
    Public Sub Print_to_ListBox(ByVal newRowStr As String)
        Dim total_num_rows_visibleInListBox As Integer
        If IsNothing(gPrint_to_ListBox_ListBox) Then
            MsgBox("You need to call Setup_ListBox() before calling Print_to_ListBox()")
        Else    ' otherwise, let's try to print our calibConversioTable_ListBox
            ' add a single line to the bottom of the gPrint_to_ListBox_ListBox object in form
            gPrint_to_ListBox_ListBox.Items.Add(newRowStr)
            ' and make sure the last row is visible
            Dim newVisibleListBoxTopRow As Integer

            total_num_rows_visibleInListBox = gPrint_to_ListBox_ListBox.Items.Count
            ' Rows that fit are Height / ItemHeight minus a half, rounded to an Integer. A
            ' 100-pixel box with 13-pixel items gives 7.69 - 0.5 = 7.19, so 7 rows.
            newVisibleListBoxTopRow = -0.5 + gPrint_to_ListBox_ListBox.Height / gPrint_to_ListBox_ListBox.ItemHeight

            ' The list scrolls only when the newest item is below the visible rows. With 20 items,
            ' 7 visible rows and TopIndex 0, TopIndex becomes 13 and items 13 to 19 show.
            If gPrint_to_ListBox_ListBox.TopIndex + newVisibleListBoxTopRow < total_num_rows_visibleInListBox Then
                gPrint_to_ListBox_ListBox.TopIndex = total_num_rows_visibleInListBox - newVisibleListBoxTopRow
            End If
        End If
    End Sub

    '
    '=====================================================================================
    '  PRINT_TO_TEXT_BOX subrs
    '=====================================================================================
    '
    ' Here's a global variable to this module.  It is used to define which textBox
    '   the printToTextBox() 's are going to be displayed in.

    Public gPrint_to_TextBox_TextBox As System.Windows.Forms.TextBox = Nothing
    Public Sub Setup_TextBox(ByRef Print_to_TextBox_TextBox As System.Windows.Forms.TextBox)
        gPrint_to_TextBox_TextBox = Print_to_TextBox_TextBox
    End Sub
    ''' <summary>
    ''' gReturnStr is added after the text, so each call ends its own line.
    ''' </summary>
    Public Sub Print_to_TextBox(ByVal newRowStr As String)
        If IsNothing(gPrint_to_TextBox_TextBox) Then
            MsgBox("You need to call Setup_TextBox() before calling Print_to_TextBox()")
        Else    ' otherwise, let's try to print our calibConversioTable_TextBox
            ' add a single line to the bottom of the gPrint_to_TextBox_TextBox object in form
            gPrint_to_TextBox_TextBox.AppendText(newRowStr & gReturnStr)
        End If
    End Sub

    '------------------------------------------------------------------------------
    '   OPEN_NET_WINDOW()
    '------------------------------------------------------------------------------
    Public Sub Open_instruNet_Window_VB(ByVal iNetWindowType As Short)
        Dim netNumP_ As Short
        Dim deviceNumP_ As Short
        Dim moduleNumP_ As Short
        Dim chanNumP_ As Short
        Dim settingGpP_ As Short
        Dim fieldNumP_ As Short
        Dim userPressedOkP_ As Short


        ' The values the window returns through the ByRef arguments are discarded, so callers get
        ' nothing back.
        Open_instruNet_Window(iNetWindowType, netNumP_, deviceNumP_, moduleNumP_, chanNumP_, settingGpP_, fieldNumP_, userPressedOkP_)
    End Sub


    ''' <summary>
    ''' A nonzero code first shows the driver alert. Then, if message is not empty, a second box
    ''' shows the message prefixed by "We hit an error at ".
    ''' </summary>
    Function ErrorHere(ByVal errorCode As Short, ByVal message As String) As Short
        If errorCode Then
            ErrorHere = errorCode
            AlertOnError(errorCode)
            If Len(message) Then
                message = "We hit an error at " & message
                MsgBox(message)
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the help text, which ships beside the program, in the text window.
    ''' </summary>
    Public Sub iNet_OpenTextWindow_instrunet_vb_help()
        TextWindow.DefInstance.OpenTextWindow(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Working with Visual BASIC .Net.txt"), "VB Help", 0)
    End Sub

    ' This Subroutine is called once per application to Load the iNet32.DLL
    Sub Initialize_instruNet_interface()
        'UPGRADE_NOTE: Value of static variable initHasBeenCalledBefore_withUpdtConfigSettings was changed from True to False.
        Static initHasBeenCalledBefore_withUpdtConfigSettings As Short = 0

        ' The Static flag keeps its value across calls, so the driver is loaded once per process
        ' and later calls do nothing.
        If initHasBeenCalledBefore_withUpdtConfigSettings = 0 Then
            initHasBeenCalledBefore_withUpdtConfigSettings = 1
            '  Here's a command that initializes the iNetDLL:
            Load_instruNet_Driver_VB()
        End If
    End Sub

    ''' <summary>
    ''' Any demoPolicy value other than the two jump constants leaves demo mode off. The buffers and
    ''' displays are initialized after the demo decision.
    ''' </summary>
    Public Sub Initialize_instruNet_MAIN(ByRef endUser_Class As EndUser_Window, ByRef endUser_form As System.Windows.Forms.Form, ByVal demoPolicy As Short)

        '-------------------------
        '  INITIALIZE The INET Interface
        '-------------------------
        ' Initialize The Application
        Initialize_instruNet_interface()

        ' set the Global Flag about Simulating Hardware or not for the Acquisition Routines
        gSimulatingHardware = False

        '-------------------------
        '  Jump into demo mode if requested
        '-------------------------
        If demoPolicy = wJumpIntoRightNow Then
            ' Demo mode is set without probing for hardware. gNumNetworks is forced to 1 so later
            ' code sees one network.
            Set_iNet_Demo_Mode(1)
            gSimulatingHardware = True

            ' temporarily set the net number to be one if
            '  we are simulating hardware
            gNumNetworks = 1

        ElseIf demoPolicy = wJumpIntoDemoModeIfNoDeviceExists Then
            Dim m_deviceExists As Short
            m_deviceExists = 0
            ' if (1) our our max net number is 1 or more and
            '    (2) we are able to find a device at netnumber 1
            ' then we assume we can record from an acutal device and we need
            '  not jump into demo mode
            If gNumNetworks >= 1 Then
                ' Only network 1 is probed; devices on other networks do not count. gNumNetworks
                ' comes from the driver load above, so that load must come first.
                If GET_NUMBER_OF_DEVICES(1) >= 1 Then
                    ' This is -1 so that Not m_deviceExists is 0. With 1, Not 1 would be -2, which
                    ' is still true, and demo mode would start even though a device was found.
                    m_deviceExists = -1
                End If
            End If
            If Not m_deviceExists Then
                Set_iNet_Demo_Mode(1)
                gSimulatingHardware = True

                ' temporarily set the net number to be one if
                '  we are simulating hardware
                gNumNetworks = 1
            End If
        End If

        '-------------------------
        '  Initialize the values of the digitize buffers
        '-------------------------
        Call Digitize_Initialize()


        '=========== DISPLAY INITS ======================================
        Call Initialize_instruNet_Displays(endUser_Class, endUser_form)
    End Sub


    ''' <summary>
    ''' Always returns 0. The four numbers for the message are read back from chAddrDLL. Str puts a
    ''' space before non-negative numbers, so {1,0,1,3} shows as "{ 1,  0,  1,  3}".
    ''' </summary>
    Public Function NotifyWeCannotLocateThisChannel(ByRef chAddrDLL As chAddrP) As Short
        Dim netNumP_, deviceNumP_, moduleNumP_, chanNumP_ As Short
        NotifyWeCannotLocateThisChannel = 0
        Dim msg As String
        Call GetChannelAddress(chAddrDLL, netNumP_, deviceNumP_, moduleNumP_, chanNumP_)
        msg = "We cannot locate channel {"
        msg = msg & Str(netNumP_) & ", "
        msg = msg & Str(deviceNumP_) & ", "
        msg = msg & Str(moduleNumP_) & ", "
        msg = msg & Str(chanNumP_) & "}.  "
        msg = msg & "Do you think the device is connected?"
        MsgBox(msg)
    End Function


    ' This subroutine ends the program and unloads all the forms.
    Sub EndProgram_iNet(ByVal message As String)

        ' if a message is given, then tell the user why
        '   the program is ending.

        If Len(message) Then
            message = "We are ending the program because " & message
            MsgBox(message)
        End If


        ' dispose the digitize process timer so no more
        '    digitize processing is done
        If Not (IsNothing(gDigitizeProcessTimer)) Then
            ' The timer goes first so no digitize tick calls into the driver after the driver
            ' memory is released below. End then stops the process, so no caller resumes after
            ' EndProgram_iNet.
            gDigitizeProcessTimer.Dispose()
            gDigitizeProcessTimer = Nothing
        End If

        ' This Subroutine shuts down the instruNet Driver
        '  and closes the driver buffers
        CloseDriverAndReleaseDriverRam()

        ' This Subroutine shuts down the Display Information
        '  and decouples the smaller instruNet Forms
        Close_instruNet_Displays()

        ' This is the end of the program
        End
    End Sub


    Sub Load_instruNet_Driver_VB()


        Dim retCode As Short

        ' The resetOneNetwork input variable is set to go to page 1 only.  If it were set
        ' to zero, then it would load the instruNet Driver for all networks.  Since we only
        ' have one net, our application program only has to worry about a single network.
        Dim resetOneNetwork, driverIsInstalledOK As Short


        resetOneNetwork = 1


        ' The driverIsInstalledOK is a logic value which gives whether or not the driver
        '  has been setup properly.
        driverIsInstalledOK = 1

        '  Here's a command that initializes the iNetDLL:
        retCode = Load_instruNet_Driver(resetOneNetwork, driverIsInstalledOK, gNumNetworks)

        ' A nonzero return code, or driverIsInstalledOK left at 0, ends the program.
        ' driverIsInstalledOK starts at 1, so only the driver can clear it.
        If Not retCode = 0 Or driverIsInstalledOK = 0 Then
            EndProgram_iNet("Cannot Load instruNet Driver (is file 'iNet32.dll' not installed?).")
        End If

        ' True stored in a Short becomes -1.
        giNetDLLIsLoaded = True

    End Sub

End Module
