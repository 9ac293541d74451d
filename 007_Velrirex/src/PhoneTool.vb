Imports DrariRen.objects

''' <summary>
''' Call bar shown beside the contact form: dial the contact's selected number, hang up, park and
''' record. It keeps its position in the settings.
''' </summary>
Public Class PhoneTool
    Private Delegate Sub delegateUpdateStatus()
    Private Delegate Sub delegateSetBool(ByVal value As Boolean)

    Private Sub me_Move(sender As Object, e As EventArgs) Handles Me.Move
        My.Settings.phoneToolx = Me.Location.X
        My.Settings.phoneTooly = Me.Location.Y
    End Sub

    Private Sub UpdateStatus()
        Dim incall As Boolean = Vars.Status = UserBase.Status.TALKING OrElse Vars.Status = UserBase.Status.Dialing
        btDial.Enabled = Not incall
        btHang.Enabled = incall
        btPark.Enabled = Vars.Status = UserBase.Status.TALKING AndAlso Not Vars.callrecording
        btRec.Enabled = Vars.Status = UserBase.Status.TALKING AndAlso Not Vars.callparked
    End Sub

    Public Sub CrosssUpdateStatus()
        Try
            Me.BeginInvoke(New delegateUpdateStatus(AddressOf UpdateStatus))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetPark(ByVal isparked As Boolean)
        Vars.callparked = isparked
        btPark.Text = If(isparked, "Riprendi", "Attesa")
        UpdateStatus()
    End Sub

    Public Sub CrossSetpark(ByVal isparked As Boolean)
        Me.BeginInvoke(New delegateSetBool(AddressOf SetPark), isparked)
    End Sub

    Private Sub SetRecord(ByVal recording As Boolean)
        Vars.callrecording = recording
        btRec.Text = If(recording, "Stop", "Reg")
        UpdateStatus()
    End Sub

    Public Sub CrossSetRecord(ByVal recording As Boolean)
        Me.BeginInvoke(New delegateSetBool(AddressOf SetRecord), recording)
    End Sub

    Private Sub PhoneTool_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateStatus()
    End Sub

    Private Sub btDial_Click(sender As Object, e As EventArgs) Handles btDial.Click
        If Vars.frmContact IsNot Nothing Then Vars.frmContact.CmainBuilder1.CrossDial()
    End Sub

    Private Sub btHang_Click(sender As Object, e As EventArgs) Handles btHang.Click
        Vars.hangrequest = True
        mSocket.Hang()
    End Sub

    Private Sub btPark_Click(sender As Object, e As EventArgs) Handles btPark.Click
        If Vars.callparked Then
            mSocket.unparkCall()
        Else
            mSocket.parkCall()
        End If
    End Sub

    Private Sub btRec_Click(sender As Object, e As EventArgs) Handles btRec.Click
        If Vars.callrecording Then
            mSocket.StopRecCall()
        Else
            mSocket.RecordCall()
        End If
    End Sub
End Class
