Option Strict On
Option Explicit On
''' <summary>
''' Input for one typed line: reference and typed strings, their lengths, start and end times, word
''' count and backspaces.
''' </summary>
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
        ' Strings start as a single space; the length fields start at 0 and are set separately,
        ' not derived from the strings.
        strTypedString = " " 'Modified string in text box
        strRefString = " " 'Parent string
        iRefStrLen = 0
        iTypedStringLen = 0
        iBackspaceCount = 0
    End Sub
End Class

''' <summary>
''' Results for one line, keyed by session, participant, block, trial and sentence; iMSD is the
''' error count used for the error rate.
''' </summary>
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
