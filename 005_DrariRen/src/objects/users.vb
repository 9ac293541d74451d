' Keeps the live set of users keyed by id in a concurrent dictionary, with side tables mapping
' station to campaign and user to customer. Add hooks each user's status, campaign and
' phone-registration callbacks back into this class, so user-side changes are relayed as EventArgs
' through DelegateEvents and as realtime messages through DelegateRealtimeEvents. Realtime
' messages are sent only for users that have at least one follower socket handle, which
' AddFollower attaches and RemoveFollower detaches. An optional BindingList mirrors the collection
' for UI binding and is kept in step by Add and Remove. AsyncBindableList is a sortable
' BindingList that can marshal its change notifications through an ISynchronizeInvoke target.
Imports System.Collections.Concurrent
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Reflection
Imports DrariRen.logs

Namespace objects
Public Class users
    Inherits [Base]


    ''' <summary>
    ''' BindingList whose ListChanged notifications are raised through the given synchronizing
    ''' object when one is supplied, so bound controls are notified on that object's thread. It also
    ''' supports sorting by any public property of T.
    ''' </summary>
    Public Class AsyncBindableList(Of T)
        Inherits BindingList(Of T)
        Implements IDisposable

        Private _SyncObject As ISynchronizeInvoke
        ''' <summary>
        ''' Cached delegate passed to ISynchronizeInvoke.Invoke, built once in the constructor
        ''' rather than on every list change.
        ''' </summary>
        Private _FireEventAction As Action(Of ListChangedEventArgs)

        Public Sub New(ByVal syncObject As ISynchronizeInvoke)
            _SyncObject = syncObject
            _FireEventAction = New Action(Of ListChangedEventArgs)(AddressOf FireEvent)
        End Sub
        ''' <summary>
        ''' Without a sync object, _SyncObject stays Nothing and every notification is raised
        ''' directly on the calling thread.
        ''' </summary>
        Public Sub New()
        End Sub
        Private Sub FireEvent(args As System.ComponentModel.ListChangedEventArgs)
            MyBase.OnListChanged(args)
        End Sub

        Protected Overrides Sub OnListChanged(args As System.ComponentModel.ListChangedEventArgs)
            If _SyncObject Is Nothing Then
                FireEvent(args)
            Else
                ' Invoke is synchronous: the list operation that raised the change waits until the
                ' handlers have run on the sync object's thread.
                _SyncObject.Invoke(_FireEventAction, New Object() {args})
            End If
        End Sub

        Private Property IsSorted As Boolean

        Private Property SortDirection As ListSortDirection

        Private Property SortProperty As PropertyDescriptor

        Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection

            Get
                Return SortDirection
            End Get
        End Property

        Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
            Get
                Return SortProperty
            End Get
        End Property

        ''' <summary>
        ''' Sorts the underlying storage in place and then raises a Reset so bound views reload the
        ''' whole list instead of tracking single moves.
        ''' </summary>
        Protected Overrides Sub ApplySortCore(ByVal PDsc As PropertyDescriptor, ByVal Direction As ListSortDirection)
            ' ASSUME THAT THE ASSOCIATED LIST IS CREATED ADDRESSING T
            Dim Items As List(Of T) = TryCast(Me.Items, List(Of T))
            ' The default BindingList storage is a List(Of T); any other backing IList leaves the
            ' list unsorted, but the Reset is still raised.
            If Items Is Nothing Then
                IsSorted = False
            Else
                Dim PCompare As New PCompare(Of T)(PDsc.Name, Direction)
                Items.Sort(PCompare)
                IsSorted = True
                SortDirection = Direction
                SortProperty = PDsc
            End If
            ' Index -1 accompanies Reset because no single item is affected.
            OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Protected Overrides ReadOnly Property IsSortedCore() As Boolean
            Get
                Return IsSorted
            End Get
        End Property

        ''' <summary>
        ''' Only clears the flag; the items keep whatever order the last sort gave them.
        ''' </summary>
        Protected Overrides Sub RemoveSortCore()
            IsSorted = False
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Repeated calls are harmless. After disposal both fields are Nothing, so later
            ' notifications fall back to firing on the caller's thread.
            If Not Me.disposedValue Then
                If disposing Then
                    _FireEventAction = Nothing
                    _SyncObject = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put clean up code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
