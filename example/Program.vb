''' <summary>
''' Builds one XML document with a study and a typing task, prints it indented to the console, then
''' reloads the typing task from its saved element. LoadXml reads the task names from the parent of
''' the Parameters element, so the task element must already be attached when LoadXml runs.
''' </summary>
Module Program
    Sub Main()
        Dim doc As New XmlDocument
        Dim root As XmlElement = doc.CreateElement("Evritra")
        doc.AppendChild(root)

        ' A study with one agenda, one condition and one session at one station.
        Dim study As New Study
        study.Name = "Text entry study"
        Dim agenda As New Agenda
        agenda.Name = "Main agenda"
        study.AgendaList.Add(agenda)
        study.ConditionList.Add(New ConditionData("Keyboard", "Typing"))
        study.StudySchedule = New StudySchedule(1, 2)
        ' The schedule writes stations only up to iTotalStations per session, so this value covers
        ' the one station added below.
        study.StudySchedule.iTotalStations = 1
        Dim station As New SessionStation
        station.Name = "Station 1"
        Dim condition As New SessionCondition
        condition.Name = "Keyboard"
        station.ConditionList.Add(condition)
        station.ParticipantList.Add(New SessionParticipant("P1"))
        station.ParticipantList.Add(New SessionParticipant("P2"))
        ' The StudySchedule constructor already fills SessionList, so session 0 is indexed rather
        ' than added.
        study.StudySchedule.SessionList(0).Name = "Session 1"
        study.StudySchedule.SessionList(0).StationList.Add(station)
        root.AppendChild(study.ToXml(doc))

        ' A typing task saved into the same document and loaded back.
        Dim typing As New TypingTask
        typing.AssignTypingDefaultValues()
        typing.Name = "Copy typing"
        typing.strFileName = "phrases.txt"
        Dim params As XmlElement = typing.ToXml(doc)
        ' ToXml returns the Parameters element, and its parent is the Task element that carries
        ' the names, so the parent is what joins the root.
        root.AppendChild(params.ParentNode)

        Dim settings As New XmlWriterSettings
        settings.Indent = True
        Using writer As XmlWriter = XmlWriter.Create(Console.Out, settings)
            doc.Save(writer)
        End Using
        Console.WriteLine()

        Dim loaded As New TypingTask
        loaded.LoadXml(params)
        Console.WriteLine("Reloaded typing task: file {0}, {1} block(s), {2} trial(s), {3}% typing",
                          loaded.strFileName, loaded.NoBlocks, loaded.NoTrials, loaded.iTypingPercent)
    End Sub
End Module
