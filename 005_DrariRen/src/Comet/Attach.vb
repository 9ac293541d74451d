Namespace Comet

''' <summary>
''' Run request and reply. esito 0 means the session is accepted.
''' </summary>
Public Class AttachAuth
    Public Property sessionid As String
    Public Property privateip As String
    Public Property esito As Integer
End Class

''' <summary>
''' Login request and reply; esito is a mix.constants.Errors code.
''' </summary>
Public Structure AttachLogin
    Public sessionid As String
    Public campaignid As String
    Public app As String
    Public station As String
    Public esito As Integer
End Structure

''' <summary>
''' Dial request and the call results that answer it; esito is a line.CallResults value.
''' </summary>
Public Class AttachCall
    Public Property campaignid As String
    Public Property list_id As Integer
    Public Property number As String
    Public Property callid As String
    Public Property esito As Integer
End Class

''' <summary>
''' A contact to open: pushed by IncomingCall or filled by the agent's search and last calls.
''' An empty contactid means no lead was extracted.
''' </summary>
Public Structure AttachIncoming
    Public contactid As String
    Public campaignid As String
    Public templateid As String
    Public customerid As String
    Public telnum As String
    Public callid As String
End Structure

''' <summary>
''' Reply to notready and hangup; mode is the mode granted.
''' </summary>
Public Class AttachDefault
    Public Property esito As Integer
    Public Property mode As Mode
End Class

''' <summary>
''' Park and unpark requests and the replies to them and to RecordCall; esito 0 means success.
''' </summary>
Public Class AttachEsito
    Public Property esito As Integer
End Class

''' <summary>
''' RecordCall request: action 0 starts, 1 stops; overwrite replaces the previous recording.
''' </summary>
Public Class AttachRecord
    Public Property action As Integer
    Public Property overwrite As Boolean
End Class

Public Structure AttachDtmf
    Public digit As String
End Structure

Public Class AttachNotReady
    Public Property mode As Mode
End Class

Public Class AttachReady
    Public Property mode As Mode
    Public Property campaignid As String
End Class

''' <summary>
''' GetReserved push: the agent is reserved for a call.
''' </summary>
Public Class AttachReserved
End Class

''' <summary>
''' A message for the agent; timeout in seconds.
''' </summary>
Public Structure AttachMessage
    Public mode As messasgeMode
    Public text As String
    Public timeout As Integer
End Structure

End Namespace
