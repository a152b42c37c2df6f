''' <summary>
''' Saves an instruction task after AssignDefaultValues and loads it back. The category name is read
''' from the Task element that holds the Parameters element. RequireConfirmation is never set here
''' and is expected to be False.
''' </summary>
Public Class OnScreenInstructionTests
    <Fact>
    Public Sub InstructionDefaultsSavedAndLoaded()
        Dim task As New OnScreenInstruction
        task.AssignDefaultValues()
        task.InstructionText = "Type each line as shown"
        task.TextDisplayDuration = 8
        Dim params As XmlElement = task.ToXml(New XmlDocument)

        Dim loaded As New OnScreenInstruction
        loaded.LoadXml(params)

        Assert.Equal("On-screen instructions", CType(params.ParentNode, XmlElement).GetAttribute("CategoryName"))
        Assert.Equal("Type each line as shown", loaded.InstructionText)
        Assert.False(loaded.RequireConfirmation)
        Assert.Equal(8, loaded.TextDisplayDuration)
    End Sub
End Class
