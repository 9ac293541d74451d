Namespace objects
''' <summary>
''' define base object for collection
''' </summary>
Public MustInherit Class objectsbase
    ''' <summary>
    ''' Collection and dictionary must change together. The dictionary maps each id to its index in
    ''' Collection, stored as a string.
    ''' </summary>
    Public Collection As New List(Of Object)
    Protected dictionary As New System.Collections.Specialized.StringDictionary
    ''' <summary>
    ''' add a new object
    ''' </summary>
    Public Sub Add(newone As Object)
        Collection.Add(newone)
        ' StringDictionary keys ignore case and must be unique. A duplicate throws after the item
        ' is already in Collection.
        dictionary.Add(newone.id, Collection.Count - 1)
    End Sub
    ''' <summary>
    ''' get one object by id
    ''' </summary>
    Default Public Property item(key As String) As Object
        Get
            If key Is Nothing Then Return Nothing
            If Not dictionary.ContainsKey(key) Then Return Nothing
            Return Collection(dictionary(key))
        End Get
        Set(value As Object)
            ' Only the object is replaced. Its index stays filed under key, whatever the new
            ' object's id. An id that is not in the collection sets nothing.
            If Not dictionary.ContainsKey(key) Then Exit Property
            Collection(dictionary(key)) = value
        End Set
    End Property
    ''' <summary>
    ''' remove object from collection
    ''' </summary>
    ''' <param name="key">item id</param>
    Public Sub Remove(key As String)
        ' An id that is not in the collection removes nothing.
        If Not dictionary.ContainsKey(key) Then Exit Sub
        Dim index As Integer = CInt(dictionary(key))
        Collection.RemoveAt(index)
        dictionary.Remove(key)
        ' Keys are copied first because values are rewritten in the loop. Removing index 2 of five
        ' moves indices 3 and 4 to 2 and 3.
        For Each otherKey As String In New List(Of String)(dictionary.Keys.Cast(Of String)())
            If CInt(dictionary(otherKey)) > index Then dictionary(otherKey) = CStr(CInt(dictionary(otherKey)) - 1)
        Next
    End Sub
    ''' <summary>
    ''' remove ALL object FROM collection
    ''' </summary>
    Public Sub RemoveAll()
        Collection.RemoveRange(0, Collection.Count)
        dictionary.Clear()
    End Sub
End Class
End Namespace
