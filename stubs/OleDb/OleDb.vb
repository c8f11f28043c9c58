Option Strict Off
Option Explicit On

Imports System.Data.Common

' Stand-in for System.Data.OleDb (Mono throws "OleDb is not implemented"), built on the ADODB
' stand-in: the same connection strings (Jet file or SQL Server database), "?" placeholders bound
' by position (the names given to AddWithValue carry no meaning, as with OLE DB).
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As New ADODB.Connection

        Public Sub New(ByVal connectionString As String)
            Connection.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection.State = ADODB.ObjectStateEnum.adStateOpen Then Connection.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName() As String
        Public Property Value() As Object
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Items.Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Private ReadOnly _parameters As New OleDbParameterCollection
        Private ReadOnly _text As String
        Private ReadOnly _connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _text = cmdText
            _connection = connection
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Friend ReadOnly Property Connection() As OleDbConnection
            Get
                Return _connection
            End Get
        End Property

        ' Runs the statement and reads its rows.
        Friend Function Query() As ADODB.Recordset
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = _connection.Connection
            cmd.CommandText = _text
            For Each p In _parameters.Items
                cmd.Parameters.Append(cmd.CreateParameter(p.ParameterName, ADODB.DataTypeEnum.adVariant, ADODB.ParameterDirectionEnum.adParamInput, 0, p.Value))
            Next
            Dim rs As New ADODB.Recordset
            rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Return rs
        End Function

        Public Function ExecuteReader(Optional ByVal behavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
            Return New OleDbDataReader(Query(), If((behavior And CommandBehavior.CloseConnection) <> 0, _connection, Nothing))
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly _selectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            _selectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public ReadOnly Property SelectCommand() As OleDbCommand
            Get
                Return _selectCommand
            End Get
        End Property

        ' Adds the rows of the query to the table (and its columns, if it has none yet); a closed
        ' connection is opened for this and closed again.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim conn = _selectCommand.Connection
            Dim opened = conn.Connection.State = ADODB.ObjectStateEnum.adStateClosed
            If opened Then conn.Open()
            Dim reader = _selectCommand.ExecuteReader
            Try
                Dim cols(reader.FieldCount - 1) As DataColumn
                For i = 0 To reader.FieldCount - 1
                    cols(i) = dataTable.Columns(reader.GetName(i))
                    If cols(i) Is Nothing Then cols(i) = dataTable.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                Next
                Dim count As Integer = 0
                While reader.Read
                    Dim row = dataTable.NewRow
                    For i = 0 To reader.FieldCount - 1
                        row(cols(i)) = reader.GetValue(i)
                    Next
                    dataTable.Rows.Add(row)
                    count += 1
                End While
                Return count
            Finally
                reader.Close()
                If opened Then conn.Close()
            End Try
        End Function
    End Class

    ' The rows of a query, read forward.
    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _names As New List(Of String)
        Private ReadOnly _types As New List(Of Type)
        Private ReadOnly _rows As New List(Of Object())
        Private _pos As Integer = -1
        Private _closed As Boolean
        Private ReadOnly _closeConnection As OleDbConnection

        ''' <summary>
        ''' Reads every row of the recordset into memory and closes the recordset at once, where the
        ''' real reader fetches rows from the provider as Read moves on.
        ''' </summary>
        Friend Sub New(ByVal rs As ADODB.Recordset, ByVal closeConnection As OleDbConnection)
            _closeConnection = closeConnection
            For i = 0 To rs.Fields.Count - 1
                _names.Add(rs.Fields(i).Name)
                _types.Add(NetType(rs.Fields(i).Type))
            Next
            While Not rs.EOF
                Dim row(_names.Count - 1) As Object
                For i = 0 To _names.Count - 1
                    row(i) = rs.Fields(i).Value
                Next
                _rows.Add(row)
                rs.MoveNext()
            End While
            rs.Close()
        End Sub

        ''' <summary>
        ''' Any type not listed here comes back as Object, where the real provider maps each OLE DB
        ''' type to its own .NET type, for example adCurrency to Decimal and adGUID to Guid.
        ''' </summary>
        Private Shared Function NetType(ByVal t As ADODB.DataTypeEnum) As Type
            Select Case t
                Case ADODB.DataTypeEnum.adVarWChar : Return GetType(String)
                Case ADODB.DataTypeEnum.adBoolean : Return GetType(Boolean)
                Case ADODB.DataTypeEnum.adDate : Return GetType(DateTime)
                Case ADODB.DataTypeEnum.adSingle : Return GetType(Single)
                Case ADODB.DataTypeEnum.adDouble : Return GetType(Double)
                Case ADODB.DataTypeEnum.adNumeric : Return GetType(Decimal)
                Case ADODB.DataTypeEnum.adInteger : Return GetType(Integer)
                Case ADODB.DataTypeEnum.adSmallInt : Return GetType(Short)
                Case ADODB.DataTypeEnum.adUnsignedTinyInt : Return GetType(Byte)
                Case ADODB.DataTypeEnum.adBigInt : Return GetType(Long)
                Case ADODB.DataTypeEnum.adLongVarBinary : Return GetType(Byte())
            End Select
            Return GetType(Object)
        End Function

        Public Overrides Function Read() As Boolean
            If _closed Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            _pos += 1
            Return _pos < _rows.Count
        End Function

        Public Overrides Sub Close()
            If _closed Then Return
            _closed = True
            If _closeConnection IsNot Nothing Then _closeConnection.Close()
        End Sub

        ''' <summary>
        ''' Only five schema columns, with ColumnSize always -1 and AllowDBNull always True; the
        ''' real schema table has many more columns (key flags, base table and column names and the
        ''' like) and real sizes.
        ''' </summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add("ColumnName", GetType(String))
            t.Columns.Add("ColumnOrdinal", GetType(Integer))
            t.Columns.Add("ColumnSize", GetType(Integer))
            t.Columns.Add("DataType", GetType(Type))
            t.Columns.Add("AllowDBNull", GetType(Boolean))
            For i = 0 To _names.Count - 1
                t.Rows.Add(_names(i), i, -1, _types(i), True)
            Next
            Return t
        End Function

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return _names.Count
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return _closed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return -1
            End Get
        End Property

        ''' <summary>
        ''' Always False: only one result set is kept, where the real reader can move on to the next
        ''' result of a batch.
        ''' </summary>
        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return _names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Dim i = _names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return _types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return _types(ordinal).Name
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            If _pos < 0 OrElse _pos >= _rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return _rows(_pos)(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim n = Math.Min(values.Length, _names.Count)
            For i = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        ''' <summary>
        ''' This getter and the typed ones below convert the value with Visual Basic's rules (a
        ''' string "1" gives 1 for GetInt32), where the real reader performs no conversion and
        ''' throws InvalidCastException when the column holds another type.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return CByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data As Byte() = GetValue(ordinal)
            If buffer Is Nothing Then Return data.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return CStr(GetValue(ordinal))(0)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data = CStr(GetValue(ordinal)).ToCharArray
            If buffer Is Nothing Then Return data.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return CDate(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return New Guid(CStr(GetValue(ordinal)))
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
    End Class

End Namespace
