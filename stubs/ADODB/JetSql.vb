Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

' Part of the stand-in for ADODB (ActiveX Data Objects over the Jet / SQL Server OLE DB providers):
' the SQL the programs send stays as it is; this module turns the Access and SQL Server dialect they
' use into SQLite's, and maps values between the declared column types and SQLite's storage.
' Datetimes are stored as text in one sortable form (DateFormat), booleans as -1/0 (Access) or
' 1/0 (SQL Server).

Friend Enum TokKind
    Space
    Str
    Ident
    Num
    Sym
    DateLit
    Group
End Enum

Friend Class Tok
    Public Kind As TokKind
    Public Text As String

    Public Sub New(ByVal kind As TokKind, ByVal text As String)
        Me.Kind = kind
        Me.Text = text
    End Sub

    Public Function IsWord(ByVal word As String) As Boolean
        Return Kind = TokKind.Ident AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function IsSym(ByVal s As String) As Boolean
        Return Kind = TokKind.Sym AndAlso Text = s
    End Function
End Class

Friend Module JetSql
    Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
    Private ReadOnly DatePattern As New Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$")
    Private ReadOnly German As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

    ' Words that end an operand of "+" (Access and SQL Server join strings with "+").
    Private ReadOnly Boundaries As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "AND", "OR", "NOT", "LIKE", "BETWEEN", "IS", "IN", "AS", "SELECT", "FROM", "WHERE", "GROUP",
        "ORDER", "BY", "HAVING", "ON", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "FULL", "CROSS",
        "SET", "VALUES", "WHEN", "THEN", "ELSE", "END", "CASE", "DESC", "ASC", "INTO", "UPDATE",
        "DELETE", "INSERT", "DISTINCT", "ALL", "UNION", "EXISTS", "LIMIT", "COLLATE", "ESCAPE"}

    '--------------------------------------------------------------------------------------------
    ' Tokens
    '--------------------------------------------------------------------------------------------
    Public Function Tokenize(ByVal sql As String) As List(Of Tok)
        Dim toks As New List(Of Tok)
        Dim i As Integer = 0
        Dim n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i)
            Dim j As Integer = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < n AndAlso Char.IsWhiteSpace(sql(j))
                    j += 1
                End While
                toks.Add(New Tok(TokKind.Space, sql.Substring(i, j - i)))
            ElseIf c = "'"c Then
                While j < n
                    If sql(j) = "'"c Then
                        If j + 1 < n AndAlso sql(j + 1) = "'"c Then
                            j += 2
                            Continue While
                        End If
                        j += 1
                        Exit While
                    End If
                    j += 1
                End While
                toks.Add(New Tok(TokKind.Str, sql.Substring(i, j - i)))
            ElseIf c = "["c Then
                While j < n AndAlso sql(j) <> "]"c
                    j += 1
                End While
                j = Math.Min(j + 1, n)
                toks.Add(New Tok(TokKind.Ident, sql.Substring(i, j - i)))
            ElseIf c = "#"c AndAlso sql.IndexOf("#"c, i + 1) > i + 1 AndAlso
                   Regex.IsMatch(sql.Substring(i + 1, sql.IndexOf("#"c, i + 1) - i - 1), "^[\d/.: -]+$") Then
                j = sql.IndexOf("#"c, i + 1) + 1
                toks.Add(New Tok(TokKind.DateLit, sql.Substring(i, j - i)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(sql(j))) Then
                While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                    j += 1
                End While
                toks.Add(New Tok(TokKind.Num, sql.Substring(i, j - i)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c Then
                While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                    j += 1
                End While
                toks.Add(New Tok(TokKind.Ident, sql.Substring(i, j - i)))
            Else
                If j < n AndAlso {"<>", "<=", ">=", "!=", "||"}.Contains(sql.Substring(i, 2)) Then j += 1
                toks.Add(New Tok(TokKind.Sym, sql.Substring(i, j - i)))
            End If
            i = j
        End While
        Return toks
    End Function

    Private Function Join(ByVal toks As IEnumerable(Of Tok)) As String
        Dim sb As New StringBuilder
        For Each t In toks
            sb.Append(t.Text)
        Next
        Return sb.ToString
    End Function

    ' Index of the next token that is not a space, or -1.
    Private Function NextSig(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
        For k = i To toks.Count - 1
            If toks(k).Kind <> TokKind.Space Then Return k
        Next
        Return -1
    End Function

    Private Function Sig(ByVal toks As List(Of Tok)) As List(Of Tok)
        Return toks.Where(Function(t) t.Kind <> TokKind.Space).ToList
    End Function

    '--------------------------------------------------------------------------------------------
    ' Statement translation
    '--------------------------------------------------------------------------------------------
    Public Function Translate(ByVal sql As String, ByVal jet As Boolean) As String
        Dim toks = Tokenize(sql)
        Dim s = Sig(toks)
        If s.Count >= 2 AndAlso s(0).IsWord("CREATE") AndAlso s(1).IsWord("TABLE") Then Return TranslateCreate(toks, jet)
        If s.Count >= 4 AndAlso s(0).IsWord("ALTER") AndAlso s(1).IsWord("TABLE") Then Return TranslateAlter(toks, jet)

        Dim outp As New List(Of Tok)
        Dim i As Integer = 0
        While i < toks.Count
            Dim t = toks(i)
            Dim nx = NextSig(toks, i + 1)
            If t.IsWord("TRUE") Then
                outp.Add(New Tok(TokKind.Num, If(jet, "-1", "1")))
            ElseIf t.IsWord("FALSE") Then
                outp.Add(New Tok(TokKind.Num, "0"))
            ElseIf jet AndAlso t.IsSym("/") Then
                ' Jet divides as floating point; SQLite divides integers as integers.
                outp.Add(New Tok(TokKind.Sym, "* 1.0 /"))
            ElseIf t.Kind = TokKind.DateLit Then
                ' Access #date#: month first (#12/31/2020#), else day first (#31/12/2020#).
                Dim d As Date
                If DateTime.TryParseExact(t.Text.Trim("#"c), {"M/d/yyyy", "M/d/yyyy H:mm:ss", "d/M/yyyy", "d/M/yyyy H:mm:ss", "yyyy-M-d", "yyyy-M-d H:mm:ss"},
                                          CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                    outp.Add(New Tok(TokKind.Str, "'" & d.ToString(DateFormat, CultureInfo.InvariantCulture) & "'"))
                Else
                    outp.Add(t)
                End If
            ElseIf t.IsWord("DELETE") AndAlso nx > 0 AndAlso toks(nx).IsSym("*") Then
                ' Access: DELETE * FROM t
                outp.Add(t)
                i = nx + 1
                Continue While
            ElseIf t.IsWord("UPDATE") AndAlso nx > 0 AndAlso toks(nx).IsSym("(") Then
                ' Access: UPDATE (t) SET ...
                Dim nm = NextSig(toks, nx + 1)
                Dim cl = NextSig(toks, nm + 1)
                If nm > 0 AndAlso cl > 0 AndAlso toks(cl).IsSym(")") Then
                    outp.Add(t)
                    outp.Add(New Tok(TokKind.Space, " "))
                    outp.Add(toks(nm))
                    i = cl + 1
                    Continue While
                End If
                outp.Add(t)
            ElseIf t.Kind = TokKind.Ident AndAlso nx > 0 AndAlso toks(nx).IsSym("(") Then
                Select Case t.Text.ToLowerInvariant
                    Case "isnull"
                        outp.Add(New Tok(TokKind.Ident, "jisnull"))
                    Case "first"
                        outp.Add(New Tok(TokKind.Ident, "jfirst"))
                    Case "convert", "dateadd"
                        ' CONVERT(DATETIME, ...), DATEADD(day, ...): the first argument is a word.
                        outp.Add(t)
                        Dim a = NextSig(toks, nx + 1)
                        Dim cm = If(a > 0, NextSig(toks, a + 1), -1)
                        If cm > 0 AndAlso toks(a).Kind = TokKind.Ident AndAlso toks(cm).IsSym(",") Then
                            outp.Add(toks(nx))
                            outp.Add(New Tok(TokKind.Str, "'" & toks(a).Text & "'"))
                            i = cm
                            Continue While
                        End If
                    Case Else
                        outp.Add(t)
                End Select
            Else
                outp.Add(t)
            End If
            i += 1
        End While

        outp = SelectInto(outp)
        Dim pos As Integer = 0
        Return Join(RewritePlus(outp, pos))
    End Function

    ' Access: SELECT ... INTO t FROM ...  ->  CREATE TABLE t AS SELECT ... FROM ...
    Private Function SelectInto(ByVal toks As List(Of Tok)) As List(Of Tok)
        Dim first = NextSig(toks, 0)
        If first < 0 OrElse Not toks(first).IsWord("SELECT") Then Return toks
        Dim depth As Integer = 0
        For k = first To toks.Count - 1
            If toks(k).IsSym("(") Then depth += 1
            If toks(k).IsSym(")") Then depth -= 1
            If depth = 0 AndAlso toks(k).IsWord("FROM") Then Return toks
            If depth = 0 AndAlso toks(k).IsWord("INTO") Then
                Dim nm = NextSig(toks, k + 1)
                Dim res As New List(Of Tok) From {
                    New Tok(TokKind.Ident, "CREATE"), New Tok(TokKind.Space, " "), New Tok(TokKind.Ident, "TABLE"),
                    New Tok(TokKind.Space, " "), toks(nm), New Tok(TokKind.Space, " "), New Tok(TokKind.Ident, "AS"),
                    New Tok(TokKind.Space, " ")}
                res.AddRange(toks.GetRange(first, k - first))
                res.AddRange(toks.GetRange(nm + 1, toks.Count - nm - 1))
                Return res
            End If
        Next
        Return toks
    End Function

    ' Access and SQL Server add numbers and join strings with "+"; SQLite only adds. Each chain
    ' a + b - c at one level becomes jplus(a, b) - c, jplus deciding by the values.
    Private Function RewritePlus(ByVal toks As List(Of Tok), ByRef pos As Integer) As List(Of Tok)
        ' Gather this level: groups in parentheses become one token.
        Dim items As New List(Of Tok)
        While pos < toks.Count
            Dim t = toks(pos)
            pos += 1
            If t.IsSym("(") Then
                Dim inner = RewritePlus(toks, pos)
                items.Add(New Tok(TokKind.Group, "(" & Join(inner) & ")"))
            ElseIf t.IsSym(")") Then
                Exit While
            Else
                items.Add(t)
            End If
        End While

        Dim result As New List(Of Tok)
        Dim seg As New List(Of Tok)
        For Each t In items
            If IsBoundary(t) Then
                result.AddRange(Chain(seg))
                seg.Clear()
                result.Add(t)
            Else
                seg.Add(t)
            End If
        Next
        result.AddRange(Chain(seg))
        Return result
    End Function

    Private Function IsBoundary(ByVal t As Tok) As Boolean
        If t.Kind = TokKind.Ident Then Return Boundaries.Contains(t.Text)
        If t.Kind = TokKind.Sym Then Return {",", "=", "<>", "<", ">", "<=", ">=", "!=", "||", ";"}.Contains(t.Text)
        Return False
    End Function

    ' Access "&" joins texts (Null as ""), below "+" and "-": a & b + c is jconcat(a, jplus(b, c)).
    Private Function Chain(ByVal seg As List(Of Tok)) As List(Of Tok)
        If Not seg.Any(Function(t) t.IsSym("&")) Then Return AddChain(seg)
        Dim parts As New List(Of List(Of Tok)) From {New List(Of Tok)}
        For Each t In seg
            If t.IsSym("&") Then
                parts.Add(New List(Of Tok))
            Else
                parts(parts.Count - 1).Add(t)
            End If
        Next
        Dim text = Join(seg)
        Dim lead = text.Substring(0, text.Length - text.TrimStart.Length)
        Dim trail = text.Substring(text.TrimEnd.Length)
        Dim acc = Join(AddChain(parts(0))).Trim
        For k = 1 To parts.Count - 1
            acc = "jconcat(" & acc & ", " & Join(AddChain(parts(k))).Trim & ")"
        Next
        Return New List(Of Tok) From {New Tok(TokKind.Group, lead & acc & trail)}
    End Function

    Private Function AddChain(ByVal seg As List(Of Tok)) As List(Of Tok)
        Dim terms As New List(Of List(Of Tok)) From {New List(Of Tok)}
        Dim ops As New List(Of String)
        Dim prev As Tok = Nothing
        For Each t In seg
            If (t.IsSym("+") OrElse t.IsSym("-")) AndAlso prev IsNot Nothing AndAlso
               (prev.Kind = TokKind.Ident OrElse prev.Kind = TokKind.Num OrElse prev.Kind = TokKind.Str OrElse
                prev.Kind = TokKind.Group OrElse prev.Kind = TokKind.DateLit OrElse prev.IsSym("?")) Then
                ops.Add(t.Text)
                terms.Add(New List(Of Tok))
            Else
                terms(terms.Count - 1).Add(t)
            End If
            If t.Kind <> TokKind.Space Then prev = t
        Next
        If Not ops.Contains("+") Then Return seg
        Dim text = Join(seg)
        Dim lead = text.Substring(0, text.Length - text.TrimStart.Length)
        Dim trail = text.Substring(text.TrimEnd.Length)
        Dim acc = Join(terms(0)).Trim
        For k = 0 To ops.Count - 1
            If ops(k) = "+" Then
                acc = "jplus(" & acc & ", " & Join(terms(k + 1)).Trim & ")"
            Else
                acc = acc & " - " & Join(terms(k + 1)).Trim
            End If
        Next
        Return New List(Of Tok) From {New Tok(TokKind.Group, lead & acc & trail)}
    End Function

    '--------------------------------------------------------------------------------------------
    ' DDL: columns keep their declared Access / SQL Server type name (so values come back with
    ' the right type); a second word gives SQLite the storage affinity that fits.
    '--------------------------------------------------------------------------------------------
    Private Function TranslateCreate(ByVal toks As List(Of Tok), ByVal jet As Boolean) As String
        Dim open = toks.FindIndex(Function(t) t.IsSym("("))
        If open < 0 Then Return Join(toks)
        Dim sb As New StringBuilder(Join(toks.GetRange(0, open + 1)))
        Dim depth As Integer = 0
        Dim part As New List(Of Tok)
        Dim k As Integer
        For k = open + 1 To toks.Count - 1
            Dim t = toks(k)
            If t.IsSym("(") Then depth += 1
            If t.IsSym(")") Then
                If depth = 0 Then Exit For
                depth -= 1
            End If
            If depth = 0 AndAlso t.IsSym(",") Then
                sb.Append(ColumnDef(part, jet)).Append(",")
                part.Clear()
            Else
                part.Add(t)
            End If
        Next
        sb.Append(ColumnDef(part, jet))
        If k < toks.Count Then sb.Append(Join(toks.GetRange(k, toks.Count - k)))
        Return sb.ToString
    End Function

    Private Function TranslateAlter(ByVal toks As List(Of Tok), ByVal jet As Boolean) As String
        Dim add = toks.FindIndex(Function(t) t.IsWord("ADD"))
        If add < 0 Then Return Join(toks)
        Dim start = add + 1
        Dim nx = NextSig(toks, start)
        If nx > 0 AndAlso toks(nx).IsWord("COLUMN") Then start = nx + 1
        Return Join(toks.GetRange(0, start)) & ColumnDef(toks.GetRange(start, toks.Count - start), jet)
    End Function

    Private Function ColumnDef(ByVal part As List(Of Tok), ByVal jet As Boolean) As String
        Dim nm = NextSig(part, 0)
        If nm < 0 Then Return Join(part)
        If {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}.Any(Function(w) part(nm).IsWord(w)) Then Return Join(part)
        Dim ty = NextSig(part, nm + 1)
        If ty < 0 OrElse part(ty).Kind <> TokKind.Ident Then Return Join(part)
        Dim typeEnd = ty
        Dim args As String = ""
        Dim op = NextSig(part, ty + 1)
        If op > 0 AndAlso part(op).IsSym("(") Then
            Dim cl = part.FindIndex(op, Function(t) t.IsSym(")"))
            If cl > 0 Then
                args = Join(part.GetRange(op, cl - op + 1))
                typeEnd = cl
            End If
        End If
        Dim name = part(ty).Text
        Dim decl As String
        Select Case TypeCategory(name)
            Case "string"
                If args = "" AndAlso Not name.Equals("memo", StringComparison.OrdinalIgnoreCase) Then args = "(255)"
                decl = name & If(name.Equals("memo", StringComparison.OrdinalIgnoreCase), " text", "") & args & " COLLATE NOCASE"
            Case "bool"
                ' A Jet Yes/No column holds No where nothing was written.
                decl = name & args & " integer" & If(jet, " DEFAULT 0", "")
            Case "int32"
                decl = name & args & If(name.ToLowerInvariant.Contains("int"), "", " integer")
            Case "date"
                decl = name & args & " text"
            Case "single"
                decl = name & args & " real"
            Case Else
                decl = name & args
        End Select
        Return Join(part.GetRange(0, ty)) & decl & Join(part.GetRange(typeEnd + 1, part.Count - typeEnd - 1))
    End Function

    ' What a declared column type holds, by its first word.
    Public Function TypeCategory(ByVal decl As String) As String
        If String.IsNullOrEmpty(decl) Then Return ""
        Dim w = Regex.Match(decl, "^\s*\w+").Value.Trim.ToLowerInvariant
        Select Case w
            Case "text", "varchar", "nvarchar", "char", "nchar", "memo", "longtext", "ntext"
                ' SQLite names a column of CREATE TABLE ... AS by its affinity alone: "TEXT".
                If decl = "TEXT" Then Return ""
                Return "string"
            Case "bit", "yesno", "logical", "boolean" : Return "bool"
            Case "datetime", "date", "time", "smalldatetime" : Return "date"
            Case "single" : Return "single"
            Case "double", "float", "real" : Return "double"
            Case "currency", "money", "decimal", "numeric" : Return "decimal"
            Case "integer", "int", "long", "counter", "autoincrement" : Return "int32"
            Case "smallint", "short" : Return "int16"
            Case "byte", "tinyint" : Return "byte"
            Case "bigint" : Return "int64"
        End Select
        Return ""
    End Function

    '--------------------------------------------------------------------------------------------
    ' The tables of a SELECT whose rows can be written back (no grouping, DISTINCT or UNION):
    ' each as {name, name or alias to qualify its rowid}. Nothing for other statements.
    '--------------------------------------------------------------------------------------------
    Private ReadOnly JoinWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "ON", "INNER", "LEFT", "RIGHT", "OUTER", "FULL", "CROSS", "JOIN", "WHERE", "ORDER", "GROUP", "HAVING"}

    Public Function FromTables(ByVal sqliteSql As String) As List(Of String())
        Dim s = Sig(Tokenize(sqliteSql))
        If s.Count < 4 OrElse Not s(0).IsWord("SELECT") OrElse s(1).IsWord("DISTINCT") Then Return Nothing
        Dim depth As Integer = 0
        Dim from As Integer = -1
        For k = 0 To s.Count - 1
            If s(k).IsSym("(") Then depth += 1
            If s(k).IsSym(")") Then depth -= 1
            If depth = 0 Then
                If s(k).IsWord("UNION") OrElse s(k).IsWord("GROUP") Then Return Nothing
                If from < 0 AndAlso s(k).IsWord("FROM") Then from = k
            End If
        Next
        If from < 0 Then Return Nothing
        Dim tables As New List(Of String())
        Dim expectTable As Boolean = True
        depth = 0
        For k = from + 1 To s.Count - 1
            Dim t = s(k)
            If t.IsSym("(") Then
                depth += 1
            ElseIf t.IsSym(")") Then
                depth -= 1
                If depth < 0 Then Exit For
            ElseIf depth = 0 AndAlso {"WHERE", "ORDER", "HAVING", "LIMIT"}.Any(Function(w) t.IsWord(w)) Then
                Exit For
            ElseIf t.IsWord("SELECT") Then
                Return Nothing
            ElseIf t.IsWord("JOIN") OrElse t.IsSym(",") Then
                expectTable = True
            ElseIf t.IsWord("ON") Then
                expectTable = False
            ElseIf expectTable AndAlso t.Kind = TokKind.Ident AndAlso Not JoinWords.Contains(t.Text) Then
                Dim qualifier = t.Text
                Dim a = k + 1
                If a < s.Count AndAlso s(a).IsWord("AS") Then a += 1
                If a < s.Count AndAlso s(a).Kind = TokKind.Ident AndAlso Not JoinWords.Contains(s(a).Text) Then qualifier = s(a).Text
                tables.Add({t.Text, qualifier})
                expectTable = False
            End If
        Next
        If tables.Count = 0 Then Return Nothing
        Return tables
    End Function

    '--------------------------------------------------------------------------------------------
    ' Values
    '--------------------------------------------------------------------------------------------
    Public Function FormatDate(ByVal d As Date) As String
        Return d.ToString(DateFormat, CultureInfo.InvariantCulture)
    End Function

    Public Function TryParseDate(ByVal s As String, ByRef d As Date, ParamArray cultures As CultureInfo()) As Boolean
        s = s.Trim
        If DateTime.TryParseExact(s, {DateFormat, "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return True
        ' A text with a time alone (VB writes the zero date so: CStr(Date.MinValue) is "00:00:00")
        ' lies on Jet's day 0, 30.12.1899, not on today.
        For Each c In cultures
            If DateTime.TryParse(s, c, DateTimeStyles.NoCurrentDateDefault, d) Then
                If d.Date = Date.MinValue Then d = Date.FromOADate(0).Add(d.TimeOfDay)
                Return True
            End If
        Next
        Return False
    End Function

    ' A text date as the programs write it (their own culture, else German).
    Public Function ParseDate(ByVal v As Object, ByRef d As Date) As Boolean
        If TypeOf v Is Date Then
            d = v
            Return True
        End If
        If TypeOf v Is String Then Return TryParseDate(v, d, CultureInfo.CurrentCulture, German, CultureInfo.InvariantCulture)
        Return False
    End Function

    ' A value the program hands over, in the form SQLite stores for a column of type decl.
    Public Function ToStorage(ByVal v As Object, ByVal decl As String, ByVal jet As Boolean) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim trueValue As Long = If(jet, -1L, 1L)
        Select Case TypeCategory(decl)
            Case "string"
                Return CStr(v)
            Case "bool"
                Return If(CBool(v), trueValue, 0L)
            Case "date"
                If TypeOf v Is Date Then Return FormatDate(v)
                If TypeOf v Is String Then Return FormatDate(CDate(v))
                Return FormatDate(Date.FromOADate(CDbl(v)))
            Case "single", "double", "decimal"
                If TypeOf v Is Boolean Then Return If(v, CDbl(trueValue), 0.0)
                If TypeOf v Is Date Then Return CDate(v).ToOADate
                Return CDbl(v)
            Case "int32", "int16", "byte", "int64"
                If TypeOf v Is Boolean Then Return If(v, trueValue, 0L)
                If TypeOf v Is Date Then Return CLng(CDate(v).ToOADate)
                Return CLng(v)
        End Select
        If TypeOf v Is Boolean Then Return If(v, trueValue, 0L)
        If TypeOf v Is Date Then Return FormatDate(v)
        If TypeOf v Is Single OrElse TypeOf v Is Double OrElse TypeOf v Is Decimal Then Return CDbl(v)
        If TypeOf v Is Byte OrElse TypeOf v Is Short OrElse TypeOf v Is Integer OrElse TypeOf v Is Long Then Return CLng(v)
        If TypeOf v Is Byte() Then Return v
        Return CStr(v)
    End Function

    ' A stored value as ADO hands it out for a column of type decl.
    Public Function ToNet(ByVal raw As Object, ByVal decl As String) As Object
        If raw Is Nothing OrElse TypeOf raw Is DBNull Then Return DBNull.Value
        If TypeOf raw Is Date Then raw = FormatDate(raw)
        Dim numeric = TypeOf raw Is Long OrElse TypeOf raw Is Double OrElse TypeOf raw Is Integer OrElse TypeOf raw Is Decimal OrElse TypeOf raw Is Boolean
        Try
            Select Case TypeCategory(decl)
                Case "string"
                    Return CStr(raw)
                Case "bool"
                    If numeric Then Return CDbl(raw) <> 0
                    Return CBool(raw)
                Case "date"
                    Dim d As Date
                    If ParseDate(raw, d) Then Return d
                    If numeric Then Return Date.FromOADate(CDbl(raw))
                    Return raw
                Case "single"
                    If numeric Then Return CSng(raw)
                Case "double"
                    If numeric Then Return CDbl(raw)
                Case "decimal"
                    If numeric Then Return CDec(raw)
                Case "int32"
                    If numeric Then Return CInt(raw)
                Case "int16"
                    If numeric Then Return CShort(raw)
                Case "byte"
                    If numeric Then Return CByte(raw)
                Case "int64"
                    If numeric Then Return CLng(raw)
                Case Else
                    If TypeOf raw Is Long AndAlso CLng(raw) >= Integer.MinValue AndAlso CLng(raw) <= Integer.MaxValue Then Return CInt(raw)
                    If TypeOf raw Is String AndAlso DatePattern.IsMatch(raw) Then
                        Return DateTime.ParseExact(raw, DateFormat, CultureInfo.InvariantCulture)
                    End If
            End Select
        Catch ex As InvalidCastException
        Catch ex As OverflowException
        End Try
        Return raw
    End Function

    '--------------------------------------------------------------------------------------------
    ' Functions of the dialects, registered with SQLite
    '--------------------------------------------------------------------------------------------
    Private registered As Boolean

    Public Sub RegisterFunctions()
        If registered Then Return
        registered = True
        For Each t In {GetType(FnDateValue), GetType(FnVal), GetType(FnCDbl), GetType(FnCDate), GetType(FnConvert),
                       GetType(FnDateAdd), GetType(FnIsNull), GetType(FnFirst), GetType(FnPlus), GetType(FnConcat)}
            SqliteFunction.RegisterFunction(t)
        Next
    End Sub

    Friend Function SqlDate(ByVal v As Object, ByRef d As Date) As Boolean
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
        If TypeOf v Is String Then Return ParseDate(v, d)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then
            d = Date.FromOADate(CDbl(v))
            Return True
        End If
        Return False
    End Function
End Module

' Access DateValue(text): the date part.
<SqliteFunction(Name:="datevalue", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnDateValue
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Date
        ' Text that reads as no date gives Null in this stub, unlike Access DateValue, which fails
        ' with a type mismatch.
        If Not SqlDate(args(0), d) Then Return DBNull.Value
        Return FormatDate(d.Date)
    End Function
End Class

' Access CDate(x).
<SqliteFunction(Name:="cdate", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCDate
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Date
        ' Unreadable text gives Null here, unlike Access CDate, which raises a type mismatch. A
        ' number is read as an OLE Automation date, as in Access.
        If Not SqlDate(args(0), d) Then Return DBNull.Value
        Return FormatDate(d)
    End Function
End Class

' Access Val(x): the leading number of a text, 0 if none; a number keeps its value.
<SqliteFunction(Name:="val", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnVal
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        ' Only text is read for a leading number here. A number, a boolean or a date text stored
        ' as text gives its plain numeric value or the text's leading digits. For example,
        ' '2020-01-05 00:00:00' gives 2020.
        If Not TypeOf args(0) Is String Then Return Convert.ToDouble(args(0), CultureInfo.InvariantCulture)
        Return Conversion.Val(CStr(args(0)))
    End Function
End Class

' Access CDbl(x).
<SqliteFunction(Name:="cdbl", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCDbl
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        ' Text that is no number gives Null in this stub, unlike Access CDbl, which raises a type
        ' mismatch. For example, cdbl('abc') is Null here.
        Try
            Return CDbl(args(0))
        Catch ex As InvalidCastException
            Return DBNull.Value
        End Try
    End Function
End Class

' SQL Server CONVERT(DATETIME, text, 104): style 104 is dd.mm.yyyy.
<SqliteFunction(Name:="convert", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FnConvert
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(1) Is DBNull Then Return DBNull.Value
        ' Only DATETIME is converted in this stub. CONVERT(INT, '5') hands back the text '5'
        ' unchanged, unlike SQL Server, which returns the integer 5.
        If Not CStr(args(0)).Equals("datetime", StringComparison.OrdinalIgnoreCase) Then Return args(1)
        Dim d As Date
        If TypeOf args(1) Is String AndAlso CStr(args(2)) = "104" AndAlso
           DateTime.TryParseExact(CStr(args(1)).Trim, {"d.M.yyyy", "d.M.yyyy H:mm:ss", "d.M.yyyy H:mm"},
                                  CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            Return FormatDate(d)
        End If
        ' The style argument counts only when it is 104. For any other style, the text is read by
        ' the program's culture, then German, then invariant rules, not by the style number as SQL
        ' Server does. For example, style 101 with '03/04/2020' is read in whatever order the
        ' current culture uses.
        If Not SqlDate(args(1), d) Then Return DBNull.Value
        Return FormatDate(d)
    End Function
End Class

' DATEADD('d', n, date) (Access) and DATEADD(day, n, date) (SQL Server).
<SqliteFunction(Name:="dateadd", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FnDateAdd
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Date
        If TypeOf args(1) Is DBNull OrElse Not SqlDate(args(2), d) Then Return DBNull.Value
        ' Only day intervals are handled here. Any other interval, such as month, year, 'm' or
        ' 'yyyy', gives Null, unlike Access and SQL Server, which both add months, years, hours
        ' and other units.
        Select Case CStr(args(0)).ToLowerInvariant
            Case "d", "dd", "day"
                Return FormatDate(d.AddDays(CDbl(args(1))))
        End Select
        Return DBNull.Value
    End Function
End Class

' ISNULL(x) (Access: True if x is Null) and ISNULL(x, y) (SQL Server: y if x is NULL).
<SqliteFunction(Name:="jisnull", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class FnIsNull
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If args.Length = 1 Then Return If(TypeOf args(0) Is DBNull, -1L, 0L)
        Return If(TypeOf args(0) Is DBNull, args(1), args(0))
    End Function
End Class

' Access FIRST(x): the value of the first row of the group.
<SqliteFunction(Name:="jfirst", Arguments:=1, FuncType:=FunctionType.Aggregate)>
Friend Class FnFirst
    Inherits SqliteFunction
    Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
        If stepNumber = 1 Then contextData = args(0)
    End Sub
    Public Overrides Function Final(ByVal contextData As Object) As Object
        Return If(contextData, DBNull.Value)
    End Function
End Class

' a + b: numbers are added, texts joined, a date text plus a number moves by days; Null stays Null.
<SqliteFunction(Name:="jplus", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FnPlus
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim a = args(0), b = args(1)
        If TypeOf a Is DBNull OrElse TypeOf b Is DBNull Then Return DBNull.Value
        Dim an = Not TypeOf a Is String, bn = Not TypeOf b Is String
        If an AndAlso bn Then
            If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
            Return CDbl(a) + CDbl(b)
        End If
        If an <> bn Then
            Dim s = CStr(If(an, b, a))
            Dim num = If(an, a, b)
            Dim d As Date
            If DateTime.TryParseExact(s, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                Return FormatDate(d.AddDays(CDbl(num)))
            End If
            Dim x As Double
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, x) Then Return x + CDbl(num)
        End If
        ' Two texts are joined, as in Access and SQL Server. A number with a text that is neither
        ' a date in DateFormat nor a number is also joined here. For example, 'a' + 1 gives 'a1',
        ' where SQL Server fails to convert the text and raises an error.
        Return CStr(a) & CStr(b)
    End Function
End Class

' Access a & b: the texts joined, Null taken as "".
<SqliteFunction(Name:="jconcat", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FnConcat
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return If(TypeOf args(0) Is DBNull, "", CStr(args(0))) & If(TypeOf args(1) Is DBNull, "", CStr(args(1)))
    End Function
End Class
