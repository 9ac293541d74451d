' Runs a borderless launcher window that is dragged by its title bar, labels and logo. A timer
' downloads a version text file from a remote path using stored credentials. When the stored
' version appears after the file's first character, the timer replaces the stored version with the
' whole downloaded text.
Imports System.IO
Imports System.Net

Public Class Form1
    #Region "Control Movement"
    Public Declare Function ReleaseCapture Lib "user32" () As Boolean
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Sub titleBar_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles titleBar.MouseDown
        ReleaseCapture()
        ' Releasing capture and sending WM_NCLBUTTONDOWN (&HA1) with HTCAPTION (2) lets Windows
        ' move the form as if its caption were being dragged.
        SendMessage(Me.Handle, &HA1, 2, 0)
    End Sub
    
    ''' <summary>
    ''' The labels and logo start the same window drag. The exit image does not, so its Click closes the window.
    ''' </summary>
    Private Sub control_MouseDown(sender As Object, e As MouseEventArgs) Handles picLogo.MouseDown, labelVersion.MouseDown, Label1.MouseDown
        ReleaseCapture()
        SendMessage(Me.Handle, &HA1, 2, 0)
    End Sub
    #End Region

    ''' <summary>
    ''' Later ticks search for whatever text the timer last stored here.
    ''' </summary>
    Dim Version As String = My.Resources.version
    Dim RemotePath As String = My.Resources.version_remotepath

    'Regelmatig controleren of de versie.txt op FTP veranderd is.
    Private Sub NewCheckTimer_Tick(sender As Object, e As EventArgs) Handles NewCheckTimer.Tick
        Dim versionreq As WebRequest = WebRequest.Create(RemotePath + "version.txt")
        versionreq.Credentials = New NetworkCredential(My.Resources.version_username, My.Resources.version_password)
        Dim response As Stream = versionreq.GetResponse().GetResponseStream()

        Dim reader As New StreamReader(response)
        Dim responseread As String = reader.ReadToEnd()

        Dim nWhichPart As Integer = 0
        Dim nPos As Integer

        Do While (nWhichPart < 1000)
            nPos = responseread.IndexOf(Version)
            ' IndexOf gives -1 when the text is absent and 0 for a match at the start; neither
            ' case replaces Version.
            If (nPos > 0) Then

                Version = responseread
                Exit Do
            End If

            nPos += 1
            nWhichPart += 1
        Loop
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Location = New Point(187, 500)
        labelVersion.Text = String.Format("Launcher v{0}", Application.ProductVersion)
    End Sub

    Private Sub buttonExit_Click(sender As Object, e As EventArgs) Handles buttonExit.Click
        ' The form is disposed before Application.Exit ends the message loop.
        Dispose()
        Application.Exit()
    End Sub
End Class
