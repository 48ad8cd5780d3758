Namespace MSAccessDB

#Region " Field "

    ''' <summary>
    ''' One column reference or one bound value. SelectFieldName True emits FieldName as SQL text.
    ''' False emits FieldValue as text in a select list, and a parameter name in a WHERE clause.
    ''' </summary>
    Public Class Field


        ''' <summary>
        ''' Backs SelectFieldName. GetParameterCollection reads it to decide whether an entry in
        ''' Fields gets a parameter, and GetWhereStatement reads it to choose between a column and
        ''' an "@" name.
        ''' </summary>
        Private _selectfieldname As Boolean = True
        Private _fieldname As String
        ''' <summary>
        ''' The builders compare this with "", and in VB Nothing compares equal to "", so an unset
        ''' table name writes no "table." prefix.
        ''' </summary>
        Private _tablename As String
        ''' <summary>
        ''' Only GetFieldNamesAsStatement reads this, so aliases appear in select and insert column
        ''' lists and nowhere else.
        ''' </summary>
        Private _fieldnameas As String
        ''' <summary>
        ''' Typed as Object so any value an OleDbParameter accepts can be bound; Nothing means
        ''' unbound.
        ''' </summary>
        Private _fieldvalue As Object
#Region " Constructors "

        ''' <summary>
        ''' Leaves every member unset except SelectFieldName, which stays True, so the caller fills
        ''' the field through its properties.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' A column with no value: FieldValue stays Nothing, so GetParameterCollection adds no
        ''' parameter for it.
        ''' </summary>
        Public Sub New(ByVal pFieldName As String)
            FieldName = pFieldName
        End Sub

        Public Sub New(ByVal pFieldName As String, ByVal pFieldValue As Object)
            FieldName = pFieldName
            FieldValue = pFieldValue
        End Sub

        ''' <summary>
        ''' When pIsTableNameSupplied is False, pTableName is ignored and no table prefix is
        ''' emitted.
        ''' </summary>
        Public Sub New(ByVal pFieldName As String, ByVal pTableName As String, ByVal pIsTableNameSupplied As Boolean)
            FieldName = pFieldName
            ' When False, TableName stays Nothing, which the builders treat like an empty string.
            If pIsTableNameSupplied Then
                TableName = pTableName
            End If
        End Sub

        ''' <summary>
        ''' pFieldNameNew becomes the select-list alias " AS [pFieldNameNew]".
        ''' </summary>
        Public Sub New(ByVal pFieldName As String, ByVal pTableName As String, ByVal pFieldNameNew As String)
            ' SelectFieldName stays True, so in a select list this writes "table.field AS
            ' [alias]".
            FieldName = pFieldName
            TableName = pTableName
            FieldNameAs = pFieldNameNew
        End Sub

#End Region

#Region " Properties "

        Public Property FieldName() As String
            Get
                Return _fieldname
            End Get
            Set(ByVal Value As String)
                _fieldname = Value
            End Set
        End Property

        Public Property FieldNameAs() As String
            Get
                Return _fieldnameas
            End Get
            Set(ByVal Value As String)
                _fieldnameas = Value
            End Set
        End Property

        Public Property TableName() As String
            Get
                Return _tablename
            End Get
            Set(ByVal Value As String)
                _tablename = Value
            End Set
        End Property

        ''' <summary>
        ''' Nothing here means GetParameterCollection creates no parameter for this field;
        ''' DBNull.Value does get one.
        ''' </summary>
        Public Property FieldValue() As Object
            Get
                Return _fieldvalue
            End Get
            Set(ByVal Value As Object)
                _fieldvalue = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to True, so a plain Field is a column name unless told otherwise.
        ''' </summary>
        Public Property SelectFieldName() As Boolean
            Get
                Return _selectfieldname
            End Get
            Set(ByVal Value As Boolean)
                _selectfieldname = Value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region " FieldCollection "

    ''' <summary>
    ''' Entry order fixes both column order in the generated text and parameter order.
    ''' </summary>
    Public Class FieldCollection
        Inherits System.Collections.CollectionBase
        ''' <summary>
        ''' Each stored item is cast back to Field; the Add overloads only ever store Field
        ''' instances.
        ''' </summary>
        Default Public Property Item(ByVal pIndex As Integer) As Field
            Get
                Return CType(List.Item(pIndex), Field)
            End Get
            Set(ByVal Value As Field)
                List.Item(pIndex) = Value
            End Set
        End Property

        Public Overloads Sub Add(ByVal pField As Field)
            List.Add(pField)
        End Sub

        ''' <summary>
        ''' Equivalent to Add(New Field(pFieldName)): a bare column name with no table, alias or
        ''' value.
        ''' </summary>
        Public Overloads Sub Add(ByVal pFieldName As String)
            List.Add(New Field(pFieldName))
        End Sub

        ''' <summary>
        ''' Entries added this way are bound as parameters because their value is set and
        ''' SelectFieldName is True.
        ''' </summary>
        Public Overloads Sub Add(ByVal pFieldName As String, ByVal pFieldValue As Object)
            List.Add(New Field(pFieldName, pFieldValue))
        End Sub

    End Class

#End Region

#Region " FieldValue "

    ''' <summary>
    ''' Marks a value side of a comparison. SelectFieldName False makes the WHERE builder emit "@"
    ''' plus pParameterName instead of a column. Note that the value comes first here, unlike
    ''' Field(name, value).
    ''' </summary>
    Public Class FieldValue
        Inherits Field

        Public Sub New(ByVal pFieldValue As Object, ByVal pParameterName As String)
            SelectFieldName = False
            Me.FieldValue = pFieldValue
            ' The parameter name is kept in FieldName, so GetParameterName gives it the "@" prefix
            ' and turns dots into underscores, exactly as it does for column names.
            FieldName = pParameterName
        End Sub

    End Class

