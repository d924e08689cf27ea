Option Explicit On 

Module Analysis_Utilities

    Public Sub FFT_DataArray(ByRef dataArrayY As DataArrayType, ByVal power As Int16, _
                        ByRef numCalculatedMagnitudes As Integer, _
                        ByVal digitized_sampleRate As Double)

        Dim numPts As Integer
        Dim numMagnitudesToZero As Integer
        Dim i_DC As Single
        Dim i_Nyquist As Single
        Dim hammingGain As Double


        numPts = CInt(2 ^ power)
        numCalculatedMagnitudes = CInt((numPts / 2))  ' remember that DC value in Ai_0 is found at starting index 0

        ' copy DC (history) and Nyquist (peak) values before we destroy them with windowing, fft, etc

        i_DC = dataArrayY.data(0)
        ' data must hold at least numPts + 2 values, because this reads index numPts + 1.
        i_Nyquist = dataArrayY.data(numPts + 1) ' CHANGE 3 31 08 to numPts + 1 from numPts

        ' Window data BEFORE fft ( NOTE use of numPts (NOT numCalculatedMagnitudes))
        ' multiplyArrayByHammWindow returns gain of window - the multiplier
        hammingGain = MultiplyArrayByHammWindow_VB(dataArrayY.data, power)

        ' now do the FFT
        If hammingGain = 0 Then
            ' On zero gain no transform runs, and numValidPts and ptsPerXunit keep their previous
            ' values.
            numCalculatedMagnitudes = 0 ' band cannot be analyzed unless digitized sample 
            Exit Sub
        End If

        fft_VB(dataArrayY.data, power)

        ' Convert Complex numbers to magnitudes and phases
        ComplexToMagnitudes_VB(dataArrayY.data, numCalculatedMagnitudes)

        ' CHANGE 3-07-07
        numMagnitudesToZero = CInt(numPts - numCalculatedMagnitudes)

        dataArrayY.numValidPts = numCalculatedMagnitudes
        ' Points per hertz across 0 to Nyquist, e.g. power 10 sampled at 1000 Hz gives 512 / 500 =
        ' 1.024.
        dataArrayY.ptsPerXunit = numCalculatedMagnitudes / (digitized_sampleRate / 2) ' hertz/division
        dataArrayY.firstPt_Xunits = 0

    End Sub

End Module
