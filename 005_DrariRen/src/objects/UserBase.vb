Namespace objects
    ''' <summary>
    ''' What every agent shares: its id (from base) and the states it can be in.
    ''' </summary>
    Public Class UserBase
        Inherits DrariRen.base

        ''' <summary>
        ''' Numbers are the ones the agent desktop and the server exchange: 1 ready (auto), 2 ready
        ''' (manual), 3 not ready, 4 pause, 5 after-call work, 6 training, 7 away, 8 dialing, 10 in a
        ''' call, 13 logged out, -1 none. Names that stand for the same state share its value.
        ''' </summary>
        Public Enum Status
            NONE = -1
            ready_auto = 1
            autgo = 1
            pronto = 1
            ready_manual = 2
            notready_email = 3
            inatt = 3
            nonpronto = 3
            notready_pause = 4
            die = 4
            wrapup_manual = 5
            notready_teambreak = 6
            fmtm = 6
            notready_wrapup = 7
            brea = 7
            Dialing = 8
            call_setup = 8
            TALKING = 10
            in_call = 10
            Now_in_call = 10
            LOGGED_OUT = 13
        End Enum
    End Class
End Namespace