#End Region

#Region " Statement "
    ''' <summary>
    ''' Base for the SQL builders: subclasses produce text in GetStatement, and the Execute methods
    ''' pair it with GetParameterCollection. Because OLE DB binds by position, the parameter order
    ''' (Fields first, then each WHERE block left then right) must match the placeholder order in
    ''' the text.
    ''' </summary>
    Public Class Statement

        ''' <summary>
        ''' Every Execute method calls through this object, so it must be set first; if it is
        ''' Nothing, the call throws inside the Try, is logged and is rethrown.
        ''' </summary>
        Private _databaseobject As Database = Nothing
        ''' <summary>
        ''' Untyped list of table names written into the text as they are. Select and Delete join
        ''' them with commas, Insert and Update with no separator, and ExecuteAndReturnDataset uses
        ''' the first one as the DataSet table name.
        ''' </summary>
        Private _tablenames As New ArrayList
        Private _fields As New FieldCollection
        Private _orderbyfields As New FieldCollection
        Private _groupbyfields As New FieldCollection
        ''' <summary>
        ''' Created up front so a statement with no conditions needs no setup and GetWhereStatement
        ''' can read Count at once.
        ''' </summary>
        Private _whereclause As WhereClause = New WhereClause

#Region " Properties "

        Public Property TableNames() As ArrayList
            Get
                Return _tablenames
            End Get
            Set(ByVal Value As ArrayList)
                _tablenames = Value
            End Set
        End Property

        Public Property Fields() As FieldCollection
            Get
                Return _fields
            End Get
            Set(ByVal Value As FieldCollection)
                _fields = Value
            End Set
        End Property

        Public Property OrderByFields() As FieldCollection
            Get
                Return _orderbyfields
            End Get
            Set(ByVal Value As FieldCollection)
                _orderbyfields = Value
            End Set
        End Property

        Public Property GroupByFields() As FieldCollection
            Get
                Return _groupbyfields
            End Get
            Set(ByVal Value As FieldCollection)
                _groupbyfields = Value
            End Set
        End Property

        Public Property DatabaseObject() As Database
            Get
                Return _databaseobject
            End Get
            Set(ByVal Value As Database)
                _databaseobject = Value
            End Set
        End Property

        Public Property Where() As WhereClause
            Get
                Return _whereclause
            End Get
            Set(ByVal Value As WhereClause)
                _whereclause = Value
            End Set
        End Property

#End Region

#Region " Virtual Methods "
        ''' <summary>
        ''' The base returns Nothing, so only subclasses produce executable text.
        ''' </summary>
        Public Overridable Function GetStatement() As String
            'this method should be overridden in the derived class
            Return Nothing
        End Function

#End Region

