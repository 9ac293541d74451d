Namespace objects
    ''' <summary>
    ''' The pool of stations.
    ''' </summary>
    Public Class stations
        Inherits lines

        ''' <summary>
        ''' Stations bound to a grid; list changes are raised on the grid's thread.
        ''' </summary>
        Public Class AsyncBindableList
            Inherits users.AsyncBindableList(Of station)

            Public Sub New(grid As DataGridView)
                MyBase.New(grid)
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' The pool of trunks.
    ''' </summary>
    Public Class Trunks
        Inherits lines

        ''' <summary>
        ''' Trunks bound to a grid; list changes are raised on the grid's thread.
        ''' </summary>
        Public Class AsyncBindableList
            Inherits users.AsyncBindableList(Of trunk)

            Public Sub New(grid As DataGridView)
                MyBase.New(grid)
            End Sub
        End Class
    End Class
End Namespace
