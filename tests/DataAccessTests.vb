Public Class DataAccessTests

    <Fact>
    Public Sub SelectStatementWritesItsPartsAndJoinsWhereBlocksByTheirAndOr()
        Dim objSelect As New SelectStatement
        objSelect.TableNames.AddRange({"Backups", "Tables"})
        objSelect.Fields.Add(New Field("Name", "Backups", True))
        objSelect.Fields.Add(New Field("Size", "Tables", "TableSize"))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Id", "Backups", True), Operators.EQUAL, New Field("BackupId", "Tables", True)))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Size"), Operators.GREATER_THAN, New FieldValue(100, "MinSize")))
        objSelect.Where.Add(New WhereClauseBlock(New Field("Name"), Operators.EQUAL, New FieldValue("nightly", "Name"), "OR"))
        objSelect.GroupByFields.Add(New Field("Name", "Backups", True))
        objSelect.OrderByFields.Add("Name DESC")

        Assert.Equal("SELECT Backups.Name,Tables.Size AS [TableSize] FROM Backups,Tables WHERE ( Backups.Id = Tables.BackupId ) AND ( Size > @MinSize ) OR ( Name = @Name ) GROUP BY Backups.Name ORDER BY Name DESC",
                     Text.RegularExpressions.Regex.Replace(objSelect.GetStatement(), " +", " ").Trim())
        Dim objParams As ParameterCollection = objSelect.GetParameterCollection(objSelect.Fields, objSelect.Where)
        Assert.Equal({"@MinSize", "@Name"}, objParams.Cast(Of OleDb.OleDbParameter).Select(Function(pParam) pParam.ParameterName))
        Assert.Equal({100, "nightly"}, objParams.Cast(Of OleDb.OleDbParameter).Select(Function(pParam) pParam.Value))
    End Sub

End Class
