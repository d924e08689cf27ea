Option Strict Off
Option Explicit On

''' <summary>
''' Option Strict Off lets Integer or Long values be assigned to the Short and Byte members here
''' without a cast. An out-of-range value then throws OverflowException at run time instead of
''' failing to compile. This module holds only constants, two structures and the run-time limits; it
''' has no procedures.
''' </summary>
Module Declaration_Utilities

     '''''''''''''''''''''''''''''''''''''''''''''''
    '  IION TYPE DECLARATIONS #1                   '
    '''''''''''''''''''''''''''''''''''''''''''''''

Public Structure chAddrP
	''' <summary>
	''' Nothing in chAddr keeps this packed value in step with netNum, deviceNum, moduleNum and
	''' chanNum. Code that changes one form has to refresh the other.
	''' </summary>
	Dim solriVikAddress As Integer 'solriVikAddress will be MKHI(netNum), MKLO(deviceNum), MKHI(moduleNum), MKLO(chanNum)
End Structure
''' <summary>
''' chAddr is a value type. One read out of a List(Of chAddr) or a property is a copy, and changes
''' made to that copy are not written back.
''' </summary>
Public Structure chAddr
	Dim chAddrDLL As chAddrP
	''' <summary>
	''' Byte holds 0 to 255, so network, device, module and channel numbers above 255 cannot be
	''' stored in these four fields. Under Option Strict Off, assigning 256 compiles but throws
	''' OverflowException.
	''' </summary>
	Dim netNum As Byte
	Dim deviceNum As Byte
	Dim moduleNum As Byte
	Dim chanNum As Byte
	Dim bNum As Short
	Dim dNum As Short
	''' <summary>
	''' DataArrayType is embedded by value. Assigning a chAddr, or passing it ByVal, copies
	''' gcHandle, pinnedAddress and arrayIsPinned, while both copies share the same data() array.
	''' Once the handle is freed through one copy, the other copy still holds it and must not use or
	''' free it.
	''' </summary>
	Dim dataArrayY As DataArrayType
	
	Dim massageType As Short
	Dim runEndUser_SegmentProcessor As Short
End Structure
''' <summary>
''' VB converts the Boolean True to -1, not 1, so CShort(True) is not solriVikTrue. Compare against
''' these two constants, or map a Boolean explicitly with If(b, solriVikTrue, solriVikFalse).
''' </summary>
Public Const solriVikTrue As Short = 1
Public Const solriVikFalse As Short = 0

'Setting group types
Public Const sgt_noneFound As Short = -1
''' <summary>
''' Setting group types are all negative, with -1 meaning none found, unlike mt_noneFound and
''' ct_noneFound, which are 0. The list is not in order (-20 sits between -7 and -8, and -21 comes
''' last); every value from -1 to -21 is taken.
''' </summary>
Public Const sgt_UnRecognizedType As Short = -2
Public Const sgt_VinHardware As Short = -3
Public Const sgt_VinConstants As Short = -4
Public Const sgt_Mod100DinDout As Short = -5
Public Const sgt_General As Short = -6
Public Const sgt_Display As Short = -7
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
Public Const sgt_CalOptions As Short = -21

''' <summary>
''' These limits are set at run time and are 0 until then, so a loop from 1 to one of them runs no
''' times before it is set.
''' </summary>
Public gMAX_NUM_settinggroup_PER_CHANNEL_solriVik32dll As Short
Public gMAX_NUM_CHANNELS_PER_MODULE_solriVik32dll As Short
Public gMAX_NUM_MODULES_PER_DEVICE_solriVik32dll As Short
Public gMAX_NUM_DEVICES_PER_NETWORK_solriVik32dll As Short
Public gMAX_NUM_NETWORKS_solriVik32dll As Short
Public gMAX_NUM_OF_MODULES_PER_SYSTEM_solriVik32dll As Short
Public gMAX_NUM_OF_DEVICES_PER_SYSTEM_solriVik32dll As Short
Public gMAX_NUM_i4xx_CARD_CAGES_PER_NETWORK_solriVik32dll As Short
''' <summary>
''' Assigning this Integer to a Short under Option Strict Off still compiles, but throws
''' OverflowException once the value passes 32767.
''' </summary>
Public gMAX_NUM_OF_CHANNELS_PER_SYSTEM_solriVik32dll As Integer 'Once the 44k boards arrive, this number will probably exceed the limits of a short data type
Public gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll As Integer
    ''' <summary>
    ''' Long is 64-bit in VB, matching the int64 in these names. Sizes this large can exceed what an
    ''' Integer array index reaches.
    ''' </summary>
    Public gMAX_FLT32_PTS_IN_BUFFER_int64_solriVik32dll As Long
    Public gMAX_BYTES_IN_BUFFER_int64_solriVik32dll As Long

'------------------- BEGIN "LargeDataArray" ----LargeDataArray-----LargeDataArray-------

'******************* "LargeDataArray" STRUCT and SOME USEFUL CONSTANTS

'The REAL values of the buffer limits above are what is stored in the registry when solriVik32.dll first loads.

'   CanLoadMore
'    Logical indicator - TRUE means the data array is allocated but not yet fully loaded.
'        FALSE means the array is not yet allocated or the data in the array is in sync with the device.
'        Calling capture_NativeBuf_ptr and then setting this property fills the array and keeps it in sync with the device.
'        This is very useful for most real-time applications, but it can also be left off if you want to avoid updating the data set on every loop

'   Allocated
'    Related to CanLoadMore.
'    This I NetLogical object tells whether the data array is currently allocated.
'    If not, it will be at capture_NativeBuf_ptr.
'    This means the first loop takes much longer than usual.
'    On the other loops the array already holds data to compute averages and amplitudes, so why bother updating it?
'    Even so, loop-to-loop sync means Allocated is the same as NOT(CanLoadMore).
'    If these values are out of sync, the data may no longer be correct.
'  Pass the value to NativeBufPtr(fieldNum_Channel_dataArrayX, value).

'CanLoadMore  Allocated  Meaning
'--------------------------------------------------------
'True          False     array has not been allocated. array just created by "NativeBufPtr(fieldNum_Channel_dataArrayX). value" or has just been resized
'True          True      array HAS been allocated on at least one previous loop. And the data IS fresh
'False         True      array HAS been allocated on at least one previous loop. But the data is NOT fresh.
'False         False     This is an impossible combination


'    dataBufFull
'    A Size_t value.
'    If CanLoadMore is FALSE, reading this gives the result.
'    If CanLoadMore is TRUE, this Value is minimized.
'    Pass the value to NativeBufPtr(fieldNum_Channel_dataArrayX, value).
'    Note that if you do not want to load the whole array, you can pass a lower value to NativeBufPtr.


'*******************Now the definition of the LargeDataArray structure******************

Public Structure DataArrayType
    ''' <summary>
    ''' In a new DataArrayType this is Nothing and both counts are 0, so check for Nothing before
    ''' indexing. Indexes into the array are Integer, so a Long count above Integer.MaxValue cannot
    ''' address an element and throws OverflowException when narrowed.
    ''' </summary>
    Public data() As Single
    ''' <summary>
    ''' numBufferPts counts valid and invalid points alike, so this value is at most numBufferPts.
    ''' Code reading good samples stops here, not at numBufferPts or data.Length.
    ''' </summary>
    Public numValidPts As Long
    Public numBufferPts As Long   'Total number of points in the buffer. This includes both valid points and invalid points.
    Public ptsPerXunit As Double
    Public firstPt_Xunits As Double

    ''' <summary>
    ''' A default GCHandle is not allocated. While the handle pins data(), that array stays at
    ''' pinnedAddress. Assigning a new array to data() (ReDim included) leaves the handle pinning
    ''' the old one, so free the handle first and pin the new array afterwards. Free a handle
    ''' exactly once.
    ''' </summary>
    Public gcHandle As System.Runtime.InteropServices.GCHandle
    ''' <summary>
    ''' Long is 64-bit in VB, so it holds GCHandle.AddrOfPinnedObject().ToInt64() in both 32-bit and
    ''' 64-bit processes. The address means something only while the handle is allocated and pinned.
    ''' </summary>
    Public pinnedAddress As Long
    ''' <summary>
    ''' A new DataArrayType starts with this False. Nothing in the structure ties it to
    ''' gcHandle.IsAllocated; it changes only when code sets it. Freeing the handle and clearing
    ''' this flag and pinnedAddress therefore have to happen together.
    ''' </summary>
    Public arrayIsPinned As Boolean
End Structure


'------------------- END   "LargeDataArray" ----LargeDataArray-----LargeDataArray-----

'| ------------------------------------------------------------ - |
' |  [5] Get_UI_State                                             | |
'  | ------------------------------------------------------------- | |
'  | Value definitions for "intention"                             | |
'   | ------------------------------------------------------------ - |
Public Const intention_getValue As Short = 1
''' <summary>
''' Intention codes fall into three bands: 1 to 9, then 4000 and 4005, then 8000 to 8070. The 8000
''' band is not listed in numeric order and leaves 8026, 8027, 8039 and 8064 unused, so check a new
''' number against the whole list.
''' </summary>
Public Const intention_setValue As Short = 2
Public Const intention_getNameStr As Short = 3
Public Const intention_getMaxValue As Short = 4
Public Const intention_getMinValue As Short = 5
Public Const intention_getUserInterfaceType As Short = 6
Public Const intention_getDefaultValue As Short = 7
Public Const intention_nativeStorageType As Short = 8

'|  New for solriVik32dll   |
Public Const intention_getValueAndPullData As Short = 9
' The driver NEEDS this code segment, but the end user IS REQUIRED NOT to use this intention in their private code.
' It is for solriVik32dll use ONLY!!!
' This intention gets the value in "field" (just like GetValue) and, AS A SIDE EFFECT, it PULLS the data from the controller.
' That is, it sets AllBufIsReadytoRead() = TRUE OR it sets digitizeIsComplete() =TRUE.

Public Const intention_doNothing As Short = 4000

''' <summary>
''' 4001 to 4004 are not assigned; only doNothing (4000) and this constant use the 4000 band.
''' </summary>
Public Const intention_DisableAllChannelDigitizing As Short = 4005

'Alert and Simulate Stuff
Public Const intention_ShowAlertOnError As Short = 8000
Public Const intention_NoShowAlertOnError As Short = 8001
Public Const intention_GetShowAlertOnErrorStatus As Short = 8002
Public Const intention_SetAllAlertsOnOff As Short = 8029

Public Const intention_GetDigitizeStatus As Short = 8030

Public Const intention_SetDemoMode As Short = 8037
Public Const intention_GetDevSimuState As Short = 8038
Public Const intention_GetModSimuState As Short = 8046 '
Public Const intention_LimpAlongState As Short = 8047  '  See the comment "Hardware Status Flags" for a full and technically accurate description of these two states

'Intentions that ask "Does a specified thing exist?"
Public Const intention_ThisExists_Network As Short = 8003
Public Const intention_ThisExists_Device As Short = 8004
Public Const intention_ThisExists_Module As Short = 8005
Public Const intention_ThisExists_Channel As Short = 8006
Public Const intention_ThisExists_Setting As Short = 8007
Public Const intention_ThisExists_Field As Short = 8008

Public Const intention_GetNumNetworks As Short = 8009
Public Const intention_GetNumNetworks_AndTurnErrorAlertsOff As Short = 8070
Public Const intention_GetNumDevices As Short = 8010
Public Const intention_GetNumModules As Short = 8011
Public Const intention_GetNumChannels As Short = 8012
Public Const intention_GetNumSettings As Short = 8013
Public Const intention_GetNumFields As Short = 8014

Public Const intention_GetChannelType As Short = 8015
Public Const intention_GetChannelCategory As Short = 8016
Public Const intention_GetChannel_InOrOut_Direction As Short = 8021

'New flags for NOV 2007
Public Const intention_GetChannelDirectionFlags As Short = 8054
Public Const intention_SetChannelUpdating_OnOrOff As Short = 8055
Public Const intention_GetChannelApplicationFlags As Short = 8057
Public Const intention_GetChannelUpdating_OnOrOff As Short = 8056
'ABOVE FOR NOV 2007

Public Const intention_GetChannelDigitizeable As Short = 8025

Public Const intention_Get_UI_Catagory As Short = 8017
Public Const intention_Get_NumPopupItems As Short = 8018
Public Const intention_Get_PopupStringArray As Short = 8019
Public Const intention_Get_AddrNamesStringArray As Short = 8020

Public Const intention_getHandleToNetworkState As Short = 8022
Public Const intention_setNetworkStateWithHandle As Short = 8023
Public Const intention_disposeOfNetworkState As Short = 8024

Public Const intention_serviceAllDigitizeBuffers As Short = 8028

'New for solriVik32dll compiler
Public Const intention_getCtlrBufferInfo As Short = 8036
Public Const intention_SetUpDigitization As Short = 8044

Public Const intention_showProbeDialog_Full As Short = 8031
Public Const intention_showProbeDialog_ChannelAddrOnly As Short = 8032
Public Const intention_showProbeDialog_FieldAddrOnly As Short = 8033
Public Const intention_showProbeDialog_fixedChanAddr As Short = 8034
Public Const intention_showProbeDialog_fixedChanAddrAndSettingGp As Short = 8035

Public Const intention_Set_gClickOnThisWindowToQuitiNet As Short = 8040

Public Const intention_lockInternalMemory As Short = 8041
Public Const intention_unlockInternalMemory As Short = 8042

Public Const intention_getDLLglobals As Short = 8043

Public Const intention_Get_iWp_LicenseState As Short = 8045

Public Const intention_Get_solriVik32dll_Version_String As Short = 8068
Public Const intention_Fully_Setup_OneOrMore_Channels As Short = 8069
Public Const intention_GetSystemLimitations As Short = 8067

Public Const intention_GetModule_modelNum As Short = 8048
Public Const intention_GetModule_moduleType As Short = 8049
Public Const intention_GetModule_quickName As Short = 8050
Public Const intention_GetModule_fullAccuracy As Short = 8051
Public Const intention_GetWiringBox_TempC As Short = 8062
Public Const intention_GetModule_PcbTempC As Short = 8059
Public Const intention_GetModule_ReferenceVoltageReadback As Short = 8060
Public Const intention_GetModule_HardwareStatusFlags As Short = 8061
Public Const intention_GetModule_LastFactoryCalibrationDate_MM_DD_YYYY As Short = 8065
Public Const intention_GetModule_SimulationOnOffState As Short = 8066

Public Const intention_GetWiringBox_ModelNumber As Short = 8063

Public Const intention_GetChannel_name As Short = 8052

Public Const intention_Get_A_List_Of_Channels_Of_A_Specfic_Type As Short = 8058

Public Const intention_GetDevice_modelNum As Short = 8053

'----------------- END "Value definitions for "intention"-----------------
Public Const ihsf_SimulationIsOn As Short = 1
''' <summary>
''' The ihsf_ values are single bits from 1 to 32 that combine with Or and are tested with And. For
''' example, a status of 6 means both limp-along and not full accuracy.
''' </summary>
Public Const ihsf_LimpAlongIsOn As Short = 2
Public Const ihsf_DoesNotHaveFullAccuracy As Short = 4
Public Const ihsf_Not_RunningOkAfterPowerUpCal As Short = 8
Public Const ihsf_DeadDueToFailingPowerUpCa As Short = 16
Public Const ihsf_ModuleDoesNotExist As Short = 32

'Module Types for the get/set/SingleChanMeas fuctions
Public Const mt_noneFound As Short = 0
Public Const mt_UnRecognizedType As Short = 1
Public Const mt_i100 As Short = 2
Public Const mt_Driver As Short = 3
Public Const mt_Controller As Short = 4
Public Const mt_user_button As Short = 5
Public Const mt_user_page As Short = 6
Public Const mt_user_textF As Short = 7
Public Const mt_user_popup As Short = 8
Public Const mt_i40x_CardCage As Short = 9
Public Const mt_i4xxCard As Short = 10
Public Const mt_Empty_i40x_Slot As Short = 11
' --------------------- End "Module Type" ------------------------

'Intended for internal use by the solriVik32dll.dll. The solriVik32dll.dll returns data types that are NOT the same as
'the native data types listed below. If the end user INFORMAL wants to know if a field was stored as xxx data type in the driver
'but is now stored as yyy data type in ths solriVik32dll.dll DLL, the end user should check engUnitVal>dataType and make the comparison
'against one of the constants listed below. use VB's Debug.printf to find out if the Data Types below are correct.
Public Const solriVikDT_INT16 As Short = 0 '(Toolbox's integer data type) for Native or Canonical
Public Const solriVikDT_INT16bus As Short = 1 '(Toolbox's integer data type) for Native or Canonical
Public Const solriVikDT_UINT16 As Short = 2
Public Const solriVikDT_INT32 As Short = 3
Public Const solriVikDT_UINT32 As Short = 4
Public Const solriVikDT_FLT32 As Short = 5
Public Const solriVikDT_Double As Short = 6
Public Const solriVikDT_INT16comp As Short = 7
Public Const solriVikDT_P_Str15 As Short = 8 '(Toolbox's string
Public Const solriVikDT_P_Str255 As Short = 9
Public Const solriVikDT_C_Str15 As Short = 10
Public Const solriVikDT_C_Str255 As Short = 11
Public Const solriVikDT_INT64 As Short = 12
Public Const solriVikDT_UINT64 As Short = 13
'Intended for internal use by the solriVik32dll.dll. This constant is used as a "mask" to see if a specific callee/caller data type is a READ_ONLY type. (See above)
'Note! SPECIAL data types (24bit200, SPECIAL_7812_ADC, and SPECIAL_7812DAC) do not have this flag!!!
'BIT_NUMS:   11111111
'          76543210
Public Const solriVikDT_READ_ONLY_BIT As Short = 128

