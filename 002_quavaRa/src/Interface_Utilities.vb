' Declares the entry points of the native solriVik32.DLL driver and wraps those that need raw
' memory addresses in VB routines that pin a managed array or string with GCHandle, pass the
' address as a Long and free the pin after the call. Startup runs Initialize_elvoBex_MAIN, then
' Initialize_elvoBex_Software, which measures type sizes, loads the driver once, requires a major
' DLL version of 3 or later, reads system limits and settles demo mode. Fatal conditions go to
' EndProgram_solriVik, which ends the process. SaveOrLoad_DataAndState writes or reads a settings
' file section by section, and module-level globals carry state between these routines.
#Region " Option statements "

Option Explicit On

#End Region

Imports System.Runtime.InteropServices

Module Interface_Utilities
    ''' <summary>
    ''' iSave and iLoad are the saveOrLoad values for SaveOrLoad_DataAndState. Only iSave selects
    ''' writing; any other value, iLoad included, selects reading.
    ''' </summary>
    Public Const iSave As Short = 1
    Public Const iLoad As Short = 2
    ''' <summary>
    ''' Set to -1 at the end of Load_elvoBex_Driver_VB, which is reached only after a successful
    ''' load.
    ''' </summary>
    Public giNetDLLIsLoaded As Short
    ''' <summary>
    ''' Channel address for network 0, device 0, module 0, channel 0. LoadChannelAddress in
    ''' Initialize_elvoBex_interface fills it, and until then it holds the structure's default
    ''' contents.
    ''' </summary>
    Public gZeroStart_ChAddr As chAddrP
    ''' <summary>
    ''' Set in Load_elvoBex_Driver_VB from IntPtr.Size, so these describe the process bitness.
    ''' </summary>
    Public gWeAreRunningOn_32_bitWindows As Boolean
    Public gWeAreRunningOn_64_bitWindows As Boolean
    ''' <summary>
    ''' gSystem_Int64_size, gIntPtr_size and gWinOsPtr_size are written by
    ''' Measures_Different_Variable_Sizes, which runs first in Initialize_elvoBex_Software, so they
    ''' read as 0 before startup.
    ''' </summary>
    Public gSystem_Int64_size As Short
    Public gIntPtr_size As Short
    Public gWinOsPtr_size As Short
    ''' <summary>
    ''' Values for the demoPolicy argument of Initialize_elvoBex_Software.
    ''' </summary>
    Public Const wJumpIntoDemoModeIfNoDeviceExists As Short = 1
    Public Const wDoNotJumpIntoDemoModeIfNoDeviceExists As Short = 0
    Public Const wJumpIntoRightNow As Short = 2
    ''' <summary>
    ''' The Declare statements below name the library as a literal string rather than through this
    ''' constant, so changing this value does not change which file they bind to.
    ''' </summary>
    Public Const solriVik_DLL_file As String = "solriVik32.dll"
    ''' <summary>
    ''' Byte sizes of Short, Single or Integer, and Long.
    ''' </summary>
    Public Const iSizeOf2Byte As Short = 2
    Public Const iSizeOf4Byte As Short = 4
    Public Const iSizeOf8Byte As Short = 8

#Region " elvoBex DLL Declarations "
    ''' <summary>
    ''' Each ByRef argument in these declarations hands the driver the address of the caller's
    ''' variable, so errP and similar arguments hold whatever the driver wrote once the call
    ''' returns. The plain Get/Set pair takes four Byte address parts and a Single value; the
    ''' _chAddrP pair takes a whole chAddrP structure and a Double.
    ''' </summary>
    Public Declare Function GetChannelValue_solriVik Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef errP As Short) As Single
    Public Declare Function GetChannelValue_solriVik_chAddrP Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByRef errP As Short) As Double
    Public Declare Function SetChannelValue_solriVik Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal flt32_newValue As Single) As Short
    Public Declare Function SetChannelValue_solriVik_chAddrP Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal double_newValue As Double) As Short
    ''' <summary>
    ''' Fields are picked by settingGroupNumOrType and fieldNum. The Get forms return the value and
    ''' take a ByRef Short named for the error, while the Set forms return a Short directly.
    ''' </summary>
    Public Declare Function GetFieldValue_solriVik Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef errP As Short) As Single
    Public Declare Function SetFieldValue_solriVik Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal flt32_newValue As Single) As Short
    Public Declare Function SetField_int32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal int32Value As Integer) As Short
    Public Declare Function SetField_uint32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal uint32Value As Integer) As Short
    Public Declare Function SetField_int64 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal int64Value As Long) As Short
    Public Declare Function SetField_flt32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal flt32Value As Single) As Short
    ''' <summary>
    ''' The typed getters differ only in return type. int32 and uint32 both map to VB Integer, so a
    ''' uint32 value above 2147483647 arrives as a negative Integer.
    ''' </summary>
    Public Declare Function GetField_int32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef solriVikError As Short) As Integer
    Public Declare Function GetField_uint32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef solriVikError As Short) As Integer
    Public Declare Function GetField_int64 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef solriVikError As Short) As Long
    Public Declare Function GetField_flt32 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByRef solriVikError As Short) As Single
    ''' <summary>
    ''' The cString argument is a raw address passed as a Long, so the buffer behind it must stay
    ''' pinned for the whole call, as solriVik_VB_cString does with GCHandle for the
    ''' solriVik_cString entry point further down.
    ''' </summary>
    Public Declare Function GetField_cStr Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal cString_ByValWinOsPtr As Long) As Short
    Public Declare Function SetField_cStr Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal cString_ByValWinOsPtr As Long) As Short
    Public Declare Function LoadChannelAddress Lib "solriVik32.DLL" (ByRef chAddressP As chAddrP, ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
    Public Declare Sub GetChannelAddress Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByRef netNumP As Short, ByRef deviceNumP As Short, ByRef moduleNumP As Short, ByRef chanNumP As Short)
    ''' <summary>
    ''' Both network-state calls take a raw buffer address plus a byte count.
    ''' Set_elvoBex_Network_State_VB and Get_elvoBex_Network_State_VB below supply a pinned Short
    ''' array for that address.
    ''' </summary>
    Public Declare Function Set_elvoBex_Network_State Lib "solriVik32.DLL" (ByVal dataAddressP_ByValWinOsPtr As Long, ByVal numValidBytes As Integer) As Short
    Public Declare Function Get_elvoBex_Network_State Lib "solriVik32.DLL" (ByVal dataAddressP_ByValWinOsPtr As Long, ByVal arraySizeBytes As Integer, ByRef numValidBytesReturned_int32ByRef As Integer) As Short
    Public Declare Function EnableChannelForDigitizing Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP) As Short
    Public Declare Function DisableAllChannelsForDigitizing Lib "solriVik32.DLL" () As Short
    ''' <summary>
    ''' Each _32or64 entry point pairs with a plain one. The _32or64 form carries rates as Double
    ''' and point counts, scan numbers and buffer addresses as 64-bit Long, while the plain form
    ''' uses Single and 32-bit Integer. For example, a pointsPerScan above 2147483647 fits only the
    ''' _32or64 form.
    ''' </summary>
    Public Declare Function Set_solriVik_TIMING_Parameters_32or64 Lib "solriVik32.DLL" (ByVal samplesPerSecond As Double, ByVal pointsPerScan As Long, ByVal numberOfScans As Long, ByVal stripChartRecorder As Short, ByVal saveDataOption As Short, ByVal showAlertOnOverflow As Short, ByVal switchAccurately As Short) As Short
    Public Declare Function Set_solriVik_TIMING_Parameters Lib "solriVik32.DLL" (ByVal samplesPerSecond As Single, ByVal pointsPerScan As Integer, ByVal numberOfScans As Integer, ByVal stripChartRecorder As Short, ByVal saveDataOption As Short, ByVal showAlertOnOverflow As Short, ByVal switchAccurately As Short) As Short
    ''' <summary>
    ''' The trigger source is named by a chAddrP structure passed by reference, not by separate
    ''' address parts.
    ''' </summary>
    Public Declare Function Set_solriVik_TRIGGER_Parameters Lib "solriVik32.DLL" (ByVal triggerMode As Short, ByVal triggerThreshold As Single, ByVal triggerSlope As Short, ByVal preTriggerSeconds As Single, ByRef trigSrc_chAddrDLL As chAddrP) As Short
    ''' <summary>
    ''' netNum is the only ByVal argument; the three flags and the two last-scan numbers are all
    ''' ByRef, so the driver writes them into the caller's variables. The _32or64 form uses Long for
    ''' the scan numbers, the plain form Integer.
    ''' </summary>
    Public Declare Function Service_All_solriVik_Digitize_Buffers_32or64 Lib "solriVik32.DLL" (ByVal netNum As Byte, ByRef theNextDataAccIsTheLast As Short, ByRef theNextDataAccessWillPullToTheEndOfASc As Short, ByRef controllerIsFinishedWithDigitization As Short, ByRef lastscanNumBase1PulledInFull As Long, ByRef lastscanNumBase1PushedInFull As Long) As Short
    Public Declare Function Service_All_solriVik_Digitize_Buffers Lib "solriVik32.DLL" (ByVal netNum As Byte, ByRef theNextDataAccIsTheLast As Short, ByRef theNextDataAccessWillPullToTheEndOfASc As Short, ByRef controllerIsFinishedWithDigitization As Short, ByRef lastscanNumBase1PulledInFull As Integer, ByRef lastscanNumBase1PushedInFull As Integer) As Short
    ''' <summary>
    ''' Unlike this _32or64 form, the plain Access_Digitized_Data_In_Ram_Buffer declares
    ''' workWithTheDriverRamBuffer as Byte and returns the buffer start through a ByRef Integer,
    ''' which can hold only a 32-bit address.
    ''' </summary>
    Public Declare Function Access_Digitized_Data_In_Ram_Buffer_32or64 Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal workWithTheDriverRamBuffer As Short, ByRef bufferStart_64bit_address_GetValueOUT As Long, ByRef pointToPullindex_base1 As Long, ByRef numPointsToPull As Long, ByRef scanNumberToPull As Long) As Short
    Public Declare Function Access_Digitized_Data_In_Ram_Buffer Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal workWithTheDriverRamBuffer As Byte, ByRef bufferStartAddr_ByRefWinOsPtr As Integer, ByRef pointToPullindex_base1 As Integer, ByRef numPointsToPull As Integer, ByRef scanNumberToPull As Integer) As Short
    ''' <summary>
    ''' ResetChannelList and the AddToChannelList variants build the channel list. AddToChannelList
    ''' takes a buffer address as a number plus its size in bytes, so a managed array given here has
    ''' to be pinned first.
    ''' </summary>
    Public Declare Function ResetChannelList Lib "solriVik32.DLL" () As Short
    Public Declare Function AddToChannelList_32or64 Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte, ByVal bufferStart_64bit_address_PassParamIN As Long, ByVal bufferSizeBytes As Long) As Short
    Public Declare Function AddToChannelList Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte, ByVal bufferStartAddr_ByValWinOsPtr As Long, ByVal bufferSizeBytes As Integer) As Short
    Public Declare Function AddToChannelList_chAddr_32or64 Lib "solriVik32.DLL" (ByRef chAddr_ptr As chAddrP, ByVal bufferStart_64bit_address_PassParamIN As Long, ByVal bufferSizeBytes As Integer) As Short
    Public Declare Function AddToChannelList_chAddr Lib "solriVik32.DLL" (ByRef chAddr_ptr As chAddrP, ByVal bufferStartAddr_ByValWinOsPtr As Long, ByVal bufferSizeBytes As Integer) As Short
    ''' <summary>
    ''' All three arguments are ByRef, so the driver can fill the sample rate, points per scan and
    ''' channel count straight into the caller's variables; only the rate and points types differ
    ''' between the two forms.
    ''' </summary>
    Public Declare Function PutEnabledChInDigitizeList_32or64 Lib "solriVik32.DLL" (ByRef sampleRate_1st_controller_ptr As Double, ByRef pointsPerScan_1st_controller_ptr As Long, ByRef numChToDigitize_all_controllers_ptr As Integer) As Short
    Public Declare Function PutEnabledChInDigitizeList Lib "solriVik32.DLL" (ByRef sampleRate_1st_controller_ptr As Single, ByRef pointsPerScan_1st_controller_ptr As Integer, ByRef numChToDigitize_all_controllers_ptr As Integer) As Short
    ''' <summary>
    ''' The _32or64 form takes eleven arguments and reports timing and completion flags through
    ''' ByRef Long, Double and Short variables, while the plain form takes only three.
    ''' </summary>
    Public Declare Function DigitizeListOfChannels_32or64 Lib "solriVik32.DLL" (ByVal allowMouseDownToStopDigitize As Short, ByVal processOneScanAtATime As Short, ByVal check_for_controllerNotRespondingTimeout As Short, ByRef last_scanNum_base1_tsfred_inFull_oneCtlr As Long, ByRef we_stopped_digitizing_machine_or_it_finished_on_its_own_ptr As Short, ByRef we_started_digitizing_machine_since_it_was_not_on_ptr As Short, ByRef totalNumOfDigitizePtsAccessed_ThisRoutine_int64_ptr As Long, ByRef sampleRate_PointsPerSecondPerChannel_actual_ptr As Double, ByRef total_time_for_entire_digitization_Secs_actual_ptr As Double, ByRef total_time_for_each_scan_Secs_actual_ptr As Double, ByRef user_pressed_mouse_button_to_stop_early_ptr As Short) As Short
    Public Declare Function DigitizeListOfChannels Lib "solriVik32.DLL" (ByVal allowMouseDownToStopDigitize As Short, ByVal processOneScanAtATime As Short, ByRef last_scanNum_base1_pulled_inFull_oneCtlr As Integer) As Short
    Public Declare Function DigitizeOneScanOfData_32or64 Lib "solriVik32.DLL" (ByVal allowMouseDownToStopDigitize As Short, ByVal sampleRate As Double, ByVal numOfPointsDigitizePerChannel As Long, ByVal showAlertOnOverflow As Short, ByVal switchAccurately As Short, ByRef weCompletedDigitizationOk_ptr As Short, ByRef numDigiChans_actual_ptr As Short, ByRef pointsPerScan_actual_ptr As Long, ByRef sampleRate_PointsPerSecondPerChannel_actual_ptr As Double, ByRef total_time_for_entire_digitization_Secs_actual_ptr As Double, ByRef total_time_for_each_scan_Secs_actual_ptr As Double) As Short
    ''' <summary>
    ''' digChNum is a Short index. The start address, point index (base 1), point count and scan
    ''' number (base 1) come back through ByRef arguments, 64-bit in the _32or64 form and 32-bit in
    ''' the plain form.
    ''' </summary>
    Public Declare Function GetDigitizedSegment_32or64 Lib "solriVik32.DLL" (ByVal digChNum As Short, ByRef bufferStart_64bit_address_GetValueOUT As Long, ByRef pointToPullindex_base1 As Long, ByRef numPointsToPull As Long, ByRef scanNumberToPull_base1 As Long) As Short
    Public Declare Function GetDigitizedSegment Lib "solriVik32.DLL" (ByVal digChNum As Short, ByRef bufferStartAddr_ByRefWinOsPtr As Integer, ByRef pointToPullindex_base1 As Integer, ByRef numPointsToPull As Integer, ByRef scanNumberToPull_base1 As Integer) As Short
    Public Declare Function ThisIsAlreadyInChannelList Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
    Public Declare Function CalcDigiIntegrationTimes Lib "solriVik32.DLL" (ByVal netNum As Byte, ByRef numIntegrationChannels As Short, ByRef totalIntegrationTime As Single) As Short
    ''' <summary>
    ''' GetOutputSegmentBuffer returns a buffer address and point window through ByRef arguments;
    ''' SubmitOutputSegment then takes the same kind of digChNum and a point count by value.
    ''' </summary>
    Public Declare Function GetOutputSegmentBuffer_32or64 Lib "solriVik32.DLL" (ByVal digChNum As Short, ByRef bufferStart_64bit_address_GetValueOUT As Long, ByRef pointToPushindex_base1 As Long, ByRef numPointsToPush As Long, ByRef scanNumberToPush_base1 As Long) As Short
    Public Declare Function GetOutputSegmentBuffer Lib "solriVik32.DLL" (ByVal digChNum As Short, ByRef bufferStartAddr_ByRefWinOsPtr As Integer, ByRef pointToPushindex_base1 As Integer, ByRef numPointsToPush As Integer, ByRef scanNumberToPush_base1 As Integer) As Short
    Public Declare Function SubmitOutputSegment_32or64 Lib "solriVik32.DLL" (ByVal digChNum As Short, ByVal numPointsToPush As Long) As Short
    Public Declare Function SubmitOutputSegment Lib "solriVik32.DLL" (ByVal digChNum As Short, ByVal numPointsToPush As Integer) As Short
    Public Declare Function Get_Ctlr_Ram_Buff_Info Lib "solriVik32.DLL" (ByVal netNum_forBuffInfo As Byte, ByRef ctlrRamBufferSize_GetInt32Value As Integer, ByRef numPtsNotYetPulled_GetInt32Value As Integer) As Short
    ''' <summary>
    ''' These generic accessors address a field by four Byte address parts, settingGroupNumOrType
    ''' and fieldNum, and take an intention value plus one typed value. The _ReturnRdValue forms
    ''' return a value of that type, the _ReturnErrCode forms a Short.
    ''' </summary>
    Public Declare Function solriVik_Int32_ReturnRdValue Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Integer
    Public Declare Function solriVik_WrInt32_ReturnErrCode Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Short
    Public Declare Function solriVik_Int32_ReturnBooleanValue Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Short
    Public Declare Function solriVik_Int64_ReturnRdValue Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int64Value As Long) As Long
    Public Declare Function solriVik_WrInt64_ReturnErrCode Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int64Value As Long) As Short
    Public Declare Function solriVik_Flt32_ReturnRdValue Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal flt32Value As Single) As Single
    Public Declare Function solriVik_WrFlt32_ReturnErrCode Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal flt32Value As Single) As Short
    Public Declare Function solriVik_Double_ReturnRdValue Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal doubleValue As Double) As Double
    Public Declare Function solriVik_WrDouble_ReturnErrCode Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal doubleValue As Double) As Short
    Public Declare Function solriVik_int32 Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Integer
    Public Declare Function solriVik_uint32 Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal int32Value As Integer) As Integer
    Public Declare Function solriVik_flt32 Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal flt32Value As Single) As Single
    ''' <summary>
    ''' solriVik_cString is the entry point that solriVik_VB_cString calls. The string crosses as
    ''' the address of a pinned Char buffer, and the intention value decides whether the buffer is
    ''' read or written.
    ''' </summary>
    Public Declare Function solriVik_cString Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal cString_ByValWinOsPtr As Long) As Short
    ''' <summary>
    ''' ptrToArg is ByRef Integer, so the driver receives the address of that Integer variable
    ''' rather than its value.
    ''' </summary>
    Public Declare Function solriVik_DLL Lib "solriVik32.DLL" (ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNumOrType As Short, ByVal fieldNum As Short, ByVal intention As Short, ByVal argType As Short, ByRef ptrToArg_ByRefWinOsPtr As Integer) As Short
    ''' <summary>
    ''' Load_elvoBex_Driver is the call Load_elvoBex_Driver_VB makes. The wrapper treats a nonzero
    ''' Short result as failure, and the call fills driverIsInstalledOK_ and numNetworks_ through
    ''' ByRef Shorts.
    ''' </summary>
    Public Declare Function Load_elvoBex_Driver Lib "solriVik32.dll" (ByVal reset_elvoBex_ As Short, ByRef driverIsInstalledOK_ As Short, ByRef numNetworks_ As Short) As Short
    Public Declare Function Load_elvoBex_Driver_Extended Lib "solriVik32.dll" (ByVal reset_elvoBex_ As Short, ByRef driverIsInstalledOK_ptr As Short, ByRef numNetworks_ptr As Short, ByVal target_solriVik32DLL_version_number_cStringPtr_ByValWinOsPtr As Long, ByVal showAlertIfNotOnTargetVersionOrLater As Short, ByRef weAreRunningOn_target_solriVik32DLL_version_OrLater_PTR As Short, ByVal actual_solriVik32DLL_version_number_cStringPtr_ByValWinOsPtr As Long, ByVal turn_off_all_alert_dialogs As Short, ByVal flags As Integer) As Short
    ''' <summary>
    ''' Initialize_elvoBex_Software calls this with 0 for the target-version address, the alert flag
    ''' and the version-string address. It reads back the four version Shorts into the
    ''' g_solriVik32DLL_Version_ globals.
    ''' </summary>
    Public Declare Function Get_solriVik32_DLL_File_Version_And_Holler_If_Version_Is_Not_Good Lib "solriVik32.DLL" (ByVal target_solriVik32DLL_version_number_cStr_ByValWinOsPtr As Long, ByVal showAlertIfNotOnTargetVersionOrLater As Short, ByVal solriVik32DLL_Version_cStr_ByValWinOsPtr As Long, ByRef solriVik32DLL_Version_A As Short, ByRef solriVik32DLL_Version_B As Short, ByRef solriVik32DLL_Version_C As Short, ByRef solriVik32DLL_Version_D As Short, ByRef weAreRunningOn_target_solriVik32DLL_version_OrLater_PTR As Short) As Short
    ''' <summary>
    ''' Fills twelve limit variables by reference. Initialize_elvoBex_Software stores them in gMAX_
    ''' globals and ends the program if the byte limit comes back under 1000000.
    ''' </summary>
    Public Declare Function Get_solriVik32_System_Limitations Lib "solriVik32.DLL" (ByRef MAX_NUM_settinggroup_PER_CHANNEL_solriVikDll_ptr As Short, ByRef MAX_NUM_CHANNELS_PER_MODULE_solriVikDll_ptr As Short, ByRef MAX_NUM_MODULES_PER_DEVICE_solriVikDll_ptr As Short, ByRef MAX_NUM_DEVICES_PER_NETWORK_solriVikDll_ptr As Short, ByRef MAX_NUM_NETWORKS_solriVikDll_ptr As Short, ByRef MAX_NUM_OF_MODULES_PER_SYSTEM_solriVikDll_ptr As Short, ByRef MAX_NUM_OF_DEVICES_PER_SYSTEM_solriVikDll_ptr As Short, ByRef MAX_NUM_i4xx_CARD_CAGES_PER_NETWORK_solriVikDll_ptr As Short, ByRef MAX_NUM_OF_CHANNELS_PER_SYSTEM_solriVikDll_ptr As Integer, ByRef MAX_NUM_DIGI_CH_IN_SYSTEM_solriVikDll_ptr As Integer, ByRef MAX_FLT32_PTS_IN_BUFFER_int64_solriVikDll_ptr As Long, ByRef MAX_BYTES_IN_BUFFER_int64_solriVikDll_ptr As Long) As Short
    ''' <summary>
    ''' EndProgram_solriVik calls this only when the driver load did not fail.
    ''' </summary>
    Public Declare Sub CloseDriverAndReleaseDriverRam Lib "solriVik32.DLL" ()
    ''' <summary>
    ''' Show_ALERT_if_hit_solriVik_Error is reached through AlertOnError and ErrorHere, and
    ''' Get_solriVik_Error through GotErrorOnLastRoutine.
    ''' </summary>
    Public Declare Function Show_ALERT_if_hit_solriVik_Error Lib "solriVik32.DLL" (ByVal solriVikError_ As Short) As Short
    Public Declare Function Get_solriVik_Error Lib "solriVik32.DLL" () As Short
    ''' <summary>
    ''' The channel and module listing calls take the target array as a raw address (chAddr_Array)
    ''' with its size in bytes. The __VB wrappers further down pin a chAddrP array and pass the
    ''' address and byte size recorded in Array_Lock.
    ''' </summary>
    Public Declare Function Get_Channel_Information Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByRef netNum_ptr As Short, ByRef devNum_ptr As Short, ByRef modNum_ptr As Short, ByRef chNum_ptr As Short, ByRef this_channel_exists_ptr As Short, ByRef this_channel_exists_and_is_useable_ptr As Short, ByRef this_channel_is_simulated_ptr As Short, ByRef chanType_ptr As Short, ByRef chanCategory_ptr As Short, ByRef chanDirectionFlags_ptr As Integer, ByRef chanApplicationFlag_ptr As Integer, ByRef Module_ModelNumber_ptr As Short) As Short
    Public Declare Function Get_M_Channels_starting_At_The_Nth_Channel_WithinTheEntireSystem Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0 As Short, ByVal numOfChannels_requested As Short, ByRef numOfChannelsFound_ptr As Short) As Short
    Public Declare Function Get_List_of_Voltage_Input_Channels Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, ByVal numOfChannels_requested As Short, ByVal includeChannels_VoltageMeasurementPlus As Short, ByVal includeChannels_VoltageMeasurementMinus As Short, ByVal only_include_channels_that_SUPPORT_high_speed_digitize As Short, ByVal only_include_channels_that_are_currently_ENABLED_FOR_high_speed_digitize As Short, ByVal return_all_channels_and_ignore_search_criteria As Short, ByVal return_a_maxium_of_one_channel_per_module As Short, ByRef numOfChannelsFound_ptr As Short) As Short
    Public Declare Function Get_List_of_Voltage_Output_Channels Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, ByVal numOfChannels_requested As Short, ByVal only_include_channels_that_support_high_speed_digitize As Short, ByRef numOfChannelsFound_ptr As Short) As Short
    Public Declare Function Get_List_Of_Channels_Of_Specfic_Type Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, ByVal numOfChannels_requested As Short, ByVal chanDirection_Flags As Integer, ByVal chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByRef numOfChannelsFound_ptr As Short) As Short
    Public Declare Function Get_A_List_Of_Channels_Of_A_Specfic_Type_LOW_LEVEL Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, ByVal numOfChannels_requested As Short, ByVal filter_netNum As Short, ByVal filter_devNum As Short, ByVal filter_modNum As Short, ByVal filter_chanType As Short, ByVal filter_chanCategory As Short, ByVal filter_chanDirection_Flags As Integer, ByVal filter_chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByVal filter_module_modelNum As Short, ByRef numOfItems_foundP As Short) As Short
    Public Declare Function Get_Module_Information Lib "solriVik32.DLL" (ByRef chAddrDLL As chAddrP, ByVal forceTempMeasurement As Short, ByRef netNum_ptr As Short, ByRef devNum_ptr As Short, ByRef modNum_ptr As Short, ByRef this_module_exists_ptr As Short, ByRef this_module_exists_and_is_useable_ptr As Short, ByRef this_module_is_simulated_ptr As Short, ByRef chanApplicationFlag_ptr As Integer, ByRef Module_ModelNumber_ptr As Short, ByRef wiring_box_ModelNum_ptr As Short, ByRef module_TempC_ptr As Double, ByRef wiringBox_ScrewTempC_ptr As Double) As Short
    Public Declare Function Get_M_Modules_starting_At_The_Nth_Module_WithinTheEntireSystem Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Module_base0 As Short, ByVal numOfModules_requested As Short, ByRef numOfModulesFound_ptr As Short) As Short
    Public Declare Function Get_A_List_Of_Modules_Of_A_Specfic_Type Lib "solriVik32.DLL" (ByVal chAddr_Array As Long, ByVal chAddr_Array_sizeBytes As Integer, ByRef start_chAddrP As chAddrP, ByVal start_Nth_Module_base0 As Short, ByVal numOfModules_requested As Short, ByVal filter_chanDirection_Flags As Integer, ByVal filter_chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByRef numOfModulesFound_ptr As Short) As Short
    ''' <summary>
    ''' The Setup_Channels_For_ calls share one leading block: search start, count, filter flags and
    ''' a ByRef found-and-set-up count. THERMOCOUPLE inserts sensorType before wiringOptions,
    ''' STRAIN_GAGE appends four Double values, and userName is passed as a raw string address.
    ''' </summary>
    Public Declare Function Setup_Channels_For_VOLTAGE_MEASUREMENT Lib "solriVik32.DLL" (ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0 As Short, ByVal numOfChannels_requested As Short, ByVal filter_chanDirection_Flags As Integer, ByVal filter_chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByRef numOfChannelsFoundAndSetUpOk_ptr As Short, ByVal wiringOptions As Short, ByVal enable_for_high_speed_digitize As Short, ByVal engineeringUnitsType As Short, ByVal endUserSpecified_Max_ExternalEu_flt64 As Double, ByVal endUserSpecified_Min_ExternalEu_flt64 As Double, ByVal integSecs_flt64 As Double, ByVal analog_LowPass_Hz_flt64 As Double, ByVal flags As Integer, ByVal userName_cStr31_ByValWinOsPtr As Long) As Short
    Public Declare Function Setup_Channels_For_STRAIN_GAGE Lib "solriVik32.DLL" (ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0 As Short, ByVal numOfChannels_requested As Short, ByVal filter_chanDirection_Flags As Integer, ByVal filter_chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByRef numOfChannelsFoundAndSetUpOk_ptr As Short, ByVal wiringOptions As Short, ByVal enable_for_high_speed_digitize As Short, ByVal engineeringUnitsType As Short, ByVal endUserSpecified_Max_ExternalEu_flt64 As Double, ByVal endUserSpecified_Min_ExternalEu_flt64 As Double, ByVal integSecs_flt64 As Double, ByVal analog_LowPass_Hz_flt64 As Double, ByVal flags As Integer, ByVal userName_cStr31_ByValWinOsPtr As Long, ByVal Ro As Double, ByVal GF As Double, ByVal v_Poisson As Double, ByVal Vexcitation As Double) As Short
    Public Declare Function Setup_Channels_For_THERMOCOUPLE Lib "solriVik32.DLL" (ByRef start_chAddrP As chAddrP, ByVal start_Nth_Channel_base0 As Short, ByVal numOfChannels_requested As Short, ByVal filter_chanDirection_Flags As Integer, ByVal filter_chanApplication_Flags As Integer, ByVal channel_search_Flags As Integer, ByRef numOfChannelsFoundAndSetUpOk_ptr As Short, ByVal sensorType As Short, ByVal wiringOptions As Short, ByVal enable_for_high_speed_digitize As Short, ByVal engineeringUnitsType As Short, ByVal endUserSpecified_Max_ExternalEu_flt64 As Double, ByVal endUserSpecified_Min_ExternalEu_flt64 As Double, ByVal integSecs_flt64 As Double, ByVal analog_LowPass_Hz_flt64 As Double, ByVal flags As Integer, ByVal userName_cStr31_ByValWinOsPtr As Long) As Short
    ''' <summary>
    ''' Initialize_elvoBex_Software calls this with 1 when it falls into demo mode.
    ''' </summary>
    Public Declare Function Set_solriVik_Demo_Mode Lib "solriVik32.DLL" (ByVal demoMode As Short) As Short
    ''' <summary>
    ''' Get_iWp_LicenseState_Safe wraps this call, turning a nonzero result into 1 and a runtime
    ''' error into 0.
    ''' </summary>
    Public Declare Function Get_iWp_LicenseState Lib "solriVik32.DLL" () As Short
    Public Declare Function GetiNetTime_Double Lib "solriVik32.DLL" () As Double
    ''' <summary>
    ''' The Peek and Poke calls take their address ByRef as a 32-bit Integer, so the driver receives
    ''' the location of that Integer variable rather than its value.
    ''' </summary>
    Public Declare Function solriVik_Peek_int16 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer) As Short
    Public Declare Function solriVik_Peek_int32 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer) As Integer
    Public Declare Function solriVik_Peek_flt32 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer) As Single
    Public Declare Sub solriVik_Poke_int16 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer, ByVal int16value As Short)
    Public Declare Sub solriVik_Poke_int32 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer, ByVal int32Value As Integer)
    Public Declare Sub solriVik_Poke_flt32 Lib "solriVik32.DLL" (ByRef address_fixed_at_32bits As Integer, ByVal flt32Value As Single)
    ''' <summary>
    ''' Both memcopy forms take source, destination and a byte count. The _32or64 form takes a Long
    ''' count and is the one the flt32 copy helpers below use, multiplying points by 4 bytes.
    ''' </summary>
    Public Declare Sub solriVik_memcopy_32or64 Lib "solriVik32.DLL" (ByVal srcAddr_ByValWinOsPtr As Long, ByVal destAddr_ByValWinOsPtr As Long, ByVal numBytes As Long)
    Public Declare Sub solriVik_memcopy Lib "solriVik32.DLL" (ByVal srcAddr_ByValWinOsPtr As Long, ByVal destAddr_ByValWinOsPtr As Long, ByVal numBytes As Integer)
    ''' <summary>
    ''' The signal routines below take a float array's address as a Long. fft_VB,
    ''' MultiplyArrayByHammWindow_VB, CalculateWindow_VB, ComplexToMagnitudes_VB and
    ''' MultConstantByArray_VB pin a Single array and pass that address.
    ''' </summary>
    Public Declare Sub fft_DLL Lib "solriVik32.DLL" (ByVal dataAddressP_ByValWinOsPtr As Long, ByVal power As Short)
    Public Declare Function MultiplyArrayByHammWindow_DLL Lib "solriVik32.DLL" (ByVal dataAddressP_ByValWinOsPtr As Long, ByVal power As Short) As Short
    Public Declare Function CalculateWindow_DLL Lib "solriVik32.DLL" (ByVal numpts As Integer, ByVal wType As Short, ByVal windowAddressP_ByValWinOsPtr As Long) As Short
    Public Declare Sub MultiplyTwoFlt32Arrays_DLL Lib "solriVik32.DLL" (ByVal srcAddressP_ByValWinOsPtr As Long, ByVal destAddressP_ByValWinOsPtr As Long, ByVal numpts As Integer)
    Public Declare Sub ComplexToMagnitudes_DLL Lib "solriVik32.DLL" (ByVal dataAddressP_ByValWinOsPtr As Long, ByVal numComplexPairs As Integer)
    Public Declare Sub MultConstantByArray_DLL Lib "solriVik32.DLL" (ByVal srcAddressP_ByValWinOsPtr As Long, ByVal destAddressP_ByValWinOsPtr As Long, ByVal constant As Single, ByVal numpts As Integer)
    ''' <summary>
    ''' Seven results come back through ByRef Shorts; Open_elvoBex_Window_VB discards them all.
    ''' </summary>
    Public Declare Function Open_elvoBex_Window Lib "solriVik32.DLL" (ByVal solriVikWindowType As Short, ByRef netNumP As Short, ByRef deviceNumP As Short, ByRef moduleNumP As Short, ByRef chanNumP As Short, ByRef settingGpP As Short, ByRef fieldNumP As Short, ByRef userPressedOkP As Short) As Short
