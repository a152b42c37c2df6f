Public Class StudyTests
    <Fact>
    Public Sub ToXmlWritesEachAgenda()
        Dim doc As New XmlDocument
        Dim study As New Study
        study.Name = "Reading study"
        For Each name As String In {"Morning", "Evening"}
            Dim agenda As New Agenda
            agenda.Name = name
            study.AgendaList.Add(agenda)
        Next

        Dim studyData As XmlElement = study.ToXml(doc)

        Assert.Equal("Reading study", studyData.GetAttribute("Name"))
        Dim agendas As XmlNodeList = studyData.SelectNodes("Agendas/Agenda")
        Assert.Equal(2, agendas.Count)
        Assert.Equal("Morning", CType(agendas(0), XmlElement).GetAttribute("Name"))
        Assert.Equal("Evening", CType(agendas(1), XmlElement).GetAttribute("Name"))
    End Sub
End Class
