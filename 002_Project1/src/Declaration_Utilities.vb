' Declares the shared numeric vocabulary for talking to the iNet drivers, plus two structures that
' carry a channel address and a sample buffer. The named codes cover setting groups, driver
' intentions, data types, error codes, window and button codes, field numbers with their popup
' values, user-interface kinds and byte offsets. The byte offsets describe a block that holds the
' four address bytes, a setting group and field number, an intention, an argument type, an error
' word, pointers and a key. A request to a driver places an intention code there, and the driver
' reports back through the error word with one of the iNetErr codes. The structures pair a chAddr
' channel address with a DataArrayType buffer whose Single array can be pinned through a GCHandle,
' so that a fixed address can be handed to native code.
Imports System.Runtime.InteropServices

'This file created: 4/2/2010
''' <summary>
''' Module members are visible throughout the namespace without qualification, so renaming or
''' removing a constant breaks every unqualified use.
''' </summary>
Module Declaration_Utilities

'******* iNet broadcast constants
    Public Const iNetTrue As Short = 1
    ''' <summary>
    ''' These flags are Short 1 and 0 rather than Boolean. CShort(True) evaluates to -1 in VB, so
    ''' converting a Boolean does not yield iNetTrue; compare against these constants, or test for
    ''' nonzero.
    ''' </summary>
    Public Const iNetFalse As Short = 0

'*** use these to indicate which setting group the user wants to deal with
    Public Const sgt_noneFound As Short = -1
    ''' <summary>
    ''' Every setting-group code is negative, which keeps it apart from the positive, 1-based
    ''' numbering that begins at settingNum_1stSetting. Taken together, -1 through -21 are each used
    ''' exactly once. The first two read as lookup outcomes rather than groups, so the groups alone
    ''' span -3 down to -21.
    ''' </summary>
    Public Const sgt_UnRecognizedType As Short = -2
    Public Const sgt_VinHardware As Short = -3
    Public Const sgt_VinConstants As Short = -4
    Public Const sgt_Mod100DinDout As Short = -5
    Public Const sgt_General As Short = -6
    Public Const sgt_Display As Short = -7
    ''' <summary>
    ''' Mapping takes -20 even though it sits between Display (-7) and LowPass (-8). Code must
    ''' therefore never assume that source order matches numeric order, or that a run of groups is
    ''' contiguous.
    ''' </summary>
    Public Const sgt_Mapping As Short = -20
    Public Const sgt_LowPass As Short = -8
    Public Const sgt_HighPass As Short = -9
    Public Const sgt_BandPass As Short = -10
    Public Const sgt_BandStop As Short = -11
    Public Const sgt_Timing As Short = -12
    Public Const sgt_Trigger As Short = -13
    Public Const sgt_Timer As Short = -14
    Public Const sgt_DriverRamBuffer As Short = -15
    Public Const sgt_UserRamBuffer As Short = -16
    Public Const sgt_File As Short = -17
    Public Const sgt_RecordOptions As Short = -18
    Public Const sgt_MasterDirectory As Short = -19
    ''' <summary>
    ''' At -21, CalOptions is the lowest value in this set. A new group has to pick a number that no
    ''' other code here already uses.
    ''' </summary>
    Public Const sgt_CalOptions As Short = -21

'**** We convey to our drivers, via L1_iNetDriverHook,
'**** what action they are supposed to take.
    Public Const intention_getValue As Short = 1
    ''' <summary>
    ''' Intention codes fall into three bands: 1 to 9 for per-field value and metadata queries, 4000
    ''' and 4005 for the two special actions, and 8000 upward for system-level requests. Every value
    ''' here is distinct except the pair that shares 8033.
    ''' </summary>
    Public Const intention_setValue As Short = 2
    Public Const intention_getNameStr As Short = 3
    Public Const intention_getMaxValue As Short = 4
    Public Const intention_getMinValue As Short = 5
    Public Const intention_getUserInterfaceType As Short = 6
    Public Const intention_getDefaultValue As Short = 7
    Public Const intention_nativeStorageType As Short = 8
    Public Const intention_getValueAndPullData As Short = 9
    ''' <summary>
    ''' The value 4000 lies well clear of both the 1-to-9 field band and the 8000s, so a driver can
    ''' recognise it without overlapping either band.
    ''' </summary>
    Public Const intention_doNothing As Short = 4000
    Public Const intention_DisableAllChannelDigitizing As Short = 4005
    ''' <summary>
    ''' These three form a set, clear and query trio on consecutive values 8000 to 8002.
    ''' </summary>
    Public Const intention_ShowAlertOnError As Short = 8000
    Public Const intention_NoShowAlertOnError As Short = 8001
    Public Const intention_GetShowAlertOnErrorStatus As Short = 8002
    ''' <summary>
    ''' The six existence checks run 8003 to 8008 in address order: network, device, module,
    ''' channel, setting, field. This order matches the address levels in chAddr and in the byte
    ''' offsets below.
    ''' </summary>
    Public Const intention_ThisExists_Network As Short = 8003
    Public Const intention_ThisExists_Device As Short = 8004
    Public Const intention_ThisExists_Module As Short = 8005
    Public Const intention_ThisExists_Channel As Short = 8006
    Public Const intention_ThisExists_Setting As Short = 8007
    Public Const intention_ThisExists_Field As Short = 8008
    ''' <summary>
    ''' The count queries run 8009 to 8014 in the same network-to-field order as the existence
    ''' checks. That makes the count code equal to the matching existence code plus 6, for example
    ''' Channel 8006 + 6 = 8012. No code here uses 8015 or 8016.
    ''' </summary>
    Public Const intention_GetNumNetworks As Short = 8009
    Public Const intention_GetNumDevices As Short = 8010
    Public Const intention_GetNumModules As Short = 8011
    Public Const intention_GetNumChannels As Short = 8012
    Public Const intention_GetNumSettings As Short = 8013
    Public Const intention_GetNumFields As Short = 8014
    ''' <summary>
    ''' The user-interface and popup queries occupy 8017 to 8020. The popup count (8018) comes just
    ''' before the popup string array (8019).
    ''' </summary>
    Public Const intention_Get_UI_Catagory As Short = 8017
    Public Const intention_Get_NumPopupItems As Short = 8018
    Public Const intention_Get_PopupStringArray As Short = 8019
    Public Const intention_Get_AddrNamesStringArray As Short = 8020
    Public Const intention_GetChannelDirection As Short = 8021
    ''' <summary>
    ''' These three consecutive codes, 8022 to 8024, all concern network state handled through a
    ''' handle.
    ''' </summary>
    Public Const intention_getHandleToNetworkState As Short = 8022
    Public Const intention_setNetworkStateWithHandle As Short = 8023
    Public Const intention_disposeOfNetworkState As Short = 8024
    ''' <summary>
    ''' The values in this block are not sorted: 8028 is followed by 8044, which comes before 8031.
    ''' Any new intention must be checked against the whole list for collisions, not just its
    ''' neighbours.
    ''' </summary>
    Public Const intention_serviceAllDigitizeBuffers As Short = 8028
    Public Const intention_SetUpDigitization As Short = 8044
    Public Const intention_showProbeDialog_Full As Short = 8031
    Public Const intention_showProbeDialog_ChannelAddrOnl As Short = 8032
    Public Const intention_showProbeDialog_FieldAddrOnl As Short = 8033
    ''' <summary>
    ''' This name carries the same value, 8033, as intention_showProbeDialog_FieldAddrOnl. A
    ''' comparison against either name matches the same request.
    ''' </summary>
    Public Const intention_showProbeDialog_FieldAddrOnly As Short = 8033
    Public Const intention_showProbeDialog_fixedChanAddr As Short = 8034
    Public Const intention_showProbeDialog_fixedChanAddrAndSettingGp As Short = 8035
    ''' <summary>
    ''' The values 8040 to 8042 are consecutive, and the lock and unlock pair uses 8041 and 8042.
    ''' </summary>
    Public Const intention_Set_gClickOnThisWindowToQuitiNet As Short = 8040
    Public Const intention_lockInternalMemory As Short = 8041
    Public Const intention_unlockInternalMemory As Short = 8042
    ''' <summary>
    ''' SetDemoMode's value 8037 falls numerically between 8035 and 8040, even though it is declared
    ''' last.
    ''' </summary>
    Public Const intention_SetDemoMode As Short = 8037


