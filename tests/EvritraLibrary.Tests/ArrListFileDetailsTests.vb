''' <summary>
''' Checks that lines are kept by line number. ReplaceFileDetails should swap the text of a matching
''' line in place and return 0, and an unknown number should return 1 and change nothing.
''' </summary>
Public Class ArrListFileDetailsTests
    <Fact>
    Public Sub LinesAddedFoundAndReplacedInPlace()
        Dim lines As New ArrListFileDetails
        lines.AddFileDetails(New FileDetails("the quick fox", 1))
        lines.AddFileDetails(New FileDetails("jumps over", 2))
        lines.AddFileDetails(New FileDetails("the lazy dog", 3))

        Dim result As Integer = lines.ReplaceFileDetails(New FileDetails("leaps over", 2))

        Assert.Equal(0, result)
        Assert.Equal(3, lines.Count)
        Assert.Equal("leaps over", lines.GetFileDetails(2).strLine)
        Assert.Equal("the lazy dog", lines.GetFileDetails(3).strLine)
    End Sub

    <Fact>
    Public Sub UnknownLineFindsNothingAndReplaceAddsNothing()
        Dim lines As New ArrListFileDetails
        lines.AddFileDetails(New FileDetails("only line", 1))

        Assert.Null(lines.GetFileDetails(5))
        Assert.Equal(1, lines.ReplaceFileDetails(New FileDetails("new", 5)))
        Assert.Equal(1, lines.Count)
        Assert.Null(lines.GetFileDetails(5))
    End Sub
End Class
