' Answers questions about an inherited collection of call_pattern entries. It lists the enabled,
' non-trashed ones in a shortened cp_short form, checks a key or an exact pattern, and decides
' whether a number is allowed by prefix match.
Imports System.Runtime.CompilerServices
Namespace objects
Public Class call_patterns
    Inherits objectsbase

    Public ReadOnly Property list As List(Of cp_short)
        Get
            Dim pList As New List(Of cp_short)
            Dim pCP_short As cp_short

            ' Only entries that are enabled and not trashed are projected, and each one is copied
            ' into a new cp_short.
            For Each el As Object In From cp In Me.Collection Where cp.enabled AndAlso Not cp.trash Select cp
                pCP_short = New cp_short(el)
                pList.Add(pCP_short)
            Next

            Return pList
        End Get
    End Property

    Public Function haskey(key As String) As Boolean
        Return dictionary.ContainsKey(key)
    End Function

    Public Function hasPattern(value As String) As Boolean
        Return Collection.Any(Function(cp) cp.pattern = value)
    End Function

    Public Class cp_short
        Public Property id As String
        Public Property pattern As String
        Public Property name As String
        Public Property customer_name As String

        Public Sub New(cp As call_pattern)
            With cp
                id = .ID
                name = .descrizione
                pattern = .pattern
                customer_name = cp.customer_name
            End With
        End Sub

    End Class

    Public Function can(number As String) As Boolean
        ' Every pattern counts here, including disabled and trashed ones, unlike in list.
        Dim pCPs = From cp As call_pattern In Me.Collection Where number.StartsWith(cp.pattern) Select cp

        ' A number is allowed only when no pattern is a prefix of it; for example, pattern "39"
        ' blocks "3912" but not "4139".
        If pCPs.Count = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
End Namespace
