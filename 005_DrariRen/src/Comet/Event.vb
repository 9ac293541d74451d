Namespace Comet
''' <summary>
''' Events of the socket protocol. They travel by name (ToString), so the member names are the
''' strings on the wire.
''' </summary>
Public Enum [Event]
    Run
    Login
    logout
    Check
    ready
    notready
    Dial
    Dtmf
    hangup
    hangupAfterIncoming
    IncomingCall
    CallEndManually
    CallctcEnd
    ParkCall
    UnParkCall
    RecordCall
    GetReserved
    UnReserve
    Message
End Enum

''' <summary>
''' Agent modes sent with ready and notready, and returned in the notready reply. The numbers are
''' the agent status codes: 1 ready, 2 ready manual, 3 not ready, 4 pause, 5 after call,
''' 6 training, 7 away.
''' </summary>
Public Enum Mode
    ready_auto = 1
    ''' <summary>
    ''' Same as ready_auto.
    ''' </summary>
    auto = 1
    ready_manual = 2
    ''' <summary>
    ''' Ready for the contact the agent opened himself, not for automatic calls: ready_manual.
    ''' </summary>
    NOT_AVAILABLE = 2
    notready_email = 3
    notready_pause = 4
    notready_wrapup_manual = 5
    notready_teambreak = 6
    notready_wrapup = 7
End Enum

''' <summary>
''' How the agent desktop shows a message sent to it.
''' </summary>
Public Enum messasgeMode
    slide
    popup
End Enum
End Namespace
