Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

' Stand-in for ADODB.Connection (ActiveX Data Objects, COM) with the Jet and SQL Server OLE DB
' providers, over SQLite (Mono.Data.Sqlite):
' - "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>.mdb" opens the SQLite file at that path
'   (a missing file is an error, as with Jet). "\" and drive letters are read as Mono's
'   MONO_IOMAP=all reads them: "c:\Dalnerio\x.mdb" is the relative path c:/Dalnerio/x.mdb, and
'   each part of the path is matched regardless of case.
' - "Provider=SQLOLEDB;Data Source=<server>;Initial Catalog=<db>" stands in for a SQL Server: each
'   database is the file <db>.mdf in the folder named by the environment variable
'   DALNERIO_SQLSERVER_DIR (default c:\Dalnerio\sqlserver, read as above); "master" is the server
'   itself. CREATE DATABASE, DROP DATABASE, EXEC sp_detach_db (moves the file to detached/),
'   USE <db> [statement] and sys.databases act on those files.
Public Class Connection
    Private Const ServerDirVariable As String = "DALNERIO_SQLSERVER_DIR"

    Private _connectionString As String = ""
    Private _cursorLocation As CursorLocationEnum = CType(2, CursorLocationEnum)
    Friend Db As SqliteConnection
    Friend Jet As Boolean
    Private _serverDir As String
    Private _catalog As String = ""

    Shared Sub New()
        JetSql.RegisterFunctions()
    End Sub

    Public Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
        Set(ByVal value As String)
            If Db IsNot Nothing Then Throw Fail("Operation is not allowed when the object is open.")
            _connectionString = value
        End Set
    End Property

    Public Property CursorLocation() As CursorLocationEnum
        Get
            Return _cursorLocation
        End Get
        Set(ByVal value As CursorLocationEnum)
            _cursorLocation = value
        End Set
    End Property

    Public ReadOnly Property State() As Integer
        Get
            Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
        End Get
    End Property

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "",
                    Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If Db IsNot Nothing Then Throw Fail("Operation is not allowed when the object is open.")
        If ConnectionString <> "" Then _connectionString = ConnectionString
        Dim props As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part In _connectionString.Split(";"c)
            Dim eq = part.IndexOf("="c)
            If eq > 0 Then props(part.Substring(0, eq).Trim) = part.Substring(eq + 1).Trim
        Next
        Dim provider As String = ""
        props.TryGetValue("Provider", provider)
        Dim source As String = ""
        props.TryGetValue("Data Source", source)
        If provider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) Then
            Jet = True
            Dim path = MapPath(source)
            If Not File.Exists(path) Then Throw Fail("Could not find file '" & source & "'.")
            Db = OpenFile(path)
        ElseIf provider.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) Then
            Jet = False
            _serverDir = MapPath(If(Environment.GetEnvironmentVariable(ServerDirVariable), "c:\Dalnerio\sqlserver"))
            Directory.CreateDirectory(_serverDir)
            Dim catalog As String = ""
            props.TryGetValue("Initial Catalog", catalog)
            UseDatabase(If(catalog = "", "master", catalog))
        Else
            Throw Fail("Provider cannot be found. It may not be properly installed.")
        End If
    End Sub

    Public Sub Close()
        If Db Is Nothing Then Throw Fail("Operation is not allowed when the object is closed.")
        Db.Close()
        Db = Nothing
        _catalog = ""
    End Sub

    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing,
                            Optional ByVal Options As Integer = -1) As Recordset
        Dim affected As Integer
        Dim rs = Run(CommandText, Nothing, False, affected)
        RecordsAffected = affected
        Return rs
    End Function

    '--------------------------------------------------------------------------------------------
    ' Runs one statement; a statement that returns rows comes back as an open Recordset (with the
    ' rowid of its table when the rows are to be written back), any other as a closed one.
    '--------------------------------------------------------------------------------------------
    Friend Function Run(ByVal sql As String, ByVal params As IList(Of Object), ByVal updatable As Boolean,
                        ByRef affected As Integer, Optional ByVal tables As List(Of String()) = Nothing) As Recordset
        If Db Is Nothing Then Throw Fail("Operation is not allowed when the object is closed.")
        Dim rs As New Recordset
        Dim text As String = sql
        If tables Is Nothing Then
            If Not Jet Then
                sql = ServerStatement(sql)
                If sql Is Nothing Then Return rs
            End If
            text = JetSql.Translate(sql, Jet)
            If updatable Then tables = JetSql.FromTables(text)
        End If
        Dim plain = text
        If tables IsNot Nothing Then text = WithRowIds(plain, tables)
        Try
            Using cmd As New SqliteCommand(text, Db)
                If params IsNot Nothing Then
                    For Each p In params
                        cmd.Parameters.Add(New SqliteParameter With {.Value = p})
                    Next
                End If
                Using reader = cmd.ExecuteReader
                    If reader.FieldCount = 0 Then
                        affected = reader.RecordsAffected
                        Return rs
                    End If
                    rs.Load(Me, reader, tables)
                End Using
            End Using
        Catch ex As SqliteException When tables IsNot Nothing AndAlso ex.Message.Contains(".rowid")
            ' A table inside a parenthesised join on the right of another join has no rowid
            ' outside it: its columns can't be written back, the others can.
            Dim m = Regex.Match(ex.Message, "no such column: (.+)\.rowid")
            Dim k = tables.FindIndex(Function(t) String.Equals(t(1), m.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
            If k < 0 Then Throw Fail(ex.Message)
            tables.RemoveAt(k)
            Return Run(plain, params, tables.Count > 0, affected, tables)
        Catch ex As SqliteException
            ' Mono.Data.Sqlite puts "SQLite error" on a line of its own before the message.
            Throw Fail(Regex.Replace(ex.Message, "^SQLite error\s*", ""))
        End Try
        Return rs
    End Function

    ' The query with the rowid of each of its tables in front, as Recordset.Load expects them.
    Private Shared Function WithRowIds(ByVal text As String, ByVal tables As List(Of String())) As String
        Dim rowids = String.Join("", tables.Select(Function(t, k) t(1) & ".rowid AS " & Recordset.RowIdColumn & k & ", "))
        Return Regex.Replace(text, "^\s*SELECT\s", "SELECT " & rowids, RegexOptions.IgnoreCase)
    End Function

    Friend Shared Function Fail(ByVal message As String) As COMException
        Return New COMException(message, &H80004005)
    End Function

    Private Shared Function OpenFile(ByVal path As String) As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & path & ";Version=3;FailIfMissing=True;Default Timeout=30")
        db.Open()
        Return db
    End Function

    ' A Windows path as Mono's MONO_IOMAP=all reads it: "\" is "/", a drive letter stays part of a
    ' relative path, and each existing part is matched regardless of case.
    Friend Shared Function MapPath(ByVal path As String) As String
        path = path.Trim.Replace("\"c, "/"c)
        Dim parts = path.Split("/"c)
        Dim current As String = If(path.StartsWith("/"), "/", "")
        Dim result As String = current
        For Each part In parts
            If part = "" Then Continue For
            Dim candidate = If(result = "" OrElse result.EndsWith("/"), result & part, result & "/" & part)
            Dim dir = If(result = "", ".", result)
            If Not File.Exists(candidate) AndAlso Not Directory.Exists(candidate) AndAlso Directory.Exists(dir) Then
                Dim found = Directory.GetFileSystemEntries(dir).FirstOrDefault(
                    Function(e) String.Equals(System.IO.Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase))
                If found IsNot Nothing Then candidate = If(result = "" OrElse result.EndsWith("/"), result, result & "/") & System.IO.Path.GetFileName(found)
            End If
            result = candidate
        Next
        Return result
    End Function

    '--------------------------------------------------------------------------------------------
    ' The server: the statements that act on databases. Returns what is left to run, or Nothing.
    '--------------------------------------------------------------------------------------------
    Private Const NamePattern As String = "(\[(?:[^\]]|\]\])*\]|[\w@#$]+)"

    Private Shared Function Unquote(ByVal name As String) As String
        If name.StartsWith("[") Then Return name.Substring(1, name.Length - 2).Replace("]]", "]")
        Return name
    End Function

    Private Function ServerStatement(ByVal sql As String) As String
        Dim m = Regex.Match(sql, "^\s*USE\s+" & NamePattern & "\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            UseDatabase(Unquote(m.Groups(1).Value))
            sql = m.Groups(2).Value
            If sql.Trim = "" Then Return Nothing
        End If
        m = Regex.Match(sql, "^\s*CREATE\s+DATABASE\s+" & NamePattern, RegexOptions.IgnoreCase)
        If m.Success Then
            Dim name = Unquote(m.Groups(1).Value)
            If DatabaseFile(name) IsNot Nothing Then Throw Fail("Database '" & name & "' already exists. Choose a different database name.")
            File.WriteAllBytes(Path.Combine(_serverDir, name & ".mdf"), New Byte() {})
            Return Nothing
        End If
        m = Regex.Match(sql, "^\s*DROP\s+DATABASE\s+" & NamePattern, RegexOptions.IgnoreCase)
        If m.Success Then
            File.Delete(FileNotInUse(Unquote(m.Groups(1).Value), "drop"))
            Return Nothing
        End If
        m = Regex.Match(sql, "^\s*EXEC(?:UTE)?\s+sp_detach_db\s+'((?:[^']|'')*)'", RegexOptions.IgnoreCase)
        If m.Success Then
            Dim file = FileNotInUse(m.Groups(1).Value.Replace("''", "'"), "detach")
            Dim target = Path.Combine(_serverDir, "detached")
            Directory.CreateDirectory(target)
            target = Path.Combine(target, Path.GetFileName(file))
            If IO.File.Exists(target) Then IO.File.Delete(target)
            IO.File.Move(file, target)
            Return Nothing
        End If
        If Regex.IsMatch(sql, "^\s*EXEC", RegexOptions.IgnoreCase) Then
            Throw Fail("Could not find stored procedure '" & Regex.Match(sql, "^\s*EXEC\w*\s+(\S+)", RegexOptions.IgnoreCase).Groups(1).Value & "'.")
        End If
        ' <this database>.dbo.<table> and dbo.<table> name a table of the current database.
        sql = Regex.Replace(sql, NamePattern & "\s*\.\s*(?:\[dbo\]|dbo)\s*\.",
                            Function(n) If(String.Equals(Unquote(n.Groups(1).Value), _catalog, StringComparison.OrdinalIgnoreCase), "", n.Value), RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "(?<![\w\].])(?:\[dbo\]|dbo)\s*\.", "", RegexOptions.IgnoreCase)
        ' sys.databases: the system databases, then one row per file.
        If Regex.IsMatch(sql, "\bsys\s*\.\s*databases\b", RegexOptions.IgnoreCase) Then
            Dim rows As New List(Of String) From {"SELECT 'master' AS name, 1 AS database_id", "SELECT 'tempdb', 2", "SELECT 'model', 3", "SELECT 'msdb', 4"}
            Dim id As Integer = 5
            For Each f In Directory.GetFiles(_serverDir, "*.mdf").OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
                rows.Add("SELECT '" & Path.GetFileNameWithoutExtension(f).Replace("'", "''") & "', " & id)
                id += 1
            Next
            sql = Regex.Replace(sql, "\bsys\s*\.\s*databases\b", "(" & String.Join(" UNION ALL ", rows) & ")", RegexOptions.IgnoreCase)
        End If
        Return sql
    End Function

    Private Function DatabaseFile(ByVal name As String) As String
        Return Directory.GetFiles(_serverDir, "*.mdf").FirstOrDefault(
            Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function FileNotInUse(ByVal name As String, ByVal action As String) As String
        Dim file = DatabaseFile(name)
        If file Is Nothing Then Throw Fail("Cannot " & action & " the database '" & name & "', because it does not exist or you do not have permission.")
        If String.Equals(_catalog, name, StringComparison.OrdinalIgnoreCase) Then
            Throw Fail("Cannot " & action & " database """ & name & """ because it is currently in use.")
        End If
        Return file
    End Function

    Private Sub UseDatabase(ByVal name As String)
        If Db IsNot Nothing AndAlso String.Equals(_catalog, name, StringComparison.OrdinalIgnoreCase) Then Return
        Dim newDb As SqliteConnection
        If name.Equals("master", StringComparison.OrdinalIgnoreCase) Then
            newDb = New SqliteConnection("Data Source=:memory:;Version=3")
            newDb.Open()
        Else
            Dim file = DatabaseFile(name)
            If file Is Nothing Then
                Throw Fail(If(Db Is Nothing, "Cannot open database """ & name & """ requested by the login. The login failed.",
                              "Database '" & name & "' does not exist. Make sure that the name is entered correctly."))
            End If
            newDb = OpenFile(file)
        End If
        If Db IsNot Nothing Then Db.Close()
        Db = newDb
        _catalog = name
    End Sub
End Class
