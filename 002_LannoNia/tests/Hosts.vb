''' <summary>
''' The hosts that the README's test command starts on this machine, and what the tests read back
''' from them.
''' </summary>
Public Module Hosts
    Public Const Odbc As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Database=lannonia;User=lannonia;Password=lannonia;"
    Public Const SqlServer As String = "Data Source=127.0.0.1,1433;Initial Catalog=lannonia;User ID=lannonia;Password=lannonia"
    Public Const Smtp As String = "127.0.0.1"

    ''' <summary>
    ''' An error as a caller reports it: a thrown exception, with its stack trace.
    ''' </summary>
    Public Function Thrown(ByVal message As String) As ErrorReport.ProgramError
        Dim thrownError As ErrorReport.ProgramError
        Try
            Throw New InvalidOperationException(message)
        Catch ex As Exception
            thrownError.ErrorInfo = ex
        End Try
        Return thrownError
    End Function

    ''' <summary>
    ''' The message that the SMTP server kept with this subject, waiting up to ten seconds for it.
    ''' </summary>
    Public Function Received(ByVal subject As String) As String
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("LANNONIA_MAILDIR"), "new")
        For attempt As Integer = 1 To 100
            If Directory.Exists(folder) Then
                For Each message As String In Directory.GetFiles(folder).Select(AddressOf File.ReadAllText)
                    If Regex.IsMatch(message, "^Subject: " & Regex.Escape(subject) & "\r?$", RegexOptions.Multiline) Then Return message
                Next
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New Sdk.XunitException("No message arrived with the subject " & subject)
    End Function
End Module
