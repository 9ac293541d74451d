Imports System.ComponentModel

Namespace Realtime
''' <summary>
''' Class representing a client follower on punch.
''' </summary>
Public Class Follower
    ''' <summary>
    ''' client's user's login
    ''' </summary>
    Public Property login As String
    ''' <summary>
    ''' client's socket-handle
    ''' </summary>
    Public Property SocketHandle As String
    ''' <summary>
    ''' array of customers' ids whose campaigns and groups the client can watch
    ''' </summary>
    Public Property Customers As String()
    ''' <summary>
    ''' array of campaigns' ids that the client can watch (the list that could have been watched via javascript but is not allowed anymore).
    ''' </summary>
    Public Property Campaigns As String()
    ''' <summary>
    ''' array of groups' ids that the client can watch (the list that could have been watched via javascript but is not allowed anymore).
    ''' </summary>
    Public Property Groups As String()
    ''' <summary>
    ''' customer_id of the logged user.
    ''' </summary>
    Public Property customer_id As String

    ''' <summary>
    ''' Flags values combine with Or, so a follower can be, for example, CUSTOMER Or GROUP (value
    ''' 5).
    ''' </summary>
    <Flags>
    Enum objects
        [INVALID] = 0
        [CUSTOMER] = 1
        [CAMPAIGN] = 2
        [GROUP] = 4
    End Enum

    ''' <summary>
    ''' standard representation of the kind of client by setting the Customers, Campaigns, Groups as flags. 
    ''' Useful to check whether a client is a follower for a given object such as a customer, campaign or group or combinations of them.
    ''' </summary>
    Public ReadOnly Property flag As objects
        Get

            ' Only Nothing counts as absent, and an empty array still sets its flag. INVALID needs
            ' all four, customer_id included, to be Nothing.
            If Me.Customers Is Nothing AndAlso Me.Campaigns Is Nothing AndAlso Me.Groups Is Nothing AndAlso Me.customer_id Is Nothing Then
                Return objects.INVALID
            ElseIf Me.Customers Is Nothing AndAlso Me.Campaigns Is Nothing AndAlso Me.Groups IsNot Nothing Then
                Return objects.GROUP
            ElseIf Me.Customers Is Nothing AndAlso Me.Campaigns IsNot Nothing AndAlso Me.Groups Is Nothing Then
                Return objects.CAMPAIGN
            ElseIf Me.Customers Is Nothing AndAlso Me.Campaigns IsNot Nothing AndAlso Me.Groups IsNot Nothing Then
                Return objects.CAMPAIGN Or objects.GROUP
            ElseIf (Me.Customers IsNot Nothing OrElse Me.customer_id IsNot Nothing) AndAlso Me.Campaigns Is Nothing AndAlso Me.Groups Is Nothing Then
                Return objects.CUSTOMER
            ElseIf Me.Customers IsNot Nothing AndAlso Me.Campaigns Is Nothing AndAlso Me.Groups IsNot Nothing Then
                Return objects.CUSTOMER Or objects.GROUP
            ElseIf Me.Customers IsNot Nothing AndAlso Me.Campaigns IsNot Nothing AndAlso Me.Groups Is Nothing Then
                Return objects.CUSTOMER Or objects.CAMPAIGN
            ElseIf Me.Customers IsNot Nothing AndAlso Me.Campaigns IsNot Nothing AndAlso Me.Groups IsNot Nothing Then
                ' The branches cover every Nothing combination of the three arrays plus
                ' customer_id, so the Get never ends without an explicit value.
                Return objects.CUSTOMER Or objects.CAMPAIGN Or objects.GROUP
            End If
        End Get
    End Property

    Sub New()

    End Sub

    Sub New(ByVal _SocketHandle As String, ByVal _Customers As String(), ByVal _Campaigns As String(), ByVal _Groups As String(), ByVal _customer_id As String, ByVal _login As String)
        SocketHandle = _SocketHandle
        Customers = _Customers
        Campaigns = _Campaigns
        Groups = _Groups
        login = _login
        customer_id = _customer_id
    End Sub

End Class

End Namespace