#Region " Public Methods "

        Public Function GetParameterName(ByVal FieldName As String) As String
            Return "@" & Replace(FieldName, ".", "_")
        End Function
        ''' <summary>
        ''' Builds the text and the parameters afresh on every call, so changes to Fields or Where
        ''' made between executions take effect.
        ''' </summary>
        Public Function ExecuteAndReturnDataset() As DataSet
            Dim objResult As New DataSet
            Try
                Dim sTableName As String = ""
                ' With no table names the DataSet table name is an empty string; otherwise only
                ' the first name is used.
                If Me.TableNames.Count > 0 Then sTableName = Me.TableNames(0)
                objResult = Me.DatabaseObject.ExecuteAndReturnDataSet(Me.GetStatement, Me.GetParameterCollection(Me.Fields, Me.Where), sTableName)
            Catch objErr As Exception
                ' Logs the full exception text, and the bare Throw that follows rethrows it with
                ' its original stack trace.
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try

            Return (objResult)
        End Function

        ''' <summary>
        ''' The caller supplies and owns an open connection and must close the returned reader.
        ''' </summary>
        Public Function ExecuteAndReturnDataReader(ByRef pConnection As OleDb.OleDbConnection) As IDataReader
            '=====================================
            ' Datareader query
            '=====================================
            Dim objResult As IDataReader = Nothing
            Try
                ' Unlike the other Execute methods, this hands the caller's connection to
                ' DatabaseObject, which is why the reader stays tied to it.
                objResult = Me.DatabaseObject.ExecuteAndReturnDataReader(Me.GetStatement, Me.GetParameterCollection(Me.Fields, Me.Where), pConnection)
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return (objResult)
        End Function


        Public Function ExecuteAndReturnDataTable() As DataTable
            Dim dt As New DataTable
            Try
                ' The DataTable created above is replaced by the result; if the call throws,
                ' nothing is returned because the exception is rethrown.
                dt = Me.DatabaseObject.ExecuteAndReturnDataTable(Me.GetStatement, Me.GetParameterCollection(Me.Fields, Me.Where))
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try

            Return (dt)
        End Function
        ''' <summary>
        ''' Returns the row count reported by ExecuteNonQuery, so it suits Insert, Update and Delete
        ''' statements rather than Select.
        ''' </summary>
        Public Function ExecuteWithReturnRecordsAffected() As Integer
            Dim RecordsAffected As Integer = 0
            Try
                ' 0 is only the initial value; any failure rethrows instead of returning it.
                RecordsAffected = Me.DatabaseObject.ExecuteNonQuery(Me.GetStatement, Me.GetParameterCollection(Me.Fields, Me.Where))
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return RecordsAffected
        End Function

        ''' <summary>
        ''' Builds a column list. An empty collection gives "*". Example: Id with table T, plus Name
        ''' aliased N, gives "T.Id,Name AS [N]". Fields with SelectFieldName False contribute the
        ''' text of their value, not a parameter.
        ''' </summary>
        Public Function GetFieldNamesAsStatement(ByVal pFields As FieldCollection) As String
            Dim objSb As New Text.StringBuilder("")
            If pFields.Count > 0 Then
                Dim Counter As Integer
                For Counter = 0 To pFields.Count - 1
                    ' Checked before the name, so the prefix is also written ahead of a raw value
                    ' when SelectFieldName is False.
                    If pFields.Item(Counter).TableName <> "" Then
                        objSb.Append(pFields.Item(Counter).TableName)
                        objSb.Append(".")
                    End If

                    If pFields.Item(Counter).SelectFieldName Then
                        objSb.Append(pFields.Item(Counter).FieldName)
                    Else
                        ' StringBuilder.Append(Object) writes the value's ToString text, and a
                        ' value of Nothing writes nothing.
                        objSb.Append(pFields.Item(Counter).FieldValue)
                    End If


                    ' An alias of Nothing compares equal to "", so no AS clause is written.
                    If pFields.Item(Counter).FieldNameAs <> "" Then
                        objSb.Append(" AS [")
                        objSb.Append(pFields.Item(Counter).FieldNameAs)
                        objSb.Append("]")
                    End If
                    objSb.Append(",")
                Next
                ' Drops the trailing comma.
                objSb.Remove(objSb.Length - 1, 1)
            Else
                objSb.Append("*")
            End If
            Return (objSb.ToString)
        End Function

        ''' <summary>
        ''' An empty collection gives "". Aliases are not emitted, so any ASC or DESC must be part
        ''' of FieldName.
        ''' </summary>
        Public Function GetOrderByStatement(ByVal pFields As FieldCollection) As String
            ' Example: "Name DESC" with table T, then "Id", gives "T.Name DESC,Id".
            ' SelectFieldName and FieldValue are ignored here.
            Dim objSb As New Text.StringBuilder("")
            If pFields.Count > 0 Then
                Dim Counter As Integer
                For Counter = 0 To pFields.Count - 1
                    If pFields.Item(Counter).TableName <> "" Then
                        objSb.Append(pFields.Item(Counter).TableName)
                        objSb.Append(".")
                    End If
                    objSb.Append(pFields.Item(Counter).FieldName)
                    objSb.Append(",")
                Next
                ' Only reached after at least one field was written, so the builder is never empty
                ' when the trailing comma is removed.
                objSb.Remove(objSb.Length - 1, 1)
            End If
            Return (objSb.ToString)
        End Function

        ''' <summary>
        ''' pFields must hold at least one entry; with none, the Remove call on the empty builder
        ''' throws.
        ''' </summary>
        Public Function GetParameterNamesAsStatement(ByVal pFields As FieldCollection) As String
            ' Example: fields Name and Age give "@Name,@Age". Every entry gets a placeholder
            ' whatever its value or SelectFieldName, so for Insert each field needs a value that
            ' is not Nothing for the placeholders and parameters to line up by position.
            Dim objSb As New Text.StringBuilder("")
            Dim intCounter As Integer
            For intCounter = 0 To pFields.Count - 1
                objSb.Append(GetParameterName(pFields.Item(intCounter).FieldName))
                objSb.Append(",")
            Next
            objSb.Remove(objSb.Length - 1, 1)
            Return (objSb.ToString)
        End Function

        ''' <summary>
        ''' Produces parameters in the order the builders write placeholders: eligible Fields first,
        ''' then, for each WHERE item in turn, its left side and then its right side.
        ''' </summary>
        Public Function GetParameterCollection(ByVal pFields As FieldCollection, ByVal pWhereStatement As WhereClause) As ParameterCollection
            Dim objParams As New ParameterCollection, intCounter As Integer

            Dim objFieldParam As OleDb.OleDbParameter
            Dim objFieldWhereParamRight As OleDb.OleDbParameter
            Dim objFieldWhereParamLeft As OleDb.OleDbParameter

            For intCounter = 0 To pFields.Count - 1
                ' Both conditions are needed: a field with a value but SelectFieldName False is
                ' written as raw text by GetFieldNamesAsStatement and gets no parameter. Example:
                ' Field("Name", "Bob") gives @Name = "Bob"; Field("Id") gives nothing.
                If Not IsNothing(pFields.Item(intCounter).FieldValue) And pFields.Item(intCounter).SelectFieldName Then
                    objFieldParam = New OleDb.OleDbParameter(GetParameterName(pFields.Item(intCounter).FieldName), pFields.Item(intCounter).FieldValue)
                    objParams.Add(objFieldParam)
                End If
            Next

            ' A Where set to Nothing is skipped here, leaving only the Fields parameters.
            If Not IsNothing(pWhereStatement) Then
                For intCounter = 0 To pWhereStatement.Count - 1
                    ' WHERE sides are bound whenever their value is not Nothing, regardless of
                    ' SelectFieldName; a column side made with Field(name) has no value and adds
                    ' nothing.
                    If Not IsNothing(pWhereStatement.Item(intCounter).LeftField.FieldValue) Then
                        objFieldWhereParamLeft = New OleDb.OleDbParameter(GetParameterName(pWhereStatement.Item(intCounter).LeftField.FieldName), pWhereStatement.Item(intCounter).LeftField.FieldValue)
                        objParams.Add(objFieldWhereParamLeft)
                    End If

                    ' The right side is checked after the left, keeping the per-item
                    ' left-then-right order used in the text.
                    If Not IsNothing(pWhereStatement.Item(intCounter).RightField.FieldValue) Then
                        objFieldWhereParamRight = New OleDb.OleDbParameter(GetParameterName(pWhereStatement.Item(intCounter).RightField.FieldName), pWhereStatement.Item(intCounter).RightField.FieldValue)
                        objParams.Add(objFieldWhereParamRight)
                    End If
                Next
            End If
            Return (objParams)
        End Function

        Public Function GetWhereStatement() As String
            Dim objSb As New Text.StringBuilder("")
            Dim intCounter As Integer
            If Me.Where.Count > 0 Then
                objSb.Append(" WHERE ")
                For intCounter = 0 To Me.Where.Count - 1 Step 1
                    ' The parentheses depend only on the left FieldName being non-empty, and the
                    ' same test at the end closes them, so they always come in matched pairs.
                    If Me.Where.Item(intCounter).LeftField.FieldName <> "" Then
                        objSb.Append(" ( ")
                    End If
                    If Me.Where.Item(intCounter).LeftField.SelectFieldName = True Then
                        If Me.Where.Item(intCounter).LeftField.TableName <> "" Then
                            objSb.Append(Me.Where.Item(intCounter).LeftField.TableName)
                            objSb.Append(".")
                        End If
                        objSb.Append(Me.Where.Item(intCounter).LeftField.FieldName)
                    Else
                        ' A value on the left is written as its parameter name, mirroring the
                        ' right side, so the placeholder order stays left then right.
                        objSb.Append(Me.GetParameterName(Me.Where.Item(intCounter).LeftField.FieldName))
                    End If
                    objSb.Append(Me.Where.Item(intCounter).Operator)
                    If Me.Where.Item(intCounter).RightField.SelectFieldName = True Then
                        If Me.Where.Item(intCounter).RightField.TableName <> "" Then
                            objSb.Append(Me.Where.Item(intCounter).RightField.TableName)
                            objSb.Append(".")
                        End If
                        objSb.Append(Me.Where.Item(intCounter).RightField.FieldName)
                    Else
                        objSb.Append(Me.GetParameterName(Me.Where.Item(intCounter).RightField.FieldName))
                    End If
                    If Me.Where.Item(intCounter).LeftField.FieldName <> "" Then
                        objSb.Append(" ) ")
                    End If
                Next
            End If
            Return (objSb.ToString)
        End Function

