' Collection of SystemCharacterstics entries that can be added one at a time or removed by device
' name.
Option Strict On
Option Explicit On

Public Class SystemCharList
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub AddNewSystemCharacterstics(ByVal objSystemCharacterstics As SystemCharacterstics)
        List.Add(objSystemCharacterstics)
    End Sub
    Public Sub RemoveNewSystemCharacterStics(ByVal DeviceName As String)
        Dim objSystemCharacterstics As SystemCharacterstics
        ' Walks backwards so RemoveAt does not shift unvisited entries, which removes every entry
        ' with that device name, not just the first.
        For iIndex As Integer = InnerList.Count - 1 To 0 Step -1
            objSystemCharacterstics = CType(InnerList(iIndex), SystemCharacterstics)
            If objSystemCharacterstics.DeviceName = DeviceName Then
                InnerList.RemoveAt(iIndex)
            End If
        Next
    End Sub
End Class
