' Creates TextBox controls stacked down a column and gives indexed, typed access to them.
Option Strict On
Option Explicit On
Public Class TextBoxArray
    Inherits System.Collections.CollectionBase
    Default Public ReadOnly Property Item(ByVal Index As Integer) As System.Windows.Forms.TextBox
        Get
            Return CType(List(Index), System.Windows.Forms.TextBox)
        End Get

    End Property
    Public Function AddNewTextBox() As System.Windows.Forms.TextBox
        Dim objTextBox As New System.Windows.Forms.TextBox
        ' Positions and names use the count before adding, so the first box is at Top 56 with Tag
        ' 0 and text "TextBox0", and the second is at 96.
        objTextBox.Top = Me.Count * 40 + 56
        objTextBox.Left = 16
        objTextBox.Height = 21
        objTextBox.Width = 160
        objTextBox.Tag = Me.Count
        objTextBox.Text = "TextBox" & Me.Count.ToString
        List.Add(objTextBox)
        Return objTextBox
    End Function
End Class