#End Region

#Region " Subs and Functions to Replace Windows and elvoBex native Functions "

    ''' <summary>
    ''' Filled by Load_elvoBex_Driver and forced to 1 in demo mode. Initialize_elvoBex_Software uses
    ''' it as the upper bound of its 1-based network loop.
    ''' </summary>
    Public gNumNetworks As Short = 0                 'elvoBex implements up to 8 networks
    ''' <summary>
    ''' Once True, EndProgram_solriVik skips the driver close call.
    ''' </summary>
    Public gWeNeedToAvoidAllCallsTo_solrivik32_dll_sinceLoadingItFailed As Boolean = False
    ''' <summary>
    ''' Set by Get_iWp_LicenseState_Safe during Initialize_elvoBex_Software: 1 when the license call
    ''' returns nonzero, otherwise 0.
    ''' </summary>
    Public g_iWp_licenseIsInstalledOk As Short = 0
    ''' <summary>
    ''' The version fields are filled in Initialize_elvoBex_Software from the DLL, or from fixed
    ''' fallback numbers if that query raises an error. The string joins the four parts with dots as
    ''' A.B.C.D.
    ''' </summary>
    Public g_solriVik32DLL_Version_string As String = ""
    Public g_solriVik32DLL_Version_A As Short = 0
    Public g_solriVik32DLL_Version_B As Short = 0
    Public g_solriVik32DLL_Version_C As Short = 0
    Public g_solriVik32DLL_Version_D As Short = 0
    ''' <summary>
    ''' True only when the major part, g_solriVik32DLL_Version_A, is 3 or more. It does not depend
    ''' on the DLL's own target-version report.
    ''' </summary>
    Public g_weAreRunningOn_target_solriVik32DLL_version_OrLater As Boolean = False
