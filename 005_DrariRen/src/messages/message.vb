' Wraps a payload with its messagesType tag and the tag's name as text. The details object is
' stored as a JSON string serialized with Newtonsoft.Json.
Imports DrariRen.Ami
Imports Newtonsoft.Json
Imports System.Runtime.CompilerServices

Namespace messages
Public Class message
    Public Sub New()

    End Sub

    Public Sub New(_type As messagesType, _details As Object)
        With Me
            .type = _type
            .details = JsonConvert.SerializeObject(_details)
            .typeDesc = Me.type.ToString
        End With
    End Sub

    ''' <summary>
    ''' Without a payload, details stays Nothing rather than holding a JSON string.
    ''' </summary>
    Public Sub New(_type As messagesType)
        With Me
            .type = _type
            .typeDesc = Me.type.ToString
        End With
    End Sub

    Public Property type As messagesType
    Public Property details As String
    Public Property typeDesc As String
End Class
End Namespace
