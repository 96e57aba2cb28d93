''' <summary>
''' Checks each ErrorReport output on a real target: a text log, the event log, a table through
''' ODBC, mail to the local SMTP server, the message box and an XML log. Errors come from Thrown, so
''' each carries a real stack trace. The last test passes a ProgramError with no exception, or a
''' target that cannot be used, and expects False or DialogResult.None with the cause kept in
''' ClassError.
''' </summary>
Public Class ErrorReportTests
    Private ReadOnly report As New ErrorReport
    Private ReadOnly thrownError As ErrorReport.ProgramError = Thrown("Access denied")

    <Fact>
    Public Sub TextLog_AppendAddsALineAndCreateStartsOver()
        Dim log As String = Path.GetTempFileName()
        ' Only lines containing " Error: " are counted, so any other lines the log writes do not
        ' change the count.
        Dim errors As Func(Of String()) = Function() File.ReadAllLines(log).Where(Function(line) line.Contains(" Error: ")).ToArray()

        Assert.True(report.WriteToTextLog(log, Thrown("first"), FileMode.Create, FileAccess.Write, FileShare.None))
        ' Append adds to the file that Create started, which gives two error lines.
        Assert.True(report.WriteToTextLog(log, Thrown("second"), FileMode.Append, FileAccess.Write, FileShare.None))
        Assert.Equal(2, errors().Length)
        Assert.Contains("Error: second Stack:", errors()(1))

        ' Create starts the file over, so only the third error remains.
        Assert.True(report.WriteToTextLog(log, Thrown("third"), FileMode.Create, FileAccess.Write, FileShare.None))
        Assert.Contains("Error: third Stack:", Assert.Single(errors()))
    End Sub

    <Fact>
    Public Sub EventLog_EntriesCanBeReadBackFromTheNamedLog()
        ' A unique source for each run keeps entries from earlier runs out of the count.
        Dim source As String = "LannoNia test " & Guid.NewGuid().ToString("N")

        Assert.True(report.WriteToEventLog(source, "LannoNia", ".", thrownError, EventLogEntryType.Error, 7))
        Assert.True(report.WriteToEventLogNoStack(source, "LannoNia", ".", thrownError, EventLogEntryType.Warning, 8))

        Dim entries As List(Of EventLogEntry) = New EventLog("LannoNia").Entries.Cast(Of EventLogEntry)().Where(Function(entry) entry.Source = source).ToList()
        Assert.Equal(2, entries.Count)
        ' With the stack, the entry holds the message and the trace separated by a carriage
        ' return, and the event id passed in, 7, comes back as InstanceId.
        Assert.StartsWith("Error Message: Access denied" & ControlChars.Cr & "Stack Trace: ", entries(0).Message)
        Assert.Equal(EventLogEntryType.Error, entries(0).EntryType)
        Assert.Equal(7, entries(0).InstanceId)
        ' The NoStack variant writes only the bare message.
        Assert.Equal("Access denied", entries(1).Message)
        Assert.Equal(EventLogEntryType.Warning, entries(1).EntryType)
    End Sub

    <Fact>
    Public Sub WriteToDatabase_InsertsTheMessageThroughOdbc()
        Dim data As New DataClass
        ' The table is made afresh so the single inserted row is the one read back.
        data.Execute("DROP TABLE IF EXISTS errors", Odbc, DataClass.ConnectionType.ODBC, CommandType.Text)
        data.Execute("CREATE TABLE errors (message VARCHAR(200))", Odbc, DataClass.ConnectionType.ODBC, CommandType.Text)

        ' The message contains an apostrophe and is expected back intact.
        Assert.True(report.WriteToDatabase(Odbc, DataClass.ConnectionType.ODBC, "errors", "message", "it's broken"))
        Assert.Equal("it's broken", data.GetDataTable("SELECT message FROM errors", Odbc, DataClass.ConnectionType.ODBC).Rows(0)(0))

        Assert.False(report.WriteToDatabase(Odbc, DataClass.ConnectionType.ODBC, "missing", "message", "lost"))
        ' Writing to a table that does not exist returns False, with the server's error kept in
        ' ClassError.
        Assert.Contains("missing' doesn't exist", report.ClassError.ErrorInfo.Message)
    End Sub

    <Fact>
    Public Sub SendEmail_MailsTheMessageSourceAndStack()
        Dim subject As String = "report " & Guid.NewGuid().ToString("N")

        Assert.True(report.SendEmail("Saving the server list failed", thrownError, "to@localhost", "from@localhost", subject, MailPriority.High, MailFormat.Html, Smtp))

        Dim message As String = Received(subject)
        Assert.Contains("Content-Type: text/html", message)
        Assert.Contains("<strong>Custom Message</strong>:<br />Saving the server list failed", message)
        Assert.Contains("<strong>Error Message</strong>:<br />Access denied", message)
        Assert.Contains("<strong>Source</strong>:<br />LannoNia.Tests", message)
        ' Only the first line of the stack trace is compared.
        Assert.Contains("<strong>Additional Information</strong>:<br />" & thrownError.ErrorInfo.StackTrace.Split(ControlChars.Lf)(0), message)
    End Sub

    <Fact>
    Public Sub ErrorBox_ShowsTheErrorAndReturnsTheButton()
        Dim messages As New List(Of String)
        Dim results As New List(Of DialogResult)

        Ui.Run(Sub()
                   ' YesNo is answered No and comes back as DialogResult.No. The second call, with
                   ' True, adds the stack trace and shows OK.
                   results.Add(report.ErrorBox("Save failed", thrownError, MessageBoxIcon.Question, MessageBoxButtons.YesNo))
                   results.Add(report.ErrorBox("Save failed", thrownError, True))
               End Sub, Box("No", messages), Box("OK", messages))

        Assert.Equal(New List(Of DialogResult) From {DialogResult.No, DialogResult.OK}, results)
        Assert.Equal("Save failed" & ControlChars.Cr & "Error Message: Access denied", messages(0))
        Assert.Equal(messages(0) & ControlChars.Cr & "Stack Trace: " & thrownError.ErrorInfo.StackTrace, messages(1))
    End Sub

    <Fact>
    Public Sub WriteToXml_MakesANewFileThenAppendKeepsTheEarlierEntries()
        Dim log As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")

        ' False makes a new file and True then appends, so both entries stay in the one log with
        ' their own severities.
        Assert.True(report.WriteToXML(log, Thrown("first"), False, ErrorReport.ErrorSeverity.Warning))
        Assert.True(report.WriteToXML(log, Thrown("second"), True, ErrorReport.ErrorSeverity.Fatal))

        Dim entries As List(Of Xml.Linq.XElement) = Xml.Linq.XDocument.Load(log).Root.Elements("LOGENTRY").ToList()
        Assert.Equal({"first", "second"}, entries.Select(Function(entry) entry.Element("ERRORMESSAGE").Value))
        Assert.Equal({"Warning", "Fatal"}, entries.Select(Function(entry) entry.Element("ERRORSEVERITY").Value))
        Assert.All(entries, Sub(entry) Assert.Contains("Thrown", entry.Element("ERRORSTACK").Value))
    End Sub

    <Fact>
    Public Sub Calls_FailWithClassError_WhenTheyCannotReport()
        ' This ProgramError has no exception in ErrorInfo, so each call below fails;
        ' NullReferenceException is expected where the type is checked.
        Dim noError As New ErrorReport.ProgramError

        Assert.False(report.WriteToTextLog(Path.GetTempFileName(), noError, FileMode.Create, FileAccess.Write, FileShare.None))
        Assert.IsType(Of NullReferenceException)(report.ClassError.ErrorInfo)
        ' FileStream refuses FileMode.Append combined with ReadWrite access, throwing
        ' ArgumentException.
        Assert.False(report.WriteToTextLog(Path.GetTempFileName(), thrownError, FileMode.Append, FileAccess.ReadWrite, FileShare.None))
        Assert.IsType(Of ArgumentException)(report.ClassError.ErrorInfo)
        Assert.False(report.WriteToEventLog("LannoNia test", "Application", ".", noError, EventLogEntryType.Error, 1))
        Assert.False(report.WriteToXML(Path.GetTempFileName(), noError, False, ErrorReport.ErrorSeverity.Information))
        Assert.False(report.SendEmail("Not mailed", thrownError, "to@localhost", "from@localhost", "lost", MailPriority.Normal, MailFormat.Html, "127.0.0.2"))
        ' ErrorBox reports its own failure as DialogResult.None.
        Assert.Equal(DialogResult.None, report.ErrorBox("Save failed", noError))
        Assert.IsType(Of NullReferenceException)(report.ClassError.ErrorInfo)
    End Sub
End Class
