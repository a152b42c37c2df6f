''' <summary>
''' Checks where TextBoxArray and ListViewArray place a new control. The second text box, in slot 1,
''' should sit at top 96 with Tag 1 and text "TextBox1". A list view added at slot 2 should sit at
''' top 392 in Details view.
''' </summary>
Public Class ControlArrayTests
    <Fact>
    Public Sub ControlsAreLaidOutBySlot()
        Dim boxes As New TextBoxArray
        boxes.AddNewTextBox()
        Dim second As System.Windows.Forms.TextBox = boxes.AddNewTextBox()
        Dim lists As New ListViewArray
        Dim list As System.Windows.Forms.ListView = lists.AddNewListView(2)

        Assert.Same(second, boxes(1))
        Assert.Equal(96, second.Top)
        Assert.Equal(1, second.Tag)
        Assert.Equal("TextBox1", second.Text)
        Assert.Equal(392, list.Top)
        Assert.Equal(System.Windows.Forms.View.Details, list.View)
        Assert.Equal(1, lists.Count)
    End Sub
End Class
