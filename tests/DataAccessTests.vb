''' <summary>
''' Tests of the MSAccessDB statement builders and Database against a database file opened through
''' the OleDb classes. Each statement gets its Database through DatabaseObject, writes its SQL and
''' parameters, and is run by that Database. NewDatabase gives each test its own file with three
''' Backups rows (sizes 300, 50 and 700), so a test that changes rows leaves the others alone, and
''' every asserted count follows from those sizes. Failures are checked in the current day's
''' DataAccessErrorLog file, which all tests share. The last test checks only the generated SQL and
''' parameters, with no database.
''' </summary>
Public Class DataAccessTests

    ''' <summary>
    ''' Worked out once, when the class loads, as a relative name in the working directory with the
    ''' day as _ddMMMyy. The tests read this path to see what DataAccessErrorLog wrote.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = "DataAccessErrorLog" & Format(Date.Now, "_ddMMMyy") & ".txt"

    Private Shared Function ConnectionString(ByVal pFile As String) As String
        ' The connection string takes the Jet OLE DB form, and Data Source carries the path of the
        ' database file.
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pFile
    End Function

    ''' <summary>
    ''' A new database file (an empty file is an empty SQLite database) holding three backups
    ''' inserted through InsertStatement.
    ''' </summary>
    Private Shared Function NewDatabase() As Database
        ' GetTempFileName creates the file, so opening it does not fail the way a missing file
        ' would. Each call gives a new path, so tests never share rows.
        Dim objDatabase As New Database(ConnectionString(IO.Path.GetTempFileName()))
        objDatabase.ExecuteNonQuery("CREATE TABLE Backups (Id INTEGER, Name TEXT, Size INTEGER)", New ParameterCollection)
        ' The sizes are chosen for the filters below: only 700 is over 500, and both 300 and 50
        ' are under 500.
        For Each objRow As Object() In {New Object() {1, "nightly", 300}, New Object() {2, "weekly", 50}, New Object() {3, "monthly", 700}}
            Dim objInsert As New InsertStatement With {.DatabaseObject = objDatabase}
            objInsert.TableNames.Add("Backups")
            objInsert.Fields.Add("Id", objRow(0))
            objInsert.Fields.Add("Name", objRow(1))
            objInsert.Fields.Add("Size", objRow(2))
            ' Each single-row insert must report exactly one record affected, or the setup fails
            ' here.
            Assert.Equal(1, objInsert.ExecuteWithReturnRecordsAffected())
        Next
        Return objDatabase
    End Function

    <Fact>
    Public Sub CheckConnectionIsTrueForADatabaseFileAndFalseWithTheErrorLoggedForAMissingOne()
        Assert.True(NewDatabase().CheckConnection())

        Dim sMissing As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".mdb")
        ' The log is deleted first, so the Contains check below can only pass on text that this
        ' failed connection wrote.
        IO.File.Delete(LogFile)
        Assert.False(New Database(ConnectionString(sMissing)).CheckConnection())
        ' Opening a missing path must fail and must not leave a new database file behind.
        Assert.False(IO.File.Exists(sMissing))
        Assert.Contains("OleDbException", IO.File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub InsertedRowsAreSelectedThroughTheWhereAsDataSetDataTableAndDataReader()
        Dim objDatabase As Database = NewDatabase()
        Dim objSelect As New SelectStatement With {.DatabaseObject = objDatabase}
        objSelect.TableNames.Add("Backups")
        objSelect.Fields.Add("Name")
        ' This gives Size > @MinSize OR Name = @Name. Traced: monthly matches because 700 > 500,
        ' weekly matches by name, and nightly (300) matches neither. The AndOR of the first block
        ' is never written.
        objSelect.Where.Add(New WhereClauseBlock(New Field("Size"), Operators.GREATER_THAN, New FieldValue(500, "MinSize")))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Name"), Operators.EQUAL, New FieldValue("weekly", "Name"), "OR"))
        objSelect.OrderByFields.Add("Name")

        Dim objDataSet As DataSet = objSelect.ExecuteAndReturnDataset()
        ' The dataset's first table is expected to carry the name of the queried table, not an
        ' adapter default.
        Assert.Equal("Backups", objDataSet.Tables(0).TableName)
        Assert.Equal({"monthly", "weekly"}, objDataSet.Tables(0).Rows.Cast(Of DataRow).Select(Function(pRow) pRow("Name")))
        Assert.Equal({"monthly", "weekly"}, objSelect.ExecuteAndReturnDataTable().Rows.Cast(Of DataRow).Select(Function(pRow) pRow("Name")))

        ' ExecuteAndReturnDataReader takes a connection that the caller has opened. The caller
        ' also closes the reader and then the connection.
        Dim objConnection As New OleDb.OleDbConnection(objDatabase.ConnectionString)
        objConnection.Open()
        Dim objReader As IDataReader = objSelect.ExecuteAndReturnDataReader(objConnection)
        Dim objNames As New List(Of String)
        While objReader.Read()
            objNames.Add(objReader.GetString(0))
        End While
        objReader.Close()
        objConnection.Close()
        Assert.Equal({"monthly", "weekly"}, objNames)
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteGiveTheRecordsAffected()
        Dim objDatabase As Database = NewDatabase()
        Dim objUpdate As New UpdateStatement With {.DatabaseObject = objDatabase}
        objUpdate.TableNames.Add("Backups")
        objUpdate.Fields.Add("Size", 0)
        ' Size < @MaxSize with 500 matches nightly (300) and weekly (50), so 2 rows are set to 0.
        ' The delete below then finds those same 2 rows.
        objUpdate.Where.Add(New WhereClauseBlock(New Field("Size"), Operators.LESS_THAN, New FieldValue(500, "MaxSize")))
        Assert.Equal(2, objUpdate.ExecuteWithReturnRecordsAffected())

        Dim objDelete As New DeleteStatement With {.DatabaseObject = objDatabase}
        objDelete.TableNames.Add("Backups")
        objDelete.Where.Add(New WhereClauseBlock(New Field("Size"), Operators.EQUAL, New FieldValue(0, "Size")))
        Assert.Equal(2, objDelete.ExecuteWithReturnRecordsAffected())
    End Sub

    <Fact>
    Public Sub InsertAndUpdateWithoutFieldsThrowTheirOwnMessage()
        ' Both builders throw a plain Exception rather than writing SQL that has no column list.
        Assert.StartsWith("There are no fields in Insert Statement", Assert.Throws(Of Exception)(Function() New InsertStatement().GetStatement()).Message)
        Assert.StartsWith("There are no fields in Update Statement", Assert.Throws(Of Exception)(Function() New UpdateStatement().GetStatement()).Message)
    End Sub

    <Fact>
    Public Sub ExecuteScalarGivesTheFirstColumnAsIntegerAndZeroForNoRows()
        Dim objDatabase As Database = NewDatabase()
        ' COUNT(*) comes back as an Integer equal to 3, so Assert.Equal compares Integer with
        ' Integer.
        Assert.Equal(3, objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Backups", New ParameterCollection))
        Dim objParams As New ParameterCollection
        objParams.Add("@Name", "yearly")
        ' No row is named yearly. Both the empty result here and the NULL that SUM gives over no
        ' rows come back as 0.
        Assert.Equal(0, objDatabase.ExecuteScalar("SELECT Size FROM Backups WHERE Name = @Name", objParams))
        Assert.Equal(0, objDatabase.ExecuteScalar("SELECT SUM(Size) FROM Backups WHERE Name = @Name", objParams))
    End Sub

    <Fact>
    Public Sub StoredProcedureWritesItsParametersAndBindsTheirValues()
        Dim objProcedure As New StoredProcedure With {.ProcedureName = "BackupTable"}
        ' With no parameters the statement is the procedure name alone. Each added parameter is
        ' then written as @ plus its name, comma-separated with no spaces.
        Assert.Equal("BackupTable", objProcedure.GetStatement())
        objProcedure.Parameters.Add("TableName", "Backups")
        objProcedure.Parameters.Add("Full", True)
        Assert.Equal("BackupTable @TableName,@Full", objProcedure.GetStatement())
        Dim objParams As ParameterCollection = objProcedure.GetParameterCollection(objProcedure.Fields, objProcedure.Where)
        ' Values come back in the order the parameters were added.
        Assert.Equal({"Backups", True}, objParams.Cast(Of OleDb.OleDbParameter).Select(Function(pParam) pParam.Value))
    End Sub

    <Fact>
    Public Sub AFailingQueryIsRethrownAndLeavesItsQueryInTheDayLog()
        ' The failure is rethrown to the caller after the failing SQL has been logged with a
        ' "Query: " prefix.
        Assert.Throws(Of OleDb.OleDbException)(Function() NewDatabase().ExecuteNonQuery("DELETE FROM Missing", New ParameterCollection))
        Assert.Contains("Query: DELETE FROM Missing", IO.File.ReadAllText(LogFile))

        ' A log file that cannot be opened gives its own error, not a null reference.
        IO.File.Delete(LogFile)
        ' A directory at the log path makes opening it as a file fail.
        IO.Directory.CreateDirectory(LogFile)
        Try
            Assert.IsNotType(Of NullReferenceException)(Record.Exception(Sub() DataAccessErrorLog.LogError("lost")))
        Finally
            IO.Directory.Delete(LogFile)
        End Try
    End Sub

    <Fact>
    Public Sub SelectStatementWritesItsPartsAndJoinsWhereBlocksByTheirAndOr()
        Dim objSelect As New SelectStatement
        objSelect.TableNames.AddRange({"Backups", "Tables"})
        ' The True form writes Table.Field. The three-argument form below adds AS [alias]. With
        ' SelectFieldName False, only the second argument ('full') is written.
        objSelect.Fields.Add(New Field("Name", "Backups", True))
        objSelect.Fields.Add(New Field("Size", "Tables", "TableSize"))
        objSelect.Fields.Add(New Field("Kind", "'full'") With {.SelectFieldName = False})
        ' A block that compares one Field with another writes both names inline and adds no
        ' parameter.
        objSelect.Where.Add(New WhereClauseBlock(New Field("Id", "Backups", True), Operators.EQUAL, New Field("BackupId", "Tables", True)))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Size"), Operators.GREATER_THAN, New FieldValue(100, "MinSize")))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Name"), Operators.EQUAL, New FieldValue("nightly", "Name"), "OR"))
        objSelect.GroupByFields.Add(New Field("Name", "Backups", True))
        objSelect.OrderByFields.Add("Name DESC")

        Assert.Equal("SELECT Backups.Name,Tables.Size AS [TableSize],'full' FROM Backups,Tables WHERE ( Backups.Id = Tables.BackupId ) AND ( Size > @MinSize ) OR ( Name = @Name ) GROUP BY Backups.Name ORDER BY Name DESC",
                     Text.RegularExpressions.Regex.Replace(objSelect.GetStatement(), " +", " ").Trim())
        Dim objParams As ParameterCollection = objSelect.GetParameterCollection(objSelect.Fields, objSelect.Where)
        ' Only FieldValue blocks become parameters, named @ plus their given name and kept in
        ' WHERE order. The field-to-field block and the Kind field add none.
        Assert.Equal({"@MinSize", "@Name"}, objParams.Cast(Of OleDb.OleDbParameter).Select(Function(pParam) pParam.ParameterName))
        Assert.Equal({100, "nightly"}, objParams.Cast(Of OleDb.OleDbParameter).Select(Function(pParam) pParam.Value))
    End Sub

End Class