'****** These are the iNet data types ******
    Public Const iNetDT_INT16 As Short = 0       '16 bit integer in native format
    Public Const iNetDT_INT16bus As Short = 1    '16 bit number in 6xxx network format
    Public Const iNetDT_UINT16 As Short = 2      '16 bit number in native format
    Public Const iNetDT_INT32 As Short = 3       '32 bit number in native format
    Public Const iNetDT_UINT32 As Short = 4      '32 bit number in native format
    Public Const iNetDT_FLT32 As Short = 5       'IEEE 4 bytes, 8 bits of exp, 24 bits of mantissa (int 1)
    Public Const iNetDT_Double As Short = 6      'double, native mac number
    Public Const iNetDT_INT16comp As Short = 7   '2 bytes, most significant byte first
    ''' <summary>
    ''' The length byte counts against the 15-byte total, so this type holds at most 14 characters.
    ''' </summary>
    Public Const iNetDT_P_Str15 As Short = 8     'pascal string, first byte = length, <= 15 bytes total
    Public Const iNetDT_P_Str255 As Short = 9    'pascal string, first byte = length, <= 255 bytes total
    ''' <summary>
    ''' The terminating zero byte counts against the 15 bytes, so this type also holds at most 14
    ''' characters.
    ''' </summary>
    Public Const iNetDT_C_Str15 As Short = 10    'c string, zero at end, <= 15 bytes total
    Public Const iNetDT_C_Str255 As Short = 11   'c string, zero at end, <= 255 bytes total
    ''' <summary>
    ''' This bit sits above every base type. A read-only FLT32 field is stored as 128 Or 5 = 133.
    ''' </summary>
    Public Const iNetDT_READ_ONLY_BIT As Short = 128
    Public Const iNetDataType_MIN As Short = 0
    Public Const iNetDataType_MAX As Short = 11
    ''' <summary>
    ''' ANDing with 127 clears only the read-only bit, so 133 And 127 = 5 gives back FLT32. The
    ''' result should then fall within the 0-to-11 range checked by MIN and MAX.
    ''' </summary>
    Public Const iNetDataType_MASK As Short = 127  'not &H80

