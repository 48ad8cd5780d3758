' Provides an OLE DB data-access layer in which a Database instance holds a connection string and
' runs queries. Each query method creates and closes its own connection unless the caller passes
' one that is already open. Every query method copies a ParameterCollection onto its command
' through AddParameters. On failure it writes the exception and the query text to a daily log file
' through DataAccessErrorLog, then rethrows. The Operators constants supply space-padded SQL
' fragments, and CommonFunctions turns Access boolean values into Boolean.
Namespace MSAccessDB


#Region " Operators "

    ''' <summary>
    ''' Each constant has a leading and a trailing space, so pieces can be joined with &amp;
    ''' straight into SQL text; for example "Qty" &amp; GREATER_THAN &amp; "5" gives "Qty &gt; 5".
    ''' </summary>
    Public NotInheritable Class [Operators]

        Public Const [AND] As String = " AND "
        Public Const [OR] As String = " OR "
        Public Const [LESS_THAN] As String = " < "
        Public Const [LESS_THAN_EQUAL] As String = " <= "
        Public Const [GREATER_THAN] As String = " > "
        Public Const [GREATER_THAN_EQUAL] As String = " >= "
        Public Const [EQUAL] As String = " = "
        Public Const [NOT_EQUAL] As String = " <> "
        Public Const [OPENING_BRACKET] As String = " ( "
        Public Const [CLOSING_BRACKET] As String = " ) "

    End Class

#End Region

#Region " CommonFunctions "

    Public NotInheritable Class CommonFunctions

        ''' <summary>
        ''' The result is True only when the value's text is "1" or, ignoring case, "TRUE". DBNull
        ''' turns into "" and so gives False, as do "0" and "yes". pValue must not be Nothing,
        ''' because ToString is called on it.
        ''' </summary>
        Public Shared Function GetTrueFalse(ByVal pValue As Object) As Boolean


            'since in ms access False or 0 value is considered as 0

            'and True or 1 value is considered as 1
            If pValue.ToString = "1" Or pValue.ToString.ToUpper = "TRUE" Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class

#End Region

#Region " DataAccessErrorLog "

    Public NotInheritable Class DataAccessErrorLog

        ''' <summary>
        ''' Appends a blank line, the current time and the message to a file in the working
        ''' directory whose name carries the day's date. Each day therefore gets its own log file,
        ''' which grows across calls.
        ''' </summary>
        Public Shared Sub LogError(ByVal pMessage As String)
            Dim fi As IO.FileInfo
            Dim fs As IO.StreamWriter
            Try
                fi = New IO.FileInfo("DataAccessErrorLog" & Format(Date.Now, "_ddMMMyy") & ".txt")
                fs = fi.AppendText()
                fs.WriteLine("")
                fs.WriteLine(Date.Now.ToString())
                fs.WriteLine(pMessage)
                fs.Flush()
            Catch
                Throw
            Finally
                ' Closing in Finally releases the file handle even when a write fails, and the
                ' Catch above still rethrows. The Nothing check covers a failure that happens
                ' before AppendText has returned a writer.
                If Not IsNothing(fs) Then fs.Close()
            End Try
        End Sub

    End Class

#End Region

#Region " Database "
    ''' <summary>
    ''' ConnectionString feeds every connection the methods create. DatabaseName and DatabaseType
    ''' are only stored; no method of this class reads them.
    ''' </summary>
    Public Class Database


        Private _connectionstring As String
        Private _databasename As String
        Private _databasetype As String

#Region " Constructors "

        Sub New()

        End Sub

        Sub New(ByVal pConnectionString As String)
            ConnectionString = pConnectionString
        End Sub

#End Region

