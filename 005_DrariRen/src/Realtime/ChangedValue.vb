Imports DrariRen.objects
Imports Newtonsoft.Json.Linq

Namespace Realtime
''' <summary>
''' Class used to send to a client updates on a specific object.
''' </summary>
Public Class ChangedValue
    Inherits base

    ''' <summary>
    ''' string value representing the new object's value
    ''' </summary>
    Public Property newValue As String

    ''' <summary>
    ''' Dictionary containing other additional information about the object.
    ''' </summary>
    Public Property dictionary As Dictionary(Of String, String)

    ''' <summary>
    ''' Client identifier. It was used when the client id was sent to punch. Currently the session id is sent by the client to punch.
    ''' </summary>
    Public Property clientid As String

    ''' <summary>
    ''' Every constructor creates a fresh dictionary, so it is never Nothing after construction and
    ''' the Add calls below cannot hit duplicate keys.
    ''' </summary>
    Sub New()
        dictionary = New Dictionary(Of String, String)
    End Sub


    Sub New(ByVal _objectid As String, ByVal _newValue As String, ByVal _event_code As [Event])
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
    End Sub


    ''' <summary>
    ''' The Integer newValue is stored as its decimal text, so 42 is sent as "42".
    ''' </summary>
    Sub New(ByVal _objectid As String, ByVal _newValue As Integer, ByVal _event_code As [Event])
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
    End Sub

    Sub New(ByVal _objectid As String, ByVal _event_code As [Event])
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        [event] = _event_code
    End Sub

    ''' <summary>
    ''' The Double avg is kept as text under the fixed key "avg". Renaming the key changes the
    ''' message.
    ''' </summary>
    Sub New(ByVal _objectid As String, ByVal _newValue As String, ByVal _event_code As [Event], ByVal _avg As Double)
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
        dictionary.Add("avg", _avg)
    End Sub


    Sub New(ByVal _objectid As String, ByVal _newValue As Integer, ByVal _event_code As [Event], ByVal _avg As Double)
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
        dictionary.Add("avg", _avg)
    End Sub

    ''' <summary>
    ''' Extra values go under the fixed keys "avg", "int" and "str". Each longer overload adds one
    ''' more key on top of the previous ones.
    ''' </summary>
    Sub New(ByVal _objectid As String, ByVal _newValue As Integer, ByVal _event_code As [Event], ByVal _avg As Double, ByVal _int As Integer)
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
        dictionary.Add("avg", _avg)
        dictionary.Add("int", _int)
    End Sub


    Sub New(ByVal _objectid As String, ByVal _newValue As Integer, ByVal _event_code As [Event], ByVal _avg As Double, ByVal _int As Integer, ByVal _str As String)
        dictionary = New Dictionary(Of String, String)
        objectid = _objectid
        newValue = _newValue
        [event] = _event_code
        dictionary.Add("avg", _avg)
        dictionary.Add("int", _int)
        dictionary.Add("str", _str)
    End Sub

End Class
End Namespace