#Region " New Functions for solriVik LabBench "

    ''' <summary>
    ''' Reads a string field of the channel given by chAddr, unpacking its four address parts for
    ''' solriVik_VB_cString with intention_getValue. arg_VB_string is overwritten with the result,
    ''' and the driver's Short code is returned.
    ''' </summary>
    Public Function solriVik_VB_GetFieldcStr(ByRef chAddr As chAddr, _
                                         ByVal settingGroupNumOrType As Short, _
                                         ByVal fieldNum As Short, _
                                         ByRef arg_VB_string As String _
                                         ) As Short

        solriVik_VB_GetFieldcStr = solriVik_VB_cString(chAddr.netNum, chAddr.deviceNum, chAddr.moduleNum, chAddr.chanNum, settingGroupNumOrType, fieldNum, intention_getValue, arg_VB_string)
    End Function

    ''' <summary>
    ''' Writes arg_VB_string into the channel's string field through solriVik_VB_cString with
    ''' intention_setValue. A string longer than 260 characters raises an exception in
    ''' Copy_VbStr_TO_cStr before the driver is called.
    ''' </summary>
    Public Function solriVik_VB_SetFieldcStr(ByRef chAddr As chAddr, _
                                         ByVal settingGroupNumOrType As Short, _
                                         ByVal fieldNum As Short, _
                                         ByRef arg_VB_string As String _
                                         ) As Short

        solriVik_VB_SetFieldcStr = solriVik_VB_cString(chAddr.netNum, chAddr.deviceNum, chAddr.moduleNum, chAddr.chanNum, settingGroupNumOrType, fieldNum, intention_setValue, arg_VB_string)
    End Function
    ''' <summary>
    ''' Pins the Short array so its address stays fixed while the driver reads it, passes that
    ''' address with numValidBytes, then releases the pin. numValidBytes is passed unchanged and is
    ''' not compared with the array length here.
    ''' </summary>
    Public Function Set_elvoBex_Network_State_VB(ByRef src_int16() As Short, ByVal numValidBytes As Integer) As Short
        Dim src_int16Handle As GCHandle
        Dim src_arrayDataAddr As Long

        src_arrayDataAddr = Interface_Utilities.VbInt16Array_to_Address(src_int16, src_int16Handle)        'Get a pointer to the data buffer. The VB array MUST be contiguous in memory.
        Set_elvoBex_Network_State_VB = Set_elvoBex_Network_State(src_arrayDataAddr, numValidBytes)
        src_int16Handle.Free()
    End Function
    ''' <summary>
    ''' Fills a caller-supplied Short array from the driver's network state. Two size checks run
    ''' before the array is pinned, and either one throws instead of returning a code.
    ''' </summary>
    Public Function Get_elvoBex_Network_State_VB(ByRef dest_int16() As Short, ByVal arraySizeBytes As Integer, ByRef numValidBytesReturnedP As Integer) As Short
        Dim dest_int16Handle As GCHandle
        Dim dest_arrayDataAddr As Long
        Get_elvoBex_Network_State_VB = 1

        ' The array must hold at least arraySizeBytes / 2 Shorts, so asking for 20000 bytes needs
        ' 10000 elements (upper bound 9999 or more). The division is floating-point, so 20001
        ' bytes needs 10001 elements.
        If (dest_int16.GetUpperBound(0) + 1) < (arraySizeBytes / iSizeOf2Byte) Then
            Throw New Exception("Get_elvoBex_Network_State_VB needs to be passed a larger array.")
        End If
        ' Independently of arraySizeBytes, any array whose upper bound is below 9000, meaning
        ' fewer than 9001 elements, is rejected.
        If dest_int16.GetUpperBound(0) < 9000 Then
            Throw New Exception("I recommend you pass an array to Get_elvoBex_Network_State_VB() that is at least 10K pts long.")
        End If

        dest_arrayDataAddr = Interface_Utilities.VbInt16Array_to_Address(dest_int16, dest_int16Handle)        'Get a pointer to the data buffer. The VB array MUST be contiguous in memory.
        ' numValidBytesReturnedP is ByRef all the way down, so the driver's byte count lands in
        ' the caller's variable.
        Get_elvoBex_Network_State_VB = Get_elvoBex_Network_State(dest_arrayDataAddr, arraySizeBytes, numValidBytesReturnedP)
        dest_int16Handle.Free()
    End Function

#End Region

#Region " New Functions to Simplify and Clarify Calling Windows functions from VB "
    ''' <summary>
    ''' Moves a string between VB and a driver field through a fixed Char buffer. Both copy helpers
    ''' treat that buffer as raw ANSI bytes ended by a zero byte, not as UTF-16 characters.
    ''' intention_setValue writes VB_string to the driver; any other value reads into VB_string.
    ''' </summary>
    Public Function solriVik_VB_cString(ByVal netNum As Byte, _
                                    ByVal deviceNum As Byte, _
                                    ByVal moduleNum As Byte, _
                                    ByVal chanNum As Byte, _
                                    ByVal settingGroupNumOrType As Short, _
                                    ByVal fieldNum As Short, _
                                    ByVal intention As Short, _
                                    ByRef VB_string As String _
                                    ) As Short
        ' cString(260) gives 261 Chars, so the longest string Copy_VbStr_TO_cStr accepts is 260
        ' characters plus the terminating zero.
        Dim cString(260) As Char
        Dim cString_ArrayDataAddr As Long
        Dim cString_ArrayDataAddrHandle As GCHandle

        ' On a write, the buffer is filled before pinning. On a read, it is passed freshly
        ' allocated, with every Char zero.
        If intention = intention_setValue Then Copy_VbStr_TO_cStr(VB_string, cString)

        ' A pinned handle keeps the garbage collector from moving the array, so the address taken
        ' on the next two lines stays valid until Free is called below.
        cString_ArrayDataAddrHandle = GCHandle.Alloc(cString, GCHandleType.Pinned)    'Implementing our pinning
        Dim cString_ArrayDataAddrP = cString_ArrayDataAddrHandle.AddrOfPinnedObject 'Get the address of our pinned cString.
        ' ToInt64 widens the address to the Long that every ByValWinOsPtr parameter takes, in both
        ' 32-bit and 64-bit processes.
        cString_ArrayDataAddr = cString_ArrayDataAddrP.ToInt64

        solriVik_VB_cString = solriVik_cString(netNum, deviceNum, moduleNum, chanNum, settingGroupNumOrType, fieldNum, intention, cString_ArrayDataAddr)

        ' Copy_cStr_TO_VbStr pins the array again by itself, so this pin is no longer needed once
        ' the driver call has returned.
        cString_ArrayDataAddrHandle.Free()      'Dispose of our pinning.

        ' Any intention other than intention_setValue is treated as a read, so VB_string is
        ' overwritten with what the driver left in the buffer.
        If intention <> intention_setValue Then Copy_cStr_TO_VbStr(cString, VB_string)
    End Function

    ''' <summary>
    ''' Copies a VB string into a Char array: the string is converted to unmanaged ANSI memory, and
    ''' the driver's memcopy moves strLen + 1 bytes into the pinned array. A 5-character string
    ''' copies 6 bytes, which fill the first 3 Chars of the array.
    ''' </summary>
    Public Sub Copy_VbStr_TO_cStr(ByRef VB_string As String, ByRef cString() As Char)
        Dim cString_ArrayDataAddrHandle As GCHandle
        Dim cStr_ArrayDataAddr As Long
        Dim VbStr_dataAddr As Long
        Dim VbStr_strLen As Long
        Dim cStr_arraySize As Integer
        Dim VbStr_dataAddrP As IntPtr

        cString_ArrayDataAddrHandle = GCHandle.Alloc(cString, GCHandleType.Pinned)
        Dim cString_ArrayDataAddrP = cString_ArrayDataAddrHandle.AddrOfPinnedObject 'Get the address of our pinned cString.
        cStr_ArrayDataAddr = cString_ArrayDataAddrP.ToInt64
        cStr_arraySize = cString.Length

        ' StringToHGlobalAnsi allocates unmanaged memory that ends in a zero byte. That memory is
        ' released only by the FreeHGlobal calls below.
        VbStr_dataAddrP = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(VB_string)
        VbStr_dataAddr = VbStr_dataAddrP.ToInt64
        VbStr_strLen = VB_string.Length
        ' The limit counts Chars in the array, not bytes, so a 261-Char array accepts up to 260
        ' characters. Both the pin and the unmanaged copy are released before throwing so neither
        ' is left behind.
        If VbStr_strLen > cStr_arraySize - 1 Then
            cString_ArrayDataAddrHandle.Free()
            Runtime.InteropServices.Marshal.FreeHGlobal(VbStr_dataAddrP)
            Throw New Exception("cStr in Copy_VbStr_TO_cStr() needs to be longer")
        End If

        ' The extra byte carries the terminator across, so readers of the buffer, such as
        ' Copy_cStr_TO_VbStr, find where the text ends.
        solriVik_memcopy_32or64(VbStr_dataAddr, cStr_ArrayDataAddr, VbStr_strLen + 1)

        cString_ArrayDataAddrHandle.Free()      'Dispose of our pinning.
        Runtime.InteropServices.Marshal.FreeHGlobal(VbStr_dataAddrP)
    End Sub

    ''' <summary>
    ''' Rebuilds a VB string from a Char array: the array is pinned and PtrToStringAnsi reads bytes
    ''' from its start up to the first zero byte. VB_string is replaced even when the first byte is
    ''' zero, becoming an empty string.
    ''' </summary>
    Public Sub Copy_cStr_TO_VbStr(ByRef cString() As Char, ByRef VB_string As String)
        Dim cString_ArrayDataAddr As Long
        Dim cString_ArrayDataAddrHandle As GCHandle

        cString_ArrayDataAddrHandle = GCHandle.Alloc(cString, GCHandleType.Pinned)    'Implementing our pinning
        Dim cString_ArrayDataAddrP = cString_ArrayDataAddrHandle.AddrOfPinnedObject 'Get the address of our pinned cString.
        cString_ArrayDataAddr = cString_ArrayDataAddrP.ToInt64

        VB_string = Runtime.InteropServices.Marshal.PtrToStringAnsi(CType(cString_ArrayDataAddr, IntPtr))

        cString_ArrayDataAddrHandle.Free()                  'Dispose of our pinning.
    End Sub
