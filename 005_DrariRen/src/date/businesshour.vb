Namespace [date]
Public Class businesshours
    Public Property collection As New Dictionary(Of String, businesshour)

    ''' <summary>
    ''' Get throws KeyNotFoundException for an unknown key; Set adds the key or replaces its value.
    ''' </summary>
    Default Public Property item(ByVal key As String) As businesshour
        Get
            Return collection(key)
        End Get
        Set(ByVal Value As businesshour)
            collection(key) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keyed by id: adding a second entry with the same id throws ArgumentException.
    ''' </summary>
    Sub add(ByVal businesshour As businesshour)
        collection.Add(businesshour.id, businesshour)
    End Sub

    Sub remove(ByVal key As String)
        ' Removing a key that is not present does nothing.
        collection.Remove(key)
    End Sub

    ReadOnly Property count() As Integer
        Get
            Return collection.Count
        End Get
    End Property
    ''' <summary>
    ''' Scans every entry and compares descrizione, not the id key, so names are checked separately
    ''' from keys.
    ''' </summary>
    Function AlreadyExist(ByVal value As String) As Boolean
        For Each value2 As businesshour In collection.Values
            If (value2.descrizione = value) Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
Public Class serializableBH

    Public Property id As String
    Public Property enabled As Boolean
    Public Property trash As Boolean
    Public Property descrizione As String
    Public Property customer_id As Integer
    Public Property customer_name As String
    Public Property brancheid As Integer
    Public Property languageid As Integer

End Class
End Namespace
