Imports System.IO
Imports System.Net.Mail
Imports System.Threading
Imports DrariRen.Mails
Imports Xunit

' R2: mail through the SMTP server on 127.0.0.1:8025 (aiosmtpd, Maildir in /tmp/drariren-mail).
Public Class MailTests
    ''' <summary>
    ''' Each mail points at the local SMTP server on port 8025 and has one recipient, so send can
    ''' succeed.
    ''' </summary>
    Private Shared Function NewMail(subject As String) As mail
        Dim m As New mail With {.fromAddress = "agent@example.test", .fromName = "Agent", .subject = subject, .body = "corpo"}
        m.smtp.host = "127.0.0.1"
        m.smtp.port = 8025
        m.toRecipient.Add(New MailAddress("supervisor@example.test"))
        Return m
    End Function

    ''' <summary>
    ''' The loop polls the Maildir "new" folder up to 50 times at 100 ms, about five seconds, for a
    ''' file whose text contains the unique subject.
    ''' </summary>
    Private Shared Function Arrived(subject As String) As Boolean
        For i As Integer = 1 To 50
            If Directory.Exists("/tmp/drariren-mail/new") AndAlso
               Directory.GetFiles("/tmp/drariren-mail/new").Any(Function(f) File.ReadAllText(f).Contains(subject)) Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub MailIsSentSyncAndAsyncAndArrives()
        Dim subject = "sync " & Guid.NewGuid().ToString("N")
        Using m = NewMail(subject)
            ' send returns Nothing on success and returns the exception instead of throwing on
            ' failure.
            Assert.Null(m.send())
        End Using
        Assert.True(Arrived(subject))

        subject = "async " & Guid.NewGuid().ToString("N")
        Dim completed As New ManualResetEvent(False)
        Dim id As String = Nothing
        Using m = NewMail(subject)
            AddHandler m.SendCompleted, Sub(s, e)
                                            id = DirectCast(e, mail.SendCompletedEventArgs).id
                                            completed.Set()
                                        End Sub
            ' sendAsync returns Nothing once the send has started. The id given here comes back in
            ' SendCompletedEventArgs, which lets a caller match completions to mails.
            Assert.Null(m.sendAsync("42"))
            Assert.True(completed.WaitOne(10000))
        End Using
        Assert.Equal("42", id)
        Assert.True(Arrived(subject))
    End Sub

    <Fact>
    Public Sub MissingRecipientIsRefusedAndAServerErrorIsReturnedNotThrown()
        ' This mail has no recipient, so send returns a missingparameterexception whose ParamName
        ' names the toRecipient list, before any connection is tried.
        Using m As New mail With {.fromAddress = "agent@example.test"}
            m.smtp.host = "127.0.0.1"
            Dim e = Assert.IsType(Of DrariRen.exceptions.missingparameterexception)(m.send())
            Assert.Equal("toRecipient", e.ParamName)
        End Using

        Dim closedPort = SocketsTests.ClosedPort()
        Using m = NewMail("never")
            ' The SMTP connection to this port fails, and send returns that SmtpException instead
            ' of raising it.
            m.smtp.port = closedPort
            Assert.IsAssignableFrom(Of SmtpException)(m.send())
        End Using

        ' A failed asynchronous send completes too, with its error.
        Dim completed As New ManualResetEvent(False)
        Dim failure As Exception = Nothing
        Using m = NewMail("never async")
            m.smtp.port = closedPort
            ' A failed send raises SendCompleted as well, and the same event args carry the
            ' exception.
            AddHandler m.SendCompleted, Sub(s, e)
                                            failure = DirectCast(e, mail.SendCompletedEventArgs).exception
                                            completed.Set()
                                        End Sub
            Assert.Null(m.sendAsync("43"))
            Assert.True(completed.WaitOne(10000))
        End Using
        Assert.IsAssignableFrom(Of SmtpException)(failure)
    End Sub
End Class