#End Region

#Region " New Functions to Simplify and Clarify Calling Windows functions from VB that Require Dynamic Arrays "
    ''' <summary>
    ''' Pins chAddr_Array, hands the driver its address and byte size from Array_Lock, then unpins
    ''' it. The driver's Short code is returned, and the found count comes back through
    ''' numOfChannelsFound_ptr.
    ''' </summary>
    Public Function Get_M_Channels_starting_At_The_Nth_Channel_WithinTheEntireSystem__VB(ByRef chAddr_Array() As chAddrP, _
                                                                                        ByRef start_chAddrP As chAddrP, _
                                                                                        ByVal start_Nth_Channel_base0 As Short, _
                                                                                        ByVal numOfChannels_requested As Short, _
                                                                                        ByRef numOfChannelsFound_ptr As Short _
                                                                                        ) As Short
        ' arrayLock and chAddrHandle travel together: ChAddrP_Array_to_Address fills both, and
        ' Array_to_Address__UNLOCK needs the same handle to release the pin.
        Dim arrayLock As New Array_Lock
        Dim chAddrHandle As GCHandle

        Call ChAddrP_Array_to_Address(chAddr_Array, arrayLock, chAddrHandle)
        Get_M_Channels_starting_At_The_Nth_Channel_WithinTheEntireSystem__VB = _
         Get_M_Channels_starting_At_The_Nth_Channel_WithinTheEntireSystem( _
            arrayLock.arrayDataAddr, arrayLock.size_Bytes, start_chAddrP, start_Nth_Channel_base0, _
            numOfChannels_requested, numOfChannelsFound_ptr _
            )
        Call Array_to_Address__UNLOCK(arrayLock, chAddrHandle)
    End Function

    ''' <summary>
    ''' Same pin, call, unpin sequence as the wrapper above, with every voltage-input search flag
    ''' passed to the driver unchanged.
    ''' </summary>
    Public Function Get_List_of_Voltage_Input_Channels__VB(ByRef chAddr_Array() As chAddrP, _
                                                           ByRef start_chAddrP As chAddrP, _
                                                           ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, _
                                                           ByVal numOfChannels_requested As Short, _
                                                           ByVal includeChannels_VoltageMeasurementPlus As Short, _
                                                           ByVal includeChannels_VoltageMeasurementMinus As Short, _
                                                           ByVal only_include_channels_that_SUPPORT_high_speed_digitize As Short, _
                                                           ByVal only_include_channels_that_are_currently_ENABLED_FOR_high_speed_digitize As Short, _
                                                           ByVal return_all_channels_and_ignore_search_criteria As Short, _
                                                           ByVal return_a_maxium_of_one_channel_per_module As Short, _
                                                           ByRef numOfChannelsFound_ptr As Short _
                                                           ) As Short

        Dim arrayLock As New Array_Lock
        Dim chAddrHandle As GCHandle

        Call ChAddrP_Array_to_Address(chAddr_Array, arrayLock, chAddrHandle)
        Get_List_of_Voltage_Input_Channels__VB = _
            Get_List_of_Voltage_Input_Channels(arrayLock.arrayDataAddr, arrayLock.size_Bytes, _
            start_chAddrP, start_Nth_Channel_base0_ThatMeetsSearchCriteria, numOfChannels_requested, _
            includeChannels_VoltageMeasurementPlus, includeChannels_VoltageMeasurementMinus, _
            only_include_channels_that_SUPPORT_high_speed_digitize, only_include_channels_that_are_currently_ENABLED_FOR_high_speed_digitize, _
            return_all_channels_and_ignore_search_criteria, return_a_maxium_of_one_channel_per_module, numOfChannelsFound_ptr)
        Call Array_to_Address__UNLOCK(arrayLock, chAddrHandle)

    End Function

    ''' <summary>
    ''' Same pin, call, unpin sequence for the voltage-output search, which has only the
    ''' high-speed-digitize filter.
    ''' </summary>
    Public Function Get_List_of_Voltage_Output_Channels__VB(ByRef chAddr_Array() As chAddrP, _
                                                            ByRef start_chAddrP As chAddrP, _
                                                            ByVal start_Nth_Channel_base0_ThatMeetsSearchCriteria As Short, _
                                                            ByVal numOfChannels_requested As Short, _
                                                            ByVal only_include_channels_that_support_high_speed_digitize As Short, _
                                                            ByRef numOfChannelsFound_ptr As Short _
                                                            ) As Short

        Dim arrayLock As New Array_Lock
        Dim chAddrHandle As GCHandle

        Call ChAddrP_Array_to_Address(chAddr_Array, arrayLock, chAddrHandle)
        Get_List_of_Voltage_Output_Channels__VB = _
            Get_List_of_Voltage_Output_Channels(arrayLock.arrayDataAddr, arrayLock.size_Bytes, _
            start_chAddrP, start_Nth_Channel_base0_ThatMeetsSearchCriteria, numOfChannels_requested, _
            only_include_channels_that_support_high_speed_digitize, numOfChannelsFound_ptr)
        Call Array_to_Address__UNLOCK(arrayLock, chAddrHandle)

    End Function

#End Region

    ''' <summary>
    ''' Turns the license query into 0 or 1 without letting a runtime error escape: an error jumps
    ''' to the label with licenseState still 0, so a failing call reads as no license.
    ''' </summary>
    Public Function Get_iWp_LicenseState_Safe() As Short
        Dim licenseState As Short = 0

        On Error GoTo OUT_Get_iWp_LicenseState_Safe
        If Get_iWp_LicenseState() <> 0 Then licenseState = 1
OUT_Get_iWp_LicenseState_Safe:
        Get_iWp_LicenseState_Safe = licenseState
        On Error Resume Next
    End Function

    ''' <summary>
    ''' Records one pinned chAddrP array. ChAddrP_Array_to_Address fills the size and address fields
    ''' and sets handleIslocked, and Array_to_Address__UNLOCK clears the flag when it frees the pin.
    ''' </summary>
    Public Structure Array_Lock
        Public handleIslocked As Boolean
        Public size_Elements As Long
        Public size_Bytes As Long
        Public arrayDataAddr As Long
    End Structure

    ''' <summary>
    ''' Measures_Different_Variable_Sizes checks that Len of this one-Long structure is 8.
    ''' </summary>
    Private Structure Int64_struct
        Dim temp As Long                    'System.Int64 is 8 bytes
    End Structure


    ''' <summary>
    ''' Holds the same Long type used for the ByValWinOsPtr parameters, so Len of it can be
    ''' compared with IntPtr.Size. That is 8 = 8 in a 64-bit process and 8 against 4 in a 32-bit
    ''' one.
    ''' </summary>
    Private Structure solriVik_WinOsPtr_struct
        Dim temp As Long
    End Structure
#End Region
    ''' <summary>
    ''' Copies numFlt32Pts Singles between two managed arrays by pinning both and calling the
    ''' driver's memcopy with numFlt32Pts * 4 bytes, so copying 100 points moves 400 bytes. Callers
    ''' must keep the count within both arrays' lengths, since it is not checked here.
    ''' </summary>
    Public Sub solriVik_memcopy_flt32_flt32(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Long)
        Dim dest_flt32Handle As GCHandle
        Dim src_flt32Handle As GCHandle
        Dim src_arrayDataAddr As Long
        Dim dest_arrayDataAddr As Long

        src_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(src_flt32, src_flt32Handle) 'Get a pointer to the data in the buffer.
        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        solriVik_memcopy_32or64(src_arrayDataAddr, dest_arrayDataAddr, numFlt32Pts * iSizeOf4Byte)

        src_flt32Handle.Free()                 'Dispose of our pinning.
        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub
    ''' <summary>
    ''' Copies from a pinned Single array to a raw address given as a Long. The memory at destAddr
    ''' must have room for numFlt32Pts * 4 bytes.
    ''' </summary>
    Public Sub solriVik_memcopy_flt32_addr(ByRef src_flt32() As Single, ByVal destAddr As Long, ByVal numFlt32Pts As Long)
        Dim src_flt32Handle As GCHandle
        Dim src_arrayDataAddr As Long

        src_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(src_flt32, src_flt32Handle) 'Get a pointer to the data in the buffer.

        solriVik_memcopy_32or64(src_arrayDataAddr, destAddr, numFlt32Pts * iSizeOf4Byte)

        src_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub
    ''' <summary>
    ''' Copies the other way: numFlt32Pts * 4 bytes go from a raw address into a pinned Single
    ''' array, which must hold at least numFlt32Pts elements.
    ''' </summary>
    Public Sub solriVik_memcopy_addr_flt32(ByVal srcAddr As Long, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Long)
        Dim dest_flt32Handle As GCHandle
        Dim dest_arrayDataAddr As Long

        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        solriVik_memcopy_32or64(srcAddr, dest_arrayDataAddr, numFlt32Pts * iSizeOf4Byte)

        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub

