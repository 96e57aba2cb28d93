''' <summary>
''' Sends mail through each SendMail overload to the local SMTP server and finds each message again
''' by a subject carrying this instance's id. It then checks the content type, the Importance header
''' and the body. Overloads that leave out the priority or the format are expected to send normal
''' priority or HTML. An attached file must arrive Base64 encoded, and an unreachable server must
''' give False with ClassError set.
''' </summary>
Public Class SendMailTests
    Private ReadOnly mail As New SendMail
    Private ReadOnly id As String = Guid.NewGuid().ToString("N")

    <Fact>
    Public Sub EachOverload_SendsItsSubjectBodyPriorityAndFormat()
        ' No priority is passed here, and Importance is expected to be normal.
        Assert.True(mail.SendEmail("to@localhost", "from@localhost", "text " & id, "plain body", MailFormat.Text, Smtp))
        ' No format is passed here, and the message is expected as text/html.
        Assert.True(mail.SendEmail("to@localhost", "from@localhost", "html " & id, "<b>bold body</b>", MailPriority.High, Smtp))
        Assert.True(mail.SendEmail("to@localhost", "from@localhost", "chosen " & id, "chosen body", MailPriority.Low, MailFormat.Text, Smtp))

        Dim text As String = Received("text " & id)
        Assert.Contains("Content-Type: text/plain", text)
        Assert.Contains("Importance: normal", text)
        Assert.Contains("plain body", text)
        Dim html As String = Received("html " & id)
        Assert.Contains("Content-Type: text/html", html)
        Assert.Contains("Importance: high", html)
        Assert.Contains("<b>bold body</b>", html)
        Dim chosen As String = Received("chosen " & id)
        Assert.Contains("Content-Type: text/plain", chosen)
        Assert.Contains("Importance: low", chosen)
        Assert.Contains("chosen body", chosen)
    End Sub

    <Fact>
    Public Sub Attachments_ArriveWithTheMessage()
        Dim file As String = Path.Combine(Path.GetTempPath(), "servers-" & id & ".txt")
        IO.File.WriteAllText(file, "ET 27960")

        Assert.True(mail.SendEmail("to@localhost", "from@localhost", "attached " & id, "see attached", {New MailAttachment(file)}, MailPriority.High, MailFormat.Text, Smtp))

        Dim message As String = Received("attached " & id)
        Assert.Contains("Importance: high", message)
        Assert.DoesNotContain("text/html", message)
        Assert.Contains("see attached", message)
        Assert.Contains("filename=""servers-" & id & ".txt""", message)
        ' The attached text is expected in Base64 in the message.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("ET 27960")), message)
    End Sub

    <Fact>
    Public Sub NoServer_ReturnsFalseWithClassError()
        ' Nothing listens on this loopback address.
        Assert.False(mail.SendEmail("to@localhost", "from@localhost", "lost " & id, "body", MailPriority.Normal, "127.0.0.2"))
        Assert.NotNull(mail.ClassError.ErrorInfo)
    End Sub
End Class
