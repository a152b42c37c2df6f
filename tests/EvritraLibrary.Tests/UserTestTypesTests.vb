Public Class UserTestTypesTests
    <Fact>
    Public Sub SavedTunnelingWithDragLoadsIntoNewTask()
        Dim doc As New XmlDocument
        Dim task As New Tunneling
        task.AssignTunnelingDefaultValues()
        task.Name = "Tunnel A"
        task.NoTrials = 4
        task.Width = "30"
        task.Gap = "12"
        task.Drag.Gap = "7"
        task.Drag.Size = 25
        Dim params As XmlElement = task.ToXml(doc)
        doc.AppendChild(params.ParentNode)

        Dim loaded As New Tunneling
        loaded.LoadXml(params)

        Assert.Equal("Tunnel A", loaded.Name)
        Assert.Equal("Pointing task", loaded.CategoryName)
        Assert.Equal("Tunneling", loaded.SubCategoryName)
        Assert.Equal(4, loaded.NoTrials)
        Assert.Equal("30", loaded.Width)
        Assert.Equal("12", loaded.Gap)
        Assert.Equal("7", loaded.Drag.Gap)
        Assert.Equal(CShort(25), loaded.Drag.Size)
    End Sub
End Class