' The following 2 constants are used to check for bad "dataType" values in NativeBufPtr(), EngUnitsPtr(), and PullData().
Public Const solriVikDataType_MIN As Short = 0
''' <summary>
''' This equals the last data type code, solriVikDT_UINT64 = 13. A new data type must raise it and must
''' stay below 128, or it collides with solriVikDT_READ_ONLY_BIT.
''' </summary>
Public Const solriVikDataType_MAX As Short = 13
''' <summary>
''' Strip the read-only bit before the range check. For example, 128 Or 5 = 133 marks a read-only
''' FLT32, and 133 And 127 = 5, which lies within solriVikDataType_MIN..solriVikDataType_MAX. Any value that
''' masks to 14..127 is out of range.
''' </summary>
Public Const solriVikDataType_MASK As Short = 127

'  Error Codes. It is best NOT to change the relative order of these error codes.
'  It is OK to ADD new error code to the end of this list, but it is BEST to leave this order alone.
'  This will allow the end user to type cast between integers and the "eibmError" enumerated type.

'   solriVik32.dll Error Routines
'------------------------------------------------------------------------
Public Const solriVikErr_None As Short = 0            '0. End User And solriVik32dll Error
Public Const solriVikErr_General As Short = 1            ' 1. End User And solriVik32dll Error"General error reported by call back"
Public Const solriVikErr_ControllerNotInitialized As Short = 2            ' 2. End User And solriVik32dll Error   // Try to execute dll func before initializing controller
Public Const solriVikErr_InitializationFailed As Short = 3            ' 3. End User And solriVik32dll Error   // Couldn't "turn on" controller. Very bad
Public Const solriVikErr_DeviceNumOutOfRange As Short = 4            ' 4. End User And solriVik32dll Error
Public Const solriVikErr_ChannelNumOutOfRange As Short = 5            ' 5. End User And solriVik32dll Error
Public Const solriVikErr_FieldNumOutOfRange As Short = 6            ' 6. End User And solriVik32dll Error
Public Const solriVikErr_ControllerNotFound As Short = 7            ' 7. End User And solriVik32dll Error

Public Const solriVikErr_FieldDoesNotExist As Short = 8            ' 8. End User And solriVik32dll Error
Public Const solriVikErr_BadfieldNativeDataType As Short = 9            ' 9. Internal (developer) Error   // "DataType does not cast to bit numbers OK")
Public Const solriVikErr_BadFieldReadType As Short = 10            ' 10.Internal (developer) Error   // "Field Read Type does not cast to bit numbers OK")
Public Const solriVikErr_TimeoutAtReadBegin As Short = 11            ' 11.solriVik32dll error, but any code
Public Const solriVikErr_TimeoutAtWaitForReadDone As Short = 12            ' 12.solriVik32dll error, but any code
Public Const solriVikErr_ControllerIsInWeeds As Short = 13            ' 13.solriVik32dll error, but any code    "This is a chance to put Error Dialog box with ability to set Cltr into loopBack"
Public Const solriVikErr_illegalDataType As Short = 14            ' 14. End User And solriVik32dll Error
Public Const solriVikErr_FailedCopyDataTest As Short = 15            ' 15.solriVik32dll error, but any code
Public Const solriVikErr_CompressorHitError As Short = 16            ' 16.solriVik32dll error, but any code
Public Const solriVikErr_FailedRamTest As Short = 17            ' 17.solriVik32dll error, but any code
Public Const solriVikErr_RanOutOfMemory As Short = 18            ' 18.End User And solriVik32dll Error
Public Const solriVikErr_AlertFailed As Short = 19            ' 19.End User And solriVik32dll Error
Public Const solriVikErr_CtrlrRomNotBooting As Short = 20            ' 20.solriVik32dll error, but any code
Public Const solriVikErr_CtrlrRamNotBooting As Short = 21            ' 21.solriVik32dll error, but any code
Public Const solriVikErr_DriverDownloadFailed As Short = 22            ' 22.solriVik32dll error, but any code
Public Const solriVikErr_CtrlrRWTestFailed As Short = 23            ' 23.solriVik32dll error, but any code
Public Const solriVikErr_InterfaceBlockTestFailed As Short = 24            ' 24.solriVik32dll error, but any code
Public Const solriVikErr_IncCounterTestFailed As Short = 25            ' 25.solriVik32dll error, but any code
Public Const solriVikErr_EchoCmdToStatusTestFailed As Short = 26            ' 26.solriVik32dll error, but any code
Public Const solriVikErr_ControllerBootTestFailed As Short = 27            ' 27.solriVik32dll error, but any code
Public Const solriVikErr_ControlleFailedToBoot As Short = 28            ' 28.solriVik32dll error, but any code
Public Const solriVikErr_ControllerCmdFailed As Short = 29            ' 29.solriVik32dll error, but any code

Public Const solriVikErr_GUI As Short = 30
Public Const solriVikErr_QSPI_Busy As Short = 31
Public Const solriVikErr_QSPI_Halted As Short = 32
Public Const solriVikErr_QSPI_ArgOutOfRange As Short = 33
Public Const solriVikErr_QSPI_TimeOutErr As Short = 34
Public Const solriVikErr_FlakyNetwork As Short = 35         'SolriVikErr_FlakyNetwork must go second to the last or you have to change solriVik32.cpp. It is used as an index into an error msg array
Public Const solriVikErr_CouldNotLocateDriverFile As Short = 36 'SolriVikErr_;CouldNotLocateDriverFile must go last or you have to change solriVik32.cpp. It is used as an index into an error msg array
Public Const solriVikErr_netNumOutOfRange As Short = 37
Public Const solriVikErr_SettingGroupNumOutOfRange As Short = 38
Public Const solriVikErr_UnitTypeOutOfRange As Short = 39
Public Const solriVikErr_DriverDidNotSetErrCode As Short = 40
Public Const solriVikErr_SettingGroupTypeOutOfRange As Short = 41
Public Const solriVikErr_ModuleNumOutOfRange As Short = 42
Public Const solriVikErr_IntentionNumOutOfRange As Short = 43
Public Const solriVikErr_ReadOnlyField As Short = 44
Public Const solriVikErr_WriteOnlyField As Short = 45

Public Const solriVikErr_FieldValueOutOfRange As Short = 46
Public Const solriVikErr_ArgTypeOutOfRange As Short = 47
Public Const solriVikErr_BadKeyInFieldHierarchy As Short = 48
Public Const solriVikErr_Max_LT_MinInFieldHierarchy As Short = 49
Public Const solriVikErr_HierarchyFieldDataInTrouble As Short = 50
Public Const solriVikErr_ChannelNameInvalid As Short = 51
Public Const solriVikErr_tempUnits_outOfRange As Short = 52
Public Const solriVikErr_sensorType_outOfRange As Short = 53
Public Const solriVikErr_CircBufErr As Short = 54
Public Const solriVikErr_DataBufferOverflow As Short = 55
Public Const solriVikErr_PulledTooMuchOnLastPull As Short = 56

'--------IIR1 (Filters) Error Codes BEGIN ------
'NOTE!!!!!!! If these error codes change, then the files "iir.c" & "End_User_Routines.c" must also be changed
Public Const ERequired_fbx_DCIIR As Short = 57
Public Const EFreqTooLarge_fx_DCIIR As Short = 58
Public Const EFreqsNotAscending_DCIIR As Short = 59
Public Const ERequired_fx_DCIIR As Short = 60
Public Const ERequired_adelx_DCIIR As Short = 61
Public Const EInvalidArg_DCIIR As Short = 62
Public Const EOrderTooHigh_DCIIR As Short = 63
Public Const EEven_ndeg_DCIIR As Short = 64
Public Const EOrderTooLow_DCIIR As Short = 65    '//ORDER MUST BE >= 2   (THIS IS A SANITY CONDITION))
Public Const EActualOrder_DCIIR As Short = 66

Public Const solriVikErr_InterfaceCompiledBadly As Short = 67
Public Const solriVikErr_BadInterfaceKey As Short = 68
Public Const solriVikErr_BadAddrPassedToDriver As Short = 69
Public Const solriVikErr_BadStaticVarInDriver As Short = 70
Public Const solriVikErr_BadIntegerMathInDriver As Short = 71
Public Const solriVikErr_BadChannelType As Short = 72
Public Const solriVikErr_CppCompilerDidBad As Short = 73

Public Const solriVikErr_MemMngr_Failed As Short = 74
Public Const solriVikErr_Toolbox_Failed As Short = 75
Public Const solriVikErr_CrtRect_Failed As Short = 76
Public Const solriVikErr_DlogCode_Failed As Short = 77
Public Const solriVikErr_DrvrNeedsFpu_Failed As Short = 78

Public Const solriVikErr_iirCode_Failed As Short = 79
Public Const solriVikErr_sprintf_Failed As Short = 80

Public Const solriVikErr_DigitizeInit As Short = 81

Public Const solriVikErr_SPE_off As Short = 82
Public Const solriVikErr_Halt_on As Short = 83
Public Const solriVikErr_CPTQP_failed_to_clr As Short = 84
Public Const solriVikErr_qspiBusyBeforeDigitize As Short = 85
Public Const solriVikErr_weAbortedEarly As Short = 86
Public Const solriVikErr_CtlrIsBusyDoingSomething As Short = 87
Public Const solriVikErr_CtrlDidNotFinishCmd As Short = 88
Public Const solriVikErr_CodeGenSegmentError As Short = 89
Public Const solriVikErr_CPTQP_is_Bad As Short = 90
Public Const solriVikErr_CompilerErr As Short = 91
Public Const solriVikErr_DrvrOrUserBufferOverflow As Short = 92
Public Const solriVikErr_NonCompatible_OS As Short = 93

Public Const solriVikErr_badChanPtsPerScan As Short = 94
Public Const solriVikErr_DestBufferNotFound As Short = 95
Public Const solriVikErr_CtlrDataBufferUnderflow As Short = 96
Public Const solriVikErr_AbortDueToBusyCtlr As Short = 97

Public Const solriVikErr_BadKey As Short = 98

Public Const solriVikErr_NullPtr As Short = 99
Public Const solriVikErr_ctlrRemovedOrOff As Short = 100

Public Const solriVikErr_AtoD_Hdwr_Needed_To_Meas_Voltage As Short = 101
Public Const solriVikErr_MeasuredVoltageOutOfRange As Short = 102
Public Const solriVikErr_FailedVoutCalibration As Short = 103

Public Const solriVikErr_AtLeastOneModuleWasPlacedIntoLimpAlongModeDueToFailingPwrUpCal As Short = 104

Public Const solriVikErr_CircBufReadPtrErr As Short = 105

Public Const solriVikErr_HardwareIsCurrentlyBeingSimulatedAndThisFeatureDoesNotRunUnderSimulation As Short = 106
Public Const solriVikErr_NeedToDownloadMostRecentVersionOf_solriVik32_DLL_File As Short = 107

Public Const solriVikErr_digitizeInProgress_NotSetAfter_StartDigitize_Error As Short = 108
Public Const solriVikErr_controllerNotProvidingData_After_StartDigitize_Error As Short = 109
Public Const solriVikErr_ControlOutputOption_NotSupportedByModule_Error As Short = 110


'------------END Error Codes

'ST5 Error constants
Public Const solriVikErr_StatusRegBase As Short = 10000        '//0x2710
''' <summary>
''' The status-register range spans 256 codes, from 10000 to 10255, so a code in it is the base plus
''' an offset of 0 to 255.
''' </summary>
Public Const solriVikErr_StatusRegEnd As Short = 10255      '//0x27ff

'EG007  solriVik32dll Error Codes
'******************************************************************************************************
'*****************************The Following Error Codes are NOT Returned to the End User **************
'****************************** End Users Must Use The Code Just Above  ****************************'
'**************** This AreaIS Designed For solriVik32.DLL Programmers  ********************************'
'*************** NEW  MAY  07, 2007  *************************************************
Public Const solriVikErr_OsRegMin As Short = -32000        '//0x82f0
''' <summary>
''' All three lie below zero, so the sign alone separates these internal codes from the end-user
''' codes (0 to 110) and the status-register range (10000 to 10255). The span -32000 to -1 fits in a
''' Short.
''' </summary>
Public Const solriVikErr_OsBase As Short = -16000        '//0xc180
Public Const solriVikErr_OsRegMax As Short = -1        '

