' Stand-in for Microsoft SQL Server for CynoTia's tests and local runs: a TDS listener that runs each
' statement on SQLite.
' This file: one SQLite connection per client connection, on the file of the current catalog
' (<data>/<catalog>.db); the T-SQL functions CynoTia uses, the procedure _spDTVrniRecords and the
' function _fnVrniZalogoSifre; running statements and turning SQLite values into SQL Server column types.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class Param
    Public Name As String
    Public Value As Object
    Public Sub New(name As String, value As Object)
        Me.Name = name
        Me.Value = value
    End Sub
End Class

Public Class Backend
    Implements ISchema, IDisposable

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private _c As SqliteConnection
    Public Catalog As String
    Private ReadOnly _tables As New Dictionary(Of String, TableInfo)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _attached As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _translator As Translator
    Public Tag As String = ""          ' for the log: the connection number
    Public LastError As String          ' the last error, for --load

    Public Sub New(catalog As String)
        _translator = New Translator(Me)
        Open(catalog)
    End Sub

    ''' <summary>The SQLite file of a catalog: an existing file whose name matches in any case, else &lt;catalog&gt;.db in lower case.</summary>
    Public Shared Function CatalogPath(catalog As String) As String
        Dim safe = Regex.Replace(catalog.Trim(), "[^\w.-]", "_")
        For Each f In Directory.GetFiles(Program.Opt.DataDir, "*.db")
            If String.Equals(Path.GetFileNameWithoutExtension(f), safe, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Path.Combine(Program.Opt.DataDir, safe.ToLowerInvariant() & ".db")
    End Function

    ''' <summary>Opens (or switches to) a catalog; a missing file is created.</summary>
    Public Sub Open(catalogName As String)
        If _c IsNot Nothing Then _c.Dispose()
        _tables.Clear()
        _attached.Clear()
        _schemaVersion = -1
        Catalog = catalogName
        _c = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = CatalogPath(catalogName), .Pooling = False}.ToString())
        _c.Open()
        RegisterFunctions()
        Exec("PRAGMA journal_mode=WAL; PRAGMA busy_timeout=5000;")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _c IsNot Nothing Then _c.Dispose()
        _c = Nothing
    End Sub

    Private Sub Exec(sql As String)
        Using cmd = _c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>IMMEDIATE: the write lock is taken at once, so a transaction does not fail later on a busy file.</summary>
    Public Sub Begin()
        Exec("BEGIN IMMEDIATE")
    End Sub
    Public Sub Commit()
        Exec("COMMIT")
    End Sub
    Public Sub Rollback()
        Try
            Exec("ROLLBACK")
        Catch e As SqliteException ' SQLite may already have ended it
        End Try
    End Sub

    ' ---- ISchema ----------------------------------------------------------------------------------

    Public Function Table(name As String) As TableInfo Implements ISchema.Table
        Dim ti As TableInfo = Nothing
        If _tables.TryGetValue(name, ti) Then Return ti
        Using cmd = _c.CreateCommand()
            cmd.CommandText = "SELECT name, type, pk FROM pragma_table_info($t)"
            cmd.Parameters.AddWithValue("$t", name)
            Dim pks As New List(Of String)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    If ti Is Nothing Then ti = New TableInfo()
                    Dim decl = Regex.Replace(r.GetString(1).ToUpperInvariant(), "\s*\(.*$", "").Trim("["c, "]"c, """"c, " "c)
                    ti.Names.Add(r.GetString(0))
                    ti.Types(r.GetString(0)) = decl
                    If r.GetInt64(2) > 0 Then pks.Add(r.GetString(0))
                End While
            End Using
            If pks.Count = 1 AndAlso ti.Types(pks(0)) = "INTEGER" Then ti.Identity = pks(0)
        End Using
        _tables(name) = ti
        Return ti
    End Function

    Private _schemaVersion As Long = -1

    ''' <summary>Another connection may have created or dropped a table since the last request.</summary>
    Private Sub ForgetTablesIfSchemaChanged()
        Using cmd = _c.CreateCommand()
            cmd.CommandText = "PRAGMA schema_version"
            Dim v = CLng(cmd.ExecuteScalar())
            If v <> _schemaVersion Then _tables.Clear()
            _schemaVersion = v
        End Using
    End Sub

    Public Function AttachCatalog(catalogName As String) As String Implements ISchema.AttachCatalog
        If String.Equals(catalogName, Catalog, StringComparison.OrdinalIgnoreCase) Then Return ""
        Dim schemaName As String = Nothing
        If _attached.TryGetValue(catalogName, schemaName) Then Return schemaName
        schemaName = "cat_" & Regex.Replace(catalogName, "[^\w]", "_")
        Using cmd = _c.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE $f AS """ & schemaName & """"
            cmd.Parameters.AddWithValue("$f", CatalogPath(catalogName))
            cmd.ExecuteNonQuery()
        End Using
        _attached(catalogName) = schemaName
        Return schemaName
    End Function

    ' ---- T-SQL functions ------------------------------------------------------------------------

    Private Shared Function IsNull(o As Object) As Boolean
        Return o Is Nothing OrElse TypeOf o Is DBNull
    End Function

    Public Shared Function ToDate(o As Object, Optional style As Integer = 0) As DateTime
        If TypeOf o Is DateTime Then Return CDate(o)
        Dim d As DateTime
        If TypeOf o Is String AndAlso Dates.TryParse(CStr(o), style, d) Then Return d
        Throw New TsqlException(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    Private Shared ReadOnly LikeCache As New ConcurrentDictionary(Of String, Regex)

    ''' <summary>T-SQL LIKE: % _ [abc] [a-c] [^a], case-insensitive (also for č, š, ž).</summary>
    Private Shared Function TsqlLike(pattern As String, value As String, escape As String) As Object
        If pattern Is Nothing OrElse value Is Nothing Then Return Nothing
        Dim rx = LikeCache.GetOrAdd(pattern & ChrW(0) & escape, Function(k)
            Dim sb As New System.Text.StringBuilder("^")
            Dim i = 0
            While i < pattern.Length
                Dim c = pattern(i)
                If escape <> "" AndAlso c = escape(0) AndAlso i + 1 < pattern.Length Then
                    i += 1
                    sb.Append(Regex.Escape(pattern(i).ToString()))
                ElseIf c = "%"c Then
                    sb.Append(".*")
                ElseIf c = "_"c Then
                    sb.Append(".")
                ElseIf c = "["c AndAlso pattern.IndexOf("]"c, i + 1) > i + 1 Then
                    Dim e = pattern.IndexOf("]"c, i + 1)
                    Dim body = pattern.Substring(i + 1, e - i - 1)
                    Dim neg = body.StartsWith("^")
                    If neg Then body = body.Substring(1)
                    sb.Append("[").Append(If(neg, "^", "")).Append(body.Replace("\", "\\").Replace("[", "\[")).Append("]")
                    i = e
                Else
                    sb.Append(Regex.Escape(c.ToString()))
                End If
                i += 1
            End While
            ' Matching always ignores case and is culture-invariant, whatever the collation of the
            ' column. In SQL Server, LIKE follows the collation, so a case-sensitive column would
            ' not match 'ABC' against 'abc'.
            Return New Regex(sb.Append("$").ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
        End Function)
        Return rx.IsMatch(value)
    End Function

    Private Sub RegisterFunctions()
        ' SQL Server compares case-insensitively and ignores trailing spaces; SQLite's NOCASE knows only A-Z.
        _c.CreateCollation("NOCASE", Function(a As String, b As String) String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), StringComparison.OrdinalIgnoreCase))
        _c.CreateFunction(Of String, String, Object)("like", Function(p, v) TsqlLike(p, v, ""), True)
        _c.CreateFunction(Of String, String, String, Object)("like", Function(p, v, e) TsqlLike(p, v, If(e, "")), True)
        ' GETDATE gives the current local time as text made by Dates.Format, unlike SQL Server,
        ' where it returns a datetime value. The column type is worked out later from the values;
        ' a column of such strings is typed datetime only when Infer finds that every value has
        ' the ISO shape.
        _c.CreateFunction(Of String)("GETDATE", Function() Dates.Format(DateTime.Now), False)
        For Each nm In {"UPPER", "UCASE"}
            _c.CreateFunction(Of String, String)(nm, Function(s) s?.ToUpperInvariant(), True)
        Next
        For Each nm In {"LOWER", "LCASE"}
            _c.CreateFunction(Of String, String)(nm, Function(s) s?.ToLowerInvariant(), True)
        Next
        _c.CreateFunction(Of String, Object)("LEN", Function(s) If(s Is Nothing, Nothing, CObj(CLng(s.TrimEnd(" "c).Length))), True)
        ' A negative length gives an empty string here. SQL Server's LEFT and RIGHT raise an
        ' invalid-length error for a negative length instead. For example, TSQL_LEFT('abc', -1)
        ' clamps n to 0 and returns "".
        _c.CreateFunction(Of String, Long, String)("TSQL_LEFT", Function(s, n) If(s Is Nothing, Nothing, s.Substring(0, CInt(Math.Max(0, Math.Min(n, s.Length))))), True)
        _c.CreateFunction(Of String, Long, String)("TSQL_RIGHT", Function(s, n) If(s Is Nothing, Nothing, s.Substring(CInt(Math.Max(0, s.Length - Math.Max(0, n))))), True)
        _c.CreateFunction(Of Object, Object)("YEAR", Function(v) If(IsNull(v), Nothing, CObj(CLng(ToDate(v).Year))), True)
        _c.CreateFunction(Of Object, Object)("MONTH", Function(v) If(IsNull(v), Nothing, CObj(CLng(ToDate(v).Month))), True)
        _c.CreateFunction(Of Object, Object)("DAY", Function(v) If(IsNull(v), Nothing, CObj(CLng(ToDate(v).Day))), True)
        ' CONVERT(datetime, x[, style]) / CAST(x AS datetime)
        _c.CreateFunction(Of Object, Object, Object)("TSQL_DATETIME", Function(v, style) If(IsNull(v), Nothing, CObj(Dates.Format(ToDate(v, If(IsNull(style), 0, CInt(style)))))), True)
        ' CONVERT(varchar[(n)], x[, style]) / CAST(x AS varchar[(n)])
        _c.CreateFunction(Of Object, Object, Object, Object)("TSQL_VARCHAR", Function(v, style, size) ToVarchar(v, style, size), True)
        ' dbo._fnVrniZalogoSifre(sifra, tipSklad, datum, nerazrac, sklOd, sklDo)
        _c.CreateFunction(Of Object, Object, Object, Object, Object, Object, Object)("_fnVrniZalogoSifre",
            Function(sifra, tipSklad, datum, nerazrac, sklOd, sklDo) ZalogaSifre(sifra), False)
    End Sub

    Private Shared Function ToVarchar(v As Object, style As Object, size As Object) As Object
        If IsNull(v) Then Return Nothing
        Dim s As String
        Dim d As DateTime
        If Not IsNull(style) AndAlso TypeOf v Is String AndAlso Dates.TryParse(CStr(v), 0, d) Then
            s = Dates.ToText(d, CInt(style))
        ElseIf TypeOf v Is Double Then
            ' A float is written at its full round-trip precision, for example "1234567.5". SQL
            ' Server's CONVERT(varchar, float) with style 0 gives at most six significant digits,
            ' so that value would come back as something like 1.23457e+006.
            s = CDbl(v).ToString(Inv)
        ElseIf TypeOf v Is Byte() Then
            s = System.Text.Encoding.UTF8.GetString(CType(v, Byte()))
        Else
            s = Convert.ToString(v, Inv)
        End If
        ' With no length given, the text is returned whole. SQL Server treats varchar without a
        ' length in CAST or CONVERT as varchar(30), so its output would stop at 30 characters.
        If Not IsNull(size) AndAlso s.Length > CLng(size) Then s = s.Substring(0, CInt(size))
        Return s
    End Function

    ''' <summary>
    ''' The stock of an article, as dbo._fnVrniZalogoSifre gives it to SplosnaRTF.Preverjanje.vb (NALOG form): the
    ''' sum of BLAGOLOC.ZALOGACELA over the rows whose SIFRABLAGAL is the article code. BLAGOLOC is where
    ''' the program itself reads an article's stock (SELECT SUM(ZALOGACELA) FROM BLAGOloc WHERE
    ''' SIFRABLAGAL=...). The warehouse type, date, NERAZRAC flag and warehouse range arguments are
    ''' accepted and not used. 0 when BLAGOLOC or those columns are missing, or no row matches.
    ''' </summary>
    Private Function ZalogaSifre(sifra As Object) As Object
        Dim ti = Table("BLAGOLOC")
        If ti Is Nothing OrElse Not ti.Types.ContainsKey("SIFRABLAGAL") OrElse Not ti.Types.ContainsKey("ZALOGACELA") Then Return 0.0
        Using cmd = _c.CreateCommand()
            cmd.CommandText = "SELECT TOTAL(ZALOGACELA) FROM BLAGOLOC WHERE SIFRABLAGAL = $s"
            cmd.Parameters.AddWithValue("$s", If(IsNull(sifra), DBNull.Value, sifra))
            Return Convert.ToDouble(cmd.ExecuteScalar(), Inv)
        End Using
    End Function

    ' ---- procedures -------------------------------------------------------------------------------

    Private Shared Function ProcName(name As String) As String
        Dim n = name.Replace("[", "").Replace("]", "").Trim()
        If n.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase) Then n = n.Substring(4)
        Return n.ToLowerInvariant()
    End Function

    Public Shared Function IsProcedure(name As String) As Boolean
        Return ProcName(name) = "_spdtvrnirecords"
    End Function

    ''' <summary>
    ''' _spDTVrniRecords @sSQL: runs the SQL text it is given and returns its rows. Any other name: error 2812.
    ''' Returns False after an error (already written).
    ''' </summary>
    Public Function RunProcedure(name As String, args As List(Of Param), w As TokenWriter, doneTok As Byte, lastMore As UShort, s As Session) As Boolean
        If Not IsProcedure(name) Then
            Return Fail(w, 2812, "Could not find stored procedure '" & name & "'.", doneTok, lastMore)
        End If
        Dim sql = args.FirstOrDefault(Function(a) a.Name IsNot Nothing AndAlso a.Name.TrimStart("@"c).Equals("sSQL", StringComparison.OrdinalIgnoreCase))
        If sql Is Nothing Then sql = args.FirstOrDefault(Function(a) String.IsNullOrEmpty(a.Name))
        If sql Is Nothing OrElse IsNull(sql.Value) Then
            Return Fail(w, 201, "Procedure or function '_spDTVrniRecords' expects parameter '@sSQL', which was not supplied.", doneTok, lastMore)
        End If
        Return Execute(CStr(sql.Value), Nothing, w, doneTok, lastMore, s)
    End Function

    ' ---- running a batch ----------------------------------------------------------------------------

    ''' <summary>
    ''' Runs a T-SQL batch and writes its tokens. doneTok is DONE (batch) or DONEINPROC (RPC); lastMore is
    ''' the MORE bit of the last DONE. Stops at the first error and returns False.
    ''' </summary>
    Public Function Execute(tsql As String, prms As List(Of Param), w As TokenWriter, doneTok As Byte, lastMore As UShort, s As Session) As Boolean
        ForgetTablesIfSchemaChanged()
        Dim stmts = Translator.Split(tsql)
        If stmts.Count = 0 Then
            If doneTok = TokDone Then w.Done(TokDone, lastMore, 0, 0)
            Return True
        End If
        For i = 0 To stmts.Count - 1
            Dim st = stmts(i)
            Dim more = If(i < stmts.Count - 1, DoneMore, lastMore)
            Program.Log(Tag & Catalog & " T-SQL: " & st.Original)
            Try
                If Not ExecuteOne(st, prms, w, doneTok, more, s) Then Return False
            Catch e As SqliteException
                Dim m = MapError(e)
                Return Fail(w, m.Item1, m.Item2, doneTok, lastMore)
            Catch e As TsqlException
                Return Fail(w, e.Number, e.Message, doneTok, lastMore)
            Catch e As Exception When TypeOf e Is FormatException OrElse TypeOf e Is InvalidCastException OrElse TypeOf e Is OverflowException
                Return Fail(w, 245, e.Message, doneTok, lastMore)
            End Try
        Next
        Return True
    End Function

    Private Function Fail(w As TokenWriter, number As Integer, msg As String, doneTok As Byte, lastMore As UShort) As Boolean
        LastError = number & ": " & msg
        Program.Log(Tag & Catalog & " error " & LastError)
        w.Message(TokError, number, 1, 16, msg)
        w.Done(doneTok, DoneError Or lastMore, 0, 0)
        Return False
    End Function

    ''' <summary>SQLite errors get the SQL Server numbers client code tests for.</summary>
    Private Shared Function MapError(e As SqliteException) As (Integer, String)
        Dim m = Regex.Match(e.Message, "'(.*)'", RegexOptions.Singleline)
        Dim inner = If(m.Success, m.Groups(1).Value, e.Message)
        Dim rest = If(inner.Contains(":"), inner.Substring(inner.IndexOf(":"c) + 1).Trim(), inner)
        If inner.StartsWith("no such table") Then Return (208, "Invalid object name '" & rest & "'.")
        If inner.StartsWith("no such column") Then Return (207, "Invalid column name '" & rest & "'.")
        If inner.StartsWith("no such function") Then Return (195, "'" & rest & "' is not a recognized built-in function name.")
        If inner.Contains("syntax error") Then Return (102, "Incorrect syntax (" & inner & ").")
        If e.SqliteExtendedErrorCode = 1555 OrElse e.SqliteExtendedErrorCode = 2067 Then Return (2627, "Violation of PRIMARY KEY or UNIQUE constraint (" & inner & "). Cannot insert duplicate key.")
        If e.SqliteExtendedErrorCode = 1299 Then Return (515, "Cannot insert the value NULL (" & inner & ").")
        If e.SqliteExtendedErrorCode = 787 Then Return (547, "The statement conflicted with a FOREIGN KEY constraint (" & inner & ").")
        If inner.Contains("already exists") Then Return (2714, "There is already an object named '" & Regex.Replace(inner, "^table\s+|\s+already exists$", "").Trim(""""c, "["c, "]"c) & "' in the database.")
        If e.SqliteErrorCode = 5 OrElse e.SqliteErrorCode = 6 Then Return (1222, "Lock request time out period exceeded (the SQLite file is busy).")
        Return (50000, "SQLite: " & inner)
    End Function

    Private Shared ReadOnly DmlVerbs As New HashSet(Of String) From {"INSERT", "UPDATE", "DELETE"}

    Private Function ExecuteOne(st As Stmt, prms As List(Of Param), w As TokenWriter, doneTok As Byte, more As UShort, s As Session) As Boolean
        Dim words = st.Toks.Where(Function(t) t.K = TK.Ident).Take(2).Select(Function(t) t.T.ToUpperInvariant()).ToArray()
        Dim w2 = If(words.Length > 1, words(1), "")
        Select Case st.Verb
            Case "SET" ' SET NOCOUNT / ANSI_* / DATEFORMAT / IDENTITY_INSERT ...: accepted, ignored
                ' SET NOCOUNT is ignored too. Later INSERT, UPDATE, DELETE and SELECT statements
                ' still send DONE tokens with the count bit and the row count, where SQL Server
                ' under NOCOUNT ON leaves the count out.
                w.Done(doneTok, more, 0, 0)
                Return True
            Case "BEGIN"
                If w2 = "TRAN" OrElse w2 = "TRANSACTION" Then
                    If s IsNot Nothing Then s.BeginTran(w)
                    w.Done(doneTok, more, 0, 0)
                    Return True
                End If
            Case "COMMIT", "ROLLBACK"
                If s IsNot Nothing Then s.EndTran(w, st.Verb = "COMMIT")
                w.Done(doneTok, more, 0, 0)
                Return True
            Case "USE"
                Dim nm = st.Toks.Where(Function(t) t.IsName).Skip(1).FirstOrDefault()
                If nm Is Nothing Then Throw New TsqlException(102, "Incorrect syntax near 'USE'.")
                If s IsNot Nothing Then s.UseDatabase(nm.Name, w)
                w.Done(doneTok, more, 0, 0)
                Return True
        End Select

        _translator.Rewrite(st)
        If st.Sql <> st.Original Then Program.Log(Tag & Catalog & " SQLite: " & st.Sql)
        Dim sig = st.Toks.Where(Function(t) Not t.Blank).ToList()
        If st.Verb = "EXEC" OrElse st.Verb = "EXECUTE" Then
            Return RunProcedure(ProcNameAt(sig, 1), ExecArgs(sig, prms), w, doneTok, more, s)
        End If
        If sig.Count = 1 AndAlso sig(0).IsName AndAlso IsProcedure(sig(0).Name) Then
            ' a batch that is only a procedure name, e.g. sp_executesql N'_spDTVrniRecords' with @sSQL
            Return RunProcedure(sig(0).Name, If(prms, New List(Of Param)), w, doneTok, more, s)
        End If
        If st.IntoTable IsNot Nothing Then
            SelectInto(st, prms, w, doneTok, more)
            Return True
        End If

        Using cmd = _c.CreateCommand()
            cmd.CommandText = st.Sql
            cmd.CommandTimeout = 10 ' how long to wait for the single writer; fail before SqlClient's 30 s
            Bind(cmd, st, prms)
            Using r = cmd.ExecuteReader()
                If r.FieldCount = 0 Then
                    If DmlVerbs.Contains(st.Verb) Then
                        w.Done(doneTok, more Or DoneCount, If(st.Verb = "INSERT", &HC3, If(st.Verb = "DELETE", &HC4, &HC5)), r.RecordsAffected)
                    Else
                        w.Done(doneTok, more, 0, 0)
                    End If
                    If st.Verb = "CREATE" OrElse st.Verb = "DROP" OrElse st.Verb = "ALTER" Then _tables.Clear()
                    Return True
                End If
                Dim rowCount = WriteResult(r, st, w)
                w.Done(doneTok, more Or DoneCount, &HC1, rowCount)
            End Using
        End Using
        Return True
    End Function

    Private Shared Function ProcNameAt(sig As List(Of Tok), i As Integer) As String
        Dim name = ""
        While i < sig.Count AndAlso (sig(i).IsName OrElse sig(i).IsP("."))
            name &= sig(i).T
            i += 1
        End While
        Return name
    End Function

    ''' <summary>EXEC proc 'text' | @sSQL = 'text' | @param: the arguments.</summary>
    Private Shared Function ExecArgs(sig As List(Of Tok), prms As List(Of Param)) As List(Of Param)
        Dim res As New List(Of Param)
        Dim i = 1
        While i < sig.Count AndAlso (sig(i).IsName OrElse sig(i).IsP("."))
            i += 1
        End While
        While i < sig.Count
            Dim name As String = Nothing
            If sig(i).K = TK.Var AndAlso i + 1 < sig.Count AndAlso sig(i + 1).IsP("=") Then
                name = sig(i).T
                i += 2
            End If
            If i >= sig.Count Then Exit While
            Dim t = sig(i)
            Dim v As Object = DBNull.Value
            If t.K = TK.Str Then
                v = t.T.Substring(1, t.T.Length - 2).Replace("''", "'")
            ElseIf t.K = TK.Num Then
                v = Val(t.T)
            ElseIf t.K = TK.Var AndAlso prms IsNot Nothing Then
                Dim p = prms.FirstOrDefault(Function(x) x.Name.Equals(t.T, StringComparison.OrdinalIgnoreCase))
                If p IsNot Nothing Then v = p.Value
            End If
            res.Add(New Param(name, v))
            i += 1
            If i < sig.Count AndAlso sig(i).IsP(",") Then i += 1
        End While
        Return res
    End Function

    Private Shared Sub Bind(cmd As SqliteCommand, st As Stmt, prms As List(Of Param))
        If prms Is Nothing Then Return
        For Each p In prms
            If p.Name IsNot Nothing AndAlso st.Toks.Any(Function(t) t.K = TK.Var AndAlso t.T.Equals(p.Name, StringComparison.OrdinalIgnoreCase)) Then
                cmd.Parameters.AddWithValue(p.Name, ToSqlite(p.Value))
            End If
        Next
    End Sub

    Private Shared Function ToSqlite(v As Object) As Object
        If IsNull(v) Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return Dates.Format(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then Return CDbl(v) ' SQLite has no decimal type
        Return v
    End Function

    ''' <summary>
    ''' SELECT ... INTO t FROM ...: t gets the declared types of the selected columns (so dates and bits stay
    ''' what they were), then the rows.
    ''' </summary>
    Private Sub SelectInto(st As Stmt, prms As List(Of Param), w As TokenWriter, doneTok As Byte, more As UShort)
        If Table(st.IntoTable) IsNot Nothing Then Throw New TsqlException(2714, "There is already an object named '" & st.IntoTable & "' in the database.")
        Dim cols As New List(Of String)
        Using cmd = _c.CreateCommand()
            cmd.CommandText = st.Sql
            Bind(cmd, st, prms)
            Using r = cmd.ExecuteReader()
                For i = 0 To r.FieldCount - 1
                    Dim decl = r.GetDataTypeName(i).ToUpperInvariant()
                    If decl = "BLOB" Then decl = ""
                    If decl.Contains("CHAR") OrElse decl.Contains("TEXT") Then decl &= " COLLATE NOCASE"
                    cols.Add("""" & r.GetName(i).Replace("""", """""") & """ " & decl)
                Next
            End Using
        End Using
        Dim target = """" & st.IntoTable.Replace("""", """""") & """"
        Exec("CREATE TABLE " & target & " (" & String.Join(", ", cols) & ")")
        _tables.Clear()
        Using cmd = _c.CreateCommand()
            cmd.CommandText = "INSERT INTO " & target & " " & st.Sql
            cmd.CommandTimeout = 10
            Bind(cmd, st, prms)
            Dim n = cmd.ExecuteNonQuery()
            w.Done(doneTok, more Or DoneCount, &HC3, n)
        End Using
    End Sub

    ' ---- result sets ----------------------------------------------------------------------------

    ''' <summary>COLMETADATA and the rows; returns the row count.</summary>
    Private Function WriteResult(r As SqliteDataReader, st As Stmt, w As TokenWriter) As Long
        Dim n = r.FieldCount
        Dim declared(n - 1) As String
        For i = 0 To n - 1
            declared(i) = r.GetDataTypeName(i).ToUpperInvariant()
        Next
        Dim rows As New List(Of Object())
        While r.Read()
            Dim row(n - 1) As Object
            r.GetValues(row)
            rows.Add(row)
        End While
        Dim cols As New List(Of Col)
        For i = 0 To n - 1
            cols.Add(MapColumn(ColumnName(r.GetName(i), st), declared(i), rows, i))
        Next
        w.ColMetadata(cols)
        For Each row In rows
            w.Row(cols, row)
        Next
        Return rows.Count
    End Function

    ''' <summary>SQL Server gives an expression without an alias no name (DataTable then says Column1).</summary>
    Private Shared Function ColumnName(name As String, st As Stmt) As String
        If Regex.IsMatch(name, "^[\w$#@]+$") Then Return name
        If st.Toks.Any(Function(t) (t.IsName OrElse t.K = TK.Str) AndAlso t.Name.Trim("'"c) = name) Then Return name
        Return ""
    End Function

    ''' <summary>
    ''' The column type: from the declared type of a table column, else (expressions, and SQLite's own
    ''' INTEGER/REAL/TEXT) from the values present. Converts the values in place.
    ''' </summary>
    Private Shared Function MapColumn(name As String, decl As String, rows As List(Of Object()), i As Integer) As Col
        Dim col As New Col With {.Name = name}
        decl = decl.Trim("["c, "]"c, """"c)
        Dim k As Kind? = Nothing
        Select Case decl
            Case "BIGINT" : k = Kind.BigInt
            Case "INT" : k = Kind.Int
            Case "SMALLINT" : k = Kind.SmallInt
            Case "TINYINT" : k = Kind.TinyInt
            Case "BIT", "BOOLEAN" : k = Kind.Bit
            Case "FLOAT", "DOUBLE" : k = Kind.Float
            ' A declared DATE column is sent as datetime, with a time part. SQL Server would
            ' describe it as the date type.
            Case "DATETIME", "DATETIME2", "SMALLDATETIME", "DATE" : k = Kind.DateTime
            Case "MONEY", "SMALLMONEY" : k = Kind.Money
            Case "DECIMAL", "NUMERIC" : k = Kind.Decimal
            Case "BINARY", "VARBINARY", "IMAGE", "TIMESTAMP", "ROWVERSION" : k = Kind.VarBinaryMax
            ' UNIQUEIDENTIFIER and XML columns reach the client as nvarchar text. SQL Server sends
            ' them with their own types, and a uniqueidentifier would read back as a Guid, not a
            ' string.
            Case "NTEXT", "XML", "UNIQUEIDENTIFIER" : k = Kind.NVarChar
            Case Else
                If decl.Contains("CHAR") Then k = Kind.NVarChar
        End Select
        If k Is Nothing Then k = Infer(decl, rows, i) ' INTEGER, REAL, TEXT, BLOB, none
        col.Kind = k.Value
        Dim snapshot = rows.Select(Function(r) r(i)).ToArray()
        Try
            ConvertAll(col, rows, i)
        Catch e As Exception When TypeOf e Is OverflowException AndAlso (col.Kind = Kind.TinyInt OrElse col.Kind = Kind.SmallInt OrElse col.Kind = Kind.Int)
            col.Kind = Kind.BigInt ' a declared INT holding a 64-bit value
            Restore(rows, i, snapshot)
            ConvertAll(col, rows, i)
        Catch e As Exception When TypeOf e Is FormatException OrElse TypeOf e Is InvalidCastException OrElse TypeOf e Is OverflowException OrElse TypeOf e Is TsqlException
            col.Kind = Kind.NVarChar ' a value that does not fit the declared type (SQLite does not enforce types)
            Restore(rows, i, snapshot)
            ConvertAll(col, rows, i)
        End Try
        Return col
    End Function

    Private Shared Sub Restore(rows As List(Of Object()), i As Integer, snapshot As Object())
        For r = 0 To rows.Count - 1
            rows(r)(i) = snapshot(r)
        Next
    End Sub

    Private Shared ReadOnly IsoDate As New Regex("^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2}(\.\d{1,7})?)?)?$")

    Private Shared Function Infer(decl As String, rows As List(Of Object()), i As Integer) As Kind
        Dim anyLong = False, anyDouble = False, anyString = False, anyBlob = False, fitsInt = True, allDates = True
        For Each row In rows
            Dim v = row(i)
            If TypeOf v Is Long Then
                anyLong = True
                If CLng(v) < Integer.MinValue OrElse CLng(v) > Integer.MaxValue Then fitsInt = False
            ElseIf TypeOf v Is Double Then
                anyDouble = True
            ElseIf TypeOf v Is String Then
                anyString = True
                If Not IsoDate.IsMatch(CStr(v)) Then allDates = False
            ElseIf TypeOf v Is Byte() Then
                anyBlob = True
            End If
        Next
        ' A column of strings that all look like ISO dates, such as '2024-01-31', is typed
        ' datetime, even when it is a text expression. SQL Server would keep a varchar expression
        ' as text.
        If anyString Then Return If(Not anyLong AndAlso Not anyDouble AndAlso Not anyBlob AndAlso allDates, Kind.DateTime, Kind.NVarChar)
        If anyBlob Then Return If(anyLong OrElse anyDouble, Kind.NVarChar, Kind.VarBinaryMax)
        If anyDouble Then Return Kind.Float
        If anyLong Then Return If(fitsInt, Kind.Int, Kind.BigInt)
        If decl = "TEXT" OrElse decl = "BLOB" Then Return Kind.NVarChar
        If decl = "REAL" Then Return Kind.Float
        Return Kind.Int
    End Function

    Private Shared Sub ConvertAll(col As Col, rows As List(Of Object()), i As Integer)
        Dim maxChars = 0, maxScale = 0
        For Each row In rows
            Dim v = row(i)
            If IsNull(v) Then
                row(i) = Nothing
                Continue For
            End If
            Select Case col.Kind
                Case Kind.TinyInt, Kind.SmallInt, Kind.Int, Kind.BigInt
                    Dim l = If(TypeOf v Is Double, CLng(Math.Round(CDbl(v))), Convert.ToInt64(v, Inv))
                    Dim fits = col.Kind = Kind.BigInt OrElse
                        (col.Kind = Kind.TinyInt AndAlso l >= 0 AndAlso l <= 255) OrElse
                        (col.Kind = Kind.SmallInt AndAlso l >= Short.MinValue AndAlso l <= Short.MaxValue) OrElse
                        (col.Kind = Kind.Int AndAlso l >= Integer.MinValue AndAlso l <= Integer.MaxValue)
                    If Not fits Then Throw New OverflowException()
                    row(i) = l
                Case Kind.Bit
                    If TypeOf v Is String Then
                        Dim s = CStr(v).Trim()
                        ' Only "1", "-1" and "true" become True, and any other string is False.
                        ' SQL Server converts any non-zero numeric string, such as '2', to 1, and
                        ' raises an error for text that is neither a number nor TRUE/FALSE.
                        row(i) = s = "1" OrElse s = "-1" OrElse s.Equals("true", StringComparison.OrdinalIgnoreCase)
                    Else
                        row(i) = Convert.ToDouble(v, Inv) <> 0
                    End If
                Case Kind.Float
                    row(i) = Convert.ToDouble(v, Inv)
                Case Kind.DateTime
                    If Not TypeOf v Is String Then Throw New FormatException("not a date")
                    row(i) = ToDate(v)
                Case Kind.Money, Kind.Decimal
                    row(i) = Convert.ToDecimal(v, Inv)
                Case Kind.VarBinaryMax
                    row(i) = If(TypeOf v Is Byte(), v, System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, Inv)))
                Case Else
                    If TypeOf v Is Byte() Then
                        row(i) = Convert.ToHexString(CType(v, Byte()))
                    ElseIf TypeOf v Is Double Then
                        row(i) = CDbl(v).ToString("R", Inv)
                    Else
                        row(i) = Convert.ToString(v, Inv)
                    End If
            End Select
            If TypeOf row(i) Is String Then maxChars = Math.Max(maxChars, CStr(row(i)).Length)
            If TypeOf row(i) Is Decimal Then maxScale = Math.Max(maxScale, (Decimal.GetBits(CDec(row(i)))(3) >> 16) And &HFF)
        Next
        If col.Kind = Kind.NVarChar AndAlso maxChars > 4000 Then col.Kind = Kind.NVarCharMax
        ' The decimal scale is the largest scale found among the values, capped at 10. A column
        ' holding 1.5 and 2.125 gets scale 3. SQL Server takes the scale from the declared type,
        ' and it can go up to 38.
        If col.Kind = Kind.Decimal Then col.Scale = CByte(Math.Min(maxScale, 10))
    End Sub
End Class
