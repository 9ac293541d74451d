Imports System.Threading

''' <summary>
''' The window thread's synchronization context: Windows Forms' own, except that the continuations mscorlib's task
''' code posts run on the thread pool. Mono's HttpWebRequest awaits the response without ConfigureAwait(False), and
''' a web-service call made on the window's thread can start that await inline: its continuation, posted to the
''' window, would then wait for the thread that waits for the call, until WCF's timeout.
''' </summary>
Friend Class WindowSynchronizationContext
    Inherits SynchronizationContext

    Private ReadOnly window As SynchronizationContext

    Private Sub New(window As SynchronizationContext)
        Me.window = window
    End Sub

    ''' <summary>
    ''' Installs it on the calling thread, before its first control would install Windows Forms' own.
    ''' </summary>
    Public Shared Sub Install()
        WindowsFormsSynchronizationContext.AutoInstall = False
        SetSynchronizationContext(New WindowSynchronizationContext(New WindowsFormsSynchronizationContext))
    End Sub

    Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        If d.Method.Module.Assembly Is GetType(Task).Assembly Then
            ThreadPool.QueueUserWorkItem(Sub() d(state))
        Else
            window.Post(d, state)
        End If
    End Sub

    Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
        window.Send(d, state)
    End Sub

    Public Overrides Function CreateCopy() As SynchronizationContext
        Return New WindowSynchronizationContext(window.CreateCopy())
    End Function
End Class
