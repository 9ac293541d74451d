' Plain data holder for a support ticket, holding identity, customer, assignee, category, status,
' timing and resolution fields, with no behaviour of its own.
Namespace objects
    Public Class tickets
        ''' <summary>
        ''' Lists category names, but categoria is stored as a String, and the class does not
        ''' convert between the two.
        ''' </summary>
        Public Enum category
            _problema_importazione
            _chiamate_lente
            _problemi_audio
            _postazioni_bloccate
            _problemi_connessione
            _problemi_rete_interna
            _altro
        End Enum
        Property id As String
        Property descrizione As String
        Property in_carico_a As String
        Property customer_id As String
        Property ragionesoc As String
        Property contatto As String
        Property categoria As String
        Property problema_DrariRen As Boolean


        Property stato As Boolean
        Property stato_desc As String

        Property start As Date
        Property [stop] As Date
        Property soluzione As String
        Property duration As Integer
        ''' <summary>
        ''' New tickets default to visible.
        ''' </summary>
        Property visibility As Boolean = True
        Property tempo_risoluzione As Integer
    End Class
End Namespace
