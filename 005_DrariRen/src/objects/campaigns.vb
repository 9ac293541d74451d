' Keeps campaigns in a dictionary keyed by id, can mirror them into a BindingList for UI binding,
' and tracks which socket handles follow each campaign. Add gives each campaign callbacks back
' into this class, so integer changes and added notices flow through dispatchevent to up to three
' listener delegates, each started asynchronously with BeginInvoke. The realtime delegate fires
' only when the caller asks for realtime notification. AsyncBindableList raises list-change events
' through a synchronizing object and adds sorting by a property found through reflection.
Imports DrariRen.Realtime.Event

Namespace objects
Partial Public Class campaigns

    ''' <summary>
    ''' Keyed by campaign id, so Dictionary.Add in Add rejects a second campaign with the same id.
    ''' </summary>
    Public Collection As New System.Collections.Generic.Dictionary(Of String, campaign)


#Region "delegates"
    ''' <summary>
    ''' Receives every change that dispatchevent passes on.
    ''' </summary>
    Public Property DelegateEvents As DlgEvents
    ''' <summary>
    ''' Receives every dispatched change and also the OnCampaignAdded args raised by CampaignAdded.
    ''' </summary>
    Public Property DelegateFormsEvents As DlgEvents
    ''' <summary>
    ''' Receives a change only when dispatchevent is called with ntfyrealtime set.
    ''' </summary>
    Public Property DelegateRealtimeEvents As DlgEvents
#End Region


#Region "manager followers"
    ''' <summary>
    ''' Subscribes one socket handle to each listed campaign. A Nothing array does nothing, and
    ''' unknown ids are skipped because item returns Nothing for them.
    ''' </summary>
    Public Sub AddFollower(CampaignIDS() As String, SocketHandle As String)
        If CampaignIDS Is Nothing Then Exit Sub

        Dim pCampaign As campaign

        For Each campaignID As String In CampaignIDS
            pCampaign = Me.item(campaignID)
            If pCampaign Is Nothing Then

            Else
                Call pCampaign.Followers.Add(SocketHandle)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Unsubscribes the handle from all campaigns at once, whether or not it was following each
    ''' one.
    ''' </summary>
    Public Sub RemoveFollower(SocketHandle As String)
        For Each pCampaign As campaign In Collection.Values
            Call pCampaign.Followers.Remove(SocketHandle)
        Next
    End Sub
#End Region

#Region "Eventi"

#Region "campaign updated"

    ''' <summary>
    ''' Also handed to each campaign by Add. The order is: OnCampaignAdded to forms, then a
    ''' CAMPAIGN_JOIN change with id and name that is always flagged for realtime, then the external
    ''' DelegateCampaignAdded hook.
    ''' </summary>
    Private Sub CampaignAdded(_campaign As campaign)
        If DelegateFormsEvents IsNot Nothing Then DelegateFormsEvents.BeginInvoke(Me, New OnCampaignAdded(_campaign), Nothing, Nothing)

        Me.dispatchevent(New Realtime.ChangedValue(_campaign.id, _campaign.name, Realtime.Event.CAMPAIGN_JOIN), True)

        If DelegateCampaignAdded IsNot Nothing Then DelegateCampaignAdded.BeginInvoke(_campaign, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Callback given to each campaign for integer changes. The ChangedValue is built only when
    ''' some listener could receive it; otherwise pChange stays Nothing and dispatchevent returns at
    ''' once.
    ''' </summary>
    Private Sub DelegateIntChanged(campaignid As String, newValue As Integer, ntfyrealtime As Boolean, [event] As Realtime.Event)
        Dim pChange As Realtime.ChangedValue = Nothing

        If DelegateFormsEvents IsNot Nothing OrElse ntfyrealtime OrElse DelegateEvents IsNot Nothing Then
            pChange = New Realtime.ChangedValue(campaignid, newValue, [event])
        End If

        Me.dispatchevent(pChange, ntfyrealtime)
    End Sub

    ''' <summary>
    ''' BeginInvoke starts each listener asynchronously, so listeners may run after this returns and
    ''' in no set order.
    ''' </summary>
    Private Sub dispatchevent([event] As Realtime.ChangedValue, ntfyrealtime As Boolean)
        If [event] Is Nothing Then Exit Sub

        If DelegateFormsEvents IsNot Nothing Then DelegateFormsEvents.BeginInvoke(Me, [event], Nothing, Nothing)
        If DelegateEvents IsNot Nothing Then DelegateEvents.BeginInvoke(Me, [event], Nothing, Nothing)
        If ntfyrealtime AndAlso DelegateRealtimeEvents IsNot Nothing Then DelegateRealtimeEvents.BeginInvoke(Me, [event], Nothing, Nothing)
    End Sub

