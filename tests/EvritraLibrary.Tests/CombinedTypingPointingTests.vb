''' <summary>
''' Copies one combined typing-and-pointing task into another with AssignCombinedValues, then saves
''' the copy and loads it. It checks that settings from both the typing side and the pointing side
''' survive.
''' </summary>
Public Class CombinedTypingPointingTests
    <Fact>
    Public Sub CombinedDefaultsCopiedSavedAndLoaded()
        Dim source As New CombinedTypingPointing
        source.AssignCombinedDefaultValues()
        source.Name = "Type and click"
        source.NoBlockTrials = 2
        source.strFileName = "words.txt"
        source.iBackspaceCount = 4
        source.CombDrop.Gap = "9"
        source.Size = "50"
        source.IncludeTrajData = True
        Dim task As New CombinedTypingPointing
        ' Defaults run first, then the copy. iTypingPercent is never set on the source, so the 80
        ' expected below can only come from AssignCombinedDefaultValues.
        task.AssignCombinedDefaultValues()
        task.AssignCombinedValues(source)

        Dim doc As New XmlDocument
        Dim params As XmlElement = task.ToXml(doc)
        Dim loaded As New CombinedTypingPointing
        loaded.LoadXml(params)

        Assert.Equal("Type and click", loaded.Name)
        Assert.Equal("Keyboard task", loaded.CategoryName)
        Assert.Equal("Combined typing and pointing", loaded.SubCategoryName)
        Assert.Equal(2, loaded.NoBlockTrials)
        Assert.Equal("words.txt", loaded.strFileName)
        Assert.Equal(4, loaded.iBackspaceCount)
        Assert.Equal(80, loaded.iTypingPercent)
        Assert.Equal("9", loaded.CombDrop.Gap)
        Assert.Equal("50", loaded.Size)
        Assert.True(loaded.IncludeTrajData)
    End Sub
End Class