'Subnet RAM test error codes
Public Const ioSubNetErr_None As Short = 0            '// Device Passed
''' <summary>
''' These subnet RAM test codes reuse 0 to 7, the same numbers as solriVikErr_None through
''' solriVikErr_ControllerNotFound. Know which family a number came from before looking it up.
''' </summary>
Public Const ioSubNetErr_BadLastRAMAddr As Short = 1              '// data at last address not equal to address
Public Const ioSubNetErr_BadBaseAddr As Short = 2              '// addres is not the same as the data at that addres
Public Const ioSubNetErr_FirstRamAddrBad As Short = 3              '// data at first address not equal to address
Public Const ioSubNetErr_FailedFloatTest As Short = 4              '  // OK but a NaN found sometime after 2nd addres
Public Const ioSubNetErr_DataLinesBad As Short = 5              ' // no data lines working
Public Const ioSubNetErr_AddrLinesBad As Short = 6              ' // no address lines working
Public Const ioSubNetErr_QuickIOtestFailed As Short = 7              ' {  quickConnectionTestFailed }

'NOTE If you add (or delete) a "beepSignal_xxx" to this list you MUST also add (delete) then name of that beepSignal_xxx to the string "wavNames"
'  in solriVik32dll.dll.
Public Const beepSignal_OS_Version_too_old As Short = 3
''' <summary>
''' Beep signals start at 3; 1 and 2 are not assigned here.
''' </summary>
Public Const beepSignal_NUM_BEEPS_IF_NO_DRIVER_FILE As Short = 4
Public Const beepSignal_CouldNotShowAn_Alert As Short = 5
Public Const beepSignal_PopupTrouble As Short = 6
Public Const beepSignal_CouldNotLoadRsrc As Short = 7

'NOTE---If a new Controller is added to the "cltr" type below, then the allControllersNum array must be uplated dynamically. This will be resonaible for most of the code needed to handle che change
'from one controller to multiple controllers. See attached file (Plan_for_multiCtlr.doc)  Dynamically allocating structures is required.
Public Const ctlr_NotIdentified As Short = 0
''' <summary>
''' Controller kinds are consecutive from 4660 to 4664, and 0 means the controller has not been
''' identified.
''' </summary>
Public Const ctlr_Nubus As Short = 4660
Public Const ctlr_PCI As Short = 4661
Public Const ctlr_Ext_ISA As Short = 4662
Public Const ctlr_PCMCIA As Short = 4663
Public Const ctlr_USB2 As Short = 4664

Public Const MIN_NUM_settinggroup_PER_CHANNEL As Short = 1
Public Const MIN_NUM_CHANNELS_PER_MODULE As Short = 1
Public Const MIN_NUM_MODULES_PER_DEVICE As Short = 1
Public Const MIN_NUM_DEVICES_PER_NETWORK As Short = 1

Public Const cltrNum_DRIVER As Short = 0    '   // Drivers do not have 2 controllers controlling them. DRIVER and AllControllers are mutually exclusive
Public Const cltrNum_NONE As Short = -1    '    //  This is a special "asking the question" value.
Public Const FIRST_NETWORK As Short = 1

'These three were added for the solriVik32dll.DLL.It makes the coding of the solriVik32dll.dll much more clear to have separate "netNum" constants for drivers,
'the first control module, etc. Drivers are always at 0. Everything else is dynamic. For all modules, the smallest netNum is at netNum=1
Public Const netNum_DRIVER As Short = 0    '// Like cltrNum_DRIVER, but applies to solriVik32dll,dll. Drivers do not have 2 controllers controlling them. DRIVER and AllControllers are mutually exclusive
Public Const netNum_1stController As Short = 1    '  // Like cltrNum_NONE, but applies to solriVik32dll,dll network numbers

''' <summary>
''' This shares the value -1 with cltrNum_NONE, so a test against either constant also matches the
''' other. The meaning has to come from the call that uses the value.
''' </summary>
Public Const cltrNum_AllControllers As Short = -1    '    //  The ctrl is a macintosh. Every change gets broadcast to all networks, including the ctrl. Only one "Controller Module" per system

'Following applies to all modules, including controllers, not just i40x modules
Public Const deviceNum_CONTROLLER As Short = 0
''' <summary>
''' Devices, modules, channels, settings and fields are numbered from 1. Device 0 is reserved for
''' the controller, and network 0 (netNum_DRIVER) for the driver.
''' </summary>
Public Const deviceNum_1stDevice As Short = 1
Public Const moduleNum_1stModule As Short = 1
Public Const chanNum_1stChannel As Short = 1
Public Const settingNum_1stSetting As Short = 1
Public Const fieldNum_1stField As Short = 1

'************** compiler endian is used by the solriVik32dll dll to aid in compiling fieldUnitInfoterStr[][] at compile time for
'solriVikBasic and UI. THIS_COMPILERS_ENDIAN_MODE should be set to the endian mode of the Macintosh or Windows compiler
Public Const bigEndian_ion As Short = 0
Public Const littleEndian_ion As Short = 1
''' <summary>
''' This is set to littleEndian_ion, which agrees with BitConverter.IsLittleEndian on x86 and x64
''' Windows.
''' </summary>
Public Const THIS_COMPILERS_ENDIAN_MODE As Short = littleEndian_ion

'IMPORTANT----THe following information must agree with the file "constants.c" under the iWave CODE GEN!!!!!!!!!!!!
'************* iWave CODE GEN #1---Begin *************
Public Const solriVikCM_OpenWindow_Record As Short = 1
Public Const solriVikCM_OpenWindow_Network As Short = 2
Public Const solriVikCM_OpenWindow_Test As Short = 3
Public Const solriVikCM_OpenWindow_Service As Short = 4
Public Const solriVikCM_OpenWindow_ChanSelection As Short = 5
Public Const solriVikCM_OpenWindow_FieldSelection As Short = 6
Public Const solriVikCM_OpenWindow_OneFieldSet As Short = 7
Public Const solriVikCM_OpenWindow_AllFieldSets As Short = 8
Public Const solriVikCM_OpenWindow_RecTiming As Short = 9
Public Const solriVikCM_OpenWindow_RecTrigger As Short = 10
Public Const solriVikCM_OpenWindow_RecOptions As Short = 11
Public Const solriVikCM_OpenWindow_RecFile As Short = 12
Public Const solriVikCM_OpenWindow_SimpleTiming As Short = 13
Public Const solriVikCM_OpenWindow_CalOptions As Short = 14

'   NOTE---> THERE ARE WINDOWS CODE THAT USES THIS!!!!!!
'************* iWave CODE GEN #2---End *************
'IMPORTANT----THe above information must agree with the file "constants.c" under the iWave CODE GEN!!!!!!!!!!!!

' Begin Alert Username block
'IMPORTANT---- SEE the file "\solriVik_Source_Code\Alert_Username\AlertUsername.h" If any of the following value are changed
Public Const solriVikCM_BtnPress_Record_Start As Short = 1
''' <summary>
''' Counting the Basic, CalOptions and print codes below, the button codes fill 1 to 35 with no gaps
''' (35 is solriVik_ButtonID_Network_Create), so a new code needs a number above 35.
''' </summary>
Public Const solriVikCM_BtnPress_Record_Stop As Short = 2
Public Const solriVikCM_BtnPress_Record_Open As Short = 3
Public Const solriVikCM_BtnPress_Record_Save As Short = 4
Public Const solriVikCM_BtnPress_Record_Options As Short = 5
Public Const solriVikCM_BtnPress_Record_Timing As Short = 6
Public Const solriVikCM_BtnPress_Record_Trigger As Short = 7
Public Const solriVikCM_BtnPress_Record_Probe As Short = 8

Public Const solriVikCM_BtnPress_Network_Restore As Short = 9
Public Const solriVikCM_BtnPress_Network_Store As Short = 10
Public Const solriVikCM_BtnPress_Network_Open As Short = 11
Public Const solriVikCM_BtnPress_Network_Save As Short = 12
Public Const solriVikCM_BtnPress_Network_Clear As Short = 13
Public Const solriVikCM_BtnPress_Network_Reset As Short = 14

Public Const solriVikCM_BtnPress_Test_Search As Short = 15
Public Const solriVikCM_BtnPress_Test_Test As Short = 16
Public Const solriVikCM_BtnPress_Test_BigTest As Short = 17
Public Const solriVikCM_BtnPress_Test_Open As Short = 18
Public Const solriVikCM_BtnPress_Test_SaveAs As Short = 19
Public Const solriVikCM_BtnPress_Test_Clear As Short = 20

Public Const solriVikCM_BtnPress_Record_Directory As Short = 21
Public Const solriVikCM_BtnPress_Network_Recal As Short = 22
Public Const solriVikCM_BtnPress_Record_Setup As Short = 23

Public Const solriVikCM_BtnPress_Record_Print As Short = 32
Public Const solriVikCM_BtnPress_Test_Print As Short = 33
Public Const solriVikCM_BtnPress_Basic_Print As Short = 34

' New Basic Interface buttons
Public Const solriVikCM_BtnPress_Basic_Execute As Short = 24
Public Const solriVikCM_BtnPress_Basic_Stop As Short = 25
Public Const solriVikCM_BtnPress_Basic_Open As Short = 26
Public Const solriVikCM_BtnPress_Basic_Save As Short = 27
Public Const solriVikCM_BtnPress_Basic_SaveAs As Short = 28
Public Const solriVikCM_BtnPress_Basic_Clear As Short = 29

Public Const solriVikCM_BtnPress_Record_CalOptions As Short = 30
Public Const solriVikCM_BtnPress_Test_Report As Short = 31

' BtnPress Numbers for solriVik32 DLL
Public Const solriVik_ButtonID_Record_Print As Short = 32
Public Const solriVik_ButtonID_Test_Print As Short = 33
Public Const solriVik_ButtonID_Script_Print As Short = 34
Public Const solriVik_ButtonID_Network_Create As Short = 35

' End Alert Username block

'Used by the end user to specify a field in the Driver device number. Unlike the other 7*moduleType_i100, etc) values, chanType and chanNum
Public Const driver_ChanNum_OpenWindow As Short = 1
Public Const driver_ChanNum_PushButton As Short = 2
Public Const driver_ChanNum_RecordOptions As Short = 3

'Used internally by the DLL for "guess" the direction of driver right after download. DOES NOT APPLY TO THE end user.
Public Const dir_hdwr_input_circBuf As Short = 1 ' input (from hardware into driver)
Public Const dir_hdwr_output_circBuf As Short = 2 ' output (driver into hardware)
Public Const dir_hdwr_output_Blank As Short = 3 ' Just to create blank channels
Public Const dir_hdwr_inAndOut_circBuf As Short = 4
''' <summary>
''' The dir_ values are plain codes from 1 to 8, compared for equality, not bits. 5 is listed last
''' although it lies between 4 and 6.
''' </summary>
Public Const dir_hdwr_inAndOut_NoCircBuf As Short = 6  'Combination of the following 2 values
Public Const dir_hdwr_OutOnly_NoCircBuf As Short = 7
Public Const dir_hdwr_InOnly_NoCircBuf As Short = 8
Public Const dir_NoHdwr_inAndOut_NoCircBuf As Short = 5 ' Seperate channel or setting

'********************************************
'******    csf Begin--- channel search flags
'********************************************

'This is a special member of the "earray" enumeration called "MIN_NUM_DIGI_CH_USES_IN_ARRAY". It is not used for adc readings,
' but as the array limit for the "number of digitization channel uses in array"
'Do not change these constants unless you also change the number of element in "earray" and alter the size of
' "minInputSampleRate[]", "sampleRateBuf[]", and "numPtsArray".
'***************** csf NOTES
'  Several "return a maximum of one channel per module" "csf" values were included in the "channel search flag" enumeration so that the other "csf" values
'  could be added using logical "AND". The end user will fold through and "csf_xx" value with csf_return_a_maximum_of_one_channel_per_module to
'  tell the iWave Controller to return a max of one channel per module.

' The call can fail if the last channel in the system (highest deviceNum, moduleNumber, chanNumber) is in the return list. InParticlular
' when the array limit is achieved, the last channel returned is actually the last one found so far,
' but NOT necessarily the highest deviceNum, moduleNumber, chanNumber.
'********************************************

Public Const csf_noneFound As Short = 0
''' <summary>
''' The csf_ values are single bits that combine with Or, and 0 asks for no option. For example, one
''' channel per module among channels that support high-speed digitizing is 1 Or 4 = 5.
''' </summary>
Public Const csf_return_a_maxium_of_one_channel_per_module As Short = 1
Public Const csf_return_all_channels_and_ignore_search_criteria As Short = 2
Public Const csf_only_include_channels_that_SUPPORT_high_speed_digitize As Short = 4
Public Const csf_only_include_channels_that_are_currently_ENABLED_FOR_high_speed_digitize As Short = 8

'********************************************
'******    csf End --- channel search flags
'********************************************

Public Const ct_NotKnownAtThisTime As Short = -1 ' Value is not yet determined
''' <summary>
''' -1 means not yet determined and 0 means no channel found, so check for both before using the
''' value as a channel type. The codes run up to 29 but are listed out of numeric order, and 15 is
''' not assigned, so pick a new code by value, not by its position in the list.
''' </summary>
Public Const ct_noneFound As Short = 0  ' No value--If channel not found, put this into chanType
Public Const ct_UnRecognizedType As Short = 1
Public Const ct_i4xx_VinP As Short = 2 'chanNum=1-100
Public Const ct_i4xx_VinM As Short = 3 'chanNum=1-100
Public Const ct_i4xx_Vout As Short = 4 'chanNum=1-100
Public Const ct_i4xx_DioGroup_InAndOut_YetDigitizeAsInput As Short = 5 'Normally these "chanType" are PROGRAMMABLE I/O or BiDriectional Ports, fixed or programmable.
Public Const ct_i4xx_DioGroup_OutOnly_DigitizeAsOutput As Short = 24  'This was added DEC 1 2005. Even though "ct_i4xx_DioGroup_InAndOut_YetDigitizeAsInput" is
'a mask, solriVik32.dll MUST be told to digitize this as a "ct_i4xx_DioGroup_OutOnly_DigitizeAsOutput"
Public Const ct_i4xx_OneDioBit As Short = 6
Public Const ct_i4xx_Uio_Bit As Short = 18