#Region " CONVERSION FUNCTIONS for multiple languages "
    ''' <summary>
    ''' Pins a Single array and returns its data address as a Long. The caller owns the handle
    ''' returned through gcHandle and must Free it after the native call, as the helpers in this
    ''' module do.
    ''' </summary>
    Public Function VbFlt32Array_to_Address(ByRef flt32array() As Single, _
                                ByRef gcHandle As GCHandle _
                                ) As Long
        gcHandle = GCHandle.Alloc(flt32array, GCHandleType.Pinned)    'Implementing our pinning
        Dim gcHandleP = gcHandle.AddrOfPinnedObject 'Get the address of our pinned flt32array.
        VbFlt32Array_to_Address = gcHandleP.ToInt64
    End Function

    ''' <summary>
    ''' Same as VbFlt32Array_to_Address for a Short array; the network-state wrappers use it.
    ''' </summary>
    Public Function VbInt16Array_to_Address(ByRef int16array() As Short, _
                                ByRef gcHandle As GCHandle _
                                ) As Long
        gcHandle = GCHandle.Alloc(int16array, GCHandleType.Pinned)    'Implementing our pinning
        Dim gcHandleP = gcHandle.AddrOfPinnedObject 'Get the address of our pinned int16array.
        VbInt16Array_to_Address = gcHandleP.ToInt64
    End Function

    ''' <summary>
    ''' Pins a chAddrP array and records its element count, byte size and address in arrayControl,
    ''' also returning the address. Len of element 0 sets the per-entry size, so that element must
    ''' exist: an empty array fails on chAddrP_array(0) before anything is pinned.
    ''' </summary>
    Public Function ChAddrP_Array_to_Address(ByRef chAddrP_array() As chAddrP, _
                                             ByRef arrayControl As Array_Lock, _
                                             ByRef gcHandle As GCHandle _
                                             ) As Long
        arrayControl.size_Elements = chAddrP_array.GetUpperBound(0)
        arrayControl.size_Bytes = arrayControl.size_Elements * Len(chAddrP_array(0))
        gcHandle = GCHandle.Alloc(chAddrP_array, GCHandleType.Pinned)    'Implementing our pinning
        Dim gcHandleP = gcHandle.AddrOfPinnedObject 'Get the address of our pinned chAddrP_array.
        arrayControl.arrayDataAddr = gcHandleP.ToInt64
        arrayControl.handleIslocked = True
        ChAddrP_Array_to_Address = arrayControl.arrayDataAddr
    End Function

    ''' <summary>
    ''' Frees the pin made by ChAddrP_Array_to_Address and clears the lock flag. It must get the
    ''' same GCHandle, and GCHandle.Free raises an error if that handle was already freed.
    ''' </summary>
    Public Sub Array_to_Address__UNLOCK(ByRef arrayControl As Array_Lock, _
                                        ByRef gcHandle As GCHandle _
                                        )
        gcHandle.Free()
        arrayControl.handleIslocked = False
    End Sub
#End Region

    ' code for fft fast fourier transforms
    ' must be called with array size of dest being a power of 2.
    ' Dynamically sized arrays must first be set as power of 2: ReDim FFT_InOut(2 ^ 8 - 1)
    'NOTE => xn is replaced by xk, the magnitudes of the ffts... numComplexPairs = numFlt32/2
    Public Sub fft_VB(ByRef dest_flt32() As Single, ByVal power As Short)
        Dim dest_flt32Handle As GCHandle
        Dim dest_arrayDataAddr As Long

        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        ' The only data argument is the pinned address of dest_flt32, so whatever fft_DLL produces
        ' is left in that same array when the call returns.
        fft_DLL(dest_arrayDataAddr, power)

        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub
    ''' <summary>
    ''' Pins dest_flt32 and passes its address with power to MultiplyArrayByHammWindow_DLL,
    ''' returning that call's Short result.
    ''' </summary>
    Public Function MultiplyArrayByHammWindow_VB(ByRef dest_flt32() As Single, ByVal power As Short) As Short
        Dim dest_flt32Handle As GCHandle
        Dim dest_arrayDataAddr As Long

        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        MultiplyArrayByHammWindow_VB = MultiplyArrayByHammWindow_DLL(dest_arrayDataAddr, power)

        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Function

    ''' <summary>
    ''' Pins dest_flt32 as the output address for CalculateWindow_DLL, along with numpts and wType.
    ''' The array must hold at least numpts Singles, since only its address is passed.
    ''' </summary>
    Public Function CalculateWindow_VB(ByVal numpts As Integer, ByVal wType As Short, ByRef dest_flt32() As Single) As Short
        Dim dest_flt32Handle As GCHandle
        Dim dest_arrayDataAddr As Long

        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        CalculateWindow_VB = CalculateWindow_DLL(numpts, wType, dest_arrayDataAddr)

        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Function


    ''' <summary>
    ''' This Sub shares its name with the Declare above, and overload resolution picks by argument
    ''' types. The call below passes two Longs and an Integer, which cannot bind to Single() parameters, so it
    ''' reaches the native routine rather than this Sub.
    ''' </summary>
    Public Sub MultiplyTwoFlt32Arrays_DLL(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal numFlt32Pts As Long)
        Dim dest_flt32Handle As GCHandle
        Dim src_flt32Handle As GCHandle
        Dim src_arrayDataAddr As Long
        Dim dest_arrayDataAddr As Long

        src_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(src_flt32, src_flt32Handle) 'Get a pointer to the data in the buffer.
        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        ' CType narrows the Long count to Integer for the native routine, so a count above
        ' 2147483647 raises an OverflowException here, before the driver is called.
        Call MultiplyTwoFlt32Arrays_DLL(src_arrayDataAddr, dest_arrayDataAddr, CType(numFlt32Pts, Integer))

        src_flt32Handle.Free()                 'Dispose of our pinning.
        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub

    ''' <summary>
    ''' numComplexPairs is a Short, so one call can handle at most 32767 pairs (65534 Singles). Only
    ''' one address is passed, so the magnitudes are written back into the same pinned array.
    ''' </summary>
    Public Sub ComplexToMagnitudes_VB(ByRef dest_flt32() As Single, ByVal numComplexPairs As Short)
        Dim dest_flt32Handle As GCHandle
        Dim dest_arrayDataAddr As Long

        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        ComplexToMagnitudes_DLL(dest_arrayDataAddr, numComplexPairs)

        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub

    ''' <summary>
    ''' Pins both arrays and passes src, dest, the constant and the count to the driver. The Long
    ''' count is narrowed to Integer first, as in MultiplyTwoFlt32Arrays_DLL.
    ''' </summary>
    Public Sub MultConstantByArray_VB(ByRef src_flt32() As Single, ByRef dest_flt32() As Single, ByVal constant As Single, ByVal numFlt32Pts As Long)
        Dim dest_flt32Handle As GCHandle
        Dim src_flt32Handle As GCHandle
        Dim src_arrayDataAddr As Long
        Dim dest_arrayDataAddr As Long

        src_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(src_flt32, src_flt32Handle) 'Get a pointer to the data in the buffer.
        dest_arrayDataAddr = Interface_Utilities.VbFlt32Array_to_Address(dest_flt32, dest_flt32Handle) 'Get a pointer to the data in the buffer.

        MultConstantByArray_DLL(src_arrayDataAddr, dest_arrayDataAddr, constant, CType(numFlt32Pts, Integer))

        src_flt32Handle.Free()                 'Dispose of our pinning.
        dest_flt32Handle.Free()                 'Dispose of our pinning.
    End Sub

    ''' <summary>
    ''' A pass-through that returns the Short that Show_ALERT_if_hit_solriVik_Error gives for code
    ''' e. ErrorHere calls it for every nonzero code.
    ''' </summary>
    Public Function AlertOnError(ByVal e As Short) As Short
        Return Show_ALERT_if_hit_solriVik_Error(e)
    End Function

    ''' <summary>
    ''' Saves or loads program state in Internal.iNt, in the folder the driver reports, in a fixed
    ''' section order: timing pairs, digitize-channel triples, display-box triples and display
    ''' quadruples. Loading reads the sections back in that same order, so the do... flags given to
    ''' a load should match those used for the save.
    ''' </summary>
    Public Sub SaveOrLoad_DataAndState(ByVal saveLoadEndUserData As Short, _
                                       ByVal saveOrLoad As Short, _
                                       ByVal doTimingInfo As Short, _
                                       ByVal doDisplayBoxInfo As Short, _
                                       ByVal doDisplayInfo As Short, _
                                       ByVal doDigitizeData As Short, _
                                       ByVal reportOnUnrecognizedLines As Short, _
                                       ByRef g_form As Graphics)

        Dim temp_cPath As String = ""
        Dim temp_readData As String = ""
        Dim temp_readName As String
        Dim d1 As Double
        Dim n As Integer
        Dim chNum As Short
        Dim boxNum As Short
        Dim dispNum As Short
        Dim tempDispNum As Integer
        Dim numDisp As Integer
        Dim addReturn As Short
        Dim didOpenFile As Boolean
        Dim fileNbr As Integer
        Dim cnt_unrecognizedLines As Long
        Dim do_Save_Else_Load As Short
        Dim errNum As Short

        temp_readName = ""
        didOpenFile = False

        ' Nothing is saved or loaded while a digitize is running; the sub returns without any
        ' message.
        If gCurrentlyDigitizing Then Exit Sub

        'Set variables for controlling what gets SAVED/READ:
        do_Save_Else_Load = CType(saveOrLoad = iSave, Short)

        ' do_Save_Else_Load holds -1 for a save and 0 otherwise, since a True comparison converts
        ' to Short -1. The tests below use bitwise And with the Short flags: -1 And doTimingInfo
        ' equals doTimingInfo, while 0 And anything is 0, which falls to the ElseIf load branch.
        errNum = 0
        ' From here on, any runtime error, such as a failed FileOpen or a bad value during Input,
        ' jumps to LOCAL_ERR, which reports it and closes the file if it was opened.
        On Error GoTo LOCAL_ERR

        'Disable all enabled channels while we set things up...
        addReturn = 0
        cnt_unrecognizedLines = 0
        ' A save first copies buffers, sets the directory file-type field, presses the Acquire
        ' button and disables all digitize channels, while a load only presses the Clear button.
        ' Each driver step with a nonzero code is reported through ErrorHere and ends the sub
        ' before the file is opened.
        If do_Save_Else_Load Then
            'NOTE: PROBLEM HERE. WE NEED TO HAVE GATHERED THE INDEX CORRECTLY IN VbDataBuffers_CopyToDLLDvrBuffers(), WHICH CALLED TabSss TO FIND THESE
            '      VALUES. ALTHOUGH WE CAN GET THE SS VALUES, WE CANNOT GET THE ACTUAL INDEXES TO LOOP THROUGH...
            Call VbDataBuffers_CopyToDLLDvrBuffers()                        'Copy data & stop digitize as needed.

            Call SetFieldValue_solriVik(0, 0, 1, 3, sgt_MasterDirectory, fldNum_Directory_FileType, 4) 'We don't want to save here.
            addReturn = Macro_Utilities.PRESS_solriVik_BUTTON(4)            'Press button 4 = Acquire
            ' ErrorHere returns True for a nonzero code after showing the alert and a message
            ' naming the tag, here ss21. No file is open yet, so leaving needs no cleanup.
            If ErrorHere(addReturn, "ss21") Then Exit Sub

            addReturn = DisableAllChannelsForDigitizing()
            If ErrorHere(addReturn, "ss22") Then Exit Sub
        Else
            addReturn = Macro_Utilities.PRESS_solriVik_BUTTON(3)            'SetUp button 3 = Clear
            If ErrorHere(addReturn, "ss23") Then Exit Sub
        End If

        ' Reads the folder path from the driver. The same path is later passed to
        ' EndUser_SaveLoadResults.
        Call solriVik_VB_cString(0, 0, 1, 3, sgt_MasterDirectory, fldNum_Directory_PathName, intention_getValue, temp_cPath)

        ' FreeFile returns an unused file number. OpenMode.Output replaces any existing
        ' Internal.iNt, while OpenMode.Input raises an error if the file is missing, which lands
        ' in LOCAL_ERR with didOpenFile still False.
        fileNbr = FreeFile()
        If do_Save_Else_Load Then
            FileOpen(fileNbr, temp_cPath + "\Internal.iNt", OpenMode.Output)
        Else
            FileOpen(fileNbr, temp_cPath + "\Internal.iNt", OpenMode.Input)
        End If
        If errNum Then Exit Sub
        ' didOpenFile tells both exits whether FileClose is needed.
        didOpenFile = True
        ' Timing section: each WriteLine puts a quoted name and a value on one line, with Booleans
        ' written as #TRUE# or #FALSE#. The section opens and closes with marker lines whose value
        ' is 0.
        If (do_Save_Else_Load And doTimingInfo) Then
            WriteLine(fileNbr, "TimingParams_Start", 0)
            WriteLine(fileNbr, "gNumScans", gNumScans)
            WriteLine(fileNbr, "gPtsPerScan_nextDigi", gPtsPerScan_nextDigi)
            WriteLine(fileNbr, "gSampleRate_nextDigi", gSampleRate_nextDigi)
            WriteLine(fileNbr, "gContinuousScans", gContinuousScans)
            WriteLine(fileNbr, "gProcessSegmentsInsteadOfScans", gProcessSegmentsInsteadOfScans)
            WriteLine(fileNbr, "gRun_EndUser_PostAcqAnalysis", gRun_EndUser_PostAcqAnalysis)
            WriteLine(fileNbr, "gRun_EndUser_SegmentProcessor", gRun_EndUser_SegmentProcessor)
            WriteLine(fileNbr, "gCopyChannelsFromNetworkPage", gCopyChannelsFromNetworkPage)
            WriteLine(fileNbr, "TimingParams_End", 0)
        ElseIf doTimingInfo Then
            ' Each pass reads a name and a value. #TRUE# becomes -1, #FALSE# becomes 0, and
            ' anything else goes through Val, so a non-numeric value becomes 0. The loop stops at
            ' TimingParams_End or end of file and counts names it does not know.
            Do                                   'Read Timing data.
                Input(fileNbr, temp_readName)                  'Get the text.
                Input(fileNbr, temp_readData)                  'Get the associated data.
                If temp_readData = "#TRUE#" Then
                    d1 = -1
                ElseIf temp_readData = "#FALSE#" Then
                    d1 = 0
                Else
                    d1 = Val(temp_readData)
                End If

                Select Case temp_readName
                    Case "TimingParams_Start" : d1 = d1 * 1
                    Case "TimingParams_End" : Exit Do
                    Case "gNumScans" : gNumScans = CLng(d1)
                    Case "gPtsPerScan_nextDigi" : gPtsPerScan_nextDigi = CLng(d1)
                    Case "gSampleRate_nextDigi" : gSampleRate_nextDigi = d1
                    Case "gContinuousScans" : gContinuousScans = CType(d1, Short)
                    Case "gProcessSegmentsInsteadOfScans" : gProcessSegmentsInsteadOfScans = d1 <> 0
                    Case "gRun_EndUser_PostAcqAnalysis" : gRun_EndUser_PostAcqAnalysis = d1 <> 0
                    Case "gRun_EndUser_SegmentProcessor" : gRun_EndUser_SegmentProcessor = d1 <> 0
                    Case "gCopyChannelsFromNetworkPage" : gCopyChannelsFromNetworkPage = d1 <> 0
                    Case Else : cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                End Select
            Loop While Not EOF(fileNbr)
            ' The loaded values are applied in one call after the loop, with gContinuousScans
            ' turned into a Boolean by comparing it with 0. gWaitTillDigitizationCompletes is
            ' passed as it stands, since it is not part of the file.
            Call DigitizeProcess_SetTimingParams(gPtsPerScan_nextDigi, gNumScans, gSampleRate_nextDigi, gContinuousScans <> 0, _
                                                 gProcessSegmentsInsteadOfScans, gRun_EndUser_PostAcqAnalysis, _
                                                 gRun_EndUser_SegmentProcessor, gCopyChannelsFromNetworkPage, gWaitTillDigitizationCompletes)
        End If

        'Save/Load gDigiChan variables calibration.h will not be overwritten:
        If (do_Save_Else_Load And doDigitizeData) Then
            ' Digitize section: every line is channel index, name, value. The start line carries
            ' gNumDigiCh as its value under index 0, so the loader can size gDigiChan before the
            ' channel lines arrive. chAddrDLL itself is not written, only the four address parts.
            WriteLine(fileNbr, 0, "DigitizeData_Start", gNumDigiCh)

            ' Twelve fields are written per channel in a fixed order. runEndUser_SegmentProcessor
            ' is written under the short name runD, and the loader maps runD back to it.
            For chNum = 0 To (gNumDigiCh - 1)
                With gDigiChan(chNum)
                    WriteLine(fileNbr, chNum, "netNum", .netNum)
                    WriteLine(fileNbr, chNum, "deviceNum", .deviceNum)
                    WriteLine(fileNbr, chNum, "moduleNum", .moduleNum)
                    WriteLine(fileNbr, chNum, "chanNum", .chanNum)
                    WriteLine(fileNbr, chNum, "bNum", .bNum)
                    WriteLine(fileNbr, chNum, "dNum", .dNum)
                    WriteLine(fileNbr, chNum, "numValidPts", .dataArrayY.numValidPts)
                    WriteLine(fileNbr, chNum, "numBufferPts", .dataArrayY.numBufferPts)
                    WriteLine(fileNbr, chNum, "ptsPerXunit", .dataArrayY.ptsPerXunit)
                    WriteLine(fileNbr, chNum, "firstPt_Xunits", .dataArrayY.firstPt_Xunits)
                    WriteLine(fileNbr, chNum, "massageType", .massageType)
                    WriteLine(fileNbr, chNum, "runD", .runEndUser_SegmentProcessor)
                End With
            Next chNum
            If errNum Then Exit Sub
            WriteLine(fileNbr, 0, "DigitizeData_End", 0)
        Else
            If doDigitizeData Then
                Do                                   'Read Digitize data.
                    Input(fileNbr, chNum)
                    Input(fileNbr, temp_readName)
                    Input(fileNbr, d1)

                    ' The start line resets gNumDigiCh and resizes gDigiChan with ReDim Preserve,
                    ' keeping entries already present. For a saved count of 4, the upper bound
                    ' becomes 4 and indices 0 to 3 are accepted afterwards.
                    If temp_readName = "DigitizeData_Start" Then
                        gNumDigiCh = CShort(d1)
                        ReDim Preserve gDigiChan(gNumDigiCh)
                    End If

                    ' Lines whose index is outside 0 to gNumDigiCh - 1 are counted as
                    ' unrecognized, except the end marker. That marker is written with index 0, so
                    ' it can end the loop through either branch.
                    If (chNum < 0) Or (chNum >= gNumDigiCh) Then
                        If temp_readName = "DigitizeData_End" Then
                            Exit Do
                        Else : cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                        End If
                    Else
                        With gDigiChan(chNum)
                            If temp_readName = "DigitizeData_End" Then Exit Do
                            Select Case temp_readName
                                Case "DigitizeData_Start" : d1 = d1 * 1
                                Case "netNum" : .netNum = CType(d1, Byte)
                                Case "deviceNum" : .deviceNum = CType(d1, Byte)
                                Case "moduleNum" : .moduleNum = CType(d1, Byte)
                                Case "chanNum" : .chanNum = CType(d1, Byte)
                                Case "bNum" : .bNum = CType(d1, Short)
                                Case "dNum" : .dNum = CType(d1, Short)
                                Case "numValidPts" : .dataArrayY.numValidPts = CLng(d1)
                                Case "numBufferPts" : .dataArrayY.numBufferPts = CLng(d1)
                                Case "ptsPerXunit" : .dataArrayY.ptsPerXunit = d1
                                Case "firstPt_Xunits" : .dataArrayY.firstPt_Xunits = d1
                                Case "massageType" : .massageType = CType(d1, Short)
                                Case "runD" : .runEndUser_SegmentProcessor = CType(d1, Short)
                                Case Else : cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                            End Select
                        End With
                    End If
                Loop While Not EOF(fileNbr)
                ' chAddrDLL is rebuilt for every loaded channel from its four saved address parts,
                ' because the file holds those parts and not the structure.
                For chNum = 0 To (gNumDigiCh - 1)
                    With gDigiChan(chNum)
                        Call LoadChannelAddress(gDigiChan(chNum).chAddrDLL, .netNum, .deviceNum, .moduleNum, .chanNum)
                    End With
                Next chNum

                ' Next the driver-side buffers are copied back and all channels are disabled for
                ' digitizing. A nonzero return closes the file before leaving, since the file is
                ' already open at this point.
                Call VbDataBuffers_CopyFromDLLDvrBuffers()

                addReturn = DisableAllChannelsForDigitizing()
                If ErrorHere(addReturn, "ctd2") Then FileClose(fileNbr) : Exit Sub
            End If
        End If
        ' Display-box section: index, name, value per line, with the box count as the start line's
        ' value. On load only the scroll positions and autoAddPolicy are assigned to gBox;
        ' gNumBoxes is not changed by the file.
        If (do_Save_Else_Load And doDisplayBoxInfo) Then
            WriteLine(fileNbr, 0, "DisplayBox_Start", gNumBoxes)
            For boxNum = 0 To (gNumBoxes - 1)
                With gBox(boxNum)
                    WriteLine(fileNbr, boxNum, "numDisp", .numDisp)
                    WriteLine(fileNbr, boxNum, "hPos_scroll_lastValue", .hPos_scroll_lastValue)
                    WriteLine(fileNbr, boxNum, "vPos_scroll_lastValue", .vPos_scroll_lastValue)
                    WriteLine(fileNbr, boxNum, "autoAddPolicy", .autoAddPolicy)
                End With
                If errNum Then Exit Sub
            Next boxNum
            WriteLine(fileNbr, 0, "DisplayBox_End", 0)
        ElseIf doDisplayBoxInfo Then
            Do                                   'Read Display Box data.
                Input(fileNbr, boxNum)
                Input(fileNbr, temp_readName)
                Input(fileNbr, d1)

                ' A box index outside 0 to gNumBoxes - 1 is skipped and counted as unrecognized,
                ' unless the line is one of the two markers, so a file written with more boxes
                ' than exist now still loads the rest.
                If (boxNum < 0) Or (boxNum >= gNumBoxes) Then
                    If temp_readName = "DisplayBox_End" Then Exit Do
                    If temp_readName <> "DisplayBox_Start" Then cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                Else
                    With gBox(boxNum)
                        If temp_readName = "DisplayBox_Start" Then
                            numDisp = CType(d1, Integer)
                        ElseIf temp_readName = "DisplayBox_End" Then : Exit Do
                        ElseIf temp_readName = "numDisp" Then : n = CType(d1, Integer)
                        ElseIf temp_readName = "hPos_scroll_lastValue" Then : .hPos_scroll_lastValue = CType(d1, Short)
                        ElseIf temp_readName = "vPos_scroll_lastValue" Then : .vPos_scroll_lastValue = CType(d1, Short)
                        ElseIf temp_readName = "autoAddPolicy" Then : .autoAddPolicy = CType(d1, Short)
                        Else : cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                        End If
                    End With
                End If
            Loop While Not EOF(fileNbr)
        End If

        ' Display section: box index, display index, name, value per line. Saving walks every box
        ' and, within it, each of its numDisp displays, writing seven fields per display.
        If (do_Save_Else_Load And doDisplayInfo) Then
            WriteLine(fileNbr, 0, 0, "DisplayInfo_Start", 0)            'The three 0 are boxNum, dispNum, d1
            For boxNum = 0 To (gNumBoxes - 1)
                For dispNum = 0 To (gBox(boxNum).numDisp - 1)
                    With gBox(boxNum).disp(dispNum)
                        WriteLine(fileNbr, boxNum, dispNum, "left", .dispLeft_xEU)
                        WriteLine(fileNbr, boxNum, dispNum, "right", .dispRight_xEU)
                        WriteLine(fileNbr, boxNum, dispNum, "top", .dispTop_yEu)
                        WriteLine(fileNbr, boxNum, dispNum, "bot", .dispBot_yEu)
                        WriteLine(fileNbr, boxNum, dispNum, "showGrid", .showGrid)
                        WriteLine(fileNbr, boxNum, dispNum, "cNum", .cNum)
                        WriteLine(fileNbr, boxNum, dispNum, "displayType", .displayType)
                    End With
                Next dispNum
                If errNum Then Exit Sub
            Next boxNum
            WriteLine(fileNbr, 0, 0, "DisplayInfo_End", 0)            'The three 0 are boxNum, dispNum, d1
        ElseIf doDisplayInfo Then
            'We need to read back in the displayInfo... So, parse items in pairs.
            Do                                       'Read Display data.
                Input(fileNbr, boxNum)                  'The three items in this pair are boxNum, dispNum, d1
                Input(fileNbr, dispNum)
                Input(fileNbr, temp_readName)
                Input(fileNbr, d1)
                ' A negative display index or an out-of-range box index is counted as
                ' unrecognized, apart from the marker lines. The display index has no upper check
                ' here because missing displays are added below.
                If (boxNum < 0) Or (boxNum >= gNumBoxes) Or (dispNum < 0) Then
                    If temp_readName = "DisplayInfo_End" Then Exit Do
                    If temp_readName <> "DisplayInfo_Start" Then cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                Else
                    ' If the file names a display the box does not have yet,
                    ' Add_DigitizeChannels_To_OneBox is asked to add displays from that index to
                    ' that index. For example, a box with 2 displays and a line for display 3
                    ' calls it with 3 and 3; if numDisp is still 3 or less afterwards, the program
                    ' ends through EndProgram_solriVik.
                    If (dispNum >= gBox(boxNum).numDisp) Then
                        tempDispNum = dispNum
                        Call Add_DigitizeChannels_To_OneBox(boxNum, CType(tempDispNum, Short), CType(tempDispNum, Short), kYindexDisplay, g_form)
                        If dispNum >= gBox(boxNum).numDisp Then
                            Call EndProgram_solriVik("AddDisp Err")
                        End If
                    End If
                    With gBox(boxNum).disp(dispNum)
                        If temp_readName = "DisplayInfo_Start" Then
                            d1 = d1 * 1
                        ElseIf temp_readName = "DisplayInfo_End" Then : Exit Do
                        ElseIf temp_readName = "left" Then : .dispLeft_xEU = d1
                        ElseIf temp_readName = "right" Then : .dispRight_xEU = d1
                        ElseIf temp_readName = "top" Then : .dispTop_yEu = d1
                        ElseIf temp_readName = "bot" Then : .dispBot_yEu = d1
                        ElseIf temp_readName = "showGrid" Then : .showGrid = CType(d1, Short)
                        ElseIf temp_readName = "cNum" Then : .cNum = CType(d1, Short)
                        ElseIf temp_readName = "displayType" Then : .displayType = CType(d1, Short)
                        Else : cnt_unrecognizedLines = cnt_unrecognizedLines + 1
                        End If
                    End With
                End If
            Loop While Not EOF(fileNbr)
        End If
        ' The file is closed before the end-user data is handled, and didOpenFile is cleared so
        ' the error handler would not close it a second time.
        If didOpenFile Then FileClose(fileNbr)
        didOpenFile = False

        If errNum Then Exit Sub

        ' EndUser_SaveLoadResults receives the same folder path read from the driver and the
        ' original saveOrLoad value.
        If saveLoadEndUserData Then Call gEndUser_CLASS.EndUser_SaveLoadResults(temp_cPath, saveOrLoad)
        'Only Reset Controls if we need to...
        If (Not do_Save_Else_Load) And doDisplayInfo Then
            Call Reset_Controls_AllBoxes(44, g_form)
            Call Redraw_AllBoxes(g_form)
        End If

        ' The count covers unknown names and out-of-range indices from every section that was
        ' loaded; saving never adds to it.
        If (cnt_unrecognizedLines > 0) And reportOnUnrecognizedLines Then
            Call MsgBox("We hit " & Str(cnt_unrecognizedLines) & " lines of unrecognized data.", MsgBoxStyle.OkOnly)
        End If
        Exit Sub

