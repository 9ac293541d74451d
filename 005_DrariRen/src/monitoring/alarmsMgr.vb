' Keeps a list of raised alarms and shows each one as a row in alarmsList, using the composite tag
' owner@id to match rows back to alarms. add and remove lock the list and queue UI work through
' BeginInvoke, so rows appear or vanish asynchronously after those calls return. The two menu
' handlers run on the UI thread and change the ListView directly. With Option Strict Off, the Tag
' comparison and the Mid and InStr calls on Tag are late-bound string operations.
Option Strict Off

Imports DrariRen.objects


Namespace monitoring
''' <summary>
''' Keeps alarms in alarmDict and mirrors them in alarmsList. alarmDict is changed under its own lock
''' and list changes are marshalled to the UI thread, so that add and remove can be called from
''' background threads.
''' </summary>
Public Class alarmsMgr

    ''' <summary>
    ''' Every read and write locks on this list instance itself, so it must never be replaced by
    ''' another object while in use.
    ''' </summary>
    Public alarmDict As List(Of alarm) = New List(Of alarm)
    Dim PtrdelegateAddItem As delegateAddItem = New delegateAddItem(AddressOf AddItem)
    Dim PtrdelegateRemoveItem As delegateRemoveItemByTag = New delegateRemoveItemByTag(AddressOf RemoveByTag)

    Public Sub add(ByVal alarm As alarm)

        SyncLock alarmDict
            alarmDict.Add(alarm)
        End SyncLock
        ' The alarm level is the image index: 0 is the green flag, 1 yellow and 2 red in
        ' flagImages.
        Dim item As New ListViewItem(alarm.time.ToString, alarm.level)
        With item
            ' owner@id is the only link between a row and its alarm; remove and the delete menu
            ' rebuild this exact string to find the row again.
            .Tag = alarm.owner & "@" & alarm.id
            .SubItems.Add(alarm.level.ToString)
            .SubItems.Add(alarm.owner)
            .SubItems.Add(alarm.id)
            .SubItems.Add(alarm.type.ToString)
            .SubItems.Add(alarm.info)
        End With

        CrossThreadAddItem(item)

    End Sub

    Public Sub remove(ByVal owner As String, ByVal id As String)
        SyncLock alarmDict
            ' Loops until no match remains, so alarms with duplicate owner and id are all dropped.
            ' One UI removal is queued per duplicate, and each RemoveByTag call deletes just one
            ' row, which keeps the row count in step with the list.
            While 1
                Dim q As alarm = Aggregate el In alarmDict Where el.id = id And el.owner = owner Into FirstOrDefault
                If Not q Is Nothing Then
                    CrossThreadRemoveByTag(owner & "@" & id)
                    alarmDict.Remove(q)
                Else
                    Exit While
                End If
            End While
        End SyncLock
    End Sub

    Private Sub CrossThreadAddItem(ByVal item As ListViewItem)
        Dim args(0) As Object
        args(0) = item
        alarmsList.BeginInvoke(PtrdelegateAddItem, args)
    End Sub

    Private Sub AddItem(ByVal item As ListViewItem)
        alarmsList.Items.Add(item)
    End Sub

    Private Sub CrossThreadRemoveByTag(ByVal tag As String)
        Dim args(0) As Object
        args(0) = tag
        alarmsList.BeginInvoke(PtrdelegateRemoveItem, args)
    End Sub

    Private Sub RemoveByTag(ByVal tag As String)
        For Each item As ListViewItem In alarmsList.Items
            If item.Tag = tag Then
                alarmsList.Items.Remove(item)
                ' Leaving right after Remove stops the For Each from continuing over the
                ' collection it has just changed.
                Exit Sub
            End If
        Next
    End Sub

    Private Sub EliminaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaToolStripMenuItem.Click
        If Not alarmsList.SelectedItems Is Nothing AndAlso alarmsList.SelectedItems.Count > 0 Then
            SyncLock alarmDict
                ' Splits the tag at the first @: for pbx1@42, InStr gives 5, owner is Mid(tag,1,4)
                ' = pbx1 and id is Mid(tag,6) = 42. Only the first matching alarm is removed here.
                Dim q As alarm = Aggregate el In alarmDict Where el.id = Mid(alarmsList.SelectedItems.Item(0).Tag, InStr(alarmsList.SelectedItems.Item(0).Tag, "@") + 1) And el.owner = Mid(alarmsList.SelectedItems.Item(0).Tag, 1, InStr(alarmsList.SelectedItems.Item(0).Tag, "@") - 1) Into FirstOrDefault
                If Not q Is Nothing Then
                    alarmDict.Remove(q)
                End If
            End SyncLock
            alarmsList.Items.Remove(alarmsList.SelectedItems.Item(0))
        End If
    End Sub

    Private Sub EliminaTuttiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaTuttiToolStripMenuItem.Click
        alarmsList.Items.Clear()
        SyncLock alarmDict
            alarmDict.Clear()
        End SyncLock
    End Sub

    Private Delegate Sub _add()
    Private Delegate Sub delegateAddItem(ByVal item As ListViewItem)
    Private Delegate Sub delegateRemoveItemByTag(ByVal tag As String)

End Class
End Namespace
