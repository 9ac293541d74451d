' Phone keypad form: the keypad buttons, key presses and the text box build a number in TextBox1,
' and while Vars.Status is Talking each digit is also raised as a Dtmf event. Enter or the call
' button raises Dial, or, during a call or dialing, sets Vars.hangrequest and calls mSocket.Hang.
' The pause and record buttons toggle through mSocket according to Vars.callparked and
' Vars.callrecording. Other threads reach the form through the Cross methods, which use
' BeginInvoke to queue privUpdateStatus, SetRecord or SetCallPark on the UI thread; those set the
' Vars flags and button states and start or stop the blink timers.
Imports System.Text.RegularExpressions
Imports DrariRen
Imports DrariRen.objects
Public Class phone
    Public Event Dial(ByVal number As String)
    Public Event Hang()
    Public Event Park()
    Public Event Unpark()
    Public Event Record()
    Public Event Dtmf(ByVal number As String)
    ''' <summary>
    ''' Each delegate is built once with the form and reused as the BeginInvoke target on every
    ''' cross-thread call.
    ''' </summary>
    Private PtrdelegateCrossupdateStatus As New delegateUpdateStatus(AddressOf privUpdateStatus)
    ''' <summary>
    ''' Phase flag shared by both blink timers; each tick flips it and picks one of two button
    ''' images.
    ''' </summary>
    Private blink As Boolean = False
    Private Delegate Sub delegateUpdateStatus()
    Private PtrdelegateSetRecord As New delegateSetBool(AddressOf SetRecord)
    Private PtrdelegateSetcallParked As New delegateSetBool(AddressOf SetCallPark)
    Private Delegate Sub delegateSetBool(ByVal value As Boolean)
    ''' <summary>
    ''' Digits typed while a keypad button has focus are appended to the number; any other key is
    ''' marked handled so the button ignores it.
    ''' </summary>
    Private Sub numbers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Button9.KeyPress, Button8.KeyPress, Button7.KeyPress, Button6.KeyPress, Button5.KeyPress, Button4.KeyPress, Button3.KeyPress, Button2.KeyPress, Button12.KeyPress, Button10.KeyPress, Button1.KeyPress
        ' The char is turned into a one-character string, so the pattern matches exactly one
        ' digit.
        If Regex.IsMatch(e.KeyChar, "^\d$") Then
            TextBox1.Text &= e.KeyChar
            If Vars.Status = UserBase.Status.Talking Then
                RaiseEvent Dtmf(e.KeyChar)
            End If
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Each button's Tag holds the text it appends, read late-bound through sender; during a call
    ''' the same text is sent as DTMF.
    ''' </summary>
    Private Sub numbers_click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click, Button8.Click, Button7.Click, Button6.Click, Button5.Click, Button4.Click, Button3.Click, Button2.Click, Button12.Click, Button11.Click, Button10.Click, Button1.Click
        TextBox1.Text += sender.tag
        If Vars.Status = UserBase.Status.Talking Then
            RaiseEvent Dtmf(sender.tag)
        End If
    End Sub
    ''' <summary>
    ''' Enter and Backspace are caught here, before the focused control handles them, so they work
    ''' whichever keypad button has focus.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                ' Enter while dialing acts as hang-up; otherwise, outside a call and with a
                ' non-empty number, it starts dialing.
                If Vars.Status = UserBase.Status.Dialing Then
                    Vars.hangrequest = True
                    mSocket.Hang()
                    Return True
                ElseIf Not Vars.Status = UserBase.Status.Talking AndAlso TextBox1.Text <> "" Then
                    ' Status is set and the buttons are refreshed before Dial is raised.
                    Vars.Status = objects.UserBase.Status.Dialing
                    PrivUpdateStatus()
                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.Dialing)
                    bthang.Image = My.Resources.visualivr_hangup321
                    If Not Vars.Status = objects.UserBase.Status.Dialing Then bthang.Enabled = False
                    RaiseEvent Dial(TextBox1.Text)
                    Return True
                End If
            Case Keys.Back
                If TextBox1.Text <> "" Then
                    ' Drops the last character: for "123", Mid from position 1 with length 2 gives
                    ' "12".
                    TextBox1.Text = Mid(TextBox1.Text, 1, Len(TextBox1.Text) - 1)
                End If

                ' Backspace is consumed even when the number is already empty.
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Lets digits and Backspace (character code 8, equal to Keys.Back) into the text box and
        ' blocks everything else.
        If Not Regex.IsMatch(e.KeyChar, "^\d$") AndAlso Not Asc(e.KeyChar) = Keys.Back Then
            e.Handled = True

        End If
        ' On this path Dial is raised without changing Vars.Status or calling privUpdateStatus.
        If Asc(e.KeyChar) = Keys.Enter AndAlso TextBox1.Text <> "" Then
            Vars.mainform.CrossSetStatus(objects.UserBase.Status.Dialing)
            bthang.Image = My.Resources.visualivr_hangup321
            If Not Vars.Status = objects.UserBase.Status.Dialing Then bthang.Enabled = False
            RaiseEvent Dial(TextBox1.Text)
        Else
            If Vars.Status = UserBase.Status.Talking AndAlso Regex.IsMatch(e.KeyChar, "^\d$") Then
                RaiseEvent Dtmf(e.KeyChar)
            End If
        End If
    End Sub

    Private Sub bthang_Click(sender As Object, e As EventArgs) Handles bthang.Click
        ' During a call or dialing the button hangs up; otherwise it dials the current text.
        If Vars.Status = UserBase.Status.Talking OrElse Vars.Status = UserBase.Status.Dialing Then
            Vars.hangrequest = True
            mSocket.Hang()
        Else
            Vars.Status = objects.UserBase.Status.Dialing
            PrivUpdateStatus()
            Vars.mainform.CrossSetStatus(objects.UserBase.Status.Dialing)
            bthang.Image = My.Resources.visualivr_hangup321
            If Not Vars.Status = objects.UserBase.Status.Dialing Then bthang.Enabled = False
            RaiseEvent Dial(TextBox1.Text)
        End If
    End Sub

    Private Sub phone_Load(sender As Object, e As EventArgs) Handles Me.Load
        privUpdateStatus()
    End Sub

    ''' <summary>
    ''' Talking enables hang, pause and record; Dialing enables only hang; any other status shows
    ''' the call image, enables it only when there is a number, and resets the record and pause
    ''' images.
    ''' </summary>
    Private Sub privUpdateStatus()
        If Vars.Status = UserBase.Status.Talking Then
            bthang.Enabled = True
            bthang.Image = My.Resources.visualivr_hangup321
            btpause.Enabled = True
            btrec.Enabled = True
        ElseIf Vars.Status = UserBase.Status.Dialing Then
            bthang.Enabled = True
            bthang.Image = My.Resources.visualivr_hangup321
            btpause.Enabled = False
            btrec.Enabled = False
        Else 'idle
            bthang.Image = My.Resources.call32
            bthang.Enabled = Not TextBox1.Text = ""
            btrec.Image = My.Resources.record32
            btpause.Image = My.Resources.pausa_chiamata1
            btpause.Enabled = False
            btrec.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Can be called from any thread: BeginInvoke queues the refresh on the UI thread and returns
    ''' at once, and any exception it throws, such as when the window handle does not exist yet, is
    ''' discarded.
    ''' </summary>
    Public Sub CrosssUpdateStatus()

        Try
            Me.BeginInvoke(PtrdelegateCrossupdateStatus)

        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetRecord(ByVal recording As Boolean)
        If recording Then
            Vars.callrecording = True
            btpause.Enabled = False
            tmrRecBlink.Enabled = True
            tmrRecBlink.Start()

        Else
            Vars.callrecording = False
            btpause.Enabled = True
            tmrRecBlink.Enabled = False
            tmrRecBlink.Stop()
            btrec.Image = My.Resources.record32
        End If
    End Sub
    ''' <summary>
    ''' The flag is boxed into the argument array that BeginInvoke passes to SetRecord; unlike
    ''' CrosssUpdateStatus, exceptions here reach the caller.
    ''' </summary>
    Public Sub CrossSetRecord(ByVal recording As Boolean)

        Dim args(0) As Object
        args(0) = recording

        Me.BeginInvoke(PtrdelegateSetRecord, args)

    End Sub
    ''' <summary>
    ''' Parking disables record and starts the pause blink; unparking restores record and the steady
    ''' pause image, so pause and record exclude each other.
    ''' </summary>
    Private Sub SetCallPark(ByVal isparked As Boolean)
        If isparked Then
            btrec.Enabled = False
            Vars.callparked = True
            tmrParkBlink.Enabled = True
            tmrParkBlink.Start()

        Else
            btrec.Enabled = True
            Vars.callparked = False
            tmrParkBlink.Enabled = False
            tmrParkBlink.Stop()
            btpause.Image = My.Resources.pausa_chiamata1
        End If
    End Sub
    Public Sub CrossSetpark(ByVal isparked As Boolean)

        Dim args(0) As Object
        args(0) = isparked

        Me.BeginInvoke(PtrdelegateSetcallParked, args)

    End Sub

    ''' <summary>
    ''' Toggles according to Vars.callparked, which SetCallPark sets; this handler does not change
    ''' it.
    ''' </summary>
    Private Sub btPause_Click(sender As Object, e As EventArgs) Handles btpause.Click
        If Vars.callparked Then
            mSocket.unparkCall()
        Else
            mSocket.parkCall()
        End If
    End Sub

    ''' <summary>
    ''' Toggles according to Vars.callrecording, which SetRecord sets; this handler does not change
    ''' it.
    ''' </summary>
    Private Sub btRec_Click(sender As Object, e As EventArgs) Handles btrec.Click
        If Vars.callrecording Then
            mSocket.StopRecCall()
        Else
            mSocket.RecordCall()
        End If
    End Sub

    ''' <summary>
    ''' Each tick flips blink and swaps the record image between its two forms.
    ''' </summary>
    Private Sub tmrRecBlink_Tick(sender As Object, e As EventArgs) Handles tmrRecBlink.Tick
        If blink Then
            btrec.Image = My.Resources.record32
            blink = False
        Else
            blink = True
            btrec.Image = My.Resources.recordH32
        End If
    End Sub

    Private Sub tmrParkBlink_Tick(sender As Object, e As EventArgs) Handles tmrParkBlink.Tick
        If blink Then
            blink = False
            btpause.Image = My.Resources.pausa_chiamata1
        Else
            blink = True
            btpause.Image = My.Resources.pausa_chiamata2
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' An empty number leaves nothing to dial, but a call or a dialing still has its hang-up.
        bthang.Enabled = Not TextBox1.Text = "" OrElse Vars.Status = UserBase.Status.Talking OrElse Vars.Status = UserBase.Status.Dialing
    End Sub
End Class
