''' <summary>
''' Checks a study's XML layout, the copying of one study into another, and name lookup and removal
''' in the study, category, subcategory and agenda collections. NewStudy builds the shared fixture:
''' two agendas, one condition, and a two-session schedule. Each session has one "Desk" station
''' holding one condition and two participants.
''' </summary>
Public Class StudyTests
    Private Function NewStudy() As Study
        Dim study As New Study
        study.Name = "Reading study"
        study.nDeploy = 4
        study.bUploadResult = True
        For Each name As String In {"Morning", "Evening"}
            study.AgendaList.Add(New Agenda With {.Name = name})
        Next
        study.ConditionList.Add(New ConditionData("Paper", "Baseline"))
        study.StudySchedule = New StudySchedule(2, 2)
        ' One station per session is all the schedule writes, which matches the single station
        ' each session gets below.
        study.StudySchedule.iTotalStations = 1
        ' Take(2) reaches two sessions, and the written station count of 2 below relies on that:
        ' one station from each session.
        For Each session As Session In study.StudySchedule.SessionList.Take(2)
            Dim station As New SessionStation With {.Name = "Desk"}
            station.ConditionList.Add(New SessionCondition With {.Name = "Paper"})
            station.ParticipantList.Add(New SessionParticipant("P1"))
            station.ParticipantList.Add(New SessionParticipant("P2"))
            session.StationList.Add(station)
        Next
        Return study
    End Function

    <Fact>
    Public Sub ToXmlWritesStudyData()
        Dim studyData As XmlElement = NewStudy().ToXml(New XmlDocument)

        Assert.Equal("Reading study", studyData.GetAttribute("Name"))
        Assert.Equal("4", studyData("DeployOptions").GetAttribute("Deploy"))
        Assert.Equal("True", studyData("UploadResult").GetAttribute("UploadResult"))
        ' RunCalculation is never set on the fixture, so "False" is its unset value as written by
        ' ToXml.
        Assert.Equal("False", studyData("RunCalculation").GetAttribute("performed"))
        Dim agendas As XmlNodeList = studyData.SelectNodes("Agendas/Agenda")
        Assert.Equal(2, agendas.Count)
        Assert.Equal("Evening", CType(agendas(1), XmlElement).GetAttribute("Name"))
        Assert.Equal("Baseline", studyData("ConditionList")("Condition").GetAttribute("Type"))
        Dim stations As XmlNodeList = studyData.SelectNodes("StudySchedule/SessionList/Session/SessionStations/SessionStation")
        Assert.Equal(2, stations.Count)
        Assert.Equal("Paper", stations(1).SelectSingleNode("SessionConditions/SessionCondition/@Name").Value)
        Assert.Equal(2, stations(1).SelectNodes("SessionParticipants/SessionParticipant").Count)
    End Sub

    <Fact>
    Public Sub AssignValuesReplacesListsAndCopiesSchedule()
        Dim source As Study = NewStudy()
        Dim target As New Study
        target.AgendaList.Add(New Agenda With {.Name = "Old"})

        ' AssignValues copies from source into its argument, target.
        source.AssignValues(target)

        ' The target's own "Old" agenda is gone, so the agenda list is replaced rather than
        ' merged. The 2 counted here are the source's agendas.
        Assert.Equal(2, target.AgendaList.Count)
        Assert.Null(target.AgendaList.GetAgenda("Old"))
        Assert.NotNull(target.ConditionList.GetCondition("paper"))
        Assert.Equal(1, target.StudySchedule.iTotalStations)
        Dim station As SessionStation = target.StudySchedule.SessionList(1).StationList(0)
        ' The station is a new object with the same name and participants, so the schedule is
        ' copied down to its stations rather than shared.
        Assert.NotSame(source.StudySchedule.SessionList(1).StationList(0), station)
        Assert.Equal("Desk", station.Name)
        Assert.Equal(New String() {"P1", "P2"}, station.ParticipantList.toStringArray())
    End Sub

    <Fact>
    Public Sub StudyCollectionsRemoveFirstMatchAndFindByName()
        Dim studies As New Studies
        studies.Add(New Study With {.Name = "Alpha"})
        studies.Add(New Study With {.Name = "ALPHA", .nDeploy = 2})
        ' Remove drops only the first study whose name matches ignoring case. That leaves "ALPHA"
        ' with nDeploy 2, which GetStudy("Alpha") then finds.
        studies.Remove("alpha")
        Assert.Equal(1, studies.Count)
        Assert.Equal(2, studies.GetStudy("Alpha").nDeploy)
        Assert.Null(studies.GetStudy("Beta"))

        Dim categories As New Categories
        categories.Add(New Category With {.Name = "Pointing"})
        categories.Add(New Category With {.Name = "Typing"})
        ' Categories, subcategories and agendas also match names ignoring case, in both Remove and
        ' lookup.
        categories.Remove("POINTING")
        Assert.Null(categories.GetCategory("Pointing"))
        Assert.Equal("Typing", categories.GetCategory("typing").Name)

        Dim subCategories As New SubCategories
        subCategories.Add(New SubCategory With {.Name = "Tunneling"})
        subCategories.Add(New SubCategory With {.Name = "Drag"})
        subCategories.Remove("tunneling")
        Assert.Null(subCategories.GetSubCategory("Tunneling"))
        Assert.Equal("Drag", subCategories.GetSubCategory("DRAG").Name)

        Dim agendas As New Agendas
        agendas.Add(New Agenda With {.Name = "Day 1"})
        agendas.Add(New Agenda With {.Name = "Day 2"})
        agendas.Remove("DAY 2")
        Assert.Equal(1, agendas.Count)
        Assert.Null(agendas.GetAgenda("Day 2"))
    End Sub
End Class
