Namespace objects
    ''' <summary>
    ''' Entries stay in list order and are looked up by name through the dictionary. The dictionary
    ''' maps each name to its list index, stored as text and converted back on lookup.
    ''' </summary>
    Public Class musics
        Public Collection As New List(Of music)
        Protected dictionary As New Dictionary(Of String, String)()
        Public Sub Add(newone As music)
            ' make sure we keep the object in both  
            ' the list and the dictionary 
            dictionary.Add(newone.name, Collection.Count)
            Collection.Add(newone)
        End Sub
        Default Public Property item(key As String) As music
            Get
                If Not dictionary.ContainsKey(key) Then
                    ' An unknown name gives Nothing rather than throwing.
                    Return Nothing
                End If
                Return Collection(dictionary(key))
            End Get
            Set(value As music)
                ' Setting needs an existing key, or it throws KeyNotFoundException. The entry
                ' stays under this key whatever name the new value carries.
                Collection(dictionary(key)) = value
            End Set
        End Property
        Public Sub remove(rid As String)
            Dim c As music = Me.item(rid)
            Collection.Remove(c)
            dictionary.Remove(rid)
            ' keep the stored positions in step with the list
            For i As Integer = 0 To Collection.Count - 1
                If Collection(i) IsNot Nothing AndAlso Collection(i).name IsNot Nothing AndAlso dictionary.ContainsKey(Collection(i).name) Then
                    dictionary(Collection(i).name) = i
                End If
            Next
        End Sub
    End Class
    Public Class music
        Public Property name As String
        Public Property mode As String
        Public Property application As String
        Public Property digit As String
        Public Property sort As String
        Public Property format As String
        Public Property stamp As String
        Public Property customer_id As String
        Public Property filename As String
    End Class
    Public Class number
        Inherits DrariRen.base

        Public Property username As String
        Public Property secret As String
        Public Property host As String
        Public Property port As String
        Public Property allow As String
        Public Property disallow As String
        Public Property musicclass As String
        Public Property busylevel As Integer
        Public Property callbackextension As String
        Public Property callerid As String
        Public Property context As String
        Public Property customer_id As String
        Public Property trash As Boolean
        Public Property tip As String
        ''' <summary>
        ''' usato per escludere numero su trunk verso lhv 
        ''' </summary>
        Public Property useforlhv As Boolean
    End Class
End Namespace
