' Looks up a named string in the project's string resources for a culture given either as a
' culture name or as a CultureInfo, returning the resource manager's result.
Imports System.Globalization
Namespace resmanager
''' <summary>
''' contains methods to handle language management
''' </summary>
Public Module strings
    Public Function [get](ByVal [string] As String, ByVal culture As String) As String
        Return DrariRen.resources.strings.ResourceManager.GetString([string], New CultureInfo(culture))
    End Function
    Public Function [get](ByVal [string] As String, ByVal culture As CultureInfo) As String
        Return DrariRen.resources.strings.ResourceManager.GetString([string], culture)
    End Function
End Module
End Namespace
