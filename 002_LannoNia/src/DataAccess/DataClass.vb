' Runs SQL statements and queries against OLE DB, ODBC or SQL Server connections, and moves
' DataSets to and from XML. Every public function catches its own exceptions, records the
' exception in the shared ErrReport field, and returns False or Nothing instead of throwing. A
' caller therefore checks the return value first and reads ClassError only after a failure. A
' later successful call does not clear ErrReport, so it keeps the most recent failure. No
' connection outlives a call except one handed back inside a data reader, which the caller must
' close.
Imports System.ComponentModel
Imports System.Data
Imports System.Xml
Imports System.IO

Namespace DataAccess
''' <summary>
''' Holds no connection or command between calls; each method builds its own from the connection
''' string it is given, so the only state kept across calls is the last recorded error.
''' </summary>
<Description("Data Class : Provides data access")> _
Public Class DataClass

#Region " Members "
    ''' <summary>
    ''' Selects the ADO.NET provider in every Select Case below. OLEDB and ODBC are matched by name
    ''' and any other value, including SQLDB or an integer cast to this enum, falls to the SqlClient
    ''' branch.
    ''' </summary>
    <Description("Data Connection Type Enum")> Public Enum ConnectionType
        OLEDB
        ODBC
        SQLDB
    End Enum
    ''' <summary>
    ''' A plain text-only error record with message, source and stack trace fields; the methods
    ''' below record failures in ErrReport of type ProgramError instead.
    ''' </summary>
    <Description("Class Error Information Structure")> Public Structure ErrorReport
        Dim Message As String
        Dim Source As String
        Dim Stacktrace As String
    End Structure

    ''' <summary>
    ''' Shared by all methods: each catch block overwrites its ErrorInfo with the caught exception
    ''' and its ErrorLine with Err.Erl, which is 0 when the failing statement has no numeric line
    ''' label.
    ''' </summary>
    <Description("Private Error Report variable")> Private ErrReport As ErrorReporting.ErrorReport.ProgramError
    ''' <summary>
    ''' Hands out the last recorded error; read it after a method returns False or Nothing, because
    ''' a successful call leaves the previous value in place.
    ''' </summary>
    Public ReadOnly Property ClassError() As ErrorReporting.ErrorReport.ProgramError
        Get
            Return ErrReport
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Runs a statement that returns no rows and reports only success or failure; the affected-row
    ''' count from ExecuteNonQuery is discarded. For OLE DB and ODBC the timeout is fixed at 60
    ''' seconds. The SqlClient branch sets no timeout, so SqlCommand keeps its own default of 30
    ''' seconds.
    ''' </summary>
    <Description("Execute SQL statement. Connection timeout settable")> Public Function Execute(ByVal SQLStatement As String, ByVal ConnString As String, ByVal ConnType As ConnectionType, ByVal cmdType As CommandType) As Boolean
        Try
            Dim OLEDB_Connection As OleDb.OleDbConnection
            Dim OLEDB_Command As OleDb.OleDbCommand
            Dim ODBC_Connection As Odbc.OdbcConnection
            Dim ODBC_Command As Odbc.OdbcCommand
            Dim SQLDB_Connection As SqlClient.SqlConnection
            Dim SQLDB_Command As SqlClient.SqlCommand
            ' Connection and command are built inside the branch so only the chosen provider's
            ' objects are ever created.
            Select Case ConnType
                Case ConnectionType.OLEDB
                    OLEDB_Connection = New OleDb.OleDbConnection(ConnString)
                    OLEDB_Command = New OleDb.OleDbCommand(SQLStatement, OLEDB_Connection)
                    OLEDB_Command.CommandType = cmdType
                    OLEDB_Command.CommandTimeout = 60
                    OLEDB_Connection.Open()
                    ' The inner Try/Finally closes the connection whether or not the statement
                    ' succeeds; an exception from ExecuteNonQuery still reaches the outer Catch
                    ' after the close.
                    Try
                        OLEDB_Command.ExecuteNonQuery()
                    Finally
                        OLEDB_Connection.Close()
                    End Try
                Case ConnectionType.ODBC
                    ODBC_Connection = New Odbc.OdbcConnection(ConnString)
                    ODBC_Command = New Odbc.OdbcCommand(SQLStatement, ODBC_Connection)
                    ODBC_Command.CommandType = cmdType
                    ODBC_Command.CommandTimeout = 60
                    ' If Open throws, the connection was never opened, so the outer Catch records
                    ' the error without a close.
                    ODBC_Connection.Open()
                    Try
                        ODBC_Command.ExecuteNonQuery()
                    Finally
                        ODBC_Connection.Close()
                    End Try
                ' Reached for SQLDB and for any other ConnectionType value.
                Case Else
                    SQLDB_Connection = New SqlClient.SqlConnection(ConnString)
                    SQLDB_Command = New SqlClient.SqlCommand(SQLStatement, SQLDB_Connection)
                    SQLDB_Command.CommandType = cmdType
                    SQLDB_Connection.Open()
                    Try
                        SQLDB_Command.ExecuteNonQuery()
                    Finally
                        SQLDB_Connection.Close()
                    End Try
            End Select
            ' True only means no exception was raised; an UPDATE that matches zero rows still
            ' returns True.
            Return True
        Catch ex As Exception
            ' Failures from building the connection, Open, ExecuteNonQuery or Close all land here.
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the other Execute overload, but TimeOut is applied to every provider, including
    ''' SqlClient. A TimeOut of 0 makes the command wait without limit. A negative value makes the
    ''' CommandTimeout setter throw, which is caught, so the method returns False.
    ''' </summary>
    <Description("Execute SQL statement with a default Connection timeout of 60")> Public Function Execute(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal ConnectionType As ConnectionType, ByVal TimeOut As Integer, ByVal cmdType As CommandType) As Boolean
        Try
            Dim OLEDB_Connection As OleDb.OleDbConnection
            Dim OLEDB_Command As OleDb.OleDbCommand
            Dim ODBC_Connection As Odbc.OdbcConnection
            Dim ODBC_Command As Odbc.OdbcCommand
            Dim SQLDB_Connection As SqlClient.SqlConnection
            Dim SQLDB_Command As SqlClient.SqlCommand
            Select Case ConnectionType
                Case ConnectionType.OLEDB
                    OLEDB_Connection = New OleDb.OleDbConnection(ConnectionString)
                    OLEDB_Command = New OleDb.OleDbCommand(SQLStatement, OLEDB_Connection)
                    OLEDB_Command.CommandType = cmdType
                    ' Set before Open; the setter only stores the value, which takes effect when
                    ' ExecuteNonQuery runs.
                    OLEDB_Command.CommandTimeout = TimeOut
                    OLEDB_Connection.Open()
                    Try
                        OLEDB_Command.ExecuteNonQuery()
                    Finally
                        OLEDB_Connection.Close()
                    End Try
                Case ConnectionType.ODBC
                    ODBC_Connection = New Odbc.OdbcConnection(ConnectionString)
                    ODBC_Command = New Odbc.OdbcCommand(SQLStatement, ODBC_Connection)
                    ODBC_Command.CommandType = cmdType
                    ODBC_Command.CommandTimeout = TimeOut
                    ODBC_Connection.Open()
                    Try
                        ODBC_Command.ExecuteNonQuery()
                    Finally
                        ODBC_Connection.Close()
                    End Try
                Case Else
                    SQLDB_Connection = New SqlClient.SqlConnection(ConnectionString)
                    SQLDB_Command = New SqlClient.SqlCommand(SQLStatement, SQLDB_Connection)
                    SQLDB_Command.CommandType = cmdType
                    ' Unlike the SqlClient branch of the first overload, this one applies the
                    ' caller's timeout.
                    SQLDB_Command.CommandTimeout = TimeOut
                    SQLDB_Connection.Open()
                    Try
                        SQLDB_Command.ExecuteNonQuery()
                    Finally
                        SQLDB_Connection.Close()
                    End Try
            End Select
            ' Reached only after the Finally block has closed the connection for the chosen
            ' provider.
            Return True
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills a fresh DataSet with every result set the statement returns and hands back the one at
    ''' position intTable. Example: a batch of two SELECTs fills Tables(0) and Tables(1); intTable 1
    ''' returns the second, while intTable 2 or -1 makes the indexer throw, so the method returns
    ''' Nothing.
    ''' </summary>
    <Description("Returns a specific datatable")> Public Function GetDataTable(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal ConnectionType As ConnectionType, ByVal intTable As Integer) As DataTable
        Try
            Dim OLEDB_Connection As OleDb.OleDbConnection
            Dim OLEDB_DataAdapter As New OleDb.OleDbDataAdapter
            Dim OLEDB_DataSet As New DataSet
            Dim ODBC_Connection As New Odbc.OdbcConnection
            Dim ODBC_DataAdapter As New Odbc.OdbcDataAdapter
            Dim ODBC_DataSet As New DataSet
            Dim SQL_Connection As New SqlClient.SqlConnection
            Dim SQL_DataAdapter As New SqlClient.SqlDataAdapter
            Dim SQL_DataSet As New DataSet
            Select Case ConnectionType
                ' No Open or Close appears in these branches because DataAdapter.Fill opens a
                ' closed connection itself and closes it again when it is done.
                Case Is = ConnectionType.OLEDB
                    OLEDB_Connection = New OleDb.OleDbConnection(ConnectionString)
                    OLEDB_DataAdapter = New OleDb.OleDbDataAdapter(SQLStatement, OLEDB_Connection)
                    OLEDB_DataSet = New DataSet
                    ' Fill names the resulting tables Table, Table1, Table2 and so on, in
                    ' result-set order.
                    OLEDB_DataAdapter.Fill(OLEDB_DataSet)
                    ' Only the chosen table is returned; the other tables stay in the DataSet that
                    ' owns it.
                    Return OLEDB_DataSet.Tables(intTable)
                Case Is = ConnectionType.ODBC
                    ODBC_Connection = New Odbc.OdbcConnection(ConnectionString)
                    ODBC_DataAdapter = New Odbc.OdbcDataAdapter(SQLStatement, ODBC_Connection)
                    ODBC_DataSet = New DataSet
                    ODBC_DataAdapter.Fill(ODBC_DataSet)
                    Return ODBC_DataSet.Tables(intTable)
                ' Any value other than OLEDB or ODBC uses SqlClient, as in Execute.
                Case Else
                    SQL_Connection = New SqlClient.SqlConnection(ConnectionString)
                    SQL_DataAdapter = New SqlClient.SqlDataAdapter(SQLStatement, SQL_Connection)
                    SQL_DataSet = New DataSet
                    SQL_DataAdapter.Fill(SQL_DataSet)
                    Return SQL_DataSet.Tables(intTable)
            End Select
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            ' Nothing covers both a failed query and an out-of-range table index, so the caller
            ' cannot tell them apart without ClassError.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as the indexed overload with the index fixed at 0. A statement that yields no result
    ''' set, such as a plain UPDATE, leaves the DataSet with no tables, so Tables(0) throws and the
    ''' method returns Nothing.
    ''' </summary>
    <Description("Returns the first datatable (datatable 0)")> Public Function GetDataTable(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal ConnectionType As ConnectionType) As DataTable
        Try
            Dim OLEDB_Connection As OleDb.OleDbConnection
            Dim OLEDB_DataAdapter As New OleDb.OleDbDataAdapter
            Dim OLEDB_DataSet As New DataSet
            Dim ODBC_Connection As New Odbc.OdbcConnection
            Dim ODBC_DataAdapter As New Odbc.OdbcDataAdapter
            Dim ODBC_DataSet As New DataSet
            Dim SQL_Connection As New SqlClient.SqlConnection
            Dim SQL_DataAdapter As New SqlClient.SqlDataAdapter
            Dim SQL_DataSet As New DataSet
            Select Case ConnectionType
                Case Is = ConnectionType.OLEDB
                    OLEDB_Connection = New OleDb.OleDbConnection(ConnectionString)
                    OLEDB_DataAdapter = New OleDb.OleDbDataAdapter(SQLStatement, OLEDB_Connection)
                    OLEDB_DataSet = New DataSet
                    OLEDB_DataAdapter.Fill(OLEDB_DataSet)
                    ' Returns the first result set only; later ones from a multi-statement batch
                    ' are filled but not returned.
                    Return OLEDB_DataSet.Tables(0)
                Case Is = ConnectionType.ODBC
                    ODBC_Connection = New Odbc.OdbcConnection(ConnectionString)
                    ODBC_DataAdapter = New Odbc.OdbcDataAdapter(SQLStatement, ODBC_Connection)
                    ODBC_DataSet = New DataSet
                    ODBC_DataAdapter.Fill(ODBC_DataSet)
                    Return ODBC_DataSet.Tables(0)
                Case Else
                    SQL_Connection = New SqlClient.SqlConnection(ConnectionString)
                    SQL_DataAdapter = New SqlClient.SqlDataAdapter(SQLStatement, SQL_Connection)
                    SQL_DataSet = New DataSet
                    SQL_DataAdapter.Fill(SQL_DataSet)
                    Return SQL_DataSet.Tables(0)
            End Select
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole filled DataSet, so every result set of a batch is available by index or by
    ''' its Fill-given name (Table, Table1, ...). A statement with no result set yields an empty
    ''' DataSet rather than Nothing; Nothing means an exception.
    ''' </summary>
    <Description("Returns a dataset")> Public Function GetDataSet(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal ConnectionType As ConnectionType) As DataSet
        Try
            Select Case ConnectionType
                Case Is = ConnectionType.OLEDB
                    Dim Connection As New OleDb.OleDbConnection
                    Dim DataAdapter As New OleDb.OleDbDataAdapter
                    Dim DataSet As New DataSet
                    Connection = New OleDb.OleDbConnection(ConnectionString)
                    DataAdapter = New OleDb.OleDbDataAdapter(SQLStatement, Connection)
                    DataSet = New DataSet
                    ' Fill opens and closes the connection itself, so no connection is left open
                    ' when the DataSet is returned.
                    DataAdapter.Fill(DataSet)
                    Return DataSet
                Case Is = ConnectionType.ODBC
                    Dim Connection As New Odbc.OdbcConnection
                    Dim DataAdapter As New Odbc.OdbcDataAdapter
                    Dim DataSet As New DataSet
                    Connection = New Odbc.OdbcConnection(ConnectionString)
                    DataAdapter = New Odbc.OdbcDataAdapter(SQLStatement, Connection)
                    DataSet = New DataSet
                    DataAdapter.Fill(DataSet)
                    Return DataSet
                Case Else
                    Dim Connection As New SqlClient.SqlConnection
                    Dim DataAdapter As New SqlClient.SqlDataAdapter
                    Dim DataSet As New DataSet
                    Connection = New SqlClient.SqlConnection(ConnectionString)
                    DataAdapter = New SqlClient.SqlDataAdapter(SQLStatement, Connection)
                    DataSet = New DataSet
                    DataAdapter.Fill(DataSet)
                    Return DataSet
            End Select
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a live reader over an open OLE DB connection for plain SQL text only. This overload
    ''' sets no CommandTimeout, so the OleDbCommand default of 30 seconds applies.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a connection timeout of 60")> Public Function GetOLEDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String) As OleDb.OleDbDataReader
        Try
            Dim OLEDB_Connection As New OleDb.OleDbConnection
            Dim OLEDB_Command As New OleDb.OleDbCommand
            Dim OLEDB_DataReader As OleDb.OleDbDataReader
            OLEDB_Connection = New OleDb.OleDbConnection(ConnectionString)
            OLEDB_Command = New OleDb.OleDbCommand(SQLStatement, OLEDB_Connection)
            ' Fixed to Text, so a stored-procedure name passed here is sent as a SQL statement.
            OLEDB_Command.CommandType = CommandType.Text
            OLEDB_Connection.Open()
            ' CommandBehavior.CloseConnection ties the connection to the reader. The caller owns
            ' the returned reader, and closing or disposing it is what closes the connection. This
            ' method closes it only when ExecuteReader fails.
            Try
                OLEDB_DataReader = OLEDB_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                OLEDB_Connection.Close()
                Throw
            End Try
            ' A non-Nothing result means the connection is open until the caller closes this
            ' reader.
            Return OLEDB_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same ownership rules as the first overload, but the caller chooses the command type and the
    ''' timeout. With StoredProcedure, SQLStatement is taken as the procedure name. A Timeout of 0
    ''' means no limit; a negative one throws before Open and the method returns Nothing.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a settable connection timeout")> Public Function GetOLEDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal cmdType As CommandType, ByVal Timeout As Integer) As OleDb.OleDbDataReader
        Try
            Dim OLEDB_Connection As New OleDb.OleDbConnection
            Dim OLEDB_Command As New OleDb.OleDbCommand
            Dim OLEDB_DataReader As OleDb.OleDbDataReader
            OLEDB_Connection = New OleDb.OleDbConnection(ConnectionString)
            OLEDB_Command = New OleDb.OleDbCommand(SQLStatement, OLEDB_Connection)
            OLEDB_Command.CommandType = cmdType
            OLEDB_Command.CommandTimeout = Timeout
            OLEDB_Connection.Open()
            ' Only ExecuteReader is guarded here: on success the reader takes over closing the
            ' connection, and on failure the connection is closed here, then the exception is
            ' rethrown to the outer Catch, which records it.
            Try
                OLEDB_DataReader = OLEDB_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                OLEDB_Connection.Close()
                Throw
            End Try
            Return OLEDB_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a live ODBC reader for plain SQL text with a 60-second command timeout. The
    ''' connection stays open until the caller closes the returned reader.
    ''' </summary>
    <Description("Returns an ODBCDATAREADER with a connection timeout of 60")> Public Function GetODBCDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String) As Odbc.OdbcDataReader
        Try
            Dim ODBC_Connection As New Odbc.OdbcConnection
            Dim ODBC_Command As New Odbc.OdbcCommand
            Dim ODBC_DataReader As Odbc.OdbcDataReader
            ODBC_Connection = New Odbc.OdbcConnection(ConnectionString)
            ODBC_Command = New Odbc.OdbcCommand(SQLStatement, ODBC_Connection)
            ODBC_Command.CommandType = CommandType.Text
            ' Unlike the matching OLE DB overload, this one sets an explicit 60-second timeout.
            ODBC_Command.CommandTimeout = 60
            ODBC_Connection.Open()
            Try
                ODBC_DataReader = ODBC_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                ODBC_Connection.Close()
                Throw
            End Try
            ' The caller must close this reader, because that close is what closes the ODBC
            ' connection opened above.
            Return ODBC_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same as the other ODBC reader but with the caller's command type and timeout; the rethrow
    ''' after closing sends any ExecuteReader failure to the outer Catch, so the caller sees Nothing
    ''' and an updated ClassError.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a settable connection timeout")> Public Function GetODBCDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal cmdType As CommandType, ByVal Timeout As Integer) As Odbc.OdbcDataReader
        Try
            Dim ODBC_Connection As New Odbc.OdbcConnection
            Dim ODBC_Command As New Odbc.OdbcCommand
            Dim ODBC_DataReader As Odbc.OdbcDataReader
            ODBC_Connection = New Odbc.OdbcConnection(ConnectionString)
            ODBC_Command = New Odbc.OdbcCommand(SQLStatement, ODBC_Connection)
            ODBC_Command.CommandType = cmdType
            ODBC_Command.CommandTimeout = Timeout
            ODBC_Connection.Open()
            Try
                ODBC_DataReader = ODBC_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                ODBC_Connection.Close()
                Throw
            End Try
            Return ODBC_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a live SqlDataReader for plain SQL text with a 60-second command timeout; callers
    ''' should test for Nothing before reading.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a connection timeout of 60")> Public Function GetSQLDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String) As SqlClient.SqlDataReader
        Try
            Dim SQL_Connection As New SqlClient.SqlConnection
            Dim SQL_Command As New SqlClient.SqlCommand
            Dim SQL_DataReader As SqlClient.SqlDataReader
            SQL_Connection = New SqlClient.SqlConnection(ConnectionString)
            SQL_Command = New SqlClient.SqlCommand(SQLStatement, SQL_Connection)
            SQL_Command.CommandType = CommandType.Text
            SQL_Command.CommandTimeout = 60
            SQL_Connection.Open()
            ' Once ExecuteReader succeeds, closing the returned SqlDataReader is the only step that
            ' closes this connection.
            Try
                SQL_DataReader = SQL_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                SQL_Connection.Close()
                Throw
            End Try
            Return SQL_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The SqlClient reader with caller-chosen command type and timeout. For StoredProcedure,
    ''' SQLStatement is the procedure name and no parameters can be supplied through this method.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a settable connection timeout")> Public Function GetSQLDataReader(ByVal SQLStatement As String, ByVal ConnectionString As String, ByVal cmdType As CommandType, ByVal Timeout As Integer) As SqlClient.SqlDataReader
        Try
            Dim SQL_Connection As New SqlClient.SqlConnection
            Dim SQL_Command As New SqlClient.SqlCommand
            Dim SQL_DataReader As SqlClient.SqlDataReader
            SQL_Connection = New SqlClient.SqlConnection(ConnectionString)
            SQL_Command = New SqlClient.SqlCommand(SQLStatement, SQL_Connection)
            SQL_Command.CommandType = cmdType
            ' 0 waits without limit; a negative value throws here, before any connection is
            ' opened.
            SQL_Command.CommandTimeout = Timeout
            SQL_Connection.Open()
            ' On failure the connection is closed before the rethrow, so only a successfully
            ' returned reader can hold it open.
            Try
                SQL_DataReader = SQL_Command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                SQL_Connection.Close()
                Throw
            End Try
            Return SQL_DataReader
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a new DataSet from an XML file. ReadMode decides how schema and data are handled, for
    ''' example ReadSchema to use an inline schema or InferSchema to derive tables from the
    ''' elements. A missing file or malformed XML is caught and gives Nothing.
    ''' </summary>
    <Description("Read XML into dataset from XML file")> Public Function ReadXMLToDataSet(ByVal XMLFilePath As String, ByVal ReadMode As XmlReadMode) As DataSet
        Try
            Dim DataSet As New DataSet
            ' The path form opens and closes the file itself, so nothing is left open after the
            ' call.
            DataSet.ReadXml(XMLFilePath, ReadMode)
            Return DataSet
        Catch Ex As Exception
            ErrReport.ErrorInfo = Ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Uses the DataSet default read mode, XmlReadMode.Auto, which picks the handling from the
    ''' content of the file.
    ''' </summary>
    <Description("Read XML into dataset default mode from XML file")> Public Function ReadXMLToDataSet(ByVal XMLFilePath As String) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(XMLFilePath)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads XML from a caller-supplied stream in the given mode. The caller keeps ownership of the
    ''' stream and is responsible for its position and for closing it.
    ''' </summary>
    <Description("Read XML into dataset from stream")> Public Function ReadXMLToDataSet(ByVal XMLStream As Stream, ByVal ReadMode As XmlReadMode) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(XMLStream, ReadMode)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Stream form with the default Auto read mode; a null or unreadable stream gives Nothing with
    ''' the error recorded.
    ''' </summary>
    <Description("Read XML into dataset deafult mode from stream")> Public Function ReadXMLToDataSet(ByVal XMLStream As Stream) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(XMLStream)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads from an XmlReader the caller has already created and positioned; the caller also owns
    ''' and closes that reader.
    ''' </summary>
    <Description("Read XML into dataset from xml reader")> Public Function ReadXMLToDataSet(ByVal XMLReader As XmlReader, ByVal ReadMode As XmlReadMode) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(XMLReader, ReadMode)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' XmlReader form with the default Auto read mode.
    ''' </summary>
    <Description("Read XML into dataset default mode from xml reader")> Public Function ReadXMLToDataSet(ByVal XMLReader As XmlReader) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(XMLReader)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Reads XML text from a TextReader, such as a StringReader over an XML string, in the given
    ''' mode; the caller owns and closes the reader.
    ''' </summary>
    <Description("Read XML into dataset from text reader")> Public Function ReadXMLToDataSet(ByVal TextReader As TextReader, ByVal ReadMode As XmlReadMode) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(TextReader, ReadMode)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' TextReader form with the default Auto read mode.
    ''' </summary>
    <Description("Read XML into dataset default mode from text reader")> Public Function ReadXMLToDataSet(ByVal TextReader As TextReader) As DataSet
        Try
            Dim DataSet As New DataSet
            DataSet.ReadXml(TextReader)
            Return DataSet
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes a DataSet to a file as XML and returns False instead of throwing, for example when
    ''' dsDataSet is Nothing or the path cannot be written.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a settable connection timeout")> _
    Public Function WriteXMLFromDataset(ByVal FilePathName As String, ByVal dsDataSet As DataSet) As Boolean
        Try
            ' The single-argument form writes data only (XmlWriteMode.IgnoreSchema) and creates or
            ' overwrites the file.
            dsDataSet.WriteXml(FilePathName)
            Return True
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as the other overload, but Mode decides what is written, for example WriteSchema to
    ''' include an inline schema that ReadXMLToDataSet can use with ReadSchema.
    ''' </summary>
    <Description("Returns an OLEDATAREADER with a settable connection timeout")> _
    Public Function WriteXMLFromDataset(ByVal FilePathName As String, ByVal dsDataSet As DataSet, ByVal Mode As XmlWriteMode) As Boolean
        Try
            ' An existing file at FilePathName is overwritten; a failure partway can leave that
            ' file incomplete, and the method then returns False.
            dsDataSet.WriteXml(FilePathName, Mode)
            Return True
        Catch ex As Exception
            ErrReport.ErrorInfo = ex
            ErrReport.ErrorLine = Err.Erl
            Return False
        End Try
    End Function

End Class
End Namespace
