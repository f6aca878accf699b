Imports System.IO
Imports CommonUtility
Imports Xunit

''' <summary>
''' Each sending test starts an SmtpListener and expects the mail to reach it. The listener records
''' the message text, the envelope recipients and the logins.
''' </summary>
Public Class MailingTests

    ''' <summary>
    ''' Every address, the subject and an HTML body are filled in, so each header and part can be
    ''' checked.
    ''' </summary>
    Private Shared Function NewMail() As clsMailing
        Return New clsMailing With {.FromAddress = "selector@example.com", .ToAddress = "sales@example.com", .CcAddress = "lead@example.com", .Subject = "Rating report", .Body = "<p>Three models fit.</p>"}
    End Function

    <Fact>
    Public Sub SendMail_SendsTheMessageWithItsAttachment()
        Dim attachment = Path.Combine(Path.GetTempPath(), "ratings.csv")
        File.WriteAllText(attachment, "Model,Capacity" & vbCrLf & "ZS21,16500" & vbCrLf)
        Using server As New SmtpListener(), closer As New DialogCloser()
            Assert.True(NewMail().SendMail(attachment))
            Dim message = Assert.Single(server.Messages)
            ' The Cc address is among the envelope recipients, after the To address, so the copy
            ' is delivered and not only listed in a header.
            Assert.Equal({"sales@example.com", "lead@example.com"}, server.Recipients)
            ' Exactly one login is expected, so the mailer authenticates once per message.
            Assert.Equal({"mailuser:TestMailPassword"}, server.Logins)
            Assert.Contains("From: selector@example.com", message)
            Assert.Contains("To: sales@example.com", message)
            Assert.Contains("Cc: lead@example.com", message)
            Assert.Contains("Subject: Rating report", message)
            ' The HTML part is base64-encoded. The pattern takes the first run of non-space text
            ' after the blank line that ends the part's headers, then decodes it as UTF-8.
            Dim html = Text.RegularExpressions.Regex.Match(message, "text/html.*\r?\n.*base64\r?\n\r?\n(\S+)", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Assert.Contains("<p>Three models fit.</p>", Text.Encoding.UTF8.GetString(Convert.FromBase64String(html.Groups(1).Value)))
            Assert.Contains("ratings.csv", message)
            ' The attachment is compared as the base64 of the file's bytes, which is the form it
            ' takes inside the message.
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(attachment)), message)
            Assert.Empty(closer.Texts)
        End Using
        ' The file is deleted after the listener and closer are disposed. A failed assertion skips
        ' this line and leaves the temporary file behind.
        File.Delete(attachment)
    End Sub

    <Fact>
    Public Sub SendMailWithOutAttch_SendsTheMessageWithItsCopy()
        Using server As New SmtpListener()
            Assert.True(NewMail().SendMailWithOutAttch())
            Dim message = Assert.Single(server.Messages)
            Assert.Equal({"sales@example.com", "lead@example.com"}, server.Recipients)
            Assert.Equal({"mailuser:TestMailPassword"}, server.Logins)
            Assert.Contains("Cc: lead@example.com", message)
            Assert.Contains("Subject: Rating report", message)
        End Using
    End Sub

    <Fact>
    Public Sub SendMail_WithAMissingAttachment_SendsNothing()
        Using server As New SmtpListener(), closer As New DialogCloser()
            ' A missing attachment path makes SendMail return False with nothing sent and no
            ' message box shown.
            Assert.False(NewMail().SendMail("/no/such/ratings.csv"))
            Assert.Empty(server.Messages)
            Assert.Empty(closer.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub SendMail_WithNoServer_SaysSoAndReturnsFalse()
        Using closer As New DialogCloser()
            ' No listener is running, so sending fails. Exactly one message box is expected, and
            ' its text after the "|" caption separator ends with the helpdesk request.
            Assert.False(NewMail().SendMail())
            Assert.EndsWith("|Unable to Send E-Mail!" & vbCrLf & "Please contact Helpdesk.", Assert.Single(closer.Texts))
        End Using
    End Sub

    <Fact>
    Public Sub InternetConnStatus_StepsFromOffToGood()
        ' This machine has a network interface up: Off, Intermittent, then Good.
        Dim mailing As New clsMailing()
        ' InternetConnStatus changes from one read to the next: two FAIL results, then SUCCESS.
        ' These asserts only hold in this order and on a fresh clsMailing.
        Assert.Equal(clsMailing.CONNECTION_STATUS.FAIL, mailing.InternetConnStatus)
        Assert.Equal(clsMailing.CONNECTION_STATUS.FAIL, mailing.InternetConnStatus)
        Assert.Equal(clsMailing.CONNECTION_STATUS.SUCCESS, mailing.InternetConnStatus)
        Assert.True(mailing.CheckInetConnection())
    End Sub

End Class
