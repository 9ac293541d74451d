Namespace mix
''' <summary>
''' Codes shared by the server, its web services and the agent desktop.
''' </summary>
Public Class constants

    ''' <summary>
    ''' Result codes. 0 is success; the login accepts WARN_NO_CAMPAIGN and AlreadyLoggedIn too.
    ''' </summary>
    Public Enum Errors
        noError = 0
        success = 0
        WARN_NO_CAMPAIGN = 1
        WARN_PHONE_BUSY = 2
        AlreadyLoggedIn = 3
        NOT_LOGGED = -320001
        WrongUidPwd = -320002
        CONTACT_NOT_FOUND = -320032
    End Enum

    ''' <summary>
    ''' Kinds of object named in the object modified, deleted and enabled messages.
    ''' </summary>
    Public Enum objects
        user
        campaign
        customer
        station
        trunk
        list
    End Enum

    ''' <summary>
    ''' Applications that open the shared views.
    ''' </summary>
    Public Enum apps
        om_accounts = 1
    End Enum

End Class
End Namespace
