Option Strict On
Option Explicit On
Option Compare Binary

Imports System
Imports System.IO
Imports System.Xml
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace ErrorReporting
''' <summary>
''' No method here lets an exception escape. Failure is reported through the return value (False,
''' DialogResult.None or Nothing), and the caught exception is stored in ClassError.
''' </summary>
Public Class ErrorReport

#Region "Structures"
    ''' <summary>
    ''' Every writer reads ErrorInfo.Message, so ErrorInfo must be set before the structure is
    ''' passed in. A default instance has ErrorInfo Nothing, so the call lands in its catch block
    ''' and fails.
    ''' </summary>
    <ComponentModel.Description("Class Error Information Structure")> Public Structure ProgramError
        Dim ErrorInfo As Exception
        Dim ErrorLine As Integer
    End Structure
    ''' <summary>
    ''' WriteToXML stores these names with ToString, and ReadXML matches them back as exact strings.
    ''' Renaming a member means existing log files no longer map to it.
    ''' </summary>
    Public Enum ErrorSeverity
        Information
        Warning
        Fatal
        Non_fatal
    End Enum
#End Region

#Region "Variables"
    'Private variables
    <Description("Private Error Report variable")> Private ErrReport As ProgramError
#End Region

#Region "Configuration parameters"
    ''' <summary>
    ''' ProgramError is a structure, so callers receive a copy. Each failed call overwrites it, and
    ''' nothing here ever clears it after a success.
    ''' </summary>
    Public ReadOnly Property ClassError() As ProgramError
        Get
            Return ErrReport
        End Get
    End Property
#End Region

#Region "Function Callers"
    ''' <summary>
    ''' LogMode decides between adding and replacing. For example, FileMode.Append adds one line,
    ''' and FileMode.Create starts the file over. FileStream rejects Append unless LogAccess is
    ''' Write, so that combination returns False.
    ''' </summary>
    <Description("Write the error to a text file")> Public Function WriteToTextLog(ByVal Path As String, ByVal ErrorThrown As ProgramError, ByVal LogMode As FileMode, ByVal LogAccess As FileAccess, ByVal LogSharing As FileShare) As Boolean
        Try
            'Open the filestream
            Dim FS As New System.IO.FileStream(Path, LogMode, LogAccess, LogSharing)
            Dim SW As New StreamWriter(FS)

            Try
                'Write to the log
                Dim CurrentTime As DateTime = DateTime.UtcNow

                'Check to see if there is error information
                If ErrorThrown.ErrorInfo.StackTrace Is Nothing Then
                    SW.WriteLine(CurrentTime.ToShortDateString + " " + CurrentTime.ToShortTimeString + " " + "Error:" + ErrorThrown.ErrorInfo.Message)
                Else
                    SW.WriteLine(CurrentTime.ToShortDateString + " " + CurrentTime.ToShortTimeString + " " + "Error: " + ErrorThrown.ErrorInfo.Message + " " + "Stack:" + ErrorThrown.ErrorInfo.StackTrace)
                End If
            Finally
                'Close the writer
                SW.Close()
            End Try

            'return success
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The entry is written with ApplicationName as its source. If that source is not registered
    ''' yet, the event log tries to create it, which needs administrative rights. If that fails, the
    ''' method returns False.
    ''' </summary>
    <Description("Write the error to the eventlog")> Public Function WriteToEventLog(ByVal ApplicationName As String, ByVal LogName As String, ByVal LogMachine As String, ByVal ErrorThrown As ProgramError, ByVal Type As EventLogEntryType, ByVal EventID As Integer) As Boolean
        ' VB treats Nothing as equal to "", so the stack trace part after the carriage return is
        ' skipped when it is empty and also when it is Nothing.
        Try
            'Write to the log
            Dim ErrString As String = "Error Message: " + ErrorThrown.ErrorInfo.Message

            'Check to see that there is a Stack Trace
            If ErrorThrown.ErrorInfo.StackTrace <> "" Then ErrString += ControlChars.Cr + "Stack Trace: " + ErrorThrown.ErrorInfo.StackTrace

            'Create a log object
            Dim Log As New EventLog(LogName, LogMachine)

            'Write to the log
            Log.Source = ApplicationName
            Log.WriteEntry(ErrString, Type, EventID)

            'Tidy up
            ErrString = Nothing
            Log.Dispose()
            Log = Nothing

            'Return success
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the bare exception message, with no "Error Message:" label and no stack trace.
    ''' </summary>
    <Description("Write the error to the eventlog")> Public Function WriteToEventLogNoStack(ByVal ApplicationName As String, ByVal LogName As String, ByVal LogMachine As String, ByVal ErrorThrown As ProgramError, ByVal Type As EventLogEntryType, ByVal EventID As Integer) As Boolean
        Try
            'Write to the log
            Dim ErrString As String = ErrorThrown.ErrorInfo.Message

            'Create a log object
            Dim Log As New EventLog(LogName, LogMachine)

            'Write to the log
            Log.Source = ApplicationName
            Log.WriteEntry(ErrString, Type, EventID)

            'Tidy up
            ErrString = Nothing
            Log.Dispose()
            Log = Nothing

            'Return success
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Table and ErrorColumn go into the SQL text exactly as given. Only ErrorThrown is quoted,
    ''' with each single quote doubled, so it's becomes it''s.
    ''' </summary>
    <Description("Write the error to a database")> Public Function WriteToDatabase(ByVal ConnectionString As String, ByVal ConnType As DataAccess.DataClass.ConnectionType, ByVal Table As String, ByVal ErrorColumn As String, ByVal ErrorThrown As String) As Boolean
        ' A False from DC.Execute is rethrown carrying DC's own error message, so ClassError shows
        ' the data layer's failure text.
        Try
            'Put together the string
            Dim SQLString As String = "INSERT INTO " + Table + " SET " + ErrorColumn + "='" + Replace(ErrorThrown, "'", "''") + "'"

            'Create a Data Class object
            Dim DC As New DataAccess.DataClass

            'Attempt to insert the information into the database
            If DC.Execute(SQLString, ConnectionString, ConnType, CommandType.Text) = False Then Throw New Exception(DC.ClassError.ErrorInfo.Message)

            'Return sucess
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
#End Region

#Region "E-Mail Callers"
    ''' <summary>
    ''' The body is HTML markup built from ErrorInfo's Message, Source and StackTrace, in that
    ''' order, so ErrorInfo must be set.
    ''' </summary>
    <Description("Send the error via e-mail. This requires a relay server.")> Public Function SendEmail(ByVal CustomMessage As String, ByVal ErrorThrown As ProgramError, ByVal ToAddress As String, ByVal FromAddress As String, ByVal Subject As String, ByVal MessagePriority As Web.Mail.MailPriority, ByVal MessageFormat As Web.Mail.MailFormat, ByVal ReboundServer As String) As Boolean
        Try
            'Create the necessary objects
            Dim SEMail As New Email.SendMail

            'Compose the e-mail
            Dim EmailMessage As String
            Dim CurrentTime As DateTime = DateTime.Now.ToUniversalTime

            ' EmailMessage starts as Nothing, and VB concatenation treats it as an empty string.
            ' CStr formats the UTC time using the current culture's settings.
            EmailMessage += "<p /> <strong>Date/Time</strong>:<br />" + CStr(DateTime.UtcNow)
            EmailMessage += "<p /> <strong>Custom Message</strong>:<br />" + CustomMessage
            EmailMessage += "<br /><hr width=75%>"
            EmailMessage += "<p /> <strong>Error Message</strong>:<br />" + ErrorThrown.ErrorInfo.Message
            EmailMessage += "<p /> <strong>Source</strong>:<br />" + ErrorThrown.ErrorInfo.Source
            ' A Nothing StackTrace concatenates as empty and leaves this section blank.
            EmailMessage += "<p /> <strong>Additional Information</strong>:<br />" + ErrorThrown.ErrorInfo.StackTrace

            'Send the eror via e-mail
            If SEMail.SendEmail(ToAddress, FromAddress, Subject, EmailMessage, MessagePriority, MessageFormat, ReboundServer) = False Then Throw New Exception(SEMail.ClassError.ErrorInfo.Message)

            'Return success
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
#End Region

#Region "Error Box Callers"
    ''' <summary>
    ''' Shows an OK box with the Error icon. The call blocks until the box is closed and returns the
    ''' button pressed, or DialogResult.None if showing the box failed.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult
            Dim ButtonType As MessageBoxButtons = MessageBoxButtons.OK

            'Create default icon
            Dim DefaultIcon As MessageBoxIcon = MessageBoxIcon.Error

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message
            ' The text is the caller's message, a carriage return, then the labelled exception
            ' message. For example: "Save failed" + Cr + "Error Message: Access denied".
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, ButtonType, DefaultIcon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function
    ''' <summary>
    ''' Same as the two-argument form, but the caller picks the icon.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError, ByVal Icon As MessageBoxIcon) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult
            Dim ButtonType As MessageBoxButtons = MessageBoxButtons.OK

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, ButtonType, Icon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function
    ''' <summary>
    ''' The caller picks both icon and buttons. When Buttons offers more than OK, the returned
    ''' DialogResult tells which button closed the box.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, Buttons, Icon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function

    ''' <summary>
    ''' With ShowStack True, a second line "Stack Trace: ..." is added. A Nothing stack trace leaves
    ''' only the label on that line.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError, ByVal ShowStack As Boolean) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult
            Dim ButtonType As MessageBoxButtons = MessageBoxButtons.OK

            'Create default icon
            Dim DefaultIcon As MessageBoxIcon = MessageBoxIcon.Error

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message

            'Check if the Stack should be shown also
            If ShowStack = True Then
                ErrorMessage += ControlChars.Cr
                ErrorMessage += "Stack Trace: " + ErrorThrown.ErrorInfo.StackTrace
            End If
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, ButtonType, DefaultIcon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function
    ''' <summary>
    ''' Stack line as in the ShowStack form, with the icon chosen by the caller.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError, ByVal Icon As MessageBoxIcon, ByVal ShowStack As Boolean) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult
            Dim ButtonType As MessageBoxButtons = MessageBoxButtons.OK

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message

            'Check if the Stack should be shown also
            If ShowStack = True Then
                ErrorMessage += ControlChars.Cr
                ErrorMessage += "Stack Trace: " + ErrorThrown.ErrorInfo.StackTrace
            End If
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, ButtonType, Icon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function
    ''' <summary>
    ''' Caller chooses icon, buttons and whether the stack line appears.
    ''' </summary>
    <Description("Show a message box for the error")> Public Function ErrorBox(ByVal Message As String, ByVal ErrorThrown As ProgramError, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons, ByVal ShowStack As Boolean) As DialogResult
        Try
            'Create a new Caption
            Dim Caption As String

            'Default to Ok dialogresult
            Dim MyDialogResult As DialogResult

            'Create the message
            Dim ErrorMessage As String = Message + ControlChars.Cr

            'Add the information
            ErrorMessage += "Error Message: " + ErrorThrown.ErrorInfo.Message

            'Check if the Stack should be shown also
            If ShowStack = True Then
                ErrorMessage += ControlChars.Cr
                ErrorMessage += "Stack Trace: " + ErrorThrown.ErrorInfo.StackTrace
            End If
            MyDialogResult = MessageBox.Show(ErrorMessage, Caption, Buttons, Icon)

            'Return data
            Return MyDialogResult

        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return DialogResult.None
        End Try
    End Function
#End Region

#Region "XML File Functions"
    ''' <summary>
    ''' With Append True, the whole file is rewritten. ReadXML first loads every existing entry into
    ''' memory and closes its reader, so the writer can reopen the same path. The old entries are
    ''' written back, and then the new one. If the file is missing or cannot be parsed, ReadXML
    ''' returns Nothing, and the file is rewritten holding only the new entry. With Append False,
    ''' any existing file is replaced.
    ''' </summary>
    <Description("Write the error to the a XML file")> Public Function WriteToXML(ByVal FilePathName As String, ByVal ErrorThrown As ProgramError, ByVal Append As Boolean, ByVal ErrSevirity As ErrorSeverity) As Boolean
        Try
            'Check if we are appending data
            If Append Then
                'Read the current xml file
                Dim LargeLogEntry() As LogEntry = ReadXML(FilePathName)

                'Open the file writer
                Dim XTW As New Xml.XmlTextWriter(FilePathName, Nothing)

                Try
                    'Write our Log to the Passed in file
                    XTW.Formatting = Formatting.Indented
                    ' True writes standalone="yes" in the XML declaration.
                    XTW.WriteStartDocument(True)

                    'Write a comment
                    XTW.WriteComment("Log Entry file")
                    ' The element names written here must match the strings ReadXML looks for exactly.
                    ' Otherwise appended files lose their earlier entries.
                    XTW.WriteStartElement("ERRORLOG")

                    'Check if we have al log
                    If LargeLogEntry IsNot Nothing Then
                        'Write all of the items back out
                        Dim Counter As Integer
                        For Counter = 0 To LargeLogEntry.Length - 1
                            XTW.WriteStartElement("LOGENTRY", Nothing)
                            XTW.WriteElementString("ERRORDATETIME", LargeLogEntry(Counter).ErrorDateTime)
                            XTW.WriteElementString("ERRORSEVERITY", LargeLogEntry(Counter).ErrorSevirity.ToString)
                            XTW.WriteElementString("ERRORMESSAGE", LargeLogEntry(Counter).ErrorMessage)
                            XTW.WriteElementString("ERRORSTACK", LargeLogEntry(Counter).ErrorStack)
                            XTW.WriteEndElement()
                        Next
                    End If

                    'Add our new elements
                    XTW.WriteStartElement("LOGENTRY", Nothing)
                    ' The time text comes from CStr and depends on the culture. ReadXML keeps it as a
                    ' string, so it reads back unchanged.
                    XTW.WriteElementString("ERRORDATETIME", CStr(DateTime.UtcNow))
                    XTW.WriteElementString("ERRORSEVERITY", ErrSevirity.ToString)
                    XTW.WriteElementString("ERRORMESSAGE", ErrorThrown.ErrorInfo.Message)
                    XTW.WriteElementString("ERRORSTACK", ErrorThrown.ErrorInfo.StackTrace)
                    XTW.WriteEndElement()
                    ' The first call closes the new LOGENTRY, and the second closes the ERRORLOG root.
                    XTW.WriteEndElement()
                Finally
                    'Cleanup
                    XTW.Flush()
                    XTW.Close()
                End Try
            Else
                'Open the file writer
                Dim XTW As New Xml.XmlTextWriter(FilePathName, Nothing)

                Try
                    'Write our Log to the Passed in file
                    XTW.Formatting = Formatting.Indented
                    ' Same layout as the append branch, but the file holds only this one entry.
                    XTW.WriteStartDocument(True)

                    'Write a comment
                    XTW.WriteComment("Log Entry file")
                    XTW.WriteStartElement("ERRORLOG")

                    'Add our new elements
                    XTW.WriteStartElement("LOGENTRY", Nothing)
                    XTW.WriteElementString("ERRORDATETIME", CStr(DateTime.UtcNow))
                    XTW.WriteElementString("ERRORSEVERITY", ErrSevirity.ToString)
                    XTW.WriteElementString("ERRORMESSAGE", ErrorThrown.ErrorInfo.Message)

                    ' An exception that was never thrown has no stack trace, so an empty ERRORSTACK
                    ' element keeps every entry's shape the same.
                    If ErrorThrown.ErrorInfo.StackTrace IsNot Nothing Then
                        XTW.WriteElementString("ERRORSTACK", ErrorThrown.ErrorInfo.StackTrace)
                    Else
                        XTW.WriteElementString("ERRORSTACK", "")
                    End If

                    ' The first call closes LOGENTRY, and the second closes the ERRORLOG root.
                    XTW.WriteEndElement()
                    XTW.WriteEndElement()
                Finally
                    'Cleanup
                    XTW.Flush()
                    XTW.Close()
                End Try
            End If

            'Return success
            Return True
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when the file is missing, when it holds no LOGENTRY element, or when parsing
    ''' fails, and callers cannot tell these apart. Only a failure outside the inner Try is recorded
    ''' in ClassError.
    ''' </summary>
    <Description("Read the error log xml file into a LogEntry object")> Private Function ReadXML(ByVal FilePathName As String) As LogEntry()
        Try
            'Check that the XML file specified exists
            If File.Exists(FilePathName) = False Then Return Nothing

            'Create the stream and file saver objects
            Dim SR As StreamReader = New StreamReader(FilePathName)
            Dim NT As NameTable = New NameTable
            Dim NM As XmlNamespaceManager = New XmlNamespaceManager(NT)
            NM.AddNamespace("ERRORLOG", "urn:document")
            Dim context As XmlParserContext = New XmlParserContext(Nothing, NM, Nothing, XmlSpace.None)
            Dim MyEntryArray() As LogEntry
            ' The whole file is read into one string and parsed from memory.
            Dim XTR As Xml.XmlTextReader = New Xml.XmlTextReader(SR.ReadToEnd(), XmlNodeType.Document, context)
            ' With no resolver, the reader does not fetch external DTDs or entities.
            XTR.XmlResolver = Nothing
            Dim ErrTime, ErrMessage, ErrStack As String
            Dim ErrSevirity As ErrorReport.ErrorSeverity

            'Try and load the document
            Try
                'Try and read the information from the XML
                Do While (XTR.Read())
                    'Check for a new Log Entry
                    If XTR.Name = "LOGENTRY" Then
                        'Read the information for the current entry
                        Do Until XTR.Name = "LOGENTRY" And XTR.NodeType = XmlNodeType.EndElement
                            'Check for a new element
                            If XTR.NodeType = XmlNodeType.Element Then
                                'Depending on the element fill in the approriate variable
                                Select Case XTR.Name
                                    ' Each case reads one node forward and takes that node's Value
                                    ' as the field text.
                                    Case "ERRORDATETIME"
                                        XTR.Read()
                                        ErrTime = XTR.Value
                                    Case "ERRORSEVERITY"
                                        XTR.Read()
                                        ' Option Compare Binary makes these matches
                                        ' case-sensitive. Any other text leaves ErrSevirity
                                        ' unchanged.
                                        Select Case XTR.Value
                                            Case "Information"
                                                ErrSevirity = ErrorSeverity.Information
                                            Case "Warning"
                                                ErrSevirity = ErrorSeverity.Warning
                                            Case "Fatal"
                                                ErrSevirity = ErrorSeverity.Fatal
                                            Case "Non_fatal"
                                                ErrSevirity = ErrorSeverity.Non_fatal
                                        End Select
                                    Case "ERRORMESSAGE"
                                        XTR.Read()
                                        ErrMessage = XTR.Value
                                    Case "ERRORSTACK"
                                        XTR.Read()
                                        ErrStack = XTR.Value
                                End Select
                            End If
                            XTR.Read()
                        Loop
                    End If

                    'Check for an end of a log entry
                    If XTR.Name = "LOGENTRY" And XTR.NodeType = XmlNodeType.EndElement Then
                        'Check to see if this is the only Log Entry
                        If MyEntryArray Is Nothing Then
                            ' The array grows by one slot per entry, and the first entry gives it
                            ' length 1.
                            ReDim Preserve MyEntryArray(0)
                        Else
                            ' For example, Length 3 becomes ReDim (3), which gives 4 slots. The
                            ' new entry goes at index 3, and earlier entries are kept.
                            ReDim Preserve MyEntryArray(MyEntryArray.Length)
                        End If
                        ' Fills the slot that was just added, using the values gathered since the
                        ' last entry.
                        MyEntryArray(MyEntryArray.Length - 1) = New LogEntry
                        MyEntryArray(MyEntryArray.Length - 1).ErrorSevirity = ErrSevirity
                        MyEntryArray(MyEntryArray.Length - 1).ErrorMessage = ErrMessage
                        MyEntryArray(MyEntryArray.Length - 1).ErrorStack = ErrStack
                        MyEntryArray(MyEntryArray.Length - 1).ErrorDateTime = ErrTime
                    End If
                Loop
            Catch Ex As Exception
                ' On a parse error, every entry read so far is discarded, Nothing is returned, and
                ' ClassError is left unchanged.
                XTR.Close()
                XTR = Nothing
                SR.Close()
                SR = Nothing
                Return Nothing
            End Try

            'Cleanup
            XTR.Close()
            XTR = Nothing
            SR.Close()
            SR = Nothing

            'Return the array
            Return MyEntryArray
        Catch Ex As Exception
            'Fill the class variables
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl

            'Return Failure
            Return Nothing
        End Try
    End Function
#End Region

End Class
End Namespace
