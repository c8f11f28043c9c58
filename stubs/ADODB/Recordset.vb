Option Strict Off
Option Explicit On

Imports Mono.Data.Sqlite

' Stand-in for ADODB.Recordset, ADODB.Fields and ADODB.Field (ActiveX Data Objects, COM) over
' SQLite. Open reads all rows of the query. When it is not opened read-only and the query has no
' grouping, AddNew/Update write rows back: an edited row is UPDATEd in the table of each changed
' column by that table's rowid (joins too, as Jet does), a new row is INSERTed into the table its
' columns come from. As in ADO, moving to another row saves the pending edit.
Public Class Recordset
    Friend Const RowIdColumn As String = "adodb_rowid__"

    Private _conn As Connection
    Private ReadOnly _names As New List(Of String)
    Private ReadOnly _decls As New List(Of String)
    Private ReadOnly _bases As New List(Of String)
    Private ReadOnly _fieldTables As New List(Of Integer)
    Private ReadOnly _rows As New List(Of Object())
    Private ReadOnly _rowids As New List(Of Object())
    Private ReadOnly _tables As New List(Of String)
    Private _open As Boolean
    Private _pos As Integer
    Private _lock As LockTypeEnum = LockTypeEnum.adLockReadOnly
    Private _buffer As Object()
    Private _changed As Boolean()
    Private _adding As Boolean

    ''' <summary>
    ''' CursorType and Options are ignored and every row is read into memory at once, while in ADO
    ''' they choose the kind of cursor and how Source is interpreted.
    ''' </summary>
    Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing,
                    Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                    Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified,
                    Optional ByVal Options As Integer = -1)
        If _open Then Throw Connection.Fail("Operation is not allowed when the object is open.")
        ' A missing connection (Type.Missing) is none: a Command then brings its own, as in ADO.
        Dim conn As Connection = TryCast(ActiveConnection, Connection)
        Dim sql As String
        Dim params As List(Of Object) = Nothing
        If TypeOf Source Is Command Then
            Dim cmd As Command = Source
            conn = cmd.ActiveConnection
            sql = cmd.CommandText
            If conn IsNot Nothing Then params = cmd.Parameters.Values(conn.Jet)
        Else
            sql = CStr(Source)
        End If
        If conn Is Nothing Then Throw Connection.Fail("The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
        _lock = If(LockType = LockTypeEnum.adLockUnspecified, LockTypeEnum.adLockReadOnly, LockType)
        Dim affected As Integer
        Dim result = conn.Run(sql, params, _lock <> LockTypeEnum.adLockReadOnly, affected)
        If result._open Then TakeFrom(result)
    End Sub

    ' Reads the rows of a query; its first columns are the rowids of the tables, when given.
    Friend Sub Load(ByVal conn As Connection, ByVal reader As SqliteDataReader, ByVal tables As List(Of String()))
        _conn = conn
        Dim first As Integer = 0
        If tables IsNot Nothing AndAlso reader.FieldCount > tables.Count AndAlso reader.GetName(0) = RowIdColumn & "0" Then
            first = tables.Count
            _tables.AddRange(tables.Select(Function(t) t(0)))
        End If
        Dim schema As DataTable = Nothing
        If first > 0 Then
            Try
                schema = reader.GetSchemaTable
            Catch ex As Exception
            End Try
        End If
        For i = first To reader.FieldCount - 1
            ' SQLite names a column of a table inside a parenthesised join (read as a subquery)
            ' "Code:1" where another table there has one of that name; ADO names it Code.
            _names.Add(Text.RegularExpressions.Regex.Replace(reader.GetName(i), ":\d+$", ""))
            _decls.Add(reader.GetDataTypeName(i))
            Dim base = reader.GetName(i)
            Dim table As Integer = If(first = 1 AndAlso schema Is Nothing, 0, -1)
            If schema IsNot Nothing AndAlso Not IsDBNull(schema.Rows(i)("BaseTableName")) AndAlso CStr(schema.Rows(i)("BaseTableName")) <> "" Then
                base = schema.Rows(i)("BaseColumnName")
                Dim baseTable As String = schema.Rows(i)("BaseTableName")
                table = _tables.FindIndex(Function(t) String.Equals(t.Trim("["c, "]"c), baseTable, StringComparison.OrdinalIgnoreCase))
            End If
            _bases.Add(base)
            _fieldTables.Add(table)
        Next
        While reader.Read
            Dim row(reader.FieldCount - 1 - first) As Object
            For i = first To reader.FieldCount - 1
                row(i - first) = RawValue(reader, i)
            Next
            _rows.Add(row)
            Dim ids(first - 1) As Object
            For k = 0 To first - 1
                ids(k) = reader.GetValue(k)
            Next
            _rowids.Add(ids)
        End While
        _open = True
        _pos = 0
    End Sub

    Private Shared Function RawValue(ByVal reader As SqliteDataReader, ByVal i As Integer) As Object
        Try
            Return reader.GetValue(i)
        Catch ex As FormatException
            Return reader.GetString(i)
        End Try
    End Function

    Private Sub TakeFrom(ByVal other As Recordset)
        _conn = other._conn
        _names.AddRange(other._names)
        _decls.AddRange(other._decls)
        _bases.AddRange(other._bases)
        _fieldTables.AddRange(other._fieldTables)
        _rows.AddRange(other._rows)
        _rowids.AddRange(other._rowids)
        _tables.AddRange(other._tables)
        _open = True
        _pos = 0
    End Sub

    ''' <summary>
    ''' Only a Connection object can be set here, while ADO's ActiveConnection also accepts a
    ''' connection string.
    ''' </summary>
    Public Property ActiveConnection() As Connection
        Get
            Return _conn
        End Get
        Set(ByVal value As Connection)
            _conn = value
        End Set
    End Property

    Public ReadOnly Property Fields() As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            CheckOpen()
            Return Not _adding AndAlso _pos >= _rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF() As Boolean
        Get
            CheckOpen()
            Return Not _adding AndAlso (_pos < 0 OrElse _rows.Count = 0)
        End Get
    End Property

    Public ReadOnly Property State() As ObjectStateEnum
        Get
            Return If(_open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public ReadOnly Property EditMode() As EditModeEnum
        Get
            CheckOpen()
            Return If(_buffer Is Nothing, EditModeEnum.adEditNone, If(_adding, EditModeEnum.adEditAdd, EditModeEnum.adEditInProgress))
        End Get
    End Property

    ' Drops the pending edit or new row unsaved.
    Public Sub CancelUpdate()
        CheckOpen()
        _buffer = Nothing
        _adding = False
    End Sub

    Public Sub MoveNext()
        Save()
        If _pos >= _rows.Count Then Throw NoCurrentRecord()
        _pos += 1
    End Sub

    Public Sub MoveFirst()
        Save()
        _pos = 0
    End Sub

    Public Sub MoveLast()
        Save()
        If _rows.Count = 0 Then Throw NoCurrentRecord()
        _pos = _rows.Count - 1
    End Sub

    ''' <summary>
    ''' This AddNew takes no field list or values, unlike ADO's AddNew, which can fill fields of the
    ''' new row in the same call.
    ''' </summary>
    Public Sub AddNew()
        Save()
        CheckUpdatable()
        _adding = True
        _buffer = Enumerable.Repeat(Of Object)(DBNull.Value, _names.Count).ToArray
        _changed = New Boolean(_names.Count - 1) {}
    End Sub

    ''' <summary>
    ''' This Update takes no Fields or Values arguments, unlike ADO's Update, which can assign
    ''' fields before saving.
    ''' </summary>
    Public Sub Update()
        CheckOpen()
        If _buffer Is Nothing Then Return
        If _conn IsNot Nothing Then
            Dim changed = Enumerable.Range(0, _names.Count).Where(Function(i) _changed(i)).ToList
            If changed.Any(Function(i) _fieldTables(i) < 0) OrElse (_tables.Count = 0 AndAlso Not _adding) Then
                Throw Connection.Fail("Insufficient base table information for updating or refreshing.")
            End If
            Dim affected As Integer
            If _adding Then
                Dim targets = changed.Select(Function(i) _fieldTables(i)).Distinct.ToList
                If targets.Count = 0 AndAlso _tables.Count = 1 Then targets.Add(0)
                If targets.Count <> 1 Then Throw Connection.Fail("Insufficient base table information for updating or refreshing.")
                Dim t = targets(0)
                _conn.Run("INSERT INTO " & _tables(t) & If(changed.Count = 0, " DEFAULT VALUES",
                          " (" & String.Join(", ", changed.Select(Function(i) "[" & _bases(i) & "]")) & ") VALUES (" &
                          String.Join(", ", changed.Select(Function(i) "?")) & ")"),
                          changed.Select(Function(i) _buffer(i)).ToList, False, affected)
                Dim rowid = _conn.Run("SELECT last_insert_rowid()", Nothing, False, affected)._rows(0)(0)
                ' Read the new row back, so that defaults show as the table holds them.
                Dim own = Enumerable.Range(0, _names.Count).Where(Function(i) _fieldTables(i) = t).ToList
                Dim back = _conn.Run("SELECT " & String.Join(", ", own.Select(Function(i) "[" & _bases(i) & "]")) &
                                     " FROM " & _tables(t) & " WHERE rowid = ?", New List(Of Object) From {rowid}, False, affected)
                If back._rows.Count = 1 Then
                    For k = 0 To own.Count - 1
                        _buffer(own(k)) = back._rows(0)(k)
                    Next
                End If
                Dim ids = Enumerable.Repeat(Of Object)(DBNull.Value, _tables.Count).ToArray
                ids(t) = rowid
                _rows.Add(_buffer)
                _rowids.Add(ids)
                _pos = _rows.Count - 1
            Else
                For Each group In changed.GroupBy(Function(i) _fieldTables(i))
                    Dim rowid = _rowids(_pos)(group.Key)
                    If TypeOf rowid Is DBNull Then Throw Connection.Fail("Insufficient base table information for updating or refreshing.")
                    Dim vals = group.Select(Function(i) _buffer(i)).ToList
                    vals.Add(rowid)
                    _conn.Run("UPDATE " & _tables(group.Key) & " SET " & String.Join(", ", group.Select(Function(i) "[" & _bases(i) & "] = ?")) &
                              " WHERE rowid = ?", vals, False, affected)
                Next
                _rows(_pos) = _buffer
            End If
        ElseIf _adding Then
            _rows.Add(_buffer)
            _rowids.Add(New Object() {})
            _pos = _rows.Count - 1
        Else
            _rows(_pos) = _buffer
        End If
        _buffer = Nothing
        _adding = False
    End Sub

    Public Sub Close()
        CheckOpen()
        If _buffer IsNot Nothing Then Throw Connection.Fail("Operation is not allowed in this context.")
        _open = False
        _names.Clear()
        _decls.Clear()
        _bases.Clear()
        _fieldTables.Clear()
        _rows.Clear()
        _rowids.Clear()
        _tables.Clear()
    End Sub

    ' An edit in progress is saved before the cursor moves, as ADO does.
    Private Sub Save()
        CheckOpen()
        If _buffer IsNot Nothing Then Update()
    End Sub

    Private Sub CheckOpen()
        If Not _open Then Throw Connection.Fail("Operation is not allowed when the object is closed.")
    End Sub

    Private Sub CheckUpdatable()
        If _lock = LockTypeEnum.adLockReadOnly Then
            Throw Connection.Fail("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
        End If
    End Sub

    Private Shared Function NoCurrentRecord() As Exception
        Return Connection.Fail("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
    End Function

    '--------------------------------------------------------------------------------------------
    ' For Fields / Field
    '--------------------------------------------------------------------------------------------
    Friend ReadOnly Property FieldCount() As Integer
        Get
            CheckOpen()
            Return _names.Count
        End Get
    End Property

    Friend Function FieldIndex(ByVal index As Object) As Integer
        CheckOpen()
        Dim i As Integer = -1
        If TypeOf index Is String Then
            i = _names.FindIndex(Function(n) String.Equals(n, CStr(index), StringComparison.OrdinalIgnoreCase))
        ElseIf index IsNot Nothing AndAlso IsNumeric(index) Then
            i = CInt(index)
        End If
        If i < 0 OrElse i >= _names.Count Then
            Throw Connection.Fail("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End If
        Return i
    End Function

    Friend Function FieldName(ByVal i As Integer) As String
        Return _names(i)
    End Function

    ' The ADO type of a column: by its declared type, else by its first value.
    Friend Function FieldType(ByVal i As Integer) As DataTypeEnum
        Select Case JetSql.TypeCategory(_decls(i))
            Case "string" : Return DataTypeEnum.adVarWChar
            Case "bool" : Return DataTypeEnum.adBoolean
            Case "date" : Return DataTypeEnum.adDate
            Case "single" : Return DataTypeEnum.adSingle
            Case "double" : Return DataTypeEnum.adDouble
            Case "decimal" : Return DataTypeEnum.adNumeric
            Case "int32" : Return DataTypeEnum.adInteger
            Case "int16" : Return DataTypeEnum.adSmallInt
            Case "byte" : Return DataTypeEnum.adUnsignedTinyInt
            Case "int64" : Return DataTypeEnum.adBigInt
        End Select
        For Each row In _rows
            Dim v = JetSql.ToNet(row(i), _decls(i))
            If TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Integer Then Return DataTypeEnum.adInteger
            If TypeOf v Is Long Then Return DataTypeEnum.adBigInt
            If TypeOf v Is Double Then Return DataTypeEnum.adDouble
            If TypeOf v Is Date Then Return DataTypeEnum.adDate
            If TypeOf v Is String Then Return DataTypeEnum.adVarWChar
            If TypeOf v Is Byte() Then Return DataTypeEnum.adLongVarBinary
            Exit For
        Next
        Return DataTypeEnum.adVariant
    End Function

    Friend Function GetFieldValue(ByVal i As Integer) As Object
        If _buffer IsNot Nothing Then Return JetSql.ToNet(_buffer(i), _decls(i))
        If _pos < 0 OrElse _pos >= _rows.Count Then Throw NoCurrentRecord()
        Return JetSql.ToNet(_rows(_pos)(i), _decls(i))
    End Function

    Friend Sub SetFieldValue(ByVal i As Integer, ByVal value As Object)
        CheckUpdatable()
        If _buffer Is Nothing Then
            If _pos < 0 OrElse _pos >= _rows.Count Then Throw NoCurrentRecord()
            _buffer = CType(_rows(_pos).Clone, Object())
            _changed = New Boolean(_names.Count - 1) {}
        End If
        Try
            _buffer(i) = JetSql.ToStorage(value, _decls(i), _conn Is Nothing OrElse _conn.Jet)
        Catch ex As InvalidCastException
            Throw Connection.Fail("Multiple-step operation generated errors. Check each status value.")
        End Try
        _changed(i) = True
    End Sub
End Class

' Stand-in for ADODB.RecordsetClass (the COM class behind Recordset).
Public Class RecordsetClass
    Inherits Recordset
End Class

' Stand-in for ADODB.Fields: the columns of the current row, by name (any case) or by index.
Public Class Fields
    Implements IEnumerable

    Private ReadOnly _rs As Recordset

    Friend Sub New(ByVal rs As Recordset)
        _rs = rs
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return New Field(_rs, _rs.FieldIndex(Index))
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return _rs.FieldCount
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(0, _rs.FieldCount).Select(Function(i) New Field(_rs, i)).GetEnumerator
    End Function
End Class

' Stand-in for ADODB.Field: Name and Value of one column of the current row.
Public Class Field
    Private ReadOnly _rs As Recordset
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
        _rs = rs
        _index = index
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _rs.FieldName(_index)
        End Get
    End Property

    Public ReadOnly Property Type() As DataTypeEnum
        Get
            Return _rs.FieldType(_index)
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return _rs.GetFieldValue(_index)
        End Get
        Set(ByVal v As Object)
            _rs.SetFieldValue(_index, v)
        End Set
    End Property
End Class
