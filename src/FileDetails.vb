' One line of text paired with its line number, the key ArrListFileDetails searches by.
Option Strict On
Option Explicit On

Public Class FileDetails
    Public strLine As String
    Public iLineNo As Integer
    Public bRead As Boolean
    Public Sub New(ByVal str As String, ByVal iLineNo As Integer)
        strLine = str
        Me.iLineNo = iLineNo
        bRead = False
    End Sub
End Class