#End Region


    ''' <summary>
    ''' External hook that CampaignAdded calls last, with the campaign that was added.
    ''' </summary>
    Public Property DelegateCampaignAdded As DlgCampaignAdded

    Public Sub Add(newone As campaign)
        ' Callbacks are wired before insertion and cleared again for a campaign rejected as a
        ' duplicate or for a missing id.
        newone.DelegateIntChanged = AddressOf DelegateIntChanged
        newone.DelegateCampaignAdded = AddressOf CampaignAdded

        Dim hasError As Boolean = False

        Try
            ' Dictionary.Add throws for an id already present or a Nothing id, and the Catch
            ' swallows either case.
            Collection.Add(newone.id, newone)
        Catch ex As Exception
            newone.DelegateIntChanged = Nothing
            newone.DelegateCampaignAdded = Nothing
            newone = Nothing
            hasError = True
        End Try

        ' The bindable mirror and the added notices happen only for an accepted campaign, and only
        ' while a bindable list is set; without one, the campaign is stored without notice.
        If bindable IsNot Nothing AndAlso Not hasError Then
            bindable.Add(newone)
            CampaignAdded(newone)
        End If

    End Sub

    ''' <summary>
    ''' The id must exist: item returns Nothing for an unknown id, and the next line then throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub remove(_id As String)
        Dim pCampaign As campaign

        pCampaign = Me.item(_id)
        ' Only the added callback is cleared before the campaign leaves the dictionary.
        pCampaign.DelegateCampaignAdded = Nothing
        Collection.Remove(_id)

        If bindable IsNot Nothing Then bindable.Remove(pCampaign)

        ' Dispose runs only after both the dictionary and the bindable list have let go of the
        ' campaign.
        pCampaign.Dispose()
        pCampaign = Nothing
    End Sub

#End Region


#Region "bindable"
    ''' <summary>
    ''' The getter returns Nothing for a Nothing or unknown key instead of throwing. The setter
    ''' writes straight into the dictionary, bypassing Add's callback wiring and the bindable list.
    ''' </summary>
    Default Public Property item(key As String) As campaign

        Get
            If key Is Nothing Then Return Nothing
            If Collection.ContainsKey(key) Then Return Collection(key)

            Return Nothing
        End Get

        Set(value As campaign)
            Collection(key) = value
        End Set
    End Property

    ''' <summary>
    ''' BindingList whose ListChanged events are raised through an ISynchronizeInvoke, such as a
    ''' form, so bound controls see changes on their own thread. With no sync object, events fire on
    ''' the calling thread.
    ''' </summary>
    Public Class AsyncBindableList(Of T)
        Inherits System.ComponentModel.BindingList(Of T)
        Implements IDisposable

        Private _SyncObject As System.ComponentModel.ISynchronizeInvoke
        Private _FireEventAction As Action(Of System.ComponentModel.ListChangedEventArgs)
        Public Sub New(syncObject As ComponentModel.ISynchronizeInvoke)
            _SyncObject = syncObject
            ' The delegate is built once here so that OnListChanged does not create one per event.
            _FireEventAction = AddressOf FireEvent
        End Sub
        Private Sub FireEvent(args As System.ComponentModel.ListChangedEventArgs)
            MyBase.OnListChanged(args)
        End Sub
        Protected Overrides Sub OnListChanged(args As System.ComponentModel.ListChangedEventArgs)
            If _SyncObject Is Nothing Then
                FireEvent(args)
            Else
                ' Invoke blocks until the sync object's thread has raised the event, so a list
                ' change made on a worker thread waits for that thread.
                _SyncObject.Invoke(_FireEventAction, New Object() {args})
            End If
        End Sub

