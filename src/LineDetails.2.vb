Option Strict On
Option Explicit On
''' <summary>
''' Computes per-line typing metrics. Call CalcKeyPressTime, then CalcCharPerSec, then CalcWPM,
''' because each one reads the previous result.
''' </summary>
Public Class LineDetails
    Public objLineInputParam As New LineInputParam
    Public objLineOutputParam As New LineOutputParam
    Public Sub CalcKeyPressTime()
        Dim objKeyPressTime As TimeSpan
        objKeyPressTime = objLineInputParam.dEndTime.Subtract(objLineInputParam.dStartTime)
        objLineOutputParam.dKeyPressTime = objKeyPressTime.TotalSeconds
    End Sub

    Public Sub CalcCharPerSec()
        ' Double division, so a zero time gives Infinity or NaN rather than an exception. Example:
        ' 50 characters in 10 seconds gives 5.
        objLineOutputParam.dCharPerSec = objLineInputParam.iTypedStringLen / objLineOutputParam.dKeyPressTime
    End Sub

    Public Sub CalcWPM()
        ' Average word length is characters per word. Example: 5 characters per second, 50
        ' characters and 10 words gives 5 * 60 / 5 = 60 WPM.
        objLineOutputParam.dWPM = objLineOutputParam.dCharPerSec * (60 / (objLineInputParam.iTypedStringLen / objLineInputParam.iNoWords))
    End Sub

    Public Sub CalcKeysPerChar()
        Try
            ' Example: 3 backspaces while typing 30 characters gives 33 / 30 = 1.1 keys per
            ' character.
            objLineOutputParam.dKeysPerChar = (objLineInputParam.iBackspaceCount + objLineInputParam.iTypedStringLen) / objLineInputParam.iTypedStringLen
        Catch CalcKeysPerCharExp As DivideByZeroException
            objLineOutputParam.dKeysPerChar = 0.0
        End Try
    End Sub

    Public Sub CalcErrorRatePercent()
        Try
            Dim NumberOfKeyPressToBeDone As Integer
            ' The denominator is the longer of the typed and reference lengths. Example: MSD 2
            ' with lengths 40 and 38 gives 2 / 40 * 100 = 5%.
            If objLineOutputParam.iTypedStringLength > objLineOutputParam.iReferenceStringLength Then
                NumberOfKeyPressToBeDone = objLineOutputParam.iTypedStringLength
            Else
                NumberOfKeyPressToBeDone = objLineOutputParam.iReferenceStringLength
            End If

            objLineOutputParam.dErrorRatePercent = (objLineOutputParam.iMSD / NumberOfKeyPressToBeDone) * 100
            ' Negative results are clamped to 0.
            If objLineOutputParam.dErrorRatePercent < 0 Then
                objLineOutputParam.dErrorRatePercent = 0
            End If
        Catch CalcEroorRatePercentExp As DivideByZeroException
            objLineOutputParam.dErrorRatePercent = 0
        End Try
    End Sub
End Class