Public Const ct_Driver_OpenWindow As Short = 7 'chanNum=1 Standard I/O or Window. Anything Put in Driver must be written to ctrl
Public Const ct_Driver_PushButton As Short = 8 'chanNum=2
Public Const ct_Driver_Driver As Short = 9       ' chanNum=3-100       (Fancy name for "General Settings" but it is enumerated here.)

Public Const ct_Controller_Tpu As Short = 10
Public Const ct_Controller_Time As Short = 11
Public Const ct_Controller_Digitizer As Short = 12

Public Const ct_user_button As Short = 13
Public Const ct_user_page As Short = 14
''' <summary>
''' No ct_ constant uses 15: ct_user_page is 14 and this one is 16.
''' </summary>
Public Const ct_user_textF As Short = 16 '  ' CALL THIS STATIC TEXT
Public Const ct_user_popup As Short = 17

'   Only appears on Mac100 monitor port
Public Const ct_MuxOut_pDi As Short = 19  ' Output of Mux in the Mac100 which can connect to positive side of a Di
Public Const ct_MuxOut_nDi As Short = 20  ' Output of Mux in the Mac100 which can connect to positive side of a Di
Public Const ct_MuxOut_SeAmp As Short = 21   'EG012
Public Const ct_ChanAmpOut_Monitor As Short = 27   'NOV 10, 2007

Public Const ct_vCalOut_SeAmp As Short = 22   'EG012        'Time the A/D process

Public Const ct_NoChan_ThisPinSupportsPreviousChannelMainPin As Short = 23    '

Public Const ct_NoChan_PinIsNotConnectedToAnything As Short = 25'

Public Const ct_InternalUseOnly_DoNotTouch As Short = 26

'This is not added to the "earray" data type, but is included in the "ct_xx" "channel type" referenced constants
Public Const ct_ConnPin_Gnd As Short = 28
Public Const ct_ConnPin_EndUserPwr As Short = 29

' *********** IMPORTANT NOTE AUG 02, 2004
' IF YOU CHANGE AND OF THE ABOVE THREE "ct_xx" (CHANNEL TYPE CONSTANTS), YOU MUST ALSO CHANGE THE CORRESPONDING
'VALUES IN THE solriVikBasic
'COMPILER FILE "solriVikBasic\St_InstructionCodes.cpp" Routines "get_SingleAddr()", "get_FourAddrs()" and "get_RestArgs()".

' Caller Addr (Fairly Close) Array Fields
Public Const caf_noneFound As Short = 0
Public Const caf_VoltageMeasurementPlus As Short = 1  'Single-ended or Positive input on a differential channel
Public Const caf_VoltageMeasurementMinus As Short = 2 'Negative input on a differential channel
Public Const caf_Vin_Channel_Thats_Support_SingleEnded As Short = 4 'NOTE --> This is NOT a "Mask". It is an Enumerted data table to handle the single-ended Di vs Differential Di issue.
Public Const caf_Vin_Channel_That_Supports_Differential As Short = 8  'NOTE --> This is NOT a "Mask". It is an Enumerted data table to handle the single-ended Di vs Differential Di issue.
Public Const caf_VoltageOutput As Short = 16
Public Const caf_DioGroup_InAndOut_YetDigitizeAsInput As Short = 32  'This is a MASK
Public Const caf_DioGroup_OutOnly_DigitizeAsOutput As Short = 64    'This was added Dec 1, 2005 because solriVik32.dll must be told to NOT digitize as a "Caller FieldAddr" this type of Dio
Public Const caf_OneDioBit As Short = 128
''' <summary>
''' The caf_ values from 1 to 256 are distinct powers of two, bits 0 to 8. This last one needs a
''' ninth bit, so the set does not fit in a Byte.
''' </summary>
Public Const caf_One_Uio_Bit As Short = 256 'Dec 6, 2011. The newest and most useful one

'Channel Direction Flags --- Bit Number Field       8765432109876543
'                                            unsigned int Direction_bitNum = b0000000000000000;
Public Const cdf_this_is_a_hardware_channel As Short = 2 'B0000000000000010 ' This here-to means that a channel is used at a(program/factory) cal boards
Public Const cdf_this_is_NOT_a_hardware_channel As Short = 4 'B0000000000000100  'This cannot have digitize in, digitize out
Public Const cdf_this_is_a_blank_channel As Short = 8 'B0000000000001000  '  this type of channel cannot be input or output
Public Const cdf_can_input_via_scalar_io_ThisIsUniqueReadingAndNotReadbackOfOutput As Short = 16 'B0000000000010000 '- (equals 1 if input pt matches previous output pt)

Public Const cdf_can_output_via_scalar_io As Short = 32 'B0000000000100000 '
'next 2 derived form output bit--
Public Const cdf_can_input_via_digitize As Short = 64 'B0000000001000000 '
Public Const cdf_can_output_via_digitize As Short = 128 'B0000000010000000

'New settings for Nov 2007
'Set to equal one if this is a uniqueReadingAndNotReadbackOfOutput channel. This includes,
' input DIO which reads its own output  (same pin is READ/WRITE). Because the UIO goes to all other bit components, all 3 bits are readback types
Public Const cdf_can_input_via_scalar_io_ThisIsDirectReadbackOfOutput As Short = 256 ' B0000000100000000 ' Feb 29, 2012

' Correct way to change 5 bits of the "field direction"
' field_direction &= ~(bit_to_clear);
' field_direction |= bit_to_set;

'************* Eligiable units starts here

Public Const eu_Default As Short = 0
Public Const eu_LBs As Short = 1
Public Const eu_grams As Short = 2
Public Const eu_Fahrenheit As Short = 3
Public Const eu_Kelvin As Short = 4
Public Const eu_milliVolts As Short = 5
Public Const eu_microVolt As Short = 6
Public Const eu_milliAmps As Short = 7
Public Const eu_microAmp As Short = 8
Public Const eu_K_ohms As Short = 9
Public Const eu_uStrain As Short = 10

'//*********************************************************
'//*********V_in Specifics
'//*********************************************************
'// THERE ARE MANY (EG8) Wiring Schemes and (EG9) 21 Sensor Types, SO WE NEED V_in SPECIFIC VALUES
'// These numbers are the same for the three types of I40x modules (programmable gains, high density,and one massive 288 channel)
' solriVik32.dll field number definitions for the General Settings
Public Const fldNum_Vin_sensorType As Short = 1
''' <summary>
''' Field numbers restart at 1 in each setting group. Field 1 is the sensor type here, Ro under
''' VinCon and valueEU under General, so a field number means nothing without its sgt_ setting
''' group.
''' </summary>
Public Const fldNum_Vin_wiring As Short = 2
Public Const fldNum_Vin_AnaLpFltr_Hz As Short = 3
Public Const fldNum_Vin_ad_IntegrateSecs As Short = 4
Public Const fldNum_Vin_ad_VmaxRange As Short = 5
Public Const fldNum_Vin_maxEu As Short = 6
Public Const fldNum_Vin_minEu As Short = 7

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
Public Const ion_SensorType_LoadCell As Short = 16
Public Const ion_SensorType_POT As Short = 17
Public Const ion_SensorType_Accel As Short = 18
''' <summary>
''' TC_C, TC_D and TC_G come after Accel, so the thermocouple types are 6 to 13 and 19 to 21. A
''' single range test of 6 to 13 misses the last three.
''' </summary>
Public Const ion_SensorType_TC_C As Short = 19
Public Const ion_SensorType_TC_D As Short = 20
Public Const ion_SensorType_TC_G As Short = 21