#Region "sort elements"
        Private _IsSorted As Boolean
        Private _SortDirection As System.ComponentModel.ListSortDirection
        Private _SortProperty As System.ComponentModel.PropertyDescriptor

        ''' <summary>
        ''' Comparer that reads the named property from both items by reflection and hands the
        ''' values to Comparer.Default, swapping the arguments for descending order.
        ''' </summary>
        Private Class PCompare(Of T1)
            Implements System.Collections.Generic.IComparer(Of T1)
            Private _PropInfo As System.Reflection.PropertyInfo
            Private _SortDir As System.ComponentModel.ListSortDirection
            Private Property PropInfo() As System.Reflection.PropertyInfo
                Get
                    Return _PropInfo
                End Get
                Set(ByVal value As System.Reflection.PropertyInfo)
                    _PropInfo = value
                End Set
            End Property
            Private Property SortDir() As System.ComponentModel.ListSortDirection
                Get
                    Return _SortDir
                End Get
                Set(ByVal value As System.ComponentModel.ListSortDirection)
                    _SortDir = value
                End Set
            End Property
            Friend Sub New(ByVal SortProperty As String, _
                ByVal SortDirection As System.ComponentModel.ListSortDirection)
                PropInfo = GetType(T1).GetProperty(SortProperty)
                SortDir = SortDirection
            End Sub
            Friend Function Compare(ByVal x As T1, ByVal y As T1) As Integer
                ' With property values 3 and 5, ascending compares 3 with 5 and gets a negative
                ' result, so 3 goes first. Descending compares 5 with 3 and gets a positive
                ' result, so 5 goes first.
                If SortDir = System.ComponentModel.ListSortDirection.Ascending Then
                    Return System.Collections.Comparer.Default.Compare( _
                      PropInfo.GetValue(x, Nothing), _
                      PropInfo.GetValue(y, Nothing))
                Else
                    Return System.Collections.Comparer.Default.Compare( _
                      PropInfo.GetValue(y, Nothing), _
                      PropInfo.GetValue(x, Nothing))
                End If
            End Function
            Private Function IComparer_Compare(ByVal x As T1, ByVal y As T1) _
                As Integer Implements System.Collections.Generic.IComparer(Of T1).Compare
                Return Compare(x, y)
            End Function
        End Class
        Private Property IsSorted() As Boolean
            Get
                Return _IsSorted
            End Get
            Set(ByVal value As Boolean)
                _IsSorted = value
            End Set
        End Property
        Private Property SortDirection() As System.ComponentModel.ListSortDirection
            Get
                Return _SortDirection
            End Get
            Set(ByVal value As System.ComponentModel.ListSortDirection)
                _SortDirection = value
            End Set
        End Property
        Private Property SortProperty() As System.ComponentModel.PropertyDescriptor
            Get
                Return _SortProperty
            End Get
            Set(ByVal value As System.ComponentModel.PropertyDescriptor)
                _SortProperty = value
            End Set
        End Property
        Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
            Get
                Return True
            End Get
        End Property
        Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
            Get
                Return _SortDirection
            End Get
        End Property
        Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
            Get
                Return _SortProperty
            End Get
        End Property
        Protected Overrides Sub ApplySortCore(ByVal PDsc As System.ComponentModel.PropertyDescriptor, _
            ByVal Direction As System.ComponentModel.ListSortDirection)
            ' Items is the list that BindingList wraps. Sorting happens only when it is a List(Of
            ' T); otherwise the list is just marked unsorted.
            Dim lst As System.Collections.Generic.List(Of T) = TryCast(Me.Items, System.Collections.Generic.List(Of T))
            If lst Is Nothing Then
                IsSorted = False
            Else
                ' Only the descriptor's name is used; the comparer looks the property up again on
                ' T.
                Dim pc As New PCompare(Of T)(PDsc.Name, Direction)
                lst.Sort(pc)
                IsSorted = True
                SortDirection = Direction
                SortProperty = PDsc
            End If
            ' A Reset change makes bound controls reread the whole list, and it is raised even
            ' when no sort took place.
            OnListChanged(New ComponentModel.ListChangedEventArgs(ComponentModel.ListChangedType.Reset, -1))
        End Sub
        Protected Overrides ReadOnly Property IsSortedCore() As Boolean
            Get
                Return _IsSorted
            End Get
        End Property
        ''' <summary>
        ''' Only clears the flag; the items keep their sorted order.
        ''' </summary>
        Protected Overrides Sub RemoveSortCore()
            _IsSorted = False
        End Sub
#End Region

#Region "IDisposable Support"
        Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only drops the sync object and the cached delegate. Afterwards OnListChanged sees a
            ' Nothing sync object and raises events directly on the caller's thread.
            If Not Me.disposedValue Then
                If disposing Then
                    _FireEventAction = Nothing
                    _SyncObject = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' Visual Basic aggiunge questo codice per implementare in modo corretto il modello Disposable.
        Sub Dispose() Implements IDisposable.Dispose
            ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(disposing As Boolean).
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Private pBindable As System.ComponentModel.BindingList(Of campaign)

    ''' <summary>
    ''' Assigning a list appends every stored campaign to it without clearing it first. Assigning
    ''' Nothing disconnects the mirror, and Add and remove then change only the dictionary.
    ''' </summary>
    Public Property bindable As System.ComponentModel.BindingList(Of campaign)
        Get
            Return pBindable
        End Get
        Set(value As System.ComponentModel.BindingList(Of campaign))
            pBindable = value
            If value Is Nothing Then Exit Property

            For Each pCampaign As campaign In Collection.Values
                pBindable.Add(pCampaign)
            Next
        End Set
    End Property

#End Region

End Class
End Namespace
