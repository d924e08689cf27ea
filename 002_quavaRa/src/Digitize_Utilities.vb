''' <summary>
''' Holds the global state of a digitizing session and drives it from start to stop. A channel list
''' (gDigiChan) is built either one channel at a time or from the channels switched on in the
''' driver. DigitizeProcess_Start sizes each channel's array, pins it, hands its address to the
''' driver, presses the record button and starts a Timer. Each tick then runs
''' DigitizeProcess_ServiceIncomingData, which pulls new points, can run an FFT and the end-user
''' segment processor, and plots into display boxes. DigitizeProcess_Stop, reached by the user or
''' after the last data access, stops the driver, disposes the timer and unpins the arrays. Many
''' flags are Int16 holding -1 or 0, matching CShort(Boolean), so they mix with Booleans.
''' </summary>
Module Digitize_Utilities

    ''' <summary>
    ''' Reentrancy guard for the service routine. It is set on entry and cleared at normalExit. A
    ''' call that finds it already set only bumps gOverCallInterruptRoutine_Int64 and returns.
    ''' </summary>
    Public gInsideTimerServiceRoutine As Boolean = False
    Public gOverCallInterruptRoutine_Int64 As Int64 = 0
    ''' <summary>
    ''' Counts ticks that reached the service routine after gCurrentlyDigitizing was cleared. Each
    ''' such tick also disposes any timer still present.
    ''' </summary>
    Public gInterruptRoutineQueueStillHotAfterDigitizing_int64 As Int64 = 0

    Public gMessageThatWeShowWhenUserTrysToDigitizeWithNoChannelsEnabledForDigitizing As String = "We cannot start digitizing since no channels have been enabled for digitizing."
    Public gNumScans As Long
    Public gNumDigiCh As Int16
    Public gDigiChan() As chAddr 'These are channels to digitize.
    Public gPtsPerScan_nextDigi As Long  'These are pts per scan on the NEXT digitizing. The current values just reflect what we used in CURRENTLY ongoing or last measurement.
    ''' <summary>
    ''' DigitizeProcess_Start copies gPtsPerScan_nextDigi into this value. The service routine
    ''' clamps every segment end to this value minus one.
    ''' </summary>
    Public gPtsPerScan_currentData As Long   'These are pts per scan on the CURRENT data. If currentlyDigitizing(1) is equal 0 then you can just think of this as the last value as used 
    Public gSampleRate_nextDigi As Double
    Public gSampleRate_currentData As Double
    ''' <summary>
    ''' Holds -1 or 0. When it is 0 and a scan completes with more data to come, the display is
    ''' marked to clear before the next plot.
    ''' </summary>
    Public gContinuousScans As Int16
    Public gProcessSegmentsInsteadOfScans As Boolean    'separate into segments and then process the segments instead of processing entire scans.
    Public gRun_EndUser_PostAcqAnalysis As Boolean
    Public gRun_EndUser_SegmentProcessor As Boolean
    Public gWaitTillDigitizationCompletes As Boolean
    Public gSimulatingHardware As Boolean
    Public gCurrentlyDigitizing As Boolean
    Public gCopyChannelsFromNetworkPage As Boolean

    Public gStartStopButton As Button
    ''' <summary>
    ''' Stop_And_Dispose_Of_Timer is the only place that resets this to Nothing. Other code tests
    ''' for Nothing to decide whether a timer is still live.
    ''' </summary>
    Public gDigitizeProcessTimer As Timer   'Set to NOTHING if inactive.
    ''' <summary>
    ''' DigitizeProcess_Start resets this to 0 and every serviced tick adds one.
    ''' DigitizeProcess_WaitTillDone treats a value still at 0 after three seconds as a stalled
    ''' timer.
    ''' </summary>
    Public gDigitizeProcessCtr As Double

    Public gWeAreDoingOurFirstAccessOfData As Int16
    ''' <summary>
    ''' These flags and scan numbers are filled by reference by
    ''' Service_All_solriVik_Digitize_Buffers_32or64 on each tick. Any nonzero value means true.
    ''' </summary>
    Public gTheNextDataAccessIsTheLast_ofEntireDigitization As Int16
    Public gTheNextDataAccessWillPullToTheEndOfAScan As Int16
    Public gControllerIsFinishedWithDigitization As Int16
    Public gLast_scanNum_base1_pulled_inFull As Long
    Public gLast_scanNum_base1_pushed_inFull As Long
    ''' <summary>
    ''' Reset to jFalse before each channel's data access. If it is still jFalse afterwards, the
    ''' driver wrote straight into the pinned VB array, so the returned buffer start must equal that
    ''' array's pinnedAddress.
    ''' </summary>
    Public gUseDriverRamBuffer As Int16

    ''' <summary>
    ''' These four values are out-parameters of Access_Digitized_Data_In_Ram_Buffer_32or64: the
    ''' buffer start address, the base-1 first point, the point count and the base-1 scan number.
    ''' </summary>
    Public gBufferStart_64bit_AddrP As Long
    Public gNumPointsToPull As Long 'use zero indexing - always.
    Public gPointToPullindex_base1 As Long
    Public gScanNumberToPull_base1 As Long

    Public gProcessDataAsItIsAcquired As Int16

    ''' <summary>
    ''' Both ends of the segment are inclusive. A segment of one point therefore has equal start and
    ''' end.
    ''' </summary>
    Public gSegmentStart_ptNum As Long  'use zero indexing - always.
    Public gSegmentEnd_ptNum As Long    'use zero indexing - always.


    'For Massage Buffer
    Public Const jNoMassage As Int16 = 1
    ''' <summary>
    ''' jNoMassage keeps the raw samples. jFFTMassage sizes the array for half of a power-of-two
    ''' spectrum and runs FFT_DataArray whenever a scan completes.
    ''' </summary>
    Public Const jFFTMassage As Int16 = 2

    'True and False as CShort(Boolean) gives them: -1 or 0.
    Public Const jTrue As Int16 = -1
    Public Const jFalse As Int16 = 0

    ''' <summary>
    ''' Writes gPtsPerScan_nextDigi samples into each listed channel's Y array. Each array must
    ''' already hold at least that many elements.
    ''' </summary>
    Public Sub VbDataBuffers_LoadWithSineWaves()
        Dim i As Int64
        Dim ch As Int32
        Dim s As Double


        For ch = 0 To gNumDigiCh - 1
            'Sin
            For i = 0 To gPtsPerScan_nextDigi - 1
                gDigiChan(ch).dataArrayY.data(i) = Math.Sin(i * s / (60 / ch))
            Next i
        Next ch
    End Sub

    ''' <summary>
    ''' Runs once per timer tick and returns the driver error code as Int16, or 1 if the tick came
    ''' after digitizing stopped. It asks the driver which points are ready. In segment mode, or
    ''' when a full scan is ready, it walks every channel: it fetches that channel's new range,
    ''' checks that the driver wrote into the pinned array, computes the zero-based segment,
    ''' optionally runs an FFT and the end-user segment processor, then clears and plots the
    ''' channel's display. An error or the last data access routes through cleanExit to
    ''' DigitizeProcess_Stop.
    ''' </summary>
    Public Function DigitizeProcess_ServiceIncomingData() As Int16
        Dim ch As Int32
        Dim bNum As Int32
        Dim dNum As Int32
        Dim redrawBlock As Int16 'True or False - used as a boolean.
        Dim don As Boolean
        Dim scanNum_base0 As Int64
        Dim fftOrder As Int32
        Dim numCalculatedMagnitudes As Int32
        Dim errCode As Int32


        ' A tick that arrives while an earlier one is still running is counted and dropped. That
        ' can happen while a MsgBox inside the routine pumps messages. This early exit returns 0
        ' and leaves the guard to the outer call.
        If (gInsideTimerServiceRoutine) Then
            gOverCallInterruptRoutine_Int64 += 1
            Exit Function
        End If
        gInsideTimerServiceRoutine = True

        ' Ticks already queued before the timer was disposed can still arrive. They go to
        ' normalExit rather than cleanExit, so DigitizeProcess_Stop is not re-entered and its
        ' "cannot stop" message is not shown.
        If (Not gCurrentlyDigitizing) Then
            gInterruptRoutineQueueStillHotAfterDigitizing_int64 = gInterruptRoutineQueueStillHotAfterDigitizing_int64 + 1
            If Not IsNothing(gDigitizeProcessTimer) Then
                Stop_And_Dispose_Of_Timer()
            End If

            errCode = 1

            GoTo normalExit
        End If

        'for testing
        gDigitizeProcessCtr = gDigitizeProcessCtr + 1

        'Get control variables.
        errCode = Service_All_solriVik_Digitize_Buffers_32or64(1, gTheNextDataAccessIsTheLast_ofEntireDigitization, gTheNextDataAccessWillPullToTheEndOfAScan, gControllerIsFinishedWithDigitization, gLast_scanNum_base1_pulled_inFull, gLast_scanNum_base1_pushed_inFull)
        ' If ErrorHere reports a driver error, cleanExit stops digitizing and the nonzero code is
        ' still returned.
        If ErrorHere(CShort(errCode), "ServiceDigitizeBuffers()") Then GoTo cleanExit

        gNumPointsToPull = 0  'For the strip chart recorder the actual number of points dissmissed might not be the actual number of points acquired up to that point.
        ' Records that this tick carries the final data, so the routine stops digitizing after the
        ' data has been plotted.
        If gTheNextDataAccessIsTheLast_ofEntireDigitization <> 0 Then don = True

        'need to see if one of the channels has been pulled.
        If gProcessSegmentsInsteadOfScans Or gTheNextDataAccessWillPullToTheEndOfAScan Then
            For ch = 0 To gNumDigiCh - 1 'Setup channel pointers.
                ' Reset for every channel, so that a jTrue left by the previous channel cannot
                ' skip the address check below.
                gUseDriverRamBuffer = jFalse
                errCode = Access_Digitized_Data_In_Ram_Buffer_32or64(gDigiChan(ch).chAddrDLL, gUseDriverRamBuffer, gBufferStart_64bit_AddrP, gPointToPullindex_base1, gNumPointsToPull, gScanNumberToPull_base1)
                If ErrorHere(CShort(errCode), "AccessDigitizeData()") Then GoTo cleanExit
                ' No new points for this channel, so it gets no processing and no plotting.
                If gNumPointsToPull = 0 Then GoTo nextCh

                If (gUseDriverRamBuffer = jFalse) Then
                    ' pinnedAddress was recorded when VbDataBuffers_AttachToDLLUserBuffers pinned
                    ' the array. A different start address means the driver did not write into
                    ' this array, so digitizing is stopped.
                    If gDigiChan(ch).dataArrayY.pinnedAddress <> gBufferStart_64bit_AddrP Then
                        MsgBox("Hey, we have an error at Access_Digitized_Data_In_Ram_Buffer(). Did the VB array move after we gave it's address to the elvoBex driver?")  'since we pulled the data directly into our data array, when should have implicity modified our 'y' data array. Still we call this function to update the points.
                        GoTo cleanExit
                    End If
                End If

                gSegmentStart_ptNum = gPointToPullindex_base1 - 1  'We assume the driver returned a base one index, and just above we have shifted it to zero indexing.
                ' Example: the driver reports base-1 index 501 and 250 points, so start = 500 and
                ' end = 749.
                gSegmentEnd_ptNum = gSegmentStart_ptNum + gNumPointsToPull - 1
                ' Example: with 1000 points per scan and 600 points from index 501, end would be
                ' 1099 and is clamped to 999.
                If gSegmentEnd_ptNum > gPtsPerScan_currentData - 1 Then gSegmentEnd_ptNum = gPtsPerScan_currentData - 1
                scanNum_base0 = gScanNumberToPull_base1 - 1
                ' The array now counts as filled from 0 through the segment end. A full-scan plot
                ' therefore draws everything pulled so far in this scan.
                gDigiChan(ch).dataArrayY.numValidPts = gSegmentEnd_ptNum + 1

                bNum = gDigiChan(ch).bNum
                dNum = gDigiChan(ch).dNum
                ' bNum and dNum stay -1 until a display is assigned. CShort gives -1 only when
                ' both are zero or above, and 0 otherwise.
                redrawBlock = CShort(bNum >= 0 And dNum >= 0) '-1 or 0. Then box number is valid. We need to see if we should plot, or plot and clear partial scans.

                If gTheNextDataAccessWillPullToTheEndOfAScan And (gDigiChan(ch).massageType = jFFTMassage) Then
                    ' fftOrder is floor(log2(points)). For example, end 999 gives 1000 points,
                    ' log2 of 1000 is about 9.97, so the order is 9 and the FFT uses 512 points.
                    ' This matches the 256 magnitudes that DigitizeList_ResetDataArray sized the
                    ' array for.
                    fftOrder = CInt(Int(Math.Log(gSegmentEnd_ptNum + 1) / Math.Log(2)))
                    FFT_DataArray(gDigiChan(ch).dataArrayY, CShort(fftOrder), numCalculatedMagnitudes, gSampleRate_currentData)
                End If

                ' Runs only when both the channel's own flag and the global switch are set.
                If (gDigiChan(ch).runEndUser_SegmentProcessor And gRun_EndUser_SegmentProcessor) Then gEndUser_CLASS.EndUser_SegmentProcessor(CShort(ch), gSegmentStart_ptNum, gSegmentEnd_ptNum, scanNum_base0)

                'Draw Data
                If redrawBlock = jTrue Then
                    ' clrBeforePlot was armed when the previous scan finished. The display is
                    ' wiped and its grid redrawn before the first points of the new scan are
                    ' drawn.
                    If gBox(bNum).disp(dNum).clrBeforePlot Then
                        Plot_Clear_OneDisp(CShort(bNum), CShort(dNum), gEndUser_GRAPHICS)
                        Grid_Draw_OneDisp(CShort(bNum), CShort(dNum), gBox(bNum), gBox(bNum).disp(dNum), gEndUser_GRAPHICS)
                    End If
                    ' Clearing is armed only when a single-shot scan has just completed and more
                    ' data will follow. In continuous mode, or on the last access, the trace is
                    ' kept.
                    If gTheNextDataAccessWillPullToTheEndOfAScan And (gContinuousScans = 0) And (gTheNextDataAccessIsTheLast_ofEntireDigitization = 0) Then
                        gBox(bNum).disp(dNum).clrBeforePlot = jTrue
                    Else
                        gBox(bNum).disp(dNum).clrBeforePlot = jFalse
                    End If
                End If

                If redrawBlock Then   'Draw Data
                    ' Segment mode draws only the new points of raw channels. FFT channels, and
                    ' every channel in scan mode, are redrawn from 0 to numValidPts-1, and only
                    ' when a scan completes.
                    If gProcessSegmentsInsteadOfScans And gDigiChan(ch).massageType <> jFFTMassage Then   'FFT massage created it's own copy of OUR segment
                        Plot_Segment_OneDisp(CShort(bNum), CShort(dNum), gBox(bNum), gBox(bNum).disp(dNum), gSegmentStart_ptNum, gSegmentEnd_ptNum, gEndUser_GRAPHICS)
                    ElseIf gTheNextDataAccessWillPullToTheEndOfAScan Then  'plotting the entire scan.
                        Plot_Segment_OneDisp(CShort(bNum), CShort(dNum), gBox(bNum), gBox(bNum).disp(dNum), 0, gDigiChan(ch).dataArrayY.numValidPts - 1, gEndUser_GRAPHICS)
                    End If
                End If

nextCh:
            Next ch 'ch
        End If

        ' After the last data access, cleanExit calls DigitizeProcess_Stop. That presses the
        ' driver's stop button, disposes the timer and detaches the buffers.
        If (gTheNextDataAccessIsTheLast_ofEntireDigitization <> 0 Or don) Then
            GoTo cleanExit
        End If

        GoTo normalExit

cleanExit:
        DigitizeProcess_Stop()

normalExit:
        DigitizeProcess_ServiceIncomingData = CShort(errCode)
        ' Cleared on both exit paths, so the next tick is serviced. The reentrant early exit above
        ' never reaches this line.
        gInsideTimerServiceRoutine = False

    End Function

    ''' <summary>
    ''' Returns at once when no timer exists, so a second call does nothing. Setting the timer to
    ''' Nothing is what marks it inactive for other code.
    ''' </summary>
    Public Sub Stop_And_Dispose_Of_Timer()
        If IsNothing(gDigitizeProcessTimer) Then Exit Sub
        gDigitizeProcessTimer.Stop()
        gDigitizeProcessTimer.Dispose()
        gDigitizeProcessTimer = Nothing
    End Sub

    ''' <summary>
    ''' Refused while digitizing. Otherwise it disables every driver channel, pushes the current
    ''' list and data into the driver buffers, and opens the driver window. If the copy flag is set,
    ''' it then rebuilds the list from channels switched on there and refreshes auto-add boxes.
    ''' Finally it disables the channels again.
    ''' </summary>
    Public Sub METHOD_Channels_Button_Click()
        Dim don As Int32
        Dim b As Int32

        If gCurrentlyDigitizing Then
            MsgBox("We cannot open this window while digitizing.")
            Exit Sub
        End If

        'We will copy everthing over and then back. This guarentees that we do not have any inconistancies.

        don = DisableAllChannelsForDigitizing()
        If ErrorHere(don, "mcb1") Then Exit Sub

        'Let's first copy our buffers to the previous copy.
        VbDataBuffers_CopyToDLLDvrBuffers()

        ' Open elvoBex box.
        Open_elvoBex_Window_VB(solriVikCM_OpenWindow_Network)

        If gCopyChannelsFromNetworkPage Then
            ' The list is cleared and rebuilt with raw (jNoMassage) channels. CShort turns the
            ' Boolean switch into -1 or 0 for each entry.
            DigitizeList_CopyFromDriverDLL(jNoMassage, CShort(gRun_EndUser_SegmentProcessor))

            'Let's now go through some of the properties that are going
            'to affect the buffer allocaiton.
            For b = 0 To gNumBoxes - 1
                ' Boxes on hAutoAddNone are left as they are.
                If (gBox(b).autoAddPolicy <> hAutoAddNone) Then
                    ' Only boxes with an auto-add policy are refilled from the rebuilt list and
                    ' redrawn.
                    AutoAddChannelsToThisDisplayBox(CShort(b), gEndUser_GRAPHICS)
                    Redraw_OneBox(CShort(b), gEndUser_GRAPHICS)
                End If
            Next b
        End If

        'Select only those channels selected on the network page. That has been adjusted with all the auto add goo.
        don = DisableAllChannelsForDigitizing()
        If ErrorHere(don, "mcb2") Then
        End If

    End Sub

    ''' <summary>
    ''' Stores the acquisition options in the globals. Points per scan and sample rate go into the
    ''' next-digitize values, which DigitizeProcess_Start copies into the current values.
    ''' </summary>
    Public Sub DigitizeProcess_SetTimingParams(ByVal ptsPerScan As Long, ByVal numScans As Long, ByVal sampleRate As Double, ByVal continousScans As Boolean, ByVal processSegmentsInsteadOfScans As Boolean, ByVal run_EndUser_PostAcqAnalysis As Boolean, ByVal run_EndUser_SegmentProcessor As Boolean, ByVal copyChannelsFromNetworkPage As Boolean, ByVal waitTillDigitizationCompletes As Boolean)
        gNumScans = numScans
        gContinuousScans = CShort(continousScans) '-1 or 0.
        If CShort(processSegmentsInsteadOfScans) Then processSegmentsInsteadOfScans = True
        gProcessSegmentsInsteadOfScans = processSegmentsInsteadOfScans  '-1 or 0.
        If CShort(run_EndUser_PostAcqAnalysis) Then run_EndUser_PostAcqAnalysis = True
        gRun_EndUser_PostAcqAnalysis = run_EndUser_PostAcqAnalysis  '-1 or 0.
        If CShort(run_EndUser_SegmentProcessor) Then run_EndUser_SegmentProcessor = True
        gRun_EndUser_SegmentProcessor = run_EndUser_SegmentProcessor  '-1 or 0.
        If CShort(waitTillDigitizationCompletes) Then waitTillDigitizationCompletes = True
        gWaitTillDigitizationCompletes = waitTillDigitizationCompletes  '-1 or 0.

        gPtsPerScan_nextDigi = ptsPerScan
        ' The current size is zeroed until Start copies the next value in. The current rate takes
        ' the next rate because DigitizeList_ResetDataArray reads gSampleRate_currentData when
        ' sizing FFT channels.
        gPtsPerScan_currentData = 0
        gSampleRate_nextDigi = sampleRate
        gSampleRate_currentData = gSampleRate_nextDigi

        If CShort(copyChannelsFromNetworkPage) Then copyChannelsFromNetworkPage = True
        gCopyChannelsFromNetworkPage = copyChannelsFromNetworkPage

    End Sub

    ''' <summary>
    ''' Sets defaults: 1000 points per scan, 10000 samples per second, one single-shot scan, segment
    ''' processing and an empty list. gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll must already be set
    ''' to at least 10, otherwise the program ends. ReDim uses it as an upper bound, giving max+1
    ''' entries.
    ''' </summary>
    Public Sub Digitize_Initialize()

        gNumDigiCh = 0
        gNumScans = 1
        gContinuousScans = jFalse
        gProcessSegmentsInsteadOfScans = jTrue

        gPtsPerScan_nextDigi = 1000
        gPtsPerScan_currentData = 0
        gSampleRate_nextDigi = 10000
        gSampleRate_currentData = gSampleRate_nextDigi

        If (gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll < 10) Then EndProgram_solriVik("gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll had not been set in Initialize_elvoBex_MAIN().")
        ReDim Preserve gDigiChan(gMAX_NUM_DIGI_CH_IN_SYSTEM_solriVik32dll)

        gCurrentlyDigitizing = False
        gDigitizeProcessCtr = 0
    End Sub


    ''' <summary>
    ''' Splits a driver channel address into its four numbers and delegates to
    ''' DigitizeList_AddOneItem, returning that function's result.
    ''' </summary>
    Public Function DigitizeList_AddOneItem_ChAddrP(ByRef chAddrDLL As chAddrP, ByVal massageType_arg As Int16, ByVal runEndUser_SegmentProcessor As Int16) As Int16   'Also error checks the channel numbers.
        Dim netNum As Int16
        Dim devNum As Int16
        Dim modNum As Int16
        Dim chanNum As Int16

        GetChannelAddress(chAddrDLL, netNum, devNum, modNum, chanNum)

        DigitizeList_AddOneItem_ChAddrP = DigitizeList_AddOneItem(netNum, devNum, modNum, chanNum, massageType_arg, runEndUser_SegmentProcessor)
    End Function


    ''' <summary>
    ''' Returns jTrue (-1) once the driver locates the channel, and 0 otherwise. On failure the
    ''' entry stays in gDigiChan and gNumDigiCh still counts it.
    ''' </summary>
    Public Function DigitizeList_AddOneItem(ByVal netNum As Int16, ByVal devNum As Int16, ByVal modNum As Int16, ByVal chanNum As Int16, ByVal massageType_arg As Int16, ByVal runEndUser_SegmentProcessor As Int16) As Int16 '0 is ok
        Dim don As Int16
        Dim SaveCopy As Int16
        Dim Loaded As Int16

        DigitizeList_AddOneItem = 0

        'increment gNumDigiCh and then
        'realloc() gDigiChan.
        SaveCopy = gNumDigiCh
        gNumDigiCh = gNumDigiCh + 1
        ' With upper bound gNumDigiCh the array keeps one element beyond the counted channels.
        ' Example: with two channels the indices run 0 to 2. Preserve keeps the earlier entries.
        ReDim Preserve gDigiChan(gNumDigiCh)

        With gDigiChan(SaveCopy)
            .netNum = CByte(netNum)
            .deviceNum = CByte(devNum)
            .moduleNum = CByte(modNum)
            .chanNum = CByte(chanNum)

            ' -1 means the channel is on no display, so the service routine skips plotting it.
            .bNum = -1
            .dNum = -1

            .runEndUser_SegmentProcessor = runEndUser_SegmentProcessor

            .massageType = massageType_arg

        End With

        'Set up the data array to be blank.
        DigitizeList_ResetDataArray(SaveCopy)

        'Load the newly added channel.
        Loaded = LoadChannelAddress_VB(gDigiChan(SaveCopy), netNum, devNum, modNum, chanNum)
        If (Loaded = jFalse) Then
            don = NotifyWeCannotLocateThisChannel(gDigiChan(SaveCopy).chAddrDLL)
            Exit Function
        End If

        DigitizeList_AddOneItem = jTrue
    End Function

    ''' <summary>
    ''' Sizes one channel's array from the next-digitize settings and leaves it unpinned and zeroed.
    ''' Raw channels get an x-scale equal to the sample rate and numValidPts of one scan. Any
    ''' massage type other than the two known ones ends the program.
    ''' </summary>
    Public Sub DigitizeList_ResetDataArray(ByVal cNum As Int32)
        Dim ftOrder As Int32
        Dim numPowerAvgPts As Int64
        Dim i As Int64

        With gDigiChan(cNum)
            If .massageType = jNoMassage Then
                .dataArrayY.ptsPerXunit = gSampleRate_nextDigi
                .dataArrayY.firstPt_Xunits = 0
                .dataArrayY.numValidPts = gPtsPerScan_nextDigi
                .dataArrayY.numBufferPts = gPtsPerScan_nextDigi + 2
            ElseIf .massageType = jFFTMassage Then
                ' Example: 1000 points gives order 9, so 2^9/2 = 256 magnitudes. At 10000 samples
                ' per second this gives 256/5000 = 0.0512 points per x unit.
                ftOrder = CInt(Int(Math.Log(gPtsPerScan_nextDigi) / Math.Log(2)))
                numPowerAvgPts = CLng(Math.Pow(2, ftOrder) / 2)

                .dataArrayY.ptsPerXunit = numPowerAvgPts / (gSampleRate_currentData / 2)
                .dataArrayY.firstPt_Xunits = 0
                .dataArrayY.numValidPts = numPowerAvgPts
                .dataArrayY.numBufferPts = gPtsPerScan_nextDigi + 2

            Else
                EndProgram_solriVik("bad massageType")
            End If

            ' ReDim Preserve allocates a new array, so the old pinned one must be released first
            ' or its handle would keep it pinned.
            If .dataArrayY.arrayIsPinned Then .dataArrayY.gcHandle.Free()

            'Init the gcHandle and reset all the flags.
            .dataArrayY.gcHandle = Nothing
            .dataArrayY.pinnedAddress = Nothing
            .dataArrayY.arrayIsPinned = False   'Get rid of the data pointer.
            ' An upper bound of numBufferPts gives numBufferPts+1 elements. The loop zeroes all
            ' but the last, and Nothing stored in a numeric element becomes zero.
            ReDim Preserve .dataArrayY.data(.dataArrayY.numBufferPts)
            For i = 0 To .dataArrayY.numBufferPts - 1
                .dataArrayY.data(i) = Nothing
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Leaves a one-element array and a count of zero. Handles still held by the old entries are
    ''' not freed here, so detach before resetting.
    ''' </summary>
    Public Sub DigitizeList_ResetList()
        ReDim gDigiChan(0)
        gNumDigiCh = 0
    End Sub

    ''' <summary>
    ''' Has the EventHandler signature for use as a timer tick handler. It discards the service
    ''' routine's return code.
    ''' </summary>
    Public Sub METHOD_DigitizeProcess_Timer(ByVal myObject As Object, ByVal myEventArgs As System.EventArgs)
        DigitizeProcess_ServiceIncomingData()
    End Sub

    ''' <summary>
    ''' Stores the button so Start and Stop can switch its text. Both check ValidObject, so the
    ''' button may remain unset.
    ''' </summary>
    Public Sub DigitizeProcess_SetControlItems(ByRef StartStopButton As Button)
        gStartStopButton = StartStopButton
    End Sub

    ''' <summary>
    ''' Returns LoadChannelAddress's result, then copies the four numbers into byte fields. CByte
    ''' throws OverflowException for values outside 0 to 255.
    ''' </summary>
    Public Function LoadChannelAddress_VB(ByRef digiChAddr As chAddr, ByRef netNum As Int16, ByRef devNum As Int16, ByRef modNum As Int16, ByRef chanNum As Int16) As Int16
        LoadChannelAddress_VB = LoadChannelAddress(digiChAddr.chAddrDLL, netNum, devNum, modNum, chanNum)
        With digiChAddr
            .netNum = CByte(netNum)
            .moduleNum = CByte(modNum)
            .deviceNum = CByte(devNum)
            .chanNum = CByte(chanNum)
        End With
    End Function

    ''' <summary>
    ''' Toggles between Start and Stop based on gCurrentlyDigitizing.
    ''' </summary>
    Public Sub METHOD_StartStopButton_Click()
        If gCurrentlyDigitizing = True Then
            DigitizeProcess_Stop()
        Else
            DigitizeProcess_Start()
        End If
    End Sub

    'Make a call to digitize data.
    Public Function Digitize_solriVik_Data(ByVal processOneScanAtATime As Int16, ByVal ptsPerScan As Long, ByVal ptsPerSecPerChan As Long, ByVal numScans As Long, ByRef numDigiCh As Int16, ByVal stripChartRecorder As Int16, ByRef digiChAddr() As chAddr) As Int16
        Dim ch As Int16
        Dim don As Int16
        Dim netNum As Int16
        Dim devNum As Int16
        Dim modNum As Int16
        Dim chanNum As Int16
        Dim segmentStart_ptNum As Int64
        Dim bufferStartingIndexP As Int64
        Dim bufferStartingIndex_base1 As Int64
        Dim segmentEnd_ptNum As Int64
        Dim numPtsPulled As Int64
        Dim scanNumberBeingPulled_base0 As Int64
        Dim insufData As Int16
        Dim ptNum As Int64
        Dim goingToScreamWhileTimingOut As Short
        Dim triggerThreshold As Double
        Dim tempLoaded As chAddr
        Dim trigNet As Int16
        Dim trigDev As Int16
        Dim trigMod As Int16
        Dim trigChan As Int16
        Dim wholeScanSeg1 As Int16
        Dim processScans As Int16
        Dim processSegs As Int16
        Dim dataIsFromTimed As Int16
        Dim dataValValues(10) As Int16
        Dim val As Double
        Dim lastDataAccess As Int16
        Dim ch_pulled_the_pt_to_the_end As Int16
        Dim lastScanNumPulled_base1 As Int64
        Dim lastScanNumPushed_base1 As Int64
        Dim sumThisCh As Int16

        Digitize_solriVik_Data = 0

        If numDigiCh = 0 Then
            MsgBox("No channels have been selected to digitize.")
            Exit Function
        End If

        ' Any nonzero input is normalized to -1, so later comparisons with jFalse and jTrue behave
        ' the same for every caller.
        If (stripChartRecorder <> 0) Then stripChartRecorder = jTrue
        If (processOneScanAtATime <> 0) Then processOneScanAtATime = jTrue

        'Must make sure each channel we are unpacking to is enabled.
        For ch = 0 To numDigiCh - 1
            GetChannelAddress(digiChAddr(ch).chAddrDLL, netNum, devNum, modNum, chanNum)
            don = THIS_CHANNEL_EXISTS(netNum, devNum, modNum, chanNum)
            If don = 0 Then
                NotifyWeCannotLocateThisChannel(digiChAddr(ch).chAddrDLL)
                Exit Function
            End If
        Next ch

        'User memory is of certain number. 
        For ch = 0 To numDigiCh - 1
            ReDim Preserve gDigiChan(ch).dataArrayY.data((ptsPerScan + 2))
        Next ch

        'call pre-pinnned data array.
        Digitize_solriVik_Data = VbDataBuffers_AttachToDLLUserBuffers(numDigiCh, digiChAddr, ptsPerScan)
        ' On error NormalExit detaches even the channels that were only partly attached.
        If ErrorHere(Digitize_solriVik_Data, "Digitize_solriVik_Data()") Then GoTo NormalExit

        'Set "clearDataBetweenScans" = yes because we are only filling
        'the memory with one scan at a time.
        processScans = 1
        processSegs = 1
        Digitize_solriVik_Data = Set_solriVik_TIMING_Parameters_32or64(ptsPerSecPerChan, ptsPerScan, numScans, stripChartRecorder, 2, processScans, processSegs)
        If ErrorHere(Digitize_solriVik_Data, "Set_solriVik_TIMING_Parameters_32or64()") Then GoTo NormalExit

        'Now lets work with the triggers.
        dataIsFromTimed = jFalse
        If dataIsFromTimed <> 0 Then
            trigNet = 1
            trigDev = 1
            trigMod = 1
            trigChan = 1
            don = LoadChannelAddress_VB(tempLoaded, trigNet, trigDev, trigMod, trigChan)

            triggerThreshold = 0
            Digitize_solriVik_Data = Set_solriVik_TRIGGER_Parameters(1, CSng(triggerThreshold), 1, 0, tempLoaded.chAddrDLL)
            If ErrorHere(Digitize_solriVik_Data, "Set_solriVik_TRIGGER_Parameters()") Then GoTo NormalExit
        End If

        'Begin the acquisition.
        goingToScreamWhileTimingOut = SHOW_MESSAGE_DIALOG_UPON_ERROR()
        Digitize_solriVik_Data = PRESS_solriVik_BUTTON(solriVikCM_BtnPress_Record_Start)
        If ErrorHere(Digitize_solriVik_Data, "StartDigitizeCommand") Then GoTo NormalExit

        wholeScanSeg1 = 1
        lastDataAccess = jFalse

        ' Polls the driver without pausing. The loop ends when lastDataAccess becomes nonzero or
        ' on the first error.
        Do

            Digitize_solriVik_Data = Service_All_solriVik_Digitize_Buffers_32or64(1, lastDataAccess, ch_pulled_the_pt_to_the_end, insufData, lastScanNumPulled_base1, lastScanNumPushed_base1)
            If ErrorHere(Digitize_solriVik_Data, "ServiceDigitizeBuffers()") Then Exit Do

            numPtsPulled = 0    'For the strip chart recorder the actual number of points dissmissed might 
            'not be the actual number of points acquired up to that point.

            If processOneScanAtATime = jFalse Or ch_pulled_the_pt_to_the_end <> 0 Then

                For ch = 0 To numDigiCh - 1

                    Digitize_solriVik_Data = Access_Digitized_Data_In_Ram_Buffer_32or64(digiChAddr(ch).chAddrDLL, jFalse, bufferStartingIndexP, bufferStartingIndex_base1, numPtsPulled, scanNumberBeingPulled_base0)
                    If ErrorHere(Digitize_solriVik_Data, "AccessDigitizeData()") Then Exit Do

                    sumThisCh = 0
                    If sumThisCh <> 0 Then
                        segmentStart_ptNum = bufferStartingIndex_base1 - 1    'We assume the driver returned a base one index, and just above we have shifted it to zero indexing.
                        segmentEnd_ptNum = segmentStart_ptNum + numPtsPulled - 1

                        For ptNum = segmentStart_ptNum To segmentEnd_ptNum
                            val = gDigiChan(ch).dataArrayY.data(ptNum)
                        Next ptNum
                    End If
                Next ch

            End If

        Loop While (lastDataAccess = 0)

' Detach always runs. Its code replaces the return value only when everything before succeeded.
NormalExit:

        don = VbDataBuffers_DetachFromDLLUserBuffers(numDigiCh, digiChAddr)
        If Digitize_solriVik_Data = 0 Then Digitize_solriVik_Data = don

    End Function

    ''' <summary>
    ''' Spins until gCurrentlyDigitizing clears. Once three seconds have passed it checks on every
    ''' pass, and ends the program if no tick has been serviced yet. DateAndTime.Timer counts
    ''' seconds since midnight.
    ''' </summary>
    Public Sub DigitizeProcess_WaitTillDone()
        Dim t As Double
        t = DateAndTime.Timer + 3
        Do
            If t < DateAndTime.Timer Then
                If gDigitizeProcessCtr = 0 Then EndProgram_solriVik("The gDigitizeProcessTimer does not appear to be moving.")
            End If
        Loop While gCurrentlyDigitizing
    End Sub

    ''' <summary>
    ''' Twin of DigitizeProcess_Stop. The next-digitize timing becomes the current one, the arrays
    ''' are sized and pinned for the driver, the driver's start button is pressed, and the timer
    ''' then services the incoming data. A driver error leaves digitizing off and the buffers
    ''' detached.
    ''' </summary>
    Public Function DigitizeProcess_Start() As Short
        Dim ch As Short
        Dim er As Short
        DigitizeProcess_Start = 0

        ' With an empty list the user is told why and 0 is returned, so no driver call is made.
        If gNumDigiCh = 0 Then
            MsgBox(gMessageThatWeShowWhenUserTrysToDigitizeWithNoChannelsEnabledForDigitizing)
            Exit Function
        End If

        ' Copies the next-digitize settings once at start, so SetTimingParams during a run changes
        ' only the next acquisition.
        gPtsPerScan_currentData = gPtsPerScan_nextDigi
        gSampleRate_currentData = gSampleRate_nextDigi

        ' Unpins and resizes every array. This must precede the attach step, which throws on any
        ' array that is still pinned.
        For ch = 0 To gNumDigiCh - 1
            DigitizeList_ResetDataArray(ch)
        Next ch

        er = Set_solriVik_TIMING_Parameters_32or64(gSampleRate_currentData, gPtsPerScan_currentData, gNumScans, gContinuousScans, 2, 1, 1)
        If ErrorHere(er, "Set_solriVik_TIMING_Parameters_32or64()") Then GoTo ErrorExit

        er = VbDataBuffers_AttachToDLLUserBuffers(gNumDigiCh, gDigiChan, gPtsPerScan_currentData)
        If ErrorHere(er, "VbDataBuffers_AttachToDLLUserBuffers()") Then GoTo ErrorExit

        er = PRESS_solriVik_BUTTON(solriVikCM_BtnPress_Record_Start)
        If ErrorHere(er, "StartDigitizeCommand") Then GoTo ErrorExit

        ' Set only after the driver start succeeds. On any earlier failure the flag stays False
        ' and the timer is never created.
        gCurrentlyDigitizing = True
        gDigitizeProcessCtr = 0

        If ValidObject(gStartStopButton) Then
            gStartStopButton.Text = "Stop"
        End If

        ' A fresh timer is created for each run, and its Interval is not set here. Ticks go to the
        ' end-user class handler.
        gDigitizeProcessTimer = New Timer()
        AddHandler gDigitizeProcessTimer.Tick, AddressOf gEndUser_CLASS.DigitizeProcess_Tick
        gDigitizeProcessTimer.Start()

        ' Optionally blocks until the run stops, through the busy wait above.
        If gWaitTillDigitizationCompletes Then DigitizeProcess_WaitTillDone()
        Exit Function

