''' <summary>
''' Checks the program's FFT against a direct DFT of Hamming-windowed samples. The first test passes
''' a hand-built 16-point array straight to FFT_DataArray. The second runs end to end: a saved setup
''' is edited to FFT massage and loaded, then a 16-point scan at 16 Hz runs on the simulated driver.
''' </summary>
Public Class FftTests
    ''' <summary>Magnitudes 0 to N/2 - 1 of the direct DFT of the Hamming-windowed samples.</summary>
    Private Shared Function WindowedSpectrum(ByVal samples As Double()) As Double()
        Dim count As Integer = samples.Length
        Return Enumerable.Range(0, count \ 2).Select(
            Function(k)
                Dim re As Double = 0, im As Double = 0
                For n As Integer = 0 To count - 1
                    ' Hamming weight 0.54 − 0.46·cos(2πn/(N − 1)) is 0.08 at n = 0 and at n = N −
                    ' 1, and near 1 in the middle.
                    Dim windowed As Double = samples(n) * (0.54 - 0.46 * Math.Cos(2 * Math.PI * n / (count - 1)))
                    re += windowed * Math.Cos(2 * Math.PI * k * n / count)
                    im -= windowed * Math.Sin(2 * Math.PI * k * n / count)
                Next
                ' No 1/N scaling is applied, so the program's magnitudes are expected unscaled as
                ' well.
                Return Math.Sqrt(re * re + im * im)
            End Function).ToArray()
    End Function

    Private Shared Sub AssertSpectrum(ByVal samples As Double(), ByVal data As Single())
        Dim expected As Double() = WindowedSpectrum(samples)
        For k As Integer = 0 To expected.Length - 1
            ' Three decimal places leave room for the Single rounding of data.
            Assert.Equal(expected(k), data(k), 3)
        Next
    End Sub

    <Fact>
    Public Sub FftGivesTheMagnitudesOfTheHammingWindowedSpectrum()
        Window()
        ' A level of 1 plus tones in bins 3 and 5, so the magnitudes peak near k = 0, 3 and 5,
        ' each widened by the window.
        Dim samples As Double() = Enumerable.Range(0, 16).Select(Function(n) 1 + Math.Sin(2 * Math.PI * 3 * n / 16) + 0.5 * Math.Cos(2 * Math.PI * 5 * n / 16)).ToArray()
        Dim dataArray As New DataArrayType With {.data = samples.Select(Function(x) CSng(x)).Concat({0.0F, 0.0F}).ToArray()}
        Dim magnitudes As Integer

        FFT_DataArray(dataArray, 4, magnitudes, 16)

        ' 16 samples give 16 / 2 = 8 magnitudes, for bins 0 to 7.
        Assert.Equal(8, magnitudes)
        Assert.Equal(8, dataArray.numValidPts)
        Assert.Equal(1.0, dataArray.ptsPerXunit)
        AssertSpectrum(samples, dataArray.data)
    End Sub

    <Fact>
    Public Sub AScanOfAChannelLoadedWithFftMassageEndsAsItsSpectrum()
        Dim folder As String = DriverDirectory()
        SetTiming(16, 16)
        ChooseChannels("1")
        Dim w As EndUser_Window = Window()
        Work(Sub() w.SaveSetup.PerformClick())
        Dim saved As String = Path.Combine(folder, "Internal.iNt")
        ' Rewrites the saved massageType from 1 to 2, the value that Load must turn into
        ' jFFTMassage.
        File.WriteAllText(saved, File.ReadAllText(saved).Replace("0,""massageType"",1", "0,""massageType"",2"))
        Assert.Empty(Work(Sub() w.LoadSetup.PerformClick()))
        Assert.Equal(jFFTMassage, gDigiChan(0).massageType)

        Assert.Empty(StartAndWaitTillDone())

        ' After the run the channel's Y data holds the 8 spectrum magnitudes in place of the 16
        ' samples.
        Assert.Equal(8, gDigiChan(0).dataArrayY.numValidPts)
        Assert.Equal(1.0, gDigiChan(0).dataArrayY.ptsPerXunit)
        ' The simulated voltage of point n of channel 1 at 16 Hz (stubs/solriVik32).
        AssertSpectrum(Enumerable.Range(0, 16).Select(Function(n) 1 + Math.Sin(2 * Math.PI * (n / 16) / 10)).ToArray(), gDigiChan(0).dataArrayY.data)
    End Sub
End Class
