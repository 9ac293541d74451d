Imports DrariRen.logs

''' <summary>
''' The log window: log_thread hands it every entry it writes, from any thread.
''' </summary>
Public Class frmLog
    Private Delegate Sub delegateWrite(ByVal log As LogStruct)

    Public Sub write(ByVal log As LogStruct)
        If InvokeRequired Then
            BeginInvoke(New delegateWrite(AddressOf write), log)
        Else
            ListBox1.Items.Add(log.time.ToString("HH:mm:ss") & " " & log.source & " " & log.text)
        End If
    End Sub
End Class