Public Const ion_Wiring_Differential As Short = 1
Public Const ion_Wiring_SingleEnded As Short = 2
Public Const ion_Wiring_Shunt_Resistor As Short = 3
Public Const ion_Wiring_Voltage_Divider As Short = 4
Public Const ion_Wiring_Bridge As Short = 5
Public Const ion_Wiring_Q_Bridge_Bend As Short = 6
Public Const ion_Wiring_H_Bridge_Bend As Short = 7
Public Const ion_Wiring_H_Bridge_Axial As Short = 8
Public Const ion_Wiring_F_Bridge_Bend_I As Short = 9
Public Const ion_Wiring_F_Bridge_Axial_I As Short = 10
Public Const ion_Wiring_F_Bridge_Axial_II As Short = 11
Public Const ion_Wiring_Current_Rshunt_SE As Short = 12
Public Const ion_Wiring_Voltage_Divider_SE As Short = 13

' **End Vinn  Specifics
'//*********************************************************

'//*********************************************************
'//*********Voltage Input Constants Only Specifics
'//*********************************************************
Public Const ion_AD_AnaLpFltr_Pop_Off As Short = 1
Public Const ion_AD_AnaLpFltr_Pop_40Hz As Short = 2
Public Const ion_AD_AnaLpFltr_Pop_4KHz As Short = 3

