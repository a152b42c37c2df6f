''' <summary>
''' Keeps per-target trial and iteration counters in a typed collection, which also offers a shared
''' random generator for picking distances.
''' </summary>
Public Class TargetObjDist
    Public iTrialNum As Integer = 0
    Public iMaxIteration As Integer = 0
    Public iCurrentIteration As Integer = 0

    Public Sub AssignIterationValues(iIterationValue As Integer)
        ' Adds to the existing maximum instead of replacing it; for example, calls with 3 and then
        ' 2 leave 5.
        iMaxIteration += iIterationValue

    End Sub

End Class

Public Class TargetObjDistanceArray
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TargetObjDist
        Get
            Return DirectCast(List(Index), TargetObjDist)
        End Get
    End Property

    Public Sub AddDistanceDetails(objDistDetails As TargetObjDist)
        List.Add(objDistDetails)
    End Sub

    Public Sub UpdateIterationValue(iItemCount As Integer)
        ' A position at or past Count is ignored, and only iTrialNum is incremented.
        If iItemCount < List.Count Then
            Item(iItemCount).iTrialNum += 1
        End If
    End Sub

    ' One generator for all calls, so calls close together in time do not repeat a value.
    Private Shared rnd As New Random()

    Public Function RandomizeDistance(iMinVal As Integer, iMaxVal As Integer) As Integer
        ' The upper bound is exclusive, so (10, 20) yields 10 to 19, and equal bounds return
        ' iMinVal.
        Return rnd.Next(iMinVal, iMaxVal)
    End Function

End Class
