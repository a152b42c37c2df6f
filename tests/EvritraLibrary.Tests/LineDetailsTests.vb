Public Class LineDetailsTests
    <Fact>
    Public Sub EmptyLineGivesZeroRates()
        Dim line As New LineDetails
        line.CalcKeysPerChar()
        line.CalcErrorRatePercent()

        Assert.Equal(0.0, line.objLineOutputParam.dKeysPerChar)
        Assert.Equal(0.0, line.objLineOutputParam.dErrorRatePercent)
    End Sub
End Class
