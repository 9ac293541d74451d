' Keeps phone records in a list with a parallel dictionary from id to list position, so records
' can be fetched by id and still iterated in insertion order. phone and phonenumber only carry
' properties.
Namespace objects
    Public Class phones
        Public Collection As New List(Of phone)
        ''' <summary>
        ''' Positions are stored as strings and converted back implicitly when the list is indexed.
        ''' They must match Collection after every change.
        ''' </summary>
        Protected dictionary As New Dictionary(Of String, String)


        Public Sub Add(newone As phone)
            ' The dictionary entry is added first, so a duplicate id throws before the list
            ' changes.
            dictionary.Add(newone.id, Collection.Count)
            Collection.Add(newone)
        End Sub

        Default Public Property item(ByVal key As String) As phone
            Get

                ' An unknown id returns Nothing on read, while the setter throws for it.
                If Not dictionary.ContainsKey(key) Then Return Nothing
                Return Collection(dictionary.Item(key))

            End Get
            Set(ByVal value As phone)

                Me.Collection(dictionary.Item(key)) = value

            End Set
        End Property

        Sub remove(rid As String)
            Dim obj = item(rid)
            Dim removedIndex As Integer = Collection.IndexOf(obj)
            Collection.Remove(obj)
            dictionary.Remove(rid)
            If removedIndex < 0 Then Return
            ' Every later position moves down by one. With ids a, b and c at 0, 1 and 2, removing
            ' b leaves c at 1. The keys are copied to a list because entries change during the
            ' loop.
            For Each key In dictionary.Keys.ToList()
                If CInt(dictionary.Item(key)) > removedIndex Then dictionary.Item(key) = CStr(CInt(dictionary.Item(key)) - 1)
            Next
        End Sub

    End Class

    Public Class phone
        Inherits [base]

        Public Property username As String



        Public Property trash As Boolean
        Public Property customer_id As String


        Public Property secret As String

        Public Property allow As String


        Public Property disallow As String


        Public Property context As String


        Public Property musicclass As String


        Public Property language As String


        Public Property deny As String


        Public Property permit As String


        Public Property callerid As String

        Public Property nome As String
        Public Property cognome As String

        Public Property mailbox As String

        Public Property calllimit As String


    End Class

    Public Class phonenumber

        Public Property category As String
        Public Property host As String
        Public Property hostport As String
        Public Property username As String
        Public Property secret As String
        Public Property calllimit As Integer
        Public Property allow As String
        Public Property disallow As String = "all"
        Public Property customer_id As String
        Public Property register As String
        Public Property callerid As String

    End Class

End Namespace
