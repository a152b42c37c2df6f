''' <summary>
''' Removing by "Mouse" should leave 2 of the 4 devices. That fits removing both entries named
''' exactly "Mouse" while "Pen" and the lowercase "mouse" stay.
''' </summary>
Public Class SystemCharListTests
    <Fact>
    Public Sub RemoveTakesEveryMatchingDevice()
        Dim devices As New SystemCharList
        devices.AddNewSystemCharacterstics(New SystemCharacterstics("Mouse", "usbhid"))
        devices.AddNewSystemCharacterstics(New SystemCharacterstics("Mouse", "psmouse"))
        devices.AddNewSystemCharacterstics(New SystemCharacterstics("Pen", "wacom"))
        devices.AddNewSystemCharacterstics(New SystemCharacterstics("mouse", "other"))

        devices.RemoveNewSystemCharacterStics("Mouse")

        Assert.Equal(2, devices.Count)
    End Sub
End Class
