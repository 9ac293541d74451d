Namespace objects
''' <summary>
''' It has no AttributeUsage, so the defaults apply: any target, one use per target.
''' </summary>
Friend NotInheritable Class CallerMemberNameAttribute
    Inherits Attribute

    Public Sub New()

    End Sub
End Class
End Namespace