#End Region

        ''' <summary>
        ''' Comparer that reads one named property by reflection from both items and compares the
        ''' values with Comparer.Default, which relies on IComparable.
        ''' </summary>
        Private Class PCompare(Of T1)
            Implements IComparer(Of T1)

            Private Property PropInfo As PropertyInfo

            Private Property SortDir As ListSortDirection

            Friend Sub New(ByVal SortProperty As String, ByVal SortDirection As ListSortDirection)
                ' The name comes from the PropertyDescriptor passed to ApplySortCore, so it refers
                ' to a public property of the item type.
                PropInfo = GetType(T1).GetProperty(SortProperty)
                SortDir = SortDirection
            End Sub

            Friend Function Compare(ByVal x As T1, ByVal y As T1) As Integer Implements IComparer(Of T1).Compare
                If SortDir = ListSortDirection.Ascending Then
                    Return Comparer.Default.Compare(PropInfo.GetValue(x, Nothing), PropInfo.GetValue(y, Nothing))
                Else
                    ' Descending order swaps the arguments instead of negating the result. For
                    ' values 3 and 5, ascending gives Compare(3,5) < 0, while descending gives
                    ' Compare(5,3) > 0, so 5 sorts first.
                    Return Comparer.Default.Compare(PropInfo.GetValue(y, Nothing), PropInfo.GetValue(x, Nothing))
                End If
            End Function

        End Class

    End Class

    ''' <summary>
    ''' Station to current campaign id. It is seeded with -1 when a user is added and overwritten by
    ''' CampaignChanged. StringDictionary keys are case-insensitive.
    ''' </summary>
    Protected station_campaign As StringDictionary = New StringDictionary

    Protected user_customer As StringDictionary = New StringDictionary

    Public Delegate Sub DlgEvents(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub DlgRealtimeEvents(ByVal e As DrariRen.Realtime.Base)

    ''' <summary>
    ''' Master store of users keyed by user id. It is concurrent so that lookups and removals can
    ''' run while other threads enumerate it.
    ''' </summary>
    Public Collection As ConcurrentDictionary(Of String, User) = New ConcurrentDictionary(Of String, User)


    Public Function getbysockethandle(sockehandle As String) As User
        ' Linear scan over all users. VB indexes a query result through ElementAtOrDefault, so
        ' this returns the first match in dictionary order, or Nothing when no user has that
        ' handle.
        Return (From el In Collection.Values Where el.sockethandle = sockehandle Select el)(0)
    End Function


    ''' <summary>
    ''' Attaches the follower's socket handle to every user matching its filter and returns a dump
    ''' of those users' realtime snapshots for the follower's initial view. The flag is a bit
    ''' combination, and Select Case matches the exact combination only. For example, with CUSTOMER
    ''' Or GROUP, a user must be in both the Groups and Customers lists.
    ''' </summary>
    Public Function AddFollower(Follower As DrariRen.Realtime.Follower) As Realtime.UsersDump
        Me.BuildLog(Level.INFO, "USERS-> Adding Follower " & Follower.login & " With flag " & Follower.flag.ToString() & " and SocketHandle" & Follower.SocketHandle, "RT")
        Dim dmp As New Realtime.UsersDump
        For Each usr In Collection.Values
            Select Case Follower.flag
                Case Realtime.Follower.objects.CUSTOMER
                    ' CUSTOMER alone has two modes. With no Customers list, only users whose
                    ' customer_id equals the follower's own are matched; with a list, membership
                    ' in that list decides.
                    If Follower.Customers Is Nothing AndAlso usr.customer_id = Follower.customer_id Then
                        'ok
                    ElseIf Follower.Customers Is Nothing OrElse Not Follower.Customers.Contains(usr.customer_id) Then
                        Continue For
                    End If
                    usr.Followers.Add(Follower.SocketHandle)
                    dmp.add(usr.ToRealtime())
                    Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                Case Realtime.Follower.objects.CAMPAIGN
                    If Follower.Campaigns.Contains(usr.campaign_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If
                ' These combined cases read every list they name without a null check, so each of
                ' those lists must be set for the flag to be used.
                Case Realtime.Follower.objects.CUSTOMER Or Realtime.Follower.objects.CAMPAIGN
                    If Follower.Customers.Contains(usr.customer_id) AndAlso Follower.Campaigns.Contains(usr.campaign_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If

                Case Realtime.Follower.objects.GROUP
                    If Follower.Groups.Contains(usr.group_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If
                Case Realtime.Follower.objects.CUSTOMER Or Realtime.Follower.objects.GROUP
                    If Follower.Groups.Contains(usr.group_id) AndAlso Follower.Customers.Contains(usr.customer_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If
                Case Realtime.Follower.objects.CAMPAIGN Or Realtime.Follower.objects.GROUP
                    If Follower.Groups.Contains(usr.group_id) AndAlso Follower.Campaigns.Contains(usr.campaign_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If
                Case Realtime.Follower.objects.CUSTOMER Or Realtime.Follower.objects.CAMPAIGN Or Realtime.Follower.objects.GROUP
                    If Follower.Groups.Contains(usr.group_id) AndAlso Follower.Campaigns.Contains(usr.campaign_id) AndAlso Follower.Customers.Contains(usr.customer_id) Then
                        usr.Followers.Add(Follower.SocketHandle)
                        dmp.add(usr.ToRealtime())
                        Me.BuildLog(Level.INFO, "Follower added succesfully", "RT")
                    End If
                Case Else
                    ' An unrecognised flag logs one error per user in the collection. An empty
                    ' collection logs nothing and returns an empty dump.
                    Me.BuildLog(Level.ERR, "Follower NOT ADDED ", "RT")
            End Select
        Next
        Return dmp
    End Function

    ''' <summary>
    ''' Detaches a disconnected socket from every user, not only from those it was attached to by
    ''' AddFollower.
    ''' </summary>
    Public Sub RemoveFollower(SocketHandle As String)
        For Each usr In Collection.Values
            usr.Followers.Remove(SocketHandle)
        Next
    End Sub
    Public Property DelegateEvents As DlgEvents

    Public Property DelegateRealtimeEvents As DlgRealtimeEvents



    ''' <summary>
    ''' Callback handed to each User by Add. The application event is raised synchronously and
    ''' unconditionally when a handler is set; the realtime update goes out only if the user has
    ''' followers.
    ''' </summary>
    Private Sub StatusChanged(_station As String, newStatus As UserBase.Status, _id As String, campaignid As String, avg As Double, totcalls As Integer, connectedWith As String, avg5 As Double, avg10 As Double)
        Dim e As OnStatusChanged = Nothing
        If DelegateEvents IsNot Nothing Then
            e = New OnStatusChanged(_station, newStatus, campaignid)
            DelegateEvents.Invoke(Me, e)
        End If
        Try
            ' Collection(_id) throws for an id that is no longer present, for example a user
            ' already removed. The empty Catch discards that case along with any handler error.
            If DelegateRealtimeEvents IsNot Nothing AndAlso Collection(_id).Followers.Count > 0 Then
                If newStatus = UserBase.Status.TALKING Then
                    ' A TALKING update carries the call count and the connected party; other
                    ' statuses instead carry the two extra averages, avg5 and avg10, in the
                    ' message dictionary.
                    DelegateRealtimeEvents.Invoke(New Realtime.ChangedValue(_id, newStatus, Realtime.Event.AGENTSTATUS, avg, totcalls, connectedWith))
                Else
                    Dim rt = New Realtime.ChangedValue(_id, newStatus, Realtime.Event.AGENTSTATUS, avg)
                    rt.dictionary.Add("avg5", avg5)
                    rt.dictionary.Add("avg10", avg10)
                    DelegateRealtimeEvents.Invoke(rt)
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Callback for a campaign switch. The event constructor takes the old values first, so the
    ''' arguments are reordered here.
    ''' </summary>
    Private Sub CampaignChanged(station As String, new_campaign_id As String, new_campaign_name As String, old_campaign_id As String, old_campaign_name As String, isaready As Boolean)
        If DelegateEvents IsNot Nothing Then
            ' BeginInvoke runs the handler asynchronously, so the station_campaign update below
            ' may happen before the handler runs.
            DelegateEvents.BeginInvoke(Me, New OnCampaignChanged(station, old_campaign_id, old_campaign_name, new_campaign_id, new_campaign_name, isaready), Nothing, Nothing)
        End If
        ' The indexer adds the station if missing or replaces its value.
        station_campaign(station) = new_campaign_id
    End Sub
    Private Sub PhoneRegisterd(station As String, loginID As String, sockethandle As String, PatternDenied As List(Of String), userid As String)
        If DelegateEvents IsNot Nothing Then
            DelegateEvents.BeginInvoke(Me, New OnPhoneRegistered(station, loginID, sockethandle, PatternDenied, userid), Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Teardown order: followers are told the agent left, then the application, then the user is
    ''' dropped from the bound list, the collection and both side tables. Removing a missing key
    ''' from a StringDictionary or ConcurrentDictionary does nothing.
    ''' </summary>
    Public Sub Remove(user As User)
        Try
            If DelegateRealtimeEvents IsNot Nothing AndAlso user.Followers.Count > 0 Then
                DelegateRealtimeEvents.Invoke(New Realtime.ChangedValue(user.id, Realtime.Event.AGENTLEFT))
            End If
        Catch ex As Exception

        End Try

        If DelegateEvents IsNot Nothing Then
            DelegateEvents.Invoke(Me, New OnUserLeft(user.station, user.customer_id))
        End If

        If bindable IsNot Nothing Then
            bindable.Remove(user)
        End If


        Dim dummy As User = Nothing
        Collection.TryRemove(user.id, dummy)
        station_campaign.Remove(user.station)
        user_customer.Remove(user.id)

    End Sub

    Public Sub Remove(id As String)
        If Collection.ContainsKey(id) Then
            ' The default property returns Object, so the value is cast back to User. A concurrent
            ' removal between the check and the read makes Collection.Item throw.
            Remove(CType(Me(id), User))
        End If
    End Sub
    Private pBindable As BindingList(Of User)

    ''' <summary>
    ''' Assigning a list fills it with every current user, after which Add and Remove keep it in
    ''' step. Items already in the assigned list are kept; Nothing detaches mirroring.
    ''' </summary>
    Public Property bindable() As BindingList(Of User)
        Get
            Return pBindable
        End Get
        Set(ByVal value As BindingList(Of User))
            pBindable = value
            If value Is Nothing Then
                Return
            End If
            For Each usr In Collection.Values
                pBindable.Add(usr)
            Next

        End Set
    End Property


    ''' <summary>
    ''' Reading a missing key throws KeyNotFoundException; assigning through it stores the value
    ''' under the key, replacing any existing user.
    ''' </summary>
    Default Public Property item(ByVal key As String) As [Object]
        Get
            Return Collection.Item(key)
        End Get
        Set(ByVal value As [Object])
            Collection.Item(key) = value
        End Set
    End Property

    ''' <summary>
    ''' Wiring happens before insertion, so the user's callbacks reach this class as soon as it is
    ''' in the collection.
    ''' </summary>
    Public Sub Add(newone As User)
        Try
            Me.BuildLog(Level.DEBUG, "==============================> adding " + newone.login, "Users")

            Me.BuildLog(Level.DEBUG, "adding DelegateStatusChanged ", "Users")
            newone.DelegateStatusChanged = New User.DlgStatusChanged(AddressOf StatusChanged)

            Me.BuildLog(Level.DEBUG, "adding DelegateCampaignChanged ", "Users")
            newone.DelegateCampaignChanged = New User.DlgCampaignChanged(AddressOf CampaignChanged)

            Me.BuildLog(Level.DEBUG, "adding DelegatePhoneRegisterd ", "Users")
            newone.DelegatePhoneRegisterd = New User.DlgPhoneRegisterd(AddressOf PhoneRegisterd)

            Me.BuildLog(Level.DEBUG, "adding user to collection... ", "Users")
            ' The TryAdd result is ignored: for a duplicate id the existing user stays, while the
            ' callbacks are still wired onto the new object and the steps below still run.
            Collection.TryAdd(newone.id, newone)
        Catch z As Exception
            Me.BuildLog(Level.ERR, z, newone.login, "Users")
        End Try
        Try
            Me.BuildLog(Level.DEBUG, "adding user to station_campaign... ", "Users")
            ' StringDictionary.Add throws for a station that is already present. The Catch then
            ' logs it, and the customer mapping, bindable entry and AgentJoin message are skipped
            ' for this user.
            station_campaign.Add(newone.station, -1)

            Me.BuildLog(Level.DEBUG, "adding user to user_customer... ", "Users")
            user_customer.Add(newone.id, newone.customer_id)


            If bindable IsNot Nothing Then
                Me.BuildLog(Level.DEBUG, "adding user to bindable... ", "Users")
                bindable.Add(newone)
            End If


            ' Followers are usually attached later by AddFollower, so this fires only for a user
            ' object that already carries followers when added.
            If DelegateRealtimeEvents IsNot Nothing AndAlso newone.Followers.Count > 0 Then
                Me.BuildLog(Level.DEBUG, "there are some followers...raising events ", "Users")
                DelegateRealtimeEvents.Invoke(New Realtime.AgentJoin(newone))
            End If

        Catch ex As Exception
            Me.BuildLog(Level.ERR, ex, newone.login, "Users")
        End Try

    End Sub

    ''' <summary>
    ''' Common base for the application events; every event identifies the station it concerns.
    ''' </summary>
    Public MustInherit Class [Event]
        Inherits EventArgs


        Public Property station As String

    End Class


    Public Class OnUserJoin
        Inherits [Event]

        Public Sub New(ByVal _user As User)
            user = _user

        End Sub

        Public Property user As User

    End Class

    Public Class OnUserLeft
        Inherits [Event]

        Public Sub New(_station As String, _customerid As String)
            station = _station
            customerid = _customerid
        End Sub

        Public Property customerid As String

    End Class

    Public Class OnStatusChanged
        Inherits [Event]

        Public Property stato As UserBase.Status

        Public Property campaignID As String

        Public Sub New(_station As String, newStatus As UserBase.Status, _campaignid As String)
            station = _station
            stato = newStatus
            campaignID = _campaignid
        End Sub

    End Class


    Public Class OnCampaignChanged
        Inherits [Event]

        Public Property Old_CampaignId As String

        Public Property Old_CampaignName As String

        Public Property New_CampaignId As String

        Public Property New_CampaignName As String

        Public Property isReady As Boolean


        Public Sub New(_station As String, _old_CampaignId As String, _old_CampaignName As String, _new_campaignid As String, _new_campaignname As String, _isReady As Boolean)
            station = _station
            Old_CampaignId = _old_CampaignId
            Old_CampaignName = _old_CampaignName
            New_CampaignId = _new_campaignid
            New_CampaignName = _new_campaignname
            isReady = _isReady
        End Sub

    End Class

    ''' <summary>
    ''' PatternDenied is stored as the same list instance the caller passed in.
    ''' </summary>
    Public Class OnPhoneRegistered
        Inherits [Event]

        Public Property login As String

        Public Property sockethandle As String

        Public Property PatternDenied As List(Of String)

        Public Property userid As String

        Public Sub New(_station As String, _login As String, _sockethandle As String, _PatternDenied As List(Of String), _userid As String)
            station = _station
            login = _login
            sockethandle = _sockethandle
            PatternDenied = _PatternDenied
            userid = _userid
        End Sub

    End Class

End Class
End Namespace
