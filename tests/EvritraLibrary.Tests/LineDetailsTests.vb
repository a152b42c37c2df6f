''' <summary>
''' Checks the per-line typing metrics computed from start and end times, string lengths, word and
''' backspace counts, and iMSD.
''' </summary>
Public Class LineDetailsTests
    <Fact>
    Public Sub LineMetricsFromTimesAndLengths()
        Dim line As New LineDetails
        line.objLineInputParam.dStartTime = New Date(2026, 1, 1, 9, 0, 0)
        line.objLineInputParam.dEndTime = New Date(2026, 1, 1, 9, 0, 10)
        line.objLineInputParam.iTypedStringLen = 50
        line.objLineInputParam.iNoWords = 10
        line.objLineInputParam.iBackspaceCount = 3
        line.objLineOutputParam.iTypedStringLength = 40
        line.objLineOutputParam.iReferenceStringLength = 38
        line.objLineOutputParam.iMSD = 2

        ' Start and end are ten seconds apart, so the key press time is 10. Fifty typed characters
        ' over 10 seconds give 5 per second.
        line.CalcKeyPressTime()
        line.CalcCharPerSec()
        line.CalcWPM()
        line.CalcKeysPerChar()
        line.CalcErrorRatePercent()

        Assert.Equal(10.0, line.objLineOutputParam.dKeyPressTime)
        Assert.Equal(5.0, line.objLineOutputParam.dCharPerSec)
        Assert.Equal(60.0, line.objLineOutputParam.dWPM, 9)
        ' The expected 1.06 equals (50 + 3) / 50. The 5 percent equals 2 / 40 * 100, where 40 is
        ' the larger of the typed length 40 and the reference length 38.
        Assert.Equal(1.06, line.objLineOutputParam.dKeysPerChar, 9)
        Assert.Equal(5.0, line.objLineOutputParam.dErrorRatePercent, 9)
    End Sub

    <Fact>
    Public Sub ErrorRateDividesByLongerReferenceLength()
        Dim line As New LineDetails
        line.objLineOutputParam.iTypedStringLength = 20
        line.objLineOutputParam.iReferenceStringLength = 40
        line.objLineOutputParam.iMSD = 2
        line.CalcErrorRatePercent()
        Assert.Equal(5.0, line.objLineOutputParam.dErrorRatePercent, 9)
    End Sub

    <Fact>
    Public Sub EmptyLineGivesZeroRates()
        Dim line As New LineDetails
        ' Every field is zero here, yet both rates are expected to come out as 0.
        line.CalcKeysPerChar()
        line.CalcErrorRatePercent()

        Assert.Equal(0.0, line.objLineOutputParam.dKeysPerChar)
        Assert.Equal(0.0, line.objLineOutputParam.dErrorRatePercent)
    End Sub
End Class
