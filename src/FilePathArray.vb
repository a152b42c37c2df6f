''' <summary>
''' Keeps integer indexes paired with file paths in two parallel ArrayLists, where the same position
''' in each list refers to one entry. Entries can be found by index, by path or by position, and
''' lookups by value use IndexOf, so they find only the first match. Add and Remove change both
''' lists together to keep them the same length, while the Change methods edit one side of a pair in
''' place.
''' </summary>
Public Class FilePathArray
    Private IndexArray As New ArrayList()
    Private PathArray As New ArrayList()

    ''' <summary>
    ''' Appends without checking for duplicates; a repeated index is stored, but the index-based
    ''' methods reach only its first occurrence.
    ''' </summary>
    Public Sub Add(ByVal idx As Integer, ByVal path As String)
        IndexArray.Add(idx)
        PathArray.Add(path)
    End Sub

    ''' <summary>
    ''' Removes only the first entry with that index, and an unknown index is ignored.
    ''' </summary>
    Public Sub Remove(ByVal idx As Integer)
        Dim i As Integer = IndexArray.IndexOf(idx)
        If i <> -1 Then
            IndexArray.RemoveAt(i)
            PathArray.RemoveAt(i)
        End If
    End Sub

    Public Sub ChangeIndex(ByVal prevIdx As Integer, ByVal newIdx As Integer)
        Dim i As Integer = IndexArray.IndexOf(prevIdx)
        If i <> -1 Then
            IndexArray.Item(i) = newIdx
        End If
    End Sub

    Public Sub ChangeIndexAtPosition(ByVal pos As Integer, ByVal newIdx As Integer)
        If pos >= 0 And pos < IndexArray.Count Then
            IndexArray.Item(pos) = newIdx
        End If
    End Sub

    Public Sub ChangePathAtPosition(ByVal pos As Integer, ByVal path As String)
        If pos >= 0 And pos < PathArray.Count Then
            PathArray.Item(pos) = path
        End If
    End Sub

    Public Sub ChangePath(ByVal idx As Integer, ByVal newPath As String)
        Dim i As Integer = IndexArray.IndexOf(idx)
        If i <> -1 Then
            PathArray.Item(i) = newPath
        End If
    End Sub

    Public Function GetSize() As Integer
        Return IndexArray.Count
    End Function


    ''' <summary>
    ''' Returns an empty string when the index is absent, so callers need IsIndexExist to tell that
    ''' case apart from a stored empty path.
    ''' </summary>
    Public Function GetPathByIndex(ByVal idx As Integer) As String
        Dim i As Integer = IndexArray.IndexOf(idx)
        If i <> -1 Then
            Return CStr(PathArray(i))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns -1 for a negative position or one at or past the count.
    ''' </summary>
    Public Function GetIndexAtPosition(ByVal pos As Integer) As Integer
        If pos >= 0 And pos < IndexArray.Count Then
            Return CInt(IndexArray(pos))
        Else
            Return -1
        End If
    End Function

    Public Function GetPathAtPosition(ByVal pos As Integer) As String
        If pos >= 0 And pos < PathArray.Count Then
            Return CStr(PathArray(pos))
        Else
            Return ""
        End If
    End Function

    Public Function IsIndexExist(ByVal idx As Integer) As Boolean
        Return IndexArray.IndexOf(idx) <> -1
    End Function

    Public Function IsPathExist(ByVal path As String) As Boolean
        Return PathArray.IndexOf(path) <> -1
    End Function

    Public Function GetIndexPosition(ByVal idx As Integer) As Integer
        Return IndexArray.IndexOf(idx)
    End Function

    Public Function GetPathPosition(ByVal path As String) As Integer
        Return PathArray.IndexOf(path)
    End Function
End Class
