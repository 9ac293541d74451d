Option Strict Off
Option Explicit On

''' <summary>
''' Turns the agent's error code (GetVaxObjectError) into a text: shown in a message box by
''' ShowErrorMsg, or returned by GetErrorMsg for the recording status event.
''' </summary>
Class cVaxErrorMsg

    Public Sub ShowErrorMsg(ByVal nErrorNo As Integer)
        MsgBox(GetErrorMsg(nErrorNo))
    End Sub

    Public Function GetErrorMsg(ByVal nErrorNo As Integer) As String
        Select Case nErrorNo
            Case 1 : GetErrorMsg = "The SIP engine is not initialized."
            Case 2 : GetErrorMsg = "Invalid line number or the line is not open."
            Case 3 : GetErrorMsg = "The line is busy."
            Case 4 : GetErrorMsg = "There is no call on the line."
            Case 5 : GetErrorMsg = "Call id not found."
            Case 6 : GetErrorMsg = "Unable to open or write the wave file."
            Case 7 : GetErrorMsg = "Invalid parameter value."
            Case 10 : GetErrorMsg = "Invalid licence key."
            Case 11 : GetErrorMsg = "Unable to open communication port, it is already in use."
            Case Else : GetErrorMsg = "Unknown error (" & nErrorNo & ")."
        End Select
    End Function

End Class