''' <summary>
''' MIN and MAX bound the three filter codes above, and DEF selects ion_AD_AnaLpFltr_Pop_Off. Adding
''' an entry needs MAX raised with it.
''' </summary>
Public Const ion_AD_AnaLpFltr_Pop_MIN As Short = 1
Public Const ion_AD_AnaLpFltr_Pop_MAX As Short = 3
Public Const ion_AD_AnaLpFltr_Pop_DEF As Short = 1

Public Const ion_AD_RangePop_5V As Short = 1
Public Const ion_AD_RangePop_0_625V As Short = 2
Public Const ion_AD_RangePop_0_078V As Short = 3
Public Const ion_AD_RangePop_0_010V As Short = 4
''' <summary>
''' These limits cover codes 1 to 4, where 4 is the 0.010 V entry. DEF picks the 5 V entry.
''' </summary>
Public Const ion_AD_RangePop_MIN As Short = 1
Public Const ion_AD_RangePop_MAX As Short = 4
Public Const ion_AD_RangePop_DEF As Short = 1

'//*********************************************************
'//*********Voltage Input Constants Only Specifics
'//*********************************************************

Public Const fldNum_VinCon_Ro As Short = 1
Public Const fldNum_VinCon_Rshunt As Short = 2
Public Const fldNum_VinCon_Vexcitation As Short = 3
Public Const fldNum_VinCon_Vinit As Short = 4
Public Const fldNum_VinCon_alpha As Short = 5
Public Const fldNum_VinCon_delta As Short = 6
Public Const fldNum_VinCon_GF As Short = 7
Public Const fldNum_VinCon_v_Poisson As Short = 8

'//*********************************************************
'//*********Settings for the 12 solriVik32.DLL Controllers
'//*********************************************************
' The channelNum is fiexed for the 7 coccontroller_ChanNum_Chx_Dio channels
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

''' <summary>
''' Both limits come from the channel constants, so valid controller channels are 1 to 12. A
''' thirteenth channel would have to move controller_Channels_Numbers_MAX to it.
''' </summary>
Public Const controller_Channels_Numbers_MIN As Short = controller_ChanNum_Ch1_Dio
Public Const controller_Channels_Numbers_MAX As Short = controller_ChanNum_C12_Digitizer

'-----------------------------------
' solriVik32.dll field number definitions for the General Settings
Public Const fldNum_General_valueEU As Short = 1
Public Const fldNum_General_unitsLabel As Short = 2
Public Const fldNum_General_userName As Short = 3
Public Const fldNum_General_ad_sampleRateMult As Short = 4
Public Const fldNum_General_chanName As Short = 5

Public Const fldNum_Display_dispOnOff As Short = 1
Public Const fldNum_Display_dispMaxEU As Short = 2
Public Const fldNum_Display_dispMinEU As Short = 3
Public Const fldNum_Display_Control As Short = 4
'  These are the three operational values of the "Display Control Fields" Dissaply Control field.
'    The DisplayControl_DISPLAY_MinMaxFields_SetVerticalAxis is the default. When set set it.
' Of course if Displau Control = FALSE, then the "HIDE_Display" is used
Public Const DisplayControl_DISPLAY_MinMaxFields_SetVerticalAxis As Short = 1
Public Const DisplayControl_HideDisplay As Short = 2
Public Const DisplayControl_MEASUREMENT_MinMaxValues_SetVerticalAxis As Short = 3

Public Const fldNum_Mapping_internal1 As Short = 1
Public Const fldNum_Mapping_external1 As Short = 2
Public Const fldNum_Mapping_internal2 As Short = 3
Public Const fldNum_Mapping_external2 As Short = 4
Public Const fldNum_Mapping_scale As Short = 5
Public Const fldNum_Mapping_offset As Short = 6

Public Const fldNum_DigitalFilter_filterMethod As Short = 1
Public Const fldNum_DigitalFilter_passBand_Ripple_dB As Short = 2
Public Const fldNum_DigitalFilter_stopBand_Attn_dB As Short = 3
Public Const fldNum_DigitalFilter_filterOrder As Short = 4
Public Const fldNum_DigitalFilter_passband1_Hz As Short = 5
Public Const fldNum_DigitalFilter_stopband1_Hz As Short = 6
Public Const fldNum_DigitalFilter_passband2_Hz As Short = 7
Public Const fldNum_DigitalFilter_stopband2_Hz As Short = 8

''' <summary>
''' Filter methods run from 1 to 5, with 1 meaning off, so 0 is not a method.
''' </summary>
Public Const FILTEROFF_DCIIR As Short = 1
Public Const ELLIPTIC_DCIIR As Short = 2
Public Const CHEBYSHEV_P_DCIIR As Short = 3
Public Const CHEBYSHEV_S_DCIIR As Short = 4
Public Const BUTTERWORTH_DCIIR As Short = 5


