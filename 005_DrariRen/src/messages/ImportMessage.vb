' Describes how far a list import has got, as one of the Steps values, and can also carry an XML
' response element. The parameterless constructor leaves step at NONE, which is the enum's zero
' value, and leaves xmlresponce Nothing.
Imports System.Xml.Linq

Namespace messages
Public Class ImportMessage

    Enum Steps
        NONE
        FILETRANSFER
        FILETRANSFERED
        CREATE_TMP_TABLE_AND_POPULATE
        INSERT_MAIN
        INSERT_NUMBER_1
        INSERT_NUMBER_2
        MESSAGE
        DONE
        ERROR_CREATE_TMP_TABLE_AND_POPULATE
        ERROR_INSERT_MAIN
        ERROR_INSERT_NUMBER_1
        ERROR_INSERT_NUMBER_2
    End Enum

    Public Sub New()

    End Sub

    Public Sub New(_step As Steps)
        Me.step = _step
    End Sub

    Public Sub New(_step As Steps, res As XElement)
        Me.step = _step
        Me.xmlresponce = res
    End Sub

    Public Property [step] As Steps
    Public Property xmlresponce As XElement


End Class
End Namespace
