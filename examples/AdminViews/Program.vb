Imports System.Xml
Imports DrariRen.ACD
Imports DrariRen.data
Imports DrariRen.monitoring
Imports DrariRen.objects
Imports DrariRen.objects.forms

''' <summary>
''' Example host of the DrariRen admin views. It builds what a call-centre server holds (pools of
''' stations and trunks, users, campaigns, data providers, alarms), connects the ACD interface to the
''' Asterisk stand-in (stubs/AmiServer, 127.0.0.1:5038), places one call on the trunk, wires the views'
''' delegates and events to those objects and opens the views. Closing the users view ends it.
''' </summary>
Module Program
    Private ReadOnly acd As New [interface] With {.hostname = "127.0.0.1", .username = "drariren", .password = "drariren",
                                                  .zombiecontext = "zombies", .interfaceid = 1}
    Private ReadOnly stations As New stations, trunks As New Trunks
    Private ReadOnly alarms As New alarmsMgr With {.Dock = DockStyle.Fill}

    Sub Main()
        Dim columns As New XmlDocument
        columns.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "columns.xml"))
        Dim cols = Function(view As String) columns.DocumentElement(view).ChildNodes

        Dim alarmsView As New Form With {.Text = "Allarmi", .Width = 900, .Height = 200}
        alarmsView.Controls.Add(alarms)
        alarmsView.Show()

        ' Each view makes its list when it loads, so it is shown before the objects go in.
        Dim stationsView As New frmLines(ChannelType.Station, cols("lines")) With {.Text = "Postazioni"}
        Dim trunksView As New frmLines(ChannelType.Trunk, cols("lines")) With {.Text = "Linee"}
        stationsView.Show()
        trunksView.Show()
        For Each nr In {"101", "102", "103"}
            AddLine(stations, stationsView, New station With {.id = nr})
        Next
        AddLine(trunks, trunksView, New trunk With {.id = "1", .serverid = "1"})
        stationsView.DelegateHang = Sub(interfaceid, channelid) acd.Hang(channelid)
        trunksView.DelegateHang = stationsView.DelegateHang
        stationsView.DelegateRemove = Sub(nr)
                                          stationsView.list.Remove(stations(nr))
                                          stations.Collection.Remove(nr)
                                      End Sub

        Dim usersView As New frmUsers(cols("users"))
        usersView.Show()
        Dim users As New users With {.bindable = usersView.list}
        users.Add(New User With {.id = "1", .login = "anna", .station = "101", .customer_id = "7", .customer_name = "Acme", .stato = UserBase.Status.ready_auto})
        users.Add(New User With {.id = "2", .login = "bruno", .station = "102", .customer_id = "7", .customer_name = "Acme", .stato = UserBase.Status.TALKING})
        users.Add(New User With {.id = "3", .login = "carla", .station = "103", .customer_id = "8", .customer_name = "Beta", .stato = UserBase.Status.notready_pause})
        usersView.DelegateLogout = Sub(u) users.Remove(u)
        usersView.DelegatePrune = Sub(u) acd.Prune(u.station)
        usersView.DelegateMessage = Sub(m, receivers) Console.WriteLine("message (" & m.mode.ToString() & ") to " &
                                                                        String.Join(", ", receivers.Select(Function(u) u.login)) & ": " & m.text)

        Dim campaignsView As New frmCampaigns(cols("campaigns"), DrariRen.mix.constants.apps.om_accounts)
        campaignsView.Show()
        campaignsView.list.Add(New campaign With {.id = "1", .name = "Primavera", .enabled = True, .isopen = True, .boost = "1", .PercCalls = "100", .Users = New List(Of String) From {"1", "2"}})
        campaignsView.list.Add(New campaign With {.id = "2", .name = "Estate", .boost = "1", .PercCalls = "100"})
        AddHandler campaignsView.ResetRequested, Sub(id) Console.WriteLine("campaign " & id & " reset")
        AddHandler campaignsView.ForceCalculateStat, Sub(id) Console.WriteLine("campaign " & id & ": statistics to recalculate")
        AddHandler campaignsView.createListLoaderThread, Sub(id) Console.WriteLine("campaign " & id & ": new list loader")

        Dim providersView As New frmDataproviders(cols("providers"))
        providersView.Show()
        providersView.list.Add(New provider With {.id = "crm", .state = provider.status.CONNECTED})
        providersView.list.Add(New provider With {.id = "liste", .state = provider.status.PAUSED})
        AddHandler providersView.OnRestartRequested, Sub(p) p.state = provider.status.CONNECTED

        ' One call out on the trunk through a zombie channel, so the trunks view has a call to hang up.
        Dim zombie As New Zombie With {.id = "z1", .JoinedChannelNR = "1"}
        zombie.EventHandler = Sub(sender, e)
                                  If TypeOf e Is events.ZombieJoinEvent Then trunks("1").state = line.status.CONNECTED
                              End Sub
        acd.DelegateGetZombie = Function(nr) If(nr = zombie.id, zombie, Nothing)
        acd.DelegateGetZombieByChannelId = Function(serverid, channelid) Nothing
        acd.DelegateGetStationByNumber = AddressOf stations.GetByNumber
        acd.DelegateGetTrunkByNumber = AddressOf trunks.GetByNumber
        acd.DelegateGetTrunkByChannelId = AddressOf trunks.GetByChannelID
        Try
            If Not acd.login() Then Throw New Exception("login refused")
            acd.Dial("0612345", zombie.id, "outbound")
        Catch ex As Exception
            alarms.add(New alarm With {.level = 2, .owner = "acd", .id = "1", .type = "login", .info = ex.Message})
        End Try

        Application.Run(usersView)
        If acd.connected Then acd.logout()
    End Sub

    ''' <summary>
    ''' Puts a line in its pool and its view. A hangup the ACD reports frees the line and is listed
    ''' as an alarm.
    ''' </summary>
    Private Sub AddLine(pool As lines, view As frmLines, l As line)
        l.eventdispatcher.state = True
        l.eventdispatcher.channelid = True
        l.EventHandler = Sub(sender, e)
                             Dim hangup = TryCast(e, events.HangUpEvent)
                             If hangup Is Nothing Then Return
                             pool.reset(l.id)
                             alarms.add(New alarm With {.level = 0, .owner = "lines", .id = l.id, .type = "hangup", .info = hangup.callResult.ToString()})
                         End Sub
        pool.Add(l)
        view.list.Add(l)
    End Sub
End Module