' Reached through On Error. While errNum is 0, the runtime error's own description is shown; then
' the file is closed if it was opened and the sub ends.
LOCAL_ERR:
        If errNum = 0 Then
            Call MsgBox(Err.Description, MsgBoxStyle.OkOnly)
        Else
            Call MsgBox("We hit an error during file I/O.", MsgBoxStyle.OkOnly)
        End If
        If didOpenFile Then FileClose(fileNbr)
        didOpenFile = False
        On Error Resume Next
    End Sub

#Region " Print Viewer Routines "

    ''' <summary>
    ''' Both print targets start as Nothing, so Print_to_ListBox and Print_to_TextBox can tell
    ''' whether their Setup_ call has run.
    ''' </summary>
    Public gPrint_to_ListBox_ListBox As ListBox = Nothing     'Initialize so we can test mem-location
    Public gPrint_to_TextBox_TextBox As TextBox = Nothing     'Initialize so we can test mem-location

    ''' <summary>
    ''' Stores the ListBox that Print_to_ListBox appends to; a later call replaces the target.
    ''' </summary>
    Public Sub Setup_ListBox(ByRef Print_to_ListBox_ListBox As ListBox)
        gPrint_to_ListBox_ListBox = Print_to_ListBox_ListBox
    End Sub
    ''' <summary>
    ''' Appends one row, then scrolls so the newest rows are in view. Without Setup_ListBox it shows
    ''' a message and adds nothing.
    ''' </summary>
    Public Sub Print_to_ListBox(ByVal newRowStr As String)
        Dim numRowsShown As Integer
        Dim totalNumRows As Integer

        If IsNothing(gPrint_to_ListBox_ListBox) Then
            Call MsgBox("You need to call Setup_ListBox() before calling Print_to_ListBox()")
            Exit Sub
        End If
        gPrint_to_ListBox_ListBox.Items.Add(newRowStr)

        totalNumRows = gPrint_to_ListBox_ListBox.Items.Count()
        ' Visible rows are estimated as Height / ItemHeight minus a half, rounded to Integer. A
        ' 120-pixel box with 13-pixel items gives 9.23 - 0.5 = 8.73, so 9 rows.
        numRowsShown = CType(-1 / 2 + gPrint_to_ListBox_ListBox.Height / gPrint_to_ListBox_ListBox.ItemHeight, Integer)
        ' If the last row would fall below the visible window, TopIndex moves to show the final
        ' rows. With 20 rows, TopIndex 5 and 9 visible, 5 + 9 < 20, so TopIndex becomes 11 and
        ' rows 11 to 19 are shown.
        If (gPrint_to_ListBox_ListBox.TopIndex + numRowsShown < totalNumRows) Then gPrint_to_ListBox_ListBox.TopIndex = totalNumRows - numRowsShown
    End Sub

    ''' <summary>
    ''' Stores the TextBox that Print_to_TextBox appends to.
    ''' </summary>
    Public Sub Setup_TextBox(ByRef Print_to_TextBox_TextBox As TextBox)
        gPrint_to_TextBox_TextBox = Print_to_TextBox_TextBox
    End Sub
    ''' <summary>
    ''' Starts Notepad with filePathName as its argument and returns at once without waiting for it.
    ''' </summary>
    Public Sub solriVik_OpenTextWindow(ByRef filePathName As String, ByRef caption As String, ByVal editable As Short)
        System.Diagnostics.Process.Start("notepad.exe", filePathName)
    End Sub

    ''' <summary>
    ''' Opens the VB help text file at a fixed install path through solriVik_OpenTextWindow.
    ''' </summary>
    Public Sub solriVik_OpenTextWindow_elvobex_vb_help()
        Dim filepath As String
        Dim caption As String

        filepath = "c:\Program Files (x86)\elvoBex\Programming Interfaces\Visual Basic\Working with Visual BASIC.txt"
        caption = "VB Help"
        Call solriVik_OpenTextWindow(filepath, caption, 0)


    End Sub

    ''' <summary>
    ''' Appends newRowStr followed by gReturnStr, so each call adds one line. Without Setup_TextBox
    ''' it shows a message and writes nothing.
    ''' </summary>
    Public Sub Print_to_TextBox(ByVal newRowStr As String)
        If IsNothing(gPrint_to_TextBox_TextBox) Then
            Call MsgBox("You need to call Setup_TextBox() before calling Print_to_TextBox()")
            Exit Sub
        End If
        gPrint_to_TextBox_TextBox.AppendText(newRowStr + gReturnStr)
    End Sub

    ''' <summary>
    ''' Opens the driver window of the given type. Every value it reports back through the ByRef
    ''' arguments, including whether the user pressed OK, is dropped when this sub returns.
    ''' </summary>
    Public Sub Open_elvoBex_Window_VB(ByVal solriVikWindowType As Short)
        Dim temp_netNum As Short
        Dim temp_devNum As Short
        Dim temp_modNum As Short
        Dim temp_chNum As Short
        Dim temp_settingGp As Short
        Dim temp_fieldNum As Short
        Dim temp_userPressedOK As Short

        Call Open_elvoBex_Window(solriVikWindowType, temp_netNum, temp_devNum, temp_modNum, temp_chNum, temp_settingGp, temp_fieldNum, temp_userPressedOK)
    End Sub