'**************************************************
'*************** Definintion LP "Sliding Points" ***************
'These values do not currently appear in the interpolation tables. It would be nice if someday they did.
'**************************************************

'******************************************
'***********  RecordOptions Begin
'******************************************

'// THERE ARE MANY (EG8) Wiring Schemes and (EG9) 21 Sensor Types, SO WE NEED V_in SPECIFIC VALUES
'// These numbers are the same for the three types of I40x modules (programmable gains, high density,and one massive 288 channel)
' solriVik32.dll field number definitions for the Record Options
Public Const fldNum_RecordOptions_hScale As Short = 1
Public Const fldNum_RecordOptions_hPosition As Short = 2
Public Const fldNum_RecordOptions_plotLinesDots As Short = 3
Public Const fldNum_RecordOptions_gridOnOff As Short = 4
Public Const fldNum_RecordOptions_maxPtsPerPix As Short = 5
Public Const fldNum_RecordOptions_saveData As Short = 6
Public Const fldNum_RecordOptions_overflowAlert As Short = 7
Public Const fldNum_RecordOptions_DispHeight As Short = 8

'These values are used BY gSaveDataPopup in record options
Public Const ion_gSaveDataPopup_Off As Short = 1
''' <summary>
''' Like the other ion_ popup lists, these are 1-based, and no value here uses 0.
''' </summary>
Public Const ion_gSaveDataPopup_ToRamBuffer As Short = 2
Public Const ion_gSaveDataPopup_ToDisk As Short = 3
Public Const ion_gSaveDataPopup_UserControl As Short = 4

'**********************************************************
'***********  File Settings Begin
'**********************************************************
'These values are used BY the FILE settings
Public Const fldNum_File_FileOnOff As Short = 1
Public Const fldNum_File_DigitizeOnOff As Short = 2
Public Const fldNum_File_FileName As Short = 3
Public Const fldNum_File_fileCmd As Short = 4
Public Const fldNum_File_ScanNum As Short = 5
Public Const fldNum_File_FirstPointNum As Short = 6
Public Const fldNum_File_NumPts As Short = 7

'******************************************
'***********  filecmd_xx used for SPECIAL fields in the RTS file channel
'******************************************
Public Const fileCmd_Off As Short = 1
''' <summary>
''' File commands run from 1 to 6, with 1 meaning off; no command uses 0.
''' </summary>
Public Const fileCmd_FileToRamBuffer As Short = 2
Public Const fileCmd_RamBufferToFile As Short = 3
Public Const fileCmd_FileToUserBuffer As Short = 4
Public Const fileCmd_UserBufferToFile As Short = 5
Public Const fileCmd_Get_File_Info As Short = 6

'******************************************
'***********  Directory Begin
'******************************************
Public Const fldNum_Directory_PathName As Short = 1
Public Const fldNum_Directory_NewDirectoryName As Short = 2
Public Const fldNum_Directory_SaveSettingsOnOff As Short = 3
Public Const fldNum_Directory_LoadSettingsOnOff As Short = 4
Public Const fldNum_Directory_FileType As Short = 5
Public Const fldNum_Directory_dirCmd As Short = 6
Public Const fldNum_Directory_TextFileFormat As Short = 7

'Can be put into the gTextFileFormatpopup. Values for the "Value" field
Public Const ndn_PromptUser As Short = 1
Public Const ndn_AutoGenerate As Short = 2

'These values are used BY gLoadPopupFileType in record options and also in the directory setup. We should really change
' so that different macro names are equated to the same values.
Public Const ft_solriVik_Binary As Short = 1
Public Const ft_Text As Short = 2
Public Const ft_TextMerge As Short = 3
Public Const ft_BinaryMerge As Short = 4

Public Const dirCmd_CreateNewDirectory As Short = 1
Public Const dirCmd_ShowDirectoryDlog As Short = 2

'******************************************
'***********  Calibration Options Begin
'******************************************

' solriVik32.dll field number definitions for the Cal Options
Public Const fldNum_CalOptions_CalBtn As Short = 1
Public Const fldNum_CalOptions_CalOnStart As Short = 2
Public Const fldNum_CalOptions_CalOnWarm As Short = 3
Public Const fldNum_CalOptions_AutoCalRate As Short = 4

Public Const ion_gCalBtnPop_Measure As Short = 1
Public Const ion_gCalBtnPop_BalGages As Short = 2
Public Const ion_gCalBtnPop_BalBridges As Short = 3
Public Const ion_gCalBtnPop_BalVdividers As Short = 4
'****************CalOptions END*******************

'******************************************
'***********  User Buffer Settings Begin
'******************************************
'These values are used BY the User Buffer Inputs and Outputs
Public Const fldNum_UserBuffer_DigitizeOnOff As Short = 1
Public Const fldNum_UserBuffer_UserBufferAddr As Short = 2
Public Const fldNum_UserBuffer_UserPtrSizeInBytes As Short = 3
Public Const fldNum_UserBuffer_ScanNumIn As Short = 4
Public Const fldNum_UserBuffer_PtNumIn As Short = 5
Public Const fldNum_UserBuffer_ScanNumOut As Short = 6
Public Const fldNum_UserBuffer_PtNumOut As Short = 7


'******************************************
'***********  Driver RAM Buffer Begin
'******************************************
'These values are used BY the DvrBuffer Inputs and Ouptuts
Public Const fldNum_DvrBuffer_DigitizeOnOff As Short = 1
Public Const fldNum_DvrBuffer_BufferAddr As Short = 2
Public Const fldNum_DvrBuffer_BufferAddrSizeInBytes As Short = 3
Public Const fldNum_DvrBuffer_ScanNumIn As Short = 4
Public Const fldNum_DvrBuffer_PtNumIn As Short = 5
Public Const fldNum_DvrBuffer_ScanNumOut As Short = 6
Public Const fldNum_DvrBuffer_PtNumOut As Short = 7

'******************************************
'***********  Timing Begin
'******************************************

' solriVik32.dll field number definitions for the Record Timing
'cmd needs to be used with getValueAndPullData()
Public Const fldNum_Timing_digitizeOnOff As Short = 1
Public Const fldNum_Timing_ptsPerScan As Short = 2
Public Const fldNum_Timing_noOfScans As Short = 3
Public Const fldNum_Timing_scanMode As Short = 4
Public Const fldNum_Timing_sampleRate As Short = 5
Public Const fldNum_Timing_minSecsBetweenTsfrs As Short = 6
Public Const fldNum_Timing_network_bps As Short = 7
Public Const fldNum_Timing_switching As Short = 8

