' Plain data holder for one record: each property reads and writes its own backing field with no
' checks or side effects, so any value, including Nothing for the strings, is stored as given.
Namespace objects
Public Class ko_obiezione
    ''' <summary>
    ''' Starts at -1, not 0, so id reads -1 until something assigns it.
    ''' </summary>
    Private _id As Integer = -1
    Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal Value As Integer)
            Me._id = Value
        End Set
    End Property
    Private _customer_id As Integer

	Public Property customer_id() As Integer
		Get
			Return _customer_id
		End Get
		Set(ByVal value As Integer)
			_customer_id = value
		End Set
	End Property
	''' <summary>
	''' The string fields descrizione, customer_name, language_id and campaign_id have no
	''' initializer and read Nothing until set.
	''' </summary>
	Private _descrizione As String
    Property descrizione() As String
        Get
            Return Me._descrizione
        End Get
        Set(ByVal Value As String)
            Me._descrizione = Value
        End Set
    End Property
    Private _customer_name As String
    Property customer_name() As String
        Get
            Return Me._customer_name
        End Get
        Set(ByVal Value As String)
            Me._customer_name = Value
        End Set
    End Property
    Private _language_id As String
    Property language_id() As String
        Get
            Return Me._language_id
        End Get
        Set(ByVal Value As String)
            Me._language_id = Value
        End Set
    End Property
    ''' <summary>
    ''' field_order has no initializer, so a new instance reads 0.
    ''' </summary>
    Private _field_order As Integer
	Public Property field_order() As Integer
		Get
			Return _field_order
		End Get
		Set(ByVal value As Integer)
			_field_order = value
		End Set
	End Property
	Private _campaign_id As String
    Property campaign_id() As String
        Get
            Return Me._campaign_id
        End Get
        Set(ByVal Value As String)
            Me._campaign_id = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts as True, so a new instance reads as disabled until disable is set to False.
    ''' </summary>
    Private _disable As Boolean = True

	Public Property disable() As Boolean
		Get
			Return _disable
		End Get
		Set(ByVal value As Boolean)
			_disable = value
		End Set
	End Property
	''' <summary>
	''' Its backing field _delay is declared below the property; with no initializer a new instance
	''' reads 0.
	''' </summary>
	Property delay() As Integer
        Get
            Return Me._delay
        End Get
        Set(ByVal Value As Integer)
            Me._delay = Value
        End Set
    End Property
    Private _delay As Integer
    ''' <summary>
    ''' No initializer, so makevirgin reads False until set.
    ''' </summary>
    Private _makevirgin As Boolean


	Public Property makevirgin() As Boolean
		Get
			Return _makevirgin
		End Get
		Set(ByVal value As Boolean)
			_makevirgin = value
		End Set
	End Property
End Class
End Namespace
