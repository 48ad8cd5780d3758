' Stand-in for System.Data.OleDb, which Mono does not implement: only the classes and members that
' MSAccessDB calls, handing the work on to SQLite through Mono.Data.Sqlite. The connection string
' keeps its OLE DB form and its Data Source names the database file, which must already exist.
' SQLite's errors come back as OleDbException. Parameters bind by the names that the SQL text
' carries. Compiled only when not building on Windows, where System.Data.OleDb serves.
Imports Mono.Data.Sqlite

Namespace OleDb

    ''' <summary>
    ''' Unlike the connection in System.Data.OleDb, this class is no DbConnection: it has only the
    ''' constructor, Open and Close, and no State, ConnectionString or Dispose.
    ''' </summary>
    Public Class OleDbConnection

        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal pConnectionString As String)
            Dim objBuilder As New System.Data.Common.DbConnectionStringBuilder
            objBuilder.ConnectionString = pConnectionString
            ' Only Data Source is read from the string, and Provider and every other keyword are
            ' ignored, whereas System.Data.OleDb loads the named OLE DB provider. FailIfMissing
            ' makes Open fail on a missing file rather than letting SQLite create it.
            Connection = New SqliteConnection("Data Source=" & CStr(objBuilder("Data Source")) & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Try
                Connection.Open()
            Catch objErr As SqliteException
                Throw New OleDbException(objErr)
            End Try
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

    End Class

    Public Class OleDbParameter

        Public Property ParameterName() As String

        Public Property Value() As Object

        Public Sub New(ByVal pParameterName As String, ByVal pValue As Object)
            ParameterName = pParameterName
            Value = pValue
        End Sub

    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)
    End Class

    Public Class OleDbCommand

        Private ReadOnly _query As String
        Private ReadOnly _connection As OleDbConnection

        Public ReadOnly Property Parameters() As New OleDbParameterCollection

        Public Sub New(ByVal pQuery As String, ByVal pConnection As OleDbConnection)
            _query = pQuery
            _connection = pConnection
        End Sub

        ''' <summary>
        ''' A new SqliteCommand is built on every Execute or Fill, and each parameter is bound under
        ''' its own name. System.Data.OleDb instead passes parameters by their order in the
        ''' collection and ignores their names.
        ''' </summary>
        Friend Function CreateCommand() As SqliteCommand
            Dim objCmd As New SqliteCommand(_query, _connection.Connection)
            For Each objParam As OleDbParameter In Parameters
                objCmd.Parameters.AddWithValue(objParam.ParameterName, objParam.Value)
            Next
            Return objCmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return CreateCommand().ExecuteNonQuery()
            Catch objErr As SqliteException
                Throw New OleDbException(objErr)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Return CreateCommand().ExecuteScalar()
            Catch objErr As SqliteException
                Throw New OleDbException(objErr)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Try
                Return New OleDbDataReader(CreateCommand().ExecuteReader())
            Catch objErr As SqliteException
                Throw New OleDbException(objErr)
            End Try
        End Function

    End Class

    Public Class OleDbDataAdapter

        Public ReadOnly Property SelectCommand() As OleDbCommand

        Public Sub New(ByVal pQuery As String, ByVal pConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(pQuery, pConnection)
        End Sub

        Public Function Fill(ByVal pDataSet As DataSet) As Integer
            Try
                Return New SqliteDataAdapter(SelectCommand.CreateCommand()).Fill(pDataSet)
            Catch objErr As SqliteException
                Throw New OleDbException(objErr)
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Holds only SQLite's message and inner exception. The real OleDbException has no public
    ''' constructor and also carries an Errors collection and the provider's error code, which this
    ''' stub lacks.
    ''' </summary>
    Public Class OleDbException
        Inherits System.Data.Common.DbException

        Public Sub New(ByVal pInnerException As SqliteException)
            MyBase.New(pInnerException.Message, pInnerException)
        End Sub

    End Class

    ''' <summary>
    ''' Reads through SQLite's reader; every member hands on to it.
    ''' </summary>
    Public Class OleDbDataReader
        Inherits System.Data.Common.DbDataReader

        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal pReader As SqliteDataReader)
            _reader = pReader
        End Sub

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return _reader.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return _reader.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return _reader.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return _reader.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return _reader.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal pOrdinal As Integer) As Object
            Get
                Return _reader(pOrdinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal pName As String) As Object
            Get
                Return _reader(pName)
            End Get
        End Property

        Public Overrides Function GetBoolean(ByVal pOrdinal As Integer) As Boolean
            Return _reader.GetBoolean(pOrdinal)
        End Function

        Public Overrides Function GetByte(ByVal pOrdinal As Integer) As Byte
            Return _reader.GetByte(pOrdinal)
        End Function

        Public Overrides Function GetChar(ByVal pOrdinal As Integer) As Char
            Return _reader.GetChar(pOrdinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal pOrdinal As Integer) As String
            Return _reader.GetDataTypeName(pOrdinal)
        End Function

        Public Overrides Function GetDateTime(ByVal pOrdinal As Integer) As Date
            Return _reader.GetDateTime(pOrdinal)
        End Function

        Public Overrides Function GetDecimal(ByVal pOrdinal As Integer) As Decimal
            Return _reader.GetDecimal(pOrdinal)
        End Function

        Public Overrides Function GetDouble(ByVal pOrdinal As Integer) As Double
            Return _reader.GetDouble(pOrdinal)
        End Function

        Public Overrides Function GetFieldType(ByVal pOrdinal As Integer) As Type
            Return _reader.GetFieldType(pOrdinal)
        End Function

        Public Overrides Function GetFloat(ByVal pOrdinal As Integer) As Single
            Return _reader.GetFloat(pOrdinal)
        End Function

        Public Overrides Function GetGuid(ByVal pOrdinal As Integer) As Guid
            Return _reader.GetGuid(pOrdinal)
        End Function

        Public Overrides Function GetInt16(ByVal pOrdinal As Integer) As Short
            Return _reader.GetInt16(pOrdinal)
        End Function

        Public Overrides Function GetInt32(ByVal pOrdinal As Integer) As Integer
            Return _reader.GetInt32(pOrdinal)
        End Function

        Public Overrides Function GetInt64(ByVal pOrdinal As Integer) As Long
            Return _reader.GetInt64(pOrdinal)
        End Function

        Public Overrides Function GetName(ByVal pOrdinal As Integer) As String
            Return _reader.GetName(pOrdinal)
        End Function

        Public Overrides Function GetString(ByVal pOrdinal As Integer) As String
            Return _reader.GetString(pOrdinal)
        End Function

        Public Overrides Function GetValue(ByVal pOrdinal As Integer) As Object
            Return _reader.GetValue(pOrdinal)
        End Function

        Public Overrides Function IsDBNull(ByVal pOrdinal As Integer) As Boolean
            Return _reader.IsDBNull(pOrdinal)
        End Function

        Public Overrides Function GetBytes(ByVal pOrdinal As Integer, ByVal pDataOffset As Long, ByVal pBuffer() As Byte, ByVal pBufferOffset As Integer, ByVal pLength As Integer) As Long
            Return _reader.GetBytes(pOrdinal, pDataOffset, pBuffer, pBufferOffset, pLength)
        End Function

        Public Overrides Function GetChars(ByVal pOrdinal As Integer, ByVal pDataOffset As Long, ByVal pBuffer() As Char, ByVal pBufferOffset As Integer, ByVal pLength As Integer) As Long
            Return _reader.GetChars(pOrdinal, pDataOffset, pBuffer, pBufferOffset, pLength)
        End Function

        Public Overrides Function GetOrdinal(ByVal pName As String) As Integer
            Return _reader.GetOrdinal(pName)
        End Function

        Public Overrides Function GetValues(ByVal pValues() As Object) As Integer
            Return _reader.GetValues(pValues)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return _reader.GetSchemaTable()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return _reader.GetEnumerator()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return _reader.NextResult()
        End Function

        Public Overrides Function Read() As Boolean
            Return _reader.Read()
        End Function

        Public Overrides Sub Close()
            _reader.Close()
        End Sub

    End Class

End Namespace
