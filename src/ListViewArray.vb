' Creates ListView controls stacked vertically and keeps them in the collection; placing them on a
' form is left to the caller.
Option Strict On
Option Explicit On
Public Class ListViewArray
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Function AddNewListView(ByVal Count As Integer) As System.Windows.Forms.ListView
        Dim objListView As New System.Windows.Forms.ListView
        List.Add(objListView)
        ' Count comes from the caller, not the collection size; each 160-pixel view sits 196
        ' pixels apart, so Count 2 gives Top 392.
        objListView.Top = (Count * 196)
        objListView.Left = 32
        objListView.Height = 160
        objListView.Width = 216
        objListView.GridLines = True
        objListView.View = System.Windows.Forms.View.Details
        objListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        objListView.Scrollable = True
        Return objListView
    End Function
End Class
