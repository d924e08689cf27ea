' Gives each driver operation a named function that fills in a fixed address and operation code,
' so callers pass only the network, device, module and channel numbers that matter. The value type
' picks the typed entry point: 32-bit, 64-bit, double, single or string. The ReturnRdValue entry
' points hand back the value the driver returns, and the Wr...ReturnErrCode entry points hand back
' a status code. Network acquisition settings share the address network, 0, 1, 12 with group -12
' or -13 and differ only by field number. The module keeps no fields of its own, so any state
' between calls lives behind the driver.
Imports System.Runtime.InteropServices

''' <summary>
''' Thin wrappers over the driver's eight-argument calls, in the order network, device, module,
''' channel, setting group, field, a code, and a value. The value is a placeholder 0 on reads. Reads
''' and writes of the same field use the same first six arguments and differ in the seventh,
''' intention_getValue on a get and intention_setValue on a set. Keep each getter and setter pair
''' on the same address.
''' </summary>
Module Macro_Utilities

    ''' <summary>
    ''' Fields under group -12 used in this module: 1 here, 2 points per scan, 3 number of scans, 4
    ''' scan mode, 5 sample rate, 7 network BPS and 8 switching. Only an exact reply of 1 maps to 1,
    ''' so a reply of 2 or a negative value gives 0.
    ''' </summary>
    Public Function CONTROLLER_IS_DIGITIZING(ByVal netNum As Byte) As Short
        Dim rValue As Short
        rValue = solriVik_Int32_ReturnRdValue(netNum, 0, 1, 12, -12, 1, intention_getValue, 0)
        If rValue = 1 Then
            Return (1)
        Else
            Return (0)
        End If
    End Function

    ''' <summary>
    ''' Only the network number varies. The other address parts are filled with 1, and the driver's
    ''' status code is returned.
    ''' </summary>
    Public Function DISABLE_ALL_CHANNEL_DIGITIZING(ByVal netNum As Byte) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 1, 1, 1, 1, 1, intention_DisableAllChannelDigitizing, 0))
    End Function

    ''' <summary>
    ''' Writes 2 to group -7 field 1 through the read-returning entry point, so the result is the
    ''' driver's reply rather than a status. ENABLE_CHANNEL_DIGITIZATION writes 1 to the same
    ''' address.
    ''' </summary>
    Public Function DISABLE_CHANNEL_DIGITIZATION(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, -7, 1, intention_setValue, 2))
    End Function

    ''' <summary>
    ''' Takes no network number and sends network 0, so it acts through the code alone.
    ''' </summary>
    Public Function DISPOSE_OF_ALL_NETWORK_STATE() As Short
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 1, 1, 1, 1, intention_disposeOfNetworkState, 0))
    End Function

    ''' <summary>
    ''' Pairs with SHOW_MESSAGE_DIALOG_UPON_ERROR and GET_SHOW_MESSAGE_UPON_ERROR_STATUS. All three
    ''' use the all-zero address and differ only in the code.
    ''' </summary>
    Public Function DONT_SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short
        Return (solriVik_Int32_ReturnRdValue(0, 0, 0, 0, 0, 0, intention_NoShowAlertOnError, 0))
    End Function

    ''' <summary>
    ''' The status code is dropped by Call, so the caller cannot see whether setup failed.
    ''' </summary>
    Public Sub SET_UP_DIGITIZATION()
        Call solriVik_WrInt32_ReturnErrCode(0, 0, 0, 0, 0, 0, intention_SetUpDigitization, 0)
    End Sub

    ''' <summary>
    ''' The Short is widened into the value argument, and the driver's reply is discarded.
    ''' </summary>
    Public Sub SET_DEMO_MODE(ByVal demoMode As Short)
        Call solriVik_Int32_ReturnRdValue(0, 0, 0, 0, 0, 0, intention_SetDemoMode, demoMode)
    End Sub

    Public Function DRIVER_IS_INSTALLED() As Short
        Dim numOfNets As Short
        Dim solriVikErr As Short
        ' The count is never used. This call is made only so that the driver records an error
        ' state, so it must stay ahead of Get_solriVik_Error.
        numOfNets = GET_NUMBER_OF_NETWORKS()
        solriVikErr = Get_solriVik_Error()
        ' Any nonzero error code, whatever its value, makes the result 0.
        If solriVikErr = 0 Then
            Return (1)
        Else
            Return (0)
        End If
    End Function

    ''' <summary>
    ''' Uses the same address as DISABLE_CHANNEL_DIGITIZATION, with 1 as the written value.
    ''' </summary>
    Public Function ENABLE_CHANNEL_DIGITIZATION(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, -7, 1, intention_setValue, 1))
    End Function

    ''' <summary>
    ''' Makes the same call as GET_CHANNEL_IN_OR_OUT_DIRECTION, so both return the same result for
    ''' the same channel.
    ''' </summary>
    Public Function GET_CHANNEL_DIRECTION(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_GetChannel_InOrOut_Direction, 0))
    End Function

    ''' <summary>
    ''' Group -6 field 1 is the channel value field shared by the string, FLT32 and INT32 getters
    ''' and setters. The text comes back through the ByRef argument, and the return value is the
    ''' driver's status.
    ''' </summary>
    Public Function GET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef VB_string As String) As Short
        Return (solriVik_VB_cString(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_getValue, VB_string))
    End Function

    ''' <summary>
    ''' Returns the reply of the double entry point directly, with no separate status.
    ''' </summary>
    Public Function GET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Double
        Return (solriVik_Double_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_getValue, 0.0))
    End Function

    Public Function GET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Integer
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_getValue, 0))
    End Function

    ''' <summary>
    ''' Pairs with SET_SCAN_MODE on field 4.
    ''' </summary>
    Public Function GET_SCAN_MODE(ByVal netNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, 0, 1, 12, -12, 4, intention_getValue, 0))
    End Function

    ''' <summary>
    ''' Takes the full six-part address, so it can ask about any field and not just the channel
    ''' value.
    ''' </summary>
    Public Function GET_NATIVE_STORAGE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_nativeStorageType, 0))
    End Function

    ''' <summary>
    ''' Returned as Integer, unlike most getters here, so the full 32-bit value is kept. Pairs with
    ''' SET_NETWORK_BPS on field 7.
    ''' </summary>
    Public Function GET_NETWORK_BPS(ByVal netNum As Byte) As Integer
        Return (solriVik_Int32_ReturnRdValue(netNum, 0, 1, 12, -12, 7, intention_getValue, 0))
    End Function

    ''' <summary>
    ''' The count is per module, so the channel, group and field arguments are filled with 1.
    ''' </summary>
    Public Function GET_NUMBER_OF_CHANNELS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, 1, 1, 1, intention_GetNumChannels, 0))
    End Function

    ''' <summary>
    ''' Device, module, channel, group and field are filler, and only the network number is used.
    ''' </summary>
    Public Function GET_NUMBER_OF_DEVICES(ByVal netNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, 0, 1, 1, 1, 1, intention_GetNumDevices, 0))
    End Function

    ''' <summary>
    ''' settingGroupNum is taken ByRef here, while the other address arguments in this module are
    ''' taken ByVal. It is passed on as the group, with field 1.
    ''' </summary>
    Public Function GET_NUMBER_OF_FIELDS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByRef settingGroupNum As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, intention_GetNumFields, 0))
    End Function

    Public Function GET_NUMBER_OF_MODULES(ByVal netNum As Byte, ByVal deviceNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, 1, 1, 1, 1, intention_GetNumModules, 0))
    End Function

    Public Function GET_NUMBER_OF_NETWORKS() As Short
        Return (solriVik_Int32_ReturnRdValue(0, 0, 1, 1, 1, 1, intention_GetNumNetworks, 0))
    End Function

    ''' <summary>
    ''' Counts the choices the driver holds for one field.
    ''' </summary>
    Public Function GET_NUMBER_OF_POPUP_ITEMS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_Get_NumPopupItems, 0))
    End Function

    ''' <summary>
    ''' Uses the 64-bit entry point so counts past the Integer range survive. Pairs with
    ''' SET_NUMBER_OF_SCANS on field 3.
    ''' </summary>
    Public Function GET_NUMBER_OF_SCANS(ByVal netNum As Byte) As Long
        Return (solriVik_Int64_ReturnRdValue(netNum, 0, 1, 12, -12, 3, intention_getValue, 0L))
    End Function

    Public Function GET_NUMBER_OF_SETTINGS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_GetNumSettings, 0))
    End Function

    ''' <summary>
    ''' Uses 64-bit, like the scan count. Pairs with SET_POINTS_PER_SCAN on field 2.
    ''' </summary>
    Public Function GET_POINTS_PER_SCAN(ByVal netNum As Byte) As Long
        Return (solriVik_Int64_ReturnRdValue(netNum, 0, 1, 12, -12, 2, intention_getValue, 0L))
    End Function

    ''' <summary>
    ''' Reads names from driver memory through a raw address that the 64-bit entry point returns.
    ''' </summary>
    Public Function GET_ARRAY_OF_ADDRESS_NAMES_VB(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short, ByRef ArrayOfStrings As String()) As Integer
        Dim PointerToArrayOfNames As Long
        PointerToArrayOfNames = solriVik_Int64_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_Get_AddrNamesStringArray, 0L)
        ' ReDim(6) gives indices 0 to 6. The loop fills 0 to 5, so index 6 stays Nothing.
        ReDim ArrayOfStrings(6)
        Dim ptr As IntPtr
        Dim elementNumber As Integer
        For elementNumber = 0 To 5
            ' Each name starts 16 bytes after the previous one. For example, element 3 is read at
            ' the base address plus 48.
            ptr = PointerToArrayOfNames + (elementNumber * 16)
            ' PtrToStringAnsi copies bytes up to the first zero byte into a managed string, so the
            ' array does not refer to driver memory after the loop.
            ArrayOfStrings(elementNumber) = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(ptr)

        Next

    End Function

    ''' <summary>
    ''' Field 5, read as a double. Pairs with SET_SAMPLE_RATE_IN_HZ.
    ''' </summary>
    Public Function GET_SAMPLE_RATE_IN_HZ(ByVal netNum As Byte) As Double
        Return (solriVik_Double_ReturnRdValue(netNum, 0, 1, 12, -12, 5, intention_getValue, 0.0))
    End Function

    ''' <summary>
    ''' Reads group -3 field 1 of the given channel.
    ''' </summary>
    Public Function GET_SENSOR_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal modNum As Byte, ByVal chanNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, modNum, chanNum, -3, 1, intention_getValue, 0))
    End Function

    ''' <summary>
    ''' Reads group -13, the trigger group used by the SET_TRIGGER functions, and not group -12.
    ''' </summary>
    Public Function GET_START_TIME_IN_SEC(ByVal netNum As Byte) As Double
        Return (solriVik_Double_ReturnRdValue(netNum, 0, 1, 12, -13, 4, intention_getValue, 0.0))
    End Function

    Public Function GET_SHOW_MESSAGE_UPON_ERROR_STATUS() As Short
        Return (solriVik_Int32_ReturnRdValue(0, 0, 0, 0, 0, 0, intention_GetShowAlertOnErrorStatus, 0))
    End Function

    ''' <summary>
    ''' Field 8. Pairs with SET_SWITCHING.
    ''' </summary>
    Public Function GET_SWITCHING(ByVal netNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, 0, 1, 12, -12, 8, intention_getValue, 0))
    End Function

    ''' <summary>
    ''' Works on any field address, like GET_USER_INTERFACE_TYPE below, which differs only in the
    ''' code.
    ''' </summary>
    Public Function GET_USER_INTERFACE_CATAGORY(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_Get_UI_Catagory, 0))
    End Function

    Public Function GET_USER_INTERFACE_TYPE(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_getUserInterfaceType, 0))
    End Function

    Public Function LOCK_INTERNAL_SOLRIVIK_MEMORY() As Short
        ' This pairs with UNLOCK_INTERNAL_SOLRIVIK_MEMORY. Both use the all-zero address and differ
        ' only in the code.
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 0, 0, 0, 0, intention_lockInternalMemory, 0))
    End Function

    ''' <summary>
    ''' The address is fixed at network 0, so the caller chooses the button only through the written
    ''' value.
    ''' </summary>
    Public Function PRESS_solriVik_BUTTON(ByVal specificButton As Short) As Short
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 1, 2, -6, 1, intention_setValue, specificButton))
    End Function

    Public Function SECONDS_SINCE_RESET(ByVal netNum As Byte) As Double
        ' The string starts empty, so a read that leaves it unchanged gives 0.
        Dim VB_String As String = ""
        ' The status code is ignored. Val reads only the leading number, with a period as the
        ' decimal point whatever the culture. "12.5 s" gives 12.5, and text with no leading number
        ' gives 0.
        Call solriVik_VB_cString(netNum, 0, 1, 11, -6, 1, intention_getValue, VB_String)
        Return (Val(VB_String))
    End Function

    ''' <summary>
    ''' Takes no arguments, and the network slot is sent as 0.
    ''' </summary>
    Public Function SERVICE_ALL_DIGITIZE_BUFFERS() As Short
        Return (solriVik_Int32_ReturnRdValue(0, 0, 1, 1, 1, 1, intention_serviceAllDigitizeBuffers, 0))
    End Function

    Public Function SET_CHANNEL_VALUE_VbString(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal VB_string As String) As Short
        ' The string is passed as the write value, with intention_setValue as the seventh
        ' argument, the same as the other setters.
        Return (solriVik_VB_cString(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_setValue, VB_string))
    End Function

    ''' <summary>
    ''' Returns the status from the double writer. The read side is GET_CHANNEL_VALUE_FLT32 on the
    ''' same address.
    ''' </summary>
    Public Function SET_CHANNEL_VALUE_FLT32(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_double As Double) As Short
        Return (solriVik_WrDouble_ReturnErrCode(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_setValue, newValue_double))
    End Function

    ''' <summary>
    ''' Returns the status from the 32-bit writer. The read side is GET_CHANNEL_VALUE_INT32.
    ''' </summary>
    Public Function SET_CHANNEL_VALUE_INT32(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal newValue_int32 As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, deviceNum, moduleNum, chanNum, -6, 1, intention_setValue, newValue_int32))
    End Function

    ''' <summary>
    ''' The whole Integer is passed through without checking its range.
    ''' </summary>
    Public Function SET_SCAN_MODE(ByVal netNum As Byte, ByVal continuousMode As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -12, 4, intention_setValue, continuousMode))
    End Function

    Public Function SET_NETWORK_BPS(ByVal netNum As Byte, ByVal new_Network_BPS As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -12, 7, intention_setValue, new_Network_BPS))
    End Function

    ''' <summary>
    ''' Uses the 64-bit writer, matching the 64-bit read in GET_NUMBER_OF_SCANS.
    ''' </summary>
    Public Function SET_NUMBER_OF_SCANS(ByVal netNum As Byte, ByVal numberOfScans As Long) As Short
        Return (solriVik_WrInt64_ReturnErrCode(netNum, 0, 1, 12, -12, 3, intention_setValue, numberOfScans))
    End Function

    ''' <summary>
    ''' Shares the address 0, 0, 1, 3, -18 with SET_SAVE_DATA and differs only in field 7 against
    ''' field 6. Neither takes a network number.
    ''' </summary>
    Public Function SET_OVERFLOW_ALERT(ByVal overflowAlertOption As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 1, 3, -18, 7, intention_setValue, overflowAlertOption))
    End Function

    ''' <summary>
    ''' Uses the 64-bit writer, matching GET_POINTS_PER_SCAN.
    ''' </summary>
    Public Function SET_POINTS_PER_SCAN(ByVal netNum As Byte, ByVal numberOfPointsPerScan As Long) As Short
        Return (solriVik_WrInt64_ReturnErrCode(netNum, 0, 1, 12, -12, 2, intention_setValue, numberOfPointsPerScan))
    End Function

    Public Function SET_SAMPLE_RATE_IN_HZ(ByVal netNum As Byte, ByVal newSampleRate_Hz_doubleValue As Double) As Short
        Return (solriVik_WrDouble_ReturnErrCode(netNum, 0, 1, 12, -12, 5, intention_setValue, newSampleRate_Hz_doubleValue))
    End Function

    ''' <summary>
    ''' Field 6 of the group -18 address also used by SET_OVERFLOW_ALERT.
    ''' </summary>
    Public Function SET_SAVE_DATA(ByVal saveDataOption As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 1, 3, -18, 6, intention_setValue, saveDataOption))
    End Function

    ''' <summary>
    ''' Field 8, the same field that GET_SWITCHING reads.
    ''' </summary>
    Public Function SET_SWITCHING(ByVal netNum As Byte, ByVal switchingMode As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -12, 8, intention_setValue, switchingMode))
    End Function

    ''' <summary>
    ''' Fields under group -13 used here: 1 trigger mode, 2 threshold, 3 slope, 4 start time, and a
    ''' caller-chosen field for the source.
    ''' </summary>
    Public Function SET_TRIGGER_MODE(ByVal netNum As Byte, ByVal triggerMode As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -13, 1, intention_setValue, triggerMode))
    End Function

    Public Function SET_TRIGGER_SLOPE(ByVal netNum As Byte, ByVal triggerSlope As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -13, 3, intention_setValue, triggerSlope))
    End Function

    ''' <summary>
    ''' The caller picks the field number, so the same call can write any field of group -13.
    ''' </summary>
    Public Function SET_TRIGGER_SOURCE(ByVal netNum As Byte, ByVal fldNum_Src As Short, ByVal srcNum As Integer) As Short
        Return (solriVik_WrInt32_ReturnErrCode(netNum, 0, 1, 12, -13, fldNum_Src, intention_setValue, srcNum))
    End Function

    ''' <summary>
    ''' Written in single precision through the Flt32 writer, while GET_START_TIME_IN_SEC reads the
    ''' same group as a double.
    ''' </summary>
    Public Function SET_TRIGGER_THRESHOLD(ByVal netNum As Byte, ByVal triggerThresholdEu As Single) As Short
        Return (solriVik_WrFlt32_ReturnErrCode(netNum, 0, 1, 12, -13, 2, intention_setValue, triggerThresholdEu))
    End Function

    Public Function SHOW_MESSAGE_DIALOG_UPON_ERROR() As Short
        Return (solriVik_Int32_ReturnRdValue(0, 0, 0, 0, 0, 0, intention_ShowAlertOnError, 0))
    End Function

    ''' <summary>
    ''' Group and field are filled with 1. Any nonzero reply maps to 1, so a driver reply of -1
    ''' gives 1.
    ''' </summary>
    Public Function THIS_CHANNEL_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, 1, 1, intention_ThisExists_Channel, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' The same collapse of nonzero to 1 as THIS_CHANNEL_EXISTS, with module, channel, group and
    ''' field filled with 1.
    ''' </summary>
    Public Function THIS_DEVICE_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, deviceNum, 1, 1, 1, 1, intention_ThisExists_Device, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' Checks the full six-part address, so a field that exists under a different group reports
    ''' separately.
    ''' </summary>
    Public Function THIS_FIELD_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short, ByVal fieldNum As Short) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, fieldNum, intention_ThisExists_Field, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' Channel, group and field are filled with 1.
    ''' </summary>
    Public Function THIS_MODULE_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, 1, 1, 1, intention_ThisExists_Module, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' Device is 0 and the other parts are 1, the same filler that GET_NUMBER_OF_DEVICES uses.
    ''' </summary>
    Public Function THIS_NETWORK_EXISTS(ByVal netNum As Byte) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, 0, 1, 1, 1, 1, intention_ThisExists_Network, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' Field is filled with 1, and the group comes from the caller.
    ''' </summary>
    Public Function THIS_SETTING_EXISTS(ByVal netNum As Byte, ByVal deviceNum As Byte, ByVal moduleNum As Byte, ByVal chanNum As Byte, ByVal settingGroupNum As Short) As Short
        Dim temp As Short
        temp = solriVik_Int32_ReturnRdValue(netNum, deviceNum, moduleNum, chanNum, settingGroupNum, 1, intention_ThisExists_Setting, 0)
        If temp = 0 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    ''' <summary>
    ''' Must follow a LOCK_INTERNAL_SOLRIVIK_MEMORY call to release what it locked.
    ''' </summary>
    Public Function UNLOCK_INTERNAL_SOLRIVIK_MEMORY() As Short
        Return (solriVik_WrInt32_ReturnErrCode(0, 0, 0, 0, 0, 0, intention_unlockInternalMemory, 0))
    End Function

    Public Function GET_CHANNEL_IN_OR_OUT_DIRECTION(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannel_InOrOut_Direction, 0))
    End Function

    Public Function GET_CHANNEL_CATEGORY(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelCategory, 0))
    End Function

    Public Function GET_CHANNEL_TYPE(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelType, 0))
    End Function
    ''' <summary>
    ''' Returned as Integer, unlike the Short channel getters beside it, so all 32 flag bits are
    ''' kept.
    ''' </summary>
    Public Function GET_CHANNEL_DIRECTION_FLAGS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Integer
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelDirectionFlags, 0))
    End Function

    ''' <summary>
    ''' Returned as Integer for the same reason as the direction flags.
    ''' </summary>
    Public Function GET_CHANNEL_APPLICATION_FLAGS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Integer
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelApplicationFlags, 0))
    End Function
    Public Function GET_CHANNEL_NAME(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As String
        Dim VB_String As String = ""
        ' The call's status is discarded, so a failed read returns whatever the driver left
        ' in the string.
        Call solriVik_VB_cString(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannel_name, VB_String)
        Return (VB_String)
    End Function

    ''' <summary>
    ''' Uses the same channel address as the other channel getters, with its own code.
    ''' </summary>
    Public Function GET_CHANNEL_DIGITIZEABLE(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelDigitizeable, 0))
    End Function

    ''' <summary>
    ''' Pairs with SET_CHANNEL_UPDATE_STATUS, which uses the same address with the set code.
    ''' </summary>
    Public Function GET_CHANNEL_UPDATE_STATUS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_GetChannelUpdating_OnOrOff, 0))
    End Function

    ''' <summary>
    ''' Writes through the read-returning entry point, so the result is the driver's reply and not a
    ''' Wr... status code.
    ''' </summary>
    Public Function SET_CHANNEL_UPDATE_STATUS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte, ByVal chNum As Byte, ByVal channelUpdating_ON_or_OFF As Short) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, chNum, 1, 1, intention_SetChannelUpdating_OnOrOff, channelUpdating_ON_or_OFF))
    End Function

    ''' <summary>
    ''' Returned as Integer, while GET_DEVICE_MODEL_NUMBER and GET_WIRING_BOX_MODEL_NUMBER return
    ''' Short.
    ''' </summary>
    Public Function GET_MODULE_MODEL_NUMBER(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Integer
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_modelNum, 0))
    End Function

    Public Function GET_MODULE_TYPE(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_moduleType, 0))
    End Function

    Public Function GET_MODULE_FULL_ACCURACY_STATUS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_fullAccuracy, 0))
    End Function

    ''' <summary>
    ''' The status is discarded, so a failed read returns an empty string unless the driver writes
    ''' into it.
    ''' </summary>
    Public Function GET_MODULE_QUICK_NAME(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As String
        Dim VB_String As String = ""
        Call solriVik_VB_cString(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_quickName, VB_String)
        Return (VB_String)
    End Function

    ''' <summary>
    ''' Read through the single-precision entry point with a 0 placeholder.
    ''' </summary>
    Public Function GET_MODULE_PCB_TEMPERATURE_C(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Single
        Return (solriVik_Flt32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_PcbTempC, 0.0F))
    End Function

    Public Function GET_MODULE_REFERENCE_VOLTAGE_READBACK(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Single
        Return (solriVik_Flt32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_ReferenceVoltageReadback, 0.0F))
    End Function

    Public Function GET_MODULE_HARDWARE_STATUS_FLAGS(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_HardwareStatusFlags, 0))
    End Function

    ''' <summary>
    ''' The text is returned as the driver gives it and is not parsed into a date.
    ''' </summary>
    Public Function GET_MODULE_LAST_FACTORY_CALIBRATION_DATE(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As String
        Dim packedDateString As String = ""
        Call solriVik_VB_cString(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_LastFactoryCalibrationDate_MM_DD_YYYY, packedDateString)
        Return (packedDateString)
    End Function

    ''' <summary>
    ''' Module-level read with channel, group and field filled with 1.
    ''' </summary>
    Public Function GET_MODULE_ON_OFF_SIMULATION_STATE(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetModule_SimulationOnOffState, 0))
    End Function

    ''' <summary>
    ''' Addressed by module, like the module getters, and differs only in the code.
    ''' </summary>
    Public Function GET_WIRING_BOX_MODEL_NUMBER(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetWiringBox_ModelNumber, 0))
    End Function

    ''' <summary>
    ''' Single-precision read at the module address.
    ''' </summary>
    Public Function GET_WIRING_BOX_TEMPERATURE_C(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Single
        Return (solriVik_Flt32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetWiringBox_TempC, 0.0F))
    End Function

    ''' <summary>
    ''' Takes a module number even though it asks about the device, and passes it on as the module
    ''' part of the address.
    ''' </summary>
    Public Function GET_DEVICE_MODEL_NUMBER(ByVal netNum As Byte, ByVal devNum As Byte, ByVal modNum As Byte) As Short
        Return (solriVik_Int32_ReturnRdValue(netNum, devNum, modNum, 1, 1, 1, intention_GetDevice_modelNum, 0))
    End Function

End Module