#End Region

#Region " Windows Error Handling Routines "

    ''' <summary>
    ''' A nonzero code goes to AlertOnError, then a message naming error_message is shown if that
    ''' text is not empty, and True is returned; zero returns False with no UI. For example,
    ''' ErrorHere(5, "ss21") shows the alert, then "We hit an error at ss21", and returns True.
    ''' </summary>
    Public Function ErrorHere(ByVal errorCode As Short, _
                              ByRef error_message As String) As Boolean
        Dim temp_ErrorMsg As String

        'First, note that an error has occurred if appropriate:
        If errorCode <> 0 Then
            'We hit an error here. Display error messages.
            Call AlertOnError(errorCode)

            'Does user want a message displayed?
            If Len(error_message) Then
                temp_ErrorMsg = "We hit an error at " + error_message
                Call MsgBox(temp_ErrorMsg)

            End If

            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Get_solriVik_Error reports the last error the driver hit, so this must be called right after the
    ''' routine being checked.
    ''' </summary>
    Public Function GotErrorOnLastRoutine(ByRef error_message As String) As Boolean
        Dim temp_return0 As Short

        temp_return0 = Get_solriVik_Error()        'Get the last error hit during the previously called function.

        ' Only a nonzero last error reaches ErrorHere, so its alert and message appear only when
        ' the driver reports one.
        If temp_return0 <> 0 Then
            Return ErrorHere(temp_return0, error_message)
        Else
            Return False
        End If
    End Function
#End Region

#Region " elvoBex Interface Setup. "

    ''' <summary>
    ''' The Static flag makes the load run once per process. It is set before loading, so a failed
    ''' load is not retried; EndProgram_solriVik ends the run in that case anyway.
    ''' </summary>
    Public Sub Initialize_elvoBex_interface()
        Static InitializeProgramWasCalled As Boolean = False

        'Implementing code to execute only once.
        If Not InitializeProgramWasCalled Then
            InitializeProgramWasCalled = True
            Call Load_elvoBex_Driver_VB()                         'Load the elvoBex Driver and Channel List, and
            ' Runs only after a successful load, since a failed load ends the process inside
            ' Load_elvoBex_Driver_VB. It fills gZeroStart_ChAddr with the address for network,
            ' device, module and channel 0.
            Call LoadChannelAddress(gZeroStart_ChAddr, 0, 0, 0, 0)
        End If
    End Sub

#End Region

#Region " Wrapers for Main Code. "
    ''' <summary>
    ''' Shows the wait cursor on the form while the driver and software start up, puts back the
    ''' cursor the form had before, and builds the displays only after startup has finished.
    ''' </summary>
    Public Sub Initialize_elvoBex_MAIN(ByRef endUser_Class As EndUser_Window, _
                                         ByRef endUser_form As Form, _
                                         ByVal demoPolicy As Short)
        Dim started_with_this_cursor As Cursor = endUser_form.Cursor


        endUser_form.Cursor = Cursors.WaitCursor

        Call Initialize_elvoBex_Software(demoPolicy)

        endUser_form.Cursor = started_with_this_cursor

        Call Initialize_elvoBex_Displays(endUser_Class, endUser_form)   'Sub builds a bunch of boxes & sets their capacity
    End Sub

    ''' <summary>
    ''' Runs startup in this order: type sizes are measured, the driver is loaded, the DLL version
    ''' is checked, limits are read, demo mode is settled, and then the license state and
    ''' Digitize_Initialize follow.
    ''' </summary>
    Public Sub Initialize_elvoBex_Software(ByVal demoPolicy As Short)
        Dim sTrippedBy As Short
        Dim sNet As Short
        Dim temp_weAreRunningOn_target_solriVik32DLL_version_OrLater As Short

        Call Measures_Different_Variable_Sizes()

        Call Initialize_elvoBex_interface()       'Attempt to load our dll

        ' Only the version query is guarded by STARTUP_ERRHANDLER. If it raises, the fallback
        ' parts below are used, and because their major part is 2, the version test further down
        ' ends the program.
        On Error GoTo STARTUP_ERRHANDLER
        ' The target-version address, alert flag and version-string address are passed as 0. The
        ' global target flag is derived afterwards from the major part alone, not from the flag
        ' this call fills.
        Call Get_solriVik32_DLL_File_Version_And_Holler_If_Version_Is_Not_Good(0, 0, 0, g_solriVik32DLL_Version_A, _
                                                g_solriVik32DLL_Version_B, g_solriVik32DLL_Version_C, g_solriVik32DLL_Version_D, _
                                                temp_weAreRunningOn_target_solriVik32DLL_version_OrLater)
        GoTo STARTUP_NO_ERR

