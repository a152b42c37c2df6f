' Holds FileDetails entries in insertion order and finds or swaps them by their iLineNo value, not
' by list position.
Option Strict On
Option Explicit On

Public Class ArrListFileDetails
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub AddFileDetails(ByVal objFileDetails As FileDetails)
        List.Add(objFileDetails)
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first entry with a matching iLineNo, or Nothing; duplicates are
    ''' not rejected, so later ones stay unreachable.
    ''' </summary>
    Public Function GetFileDetails(ByVal iLineCount As Integer) As FileDetails
        Dim objFileDetails As FileDetails
        For Each objFileDetails In InnerList
            If objFileDetails.iLineNo = iLineCount Then
                Return objFileDetails
            End If
        Next
        Return Nothing
    End Function

    Public Function ReplaceFileDetails(ByVal objNewFileDetails As FileDetails) As Integer
        Dim objFileDetails As FileDetails
        Dim iCount As Integer = 0
        For Each objFileDetails In InnerList
            If objFileDetails.iLineNo = objNewFileDetails.iLineNo Then
                ' The entry is swapped at the same index and the method returns 0 at once, so the
                ' For Each never advances over the changed list; it returns 1, adding nothing,
                ' when no line number matches.
                InnerList.RemoveAt(iCount)
                InnerList.Insert(iCount, objNewFileDetails)
                Return 0
            End If
            iCount = iCount + 1
        Next
        Return 1
    End Function
End Class
