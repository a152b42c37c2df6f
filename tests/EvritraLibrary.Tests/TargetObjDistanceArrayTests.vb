''' <summary>
''' Checks iteration bookkeeping in TargetObjDistanceArray. After the three UpdateIterationValue
''' calls, entry 0 keeps trial number 0 and entry 1 has 2.
''' </summary>
Public Class TargetObjDistanceArrayTests
    <Fact>
    Public Sub DistancesCountTrialsAndIterations()
        Dim distances As New TargetObjDistanceArray
        distances.AddDistanceDetails(New TargetObjDist)
        distances.AddDistanceDetails(New TargetObjDist)
        distances.UpdateIterationValue(1)
        distances.UpdateIterationValue(1)
        distances.UpdateIterationValue(2)
        ' AssignIterationValues accumulates, so 3 then 4 give an iMaxIteration of 7.
        distances(0).AssignIterationValues(3)
        distances(0).AssignIterationValues(4)

        Assert.Equal(0, distances(0).iTrialNum)
        Assert.Equal(2, distances(1).iTrialNum)
        Assert.Equal(7, distances(0).iMaxIteration)
        Assert.Equal(5, distances.RandomizeDistance(5, 6))
    End Sub
End Class