'**** iNet Error code enums (from gc.c) ****
    Public Const iNetErr_None As Short = 0
    Public Const iNetErr_General As Short = 1
    Public Const iNetErr_ControllerNotInitialized As Short = 2
    Public Const iNetErr_InitializationFailed As Short = 3
    Public Const iNetErr_DeviceNumOutOfRange As Short = 4
    Public Const iNetErr_ChannelNumOutOfRange As Short = 5
    Public Const iNetErr_FieldNumOutOfRange As Short = 6
    Public Const iNetErr_ControllerNotFound As Short = 7
    Public Const iNetErr_FieldDoesNotExist As Short = 8
    Public Const iNetErr_BadfieldNativeDataType As Short = 9
    Public Const iNetErr_BadFieldReadType As Short = 10
    Public Const iNetErr_TimeoutAtReadBegin As Short = 11
    Public Const iNetErr_TimeoutAtWaitForReadDone As Short = 12
    Public Const iNetErr_ControllerIsInWeeds As Short = 13
    Public Const iNetErr_illegalDataType As Short = 14
    Public Const iNetErr_FailedCopyDataTest As Short = 15
    Public Const iNetErr_CompressorHitError As Short = 16
    Public Const iNetErr_FailedRamTest As Short = 17
    Public Const iNetErr_RanOutOfMemory As Short = 18
    Public Const iNetErr_AlertFailed As Short = 19
    Public Const iNetErr_CtrlrRomNotBooting As Short = 20
    Public Const iNetErr_CtrlrRamNotBooting As Short = 21
    Public Const iNetErr_DriverDownloadFailed As Short = 22
    Public Const iNetErr_CtrlrRWTestFailed As Short = 23
    Public Const iNetErr_InterfaceBlockTestFailed As Short = 24
    Public Const iNetErr_IncCounterTestFailed As Short = 25
    Public Const iNetErr_EchoCmdToStatusTestFailed As Short = 26
    Public Const iNetErr_ControllerBootTestFailed As Short = 27
    Public Const iNetErr_ControlleFailedToBoot As Short = 28
    Public Const iNetErr_ControllerCmdFailed As Short = 29
    Public Const iNetErr_GUI As Short = 30
    Public Const iNetErr_QSPI_Busy As Short = 31
    Public Const iNetErr_QSPI_Halted As Short = 32
    Public Const iNetErr_QSPI_ArgOutOfRange As Short = 33
    Public Const iNetErr_QSPI_TimeOutErr As Short = 34
    Public Const iNetErr_FlakyNetwork As Short = 35
    Public Const iNetErr_CouldNotLocateDriverFile As Short = 36
    Public Const iNetErr_netNumOutOfRange As Short = 37
    Public Const iNetErr_SettingGroupNumOutOfRange As Short = 38
    Public Const iNetErr_UnitTypeOutOfRange As Short = 39
    Public Const iNetErr_DriverDidNotSetErrCode As Short = 40
    Public Const iNetErr_SettingGroupTypeOutOfRange As Short = 41
    Public Const iNetErr_ModuleNumOutOfRange As Short = 42
    Public Const iNetErr_IntentionNumOutOfRange As Short = 43
    Public Const iNetErr_ReadOnlyField As Short = 44
    Public Const iNetErr_WriteOnlyField As Short = 45
    Public Const iNetErr_FieldValueOutOfRange As Short = 46
    Public Const iNetErr_ArgTypeOutOfRange As Short = 47
    Public Const iNetErr_BadKeyInFieldHierarchy As Short = 48
    Public Const iNetErr_Max_LT_MinInFieldHierarchy As Short = 49
    Public Const iNetErr_HierarchyFieldDataInTrouble As Short = 50
    Public Const iNetErr_ChannelNameInvalid As Short = 51
    Public Const iNetErr_tempUnits_outOfRange As Short = 52
    Public Const iNetErr_sensorType_outOfRange As Short = 53
    Public Const iNetErr_CircBufErr As Short = 54
    Public Const iNetErr_DataBufferOverflow As Short = 55
    Public Const iNetErr_PulledTooMuchOnLastPull As Short = 56
    ''' <summary>
    ''' These filter-design errors lack the iNetErr_ prefix but occupy 57 to 66 inside the same
    ''' numeric sequence. Code that looks up or ranges over error numbers will include them.
    ''' </summary>
    Public Const ERequired_fbx_DCIIR As Short = 57
    Public Const EFreqTooLarge_fx_DCIIR As Short = 58
    Public Const EFreqsNotAscending_DCIIR As Short = 59
    Public Const ERequired_fx_DCIIR As Short = 60
    Public Const ERequired_adelx_DCIIR As Short = 61
    Public Const EInvalidArg_DCIIR As Short = 62
    Public Const EOrderTooHigh_DCIIR As Short = 63
    Public Const EEven_ndeg_DCIIR As Short = 64
    Public Const EOrderTooLow_DCIIR As Short = 65
    Public Const EActualOrder_DCIIR As Short = 66
    Public Const iNetErr_InterfaceCompiledBadly As Short = 67
    Public Const iNetErr_BadInterfaceKey As Short = 68
    Public Const iNetErr_BadAddrPassedToDriver As Short = 69
    Public Const iNetErr_BadStaticVarInDriver As Short = 70
    Public Const iNetErr_BadIntegerMathInDriver As Short = 71
    Public Const iNetErr_BadChannelType As Short = 72
    Public Const iNetErr_CppCompilerDidBad As Short = 73
    Public Const iNetErr_MemMngr_Failed As Short = 74
    Public Const iNetErr_Toolbox_Failed As Short = 75
    Public Const iNetErr_CrtRect_Failed As Short = 76
    Public Const iNetErr_DlogCode_Failed As Short = 77
    Public Const iNetErr_DrvrNeedsFpu_Failed As Short = 78
    Public Const iNetErr_iirCode_Failed As Short = 79
    Public Const iNetErr_sprintf_Failed As Short = 80
    Public Const iNetErr_DigitizeInit As Short = 81
    Public Const iNetErr_SPE_off As Short = 82
    Public Const iNetErr_Halt_on As Short = 83
    Public Const iNetErr_CPTQP_failed_to_clr As Short = 84
    Public Const iNetErr_qspiBusyBeforeDigitize As Short = 85
    Public Const iNetErr_weAbortedEarly As Short = 86
    Public Const iNetErr_CtlrIsBusyDoingSomething As Short = 87
    Public Const iNetErr_CtrlDidNotFinishCmd As Short = 88
    Public Const iNetErr_CodeGenSegmentError As Short = 89
    Public Const iNetErr_CPTQP_is_Bad As Short = 90
    Public Const iNetErr_CompilerErr As Short = 91
    Public Const iNetErr_DrvrOrUserBufferOverflow As Short = 92
    Public Const iNetErr_NonCompatible_OS As Short = 93
    Public Const iNetErr_badChanPtsPerScan As Short = 94
    ''' <summary>
    ''' Base and End enclose 10000 to 10255, a span of exactly 256 codes. Both fit in a Short, whose
    ''' maximum is 32767.
    ''' </summary>
    Public Const iNetErr_StatusRegBase As Short = 10000
    Public Const iNetErr_StatusRegEnd As Short = 10255
    ''' <summary>
    ''' The negative band runs from -32000 to -1, with OsBase at -16000 partway through. Any
    ''' negative error value therefore falls in this band, apart from -32768 to -32001.
    ''' </summary>
    Public Const iNetErr_OsRegMin As Short = -32000
    Public Const iNetErr_OsBase As Short = -16000
    Public Const iNetErr_OsRegMax As Short = -1

'*********** errors for the ioSubNet io subroutine *************
    Public Const ioSubNetErr_None As Short = 0
    Public Const ioSubNetErr_BadLastRAMAddr As Short = 1
    Public Const ioSubNetErr_BadBaseAddr As Short = 2
    Public Const ioSubNetErr_FirstRamAddrBad As Short = 3
    Public Const ioSubNetErr_FailedFloatTest As Short = 4
    Public Const ioSubNetErr_DataLinesBad As Short = 5
    Public Const ioSubNetErr_AddrLinesBad As Short = 6
    Public Const ioSubNetErr_QuickIOtestFailed As Short = 7

    ''' <summary>
    ''' The beep signals use 3 through 7, and no value here is below 3.
    ''' </summary>
    Public Const beepSignal_OS_Version_too_old As Short = 3
    Public Const beepSignal_NUM_BEEPS_IF_NO_DRIVER_FILE As Short = 4
    Public Const beepSignal_CouldNotShowAn_Alert As Short = 5
    Public Const beepSignal_PopupTrouble As Short = 6
    Public Const beepSignal_CouldNotLoadRsrc As Short = 7

'********** These specify which type of controller (gc) *************
    Public Const ctlr_NotIdentified As Short = 0
    Public Const ctlr_Nubus As Short = &H1234
    Public Const ctlr_PCI As Short = &H1235
    Public Const ctlr_Ext_ISA As Short = &H1236
    Public Const ctlr_PCMCIA As Short = &H1237

'********** These set the maxima and minima of consts (gc) *************
    Public Const MAX_NUM_settinggroup_PER_CHANNEL As Short = 32
    Public Const MIN_NUM_settinggroup_PER_CHANNEL As Short = 1
    Public Const MAX_NUM_CHANNELS_PER_MODULE As Short = 32
    Public Const MIN_NUM_CHANNELS_PER_MODULE As Short = 1
    Public Const MAX_NUM_MODULES_PER_DEVICE As Short = 16
    Public Const MIN_NUM_MODULES_PER_DEVICE As Short = 1
    Public Const MAX_NUM_DEVICES_PER_NETWORK As Short = 32
    Public Const MIN_NUM_DEVICES_PER_NETWORK As Short = 1

'***********  constants that refer to the controller, not a network attached to it ****************
    Public Const cltrNum_DRIVER As Short = 0
    Public Const cltrNum_NONE As Short = -1      '01/03/10

'***********  Network number constants ****************
    Public Const FIRST_NETWORK As Short = 1
    Public Const MAX_NUM_NETWORKS As Short = 16
    Public Const netNum_DRIVER As Short = 0
    Public Const netNum_1stController As Short = 1
    ''' <summary>
    ''' This constant shares the value -1 with cltrNum_NONE, so a received -1 matches both names.
    ''' </summary>
    Public Const cltrNum_AllControllers As Short = -1

