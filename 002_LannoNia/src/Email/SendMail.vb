Option Strict On
Imports System
Imports System.Web.Mail
Imports System.ComponentModel

Namespace Email
''' <summary>
''' Wrapper over System.Web.Mail. Each overload returns False on failure and keeps the exception in
''' ClassError instead of throwing.
''' </summary>
Public Class SendMail

#Region "Variables"
    'Private variables
    <Description("Private Error Report variable")> Private ErrReport As ErrorReporting.ErrorReport.ProgramError
#End Region

#Region "Configuration parameters"
    ''' <summary>
    ''' ProgramError is a structure, so callers receive a copy. It holds only the most recent
    ''' failure and is never cleared after a success.
    ''' </summary>
    Public ReadOnly Property ClassError() As ErrorReporting.ErrorReport.ProgramError
        Get
            Return ErrReport
        End Get
    End Property
#End Region

#Region "Send Mail Classes"
    ''' <summary>
    ''' This overload always sends with Normal priority and uses MessageFormat as given.
    ''' </summary>
    <Description("Send Email")> Public Function SendEmail(ByVal ToAddress As String, ByVal FromAddress As String, ByVal Subject As String, ByVal Message As String, ByVal MessageFormat As Web.Mail.MailFormat, ByVal ReboundServer As String) As Boolean
        Try
            'Create our mail message object and attempt to send the mail
            Dim MM As New Web.Mail.MailMessage

            'Fill the mail message object
            MM.From = FromAddress
            MM.To = ToAddress
            MM.Subject = Subject
            MM.Priority = MailPriority.Normal
            MM.Body = Message
            MM.BodyFormat = MessageFormat

            'Set the smtp server and send the message
            Web.Mail.SmtpMail.SmtpServer = ReboundServer
            ' SmtpServer is a Shared property, so the value set just above stays in effect for
            ' later sends anywhere in the process.
            Web.Mail.SmtpMail.Send(MM)

            'Return success
            Return True
        Catch Ex As Exception
            'Set the error log information
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The body format is fixed to HTML, and the caller chooses the priority.
    ''' </summary>
    <Description("Send Email")> Public Function SendEmail(ByVal ToAddress As String, ByVal FromAddress As String, ByVal Subject As String, ByVal Message As String, ByVal MessagePriority As Web.Mail.MailPriority, ByVal ReboundServer As String) As Boolean
        Try

            'Default to HTML format
            Dim MessageFormat As MailFormat
            MessageFormat = MailFormat.Html

            'Create our mail message object and attempt to send the mail
            Dim MM As New Web.Mail.MailMessage

            'Fill the mail message object
            MM.From = FromAddress
            MM.To = ToAddress
            MM.Subject = Subject
            MM.Priority = MessagePriority
            MM.Body = Message
            MM.BodyFormat = MessageFormat

            'Set the smtp server and send the message
            Web.Mail.SmtpMail.SmtpServer = ReboundServer
            Web.Mail.SmtpMail.Send(MM)

            'Return success
            Return True
        Catch Ex As Exception
            'Set the error log information
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' ErrorReport.SendEmail sends through this overload.
    ''' </summary>
    <Description("Send Email")> Public Function SendEmail(ByVal ToAddress As String, ByVal FromAddress As String, ByVal Subject As String, ByVal Message As String, ByVal MessagePriority As Web.Mail.MailPriority, ByVal MessageFormat As Web.Mail.MailFormat, ByVal ReboundServer As String) As Boolean
        Try

            'Create our mail message object and attempt to send the mail
            Dim MM As New Web.Mail.MailMessage

            'Fill the mail message object
            MM.From = FromAddress
            MM.To = ToAddress
            MM.Subject = Subject
            MM.Priority = MessagePriority
            MM.Body = Message
            MM.BodyFormat = MessageFormat

            'Set the smtp server and send the message
            Web.Mail.SmtpMail.SmtpServer = ReboundServer
            Web.Mail.SmtpMail.Send(MM)

            'Return success
            Return True
        Catch Ex As Exception
            'Set the error log information
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' MessageAttachments must not be Nothing, because reading Length on Nothing throws and the
    ''' call returns False. An empty array sends the mail with no attachments.
    ''' </summary>
    <Description("Send Email with attachments")> Public Function SendEmail(ByVal ToAddress As String, ByVal FromAddress As String, ByVal Subject As String, ByVal Message As String, ByVal MessageAttachments() As MailAttachment, ByVal MessagePriority As MailPriority, ByVal MessageFormat As MailFormat, ByVal ReboundServer As String) As Boolean
        Try
            'Define our variables
            Dim Counter As Integer

            'Create our mail message object and attempt to send the mail
            Dim MM As New Web.Mail.MailMessage

            'Fill the mail message object
            MM.From = FromAddress
            MM.To = ToAddress
            MM.Subject = Subject
            MM.Priority = MessagePriority
            MM.Body = Message
            MM.BodyFormat = MessageFormat

            'Add the attachments to the message
            For Counter = 0 To MessageAttachments.Length - 1
                ' Attachments are added in array order.
                MM.Attachments.Add(MessageAttachments(Counter))
            Next

            'Set the smtp server and send the message
            Web.Mail.SmtpMail.SmtpServer = ReboundServer
            Web.Mail.SmtpMail.Send(MM)

            'Return success
            Return True
        Catch Ex As Exception
            'Set the error log information
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
#End Region

End Class
End Namespace
