Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Before the main window is made: the runtime's await on the window's thread must not wait for it.
            WindowSynchronizationContext.Install()
        End Sub

        Private Sub MyApplication_NetworkAvailabilityChanged(sender As Object, e As Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged

        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Flush every open log so buffered entries reach disk before the crashing application
            ' exits.
            For Each file In log_thread.FileColl.Values
                file.Flush()
            Next
        End Sub
    End Class
End Namespace
