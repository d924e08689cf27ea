Imports System.Globalization

''' <summary>
''' Runs digitizing on the simulated driver and reads back the workbook as Book*.csv: a 24-row
''' header, then one row per point with its time and one voltage per channel. Covers four cases: a
''' run halted by the missing licence, a start refused with no channels, a scan that ends by itself,
''' and Stop pressed mid-run, while Channels is refused.
''' </summary>
Public Class StartStopTests
    Private Const LicenceMessage As String = "Direct To Excel (this program) requires that an iW+ license be installed, which is not the case. Subsequently, we are halting operation. For details on iW+, see internet URL www.vendor.example/plus"

    Private Shared Function Number(ByVal cell As String) As Double
        Return Double.Parse(cell, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The simulated voltage of point n on channel c (stubs/solriVik32).</summary>
    Private Shared Function Simulated(ByVal c As Integer, ByVal n As Integer, ByVal rate As Double) As Double
        ' For channel 3, point 5 at 20 Hz this gives 3 + sin(2π·0.25/10) ≈ 3.156.
        Return c + Math.Sin(2 * Math.PI * (n / rate) / 10)
    End Function

    <Fact>
    Public Sub StartWritesTheHeaderAndTheSamplesUntilTheMissingLicenceHaltsTheRun()
        Dim folder As String = FreshFolder()
        SetTiming(100, 20)
        ChooseChannels("1,3")

        ' Waits until gCurrentlyDigitizing falls, which here happens when the licence check halts
        ' the run.
        Dim messages As List(Of String) = StartAndWaitTillDone()

        Assert.Equal({LicenceMessage}, messages)
        Assert.Equal("Start", Window().StartStopButton.Text)
        Dim sheet As String()() = Workbook(folder)
        Assert.Equal({"Seconds", "Vin 1.1.1.1", "Vin 1.1.1.3"}, sheet(0).Take(3))
        Assert.Equal({"", "Volts", "Volts"}, sheet(1).Take(3))
        Assert.Equal({"ChanName", "Vin 1.1.1.1", "Vin 1.1.1.3"}, sheet(10).Take(3))
        Assert.Equal("PtsPerScan", sheet(14)(0))
        Assert.Equal({"SamplePeriod", "20", "20"}, sheet(15).Take(3))
        Assert.Equal({"NetNum", "1", "1"}, sheet(17).Take(3))
        Assert.Equal({"ChanNum", "1", "3"}, sheet(20).Take(3))
        ' Rows 0 to 23 are the header, so the remaining rows are points.
        Dim points As Integer = sheet.Length - 24
        ' Fewer than the 100 points of the scan, since the licence halt cuts the run short, yet at
        ' least 22.
        Assert.InRange(points, 22, 99)
        For n As Integer = 0 To 20
            Dim row As String() = sheet(24 + n)
            ' Time is (n + 1) / rate, so the first point reads 1 / 20 = 0.05 s.
            Assert.Equal((n + 1) / 20, Number(row(0)), 4)
            Assert.Equal(Simulated(1, n, 20), Number(row(1)), 4)
            Assert.Equal(Simulated(3, n, 20), Number(row(2)), 4)
        Next
    End Sub

    <Fact>
    Public Sub StartWithNoChannelsIsRefusedAndOpensNoWorkbook()
        Dim folder As String = FreshFolder()
        ChooseChannels("0")

        Dim messages As List(Of String) = StartAndWaitTillDone()

        Assert.Single(messages)
        Assert.StartsWith("We cannot start digitizing since you have not yet selected channels", messages(0))
        Assert.Empty(Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub AScanThatEndsReleasesExcelAndStopsDigitizingByItself()
        Dim folder As String = FreshFolder()
        ChooseChannels("2")
        SetTiming(10, 20)

        Assert.Empty(StartAndWaitTillDone())

        Assert.Equal("Start", Window().StartStopButton.Text)
        Dim sheet As String()() = Workbook(folder)
        ' 24 header rows plus all 10 points; the last point, n = 9, sits at 10 / 20 = 0.5 s.
        Assert.Equal(34, sheet.Length)
        Assert.Equal(0.5, Number(sheet(33)(0)), 4)
        Assert.Equal(Simulated(2, 9, 20), Number(sheet(33)(1)), 4)
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAtOnceAndWhileItRunsChannelsAndSaveAreRefused()
        Dim folder As String = FreshFolder()
        ChooseChannels("4")
        SetTiming(100, 1)
        Dim w As EndUser_Window = Window()
        ' At 1 Hz, 2.5 s lets about two points arrive before the checks run.
        Dim twoPointsLater As Date = Now.AddSeconds(2.5)
        Work(Sub() w.StartStopButton.PerformClick(), until:=Function() Now > twoPointsLater)
        Assert.Equal("Stop", w.StartStopButton.Text)

        Assert.Equal({"We cannot open this window while digitizing."}, Work(Sub() w.SetupChannels.PerformClick()))
        ' Save gives no message while digitizing, and the channel list stays at its one channel.
        Assert.Empty(Work(Sub() w.SaveSetup.PerformClick()))
        Assert.Equal(1, gNumDigiCh)

        Assert.Empty(Work(Sub() w.StartStopButton.PerformClick()))
        Assert.False(gCurrentlyDigitizing)
        Assert.Equal("Start", w.StartStopButton.Text)
        Dim points As Integer = Workbook(folder).Length - 24
        ' Only a few points at 1 Hz, far short of the 100 in the scan, which shows that Stop ended
        ' the run at once.
        Assert.InRange(points, 2, 4)
    End Sub
End Class