STARTUP_ERRHANDLER:
        g_solriVik32DLL_Version_A = 2                               'Reset our variables to old version numbers.
        g_solriVik32DLL_Version_B = 0                               'V2.0.6.66
        g_solriVik32DLL_Version_C = 6
        g_solriVik32DLL_Version_D = 66
STARTUP_NO_ERR:
        ' Builds the dotted version text A.B.C.D from the four parts, whether they came from the
        ' DLL or from the fallback.
        g_solriVik32DLL_Version_string = CType(g_solriVik32DLL_Version_A, String) + "." _
                                    + CType(g_solriVik32DLL_Version_B, String) + "." _
                                    + CType(g_solriVik32DLL_Version_C, String) + "." _
                                    + CType(g_solriVik32DLL_Version_D, String)
        ' A major part of 3 or more passes; the three lower parts play no role in this test.
        g_weAreRunningOn_target_solriVik32DLL_version_OrLater = g_solriVik32DLL_Version_A >= 3

        ' From here on, runtime errors are skipped silently, including any raised by
        ' Get_solriVik32_System_Limitations.
        On Error Resume Next
        ' EndProgram_solriVik never returns, so the code after this line runs only on a major version
        ' of 3 or later.
        If (Not g_weAreRunningOn_target_solriVik32DLL_version_OrLater) Then Call EndProgram_solriVik("it requires solriVik32.dll version >= 3.0 and that is not what you have. For a free upgrade, see 'http://www.daq-vendor.example/download/latestDLL.html'")

        Call Get_solriVik32_System_Limitations( _
                gMAX_NUM_settinggroup_PER_CHANNEL_solriVik32dll, _
                gMAX_NUM_CHANNELS_PER_MODULE_solriVik32dll, _
                gMAX_NUM_MODULES_PER_DEVICE_solriVik32dll, _
                gMAX_NUM_DEVICES_PER_NETWORK_solriVik32dll, _
                gMAX_NUM_NETWORKS_solriVik32dll, _
                gMAX_NUM_OF_MODULES_PER_SYSTEM_solriVik32dll, _
                gMAX_NUM_OF_DEVICES_PER_SYSTEM_solriVik32dll, _
                gMAX_NUM_i4xx_CARD_CAGES_PER_NETWORK_solriVik32dll, _
                gMAX_NUM_OF_CHANNELS_PER_SYSTEM_solriVik32dll, _
                gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll, _
                gMAX_FLT32_PTS_IN_BUFFER_int64_solriVik32dll, _
                gMAX_BYTES_IN_BUFFER_int64_solriVik32dll)       'Obtain the current elvoBex max limitations.
        ' A byte limit below 1000000 is treated as a failed limits query and ends the program.
        If gMAX_BYTES_IN_BUFFER_int64_solriVik32dll < 1000000 Then Call EndProgram_solriVik("ERROR: Get_solriVik32_System_Limitations()")

        'Setup demoModeSepcifications........
        gSimulatingHardware = False
        ' wJumpIntoRightNow skips the device check and falls through to the demo-mode lines.
        ' wJumpIntoDemoModeIfNoDeviceExists enters demo mode only when no network from 1 to
        ' gNumNetworks reports a device. Any other policy value, including
        ' wDoNotJumpIntoDemoModeIfNoDeviceExists, jumps past demo mode.
        If demoPolicy = wJumpIntoRightNow Then
            'go straight into demo mode
        ElseIf (demoPolicy = wJumpIntoDemoModeIfNoDeviceExists) Then
            'Check if System exists....
            sTrippedBy = 0
            ' Networks are numbered from 1 here. With gNumNetworks at 0 the loop does not run,
            ' sTrippedBy stays 0 and demo mode is entered.
            For sNet = 1 To gNumNetworks
                If (GET_NUMBER_OF_DEVICES(CType(sNet, Byte)) >= 1) Then sTrippedBy = -1
            Next sNet

            If (sTrippedBy) <> 0 Then GoTo Check_PointA
        Else
            'We weren't told what to do here.
            GoTo Check_PointA
        End If
        ' In demo mode the driver is switched to demo, gSimulatingHardware is set, and
        ' gNumNetworks is forced to 1, so later network loops see exactly one network.
        Call Set_solriVik_Demo_Mode(1)
        gSimulatingHardware = True
        gNumNetworks = 1                                 'Artificially Mark  gNumNetworks to be 1.
Check_PointA:

        'Get the licensing scheme and Initialize our digitize process (e.g. check if hardware exists)
        g_iWp_licenseIsInstalledOk = Get_iWp_LicenseState_Safe() '=0 false, otherwise, =1 true.
        ' The license state and Digitize_Initialize run in both real and demo mode, once the mode
        ' is settled.
        Call Digitize_Initialize()
    End Sub

    ''' <summary>
    ''' Shows which channel could not be found and returns 0. The address parts come from
    ''' GetChannelAddress, and Str puts a leading space before non-negative numbers, so parts 1, 0,
    ''' 2, 3 read { 1,  0,  2,  3}.
    ''' </summary>
    Public Function NotifyWeCannotLocateThisChannel(ByRef chAddrDLL As chAddrP) As Short
        Dim temp_netNum As Short
        Dim temp_devNum As Short
        Dim temp_modNum As Short
        Dim temp_chNum As Short
        Dim temp_message As String

        NotifyWeCannotLocateThisChannel = 0
        Call GetChannelAddress(chAddrDLL, temp_netNum, temp_devNum, temp_modNum, temp_chNum)
        temp_message = "We cannot locate channel {"
        temp_message = temp_message + Str(temp_netNum) + ", "
        temp_message = temp_message + Str(temp_devNum) + ", "
        temp_message = temp_message + Str(temp_modNum) + ", "
        temp_message = temp_message + Str(temp_chNum) + "}.  "
        temp_message += "Do you think the device is connected?"
        Call MsgBox(temp_message, MsgBoxStyle.OkOnly)
    End Function

    ''' <summary>
    ''' Measures the Long-based structures with Len and compares them with 8 and with IntPtr.Size. A
    ''' mismatch only shows a message box, and startup continues.
    ''' </summary>
    Public Sub Measures_Different_Variable_Sizes()
        Dim anInt64 As Int64_struct
        Dim anWinOsPtr As solriVik_WinOsPtr_struct

        gSystem_Int64_size = CType(Len(anInt64), Short)
        If gSystem_Int64_size <> iSizeOf8Byte Then
            Call MsgBox("elvoBex error, int64 is not 8 bytes?")
        End If
        gWinOsPtr_size = CType(Len(anWinOsPtr), Short)
        gIntPtr_size = CType(System.IntPtr.Size, Short)
        If gWinOsPtr_size <> gIntPtr_size Then Call MsgBox("elvoBex VB Error. Compiler is not resolving elvobex pointer lengths properly")
    End Sub
#End Region

#Region " Program End, Driver Load and Error Conversion "
    ''' <summary>
    ''' Shuts down in a fixed order: optional message, timer disposal, driver close unless loading
    ''' failed, display close, then End, which stops the process, so no caller code after a call to
    ''' this sub runs. An empty message shows no box.
    ''' </summary>
    Public Sub EndProgram_solriVik(ByVal message As String)
        If Len(message) Then
            message = ("We are ending the program because " + message)     'Add some basic starter text.
            Call MsgBox(message)
        End If

        If Not IsNothing(gDigitizeProcessTimer) Then
            gDigitizeProcessTimer.Dispose()
            gDigitizeProcessTimer = Nothing
        End If
        If Not gWeNeedToAvoidAllCallsTo_solrivik32_dll_sinceLoadingItFailed Then
            Call CloseDriverAndReleaseDriverRam()
        End If
        Call Close_elvoBex_Displays()
        End
    End Sub


    ''' <summary>
    ''' Loads the driver once at startup and records the process bitness. Every failure path ends
    ''' the program inside this sub, so a normal return means the load succeeded.
    ''' </summary>
    Public Sub Load_elvoBex_Driver_VB()
        'The elvoBex Driver must be loaded before we can digitize or communicate with a device on the Network.
        'All elvoBex routines will fail unless the Driver is loaded.
        Dim driverIsInstalledOK As Short
        Dim Initialize_DLL_successfully As Short
        Dim resetDriver As Short
        Dim stopWholeThing_withMsgBox As Boolean
        Dim errMessage As String = ""

        stopWholeThing_withMsgBox = False
        ' driverIsInstalledOK starts at 1, so if the call raises, this value stays 1 and the
        ' exception flag alone marks the failure. resetDriver 1 is passed straight to the load
        ' call.
        driverIsInstalledOK = 1
        resetDriver = 1

        If IntPtr.Size = 4 Then         ' Returns 4 if the application is running in a 32-bit process, or 8 if it is running in a 64-bit process
            gWeAreRunningOn_32_bitWindows = True
            gWeAreRunningOn_64_bitWindows = False
        Else
            gWeAreRunningOn_32_bitWindows = False
            gWeAreRunningOn_64_bitWindows = True
        End If

        'When you need to load the elvoBex Driver, in VB, do something like...
        Try
            ' A missing DLL or entry point surfaces here as an exception. It is caught so that a
            ' readable message, including the first 120 characters of the exception text, can be
            ' shown before the program ends.
            Initialize_DLL_successfully = _
                Load_elvoBex_Driver(resetDriver, driverIsInstalledOK, gNumNetworks)
        Catch ex As Exception
            stopWholeThing_withMsgBox = True
            errMessage = "Visual Basic Load_elvoBex_Driver() failed. "
            errMessage += "Please make sure you have installed elvoBex software version >= 3.6 on your computer. "
            errMessage += "To download this for free, visit www.daq-vendor.example/d  "
            errMessage += vbCrLf + vbCrLf + "DETAILS: "
            errMessage += Left(ex.ToString(), 120) + "."
        End Try
        ' Any of three conditions counts as failure: a nonzero return, a driver reported as not
        ' installed, or an exception from the call. The flag is set before EndProgram_solriVik so that
        ' it skips calling CloseDriverAndReleaseDriverRam in the DLL that failed to load.
        If (Initialize_DLL_successfully <> 0) Or (driverIsInstalledOK = 0) Or stopWholeThing_withMsgBox Then
            gWeNeedToAvoidAllCallsTo_solrivik32_dll_sinceLoadingItFailed = True
            If errMessage = "" Then errMessage = "Cannot Load elvoBex Driver. Perhaps you need to install elvoBex software on your computer (e.g. via http://www.daq-vendor.example/download/)."
            Call EndProgram_solriVik(errMessage)
        End If
        giNetDLLIsLoaded = -1                  'Only do this once in this run
    End Sub
    ''' <summary>
    ''' Maps a driver error to an OS error by adding 16000, so 5 becomes 16005. A code above
    ''' 2147467647 overflows Integer, goes to the handler, shows a message and returns 0.
    ''' </summary>
    Public Function solriVikError_TO_OSErr(ByVal solriVikErr As Integer) As Integer
        On Error GoTo ERR_solriVikError_TO_OSErr
        solriVikError_TO_OSErr = solriVikErr + 16000
        GoTo OUT_solriVikError_TO_OSErr

ERR_solriVikError_TO_OSErr:
        Call MsgBox("Problems in solriVikErr function")
OUT_solriVikError_TO_OSErr:
        On Error Resume Next
    End Function

    ''' <summary>
    ''' Returns 1 and shows a message when ErrorToString reports a pending runtime error. Otherwise
    ''' it maps osErr to 0 for 0 and to 1 for anything else, such as 1 for -43.
    ''' </summary>
    Public Function OSErr_TO_solriVikError(ByVal osErr As Integer) As Integer
        Dim ErrMsg As String

        ErrMsg = ErrorToString()
        If ErrMsg <> "" Then
            GoTo ERR_OSErr_TO_solriVikError
        Else
            Return IIf(osErr = 0, CShort(0), CShort(1))
        End If

ERR_OSErr_TO_solriVikError:
        Call MsgBox("Error in OSErr_TO_solriVikError function")
        Return 1 'set error value
    End Function
#End Region

    Public Function ion_Wiring_DEF(ByVal sensorType As Short) As Short
        On Error GoTo ERR_ion_Wiring_DEF
        Call MsgBox("ion_Wiring_DEF() needs to be coded")
        GoTo OUT_ion_Wiring_DEF

ERR_ion_Wiring_DEF:
        Call MsgBox("Error in function sensorType")
OUT_ion_Wiring_DEF:
        On Error Resume Next
    End Function


End Module
