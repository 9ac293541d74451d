' Holds one call pattern record: a number prefix with its description, owning customer, and
' enabled and trash flags.
Imports System.Runtime.CompilerServices

Namespace objects
Public Class call_pattern

    Public Property ID As String
    Public Property pattern As String
    Public Property descrizione As String
    Public Property customer_id As String
    Public Property customer_name As String
    Public Property enabled As Boolean
    Public Property trash As Boolean

End Class

End Namespace
