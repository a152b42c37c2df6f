''' <summary>
''' Round-trips questionnaires through XML and checks the copy method for each question kind. Each
''' question is written with its kind and rebuilt as the matching class on load, so order and
''' subclass survive. The summary list, hardcopy flag and url travel with the questions. Unknown
''' kinds and blank summary entries are dropped on load, not on save.
''' </summary>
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
        ' The loaded list is checked by position, so load must keep this order and rebuild each
        ' entry as its own class.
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
        ' GetQSummaryList takes the position as a string, so "1" is the second item added,
        ' "Speed".
        Assert.Equal("Speed", loaded.GetQSummaryList("1"))
        Assert.True(loaded.bHardcopy)
        Assert.Equal("http://survey", loaded.strUrl)
    End Sub

    <Fact>
    Public Sub BlankUrlLoadsFromSavedText()
        Dim doc As New XmlDocument
        ' The task element is made the document root, and the document is then reparsed from its
        ' text. Loading therefore sees only what the saved markup holds.
        doc.AppendChild(New Questionnaire().ToXml(doc).ParentNode)
        Dim saved As New XmlDocument
        saved.LoadXml(doc.OuterXml)

        Dim loaded As New Questionnaire
        loaded.strUrl = "http://old"
        loaded.LoadXml(CType(saved.DocumentElement("Parameters"), XmlElement))

        Assert.Equal(String.Empty, loaded.strUrl)
    End Sub

    <Fact>
    Public Sub LoadSkipsUnknownTypeAndBlankSummary()
        Dim task As New Questionnaire
        ' Its Type is set to "Slider", which load does not recognise, so this entry is skipped and
        ' the "Instruction Page" entry is the only one rebuilt.
        task.arrQDetails.Add(New LikertScale With {.Type = "Slider"})
        task.arrQDetails.Add(New InstructionText With {.Type = "Instruction Page"})
        task.AddItem("A")
        task.AddItem(" ")
        task.AddItem("B")
        Dim params As XmlElement = task.ToXml(New XmlDocument)

        Dim loaded As New Questionnaire
        loaded.LoadXml(params)

        ' Three summary entries are written, including the blank " ", but only "A" and "B" are
        ' loaded back.
        Assert.Equal(3, params("SummaryList").ChildNodes.Count)
        Assert.IsType(Of InstructionText)(Assert.Single(loaded.arrQDetails))
        Assert.Equal(New Object() {"A", "B"}, loaded.arrQSummaryList.ToArray())
    End Sub

    <Fact>
    Public Sub AssignCopiesQuestionnaireAndEachQuestionKind()
        Dim source As New Questionnaire With {.Name = "Survey"}
        source.AddItem("Overall")
        Dim task As New Questionnaire
        task.AssignQuestionnaireValues(source)
        Assert.Equal("Survey", task.Name)
        ' AssignQuestionnaireValues shares the summary list with the source rather than copying
        ' it, so an item added to one list shows in both.
        Assert.Same(source.arrQSummaryList, task.arrQSummaryList)

        Dim likert As New LikertScale
        likert.AssignLikertScaleValues(New LikertScale With {.strQuestionId = "L", .Answer = 4, .strDescriptor = "Agree"})
        ' Each check joins several copied fields into one string so that a single assert covers
        ' them; here "L", 4 and "Agree" give "L4Agree".
        Assert.Equal("L4Agree", likert.strQuestionId & likert.Answer & likert.strDescriptor)
        Dim choice As New MultipleChoice
        choice.AssignMultipleChoiceValues(New MultipleChoice With {.strQuestion = "Pick", .iChoiceNo = 3, .boolMulti = False})
        Assert.Equal("Pick3False", choice.strQuestion & choice.iChoiceNo & choice.boolMulti)
        Dim fill As New FillIn
        fill.AssignFillInValues(New FillIn With {.strQuestion = "Age", .nDataType = 1})
        Assert.Equal("Age1", fill.strQuestion & fill.nDataType)
        Dim rank As New RankOrder
        rank.AssignRankOrderValues(New RankOrder With {.iTotalChips = 10, .strAnswer = "2,1"})
        Assert.Equal("102,1", rank.iTotalChips & rank.strAnswer)
        Dim text As New InstructionText
        text.AssignInstructionValues(New InstructionText With {.strQuestion = "Read"})
        Assert.Equal("Read", text.strQuestion)
        Dim picture As New Picture
        picture.AssignPictureValues(New Picture With {.strQuestionId = "P"})
        Assert.Equal("P", picture.strQuestionId)
    End Sub
End Class
