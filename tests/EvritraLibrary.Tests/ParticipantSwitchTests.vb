''' <summary>
''' Copies a participant switch and round-trips it through XML. It then checks that an empty Message
''' saved later still overwrites the loaded one.
''' </summary>
Public Class ParticipantSwitchTests
    <Fact>
    Public Sub SwitchCopiedSavedAndLoaded()
        Dim source As New ParticipantSwitch
        source.Name = "Next person"
        source.Message = "Please call the next participant"
        source.Confirmation = True
        source.Delay = 2.5D
        Dim switch As New ParticipantSwitch
        ' AssignValueTo copies from this object into its argument, the opposite direction to the
        ' Assign methods in the other tests.
        source.AssignValueTo(switch)

        Dim doc As New XmlDocument
        Dim params As XmlElement = switch.ToXML(doc)
        Dim loaded As New ParticipantSwitch
        ' Str is never set on the saved switch, so loading replaces "old" with an empty string.
        loaded.Str = "old"
        loaded.LoadXml(params)

        Assert.Equal("Next person", CType(params.ParentNode, XmlElement).GetAttribute("Name"))
        Assert.Equal("Please call the next participant", loaded.Message)
        Assert.Equal("", loaded.Str)
        Assert.True(loaded.Confirmation)
        Assert.Equal(2.5D, loaded.Delay)

        switch.Message = ""
        loaded.LoadXml(switch.ToXML(New XmlDocument))
        Assert.Equal("", loaded.Message)
    End Sub
End Class
