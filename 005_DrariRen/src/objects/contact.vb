Namespace objects
    ''' <summary>
    ''' What a contact of a campaign carries everywhere, and the outcomes an agent can give it.
    ''' </summary>
    Public Class contact_base
        ''' <summary>
        ''' Outcome of a contact. The KO values are the call results they stand for (302 busy, 304
        ''' voicemail ...), so an outcome is also the key of its call treatment. PlanningOk and
        ''' SetPlanning are the two recall outcomes: a personal recall and a campaign recall.
        ''' </summary>
        Public Enum esiti
            NeedRecallPersonal = -15
            PlanningOk = -15
            NeedRecallCampaign = -10
            SetPlanning = -10
            KO_Non_gestita = 10
            OK = 70
            KO_Personale = 80
            blacklist = 100
            KO_NOAnswer = 301
            KO_Occupato = 302
            KO_Fax = 303
            KO_Segreteria = 304
            KO_Congestione = 305
            KO_Errato = 307
            KO_Non_Disponibile = 310
            KO_Rifiutata = 311
        End Enum

        Public Property contact_id As String
        Public Property campaign_id As String
    End Class

    ''' <summary>
    ''' A contact handed to a line for dialling.
    ''' </summary>
    Public Class contact
        Inherits contact_base
    End Class
End Namespace
