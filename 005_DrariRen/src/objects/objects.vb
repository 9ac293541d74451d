' Holds in-memory data records and two keyed collections over them. group and number are property
' bags deriving from DrariRen.base, and music is a plain record keyed by its name. ko_obiezioni
' wraps an observable collection of ko_obiezione; it reads and writes items by position but
' removes and finds them by id, and it copies them into lightweight ko_short records. musics keeps
' a list together with a name-to-position dictionary, and Add and remove must keep the two in
' step, so items should be added or removed only through those members.
Imports System.Collections.ObjectModel

Namespace objects

    Public Class group
        Inherits DrariRen.base


        Sub New()

        End Sub
        ''' <summary>
        ''' Fills every field in one call; the parameterless constructor leaves name and customer_id
        ''' as Nothing and trash as False.
        ''' </summary>
        Sub New(_id As String, _name As String, _customer_id As String, _trash As Boolean)
            id = _id
            name = _name
            customer_id = _customer_id
            trash = _trash
        End Sub

        Private _name As String
        ''' <summary>
        ''' nome gruppo
        ''' </summary>
        Public Property name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Private _customer_id As String
        ''' <summary>
        ''' ID del customer al quale appartiene il gruppo
        ''' </summary>
        Public Property customer_id As String
            Get
                Return _customer_id
            End Get
            Set(ByVal value As String)
                _customer_id = value
            End Set
        End Property

        Private _trash As Boolean
        Public Property trash As Boolean
            Get
                Return _trash
            End Get
            Set(ByVal value As Boolean)
                _trash = value
            End Set
        End Property


        ''' <summary>
        ''' Not set by either constructor, so it starts False.
        ''' </summary>
        Private _IsSelected As Boolean

        Public Property IsSelected As Boolean
            Get
                Return _IsSelected
            End Get
            Set(value As Boolean)
                _IsSelected = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty list, so Followers is not Nothing unless a caller assigns Nothing.
        ''' </summary>
        Private _Followers As New List(Of String)

        Public Property Followers As List(Of String)
            Get
                Return _Followers
            End Get
            Set(ByVal value As List(Of String))
                _Followers = value
            End Set
        End Property
    End Class

    Public Class ko_obiezioni

        Private _collection As New ObservableCollection(Of ko_obiezione)

        ''' <summary>
        ''' Reduced copy of a ko_obiezione: id and customer_name are copied as they are, and
        ''' descrizione becomes name.
        ''' </summary>
        Public Class ko_short
            Sub New(ko As ko_obiezione)
                With ko
                    Me.id = .id
                    Me.name = .descrizione
                    Me.customer_name = .customer_name
                End With

            End Sub

            Private _id As String
            Public Property id As String
                Get
                    Return _id
                End Get
                Set(value As String)
                    _id = value
                End Set
            End Property
            Private _name As String
            Public Property name As String
                Get
                    Return _name
                End Get
                Set(value As String)
                    _name = value
                End Set
            End Property
            Private _customer_name As String

            Public Property customer_name As String
                Get
                    Return _customer_name
                End Get
                Set(value As String)
                    _customer_name = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Builds a new list of ko_short copies on every read, so adding to or editing the result
        ''' does not change the underlying collection.
        ''' </summary>
        Public ReadOnly Property list As List(Of ko_short)
            Get
                Dim result As New List(Of ko_short)
                For Each ko As ko_obiezione In From el In collection
                    result.Add(New ko_short(ko))
                Next
                Return result
            End Get

        End Property

        Property collection As ObservableCollection(Of ko_obiezione)
            Get
                Return _collection
            End Get
            Set(value As ObservableCollection(Of ko_obiezione))
                _collection = value
            End Set
        End Property

        ''' <summary>
        ''' The key is converted with CInt and used as a list position, not matched against id, so
        ''' item("2") is the third element whatever its id.
        ''' </summary>
        Default Public Property item(key As String) As ko_obiezione
            Get
                Return collection(CInt(key))
            End Get
            Set(value As ko_obiezione)
                Me.collection(CInt(key)) = value
            End Set
        End Property

        Public Sub add(ko_obiezione As ko_obiezione)
            Me.collection.Add(ko_obiezione)
        End Sub

        ''' <summary>
        ''' Removes only the first element whose id equals the key read as a number; Exit For is
        ''' needed because a For Each cannot continue after its collection has been changed.
        ''' </summary>
        Public Sub remove(key As String)
            For Each el In collection
                If el.id = CDbl(key) Then
                    Me.collection.Remove(el)
                    Exit For
                End If
            Next
        End Sub

        Public ReadOnly Property count As Integer
            Get
                Return collection.Count
            End Get
        End Property

        ''' <summary>
        ''' Compares each id with the key through late-bound equality and returns on the first
        ''' match; an empty collection yields False.
        ''' </summary>
        Public Function has(key As Object) As Boolean
            For Each el In collection
                If el.id = key Then
                    Return True
                End If
            Next
            Return False
        End Function


    End Class


    Public Class musics
        ''' <summary>
        ''' Collection and dictionary are paired: dictionary maps each name to that item's index in
        ''' Collection.
        ''' </summary>
        Public Collection As New List(Of music)
        Protected dictionary As New Dictionary(Of String, String)()
        ''' <summary>
        ''' Dictionary.Add throws on a name that is already present, and this happens before the
        ''' list is touched, so a duplicate leaves both unchanged.
        ''' </summary>
        Public Sub Add(newone As music)
            ' make sure we keep the object in both  
            ' the list and the dictionary 
            dictionary.Add(newone.name, Collection.Count)
            Collection.Add(newone)
        End Sub
        ''' <summary>
        ''' Positions are stored in a dictionary of strings and converted back to an index on
        ''' lookup. A get with an unknown name returns Nothing, while a set with an unknown name
        ''' throws because dictionary(key) is read directly.
        ''' </summary>
        Default Public Property item(key As String) As music
            Get
                If Not dictionary.ContainsKey(key) Then
                    Return Nothing
                End If
                Return Collection(dictionary(key))
            End Get
            Set(value As music)
                Collection(dictionary(key)) = value
            End Set
        End Property
        ''' <summary>
        ''' After a removal, later items move down by one place, so the loop rewrites every stored
        ''' position. Example: a, b and c at 0, 1 and 2; removing b leaves a and c, and c's entry
        ''' changes from 2 to 1.
        ''' </summary>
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
    ''' <summary>
    ''' name is the key that musics uses in its dictionary.
    ''' </summary>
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
    ''' <summary>
    ''' Settings record in which port is held as text, busylevel is the only integer field, and
    ''' trash and useforlhv are flags.
    ''' </summary>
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
