Imports System.Reflection
Imports Xunit

' L1 and L2: the launcher window and its remote version check (FTP on 127.0.0.1:2121, started by tests/run.sh).
Public Class LauncherTests
    Private Shared Function Field(form As IxteTia.Form1, name As String) As FieldInfo
        ' Gets a non-public instance field of Form1 by name, used to read and set Version.
        Return GetType(IxteTia.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub WindowShowsItsVersionAndTheExitImageClosesIt()
        Assert.Equal("1.0.0.0", FileVersionInfo.GetVersionInfo(GetType(IxteTia.Form1).Assembly.Location).ProductVersion)
        Dim form As New IxteTia.Form1()
        form.Show()
        Assert.Equal("Launcher v1.0.0.0", form.Controls("labelVersion").Text)
        Dim exitImage = DirectCast(form.Controls("buttonExit"), PictureBox)
        ' The press on the exit image starts no window drag, which would take the release its Click needs.
        GetType(PictureBox).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(exitImage, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        GetType(PictureBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(exitImage, {EventArgs.Empty})
        ' The click closes the form, which leaves it disposed.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TimerTickTakesTheRemoteTextOnlyWhenItHoldsTheLocalVersion()
        Dim form As New IxteTia.Form1()
        ' NewCheckTimer is a non-public property and is already running once the form is
        ' constructed.
        Dim timer = DirectCast(form.GetType().GetProperty("NewCheckTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Timer)
        Assert.True(timer.Enabled)
        Dim tick = GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim version = Field(form, "Version")

        tick.Invoke(timer, {EventArgs.Empty})
        Assert.Equal("Launcher 1.0.0.0", CStr(version.GetValue(form)).TrimEnd())

        version.SetValue(form, "9.9.9.9")
        tick.Invoke(timer, {EventArgs.Empty})
        Assert.Equal("9.9.9.9", version.GetValue(form))
        form.Dispose()
    End Sub
End Class