' Returns the driver code and resets the driver's user-buffer fields. The arrays that were already
' pinned are freed.
ErrorExit:
        DigitizeProcess_Start = er
        VbDataBuffers_DetachFromDLLUserBuffers(gNumDigiCh, gDigiChan)
    End Function

    ''' <summary>
    ''' Refused when not digitizing. It presses stop and polls CONTROLLER_IS_DIGITIZING up to 100000
    ''' times before ending the program. Then it clears the flag, disposes the timer, restores the
    ''' button, detaches, clears markers and runs post-acquisition analysis. It returns the detach
    ''' code.
    ''' </summary>
    Public Function DigitizeProcess_Stop() As Short
        Dim ch As Short
        Dim ctr As Int32
        DigitizeProcess_Stop = 0

        If gCurrentlyDigitizing = False Then
            MsgBox("You cannot stop digitizing if you are not digitizing.")
            Exit Function
        End If

        PRESS_solriVik_BUTTON(solriVikCM_BtnPress_Record_Stop)

        ctr = 0
        Do
            ctr = ctr + 1
            If ctr > 100000 Then
                EndProgram_solriVik("stop timed out")
            End If

        Loop While (CONTROLLER_IS_DIGITIZING(1) <> jFalse)

        ' Cleared only once the controller has stopped, so any ticks still queued see it cleared
        ' and only dispose the timer.
        gCurrentlyDigitizing = False

        If Not IsNothing(gDigitizeProcessTimer) Then Stop_And_Dispose_Of_Timer()

        If ValidObject(gStartStopButton) Then
            gStartStopButton.Text = "Start"
        End If

        DigitizeProcess_Stop = VbDataBuffers_DetachFromDLLUserBuffers(gNumDigiCh, gDigiChan)

        ' ch is used here as a box index. Each box loses its marker lines and has its marker text
        ' redrawn.
        For ch = 0 To gNumBoxes - 1
            Marker_Draw_Line_OneBox(ch, -1, gBox(ch), gEndUser_GRAPHICS)    'This will clear all the lines.
            Marker_Draw_Text_OneBox(ch, gBox(ch), gEndUser_GRAPHICS)
        Next ch

        If gRun_EndUser_PostAcqAnalysis Then gEndUser_CLASS.EndUser_PostAcqAnalysis()

    End Function

    ''' <summary>
    ''' Disables every driver channel, then for each channel pins its array and gives the driver the
    ''' address, the size and the on flag. Pinning an array that is already pinned throws. An error
    ''' part way leaves the earlier channels attached, which the callers' error paths undo by
    ''' detaching. The returned code is the last SetField result.
    ''' </summary>
    Public Function VbDataBuffers_AttachToDLLUserBuffers(ByRef numDigiCh As Int16, ByRef digiChAddr() As chAddr, ByVal ptsPerScan As Int32) As Int16
        Dim ch As Int16
        Dim userMemBuffSizeInBytes As Int64

        VbDataBuffers_AttachToDLLUserBuffers = DisableAllChannelsForDigitizing()
        If ErrorHere(VbDataBuffers_AttachToDLLUserBuffers, "DisableAllChannelsForDigitizing") Then Exit Function

        For ch = 0 To numDigiCh - 1
            With digiChAddr(ch)
                If (.dataArrayY.arrayIsPinned <> False) Then
                    Throw New Exception("Need to call VBDataBuffers_DetachFromDLLUserBuffers() before re-pinning.")
                End If

                ' The array reaches its final size before pinning, since any later ReDim would
                ' move it away from the address handed to the driver.
                ReDim Preserve .dataArrayY.data(.dataArrayY.numBufferPts)

                ' The returned address is kept to check against the driver's buffer start.
                ' gcHandle is what detach and reset later free.
                .dataArrayY.pinnedAddress = VbFlt32Array_to_Address(.dataArrayY.data, .dataArrayY.gcHandle)
                .dataArrayY.arrayIsPinned = True

                'Set the fields of our dll channel.
                VbDataBuffers_AttachToDLLUserBuffers = SetField_int64(.chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserBufferAddr, .dataArrayY.pinnedAddress)
                If ErrorHere(VbDataBuffers_AttachToDLLUserBuffers, "SetField_int32(userAddr)") Then GoTo CleanExit
                ' The size told to the driver covers ptsPerScan points, for example 1000 ×
                ' iSizeOf4Byte bytes. The array itself holds numBufferPts+1 elements, which is
                ' ptsPerScan+3 after a reset.
                userMemBuffSizeInBytes = iSizeOf4Byte * ptsPerScan
                VbDataBuffers_AttachToDLLUserBuffers = SetField_int64(.chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserPtrSizeInBytes, userMemBuffSizeInBytes)
                If ErrorHere(VbDataBuffers_AttachToDLLUserBuffers, "SetField_int32(userBuffSize)") Then GoTo CleanExit

                VbDataBuffers_AttachToDLLUserBuffers = SetField_int32(.chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_DigitizeOnOff, ion_gOnOffPopup_On)
                If ErrorHere(VbDataBuffers_AttachToDLLUserBuffers, "SetField_int32(digitizeOnOff)") Then GoTo CleanExit
            End With
        Next ch

