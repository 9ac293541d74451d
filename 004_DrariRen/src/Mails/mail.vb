Imports System.Net.Mail
Imports System.ComponentModel


Namespace Mails
''' <summary>
''' Holds the message settings in its own fields and copies them into a single MailMessage only at
''' send time, after validate has passed.
''' </summary>
Public Class mail
    Implements IDisposable
    ''' <summary>
    ''' Class di invio mail
    ''' </summary>
    ''' <remarks></remarks>
    Public Event SendCompleted(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Classe che gestisce i parametri della richiesta asincrona
    ''' </summary>
    ''' <remarks></remarks>
    Class SendCompletedEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' id is the value passed to sendAsync. SendCompleted is declared with EventArgs, so
        ''' handlers must cast to this class to read it.
        ''' </summary>
        Public Property id As String
        Public Property exception As Exception
        Sub New(ByVal _id As String, ByVal _exception As Exception)
            id = _id
            exception = _exception
        End Sub
    End Class
    ''' <summary>
    ''' Classe client smtpClient
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents smtp As New smtpclient
    ''' <summary>
    ''' Contiene la mail da inviare
    ''' </summary>
    ''' <remarks></remarks>
    Private mymail As New MailMessage
    ''' <summary>
    ''' Contiene l'indicazione se confermare la ricezione della mail
    ''' </summary>
    ''' <remarks></remarks>
    Private _ReadNotify As Boolean
    ''' <summary>
    ''' Contiene l'indicazione se entrare in possesso di errori relativi all'invio massivo da parte del server smtp
    ''' </summary>
    ''' <remarks></remarks>
    Private _FailureNotify As Boolean
    ''' <summary>
    ''' Contiene l'indizzo mittente
    ''' </summary>
    ''' <remarks></remarks>
    Private _fromAddress As String
    ''' <summary>
    ''' Contiene il nomemittente
    ''' </summary>
    ''' <remarks></remarks>
    Private _fromName As String

    ''' <summary>
    ''' Contiene il subject
    ''' </summary>
    ''' <remarks></remarks>
    Private _subject As String
    ''' <summary>
    ''' Contiene il body
    ''' </summary>
    ''' <remarks></remarks>
    Private _body As String
    ''' <summary>
    ''' Contiene l'indicazione se il body è in formato html
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsBodyHtml As Boolean
    ''' <summary>
    ''' Contiene le priorità della mail
    ''' </summary>
    ''' <remarks></remarks>
    Private _priority As System.Net.Mail.MailPriority = MailPriority.Normal
    ''' <summary>
    ''' Ritorna e setta i destinatari
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property toRecipient() As MailAddressCollection = New MailAddressCollection
    ''' <summary>
    ''' Ritorna e setta i destintari in cc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ccRecipient() As MailAddressCollection = New MailAddressCollection
    ''' <summary>
    ''' Ritorna e setta i destinatari in ccn
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ccnRecipient() As MailAddressCollection = New MailAddressCollection
    ''' <summary>
    ''' Ritorna e setta l'indicazione se il server di appoggio deve localizzare lo stato della mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ReadNotify() As Boolean
        Get
            Return _ReadNotify

        End Get
        Set(ByVal value As Boolean)
            _ReadNotify = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta l'indicazione se il server di appoggio deve entrare in possesso degli errori
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FailureNotify() As Boolean
        Get
            Return _FailureNotify
        End Get
        Set(ByVal value As Boolean)
            _FailureNotify = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta l'indirizzo del mittente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property fromAddress() As String
        Get
            Return _fromAddress
        End Get
        Set(ByVal value As String)
            _fromAddress = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta il nome mittente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property fromName() As String
        Get
            Return _fromName
        End Get
        Set(ByVal value As String)
            _fromName = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta il subject
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property subject() As String
        Get
            Return _subject
        End Get
        Set(ByVal value As String)
            _subject = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta il body
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property body() As String
        Get
            Return _body
        End Get
        Set(ByVal value As String)
            _body = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta se il body è in formato html
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsBodyHtml() As Boolean
        Get
            Return _IsBodyHtml
        End Get
        Set(ByVal value As Boolean)
            _IsBodyHtml = value
        End Set
    End Property
    ''' <summary>
    ''' Ritorna e setta la prorità della mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Property priority() As MailPriority
        Get
            Return _priority
        End Get
        Set(ByVal value As MailPriority)
            _priority = value
        End Set
    End Property
    ''' <summary>
    ''' Allega un file alla mail
    ''' </summary>
    ''' <param name="filename">Ambososluto del file da allegare</param>
    ''' <remarks></remarks>
    Public Sub AttachFile(ByVal filename As String)
        ' The attachment is added straight to the message that gets sent, with no check on the
        ' path. It is released when that message is disposed in Dispose.
        Dim myAttachment As New Attachment(filename)
        mymail.Attachments.Add(myAttachment)
    End Sub
    ''' <summary>
    ''' Invia la mail in modo sincrono
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function send() As Exception
        ' When validation fails, validate runs a second time, and the new exception it builds is
        ' the one returned.
        If validate() IsNot Nothing Then
            Return validate()
        End If
        compose()
        Return smtp.send(mymail)
    End Function
    ''' <summary>
    ''' Invia la mail in modo asincrono
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function sendAsync(ByVal id As String) As Exception
        Dim e As Object
        e = validate()
        If Not e Is Nothing Then
            Return e
        End If
        compose()
        ' A returned Nothing only means the send started. The outcome is reported through
        ' SendCompleted.
        Return smtp.sendAsync(mymail, id)
    End Function
    ''' <summary>
    ''' Recipients are appended to whatever mymail already holds, not replaced.
    ''' </summary>
    Private Sub compose()

        With mymail
            'destinatari
            For Each someRecipient As MailAddress In toRecipient
                .To.Add(someRecipient)
            Next
            'ccn
            For Each Bccn As MailAddress In ccnRecipient
                .Bcc.Add(Bccn)
            Next
            'cc
            For Each Ccp As MailAddress In ccRecipient
                .CC.Add(Ccp)
            Next

            ' From and Sender are built from the same fields. A malformed fromAddress throws
            ' FormatException here, so it escapes send and sendAsync instead of being returned.
            .From = New Net.Mail.MailAddress(fromAddress, fromName)
            .Sender = New Net.Mail.MailAddress(fromAddress, fromName)
            .Subject = subject
            .Body = body
            .IsBodyHtml = IsBodyHtml
            .Priority = priority

            ' OnFailure asks the server for a delivery status notice on failure. This depends on
            ' the server supporting DSN.
            If FailureNotify Then
                .DeliveryNotificationOptions = Net.Mail.DeliveryNotificationOptions.OnFailure
            Else
                .DeliveryNotificationOptions = Net.Mail.DeliveryNotificationOptions.None
            End If

            If ReadNotify Then
                ' Asks the recipient's mail client to send a read receipt to the From address. The
                ' client may decline.
                .Headers.Add("Disposition-Notification-To", .From.Address)
            End If
        End With
    End Sub
    Private Function validate() As Exception
        ' Any one of To, CC or BCC is enough. The error is returned only when all three are empty.
        If toRecipient.Count = 0 Then
            If ccnRecipient.Count = 0 Then
                If ccRecipient.Count = 0 Then
                    Return New DrariRen.exceptions.missingparameterexception("toRecipient", "Impossibile inviare la mail. Agiungere almeno un destinatario")
                End If
            End If
        End If
        ' The checks run in order, and the first one that fails is returned.
        If smtp Is Nothing Then
            Return New DrariRen.exceptions.missingparameterexception("smtp", "Impossibile inviare la mail. Smtp non valorizzato")
        End If
        If smtp.host Is Nothing OrElse smtp.host = "" Then
            Return New DrariRen.exceptions.missingparameterexception("smtp.Host", "Impossibile inviare la mail.Valorizzare smtp.host")
        End If
        ' A port of 0 counts as missing.
        If smtp.port = 0 Then
            Return New DrariRen.exceptions.missingparameterexception("smtp.Port", "Impossibile inviare la mail.Valorizzare smtp.Port")
        End If
        If fromAddress Is Nothing OrElse fromAddress = "" Then
            Return New DrariRen.exceptions.missingparameterexception("fromAddress", "Impossibile inviare la mail.Valorizzare fromAddress")
        End If
        Return Nothing
    End Function

    Private Sub smtp_SendCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles smtp.sendcompleted
        ' Every send raises SendCompleted, a failed one with its error in the arguments' exception.
        ' CStr turns the user state back into the id.
        RaiseEvent SendCompleted(Me, New SendCompletedEventArgs(CStr(e.UserState), e.Error))

    End Sub

    Private disposedValue As Boolean ' Per rilevare chiamate ridondanti
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso Me.mymail IsNot Nothing Then
                Me.mymail.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub
#Region "IDisposable Support"
    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
