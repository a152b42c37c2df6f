''' <summary>
''' Tests copying and XML save/load for Tunneling and DropObject tasks. Each test builds an object,
''' writes it to an XmlDocument or reads prepared XML, loads the result into another instance and
''' checks the fields, including edge cases for empty, blank and misplaced elements.
''' </summary>
Public Class UserTestTypesTests
    <Fact>
    Public Sub TunnelingWithDragCopiedSavedAndLoaded()
        Dim source As New Tunneling
        source.AssignTunnelingDefaultValues()
        source.Name = "Tunnel A"
        source.NoTrials = 4
        source.Width = "30"
        source.Gap = "12"
        source.AxisVertical = True
        source.Drag.Gap = "7"
        source.Drag.Size = 25
        source.Angle = "45"
        source.IncludeTrajData = True
        source.TrajSampRate = 25
        Dim task As New Tunneling
        task.LoadTunnelingValues(source)
        ' LoadTunnelingValues must give the copy its own Drag object, so later edits to one task's
        ' drag settings cannot change the other's.
        Assert.NotSame(source.Drag, task.Drag)

        Dim doc As New XmlDocument
        Dim params As XmlElement = task.ToXml(doc)
        ' Appending params.ParentNode only works if ToXml returns an element that is already
        ' attached to a parent node.
        doc.AppendChild(params.ParentNode)
        Dim loaded As New Tunneling
        loaded.LoadXml(params)

        Assert.Equal("PathType", params.FirstChild.Name)
        Assert.Equal("Tunnel A", loaded.Name)
        Assert.Equal("Pointing task", loaded.CategoryName)
        Assert.Equal("Tunneling", loaded.SubCategoryName)
        Assert.Equal(4, loaded.NoTrials)
        Assert.Equal("30", loaded.Width)
        Assert.Equal("12", loaded.Gap)
        Assert.Equal("45", loaded.Angle)
        Assert.True(loaded.IncludeTrajData)
        Assert.Equal(25, loaded.TrajSampRate)
        Assert.True(loaded.AxisVertical)
        Assert.Equal("7", loaded.Drag.Gap)
        Assert.Equal(CShort(25), loaded.Drag.Size)
        ' Drag.Angle and Drag.AxisVertical were never set on source, so Random and False are the
        ' values that survive the copy and the round trip.
        Assert.Equal(MyTypes.AngleMode.Random, loaded.Drag.Angle)
        Assert.False(loaded.Drag.AxisVertical)
    End Sub

    <Fact>
    Public Sub TrajSampRateEmptyLoadsTenAndMissingKeepsValue()
        Dim doc As New XmlDocument
        doc.LoadXml("<Task><Parameters><TrajSampRate/></Parameters></Task>")
        Dim task As New Tunneling
        task.TrajSampRate = 30
        task.LoadXml(doc.DocumentElement("Parameters"))
        ' An empty TrajSampRate element replaces the preset 30 with 10.
        Assert.Equal(10, task.TrajSampRate)

        doc.LoadXml("<Task><Parameters><Drag><TrajSampRate>5</TrajSampRate></Drag></Parameters></Task>")
        task.LoadXml(doc.DocumentElement("Parameters"))
        ' TrajSampRate nested under Drag is not read as the task's rate, so the 10 from the first
        ' load stays.
        Assert.Equal(10, task.TrajSampRate)
    End Sub

    <Fact>
    Public Sub DropObjectBlankTextSavesEmptyAndLoadsBlank()
        Dim drop As New DropObject
        drop.LoadDefaultValues()
        drop.Gap = "  "
        drop.Distance = Nothing
        Dim doc As New XmlDocument
        Dim node As XmlElement = doc.CreateElement("Drop")
        drop.ToXml(doc, node)

        Dim loaded As New DropObject
        loaded.Gap = "old"
        loaded.LoadXml(node)

        ' A whitespace-only Gap is saved as an element with no text, and it loads back as "" over
        ' "old".
        Assert.False(node("Gap").HasChildNodes)
        Assert.Equal("", loaded.Gap)
        Assert.Equal("", loaded.Distance)
        ' strSize reads "0" after loading, although no size was set explicitly on drop.
        Assert.Equal("0", loaded.strSize)
    End Sub
End Class