#Region " Properties "

        Public Property ConnectionString() As String
            Get
                Return _connectionstring
            End Get
            Set(ByVal Value As String)
                _connectionstring = Value
            End Set
        End Property

        Public Property DatabaseName() As String
            Get
                Return _databasename
            End Get
            Set(ByVal Value As String)
                _databasename = Value
            End Set
        End Property

        Public Property DatabaseType() As String
            Get
                Return _databasetype
            End Get
            Set(ByVal Value As String)
                _databasetype = Value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' An OleDbException from Open is logged and gives False. The Finally closes the connection
        ''' on both paths before either result is returned. Other exception types, including one
        ''' from the constructor above the Try, reach the caller without being logged.
        ''' </summary>
        Public Function CheckConnection() As Boolean
            Dim objErr As OleDb.OleDbException
            Dim Conn As New OleDb.OleDbConnection(ConnectionString)
            Try
                Conn.Open()
            Catch objErr
                DataAccessErrorLog.LogError(objErr.ToString)
                Return False
            Finally

                Conn.Close()

            End Try

            Return True
        End Function

        ''' <summary>
        ''' Opens a private connection, hands the work to the three-argument overload and closes the
        ''' connection in Finally, so the caller never deals with a connection. The inner overload
        ''' already logs OleDb errors, so such a failure is written to the log once there and again
        ''' here before it is rethrown.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal pQuery As String, ByRef pParams As ParameterCollection) As Integer
            Dim conn As New OleDb.OleDbConnection(ConnectionString)
            Dim RecordsAffected As Integer = 0
            Try
                conn.Open()
                RecordsAffected = ExecuteNonQuery(pQuery, pParams, conn)
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            Finally
                conn.Close()
            End Try
            Return (RecordsAffected)
        End Function

        ''' <summary>
        ''' pConnection must already be open. The command runs on it, and the connection is left
        ''' open afterwards, so several statements can share one connection. Only OleDbException is
        ''' logged here; other exceptions pass through unlogged. The result is the count the
        ''' provider reports, for example 3 for an UPDATE that matches three rows.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal pQuery As String, ByRef pParams As ParameterCollection, ByRef pConnection As OleDb.OleDbConnection) As Integer
            '==========================================================
            ' DB insert delete and update queries
            '==========================================================

            Dim iRecords As Integer = 0
            Dim cmd As OleDb.OleDbCommand
            Dim objErr As OleDb.OleDbException
            Try
                cmd = New OleDb.OleDbCommand(pQuery, pConnection)
                ' pParams must not be Nothing, because AddParameters reads its Count. Pass an
                ' empty collection when the query has no placeholders.
                AddParameters(pParams, cmd.Parameters)
                iRecords = cmd.ExecuteNonQuery
            Catch objErr
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            End Try
            Return (iRecords)
        End Function


        Public Function ExecuteScalar(ByVal pQuery As String, ByRef pParams As ParameterCollection) As Object
            Dim conn As New OleDb.OleDbConnection(ConnectionString)
            ' result is an Integer, so the value from the inner overload is converted to Integer
            ' before it is returned as Object. A COUNT(*) of 12 comes back as 12.
            Dim result As Integer = 0
            Try
                conn.Open()
                result = ExecuteScalar(pQuery, pParams, conn)
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            Finally
                conn.Close()
            End Try
            Return (result)
        End Function

        ''' <summary>
        ''' Returns the first column of the first row as an Integer; when the query yields no rows
        ''' or a null value the result stays 0.
        ''' </summary>
        Public Function ExecuteScalar(ByVal pQuery As String, ByRef pParams As ParameterCollection, ByRef pConnection As OleDb.OleDbConnection) As Object
            Dim result As Integer = 0
            Dim cmd As OleDb.OleDbCommand
            Try
                cmd = New OleDb.OleDbCommand(pQuery, pConnection)
                AddParameters(pParams, cmd.Parameters)
                Dim objValue As Object = cmd.ExecuteScalar
                ' IsDBNull only filters out a null cell. Any other value goes through VB's
                ' implicit conversion to Integer, and text that cannot be converted throws.
                If Not IsDBNull(objValue) Then result = objValue
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            End Try
            Return result
        End Function

        ''' <summary>
        ''' The adapter opens and closes Conn itself during Fill, so no Open call is needed; the
        ''' Close in Finally covers a failure. Unlike the other query methods, this one accepts a
        ''' Nothing pParams. The first filled table takes pTableName when it is non-empty and
        ''' otherwise keeps the adapter's default name.
        ''' </summary>
        Public Function ExecuteAndReturnDataSet(ByVal pQuery As String, ByRef pParams As ParameterCollection, ByVal pTableName As String) As DataSet
            '=============================================
            ' DB dataset query
            '=============================================
            Dim objAdapter As OleDb.OleDbDataAdapter
            Dim objDS As DataSet = Nothing
            Dim Conn As New OleDb.OleDbConnection(ConnectionString)
            Try
                objAdapter = New OleDb.OleDbDataAdapter(pQuery, Conn)
                If pParams IsNot Nothing Then AddParameters(pParams, objAdapter.SelectCommand.Parameters)
                objDS = New DataSet
                objAdapter.Fill(objDS)
                If pTableName <> "" Then objDS.Tables(0).TableName = pTableName
            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            Finally
                Conn.Close()
            End Try
            Return (objDS)
        End Function

        ''' <summary>
        ''' Passing an empty name leaves the adapter's default table name in place.
        ''' </summary>
        Public Function ExecuteAndReturnDataSet(ByVal pQuery As String, ByRef pParams As ParameterCollection) As DataSet
            Return ExecuteAndReturnDataSet(pQuery, pParams, "")
        End Function

        ''' <summary>
        ''' The reader comes back still bound to pConnection. That connection must be open, and it
        ''' must stay open until the caller has read and closed the reader, because nothing here
        ''' closes it. Only OleDbException is logged.
        ''' </summary>
        Public Function ExecuteAndReturnDataReader(ByVal pQuery As String, ByRef pParams As ParameterCollection, ByRef pConnection As OleDb.OleDbConnection) As OleDb.OleDbDataReader
            '==========================================
            ' Datareader query
            '==========================================
            Dim objCmd As OleDb.OleDbCommand
            Dim objRS As OleDb.OleDbDataReader = Nothing
            Dim objErr As OleDb.OleDbException

            Try
                objCmd = New OleDb.OleDbCommand(pQuery, pConnection)
                AddParameters(pParams, objCmd.Parameters)
                objRS = objCmd.ExecuteReader

            Catch objErr
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            End Try

            Return (objRS)
        End Function

        ''' <summary>
        ''' Copies the reader's results into a detached DataTable, so the connection can be closed
        ''' before the method returns. Columns are created from the reader's names and field types,
        ''' with an empty expression so they are ordinary data columns. Each row is then copied
        ''' value by value, and DBNull stays DBNull.
        ''' </summary>
        Public Function ExecuteAndReturnDataTable(ByVal pQuery As String, ByRef pParams As ParameterCollection) As DataTable

            Dim objDt As New DataTable
            Dim conn As New OleDb.OleDbConnection(ConnectionString)
            Try
                conn.Open()
                Dim DataReader As OleDb.OleDbDataReader = ExecuteAndReturnDataReader(pQuery, pParams, conn)

                Dim intColumnCount As Integer

                For intColumnCount = 0 To DataReader.FieldCount - 1

                    objDt.Columns.Add(DataReader.GetName(intColumnCount), DataReader.GetFieldType(intColumnCount), "")

                Next

                Dim objRow As DataRow
                While DataReader.Read
                    objRow = objDt.NewRow()
                    For intColumnCount = 0 To DataReader.FieldCount - 1
                        objRow(intColumnCount) = DataReader.GetValue(intColumnCount)
                    Next

                    objDt.Rows.Add(objRow)
                End While

            Catch objErr As Exception
                DataAccessErrorLog.LogError(objErr.ToString)
                DataAccessErrorLog.LogError("Query: " & pQuery)
                Throw
            Finally
                conn.Close()
            End Try
            Return (objDt)
        End Function

        ''' <summary>
        ''' TableName is set even when pTableName is empty. A new DataTable's name is already empty,
        ''' so that case changes nothing.
        ''' </summary>
        Public Function ExecuteAndReturnDataTable(ByVal pQuery As String, ByRef pParams As ParameterCollection, ByVal pTableName As String) As DataTable
            Dim objDT As DataTable
            objDT = ExecuteAndReturnDataTable(pQuery, pParams)
            objDT.TableName = pTableName
            Return (objDT)
        End Function


        ''' <summary>
        ''' Builds a fresh OleDbParameter from each source item's name and value instead of adding
        ''' the item itself, because an OleDbParameter can belong to only one parameter collection
        ''' at a time. This also lets one ParameterCollection be reused across commands. OleDb binds
        ''' parameters by position, so the items must be in the same order as the placeholders in
        ''' the query. Other settings of the source item, such as type or size, are not copied. The
        ''' method always returns True.
        ''' </summary>
        Public Function AddParameters(ByVal pSourceParameters As ParameterCollection, ByRef pDestinationParameters As OleDb.OleDbParameterCollection) As Boolean
            Dim intCount As Integer, objDBParameter As OleDb.OleDbParameter

            For intCount = 0 To pSourceParameters.Count - 1
                objDBParameter = New OleDb.OleDbParameter(pSourceParameters.Item(intCount).ParameterName, pSourceParameters.Item(intCount).Value)
                pDestinationParameters.Add(objDBParameter)
            Next

            Return (True)
        End Function


#End Region

    End Class

#End Region

End Namespace