#End Region

    End Class

#End Region

#Region " SelectStatement "

    ''' <summary>
    ''' Example: tables A and B with no fields give "SELECT * FROM A,B". At least one table name is
    ''' required.
    ''' </summary>
    Public Class SelectStatement
        Inherits Statement
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Clause order follows SQL: column list, FROM, WHERE, GROUP BY, then ORDER BY.
        ''' </summary>
        Public Overrides Function GetStatement() As String
            Dim intCounter As Integer
            Dim objSb As New Text.StringBuilder("SELECT ")
            Try
                objSb.Append(GetFieldNamesAsStatement(Me.Fields))
                objSb.Append(" FROM ")

                ' Several tables become a comma-separated FROM list; any join condition between
                ' them has to come from Where.
                For intCounter = 0 To Me.TableNames.Count - 1
                    objSb.Append(Me.TableNames.Item(intCounter))
                    objSb.Append(",")
                Next
                objSb.Remove(objSb.Length - 1, 1)
                ' Returns an empty string when Where has no items, so the text then ends at the
                ' table list.
                objSb.Append(Me.GetWhereStatement())
                If Me.GroupByFields.Count > 0 Then
                    objSb.Append(" GROUP BY ")
                    ' Group-by fields are written like order-by fields, with no alias.
                    objSb.Append(Me.GetOrderByStatement(Me.GroupByFields))
                End If

                If Me.OrderByFields.Count > 0 Then
                    objSb.Append(" ORDER BY ")
                    objSb.Append(Me.GetOrderByStatement(Me.OrderByFields))
                End If
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return (objSb.ToString)
        End Function

    End Class

#End Region

#Region " UpdateStatement "

    Public Class UpdateStatement
        Inherits Statement
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function GetStatement() As String
            Dim sql As String
            ' Example: table T with fields Name and Age gives "update T set Name=@Name,Age=@Age"
            ' plus any WHERE text, and the SET parameters come before the WHERE parameters, as in
            ' the text.
            Dim objSb As New Text.StringBuilder("update ")
            Dim intCounter As Integer
            Try
                ' An update with no fields is rejected before any text is built.
                If Me.Fields.Count <= 0 Then Throw New Exception("There are no fields in Update Statement. Please check Update.Fields.Add() code.")
                ' The names are concatenated with no separator, so a single table name is
                ' expected.
                For intCounter = 0 To Me.TableNames.Count - 1
                    objSb.Append(Me.TableNames.Item(intCounter))
                Next
                objSb.Append(" set ")
                For intCounter = 0 To Me.Fields.Count - 1
                    ' TableName and FieldNameAs are not used here; only the bare FieldName is
                    ' written on both sides of "=".
                    objSb.Append(Me.Fields.Item(intCounter).FieldName)
                    objSb.Append("=")
                    objSb.Append(Me.GetParameterName(Me.Fields.Item(intCounter).FieldName))
                    objSb.Append(",")
                Next
                objSb.Remove(objSb.Length - 1, 1)
                objSb.Append(Me.GetWhereStatement)
                sql = objSb.ToString
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try


            ' sql is assigned only inside the Try, and the Catch always rethrows, so it is set
            ' whenever this line is reached.
            Return (sql)
        End Function

    End Class

#End Region

#Region " InsertStatement "

    Public Class InsertStatement
        Inherits Statement

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function GetStatement() As String
            Dim objSb As New Text.StringBuilder("insert into "), intCounter As Integer
            Try
                If Me.Fields.Count <= 0 Then Throw New Exception("There are no fields in Insert Statement. Please check Insert.Fields.Add() code")

                For intCounter = 0 To Me.TableNames.Count - 1
                    objSb.Append(Me.TableNames.Item(intCounter))
                Next
                objSb.Append(" (")
                ' This reuses the select-list builder, so a TableName or alias set on a field
                ' appears inside the column list too.
                objSb.Append(Me.GetFieldNamesAsStatement(Me.Fields))
                objSb.Append(") values(")
                objSb.Append(Me.GetParameterNamesAsStatement(Me.Fields))
                objSb.Append(")")
                objSb.Append(Me.GetWhereStatement)
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return (objSb.ToString)
        End Function

    End Class

#End Region

#Region " DeleteStatement "

    ''' <summary>
    ''' An empty Where produces no WHERE clause, so every row of the table is deleted.
    ''' </summary>
    Public Class DeleteStatement
        Inherits Statement
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function GetStatement() As String
            Dim objSb As New Text.StringBuilder("delete from "), intCounter As Integer
            Try
                For intCounter = 0 To Me.TableNames.Count - 1
                    objSb.Append(Me.TableNames.Item(intCounter))
                    objSb.Append(",")
                Next
                objSb.Remove(objSb.Length - 1, 1)
                objSb.Append(Me.GetWhereStatement())
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return (objSb.ToString)
        End Function

    End Class

