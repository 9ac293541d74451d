' Defines message payloads about stations, calls, users, customer credit and administrative
' objects; each class is a plain property holder with no behavior or shared state. Every class has
' an empty constructor plus one or more constructors that fill some of its properties, and any
' property a constructor skips keeps its type default (Nothing, 0 or False); CallEnd.listid is the
' one exception and starts as "-1". Several constructors take String arguments for Integer
' properties, or numbers for String properties, and rely on Visual Basic implicit conversion to
' assign them.
Namespace messages

    ''' <summary>
    ''' Reports a station together with the numeric server id it is associated with.
    ''' </summary>
    Public Class stationConnected
        Public Property server_id As Integer
        Public Property station As String
        ''' <summary>
        ''' The empty constructor lets an instance be built blank and filled through its properties;
        ''' server_id stays 0 and station stays Nothing until set.
        ''' </summary>
        Sub New()
        End Sub
        ''' <summary>
        ''' _server_id arrives as text and is converted to Integer on assignment, so "3" becomes 3,
        ''' while a non-numeric string such as "x" throws an InvalidCastException here.
        ''' </summary>
        Sub New(_station As String, _server_id As String)
            server_id = _server_id
            station = _station
        End Sub
    End Class
    ''' <summary>
    ''' Describes the start of a call: the campaign, trunk and channel it uses, the customer, the
    ''' call id and the number dialled.
    ''' </summary>
    Public Class CallStart
        Public Property customerid As String
        Public Property CampaignId As String
        Public Property ChannelType As ACD.ChannelType
        Public Property TrunkSubId As String
        Public Property TrunkBaseName As String
        Public Property CallID As String
        Public Property calledNr As String
        Public Property server_id As Integer
        Public Property station As String

        Sub New()
        End Sub
        ''' <summary>
        ''' Trunk arguments come base name first, then sub id, which is the reverse of the property
        ''' declaration order. This overload never sets station, so it stays Nothing; _serverid is
        ''' text converted to Integer, so "12" becomes 12 and non-numeric text throws.
        ''' </summary>
        Sub New(_customerid As String, _CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _ChannelType As DrariRen.ACD.ChannelType, _callid As String, _calledNr As String, _serverid As String)
            CampaignId = _CampaignId
            ChannelType = _ChannelType
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
            CallID = _callid
            Me.calledNr = _calledNr
            customerid = _customerid
            server_id = _serverid
        End Sub
        ''' <summary>
        ''' Matches the previous overload but also records the station; _station comes just before
        ''' _serverid, so swapping those two string arguments still compiles but puts the server id
        ''' text into station and tries to convert the station name to a number.
        ''' </summary>
        Sub New(_customerid As String, _CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _ChannelType As DrariRen.ACD.ChannelType, _callid As String, _calledNr As String, _station As String, _serverid As String)
            CampaignId = _CampaignId
            ChannelType = _ChannelType
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
            CallID = _callid
            Me.calledNr = _calledNr
            customerid = _customerid
            station = _station
            server_id = _serverid
        End Sub
    End Class
    ''' <summary>
    ''' Signals that a call is ringing, identified by campaign, trunk and channel type only.
    ''' </summary>
    Public Class CallRinging
        Public Property CampaignId As String
        Public Property ChannelType As ACD.ChannelType
        Public Property TrunkSubId As String
        Public Property TrunkBaseName As String
        Public Property server_id As Integer

        Sub New()

        End Sub
        ''' <summary>
        ''' This overload leaves server_id at 0, so a reader cannot tell it apart from a message
        ''' that truly names server 0.
        ''' </summary>
        Sub New(_CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _ChannelType As DrariRen.ACD.ChannelType)
            CampaignId = _CampaignId
            ChannelType = _ChannelType
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
        End Sub

        ''' <summary>
        ''' Unlike the other call messages, this overload already takes server_id as Integer, so no
        ''' text conversion takes place.
        ''' </summary>
        Sub New(_CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _ChannelType As DrariRen.ACD.ChannelType, _server_id As Integer)
            CampaignId = _CampaignId
            ChannelType = _ChannelType
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
            server_id = _server_id
        End Sub
    End Class
    ''' <summary>
    ''' Signals that a call was answered for a customer on a given campaign and trunk.
    ''' </summary>
    Public Class CallAnswred
        Public Property customerid As String
        Public Property CampaignId As String
        Public Property TrunkSubId As String
        Public Property TrunkBaseName As String
        Public Property server_id As Integer
        Sub New()

        End Sub

        ''' <summary>
        ''' _server_id is text converted to the Integer property, so non-numeric text throws during
        ''' construction.
        ''' </summary>
        Sub New(_customerid As String, _CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _server_id As String)
            CampaignId = _CampaignId
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
            customerid = _customerid
            server_id = _server_id
        End Sub
    End Class
    ''' <summary>
    ''' Signals that a call was connected to a station; iskilled is carried as a plain flag with the
    ''' call details.
    ''' </summary>
    Public Class CallBridged
        Public Property station As String
        Public Property customerid As String
        Public Property CampaignId As String
        Public Property TrunkSubId As String
        Public Property TrunkBaseName As String
        Public Property calledNr As String
        Public Property server_id As Integer
        Public Property iskilled As Boolean
        Sub New()

        End Sub

        ''' <summary>
        ''' Argument order differs from the property order: station comes first, then customer,
        ''' campaign, base name and sub id, server id as text, the flag, and calledNr last.
        ''' </summary>
        Sub New(_station As String, _customerid As String, _CampaignId As String, _TrunkBaseName As String, _TrunkSubId As String, _server_id As String, _iskilled As Boolean, _calledNr As String)
            CampaignId = _CampaignId
            TrunkSubId = _TrunkSubId
            TrunkBaseName = _TrunkBaseName
            customerid = _customerid
            server_id = _server_id
            station = _station
            iskilled = _iskilled
            calledNr = _calledNr
        End Sub
    End Class
    ''' <summary>
    ''' Carries the final record of a call: outcome, timers, owner, contact and list, hangup cause,
    ''' recording reference and caller identity.
    ''' </summary>
    Public Class CallEnd

        Public Property rec As String
        Public Property CampaignId As String
        Public Property customerid As String
        Public Property TrunkSubId As String
        Public Property TrunkBaseName As String
        Public Property CallResult As objects.line.CallResults
        Public Property station As String
        Public Property contactid As String
        Public Property telnum As String
        ''' <summary>
        ''' The Integer initializer -1 is converted to the string "-1", so an instance made with the
        ''' empty constructor reports listid "-1" rather than Nothing; the full constructor always
        ''' overwrites it with _list_id.
        ''' </summary>
        Public Property listid As String = -1
        Public Property callid As String
        Public Property timers As objects.line.timer
        Public Property owner As objects.line.owners
        ''' <summary>
        ''' Unlike the other call messages, this property is named serverid without an underscore.
        ''' </summary>
        Public Property serverid As Integer
        Public Property userid As String
        Public Property hangupcause As Integer
        Public Property identification As String
        Public Property provider As String
        Public Property callerid As String
        Sub New()

        End Sub

        ''' <summary>
        ''' Takes all nineteen values positionally and fills every property, so no default survives;
        ''' _serverid is converted from text to Integer, and timers and owner are stored as the
        ''' objects passed in.
        ''' </summary>
        Sub New(_station As String, _customerid As String, _CampaignId As String, _contactid As String, _callid As String, _telnum As String, _TrunkBaseName As String, _TrunkSubId As String, _CallResult As objects.line.CallResults, _timers As objects.line.timer, _owner As objects.line.owners, _serverid As String, _rec As String, _userid As String, _list_id As String, _hangupcause As Integer, _identification As String, _provider As String, _callerid As String)
            customerid = _customerid
            CampaignId = _CampaignId
            contactid = _contactid
            callid = _callid
            telnum = _telnum
            TrunkBaseName = _TrunkBaseName
            TrunkSubId = _TrunkSubId
            CallResult = _CallResult
            timers = _timers
            owner = _owner
            serverid = _serverid
            station = _station
            rec = _rec
            userid = _userid
            listid = _list_id
            hangupcause = _hangupcause
            identification = _identification
            provider = _provider
            Me.callerid = _callerid
        End Sub
    End Class
    ''' <summary>
    ''' A reduced end-of-call notice holding only the station and the call outcome.
    ''' </summary>
    Public Class StationCallEnd
        Public Property CallResult As objects.line.CallResults
        Public Property station As String
        Sub New()

        End Sub

        Sub New(_station As String, _CallResult As objects.line.CallResults)
            station = _station
            Me.CallResult = _CallResult
        End Sub
    End Class
    ''' <summary>
    ''' Asks for a station to be locked in the given objects.User.Lock mode.
    ''' </summary>
    Public Class LockStation
        Public Property station As String
        Public Property mode As objects.User.Lock
        Sub New()

        End Sub
        Sub New(_station As String, _mode As objects.User.Lock)
            station = _station
            Me.mode = _mode
        End Sub
    End Class
    ''' <summary>
    ''' Asks for a station to be unlocked; it carries no mode, unlike LockStation.
    ''' </summary>
    Public Class UnLockStation
        Public Property station As String
        Sub New()

        End Sub
        Sub New(_station As String)
            station = _station
        End Sub
    End Class
    ''' <summary>
    ''' Bundles the registered phones, user states and target calls into one snapshot.
    ''' </summary>
    Public Class Dump
        Public Property stations As List(Of PhoneRegistered)
        Public Property users As List(Of UserStatus)
        Public Property targetcall As List(Of TargetCall)
        Sub New()

        End Sub
        ''' <summary>
        ''' The three lists are stored as references, so later changes to them by the caller show
        ''' through this object.
        ''' </summary>
        Sub New(_stations As List(Of PhoneRegistered), _users As List(Of UserStatus), _targetcall As List(Of TargetCall))
            stations = _stations
            users = _users
            targetcall = _targetcall
        End Sub
    End Class
    Namespace users
        ''' <summary>
        ''' Reports that a user or station moved between campaigns, with who made the change and
        ''' why.
        ''' </summary>
        Public Class UserCampaignChanged

            ''' <summary>
            ''' ADMINISTRATION is the first member, value 0, so any constructor that does not set
            ''' reason leaves it at ADMINISTRATION.
            ''' </summary>
            Enum mode
                ADMINISTRATION
                RECALL
            End Enum
            Public Property Station As String
            Public Property old_campaign_id As String
            Public Property new_campaign_id As String
            Public Property user_id As String
            Public Property admin_user As String
            Public Property reason As mode
            Public Property isready As Boolean
            Sub New()

            End Sub
            ''' <summary>
            ''' Sets station, both campaign ids and the ready flag; user_id and admin_user stay
            ''' Nothing and reason defaults to ADMINISTRATION.
            ''' </summary>
            Sub New(_station As String, _new_campaign_id As String, _new_campaign_name As String, _old_campaign_id As String, _old_campaign_name As String, _is_ready As Boolean)
                Station = _station
                old_campaign_id = _old_campaign_id
                new_campaign_id = _new_campaign_id
                isready = _is_ready
            End Sub
            ''' <summary>
            ''' Identifies the user rather than the station; Station, old_campaign_id and isready
            ''' keep their defaults.
            ''' </summary>
            Sub New(_user_id As String, _new_campaign_id As String, _admin_user As String, _reason As mode)
                user_id = _user_id
                new_campaign_id = _new_campaign_id
                admin_user = _admin_user
                reason = _reason
            End Sub
            ''' <summary>
            ''' Sets neither campaign id, so both stay Nothing; only the user, the admin user and
            ''' the reason are known.
            ''' </summary>
            Sub New(_user_id As String, _admin_user As String, _reason As mode)
                user_id = _user_id
                admin_user = _admin_user
                reason = _reason
            End Sub
            ''' <summary>
            ''' Like the first station overload but records the admin user and reason instead of
            ''' readiness, so isready stays False.
            ''' </summary>
            Sub New(_station As String, _new_campaign_id As String, _new_campaign_name As String, _old_campaign_id As String, _old_campaign_name As String, _admin_user As String, _reason As mode)
                Station = _station
                old_campaign_id = _old_campaign_id
                new_campaign_id = _new_campaign_id
                admin_user = _admin_user
                reason = _reason
            End Sub
        End Class
        ''' <summary>
        ''' Wraps an objects.User instance under the user property.
        ''' </summary>
        Public Class CanUpdate
            Property user As objects.User
            Sub New()

            End Sub
            Sub New(_user As objects.User)
                user = _user
            End Sub
        End Class
    End Namespace
    ''' <summary>
    ''' Sets a customer's credit to a new value, held as text.
    ''' </summary>
    Public Class updatecredit
        Public Property customerid As String
        Public Property newcredit As String
        Sub New()

        End Sub
        ''' <summary>
        ''' The Double argument is converted to String, so 12.5 becomes its text form; addcredit
        ''' keeps its amount as a Double instead.
        ''' </summary>
        Sub New(_customerid As String, _newcredit As Double)
            customerid = _customerid
            newcredit = _newcredit
        End Sub
    End Class
    ''' <summary>
    ''' Turns a customer's emergency flag on or off through value.
    ''' </summary>
    Public Class emergency
        Public Property customerid As String
        Public Property value As Boolean
        Sub New()

        End Sub
        Sub New(_customerid As String, _value As Boolean)
            customerid = _customerid
            Me.value = _value
        End Sub
    End Class
    ''' <summary>
    ''' Names the campaign that the notice refers to.
    ''' </summary>
    Public Class ContactsEnd
        Public Property campaignid As String
        Sub New()

        End Sub
        Sub New(_campaignid As String)
            campaignid = _campaignid
        End Sub
    End Class
    ''' <summary>
    ''' Reports a campaign's new call list size as text.
    ''' </summary>
    Public Class CallListSizeChanged
        Public Property campaignid As String
        Public Property newsize As String
        Sub New()

        End Sub
        ''' <summary>
        ''' The Integer argument is converted to String, so 250 becomes "250".
        ''' </summary>
        Sub New(_campaignid As String, _newsize As Integer)
            campaignid = _campaignid
            newsize = _newsize
        End Sub
    End Class
    ''' <summary>
    ''' Names a changed object by id plus its type from mix.constants.objects; the id alone may not
    ''' be unique across types.
    ''' </summary>
    Public Class ObjectModified
        Public Property id As String
        Public Property type As mix.constants.objects
        Sub New()

        End Sub
        Sub New(_id As String, _type As DrariRen.mix.constants.objects)
            id = _id
            type = _type
        End Sub
    End Class
    ''' <summary>
    ''' Same shape as ObjectModified, used to report a removed object.
    ''' </summary>
    Public Class ObjectDeleted
        Public Property id As String
        Public Property type As mix.constants.objects
        Sub New()

        End Sub
        Sub New(_id As String, _type As DrariRen.mix.constants.objects)
            id = _id
            type = _type
        End Sub
    End Class
    ''' <summary>
    ''' Adds the new enabled state to the id and type pair.
    ''' </summary>
    Public Class ObjectEnabled
        Public Property id As String
        Public Property type As mix.constants.objects
        Public Property enabled As Boolean
        Sub New()

        End Sub
        Sub New(_id As String, _type As DrariRen.mix.constants.objects, _enabled As Boolean)
            id = _id
            type = _type
            enabled = _enabled

        End Sub
    End Class

    ''' <summary>
    ''' Holds a customer id and an amount of money; its constructor documents the amount as money to
    ''' be added.
    ''' </summary>
    Public Class addcredit
        Public Property customerid As String
        Public Property money As Double
        Sub New()

        End Sub
        ''' <param name="_money">money to be added</param>
        Sub New(_customerid As String, _money As Double)
            customerid = _customerid
            money = _money
        End Sub
    End Class

    ''' <summary>
    ''' Names the campaign whose users the message refers to, as a single campaign id.
    ''' </summary>
    Public Class UnlinkAllUsers
        Public Property campaignid As String
        Sub New()

        End Sub
        Sub New(_campaignid As String)
            campaignid = _campaignid
        End Sub
    End Class
    ''' <summary>
    ''' Carries one mix.constants.Errors value as a result; the empty constructor leaves it at that
    ''' enum's zero value.
    ''' </summary>
    Public Class response
        Public Property result As mix.constants.Errors
        Sub New()

        End Sub
        Sub New(_result As mix.constants.Errors)
            result = _result
        End Sub
    End Class
End Namespace
