' Lists message kinds as an enumeration with invalid pinned to 0, so an unset messagesType reads
' as invalid and each later member counts up by one, making PhoneRegistered 1.
Namespace messages

    Public Enum messagesType
        'base
        invalid = 0
        'users
        PhoneRegistered
        UserLeft
        UserStatus
        UserInCampaignChanged
        'status
        TargetCall
        CallStart
        CallRinging
        CallAnswered
        CallBridged
        CallEnd
        StationCallEnd
        StationConnected
        LockStation
        UnlockStation
        Dump
        objectmodified
        result
        objectdeleted
        objectenabled
        canupdateuser
        updatecredit
        addcredit
        shutdown
        contactsend

        ''' <summary>
        ''' The blank line does not restart numbering: CallQueued follows contactsend as 25.
        ''' </summary>
        CallQueued
        calllistsize
        UnlinkAllUsers
        virginends
        prunepeer
        campaigndump
        record
        stoprecord
        queryagent
        emergency
    End Enum

End Namespace
