''' <summary>
''' Checks that Load restores the points per scan, sample rate and channels that Save wrote to
''' Internal.iNt in the driver directory, so that the next run uses them. It also checks that Load
''' with no saved file shows one message naming that file and changes nothing.
''' </summary>
Public Class SaveLoadTests
    <Fact>
    Public Sub LoadBringsBackTheTimingAndChannelsThatSaveWrote()
        Dim folder As String = DriverDirectory()
        SetTiming(50, 20)
        ChooseChannels("2,4")
        Dim w As EndUser_Window = Window()

        Assert.Empty(Work(Sub() w.SaveSetup.PerformClick()))
        Assert.True(File.Exists(Path.Combine(folder, "Internal.iNt")))

        SetTiming(100, 1)
        ChooseChannels("7")
        Assert.Empty(Work(Sub() w.LoadSetup.PerformClick()))

        Assert.Equal(50, gPtsPerScan_nextDigi)
        Assert.Equal(20.0, gSampleRate_nextDigi)
        Assert.Equal({2, 4}, gDigiChan.Take(gNumDigiCh).Select(Function(c) CInt(c.chanNum)))
        StartAndWaitTillDone()
        Dim sheet As String()() = Workbook(folder)
        Assert.Equal({"Seconds", "Vin 1.1.1.2", "Vin 1.1.1.4"}, sheet(0).Take(3))
        ' Row 24 is the first point, timed 1 / 20 = 0.05 s at the reloaded rate of 20 Hz.
        Assert.Equal("0.05", sheet(24)(0))
    End Sub

    <Fact>
    Public Sub LoadWithoutASavedFileShowsTheErrorAndChangesNothing()
        DriverDirectory()
        SetTiming(30, 3)
        ChooseChannels("5")

        Dim messages As List(Of String) = Work(Sub() Window().LoadSetup.PerformClick())

        Assert.Single(messages)
        Assert.Contains("Internal.iNt", messages(0))
        Assert.Equal(30, gPtsPerScan_nextDigi)
        Assert.Equal(3.0, gSampleRate_nextDigi)
        Assert.Equal(1, gNumDigiCh)
    End Sub
End Class
