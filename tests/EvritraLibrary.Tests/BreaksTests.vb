''' <summary>
''' Round-trips a Breaks task through XML and checks that each setting comes back.
''' </summary>
Public Class BreaksTests
    <Fact>
    Public Sub BreakSavedAndLoaded()
        Dim task As New Breaks
        task.Name = "Rest"
        task.Duration = 2.5D
        task.EndText = " Back to work "
        task.UserEndConfirmation = False
        task.StartDuration = 5
        Dim params As XmlElement = task.ToXML(New XmlDocument)

        Dim loaded As New Breaks
        ' StartText was never set on the saved task, so loading replaces "old" with an empty
        ' string.
        loaded.StartText = "old"
        loaded.LoadXml(params)

        Assert.Equal("Breaks", CType(params.ParentNode, XmlElement).GetAttribute("SubCategoryName"))
        Assert.Equal(2.5D, loaded.Duration)
        Assert.Equal("", loaded.StartText)
        ' The spaces around EndText are expected to be trimmed by the round trip.
        Assert.Equal("Back to work", loaded.EndText)
        Assert.False(loaded.UserEndConfirmation)
        Assert.Equal(5, loaded.StartDuration)
    End Sub
End Class