'***********  device number constants ****************
    Public Const deviceNum_CONTROLLER As Short = 0
    Public Const deviceNum_1stDevice As Short = 1

'***********  module number constants ****************
    Public Const moduleNum_1stModule As Short = 1

'***********  channel number constants ****************
    Public Const chanNum_1stChannel As Short = 1

'***********  setting number constants ****************
    Public Const settingNum_1stSetting As Short = 1

'***********  channel number constants ****************
    Public Const fieldNum_1stField As Short = 1

'***********  Which type is this processor anyway? *******************
    Public Const bigEndian_ion As Short = 0
    Public Const littleEndian_ion As Short = 1
    Public Const THIS_COMPILERS_ENDIAN_MODE As Short = littleEndian_ion

'**** These are the "codes" used by iNetOpenWindow to figure out which dialog to deal with
    Public Const iNetCM_OpenWindow_Record As Short = 1
    Public Const iNetCM_OpenWindow_Network As Short = 2
    Public Const iNetCM_OpenWindow_Test As Short = 3
    Public Const iNetCM_OpenWindow_Service As Short = 4
    Public Const iNetCM_OpenWindow_ChanSelection As Short = 5
    Public Const iNetCM_OpenWindow_FieldSelection As Short = 6
    Public Const iNetCM_OpenWindow_OneFieldSet As Short = 7
    Public Const iNetCM_OpenWindow_AllFieldSets As Short = 8
    Public Const iNetCM_OpenWindow_RecTiming As Short = 9
    Public Const iNetCM_OpenWindow_RecTrigger As Short = 10
    Public Const iNetCM_OpenWindow_RecOptions As Short = 11
    Public Const iNetCM_OpenWindow_RecFile As Short = 12
    Public Const iNetCM_OpenWindow_SimpleTiming As Short = 13
    Public Const iNetCM_OpenWindow_CalOptions As Short = 14

'**** These are the "codes" used by iNetButtonPress ****
    Public Const iNetCM_BtnPress_Record_Start As Short = 1
    Public Const iNetCM_BtnPress_Record_Stop As Short = 2
    Public Const iNetCM_BtnPress_Record_Open As Short = 3
    Public Const iNetCM_BtnPress_Record_Save As Short = 4
    Public Const iNetCM_BtnPress_Record_Options As Short = 5
    Public Const iNetCM_BtnPress_Record_Timing As Short = 6
    Public Const iNetCM_BtnPress_Record_Trigger As Short = 7
    Public Const iNetCM_BtnPress_Record_Probe As Short = 8
    Public Const iNetCM_BtnPress_Network_Restore As Short = 9
    Public Const iNetCM_BtnPress_Network_Store As Short = 10
    Public Const iNetCM_BtnPress_Network_Open As Short = 11
    Public Const iNetCM_BtnPress_Network_Save As Short = 12
    Public Const iNetCM_BtnPress_Network_Clear As Short = 13
    Public Const iNetCM_BtnPress_Network_Reset As Short = 14
    Public Const iNetCM_BtnPress_Test_Search As Short = 15
    Public Const iNetCM_BtnPress_Test_Test As Short = 16
    Public Const iNetCM_BtnPress_Test_BigTest As Short = 17
    Public Const iNetCM_BtnPress_Test_Open As Short = 18
    Public Const iNetCM_BtnPress_Test_SaveAs As Short = 19
    Public Const iNetCM_BtnPress_Test_Clear As Short = 20
    Public Const iNetCM_BtnPress_Record_Directory As Short = 21
    Public Const iNetCM_BtnPress_Network_Recal As Short = 22
    Public Const iNetCM_BtnPress_Record_Setup As Short = 23
    ''' <summary>
    ''' The value 32 is declared here but is numerically higher than Basic_Execute (24) and the
    ''' codes that follow it. Check the whole list before adding a new code.
    ''' </summary>
    Public Const iNetCM_BtnPress_Record_Print As Short = 32
    Public Const iNetCM_BtnPress_Test_Print As Short = 33
    Public Const iNetCM_BtnPress_Basic_Print As Short = 34
    Public Const iNetCM_BtnPress_Basic_Execute As Short = 24
    Public Const iNetCM_BtnPress_Basic_Stop As Short = 25
    Public Const iNetCM_BtnPress_Basic_Open As Short = 26
    Public Const iNetCM_BtnPress_Basic_Save As Short = 27
    Public Const iNetCM_BtnPress_Basic_SaveAs As Short = 28
    Public Const iNetCM_BtnPress_Basic_Clear As Short = 29
    Public Const iNetCM_BtnPress_Record_CalOptions As Short = 30
    Public Const iNetCM_BtnPress_Test_Report As Short = 31

'*******************************************************************************
'********************** These are field numbers and vals for DRIVER ************
'*******************************************************************************

    Public Const driver_ChanNum_OpenWindow As Short = 1
    Public Const driver_ChanNum_PushButton As Short = 2
    Public Const driver_ChanNum_RecordOptions As Short = 3


