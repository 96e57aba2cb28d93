' Uses LannoNia as a caller would: reads a table through ODBC, then writes the error of a failed
' query to an XML log and mails it.
Module Example
    Sub Main()
        Dim connection As String = ConfigurationManager.AppSettings("OdbcConnection")
        ' DataClass reports a failure through its return value and keeps the error in ClassError,
        ' so each result is checked for Nothing before its table is used.
        Dim data As New DataClass

        Dim table As DataTable = data.GetDataTable("SELECT SCHEMA_NAME FROM information_schema.SCHEMATA ORDER BY SCHEMA_NAME", connection, DataClass.ConnectionType.ODBC)
        If table Is Nothing Then
            Console.WriteLine("The query failed: " & data.ClassError.ErrorInfo.Message)
            Exit Sub
        End If
        Console.WriteLine("Databases on the server:")
        For Each row As DataRow In table.Rows
            Console.WriteLine("  " & CStr(row(0)))
        Next

        ' ClassError now holds this second failure, and both reports below receive it.
        If data.GetDataTable("SELECT * FROM servers", connection, DataClass.ConnectionType.ODBC) Is Nothing Then
            Console.WriteLine("Reading the servers failed: " & data.ClassError.ErrorInfo.Message)
            Dim report As New ErrorReport
            ' True appends to the log if it already exists, and the severity is written with the
            ' entry.
            Console.WriteLine("Written to example-log.xml: " & report.WriteToXML("example-log.xml", data.ClassError, True, ErrorReport.ErrorSeverity.Warning))
            Console.WriteLine("Mailed: " & report.SendEmail("The example could not read the servers.", data.ClassError, "admin@localhost", "example@localhost", "LannoNia example", Web.Mail.MailPriority.High, Web.Mail.MailFormat.Html, ConfigurationManager.AppSettings("SmtpServer")))
            ' Prints the whole log to show the entry just written.
            Console.WriteLine(IO.File.ReadAllText("example-log.xml"))
        End If
    End Sub
End Module
