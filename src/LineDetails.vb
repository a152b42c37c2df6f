' Per-line typing measurements. LineInputParam holds raw inputs such as times, lengths, word and
' backspace counts, and LineOutputParam holds identifiers and derived results. LineDetails fills
' the outputs from the inputs through its Calc methods, which must run in order because each reads
' what the one before wrote.
Option Strict On
Option Explicit On
Public Class LineInputParam
    Public strRefString As String
    Public iRefStrLen As Integer
    Public dStartTime As Date
    Public dEndTime As Date
    Public strTypedString As String
    Public iTypedStringLen As Integer
    Public bReadFlag As Boolean = False
    Public iNoWords As Integer = 0
    Public iBackspaceCount As Integer
    Public iSentenceCount As Integer = 0

    Public Sub New()
        MyBase.New()
        strTypedString = " " 'Modified string in text box
        strRefString = " " 'Parent string
        iRefStrLen = 0
        iTypedStringLen = 0
        iBackspaceCount = 0
    End Sub
End Class

Public Class LineOutputParam
    Public strSessionID As String = " "
    Public strSystemID As String = " "
    Public iParticipantNum As Short = 0
    Public iBlockNum As Integer = 0
    Public iTrialNum As Integer = 0
    Public iSentenceNum As Integer = 0
    Public strRefernceString As String = " "
    Public strTypedString As String = ""
    Public dKeyPressTime As Double = 0.0
    Public dKeysPerChar As Double = 0.0
    Public dCharPerSec As Double
    Public dWPM As Double = 0.0
    Public iReferenceStringLength As Integer = 0
    Public iTypedStringLength As Integer = 0
    Public iMSD As Integer = 0
    Public dErrorRatePercent As Double = 0.0
End Class

Public Class LineDetails
    Public objLineInputParam As New LineInputParam
    Public objLineOutputParam As New LineOutputParam
    Public Sub CalcKeyPressTime()
        ' Elapsed seconds between start and end; CalcCharPerSec divides by this, so it must run
        ' first.
        objLineOutputParam.dKeyPressTime = objLineInputParam.dEndTime.Subtract(objLineInputParam.dStartTime).TotalSeconds
    End Sub

    Public Sub CalcCharPerSec()
        ' Floating-point division, so zero seconds gives Infinity or NaN instead of an exception;
        ' for example, 50 characters in 10 s gives 5.
        objLineOutputParam.dCharPerSec = objLineInputParam.iTypedStringLen / objLineOutputParam.dKeyPressTime
    End Sub

    Public Sub CalcWPM()
        ' Characters per word is length divided by word count; for 50 characters, 10 words and 5
        ' char/s this is 5 * (60 / 5) = 60.
        objLineOutputParam.dWPM = objLineOutputParam.dCharPerSec * (60 / (objLineInputParam.iTypedStringLen / objLineInputParam.iNoWords))
    End Sub

    Public Sub CalcKeysPerChar()
        Try
            ' Integer over Decimal divides in Decimal, so a zero typed length throws and is caught
            ' as 0; 5 backspaces and 50 typed give 55 / 50 = 1.1.
            objLineOutputParam.dKeysPerChar = CDbl((objLineInputParam.iBackspaceCount + objLineInputParam.iTypedStringLen) / CDec(objLineInputParam.iTypedStringLen))
        Catch CalcKeysPerCharExp As DivideByZeroException
            objLineOutputParam.dKeysPerChar = 0.0
        End Try
    End Sub

    Public Sub CalcErrorRatePercent()
        Try
            Dim NumberOfKeyPressToBeDone As Integer
            ' The denominator is the longer of typed and reference length, both read from the
            ' output object, so they must be set beforehand.
            If objLineOutputParam.iTypedStringLength > objLineOutputParam.iReferenceStringLength Then
                NumberOfKeyPressToBeDone = objLineOutputParam.iTypedStringLength
            Else
                NumberOfKeyPressToBeDone = objLineOutputParam.iReferenceStringLength
            End If

            ' For example, MSD 3 with lengths 48 and 50 gives 3 / 50 * 100 = 6; a zero denominator
            ' throws in Decimal and yields 0.
            objLineOutputParam.dErrorRatePercent = CDbl(objLineOutputParam.iMSD / CDec(NumberOfKeyPressToBeDone)) * 100
            If objLineOutputParam.dErrorRatePercent < 0 Then
                objLineOutputParam.dErrorRatePercent = 0
            End If
        Catch CalcEroorRatePercentExp As DivideByZeroException
            objLineOutputParam.dErrorRatePercent = 0
        End Try
    End Sub
End Class