'*******************************************************************************
'********************** These are field numbers and vals for VIN  ************
'*******************************************************************************

    Public Const fldNum_Vin_sensorType As Short = 1
    Public Const fldNum_Vin_wiring As Short = 2
    Public Const fldNum_Vin_AnaLpFltr_Hz As Short = 3
    Public Const fldNum_Vin_ad_IntegrateSecs As Short = 4
    Public Const fldNum_Vin_ad_VmaxRange As Short = 5

    ''' <summary>
    ''' The sensor types run 1 through 15. The eight thermocouple kinds are consecutive from 6 to
    ''' 13, so a range test of 6 to 13 picks out any thermocouple.
    ''' </summary>
    Public Const ion_SensorType_Voltage As Short = 1
    Public Const ion_SensorType_Current As Short = 2
    Public Const ion_SensorType_Resistance As Short = 3
    Public Const ion_SensorType_StrainGauge As Short = 4
    Public Const ion_SensorType_RTD As Short = 5
    Public Const ion_SensorType_TC_J As Short = 6
    Public Const ion_SensorType_TC_K As Short = 7
    Public Const ion_SensorType_TC_T As Short = 8
    Public Const ion_SensorType_TC_E As Short = 9
    Public Const ion_SensorType_TC_R As Short = 10
    Public Const ion_SensorType_TC_S As Short = 11
    Public Const ion_SensorType_TC_B As Short = 12
    Public Const ion_SensorType_TC_N As Short = 13
    Public Const ion_SensorType_Thermister As Short = 14
    Public Const ion_SensorType_Digital As Short = 15

    ''' <summary>
    ''' The wiring choices are numbered 1 through 11 with no gaps, and 0 is not a wiring value.
    ''' </summary>
    Public Const ion_Wiring_Differential As Short = 1
    Public Const ion_Wiring_SingleEnded As Short = 2 '-------------- signal line is grounded at module
    Public Const ion_Wiring_Shunt_Resistor As Short = 3
    Public Const ion_Wiring_Voltage_Divider As Short = 4
    Public Const ion_Wiring_Bridge As Short = 5
    Public Const ion_Wiring_Q_Bridge_Bend As Short = 6
    Public Const ion_Wiring_H_Bridge_Bend As Short = 7
    Public Const ion_Wiring_H_Bridge_Axial As Short = 8
    Public Const ion_Wiring_F_Bridge_Bend_I As Short = 9
    Public Const ion_Wiring_F_Bridge_Axial_I As Short = 10
    Public Const ion_Wiring_F_Bridge_Axial_II As Short = 11

    ''' <summary>
    ''' Popup choices are 1-based and carry MIN, MAX and DEF. A value is valid from 1 to 3, and the
    ''' default of 1 selects the Off entry.
    ''' </summary>
    Public Const ion_AD_AnaLpFltr_Pop_Off As Short = 1
    Public Const ion_AD_AnaLpFltr_Pop_40Hz As Short = 2
    Public Const ion_AD_AnaLpFltr_Pop_4KHz As Short = 3
    Public Const ion_AD_AnaLpFltr_Pop_MIN As Short = 1
    Public Const ion_AD_AnaLpFltr_Pop_MAX As Short = 3
    Public Const ion_AD_AnaLpFltr_Pop_DEF As Short = 1

    ''' <summary>
    ''' The range popup accepts 1 through 4, and its default of 1 selects the 5V entry.
    ''' </summary>
    Public Const ion_AD_RangePop_5V As Short = 1
    Public Const ion_AD_RangePop_0_625V As Short = 2
    Public Const ion_AD_RangePop_0_078V As Short = 3
    Public Const ion_AD_RangePop_0_010V As Short = 4
    Public Const ion_AD_RangePop_MIN As Short = 1
    Public Const ion_AD_RangePop_MAX As Short = 4
    Public Const ion_AD_RangePop_DEF As Short = 1

    '*******************************************************************************
    '********************** These are field numbers and vals for "VinCon" **********
    '*******************************************************************************
    Public Const fldNum_VinCon_Ro As Short = 1
    Public Const fldNum_VinCon_Rshunt As Short = 2
    Public Const fldNum_VinCon_Vexcitation As Short = 3
    Public Const fldNum_VinCon_Vinit As Short = 4
    Public Const fldNum_VinCon_alpha As Short = 5
    Public Const fldNum_VinCon_delta As Short = 6
    Public Const fldNum_VinCon_GF As Short = 7
    Public Const fldNum_VinCon_v_Poisson As Short = 8

    '*******************************************************************************
    '********************** These are field numbers and vals for "controller" ******
    '*******************************************************************************
    Public Const controller_ChanNum_Ch1_Dio As Short = 1
    Public Const controller_ChanNum_Ch2_Dio As Short = 2
    Public Const controller_ChanNum_Ch3_Dio As Short = 3
    Public Const controller_ChanNum_Ch4_Dio As Short = 4
    Public Const controller_ChanNum_Ch5_Dio As Short = 5
    Public Const controller_ChanNum_Ch6_Dio As Short = 6
    Public Const controller_ChanNum_Ch7_Dio As Short = 7
    Public Const controller_ChanNum_Ch8_Dio As Short = 8
    Public Const controller_ChanNum_Ch9_Dio As Short = 9
    Public Const controller_ChanNum_C10_Dio As Short = 10
    Public Const controller_ChanNum_C11_Time As Short = 11
    Public Const controller_ChanNum_C12_Digitizer As Short = 12

    '############# min and max for channel numbers
    Public Const controller_Channels_Numbers_MIN As Short = 1
    Public Const controller_Channels_Numbers_MAX As Short = 12

    '*******************************************************************************
    '********************** These are field numbers and vals for "General" ******
    '*******************************************************************************

    Public Const fldNum_General_valueEU As Short = 1
    Public Const fldNum_General_unitsLabel As Short = 2
    Public Const fldNum_General_userName As Short = 3
    Public Const fldNum_General_ad_sampleRateMult As Short = 4
    Public Const fldNum_General_chanName As Short = 5

    '*******************************************************************************
    '********************** These are field numbers and vals for "Display" ******
    '*******************************************************************************

    Public Const fldNum_Display_dispOnOff As Short = 1
    Public Const fldNum_Display_dispMaxEU As Short = 2
    Public Const fldNum_Display_dispMinEU As Short = 3

    '*******************************************************************************
    '********************** These are field numbers and vals for "Mapping" ******
    '*******************************************************************************
    Public Const fldNum_Mapping_internal1 As Short = 1
    Public Const fldNum_Mapping_external1 As Short = 2
    Public Const fldNum_Mapping_internal2 As Short = 3
    Public Const fldNum_Mapping_external2 As Short = 4
    Public Const fldNum_Mapping_scale As Short = 5
    Public Const fldNum_Mapping_offset As Short = 6

    '*******************************************************************************
    '****************** These are field numbers and vals for "DigitalFilter" ******
    '*******************************************************************************
    Public Const fldNum_DigitalFilter_filterMethod As Short = 1
    Public Const fldNum_DigitalFilter_passBand_Ripple_dB As Short = 2
    Public Const fldNum_DigitalFilter_stopBand_Attn_dB As Short = 3
    Public Const fldNum_DigitalFilter_filterOrder As Short = 4
    Public Const fldNum_DigitalFilter_passband1_Hz As Short = 5
    Public Const fldNum_DigitalFilter_stopband1_Hz As Short = 6
    Public Const fldNum_DigitalFilter_passband2_Hz As Short = 7
    Public Const fldNum_DigitalFilter_stopband2_Hz As Short = 8

    ''' <summary>
    ''' Filter methods are numbered 1 to 5, and "off" is 1, not 0. A zero test will therefore not
    ''' detect a disabled filter.
    ''' </summary>
    Public Const FILTEROFF_DCIIR As Short = 1
    Public Const ELLIPTIC_DCIIR As Short = 2
    Public Const CHEBYSHEV_P_DCIIR As Short = 3
    Public Const CHEBYSHEV_S_DCIIR As Short = 4
    Public Const BUTTERWORTH_DCIIR As Short = 5

    '*******************************************************************************
    '********************** These are field numbers and vals for "RecordOptions" ***
    '*******************************************************************************
    Public Const fldNum_RecordOptions_hScale As Short = 1
    Public Const fldNum_RecordOptions_hPosition As Short = 2
    Public Const fldNum_RecordOptions_plotLinesDots As Short = 3
    Public Const fldNum_RecordOptions_gridOnOff As Short = 4
    Public Const fldNum_RecordOptions_maxPtsPerPix As Short = 5
    Public Const fldNum_RecordOptions_saveData As Short = 6
    Public Const fldNum_RecordOptions_overflowAlert As Short = 7

    ''' <summary>
    ''' The save-data choices are numbered 1 to 4, and Off is 1.
    ''' </summary>
    Public Const ion_gSaveDataPopup_Off As Short = 1
    Public Const ion_gSaveDataPopup_ToRamBuffer As Short = 2
    Public Const ion_gSaveDataPopup_ToDisk As Short = 3
    Public Const ion_gSaveDataPopup_UserControl As Short = 4

    '*******************************************************************************
    '********************** These are field numbers and vals for "File" ***
    '*******************************************************************************
    Public Const fldNum_File_FileOnOff As Short = 1
    Public Const fldNum_File_DigitizeOnOff As Short = 2
    Public Const fldNum_File_FileName As Short = 3
    Public Const fldNum_File_fileCmd As Short = 4
    Public Const fldNum_File_ScanNum As Short = 5
    Public Const fldNum_File_FirstPointNum As Short = 6
    Public Const fldNum_File_NumPts As Short = 7

    ''' <summary>
    ''' File commands run 1 to 6, and Off is 1 rather than 0.
    ''' </summary>
    Public Const fileCmd_Off As Short = 1
    Public Const fileCmd_FileToRamBuffer As Short = 2
    Public Const fileCmd_RamBufferToFile As Short = 3
    Public Const fileCmd_FileToUserBuffer As Short = 4
    Public Const fileCmd_UserBufferToFile As Short = 5
    Public Const fileCmd_Get_File_Info As Short = 6

    '*******************************************************************************
    '********************** These are field numbers and vals for "Directory" *******
    '*******************************************************************************
    Public Const fldNum_Directory_PathName As Short = 1
    Public Const fldNum_Directory_NewDirectoryName As Short = 2
    Public Const fldNum_Directory_SaveSettingsOnOff As Short = 3
    Public Const fldNum_Directory_LoadSettingsOnOff As Short = 4
    Public Const fldNum_Directory_FileType As Short = 5
    Public Const fldNum_Directory_dirCmd As Short = 6

    ''' <summary>
    ''' The new-directory-name choices are 1 and 2.
    ''' </summary>
    Public Const ndn_PromptUser As Short = 1
    Public Const ndn_AutoGenerate As Short = 2

    ''' <summary>
    ''' The file types are numbered 1 through 4.
    ''' </summary>
    Public Const ft_iNet_Binary As Short = 1
    Public Const ft_Text As Short = 2
    Public Const ft_TextMerge As Short = 3
    Public Const ft_BinaryMerge As Short = 4

    ''' <summary>
    ''' There are two directory commands, numbered 1 and 2.
    ''' </summary>
    Public Const dirCmd_CreateNewDirectory As Short = 1
    Public Const dirCmd_ShowDirectoryDlog As Short = 2

    '*******************************************************************************
    '********************** These are field numbers for "CalOptions" ***************
    '*******************************************************************************
    Public Const fldNum_CalOptions_CalBtn As Short = 1
    Public Const fldNum_CalOptions_CalOnStart As Short = 2
    Public Const fldNum_CalOptions_CalOnWarm As Short = 3
    Public Const fldNum_CalOptions_AutoCalRate As Short = 4

    ''' <summary>
    ''' The calibration button popup choices are numbered 1 to 4.
    ''' </summary>
    Public Const ion_gCalBtnPop_Measure As Short = 1
    Public Const ion_gCalBtnPop_BalGages As Short = 2
    Public Const ion_gCalBtnPop_BalBridges As Short = 3
    Public Const ion_gCalBtnPop_BalVdividers As Short = 4

    '*******************************************************************************
    '********************** These are field numbers for "UserBuffer" ***************
    '*******************************************************************************
    Public Const fldNum_UserBuffer_DigitizeOnOff As Short = 1
    Public Const fldNum_UserBuffer_UserBufferAddr As Short = 2
    Public Const fldNum_UserBuffer_UserPtrSizeInBytes As Short = 3
    Public Const fldNum_UserBuffer_ScanNumIn As Short = 4
    Public Const fldNum_UserBuffer_PtNumIn As Short = 5
    Public Const fldNum_UserBuffer_ScanNumOut As Short = 6
    Public Const fldNum_UserBuffer_PtNumOut As Short = 7

    '*******************************************************************************
    '********************** These are field numbers for "DvrBuffer" ****************
    '*******************************************************************************
    Public Const fldNum_DvrBuffer_DigitizeOnOff As Short = 1
    Public Const fldNum_DvrBuffer_BufferAddr As Short = 2
    Public Const fldNum_DvrBuffer_BufferAddrSizeInBytes As Short = 3
    Public Const fldNum_DvrBuffer_ScanNumIn As Short = 4
    Public Const fldNum_DvrBuffer_PtNumIn As Short = 5
    Public Const fldNum_DvrBuffer_ScanNumOut As Short = 6
    Public Const fldNum_DvrBuffer_PtNumOut As Short = 7

    '*******************************************************************************
    '********************** These are field numbers and vals for "Timing" **********
    '*******************************************************************************

    Public Const fldNum_Timing_digitizeOnOff As Short = 1
    Public Const fldNum_Timing_ptsPerScan As Short = 2
    Public Const fldNum_Timing_noOfScans As Short = 3
    Public Const fldNum_Timing_scanMode As Short = 4
    Public Const fldNum_Timing_sampleRate As Short = 5
    Public Const fldNum_Timing_minSecsBetweenTsfrs As Short = 6
    Public Const fldNum_Timing_network_bps As Short = 7
    Public Const fldNum_Timing_switching As Short = 8

    ''' <summary>
    ''' On is 1 and Off is 2, unlike iNetTrue (1) and iNetFalse (0). Testing an on/off popup value
    ''' for nonzero would read Off as on.
    ''' </summary>
    Public Const ion_gOnOffPopup_On As Short = 1 '------- use this one a lot !!
    Public Const ion_gOnOffPopup_Off As Short = 2 '------- use this one a lot !!
    Public Const ion_gLinesDots_Lines As Short = 1
    Public Const ion_gLinesDots_Dots As Short = 2

    '--------------------------------- scan mode is an oscilloscope or a strip chart
    Public Const ion_gScanModePopup_StripChart As Short = 1
    Public Const ion_gScanModePopup_Oscilloscope As Short = 2
    Public Const ion_gScanModePopup_OscilloQueued As Short = 3

    ''' <summary>
    ''' The switching choices are 1 and 2.
    ''' </summary>
    Public Const ion_gSwitchingPopup_Accurate As Short = 1
    Public Const ion_gSwitchingPopup_Fast As Short = 2

    '*******************************************************************************
    '********************** These are field numbers and vals for "Trigger" **********
    '*******************************************************************************

    Public Const fldNum_Trigger_triggerModePop As Short = 1
    Public Const fldNum_Trigger_thresholdEu As Short = 2
    Public Const fldNum_Trigger_slopeRisFalPop As Short = 3
    Public Const fldNum_Trigger_preTrigSec As Short = 4
    Public Const fldNum_Trigger_srcNet As Short = 5
    Public Const fldNum_Trigger_srcModule As Short = 6
    Public Const fldNum_Trigger_srcDevice As Short = 7
    Public Const fldNum_Trigger_srcChannel As Short = 8

    ''' <summary>
    ''' The trigger mode is valid from 1 to 3, and its default of 1 selects Off.
    ''' </summary>
    Public Const ion_TriggerMode_Off As Short = 1
    Public Const ion_TriggerMode_Auto As Short = 2
    Public Const ion_TriggerMode_Norm As Short = 3
    Public Const ion_TriggerModePopup_MIN As Short = 1
    Public Const ion_TriggerModePopup_MAX As Short = 3
    Public Const ion_TriggerModePopup_DEF As Short = 1

    ''' <summary>
    ''' The slope is valid as 1 or 2, and its default of 1 selects Rising.
    ''' </summary>
    Public Const ion_Rising As Short = 1
    Public Const ion_Falling As Short = 2
    Public Const ion_RiseFallPopup_MIN As Short = 1
    Public Const ion_RiseFallPopup_MAX As Short = 2
    Public Const ion_RiseFallPopup_DEF As Short = 1

    '*******************************************************************************
    '********************** These are field numbers and vals for "Timer" **********
    '*******************************************************************************

    Public Const fldNum_Timer_functionPop As Short = 1
    Public Const fldNum_Timer_clkTotalSecs As Short = 2 '---- used for clkOut
    Public Const fldNum_Timer_clkHiSecs As Short = 3 '-----  used for clkOut
    Public Const fldNum_Timer_measHiOrCyclePop As Short = 4
    Public Const fldNum_Timer_measResolutionPop As Short = 5
    Public Const fldNum_Timer_measNumPeriods As Short = 6
    Public Const fldNum_Timer_Mode As Short = 7

    ''' <summary>
    ''' The timer functions run 1 through 7 with no gaps.
    ''' </summary>
    Public Const ion_TimerFuncPopup_Din As Short = 1
    Public Const ion_TimerFuncPopup_Dout As Short = 2
    Public Const ion_TimerFuncPopup_ClkOut As Short = 3
    Public Const ion_TimerFuncPopup_PerMeas As Short = 4
    Public Const ion_TimerFuncPopup_CountPulses As Short = 5
    Public Const ion_TimerFuncPopup_FreqMeas As Short = 6
    Public Const ion_TimerFuncPopup_QuadMeas As Short = 7

    ''' <summary>
    ''' The timer modes run 1 through 4.
    ''' </summary>
    Public Const ion_TimerModePopup_WaitAndCont As Short = 1 '### used for onewdg
    Public Const ion_TimerModePopup_WaitAndReset As Short = 2 '### used for onewdg
    Public Const ion_TimerModePopup_NoWaitAndCont As Short = 3 '### used for onewdg
    Public Const ion_TimerModePopup_NoWaitAndReset As Short = 4 '### used for onewdg

    ''' <summary>
    ''' There are two measurement choices, 1 and 2.
    ''' </summary>
    Public Const ion_measHiOrCyclePop_CycleTime As Short = 1
    Public Const ion_measHiOrCyclePop_HighTime As Short = 2

    ''' <summary>
    ''' There are two resolution choices, 1 and 2.
    ''' </summary>
    Public Const ion_timeResolutionPop_quarterMicroSec As Short = 1
    Public Const ion_timeResolutionPop_eightMilliSec As Short = 2

    '*******************************************************************************
    '***** These are field numbers and vals for "Mod100DinDout" **********
    '*******************************************************************************
    Public Const fldNum_Mod100DinDout_dout As Short = 1

    ''' <summary>
    ''' The Mod100DinDout group has two fields, 1 and 2.
    ''' </summary>
    Public Const fldNum_Mod100DinDout_direction As Short = 2

    '*********************** UserInterface Types *******************************
    Public Const fuit_unknown As Short = 0
    Public Const fuit_editField_flt32 As Short = 1
    Public Const fuit_editField_double As Short = 2
    Public Const fuit_editField_int16 As Short = 3
    Public Const fuit_editField_int32 As Short = 4
    Public Const fuit_editField_uint32 As Short = 5
    Public Const fuit_editField_str15 As Short = 6
    Public Const fuit_editField_str255 As Short = 7
    ''' <summary>
    ''' The static-text band is 10 to 14. It has no double or str255 entry, unlike the edit-field
    ''' band.
    ''' </summary>
    Public Const fuit_staticText_flt32 As Short = 10
    Public Const fuit_staticText_int16 As Short = 11
    Public Const fuit_staticText_int32 As Short = 12
    Public Const fuit_staticText_uint32 As Short = 13
    Public Const fuit_staticText_str15 As Short = 14
    ''' <summary>
    ''' Every popup kind falls within 20 to 42, so a check of 20 or above is enough to identify a
    ''' popup.
    ''' </summary>
    Public Const fuit_popup_Mod100analogLpFltrPop As Short = 20
    Public Const fuit_popup_Mod100rangePop As Short = 21
    Public Const fuit_popup_Mod100sensorPosTypePop As Short = 22
    Public Const fuit_popup_Mod100sensorNegTypePop As Short = 23
    Public Const fuit_popup_Mod100WiringPosTypePop As Short = 24
    Public Const fuit_popup_Mod100WiringNegTypePop As Short = 25
    Public Const fuit_popup_continuousOnOff As Short = 26
    Public Const fuit_popup_saveData As Short = 27
    Public Const fuit_popup_OnOff As Short = 28
    Public Const fuit_popup_LinesDots As Short = 29
    Public Const fuit_popup_triggerMode As Short = 30
    Public Const fuit_popup_riseFall As Short = 31
    Public Const fuit_popup_timerFunction As Short = 32
    Public Const fuit_popup_measHiOrCycle As Short = 33
    Public Const fuit_popup_measResolution As Short = 34
    Public Const fuit_popup_filterMethod As Short = 35
    Public Const fuit_popup_DirCmd As Short = 36
    Public Const fuit_popup_FileType As Short = 37
    Public Const fuit_popup_NewDirName As Short = 38
    Public Const fuit_popup_FileCmd As Short = 39
    Public Const fuit_popup_PushButton As Short = 40
    Public Const fuit_popup_OpenWindow As Short = 41
    Public Const fuit_popup_switching As Short = 42

    '********************** GUI Object Types ******************************
    '################### used for iNetSetGuiType and iNetGetGuiType
    Public Const ion_NotDefined As Short = 0
    Public Const ion_Button As Short = 1
    Public Const ion_CheckBox As Short = 2
    Public Const ion_RadioBtn As Short = 3
    Public Const ion_StaticText As Short = 4
    Public Const ion_EditText As Short = 5
    Public Const ion_UserItem As Short = 6
    Public Const ion_Icon As Short = 7
    Public Const ion_Picture As Short = 8
    Public Const ion_Control As Short = 9

    '********************** byte offsets ********************************
    Public Const netNum_OFFSET As Short = 0
    Public Const deviceNum_OFFSET As Short = 1
    Public Const moduleNum_OFFSET As Short = 2
    Public Const chanNum_OFFSET As Short = 3
    Public Const settingGroupNum_OFFSET As Short = 4
    Public Const fieldNum_OFFSET As Short = 6
    Public Const intention_OFFSET As Short = 8
    ''' <summary>
    ''' The argument type starts at 10 and the error word at 14, which gives the argument type 4
    ''' bytes and the error 2 bytes.
    ''' </summary>
    Public Const argType_OFFSET As Short = 10
    Public Const error_OFFSET As Short = 14
    Public Const ptrToArg_OFFSET As Short = 16
    ''' <summary>
    ''' The slots A through F are 4 bytes apart, running from 20 to 40.
    ''' </summary>
    Public Const A_OFFSET As Short = 20
    Public Const B_OFFSET As Short = 24
    Public Const C_OFFSET As Short = 28
    Public Const D_OFFSET As Short = 32
    Public Const E_OFFSET As Short = 36
    Public Const F_OFFSET As Short = 40
    ''' <summary>
    ''' The pointer slots continue at 4-byte spacing from 44 to 64.
    ''' </summary>
    Public Const netP_OFFSET As Short = 44
    Public Const interfaceBlockP_OFFSET As Short = 48
    Public Const deviceGlobalsP_OFFSET As Short = 52
    Public Const moduleGlobalsP_OFFSET As Short = 56
    Public Const channelGlobalsP_OFFSET As Short = 60
    Public Const settingGroup__P_OFFSET As Short = 64
    ''' <summary>
    ''' The setting group type occupies 2 bytes, from 68 up to the key at 70.
    ''' </summary>
    Public Const settingGroupType_OFFSET As Short = 68
    Public Const key_OFFSET As Short = 70

    '********************** address type ********************************
    Structure chAddrP

    ''' <summary>
    ''' An Integer occupies 4 bytes, the same count as the four address bytes declared in chAddr.
    ''' </summary>
    Public iNetAddress As Integer '--------- 4 bytes email: 07/16/05

    End Structure

    ''' <summary>
    ''' chAddr is a structure, so assigning it copies every field. Changing a copy's numbers leaves
    ''' the original unchanged.
    ''' </summary>
    Structure chAddr
        Public chAddrDLL As chAddrP
        ''' <summary>
        ''' Byte fields hold 0 to 255, which covers every maximum above: 16 networks, 32 devices, 16
        ''' modules and 32 channels.
        ''' </summary>
        Public netNum As Byte '------------ net id number  for the network attached to this module
        Public deviceNum As Byte '------------ device number
        Public moduleNum As Byte '------------ module number
        Public chanNum As Byte '------------ channel number
        ''' <summary>
        ''' Both box and display use -1 for none, so valid indices are non-negative.
        ''' </summary>
        Public bNum As Short '------------ display box this channel is drawn in, -1 for none
        Public dNum As Short '------------ display within that box, -1 for none
        ''' <summary>
        ''' The nested structure is copied along with chAddr, but its data array is a reference. Two
        ''' copies therefore share the same sample array.
        ''' </summary>
        Public dataArrayY As DataArrayType

        '######################################### email: 12/21/06
        Public massageType As Short
        Public runEndUser_SegmentProcessor As Short
    End Structure
    '********************** Used to send data into the driver *************************
    '####### Modified for 64 bit compatibility
    Structure DataArrayType
        ''' <summary>
        ''' Arrays are reference types. A copy of this structure points at the same Single array,
        ''' not at a duplicate.
        ''' </summary>
        Public data() As Single '-------- third datatype (6/18/01)
        ''' <summary>
        ''' Valid and buffer point counts are kept separately from data.Length. The structure itself
        ''' enforces no relation among the three.
        ''' </summary>
        Public numValidPts As Integer
        Public numBufferPts As Integer
        Public ptsPerXunit As Double
        Public firstPt_Xunits As Double
        ''' <summary>
        ''' GCHandle is a value type, so a copied structure carries the same handle. Freeing it
        ''' through one copy leaves the other holding a handle that is no longer allocated.
        ''' </summary>
        Public gcHandle As GCHandle   'an object used to pin the array with the data. 
        ''' <summary>
        ''' This stores the pinned address in a 32-bit Integer. The address is only meaningful while
        ''' the array stays pinned.
        ''' </summary>
        Public pinnedAddress As Integer 'the memory address of the pinned array (data)
        ''' <summary>
        ''' This flag records whether gcHandle currently pins the array, so code can check it before
        ''' freeing the handle or pinning again.
        ''' </summary>
        Public arrayIsPinned As Boolean
    End Structure

End Module