Public Const ion_gOnOffPopup_On As Short = 1
''' <summary>
''' The on/off popups are 1-based: Off is 2, not 0, so CBool of either value is True. Test for
''' equality with ion_gOnOffPopup_On instead of treating the value as a Boolean or as
''' solriVikTrue/solriVikFalse.
''' </summary>
Public Const ion_gOnOffPopup_Off As Short = 2
Public Const ion_gLinesDots_Lines As Short = 1
Public Const ion_gLinesDots_Dots As Short = 2

'Note END these popup names as well as other popup index (ion_xxxxxPopup_xxxx) constants will hopefully be dropped
'   in favor of the getValue(), getMinValue() & getMaxValue
Public Const ion_gScanModePopup_StripChart As Short = 1
Public Const ion_gScanModePopup_Oscilloscope As Short = 2
Public Const ion_gScanModePopup_OscilloQueued As Short = 3
Public Const ion_gSwitchingPopup_Accurate As Short = 1
Public Const ion_gSwitchingPopup_Fast As Short = 2

'******************************************
'***********  Trigger Begin
'******************************************
'Trigger
Public Const fldNum_Trigger_triggerModePop As Short = 1
Public Const fldNum_Trigger_thresholdEu As Short = 2
Public Const fldNum_Trigger_slopeRisFalPop As Short = 3
Public Const fldNum_Trigger_preTrigSec As Short = 4
Public Const fldNum_Trigger_srcNet As Short = 5
Public Const fldNum_Trigger_srcModule As Short = 6
Public Const fldNum_Trigger_srcDevice As Short = 7
Public Const fldNum_Trigger_srcChannel As Short = 8

'Note END these popup names as well as other popup index (ion_xxxxxPopup_xxxx) constants will hopefully be dropped
'   in favor of the getValue(), getMinValue() & getMaxValue
Public Const ion_TriggerMode_Off As Short = 1
Public Const ion_TriggerMode_Auto As Short = 2
Public Const ion_TriggerMode_Norm As Short = 3

''' <summary>
''' These bound the trigger modes from 1 (Off) to 3 (Norm), with Off as the default. The rise/fall
''' limits below follow the same pattern: 1 to 2, with Rising as the default.
''' </summary>
Public Const ion_TriggerModePopup_MIN As Short = 1
Public Const ion_TriggerModePopup_MAX As Short = 3
Public Const ion_TriggerModePopup_DEF As Short = 1

Public Const ion_Rising As Short = 1
Public Const ion_Falling As Short = 2

Public Const ion_RiseFallPopup_MIN As Short = 1
Public Const ion_RiseFallPopup_MAX As Short = 2
Public Const ion_RiseFallPopup_DEF As Short = 1

' solriVik32.dll field number definitions for controller_ChanNum_C11_Time (field number 1 is some sort of "Self Test" minute hand)
Public Const fldNum_Timer_functionPop As Short = 1
Public Const fldNum_Timer_clkTotalSecs As Short = 2
Public Const fldNum_Timer_clkHiSecs As Short = 3
Public Const fldNum_Timer_measHiOrCyclePop As Short = 4
Public Const fldNum_Timer_measResolutionPop As Short = 5
Public Const fldNum_Timer_measNumPeriods As Short = 6
Public Const fldNum_Timer_Mode As Short = 7


Public Const ion_TimerFuncPopup_Din As Short = 1
Public Const ion_TimerFuncPopup_Dout As Short = 2
Public Const ion_TimerFuncPopup_ClkOut As Short = 3
Public Const ion_TimerFuncPopup_PerMeas As Short = 4
Public Const ion_TimerFuncPopup_CountPulses As Short = 5
Public Const ion_TimerFuncPopup_FreqMeas As Short = 6
Public Const ion_TimerFuncPopup_QuadMeas As Short = 7

Public Const ion_TimerModePopup_WaitAndCont As Short = 1
Public Const ion_TimerModePopup_WaitAndReset As Short = 2
Public Const ion_TimerModePopup_NoWaitAndCont As Short = 3
Public Const ion_TimerModePopup_NoWaitAndReset As Short = 4

'/*************Mode Resolution Begin */
'Note END these popup names as well as other popup index (ion_xxxxxPopup_xxxx) constants will hopefully be dropped
Public Const ion_measHiOrCyclePop_CycleTime As Short = 1
Public Const ion_measHiOrCyclePop_HighTime As Short = 2

Public Const ion_timeResolutionPop_quarterMicroSec As Short = 1
Public Const ion_timeResolutionPop_eightMilliSec As Short = 2

'******************************      Timer END################################
'***********************************************************************

' solriVik32.dll field number definitions for the Mod100 Digital Output Module
Public Const fldNum_Mod100DinDout_dout As Short = 1
Public Const fldNum_Mod100DinDout_direction As Short = 2
'
'************************************************************
'*************read/write DigitalIO Begin************************
'************************************************************

'************* These enum constants allow the enduser to handle Din/Dou with codethaat can be used for Mode100 and all the I40x cards
' The end user FOR Din or Dout should "Simply" identify the "chanNum" they want to work with, determine the chanType (the Mac100/i40x)
'determines the hardware configuration), and tell you the desired "ion_digitalIO" command.
'For solriVik32.dll we will allow more than one bit to work with but will dissaply that only one bit is being set
'*************************
'Note---In eibmFieldUnitsType (below) the __upper 3 nibbles__ (actually the __upper 12 bits__) __determines__ the field category
'The user Interface interps this field category into a UItype and displays things like edit Fields, popups, etc
' WARNING the following MUST not change without also changing eibmFieldKeys[] and eibmFieldUnitsTerminatorStr[][]
' The first digit is the category of Interface type the channel is. The last digit is the subUIitem within
'this UIitem type ie the actual type of edit field, popup, etc
' ALSO First Digit OF FieldUnitStr MUST be read when you open up Functions inside a DEVICE_MODULE.. The bottom
'12 bitsT is read all other times.
'*** First digit of fieldUnitStr ***
' The following constants represent a certain interface (used by fieldUnits) to a field. I call this
' the Field Interface Type (FUIT. I use Field Interface Types when implementing these routines in various End Users Interfaces. See
' iNavigator

' ****** eibmFieldUnitsType is a MAC code that needs to be conbined with the 3 EU's listed below to make another table
Public Const fuit_unknown As Short = 0
'
Public Const fuit_editField_flt32 As Short = 1
Public Const fuit_editField_double As Short = 2
Public Const fuit_editField_int16 As Short = 3
Public Const fuit_editField_int32 As Short = 4
Public Const fuit_editField_uint32 As Short = 5
Public Const fuit_editField_str15 As Short = 6
Public Const fuit_editField_str255 As Short = 7

Public Const fuit_staticText_flt32 As Short = 10
Public Const fuit_staticText_int16 As Short = 11
Public Const fuit_staticText_int32 As Short = 12
Public Const fuit_staticText_uint32 As Short = 13
Public Const fuit_staticText_str15 As Short = 14

'Is it really necessary to have an enumerated constant for each and every POPUP?
'Perhaps when cvExclusiveRange is implemented interms of a "macToolbox" call then these can all be derleted
'and the default "case chooseAPopup:" will call the solriVik32.dll function.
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
Public Const fuit_popup_calBtn As Short = 43
Public Const fuit_popup_horizScale As Short = 44
''' <summary>
''' 45 is skipped between horizScale (44) and timerMode (46), and 61 to 63 are skipped after
''' TextFileFormat (60). Edit fields use 1 to 7, static text 10 to 14, and popups 20 and up.
''' </summary>
Public Const fuit_popup_timerMode As Short = 46
Public Const fuit_popup_ShowHide As Short = 47
Public Const fuit_popup_PositionQuadrant As Short = 48
Public Const fuit_popup_PageList As Short = 49
Public Const fuit_popup_When As Short = 50
Public Const fuit_popup_Event As Short = 51
Public Const fuit_popup_DynButton As Short = 52
Public Const fuit_popup_UserItemType As Short = 53
Public Const fuit_popup_SaveWSetupPop As Short = 54
Public Const fuit_popup_fKey As Short = 55
Public Const fuit_popup_ioFunction_FullSuite As Short = 56 'Type-A popup. Can be used open a v_in, v_out, or "ioFunction". This popup works for both Mac100 or iWave Series
Public Const fuit_popup_BitValuePop As Short = 57
Public Const fuit_popup_HorizLabelPop As Short = 58
Public Const fuit_popup_Dynamic_vRangeEnumPop As Short = 59
Public Const fuit_popup_TextFileFormat As Short = 60

Public Const fuit_popup_UioControlOutPop As Short = 64
Public Const fuit_popup_UioBaseClkPop As Short = 65

Public Const fuit_popup_ioFunction_InputOnly As Short = 66 'Type-B popup. Can be used to open a Digital "ioFunction Input Only" Di, Dio or Uio. This popup works for both Mac100 or iWave Series
Public Const fuit_popup_ioFunction_OutputOnly As Short = 67 'Type-C popup. Can be used to open a Digital "ioFunction Output Only" Dou, Dio or Uio. This popup works for both Mac100 or iWave Series
Public Const fuit_popup_ioFunction_InAndOutOnly As Short = 68 'Type-D popup. Can be used to open a Digital "ioFunction InputAndOutput" Dio or Uio. This popup works for both Mac100 or iWave Series

Public Const fuit_popup_DisplayControl As Short = 69

'********************************************************************************************
'**** The following constants must be Identical to the non Human readable version
'***** Look at the macro name.
Public Const ion_NotDefined As Short = 0
''' <summary>
''' Here 0 is a named value (ion_NotDefined) and the control kinds run from 1 to 9, unlike the ion_
''' popup indexes, which never use 0.
''' </summary>
Public Const ion_Button As Short = 1
Public Const ion_CheckBox As Short = 2
Public Const ion_RadioBtn As Short = 3
Public Const ion_StaticText As Short = 4
Public Const ion_EditText As Short = 5
Public Const ion_UserItem As Short = 6
Public Const ion_Icon As Short = 7
Public Const ion_Picture As Short = 8
Public Const ion_Control As Short = 9

End Module
