Namespace data
    ''' <summary>
    ''' The data providers of the host.
    ''' </summary>
    Public Class providers

        ''' <summary>
        ''' Providers bound to a grid; list changes are raised on the grid's thread.
        ''' </summary>
        Public Class AsyncBindableList
            Inherits objects.users.AsyncBindableList(Of provider)

            Public Sub New(grid As DataGridView)
                MyBase.New(grid)
            End Sub
        End Class
    End Class
End Namespace
