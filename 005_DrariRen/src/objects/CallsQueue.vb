Namespace objects
''' <summary>
''' Class representing a list of queues, indexed by queue id.
''' </summary>
Public Class queues

    ''' <summary>
    ''' Collection keeps queues in insertion order. The dictionary maps each queue id to that
    ''' queue's position in Collection, stored as text.
    ''' </summary>
    Public Collection As New List(Of queue)
    Protected dictionary As New Dictionary(Of String, String)

    ''' <summary>
    ''' Dictionary.Add throws on a duplicate id before Collection is touched, so a rejected queue
    ''' leaves both structures in step.
    ''' </summary>
    Public Sub Add(ByVal newone As queue)
        dictionary.Add(newone.id, CStr(Collection.Count))
        Collection.Add(newone)
    End Sub

    ''' <summary>
    ''' Reading an unknown key returns Nothing, but writing one throws. A write keeps the entry
    ''' under key whatever the new queue's id is.
    ''' </summary>
    Default Public Property item(ByVal key As String) As queue
        Get
            If Not dictionary.ContainsKey(key) Then
                Return Nothing
            End If
            Return Collection(CInt(dictionary(key)))
        End Get
        Set(value As queue)
            Collection(CInt(dictionary(key))) = value
        End Set
    End Property

    Public Sub remove(ByVal rid As String)
        Dim c As queue = Me(rid)
        Dim index As Integer = Collection.IndexOf(c)
        Collection.Remove(c)
        dictionary.Remove(rid)
        ' Later positions shift down by one. With a, b and c at 0, 1 and 2, removing b leaves c at
        ' 1.
        If index >= 0 Then
            For Each key As String In dictionary.Keys.ToList
                If CInt(dictionary(key)) > index Then
                    dictionary(key) = CStr(CInt(dictionary(key)) - 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' All the strategies available in Asterisk. Optimized the enumerator title so that it could be used by the JSon clone of an enumerator in the javascript side of the platform.
    ''' </summary>
    Enum queuesstrategy
        ''' <summary>
        ''' Give all the available users the same amount of calls.
        ''' </summary>
        ringall
        ''' <summary>
        ''' Give all the users calls starting from the one least recent of being used.
        ''' </summary>
        leastrecent
        ''' <summary>
        ''' Rounds of calls assigned unevenly to all the users, trying to give the same amount of calls to each one on the long run.
        ''' </summary>
        fewestcalls
        ''' <summary>
        ''' Give calls randomly to users.
        ''' </summary>
        random
        ''' <summary>
        ''' Give calls to users in order starting at oldest to never assigned.
        ''' </summary>
        linear
    End Enum

    ''' <summary>
    ''' Method that returns all the available strategies translated into a desired language.
    ''' </summary>
    ''' <param name="culture">The desired language for the translation of all the strategies</param>
    ''' <returns>A dictionary holding for each strategy (its a dictionary key) its translation into the desired language. </returns>
    Public Shared Function GetTranslatedStrategies(culture As String) As Dictionary(Of queuesstrategy, String)

        Dim ReturnValue As Dictionary(Of queuesstrategy, String)
        ReturnValue = New Dictionary(Of queuesstrategy, String)

        For Each xstr As String In [Enum].GetNames(GetType(queuesstrategy))

            Dim strategy As queuesstrategy
            ' Names come from GetNames, so Parse always succeeds. Each enum name is also the
            ' resource key.
            strategy = [Enum].Parse(GetType(queuesstrategy), xstr, True)

            ReturnValue.Add(strategy, resmanager.strings.[get](xstr, culture))
        Next
        Return ReturnValue
    End Function

End Class


''' <summary>
''' Class unrolling a queue. It is only partially used in client's folder. Mostly inside Punch code.
''' </summary>
Public Class queue
    Inherits base

    Property name As String
    Property musiconhold As String
    Property strategy As String
    Property customer_id As Integer

    ''' <summary>
    ''' Boolean used to determine the trashed/non trashed state. Never used.
    ''' </summary>
    Property trash As Boolean

    ReadOnly Property nickname As String
        Get
            ' This removes every occurrence of the prefix, not only a leading one. For example,
            ' customer 12 with name "12_sales" gives "sales".
            Return Replace(name, customer_id & "_", "")
        End Get
    End Property

End Class
End Namespace
