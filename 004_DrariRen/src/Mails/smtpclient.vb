Imports System.Net
Imports System.Net.Mail
Imports System.ComponentModel

Namespace Mails
''' <summary>
''' Wraps System.Net.Mail.SmtpClient. Every setter writes both its own field and the inner client,
''' so the getters return the last value set through this class.
''' </summary>
Public Class smtpclient
    Private WithEvents lclient As New System.Net.Mail.SmtpClient
    ''' <summary>
    ''' One credential object is shared by the username and password setters, and each of them
    ''' assigns it to the client again. Either property can therefore be set first.
    ''' </summary>
    Private credentials As New NetworkCredential
    ''' <summary>
    ''' Re-raises the inner client's SendCompleted unchanged. The sender is the inner client, not
    ''' this wrapper.
    ''' </summary>
    Public Shadows Event sendcompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    ''' <summary>
    ''' Classe base
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property client() As System.Net.Mail.SmtpClient
        Get
            Return lclient
        End Get
    End Property
    Private lport As Integer = 25
    ''' <summary>
    ''' Porta del server smtp
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property port() As Integer
        Get
            Return lport
        End Get
        Set(ByVal value As Integer)
            lport = value
            lclient.Port = value
        End Set
    End Property
    Private lhost As String
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property host() As String
        Get
            Return lhost
        End Get
        Set(ByVal value As String)
            lhost = value
            lclient.Host = value
        End Set
    End Property
    Private lenablessl As Boolean
    ''' <summary>
    ''' Attiva se il server SMTP ha l'ssl
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property enablessl() As Boolean
        Get
            Return lenablessl
        End Get
        Set(ByVal value As Boolean)
            lenablessl = value
            lclient.EnableSsl = value
        End Set
    End Property
    Private lusername As String
    ''' <summary>
    ''' Username del server SMTP
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property username() As String
        Get
            Return lusername
        End Get
        Set(ByVal value As String)
            lusername = value
            credentials.UserName = value
            lclient.Credentials = credentials
        End Set
    End Property
    Private lpassword As String
    ''' <summary>
    ''' Password del server SMTP
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property password() As String
        Get
            Return lpassword
        End Get
        Set(ByVal value As String)
            lpassword = value
            credentials.Password = value
            lclient.Credentials = credentials
        End Set
    End Property
    ''' <summary>
    ''' Invia una mail in modo sincrono
    ''' </summary>
    ''' <param name="message"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function send(ByVal message As MailMessage) As Exception
        ' Errors are returned instead of thrown. Nothing means the server accepted the message.
        Try

            lclient.Send(message)
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Invia una mail in modo asincrono
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="id">Identificativo relativo alla mail inviata</param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function sendAsync(ByVal message As MailMessage, ByVal id As String)
        Try
            ' Only errors that happen while starting the send come back here, such as calling this
            ' while another send is still pending. Failures during transmission arrive through
            ' sendcompleted, with id as e.UserState.
            lclient.SendAsync(message, id)
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    Private Sub lclient_SendCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles lclient.SendCompleted
        RaiseEvent sendcompleted(sender, e)
    End Sub
End Class
End Namespace
