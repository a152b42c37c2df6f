''' <summary>
''' Checks FilePathArray lookups by index number and by list position. Positions outside the list
''' should read as -1 or an empty string and change nothing.
''' </summary>
Public Class FilePathArrayTests
    <Fact>
    Public Sub IndexesAndPathsChangeTogether()
        Dim paths As New FilePathArray
        paths.Add(1, "a.txt")
        paths.Add(2, "b.txt")
        paths.Add(3, "c.txt")
        ' Remove takes an index number, not a position, so afterwards the list is (2, b), (3, c).
        ' The next four calls turn it into (20, b2), (30, c2).
        paths.Remove(1)
        paths.ChangeIndex(2, 20)
        paths.ChangePath(3, "c2.txt")
        paths.ChangeIndexAtPosition(1, 30)
        paths.ChangePathAtPosition(0, "b2.txt")

        Assert.Equal(2, paths.GetSize())
        Assert.Equal("b2.txt", paths.GetPathByIndex(20))
        Assert.Equal("c2.txt", paths.GetPathAtPosition(1))
        Assert.Equal(30, paths.GetIndexAtPosition(1))
        Assert.Equal(1, paths.GetIndexPosition(30))
        Assert.Equal(0, paths.GetPathPosition("b2.txt"))
        Assert.True(paths.IsIndexExist(20))
        Assert.False(paths.IsIndexExist(3))
        Assert.True(paths.IsPathExist("c2.txt"))
    End Sub

    <Fact>
    Public Sub OutOfRangeGivesMinusOneAndEmptyAndChangesNothing()
        Dim paths As New FilePathArray
        paths.Add(1, "a.txt")
        ' Position 1 is past the single entry and -1 is before it, so both changes are ignored.
        paths.ChangeIndexAtPosition(1, 9)
        paths.ChangePathAtPosition(-1, "x.txt")

        Assert.Equal(-1, paths.GetIndexAtPosition(1))
        Assert.Equal("", paths.GetPathAtPosition(-1))
        Assert.Equal("", paths.GetPathByIndex(9))
        Assert.Equal(-1, paths.GetPathPosition("x.txt"))
        Assert.Equal("a.txt", paths.GetPathAtPosition(0))
    End Sub
End Class
