''' <summary>
''' Round-trips the drag-and-drop and target-acquisition tasks and checks that the schedule writes
''' only iTotalStations stations per session. It also checks name lookup and removal in the session
''' collections. Each task test fills a source, copies it with its Assign method, saves the copy and
''' loads a fresh object, so every field is checked through copy, save and load together.
''' </summary>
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
        source.TrajSampRate = 25
        source.IncludeTA = True
        Dim task As New DragDrop
        task.AssignDragDropValues(source)
        ' Drag must be a new object after the copy, so changing the copy's settings leaves the
        ' source's settings alone.
        Assert.NotSame(source.Drag, task.Drag)

        Dim doc As New XmlDocument
        Dim params As XmlElement = task.ToXml(doc)
        Dim loaded As New DragDrop
        loaded.LoadXml(params)

        Assert.Equal("Sort files", loaded.Name)
        ' Category and subcategory are never set in this test, so only LoadDragDropDefaultValues,
        ' carried through the copy, can supply them.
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
    Public Sub TargetAcquisitionDefaultsCopiedSavedAndLoaded()
        Dim source As New TargetAcquisition
        source.LoadDefaultValues()
        source.Name = "Hit targets"
        source.TimeDelay = 500
        source.Drop.strSize = "32"
        ' " 40 " is expected back trimmed, and a Nothing Distance is expected back as an empty
        ' string. StartingPoint is never set here, yet it comes back Random.
        source.Size = " 40 "
        source.Distance = Nothing
        source.AxisVertical = True
        source.TrajTimeBased = True
        Dim task As New TargetAcquisition
        task.AssignValues(source)
        Assert.NotSame(source.Drop, task.Drop)

        Dim params As XmlElement = task.ToXml(New XmlDocument)
        Dim loaded As New TargetAcquisition
        loaded.LoadXml(params)

        Assert.Equal("Hit targets", loaded.Name)
        Assert.Equal("Target acquisition", loaded.SubCategoryName)
        Assert.Equal(500, loaded.TimeDelay)
        Assert.Equal("32", loaded.Drop.strSize)
        Assert.Equal("40", loaded.Size)
        Assert.Equal("", loaded.Distance)
        Assert.True(loaded.AxisVertical)
        Assert.True(loaded.TrajTimeBased)
        Assert.Equal(MyTypes.AngleMode.Random, loaded.StartingPoint)
    End Sub

    <Fact>
    Public Sub ScheduleWritesTotalStationsPerSession()
        Dim schedule As New StudySchedule(1, 3)
        ' Two stations are added, but iTotalStations is 1, so only the first one, "A", is written.
        ' The 3 passed to the constructor is written as ParticipantsPerSession.
        schedule.iTotalStations = 1
        schedule.SessionList(0).StationList.Add(New SessionStation With {.Name = "A"})
        schedule.SessionList(0).StationList.Add(New SessionStation With {.Name = "B"})
        Dim doc As New XmlDocument
        Dim node As XmlElement = doc.CreateElement("StudySchedule")

        schedule.ToXml(doc, node)

        Assert.Equal("3", node.GetAttribute("ParticipantsPerSession"))
        Dim stations As XmlNodeList = node.SelectNodes("SessionList/Session/SessionStations/SessionStation")
        Assert.Equal(1, stations.Count)
        Assert.Equal("A", CType(stations(0), XmlElement).GetAttribute("Name"))
    End Sub

    <Fact>
    Public Sub SessionCollectionsFindRemoveAndList()
        Dim conditions As New ConditionList
        conditions.Add(New ConditionData("Mouse", "Pointing"))
        conditions.Add(New ConditionData("mouse", "Touch"))
        ' Remove drops only the first name that matches ignoring case. The "mouse" Touch entry
        ' stays, and GetCondition("Mouse") finds it.
        conditions.Remove("MOUSE")
        Assert.Equal("Touch", conditions.GetCondition("Mouse").Type)
        Assert.Null(conditions.GetCondition("Pen"))

        Dim stations As New SessionStations
        stations.Add(New SessionStation With {.Name = "S1"})
        stations.Add(New SessionStation With {.Name = "S2"})
        ' Names match ignoring case, so "s1" removes "S1".
        stations.Remove("s1")
        Assert.Equal("S2", stations(0).Name)
        Assert.Same(stations(0), stations.GetSessionStation("s2"))
        Assert.Null(stations.GetSessionStation("S1"))

        Dim sessionConditions As New SessionConditions
        sessionConditions.Add(New SessionCondition With {.Name = "Quiet"})
        sessionConditions.Add(New SessionCondition With {.Name = "Noisy"})
        sessionConditions.Remove("QUIET")
        Assert.Equal("Noisy", sessionConditions(0).Name)
        ' FindCondition and GetCategory both look up a session condition by name, ignoring case.
        Assert.Same(sessionConditions(0), sessionConditions.FindCondition("noisy"))
        Assert.Same(sessionConditions(0), sessionConditions.GetCategory("NOISY"))
        Assert.Null(sessionConditions.FindCondition("Quiet"))
        Assert.Null(sessionConditions.GetCategory("Quiet"))

        Dim participants As New SessionParticipants
        participants.Add(New SessionParticipant("Ann"))
        participants.Add(New SessionParticipant("Bob"))
        participants.Add(New SessionParticipant("ann"))
        ' Only the first "Ann" is removed. The later "ann" stays, and toStringArray keeps
        ' insertion order.
        participants.Remove("ANN")
        Assert.Equal("Bob", participants(0).Name)
        Assert.Equal(New String() {"Bob", "ann"}, participants.toStringArray())
        Assert.Equal("ann", participants.GetSessionParticipant("Ann").Name)
        Assert.Null(participants.GetSessionParticipant("Cy"))
    End Sub
End Class
