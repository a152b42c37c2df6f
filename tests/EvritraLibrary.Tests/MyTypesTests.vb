Public Class MyTypesTests
    <Fact>
    Public Sub DragDropDefaultsCopiedSavedAndLoaded()
        Dim source As New DragDrop
        source.LoadDragDropDefaultValues()
        source.Name = "Sort files"
        source.NoTrials = 3
        source.Drag.strSize = "20"
        source.Drop.Distance = "300"
        source.Drop.AxisHorizon = True
        Dim task As New DragDrop
        task.AssignDragDropValues(source)
        Assert.NotSame(source.Drag, task.Drag)
        task.TrajSampRate = 25
        task.IncludeTA = True

        Dim doc As New XmlDocument
        Dim params As XmlElement = task.ToXml(doc)
        Dim loaded As New DragDrop
        loaded.LoadXml(params)

        Assert.Equal("Sort files", loaded.Name)
        Assert.Equal("Pointing task", loaded.CategoryName)
        Assert.Equal("Drag and drop", loaded.SubCategoryName)
        Assert.Equal(3, loaded.NoTrials)
        Assert.Equal("20", loaded.Drag.strSize)
        Assert.Equal("300", loaded.Drop.Distance)
        Assert.True(loaded.Drop.AxisHorizon)
        Assert.Equal(25, loaded.TrajSampRate)
        Assert.True(loaded.IncludeTA)
    End Sub

    <Fact>
    Public Sub SessionCollectionsFindRemoveAndList()
        Dim participants As New SessionParticipants
        participants.Add(New SessionParticipant("Ann"))
        participants.Add(New SessionParticipant("Bob"))
        participants.Add(New SessionParticipant("ann"))
        participants.Remove("ANN")

        Assert.Equal(New String() {"Bob", "ann"}, participants.toStringArray())
        Assert.Equal("ann", participants.GetSessionParticipant("Ann").Name)
        Assert.Null(participants.GetSessionParticipant("Cy"))
    End Sub
End Class
