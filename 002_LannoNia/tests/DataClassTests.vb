''' <summary>
''' Checks DataClass against two live databases, one reached through ODBC and one through SQL
''' Server. It runs the query, reader, data set and XML calls, then failures that must come back as
''' False or Nothing with the exception kept in ClassError. NewTable gives a test a fresh two-row
''' table, one row holding an apostrophe and one a NULL, so each read path is checked on both.
''' Failing calls are also run against a pool of one connection, so a call that kept its connection
''' would make the next one time out.
''' </summary>
Public Class DataClassTests
    Private ReadOnly data As New DataClass

    Private Shared Function ConnectionFor(ByVal type As DataClass.ConnectionType) As String
        ' Each ConnectionType is paired with the host of its kind, so one theory runs the same
        ' steps on both.
        Return If(type = DataClass.ConnectionType.ODBC, Odbc, SqlServer)
    End Function

    ''' <summary>
    ''' Makes the table afresh, with two rows: (1, O'Brien) and (2, NULL).
    ''' </summary>
    Private Sub NewTable(ByVal name As String, ByVal type As DataClass.ConnectionType)
        ' Dropping first lets a test rerun on the same database without a leftover table.
        data.Execute("DROP TABLE IF EXISTS " & name, ConnectionFor(type), type, CommandType.Text)
        Assert.True(data.Execute("CREATE TABLE " & name & " (a INT, b VARCHAR(50))", ConnectionFor(type), type, CommandType.Text))
        ' The apostrophe is doubled inside the SQL literal, so the stored value is O'Brien.
        Assert.True(data.Execute("INSERT INTO " & name & " VALUES (1, 'O''Brien')", ConnectionFor(type), type, CommandType.Text))
        ' This Execute overload also takes a timeout of 30, so both overloads are exercised.
        Assert.True(data.Execute("INSERT INTO " & name & " VALUES (2, NULL)", ConnectionFor(type), type, 30, CommandType.Text))
    End Sub

    Private Shared Function FirstColumn(ByVal reader As IDataReader) As List(Of Object)
        Dim values As New List(Of Object)
        ' Using disposes the reader after all rows are read, even if reading fails.
        Using reader
            While reader.Read()
                values.Add(reader(0))
            End While
        End Using
        Return values
    End Function

    <Theory, InlineData(DataClass.ConnectionType.ODBC), InlineData(DataClass.ConnectionType.SQLDB)>
    Public Sub Execute_WritesRowsThatGetDataTableReadsBack(ByVal type As DataClass.ConnectionType)
        NewTable("executed", type)

        Dim table As DataTable = data.GetDataTable("SELECT a, b FROM executed ORDER BY a", ConnectionFor(type), type)

        Assert.Equal({1, 2}, table.Rows.Cast(Of DataRow)().Select(Function(row) CInt(row("a"))))
        Assert.Equal("O'Brien", table.Rows(0)("b"))
        ' A NULL column comes back as DBNull, not Nothing.
        Assert.True(IsDBNull(table.Rows(1)("b")))
    End Sub

    <Fact>
    Public Sub GetDataTableAndGetDataSet_ReturnTheResultSetsOfABatch()
        Const batch As String = "SELECT 1 AS first; SELECT 'two' AS second"

        ' Without an index, GetDataTable returns the batch's first result set; index 1 selects the
        ' second.
        Assert.Equal(1, data.GetDataTable(batch, SqlServer, DataClass.ConnectionType.SQLDB).Rows(0)("first"))
        Assert.Equal("two", data.GetDataTable(batch, SqlServer, DataClass.ConnectionType.SQLDB, 1).Rows(0)("second"))
        Dim sets As DataSet = data.GetDataSet(batch, SqlServer, DataClass.ConnectionType.SQLDB)
        ' GetDataSet keeps every result set of the batch, in order.
        Assert.Equal({"first", "second"}, sets.Tables.Cast(Of DataTable)().Select(Function(table) table.Columns(0).ColumnName))
        Assert.Equal(3, CInt(data.GetDataSet("SELECT 3 AS third", Odbc, DataClass.ConnectionType.ODBC).Tables(0).Rows(0)("third")))
    End Sub

    <Fact>
    Public Sub DataReaders_ReadTheRows()
        NewTable("odbcread", DataClass.ConnectionType.ODBC)
        NewTable("sqlread", DataClass.ConnectionType.SQLDB)
        Dim expected() As Object = {"O'Brien", DBNull.Value}

        Assert.Equal(expected, FirstColumn(data.GetODBCDataReader("SELECT b FROM odbcread ORDER BY a", Odbc)))
        ' Each reader overload is read through FirstColumn and must give the same two values.
        Assert.Equal(expected, FirstColumn(data.GetODBCDataReader("SELECT b FROM odbcread ORDER BY a", Odbc, CommandType.Text, 30)))
        Assert.Equal(expected, FirstColumn(data.GetSQLDataReader("SELECT b FROM sqlread ORDER BY a", SqlServer)))
        Assert.Equal(expected, FirstColumn(data.GetSQLDataReader("SELECT b FROM sqlread ORDER BY a", SqlServer, CommandType.Text, 30)))
    End Sub

    <Fact>
    Public Sub XmlFiles_AreWrittenAndReadBackFromEverySource()
        Dim sets As New DataSet("servers")
        sets.Tables.Add("server").Columns.Add("port", GetType(Integer))
        sets.Tables(0).Rows.Add(27960)
        Dim plain As String = Path.GetTempFileName()
        Dim withSchema As String = Path.GetTempFileName()
        ' The data set is written once without and once with the inline schema, to compare how the
        ' column type comes back.
        Assert.True(data.WriteXMLFromDataset(plain, sets))
        Assert.True(data.WriteXMLFromDataset(withSchema, sets, XmlWriteMode.WriteSchema))

        ' Every ReadXMLToDataSet overload reads both files, the plain one first. Even positions
        ' therefore hold plain reads and odd positions hold schema reads.
        Dim read As New List(Of DataSet) From {data.ReadXMLToDataSet(plain), data.ReadXMLToDataSet(withSchema, XmlReadMode.ReadSchema)}
        ' Each pair shares a Using, so both streams are closed after the reads.
        Using stream As Stream = File.OpenRead(plain), otherStream As Stream = File.OpenRead(withSchema)
            read.Add(data.ReadXMLToDataSet(stream))
            read.Add(data.ReadXMLToDataSet(otherStream, XmlReadMode.ReadSchema))
        End Using
        Using reader As Xml.XmlReader = Xml.XmlReader.Create(plain), otherReader As Xml.XmlReader = Xml.XmlReader.Create(withSchema)
            read.Add(data.ReadXMLToDataSet(reader))
            read.Add(data.ReadXMLToDataSet(otherReader, XmlReadMode.ReadSchema))
        End Using
        Using reader As TextReader = New StreamReader(plain), otherReader As TextReader = New StreamReader(withSchema)
            read.Add(data.ReadXMLToDataSet(reader))
            read.Add(data.ReadXMLToDataSet(otherReader, XmlReadMode.ReadSchema))
        End Using

        ' Without the schema the port comes back as text; with it, as the integer that was written.
        Assert.All(read.Where(Function(s, i) i Mod 2 = 0), Sub(s) Assert.Equal("27960", s.Tables("server").Rows(0)("port")))
        Assert.All(read.Where(Function(s, i) i Mod 2 = 1), Sub(s) Assert.Equal(27960, s.Tables("server").Rows(0)("port")))
    End Sub

    <Fact>
    Public Sub Failures_ReturnFalseOrNothingAndSetClassError()
        ' Each failing call is followed by a check of ClassError, which holds the exception of the
        ' most recent failure.
        Assert.False(data.Execute("INSERT INTO missing VALUES (1)", SqlServer, DataClass.ConnectionType.SQLDB, CommandType.Text))
        Assert.Contains("no such table: missing", Assert.IsType(Of SqlClient.SqlException)(data.ClassError.ErrorInfo).Message)
        Assert.Null(data.GetSQLDataReader("SELECT * FROM missing", SqlServer))
        Assert.IsType(Of SqlClient.SqlException)(data.ClassError.ErrorInfo)
        Assert.Null(data.GetDataTable("SELECT * FROM missing", Odbc, DataClass.ConnectionType.ODBC))
        Assert.IsType(Of Odbc.OdbcException)(data.ClassError.ErrorInfo)
        ' A single-set query has no table at index 1. This surfaces as IndexOutOfRangeException in
        ' ClassError rather than being thrown to the caller.
        Assert.Null(data.GetDataTable("SELECT 1", SqlServer, DataClass.ConnectionType.SQLDB, 1))
        Assert.IsType(Of IndexOutOfRangeException)(data.ClassError.ErrorInfo)
        ' A negative timeout is refused with ArgumentException.
        Assert.False(data.Execute("SELECT 1", Odbc, DataClass.ConnectionType.ODBC, -1, CommandType.Text))
        Assert.IsType(Of ArgumentException)(data.ClassError.ErrorInfo)
        Assert.Null(data.ReadXMLToDataSet(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())))
        Assert.IsType(Of FileNotFoundException)(data.ClassError.ErrorInfo)
        ' Writing Nothing as the data set fails with NullReferenceException, which is kept in
        ' ClassError.
        Assert.False(data.WriteXMLFromDataset(Path.GetTempFileName(), Nothing))
        Assert.IsType(Of NullReferenceException)(data.ClassError.ErrorInfo)
    End Sub

    <Fact>
    Public Sub Failures_ReleaseTheirConnections()
        ' A pool of one: a failed call that kept its connection would leave the next call waiting
        ' for the pool, and failing with a timeout instead of the server's error.
        Dim onePooled As String = SqlServer & ";Max Pool Size=1;Connect Timeout=3"
        ' Execute and both reader overloads are each tried. The last call repeats the first to
        ' show the pool is still free after the reader failures.
        Dim calls As New List(Of Func(Of Object)) From {
            Function() data.Execute("INSERT INTO missing VALUES (1)", onePooled, DataClass.ConnectionType.SQLDB, CommandType.Text),
            Function() data.Execute("INSERT INTO missing VALUES (1)", onePooled, DataClass.ConnectionType.SQLDB, 30, CommandType.Text),
            Function() data.GetSQLDataReader("SELECT * FROM missing", onePooled),
            Function() data.GetSQLDataReader("SELECT * FROM missing", onePooled, CommandType.Text, 30),
            Function() data.Execute("INSERT INTO missing VALUES (1)", onePooled, DataClass.ConnectionType.SQLDB, CommandType.Text)}

        For Each failingCall As Func(Of Object) In calls
            ' Execute fails with False and the readers with Nothing, so either is accepted. The
            ' message must be the server's error, not a pool timeout.
            Assert.Contains(failingCall(), New Object() {False, Nothing})
            Assert.Contains("no such table: missing", data.ClassError.ErrorInfo.Message)
        Next
    End Sub
End Class
