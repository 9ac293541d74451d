Imports System.Reflection

Namespace exceptions
    ''' <summary>A required value (parameter, property or setting) is missing.</summary>
    Public Class missingparameterexception
        Inherits Exception

        Public ReadOnly Property ParamName As String

        Public Sub New(paramName As String, Optional message As String = Nothing)
            MyBase.New(If(message, "Missing parameter: " & paramName))
            Me.ParamName = paramName
        End Sub
    End Class

    ''' <summary>A property whose type cannot be set from text.</summary>
    Public Class UnknownTypeexception
        Inherits Exception

        Public Sub New(prop As PropertyInfo)
            MyBase.New("Unknown type " & prop.PropertyType.FullName & " for " & prop.Name)
        End Sub
    End Class
End Namespace