#End Region

#Region " StoredProcedure"
    Public Class StoredProcedure
        Inherits Statement


        ''' <summary>
        ''' Written first in the command text; parameter placeholders, if any, follow after a space.
        ''' </summary>
        Private _procedurename As String

#Region " Properties "
        Public Property ProcedureName() As String
            Set(ByVal Value As String)
                _procedurename = Value
            End Set
            Get
                Return (_procedurename)
            End Get
        End Property

        ''' <summary>
        ''' The procedure's parameters are its Fields, so the Execute methods bind their values.
        ''' </summary>
        Public Property Parameters() As FieldCollection
            Set(ByVal Value As FieldCollection)
                ' Replaces the base Fields collection itself, so anything added earlier through
                ' Fields is dropped.
                Me.Fields = Value
            End Set
            Get
                Return (Me.Fields)
            End Get
        End Property

#End Region

#Region " Methods "

        Public Overrides Function GetStatement() As String
            ' Example: ProcedureName "GetUser" with the parameter UserId gives "GetUser @UserId".
            ' A name of Nothing starts an empty builder.
            Dim objSB As New Text.StringBuilder(_procedurename)
            Try
                ' The count check keeps GetParameterNamesAsStatement from ever receiving an empty
                ' collection, so a procedure with no parameters yields just its name.
                If Me.Parameters.Count > 0 Then
                    objSB.Append(" ")
                    objSB.Append(GetParameterNamesAsStatement(Me.Parameters))
                End If
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                Throw
            End Try
            Return (objSB.ToString)


        End Function

#End Region

    End Class
#End Region


End Namespace
