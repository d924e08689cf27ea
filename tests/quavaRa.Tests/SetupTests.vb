''' <summary>
''' Drives the Setup dialog. OK must show the current timing, then apply the points and rate typed
''' in, and the driver must report the new rate. Trigger Setup followed by Cancel must leave the
''' timing alone.
''' </summary>
Public Class SetupTests
    ''' <summary>Setup, with the dialog filled in by fill once it shows the current values.</summary>
    Private Shared Function Setup(ByVal fill As Action(Of elvoBex_Setup_Dialog)) As List(Of String)
        ' fill runs on the UI thread once per dialog, so it clicks through Click, which posts the
        ' click and returns.
        Return Work(Sub() Window().SetupButton.PerformClick(), onDialog:=Sub(f) fill(DirectCast(f, elvoBex_Setup_Dialog)))
    End Function

    <Fact>
    Public Sub SetupShowsTheTimingAndOkAppliesItWithTheRateTheDriverMeasures()
        SetTiming(37, 5)
        ChooseChannels("6")
        Dim shown As String() = Nothing

        Dim messages As List(Of String) = Setup(Sub(d)
                                                    shown = {d.ptsPerScan_field.Text, d.SampleRate_field.Text, d.NumOfScans_Field.Text, d.ContScans_Popup.Text, d.ProcessSegOrScan.Text}
                                                    ' Leading digits are kept: "12abc" is expected to
                                                    ' set 12 points per scan.
                                                    d.ptsPerScan_field.Text = "12abc"
                                                    d.SampleRate_field.Text = "20"
                                                    Click(d.OK_button)
                                                End Sub)

        Assert.Empty(messages)
        Assert.Equal({" 37", " 5", " 1", "No", "Little Segments"}, shown)
        Assert.Equal(12, gPtsPerScan_nextDigi)
        Assert.Equal(20.0, gSampleRate_nextDigi)
        ' The rate asked of the driver itself must match what OK applied.
        Assert.Equal(20.0, GET_SAMPLE_RATE_IN_HZ(1))
    End Sub

    <Fact>
    Public Sub CancelAndTriggerSetupLeaveTheTimingAsItWas()
        SetTiming(40, 8)

        Dim messages As List(Of String) = Setup(Sub(d)
                                                    d.ptsPerScan_field.Text = "999"
                                                    d.SampleRate_field.Text = "999"
                                                    ' Both clicks are posted in order, so Trigger Setup
                                                    ' runs before Cancel closes the dialog.
                                                    Click(d.TriggerSetup_Button)
                                                    Click(d.Cancel_button)
                                                End Sub)

        Assert.Empty(messages)
        Assert.Equal(40, gPtsPerScan_nextDigi)
        Assert.Equal(8.0, gSampleRate_nextDigi)
    End Sub
End Class
