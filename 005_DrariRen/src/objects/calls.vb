Namespace objects
    ''' <summary>
    ''' One call of an agent, as the last-calls list shows it. esito and obiezione hold the numbers
    ''' of the call result and the objection as text.
    ''' </summary>
    Public Class [call]
        Public Property callid As String
        Public Property contact_id As String
        Public Property campaign_id As String
        Public Property list_id As String
        Public Property template_id As String
        Public Property name As String
        Public Property telnum As String
        Public Property ts As Date
        ''' <summary>
        ''' Seconds since 1970-01-01, as text.
        ''' </summary>
        Public Property uts As String
        Public Property duration As Integer
        Public Property stato As String
        Public Property esito As String
        Public Property obiezione As String
    End Class

    ''' <summary>
    ''' A contact the agent has to call back at uts (seconds since 1970-01-01).
    ''' </summary>
    Public Class recall
        Public Property contact_id As String
        Public Property campaign_id As String
        Public Property template_id As String
        Public Property name As String
        Public Property identification As String
        Public Property number As String
        Public Property note As String
        Public Property uts As Double

        ''' <summary>
        ''' The appointment: uts as a date.
        ''' </summary>
        Public ReadOnly Property appuntamento As Date
            Get
                Return New DateTime(1970, 1, 1).AddSeconds(uts)
            End Get
        End Property
        Public ReadOnly Property telefono As String
            Get
                Return number
            End Get
        End Property
        Public ReadOnly Property idcontatto As String
            Get
                Return contact_id
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A note an agent left on a contact. deleted, modified and isNew tell the server what to do
    ''' with it on save.
    ''' </summary>
    Public Class opernotes
        Public Property note_id As String
        Public Property campaign_id As String
        Public Property customer_id As String
        Public Property user_id As String
        Public Property name As String
        Public Property surname As String
        Public Property note As String
        Public Property timestamp As Date
        Public Property deleted As Boolean
        Public Property modified As Boolean
        Public Property isNew As Boolean
    End Class
End Namespace
