Imports System.Collections.ObjectModel
Imports DrariRen.base
Imports System.Collections.Concurrent

Namespace Realtime
''' <summary>
''' Class used to host a list of users (which will become the list of users displayed by the javascript side of the platform)
''' </summary>
Public Class UsersDump

    Public Property collection As ObservableCollection(Of User) = New ObservableCollection(Of User)

    ''' <summary>
    ''' Method used to add a user into a collection of users
    ''' </summary>
    Public Sub add(ByVal u As User)
        ' A user whose id is already present is ignored, so ids stay unique and the first entry is
        ' kept, not updated.
        Dim found As User() = (From el In Me.collection Where el.id = u.id Select el).ToArray
        If found.Length = 0 Then
            collection.Add(u)
        End If
    End Sub

    ''' <summary>
    ''' Method used to remove a user from a collection of users
    ''' </summary>
    Public Sub remove(ByVal id As String)
        ' An unknown id is a no-op, and only the first match is removed.
        Dim found As User() = (From el In Me.collection Where el.id = id Select el).ToArray
        If found.Length > 0 Then
            collection.Remove(found.First)
        End If
    End Sub

End Class

End Namespace
