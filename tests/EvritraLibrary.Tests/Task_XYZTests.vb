Public Class Task_XYZTests
    <Fact>
    Public Sub QuestionnaireSavedAndLoadedByType()
        Dim likert As New LikertScale With {.strQuestion = "Rate it", .iTotalPoints = 7}
        Dim choice As New MultipleChoice With {.strChoicesText = "Yes;No", .boolMulti = False}
        Dim fill As New FillIn With {.Answer = "42", .nDataType = 2}
        Dim rank As New RankOrder With {.iTotalItems = 3, .bChipAssign = True}
        Dim text As New InstructionText With {.strQuestion = "Read this"}
        Dim picture As New Picture With {.strQuestionId = "P1"}
        Dim task As New Questionnaire
        task.Name = "Exit survey"
        task.arrQDetails.AddRange(New Question() {likert, choice, fill, rank, text, picture})
        task.AddItem("Overall")
        task.AddItem("Speed")
        task.bHardcopy = True
        task.strUrl = "http://survey"

        Dim doc As New XmlDocument
        Dim params As XmlElement = task.ToXml(doc)
        Dim loaded As New Questionnaire
        loaded.LoadXml(params)

        Assert.Equal("Exit survey", loaded.Name)
        Assert.Equal("Questionnaire", loaded.CategoryName)
        Assert.Equal(6, loaded.arrQDetails.Count)
        Assert.Equal(CShort(7), CType(loaded.arrQDetails(0), LikertScale).iTotalPoints)
        Assert.False(CType(loaded.arrQDetails(1), MultipleChoice).boolMulti)
        Assert.Equal("42", CType(loaded.arrQDetails(2), FillIn).Answer)
        Assert.True(CType(loaded.arrQDetails(3), RankOrder).bChipAssign)
        Assert.Equal("Read this", CType(loaded.arrQDetails(4), InstructionText).strQuestion)
        Assert.Equal("P1", CType(loaded.arrQDetails(5), Picture).strQuestionId)
        Assert.Equal("Speed", loaded.GetQSummaryList("1"))
        Assert.True(loaded.bHardcopy)
        Assert.Equal("http://survey", loaded.strUrl)
    End Sub

    <Fact>
    Public Sub BlankUrlLoadsFromSavedText()
        Dim doc As New XmlDocument
        doc.AppendChild(New Questionnaire().ToXml(doc).ParentNode)
        Dim saved As New XmlDocument
        saved.LoadXml(doc.OuterXml)

        Dim loaded As New Questionnaire
        loaded.strUrl = "http://old"
        loaded.LoadXml(CType(saved.DocumentElement("Parameters"), XmlElement))

        Assert.Equal(String.Empty, loaded.strUrl)
    End Sub
End Class
