''' <summary>
''' Copies a typing task with AssignValues, saves it and reloads it. It checks that the Parameters
''' element holds strFileName directly, while the names sit on its parent.
''' </summary>
Public Class TypingTaskTests
    <Fact>
    Public Sub TypingDefaultsCopiedSavedAndLoaded()
        Dim source As New TypingTask
        source.AssignTypingDefaultValues()
        source.Name = "Copy text"
        source.NoBlocks = 3
        ' The spaces around the file name are expected to be trimmed by the round trip. NoTrials 1
        ' and DisplayOrder Random are expected even though only the defaults call sets them.
        source.strFileName = " phrases.txt "
        source.iTypingPercent = 90
        Dim task As New TypingTask
        task.AssignValues(source)

        Dim params As XmlElement = task.ToXml(New XmlDocument)
        Dim loaded As New TypingTask
        loaded.LoadXml(params)

        Assert.Equal("Parameters", params.Name)
        Assert.Equal("Copy text", CType(params.ParentNode, XmlElement).GetAttribute("Name"))
        Assert.Equal("Keyboard task", CType(params.ParentNode, XmlElement).GetAttribute("CategoryName"))
        Assert.Same(params, params("strFileName").ParentNode)
        Assert.Equal(3, loaded.NoBlocks)
        Assert.Equal(1, loaded.NoTrials)
        Assert.Equal("phrases.txt", loaded.strFileName)
        Assert.Equal(90, loaded.iTypingPercent)
        Assert.Equal(MyTypes.DisplayOrder.Random, loaded.DisplayOrder)
    End Sub
End Class