CleanExit:

    End Function

    ''' <summary>
    ''' Pushes the current list and data into the driver's own buffers. It sets the timing, turns
    ''' every listed channel's display on, and sets up digitization. For each channel it copies
    ''' numValidPts values and records that count as the driver's PtNumIn.
    ''' </summary>
    Public Sub VbDataBuffers_CopyToDLLDvrBuffers()
        Dim don As Int16
        Dim ch As Int16
        Dim sampleVal As Double
        Dim windowsAddress As Int64
        Dim sizeOfData As Int64
        Dim numBytesToTransfer As Int64

        don = Set_solriVik_TIMING_Parameters_32or64(gSampleRate_nextDigi, gPtsPerScan_nextDigi + 6, gNumScans, gContinuousScans, 2, 1, 1)
        If ErrorHere(don, "ctd1") Then Exit Sub
        don = DisableAllChannelsForDigitizing()
        If ErrorHere(don, "ctd2") Then Exit Sub


        For ch = 0 To gNumDigiCh - 1
            don = SetField_int32(gDigiChan(ch).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If ErrorHere(don, "ctd3") Then Exit Sub
        Next ch

        Call SET_UP_DIGITIZATION()

        For ch = 0 To gNumDigiCh - 1
            sizeOfData = GetField_int64(gDigiChan(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddrSizeInBytes, don)
            If ErrorHere(don, "ctd6") Then Exit Sub

            numBytesToTransfer = gDigiChan(ch).dataArrayY.numValidPts * iSizeOf4Byte
            ' Example: 1000 valid points need 1000 × iSizeOf4Byte bytes. If the driver buffer is
            ' smaller, the error is reported and the remaining channels are skipped.
            If numBytesToTransfer > sizeOfData Then
                ErrorHere(1, "BufferTooSmall")
                Exit Sub
            End If

            windowsAddress = GetField_int64(gDigiChan(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddr, don)
            If ErrorHere(don, "ctd7") Then Exit Sub

            If numBytesToTransfer > 0 Then
                sampleVal = gDigiChan(ch).dataArrayY.data(numBytesToTransfer / iSizeOf4Byte - 1)
            End If
            solriVik_memcopy_flt32_addr(gDigiChan(ch).dataArrayY.data, windowsAddress, numBytesToTransfer / iSizeOf4Byte)

            'Set the elements inside of the buffer.
            don = SetField_int64(gDigiChan(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_PtNumIn, (numBytesToTransfer / iSizeOf4Byte))
            If ErrorHere(don, "ctd8") Then Exit Sub

        Next ch


    End Sub

    ''' <summary>
    ''' Pulls each driver buffer back into the channel array and turns that channel's display off.
    ''' The transfer is sizeInBytes / iSizeOf4Byte values, clamped to numBufferPts so the copy
    ''' cannot run past the array.
    ''' </summary>
    Public Sub VbDataBuffers_CopyFromDLLDvrBuffers()
        Dim don As Int16
        Dim ch As Int16
        Dim windowsAddress As Int64
        Dim sizeOfDataBuff As Int64
        Dim numFltsToTransfer As Int64

        For ch = 0 To gNumDigiCh - 1
            With gDigiChan(ch)
                windowsAddress = GetField_int64(gDigiChan(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddr, don)
                If ErrorHere(don, "cfd1") Then Exit Sub
                sizeOfDataBuff = GetField_int64(gDigiChan(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddrSizeInBytes, don)
                If ErrorHere(don, "cfd2") Then Exit Sub

                numFltsToTransfer = sizeOfDataBuff / iSizeOf4Byte

                'Have to make sure we don't overrun our data buffer.
                If numFltsToTransfer > .dataArrayY.numBufferPts Then numFltsToTransfer = .dataArrayY.numBufferPts

                ' Guarantees numBufferPts+1 elements, which is at least the clamped transfer
                ' count.
                ReDim Preserve .dataArrayY.data(.dataArrayY.numBufferPts)

                If numFltsToTransfer > 0 Then
                    solriVik_memcopy_addr_flt32(windowsAddress, .dataArrayY.data, numFltsToTransfer)
                End If

                don = SetField_int32(gDigiChan(ch).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_Off)
                If ErrorHere(don, "cfd3") Then Exit Sub

            End With

        Next ch

    End Sub

    ''' <summary>
    ''' For each channel it turns the driver display back on, clears the user buffer address and
    ''' size, switches user-buffer digitizing off, and then frees the pin. The first error returns
    ''' immediately, leaving later channels attached. The return value is the last SetField result.
    ''' </summary>
    Public Function VbDataBuffers_DetachFromDLLUserBuffers(ByRef numDigiCh As Int16, ByRef digiChAddr() As chAddr) As Int16
        Dim ch As Int16
        Dim windowsAddress As Int64
        Dim don As Int16
        Dim dispOnState As Double

        For ch = 0 To numDigiCh - 1
            don = 0
            If (don <> 0) Then
                'We want to make sure the control parameters are not at default or invalid settings.
                dispOnState = GetField_int32(digiChAddr(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_DigitizeOnOff, VbDataBuffers_DetachFromDLLUserBuffers)
                If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int32(userAddr)") Then Exit Function

                If dispOnState = 1 Then
                    MsgBox("aaa")
                End If

                'Lets look at the user address to see if its valid!
                windowsAddress = GetField_int64(digiChAddr(ch).chAddrDLL, sgt_DriverRamBuffer, fldNum_DvrBuffer_BufferAddr, VbDataBuffers_DetachFromDLLUserBuffers)
                If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int64(userAddr)") Then Exit Function

                If windowsAddress <> 0 Then
                    MsgBox("bbb")
                End If
            End If

            ' Turning the display back on keeps these channels selected, because
            ' DigitizeList_CopyFromDriverDLL rebuilds the list from dispOnOff.
            VbDataBuffers_DetachFromDLLUserBuffers = SetField_int32(digiChAddr(ch).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int32(dispOnOff)") Then Exit Function
            VbDataBuffers_DetachFromDLLUserBuffers = SetField_int64(digiChAddr(ch).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserBufferAddr, 0)
            If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int64(userAddr)") Then Exit Function
            VbDataBuffers_DetachFromDLLUserBuffers = SetField_int64(digiChAddr(ch).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_UserPtrSizeInBytes, 0)
            If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int64(userBuffSize)") Then Exit Function
            VbDataBuffers_DetachFromDLLUserBuffers = SetField_int32(digiChAddr(ch).chAddrDLL, sgt_UserRamBuffer, fldNum_UserBuffer_DigitizeOnOff, ion_gOnOffPopup_Off)
            If ErrorHere(VbDataBuffers_DetachFromDLLUserBuffers, "SetField_int32(userBuffSize)") Then Exit Function

            ' Unpins the gDigiChan entry at the same index, whichever array was passed in.
            With gDigiChan(ch)
                If .dataArrayY.arrayIsPinned Then
                    .dataArrayY.gcHandle.Free()
                    .dataArrayY.gcHandle = Nothing
                    .dataArrayY.pinnedAddress = Nothing
                    .dataArrayY.arrayIsPinned = False   'Get rid of the data pointer.
                End If
            End With
        Next ch

    End Function


    ''' <summary>
    ''' Clears the list, then walks networks, devices, modules and channels, all base-1. It adds
    ''' each channel whose dispOnOff field exists and is on. An error from any count query ends the
    ''' walk and leaves a partial list. The function returns 0.
    ''' </summary>
    Public Function DigitizeList_CopyFromDriverDLL(ByVal massageType As Int16, ByVal runEndUser_SegmentProcessor As Int16) As Int16
        Dim numNetworks As Int16
        Dim numModules As Int16
        Dim fieldExists As Int16
        Dim numDevices As Int16
        Dim netNum As Byte
        Dim devNum As Byte
        Dim modNum As Byte
        Dim chanNum As Byte
        Dim numChannels As Int16
        Dim digitizeOnOff As Int16

        DigitizeList_ResetList()

        'In this routine we loop through the different ch numbers
        numNetworks = GET_NUMBER_OF_NETWORKS()
        If GotErrorOnLastRoutine("GET_NUMBER_OF_NETWORKS()") Then GoTo EndOfSub

        For netNum = 1 To numNetworks
            numDevices = GET_NUMBER_OF_DEVICES(netNum)
            If GotErrorOnLastRoutine("GET_NUMBER_OF_DEVICES()") Then GoTo EndOfSub
            For devNum = 1 To numDevices

                numModules = GET_NUMBER_OF_MODULES(netNum, devNum)
                If GotErrorOnLastRoutine("GET_NUMBER_OF_MODULES()") Then GoTo EndOfSub
                For modNum = 1 To numModules
                    numChannels = GET_NUMBER_OF_CHANNELS(netNum, devNum, modNum)
                    If GotErrorOnLastRoutine("GET_NUMBER_OF_CHANNELS()") Then GoTo EndOfSub
                    For chanNum = 1 To numChannels

                        fieldExists = THIS_FIELD_EXISTS(netNum, devNum, modNum, chanNum, sgt_Display, fldNum_Display_dispOnOff)
                        If (fieldExists <> jFalse) Then

                            digitizeOnOff = solriVik_int32(netNum, devNum, modNum, chanNum, sgt_Display, fldNum_Display_dispOnOff, intention_getValue, 0)
                            If digitizeOnOff = ion_gOnOffPopup_On Then
                                DigitizeList_AddOneItem(netNum, devNum, modNum, chanNum, massageType, runEndUser_SegmentProcessor)
                            End If

                        End If

                    Next chanNum
                Next modNum
            Next devNum
        Next netNum

EndOfSub:

    End Function

    ''' <summary>
    ''' Switches on just the listed channels, applies the next-digitize timing, and sets up
    ''' digitization. It then reads back the rate the driver reports, disables every channel again,
    ''' and returns that rate.
    ''' </summary>
    Public Function DigitizeProcess_MeasureActualSampleRate() As Single
        Dim ch As Int16
        Dim don As Int16

        don = DisableAllChannelsForDigitizing()
        If ErrorHere(don, "dpmasr0") Then GoTo ErrorExit

        For ch = 0 To gNumDigiCh - 1
            don = SetField_int32(gDigiChan(ch).chAddrDLL, sgt_Display, fldNum_Display_dispOnOff, ion_gOnOffPopup_On)
            If ErrorHere(don, "dpmasr1") Then GoTo ErrorExit
        Next ch

        don = Set_solriVik_TIMING_Parameters_32or64(gSampleRate_nextDigi, gPtsPerScan_nextDigi, gNumScans, gContinuousScans, 2, 1, 1)
        If ErrorHere(don, "dpmasr2") Then GoTo ErrorExit

        Call SET_UP_DIGITIZATION()
        DigitizeProcess_MeasureActualSampleRate = GET_SAMPLE_RATE_IN_HZ(1)

        don = DisableAllChannelsForDigitizing()
        If ErrorHere(don, "dpmasr3") Then GoTo ErrorExit

        Exit Function

ErrorExit:
        ' Any driver error returns 1 and shows the message.
        DigitizeProcess_MeasureActualSampleRate = 1
        MsgBox("Digitize_solriVik_Data() Error. Simulation is being turned on")

    End Function

End Module
