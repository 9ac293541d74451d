' Empty class that takes all its members from DrariRen.template_base.
Namespace objects.datatemplates

    Public Class Campaign
        Inherits DrariRen.template_base


    End Class

End Namespace
