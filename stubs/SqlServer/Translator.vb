' Stand-in for Microsoft SQL Server for CynoTia's tests and local runs: a TDS listener that runs each
' statement on SQLite.
' This file: the T-SQL -> SQLite rewriter. It works on a token list (there is no parser) and knows the
' T-SQL forms CynoTia sends: TOP n, ISNULL, dbo. prefixes and Catalog.dbo.Table names, string "+",
' N'..', CONVERT/CAST, SELECT ... INTO, CREATE TABLE from scripts, date literals and -1 for bit columns.
Imports System.Globalization

Public Enum TK
    Ws
    Comment
    Str
    Ident
    QIdent
    Num
    Var
    Punct
End Enum

Public Class Tok
    Public K As TK
    Public T As String

    Public Sub New(k As TK, t As String)
        Me.K = k
        Me.T = t
    End Sub

    Public Function IsWord(w As String) As Boolean
        Return K = TK.Ident AndAlso String.Equals(T, w, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function IsP(p As String) As Boolean
        Return K = TK.Punct AndAlso T = p
    End Function

    Public ReadOnly Property IsName As Boolean
        Get
            Return K = TK.Ident OrElse K = TK.QIdent
        End Get
    End Property

    ''' <summary>The identifier without [ ] or " " quoting.</summary>
    Public ReadOnly Property Name As String
        Get
            If K = TK.QIdent AndAlso T.Length >= 2 Then Return T.Substring(1, T.Length - 2).Replace("]]", "]")
            Return T
        End Get
    End Property

    Public ReadOnly Property Blank As Boolean
        Get
            Return K = TK.Ws OrElse K = TK.Comment
        End Get
    End Property
End Class

''' <summary>One statement of a batch.</summary>
Public Class Stmt
    Public Original As String      ' the T-SQL text
    Public Verb As String          ' first keyword, upper case
    Public Toks As List(Of Tok)
    Public Sql As String           ' the SQLite text, after Rewrite
    Public IntoTable As String     ' SELECT ... INTO IntoTable FROM ...
End Class

''' <summary>What the rewriter needs to know about the catalog.</summary>
Public Interface ISchema
    ''' <summary>The columns of a table of the current catalog, or Nothing when there is no such table.</summary>
    Function Table(name As String) As TableInfo
    ''' <summary>For Catalog.dbo.Table: "" when Catalog is the current one, else the name it is attached as.</summary>
    Function AttachCatalog(catalog As String) As String
End Interface

Public Class TableInfo
    Public Names As New List(Of String)   ' column names in table order
    Public Identity As String             ' the INTEGER PRIMARY KEY column (an IDENTITY column of the script), or Nothing
    Public Types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) ' column -> declared type, upper case
End Class

Public Class Translator
    Private ReadOnly _schema As ISchema

    Public Sub New(schema As ISchema)
        _schema = schema
    End Sub

    ' ---- lexer -----------------------------------------------------------------------------------

    Public Shared Function Lex(s As String) As List(Of Tok)
        Dim l As New List(Of Tok)
        Dim i = 0
        While i < s.Length
            Dim c = s(i)
            Dim st = i
            If Char.IsWhiteSpace(c) Then
                While i < s.Length AndAlso Char.IsWhiteSpace(s(i))
                    i += 1
                End While
                l.Add(New Tok(TK.Ws, s.Substring(st, i - st)))
            ElseIf c = "-"c AndAlso i + 1 < s.Length AndAlso s(i + 1) = "-"c Then
                While i < s.Length AndAlso s(i) <> vbLf
                    i += 1
                End While
                l.Add(New Tok(TK.Comment, s.Substring(st, i - st)))
            ElseIf c = "/"c AndAlso i + 1 < s.Length AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, s.Length, e + 2)
                l.Add(New Tok(TK.Comment, s.Substring(st, i - st)))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < s.Length AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1 : st = i ' N'...' -> '...'
                i = Quoted(s, i, "'"c)
                l.Add(New Tok(TK.Str, s.Substring(st, i - st)))
            ElseIf c = "["c Then
                i = Quoted(s, i, "]"c)
                l.Add(New Tok(TK.QIdent, s.Substring(st, i - st)))
            ElseIf c = """"c Then
                i += 1
                While i < s.Length AndAlso s(i) <> """"c
                    i += 1
                End While
                i = Math.Min(i + 1, s.Length)
                l.Add(New Tok(TK.QIdent, s.Substring(st, i - st)))
            ElseIf c = "0"c AndAlso i + 1 < s.Length AndAlso (s(i + 1) = "x"c OrElse s(i + 1) = "X"c) Then
                i += 2
                While i < s.Length AndAlso Uri.IsHexDigit(s(i))
                    i += 1
                End While
                Dim hex = s.Substring(st + 2, i - st - 2)
                If hex.Length Mod 2 = 1 Then hex = "0" & hex
                l.Add(New Tok(TK.Num, "X'" & hex & "'")) ' binary literal -> SQLite blob literal
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < s.Length AndAlso Char.IsDigit(s(i + 1))) Then
                While i < s.Length AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c)
                    i += 1
                End While
                If i < s.Length AndAlso (s(i) = "e"c OrElse s(i) = "E"c) Then
                    i += 1
                    If i < s.Length AndAlso (s(i) = "+"c OrElse s(i) = "-"c) Then i += 1
                    While i < s.Length AndAlso Char.IsDigit(s(i))
                        i += 1
                    End While
                End If
                l.Add(New Tok(TK.Num, s.Substring(st, i - st)))
            ElseIf c = "@"c Then
                i += 1
                While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse "_@#$".IndexOf(s(i)) >= 0)
                    i += 1
                End While
                l.Add(New Tok(TK.Var, s.Substring(st, i - st)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse "_$#".IndexOf(s(i)) >= 0)
                    i += 1
                End While
                l.Add(New Tok(TK.Ident, s.Substring(st, i - st)))
            Else
                Dim two = If(i + 1 < s.Length, s.Substring(i, 2), "")
                If two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=" OrElse two = "||" Then
                    i += 2
                    l.Add(New Tok(TK.Punct, two))
                Else
                    i += 1
                    l.Add(New Tok(TK.Punct, c.ToString()))
                End If
            End If
        End While
        Return l
    End Function

    ''' <summary>
    ''' The index after a quoted text that starts at i and ends with q; a doubled q stands for one.
    ''' </summary>
    Private Shared Function Quoted(s As String, i As Integer, q As Char) As Integer
        i += 1
        While i < s.Length
            If s(i) <> q Then
                i += 1
            ElseIf i + 1 < s.Length AndAlso s(i + 1) = q Then
                i += 2
            Else
                Return i + 1
            End If
        End While
        Return i
    End Function

    ' ---- statements --------------------------------------------------------------------------------

    Private Shared ReadOnly Starters As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "SET", "BEGIN", "COMMIT", "ROLLBACK", "DECLARE", "EXEC", "EXECUTE",
        "PRINT", "DROP", "CREATE", "ALTER", "TRUNCATE", "USE"}
    Private Shared ReadOnly Joiners As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "UNION", "ALL", "EXCEPT", "INTERSECT", "ON", "AS", "FOR", "AFTER", "OF", "THEN", "ELSE", "DELETE", "UPDATE"}

    ''' <summary>
    ''' Splits a batch into statements: at top-level semicolons, and (T-SQL needs no separator) before a
    ''' statement keyword that cannot continue the current statement.
    ''' </summary>
    Public Shared Function Split(tsql As String) As List(Of Stmt)
        Dim res As New List(Of Stmt)
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For Each t In Lex(tsql)
            If t.IsP("(") Then depth += 1
            If t.IsP(")") Then depth -= 1
            If t.IsP(";") AndAlso depth = 0 Then
                Flush(cur, res)
                Continue For
            End If
            If depth = 0 AndAlso t.K = TK.Ident AndAlso StartsNewStatement(cur, t) Then Flush(cur, res)
            cur.Add(t)
        Next
        Flush(cur, res)
        Return res
    End Function

    Private Shared Sub Flush(ByRef cur As List(Of Tok), res As List(Of Stmt))
        Dim first = cur.FirstOrDefault(Function(x) Not x.Blank)
        If first IsNot Nothing Then
            res.Add(New Stmt With {.Toks = cur, .Verb = first.T.ToUpperInvariant(),
                                   .Original = String.Concat(cur.Select(Function(x) x.T)).Trim()})
        End If
        cur = New List(Of Tok)
    End Sub

    Private Shared Function StartsNewStatement(cur As List(Of Tok), kw As Tok) As Boolean
        If Not Starters.Contains(kw.T) Then Return False
        Dim sig = cur.Where(Function(x) Not x.Blank).ToList()
        If sig.Count = 0 Then Return False
        Dim verb = sig(0).T.ToUpperInvariant()
        Dim prev = sig(sig.Count - 1).T
        If verb = "CREATE" OrElse verb = "ALTER" OrElse verb = "IF" OrElse verb = "WHILE" OrElse verb = "ELSE" OrElse verb = "WITH" Then Return False
        If verb = "BEGIN" AndAlso sig.Count = 1 Then Return False
        If Joiners.Contains(prev) OrElse prev = "(" OrElse prev = "," Then Return False
        Dim k = kw.T.ToUpperInvariant()
        If k = "SELECT" AndAlso verb = "INSERT" AndAlso Not sig.Any(Function(x) x.IsWord("VALUES")) Then Return False ' INSERT ... SELECT
        If k = "SET" AndAlso verb = "UPDATE" AndAlso Not sig.Any(Function(x) x.IsWord("SET")) Then Return False    ' UPDATE t SET
        Return True
    End Function

    ' ---- token helpers -----------------------------------------------------------------------------

    Private Shared Function Nx(l As List(Of Tok), i As Integer) As Integer
        i += 1
        While i < l.Count AndAlso l(i).Blank
            i += 1
        End While
        Return i
    End Function

    Private Shared Function Pv(l As List(Of Tok), i As Integer) As Integer
        i -= 1
        While i >= 0 AndAlso l(i).Blank
            i -= 1
        End While
        Return i
    End Function

    Private Shared Function AtW(l As List(Of Tok), i As Integer, w As String) As Boolean
        Return i >= 0 AndAlso i < l.Count AndAlso l(i).IsWord(w)
    End Function

    Private Shared Function AtP(l As List(Of Tok), i As Integer, p As String) As Boolean
        Return i >= 0 AndAlso i < l.Count AndAlso l(i).IsP(p)
    End Function

    ''' <summary>Index of the ")" that closes the "(" at open (l.Count when missing).</summary>
    Private Shared Function Close(l As List(Of Tok), open As Integer) As Integer
        Dim d = 0
        For i = open To l.Count - 1
            If l(i).IsP("(") Then
                d += 1
            ElseIf l(i).IsP(")") Then
                d -= 1
                If d = 0 Then Return i
            End If
        Next
        Return l.Count
    End Function

    ''' <summary>Index of the "(" that opens the ")" at close.</summary>
    Private Shared Function Open(l As List(Of Tok), close As Integer) As Integer
        Dim d = 0
        For i = close To 0 Step -1
            If l(i).IsP(")") Then
                d += 1
            ElseIf l(i).IsP("(") Then
                d -= 1
                If d = 0 Then Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>The top-level comma-separated arguments between the "(" at open and its ")".</summary>
    Private Shared Function Args(l As List(Of Tok), open As Integer) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok)) From {New List(Of Tok)}
        Dim c = Close(l, open), d = 0
        For i = open + 1 To c - 1
            Dim t = l(i)
            If t.IsP("(") Then d += 1
            If t.IsP(")") Then d -= 1
            If d = 0 AndAlso t.IsP(",") Then
                res.Add(New List(Of Tok))
            Else
                res(res.Count - 1).Add(t)
            End If
        Next
        Return res
    End Function

    Private Shared Sub Blank(l As List(Of Tok), from As Integer, upto As Integer)
        For i = from To Math.Min(upto, l.Count - 1)
            l(i) = New Tok(TK.Ws, "")
        Next
    End Sub

    Private Shared ReadOnly DateTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"DATETIME", "SMALLDATETIME", "DATETIME2", "DATE"}
    Private Shared ReadOnly CharTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT"}
    Private Shared ReadOnly IntTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"INT", "BIGINT", "SMALLINT", "TINYINT"}
    Private Shared ReadOnly TextFuncs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "UPPER", "LOWER", "UCASE", "LCASE", "LTRIM", "RTRIM", "TRIM", "SUBSTRING", "SUBSTR", "REPLACE", "TSQL_LEFT", "TSQL_RIGHT", "TSQL_VARCHAR"}
    Private Shared ReadOnly CompareOps As New HashSet(Of String) From {"=", "<>", "!=", "<", ">", "<=", ">="}

    ' ---- rewriting --------------------------------------------------------------------------------

    ''' <summary>Rewrites st.Toks for SQLite and sets st.Sql (and st.IntoTable).</summary>
    Public Sub Rewrite(st As Stmt)
        Dim l = st.Toks
        ResolveNames(l)
        Dim cols = ReferencedColumns(l)
        Dim f = Nx(l, -1)
        Dim createTable = AtW(l, f, "CREATE") AndAlso AtW(l, Nx(l, f), "TABLE")
        Dim i = 0
        While i < l.Count
            Dim t = l(i)
            Dim n = Nx(l, i)
            ' T-SQL "+" joins strings whenever an operand is a string, but here it becomes || only
            ' when an operand is recognised as text (a string literal, a listed text function, or
            ' a CHAR/TEXT column of a table named in the statement). So two @variables, or a
            ' column of a table the schema does not know, stay a numeric addition in SQLite where
            ' SQL Server would concatenate them.
            If t.IsP("+") Then
                ' T-SQL "+" also joins strings; in SQLite it only adds ('a' + 'b' = 0).
                If IsTextOperand(l, Pv(l, i), False, cols) OrElse IsTextOperand(l, n, True, cols) Then t.T = "||"
            ElseIf t.K <> TK.Ident Then
                ' nothing
            ElseIf t.IsWord("ISNULL") AndAlso AtP(l, n, "(") Then
                t.T = "IFNULL" ' ISNULL is an operator keyword in SQLite, so it cannot be a function
            ElseIf t.IsWord("LEFT") AndAlso AtP(l, n, "(") Then
                t.T = "TSQL_LEFT" ' LEFT is a keyword in SQLite
            ElseIf t.IsWord("RIGHT") AndAlso AtP(l, n, "(") Then
                t.T = "TSQL_RIGHT"
            ElseIf (t.IsWord("CONVERT") OrElse t.IsWord("CAST")) AndAlso AtP(l, n, "(") Then
                RewriteConvert(l, i, n)
            ElseIf t.IsWord("SELECT") Then
                RewriteTop(l, n)
            ElseIf t.IsWord("COLLATE") AndAlso n < l.Count AndAlso l(n).IsName Then
                Dim cn = l(n).Name.ToUpperInvariant()
                ' Any collation name is reduced to BINARY or NOCASE. SQLite's NOCASE folds only
                ' ASCII letters, so 'Ä' and 'ä' still differ here, unlike SQL Server's
                ' case-insensitive collations.
                l(n) = New Tok(TK.Ident, If(cn.Contains("_CS") OrElse cn.Contains("BIN"), "BINARY", "NOCASE"))
            ElseIf createTable Then
                RewriteCreateWord(l, i, n)
            End If
            i += 1
        End While
        If st.Verb = "SELECT" Then st.IntoTable = TakeInto(l)
        NormaliseLiterals(l, st.Verb, cols)
        If createTable Then FinishCreateTable(l) Else CaseInsensitiveCompares(l, st.Verb, cols)
        st.Sql = String.Concat(l.Select(Function(x) x.T)).Trim()
    End Sub

    ''' <summary>dbo.Table -> Table; Catalog.dbo.Table (or Catalog..Table) -> Table or attached.Table.</summary>
    Private Sub ResolveNames(l As List(Of Tok))
        For i = 0 To l.Count - 1
            If Not l(i).IsName Then Continue For
            If AtP(l, i + 1, ".") AndAlso i + 3 < l.Count AndAlso
               ((l(i + 2).IsName AndAlso l(i + 2).Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso AtP(l, i + 3, ".")) OrElse l(i + 2).IsP(".")) AndAlso
               Not l(i).Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) Then
                Dim last = If(l(i + 2).IsP("."), i + 2, i + 3)
                Dim schemaName = _schema.AttachCatalog(l(i).Name)
                If schemaName = "" Then
                    Blank(l, i, last)
                Else
                    l(i) = New Tok(TK.QIdent, "[" & schemaName & "]")
                    Blank(l, i + 2, last)
                End If
            ElseIf l(i).Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso AtP(l, i + 1, ".") AndAlso
                   Not AtP(l, i - 1, ".") Then
                Blank(l, i, i + 1)
            End If
        Next
    End Sub

    ''' <summary>Column -> declared type of the tables the statement names.</summary>
    Private Function ReferencedColumns(l As List(Of Tok)) As Dictionary(Of String, String)
        Dim cols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To l.Count - 1
            If Not l(i).IsName OrElse AtP(l, Nx(l, i), "(") OrElse AtP(l, i + 1, ".") OrElse Not seen.Add(l(i).Name) Then Continue For
            Dim ti = _schema.Table(l(i).Name)
            If ti Is Nothing Then Continue For
            For Each kv In ti.Types
                If Not cols.ContainsKey(kv.Key) Then cols(kv.Key) = kv.Value
            Next
        Next
        Return cols
    End Function

    ''' <summary>Is the operand that starts (forward) or ends (backward) at index j a string?</summary>
    Private Function IsTextOperand(l As List(Of Tok), j As Integer, forward As Boolean, cols As Dictionary(Of String, String)) As Boolean
        If j < 0 OrElse j >= l.Count Then Return False
        Dim t = l(j)
        If t.K = TK.Str Then Return True
        If forward Then
            If t.IsName AndAlso AtP(l, Nx(l, j), "(") Then
                Dim open = Nx(l, j)
                If TextFuncs.Contains(t.Name) Then Return True
                If t.IsWord("CONVERT") Then Return ConvertType(Args(l, open)(0)).Item1 = "CHAR"
                If t.IsWord("CAST") Then Return CastType(l, open).Item1 = "CHAR"
                If t.IsWord("ISNULL") OrElse t.IsWord("IFNULL") OrElse t.IsWord("COALESCE") Then Return ArgsHaveString(l, open)
                Return False
            End If
            If t.IsName Then
                Dim k = j
                While AtP(l, k + 1, ".") AndAlso k + 2 < l.Count AndAlso l(k + 2).IsName
                    k += 2
                End While
                Return IsTextColumn(l(k).Name, cols)
            End If
        Else
            If t.IsP(")") Then
                Dim op = Open(l, j)
                Dim fn = Pv(l, op)
                If fn < 0 OrElse Not l(fn).IsName Then Return False
                If TextFuncs.Contains(l(fn).Name) Then Return True
                If l(fn).IsWord("IFNULL") OrElse l(fn).IsWord("COALESCE") Then Return ArgsHaveString(l, op)
                Return False
            End If
            If t.IsName Then Return IsTextColumn(t.Name, cols)
        End If
        Return False
    End Function

    Private Shared Function ArgsHaveString(l As List(Of Tok), open As Integer) As Boolean
        Return Args(l, open).Any(Function(a) a.Any(Function(x) x.K = TK.Str))
    End Function

    Private Shared Function IsTextColumn(name As String, cols As Dictionary(Of String, String)) As Boolean
        Dim decl As String = Nothing
        Return cols.TryGetValue(name, decl) AndAlso (decl.Contains("CHAR") OrElse decl.Contains("TEXT"))
    End Function

    ''' <summary>Category (DATE, CHAR, INT, BIT, FLOAT, DEC or "") and the number in type(n) or type(p,s).</summary>
    Private Shared Function TypeCategory(name As String, size As Integer) As (String, Integer)
        Dim u = name.ToUpperInvariant()
        If DateTypes.Contains(u) Then Return ("DATE", size)
        If CharTypes.Contains(u) Then Return ("CHAR", size)
        If IntTypes.Contains(u) Then Return ("INT", size)
        If u = "BIT" Then Return ("BIT", size)
        If u = "FLOAT" OrElse u = "REAL" Then Return ("FLOAT", size)
        If u = "DECIMAL" OrElse u = "NUMERIC" Then Return ("DEC", size)
        If u = "MONEY" OrElse u = "SMALLMONEY" Then Return ("DEC", 4)
        Return ("", size)
    End Function

    ''' <summary>The type of CONVERT's first argument, e.g. varchar(10) or decimal(18,2) (the last number is kept).</summary>
    Private Shared Function ConvertType(arg As List(Of Tok)) As (String, Integer)
        Dim sig = arg.Where(Function(x) Not x.Blank).ToList()
        If sig.Count = 0 OrElse Not sig(0).IsName Then Return ("", -1)
        Dim size = -1
        For Each x In sig.Skip(1)
            If x.K = TK.Num Then size = CInt(Val(x.T))
            If x.IsWord("MAX") Then size = -1
        Next
        Return TypeCategory(sig(0).Name, size)
    End Function

    ''' <summary>For CAST(expr AS type): the type and the index of the AS.</summary>
    Private Shared Function CastType(l As List(Of Tok), open As Integer) As (String, Integer, Integer)
        Dim c = Close(l, open), d = 0
        For k = open To c - 1
            If l(k).IsP("(") Then
                d += 1
            ElseIf l(k).IsP(")") Then
                d -= 1
            ElseIf d = 1 AndAlso l(k).IsWord("AS") Then
                Dim ty = ConvertType(l.GetRange(k + 1, c - k - 1))
                Return (ty.Item1, ty.Item2, k)
            End If
        Next
        Return ("", -1, -1)
    End Function

    ''' <summary>
    ''' CONVERT(type, expr[, style]) and CAST(expr AS type): dates go through TSQL_DATETIME (parses the
    ''' forms SQL Server accepts, gives 'yyyy-MM-dd HH:mm:ss'), strings through TSQL_VARCHAR (formats
    ''' dates by style), numbers through SQLite's CAST. Other types are left alone.
    ''' </summary>
    Private Shared Sub RewriteConvert(l As List(Of Tok), i As Integer, open As Integer)
        Dim c = Close(l, open)
        If c >= l.Count Then Return
        Dim cat As String, size As Integer
        Dim expr As List(Of Tok)
        Dim style As List(Of Tok) = Nothing
        If l(i).IsWord("CONVERT") Then
            Dim a = Args(l, open)
            If a.Count < 2 Then Return
            Dim ty = ConvertType(a(0))
            cat = ty.Item1 : size = ty.Item2
            expr = a(1)
            If a.Count > 2 Then style = a(2)
        Else
            Dim ty = CastType(l, open)
            If ty.Item3 < 0 Then Return
            cat = ty.Item1 : size = ty.Item2
            expr = l.GetRange(open + 1, ty.Item3 - open - 1)
        End If
        Dim head As String, tail As String
        Select Case cat
            Case "DATE" : head = "TSQL_DATETIME(" : tail = ""
            Case "CHAR" : head = "TSQL_VARCHAR(" : tail = ", " & If(size > 0, size.ToString(), "NULL") & ")"
            ' SQLite's CAST reads text that is not a number as its leading digits or 0, so
            ' CONVERT(int, 'abc') gives 0 and '12abc' gives 12 here. SQL Server raises a
            ' conversion error for both.
            Case "INT" : head = "CAST(" : tail = " AS INTEGER)"
            ' CONVERT(bit, 'true') gives 1 in SQL Server, but 0 here, because the text is first
            ' cast to the integer 0.
            Case "BIT" : head = "(CAST(" : tail = " AS INTEGER) <> 0)"
            Case "FLOAT" : head = "CAST(" : tail = " AS REAL)"
            ' DECIMAL, NUMERIC and MONEY become a REAL rounded to the last number of the type (4
            ' for money), so the result is binary floating point rather than SQL Server's exact
            ' decimal. Precision is not checked either: decimal(5,2) of 12345.678 gives 12345.68
            ' here instead of an overflow error.
            Case "DEC" : head = "ROUND(CAST(" : tail = " AS REAL), " & Math.Max(size, 0) & ")"
            Case Else : Return
        End Select
        Dim repl = Lex(head)
        repl.AddRange(expr)
        If style IsNot Nothing AndAlso (cat = "DATE" OrElse cat = "CHAR") Then
            repl.Add(New Tok(TK.Punct, ","))
            repl.AddRange(style)
            If cat = "DATE" Then repl.Add(New Tok(TK.Punct, ")"))
        ElseIf cat = "DATE" Then
            tail = ", NULL)"
        ElseIf cat = "CHAR" Then
            tail = ", NULL, " & If(size > 0, size.ToString(), "NULL") & ")"
        End If
        repl.AddRange(Lex(tail))
        l.RemoveRange(i, c - i + 1)
        l.InsertRange(i, repl)
    End Sub

    ''' <summary>SELECT [DISTINCT] TOP n | TOP (n) ... -> SELECT ... LIMIT n at the end of that (sub)query.</summary>
    Private Shared Sub RewriteTop(l As List(Of Tok), k As Integer)
        If AtW(l, k, "DISTINCT") OrElse AtW(l, k, "ALL") Then k = Nx(l, k)
        If Not AtW(l, k, "TOP") Then Return
        Dim v = Nx(l, k), vend = v
        Dim lim As String
        If AtP(l, v, "(") Then
            vend = Close(l, v)
            lim = String.Concat(l.Skip(v).Take(vend - v + 1).Select(Function(x) x.T))
        ElseIf v < l.Count Then
            lim = l(v).T
        Else
            Return
        End If
        ' SQL Server supports TOP n PERCENT; this stub throws error 50000 instead.
        If AtW(l, Nx(l, vend), "PERCENT") Then Throw New TsqlException(50000, "TOP n PERCENT is not supported by the SQL Server stand-in.")
        Blank(l, k, vend)
        l(k) = New Tok(TK.Ws, " ")
        Dim d = 0, e = l.Count
        For x = vend + 1 To l.Count - 1
            If l(x).IsP("(") Then
                d += 1
            ElseIf l(x).IsP(")") Then
                If d = 0 Then e = x : Exit For
                d -= 1
            End If
        Next
        l.Insert(e, New Tok(TK.Ws, " LIMIT " & lim & " "))
    End Sub

    ''' <summary>SELECT ... INTO name FROM ...: removes "INTO name" and returns name (or Nothing).</summary>
    Private Shared Function TakeInto(l As List(Of Tok)) As String
        Dim d = 0
        For i = 0 To l.Count - 1
            If l(i).IsP("(") Then d += 1
            If l(i).IsP(")") Then d -= 1
            If d <> 0 Then Continue For
            If l(i).IsWord("FROM") Then Return Nothing
            If l(i).IsWord("INTO") Then
                Dim j = Nx(l, i)
                If j >= l.Count OrElse Not l(j).IsName Then Return Nothing
                Dim name = l(j).Name
                Blank(l, i, j)
                Return name
            End If
        Next
        Return Nothing
    End Function

    ' ---- literals for date and bit columns ---------------------------------------------------------

    ''' <summary>
    ''' Dates are kept as text 'yyyy-MM-dd HH:mm:ss', so a date literal written to or compared with a date
    ''' column ('20240131', '2024-01-31', '31.01.2024' ...) is rewritten to that form. A bit column gets
    ''' 1 for -1 (the program writes True as -1) and for 'True'. Covered: INSERT ... VALUES, and
    ''' column op literal, column BETWEEN a AND b, column IN (...) anywhere (so UPDATE SET col = x too).
    ''' </summary>
    Private Sub NormaliseLiterals(l As List(Of Tok), verb As String, cols As Dictionary(Of String, String))
        If verb = "INSERT" Then NormaliseInsert(l)
        For i = 0 To l.Count - 1
            Dim t = l(i)
            If t.K = TK.Punct AndAlso CompareOps.Contains(t.T) Then
                Dim p = Pv(l, i)
                Dim decl = ColumnTypeAt(l, p, cols)
                If decl IsNot Nothing Then
                    NormaliseValue(l, Nx(l, i), decl)
                Else
                    Dim nxt = Nx(l, i)
                    If nxt < l.Count AndAlso l(nxt).IsName Then
                        Dim k = nxt
                        While AtP(l, k + 1, ".") AndAlso k + 2 < l.Count AndAlso l(k + 2).IsName
                            k += 2
                        End While
                        decl = ColumnTypeAt(l, k, cols)
                        If decl IsNot Nothing AndAlso p >= 0 Then NormaliseValue(l, LiteralStart(l, p), decl)
                    End If
                End If
            ElseIf t.IsWord("BETWEEN") Then
                Dim decl = ColumnTypeAt(l, Pv(l, i), cols)
                If decl Is Nothing Then Continue For
                Dim a = Nx(l, i)
                NormaliseValue(l, a, decl)
                Dim andAt = Nx(l, LiteralEnd(l, a))
                If AtW(l, andAt, "AND") Then NormaliseValue(l, Nx(l, andAt), decl)
            ElseIf t.IsWord("IN") AndAlso AtP(l, Nx(l, i), "(") Then
                Dim decl = ColumnTypeAt(l, Pv(l, i), cols)
                If decl Is Nothing Then Continue For
                Dim open = Nx(l, i), c = Close(l, open)
                For k = open + 1 To c - 1
                    If AtP(l, Pv(l, k), "(") OrElse AtP(l, Pv(l, k), ",") Then NormaliseValue(l, k, decl)
                Next
            End If
        Next
    End Sub

    ''' <summary>INSERT INTO t [(cols)] VALUES (...), (...): each value against its column.</summary>
    Private Sub NormaliseInsert(l As List(Of Tok))
        Dim j = Nx(l, Nx(l, -1))
        If AtW(l, j, "INTO") Then j = Nx(l, j)
        If j >= l.Count OrElse Not l(j).IsName Then Return
        While AtP(l, j + 1, ".") AndAlso j + 2 < l.Count AndAlso l(j + 2).IsName
            j += 2
        End While
        Dim ti = _schema.Table(l(j).Name)
        If ti Is Nothing Then Return
        Dim names = ti.Names
        Dim k = Nx(l, j)
        If AtP(l, k, "(") AndAlso Not AtW(l, Nx(l, k), "SELECT") Then
            names = Args(l, k).Select(Function(a) a.Where(Function(x) Not x.Blank).Select(Function(x) x.Name).FirstOrDefault()).ToList()
            k = Nx(l, Close(l, k))
        ElseIf AtW(l, k, "VALUES") AndAlso ti.Identity IsNot Nothing AndAlso AtP(l, Nx(l, k), "(") AndAlso
               Args(l, Nx(l, k)).Count = ti.Names.Count - 1 Then
            ' INSERT INTO t VALUES (...) leaves out an IDENTITY column in SQL Server: name the other columns
            names = ti.Names.Where(Function(x) Not x.Equals(ti.Identity, StringComparison.OrdinalIgnoreCase)).ToList()
            l.Insert(k, New Tok(TK.Ws, "(" & String.Join(", ", names.Select(Function(x) "[" & x & "]")) & ") "))
            k += 1
        End If
        If Not AtW(l, k, "VALUES") Then Return
        k = Nx(l, k)
        While AtP(l, k, "(")
            Dim c = Close(l, k), col = 0
            Dim starts As New List(Of Integer) From {Nx(l, k)}
            Dim d = 0
            For x = k + 1 To c - 1
                If l(x).IsP("(") Then d += 1
                If l(x).IsP(")") Then d -= 1
                If d = 0 AndAlso l(x).IsP(",") Then starts.Add(Nx(l, x))
            Next
            For Each s In starts
                Dim decl As String = Nothing
                If col < names.Count AndAlso names(col) IsNot Nothing AndAlso ti.Types.TryGetValue(names(col), decl) Then NormaliseValue(l, s, decl)
                col += 1
            Next
            k = Nx(l, c)
            If AtP(l, k, ",") Then k = Nx(l, k)
        End While
    End Sub

    ''' <summary>The declared type when the token at j is the (last part of a) name of a date or bit column.</summary>
    Private Shared Function ColumnTypeAt(l As List(Of Tok), j As Integer, cols As Dictionary(Of String, String)) As String
        If j < 0 OrElse j >= l.Count OrElse Not l(j).IsName Then Return Nothing
        If AtP(l, Nx(l, j), "(") Then Return Nothing
        Dim decl As String = Nothing
        If Not cols.TryGetValue(l(j).Name, decl) Then Return Nothing
        If DateTypes.Contains(decl) OrElse decl = "BIT" Then Return decl
        Return Nothing
    End Function

    ''' <summary>Start of a literal that ends at j (the "-" of -1).</summary>
    Private Shared Function LiteralStart(l As List(Of Tok), j As Integer) As Integer
        If j >= 0 AndAlso l(j).K = TK.Num AndAlso AtP(l, Pv(l, j), "-") Then Return Pv(l, j)
        Return j
    End Function

    Private Shared Function LiteralEnd(l As List(Of Tok), j As Integer) As Integer
        If AtP(l, j, "-") Then Return Nx(l, j)
        Return j
    End Function

    ''' <summary>Rewrites the literal that starts at j (a string, a number or -number) for a date or bit column.</summary>
    Private Shared Sub NormaliseValue(l As List(Of Tok), j As Integer, decl As String)
        If j < 0 OrElse j >= l.Count Then Return
        Dim e = LiteralEnd(l, j)
        If e >= l.Count Then Return
        ' only a lone literal: not the first operand of a longer expression
        Dim after = Nx(l, e)
        If after < l.Count AndAlso l(after).K = TK.Punct AndAlso "+-*/||%".Contains(l(after).T) Then Return
        If AtP(l, Pv(l, j), "+") OrElse AtP(l, Pv(l, j), "||") Then Return
        Dim t = l(j)
        If DateTypes.Contains(decl) Then
            Dim d As DateTime
            If t.K = TK.Str AndAlso Dates.TryParse(t.T.Substring(1, t.T.Length - 2), 0, d) Then l(j) = New Tok(TK.Str, "'" & Dates.Format(d) & "'")
        ElseIf decl = "BIT" Then
            If t.IsP("-") AndAlso l(e).K = TK.Num Then
                Dim v = Val(l(e).T)
                Blank(l, j, e - 1)
                l(e) = New Tok(TK.Num, If(v <> 0, "1", "0"))
            ElseIf t.K = TK.Num AndAlso Not t.T.StartsWith("X'") Then
                l(j) = New Tok(TK.Num, If(Val(t.T) <> 0, "1", "0"))
            ElseIf t.K = TK.Str Then
                Dim s = t.T.Substring(1, t.T.Length - 2).Trim().ToUpperInvariant()
                If s = "TRUE" OrElse s = "-1" OrElse s = "1" Then l(j) = New Tok(TK.Num, "1")
                If s = "FALSE" OrElse s = "0" Then l(j) = New Tok(TK.Num, "0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' SQL Server compares all strings case-insensitively (CI collation), also the results of functions
    ''' such as rtrim(ltrim(x)), which in SQLite carry no collation: a comparison with a string operand
    ''' gets COLLATE NOCASE after its right operand.
    ''' </summary>
    Private Sub CaseInsensitiveCompares(l As List(Of Tok), verb As String, cols As Dictionary(Of String, String))
        If verb = "EXEC" OrElse verb = "EXECUTE" Then Return
        Dim i = 0, d = 0, inSet = False
        While i < l.Count
            If l(i).IsP("(") Then d += 1
            If l(i).IsP(")") Then d -= 1
            If d = 0 AndAlso verb = "UPDATE" AndAlso l(i).IsWord("SET") Then inSet = True
            If d = 0 AndAlso (l(i).IsWord("WHERE") OrElse l(i).IsWord("FROM")) Then inSet = False
            If l(i).K = TK.Punct AndAlso CompareOps.Contains(l(i).T) AndAlso Not (inSet AndAlso d = 0) Then
                Dim r = Nx(l, i), e = -1
                If r < l.Count Then
                    Dim t = l(r)
                    If t.K = TK.Str OrElse t.K = TK.Num OrElse t.K = TK.Var Then
                        e = r
                    ElseIf t.IsP("(") Then
                        e = Close(l, r)
                    ElseIf t.IsName AndAlso AtP(l, Nx(l, r), "(") Then
                        e = Close(l, Nx(l, r))
                    ElseIf t.IsName Then
                        e = r
                        While AtP(l, e + 1, ".") AndAlso e + 2 < l.Count AndAlso l(e + 2).IsName
                            e += 2
                        End While
                    End If
                End If
                Dim after = Nx(l, e)
                If e >= 0 AndAlso e < l.Count AndAlso Not AtW(l, after, "COLLATE") AndAlso
                   Not (after < l.Count AndAlso l(after).K = TK.Punct AndAlso "+-*/%||.".Contains(l(after).T)) AndAlso
                   (IsTextOperand(l, Pv(l, i), False, cols) OrElse IsTextOperand(l, r, True, cols)) Then
                    l.Insert(e + 1, New Tok(TK.Ws, " COLLATE NOCASE"))
                End If
            End If
            i += 1
        End While
    End Sub

    ' ---- CREATE TABLE (from the --load scripts) --------------------------------------------------

    Private Sub RewriteCreateWord(l As List(Of Tok), i As Integer, n As Integer)
        Dim t = l(i)
        If t.IsWord("CLUSTERED") OrElse t.IsWord("NONCLUSTERED") Then
            t.T = ""
        ElseIf t.IsWord("GETDATE") AndAlso AtP(l, n, "(") Then
            Blank(l, i + 1, Close(l, n))
            ' SQLite's datetime('now','localtime') has whole seconds only, while SQL Server's
            ' GETDATE keeps milliseconds.
            l(i) = New Tok(TK.Ws, "(datetime('now','localtime'))")
        ElseIf t.IsWord("MAX") AndAlso AtP(l, Pv(l, i), "(") AndAlso AtP(l, n, ")") Then
            Blank(l, Pv(l, i), n) ' NVARCHAR(MAX) -> NVARCHAR
        ElseIf t.IsWord("TEXTIMAGE_ON") Then
            Blank(l, i, n)
        ElseIf t.IsWord("ON") AndAlso n < l.Count AndAlso l(n).IsName AndAlso l(n).Name.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) AndAlso
               (l(n).K = TK.QIdent OrElse Not AtW(l, Nx(l, n), "KEY")) Then
            Blank(l, i, n) ' ON [PRIMARY]
        ElseIf t.IsWord("WITH") AndAlso AtP(l, n, "(") Then
            Blank(l, i, Close(l, n)) ' WITH (PAD_INDEX = OFF, ...)
        ElseIf t.IsWord("IDENTITY") Then
            ' <type> IDENTITY[(seed, step)] -> INTEGER PRIMARY KEY AUTOINCREMENT (SQLite's rowid column)
            Dim ty = Pv(l, i)
            If AtP(l, ty, ")") Then
                Dim o = Open(l, ty)
                Blank(l, o, ty) ' numeric(18,0) IDENTITY -> INTEGER
                ty = Pv(l, o)
            End If
            If ty >= 0 AndAlso l(ty).IsName Then l(ty) = New Tok(TK.Ident, "INTEGER")
            ' The IDENTITY seed and increment are dropped, so the AUTOINCREMENT column starts at 1
            ' and steps by 1. In SQL Server, IDENTITY(100, 10) would give 100, 110, 120 and so on.
            If AtP(l, n, "(") Then Blank(l, n, Close(l, n))
            Dim colName = Pv(l, ty)
            t.T = ""
            ' PRIMARY KEY on this column, inline or as a table constraint
            Dim d = 0, inline = False
            For x = i + 1 To l.Count - 1
                If l(x).IsP("(") Then
                    d += 1
                ElseIf l(x).IsP(")") Then
                    If d = 0 Then Exit For
                    d -= 1
                ElseIf l(x).IsP(",") AndAlso d = 0 Then
                    Exit For
                ElseIf l(x).IsWord("KEY") AndAlso AtW(l, Pv(l, x), "PRIMARY") Then
                    l(x).T = "KEY AUTOINCREMENT"
                    inline = True
                    Exit For
                End If
            Next
            If Not inline Then
                t.T = "PRIMARY KEY AUTOINCREMENT"
                If colName >= 0 Then DropTablePrimaryKey(l, l(colName).Name)
            End If
        End If
    End Sub

    ''' <summary>Removes ", [CONSTRAINT x] PRIMARY KEY (col)" when col became the INTEGER PRIMARY KEY.</summary>
    Private Shared Sub DropTablePrimaryKey(l As List(Of Tok), col As String)
        For p = 0 To l.Count - 1
            If Not l(p).IsWord("PRIMARY") OrElse Not AtW(l, Nx(l, p), "KEY") Then Continue For
            Dim open = Nx(l, Nx(l, p))
            If AtW(l, open, "CLUSTERED") OrElse AtW(l, open, "NONCLUSTERED") Then open = Nx(l, open)
            If Not AtP(l, open, "(") Then Continue For
            Dim names = Args(l, open)
            If names.Count <> 1 Then Continue For
            Dim first = names(0).FirstOrDefault(Function(x) Not x.Blank)
            If first Is Nothing OrElse Not first.IsName OrElse Not first.Name.Equals(col, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim start = p
            If AtW(l, Pv(l, Pv(l, p)), "CONSTRAINT") Then start = Pv(l, Pv(l, p))
            Dim comma = Pv(l, start)
            If AtP(l, comma, ",") Then start = comma
            Blank(l, start, Close(l, open))
            Return
        Next
    End Sub

    ''' <summary>Unquoted type names, and COLLATE NOCASE on character columns (SQL Server's default is case-insensitive).</summary>
    Private Shared Sub FinishCreateTable(l As List(Of Tok))
        Dim open = l.FindIndex(Function(x) x.IsP("("))
        If open < 0 Then Return
        Dim c = Close(l, open), d = 0
        Dim colStart = True
        Dim inserts As New List(Of Integer)
        For i = open + 1 To c - 1
            Dim t = l(i)
            If t.Blank Then Continue For
            If t.IsP("(") Then d += 1 : Continue For
            If t.IsP(")") Then d -= 1 : Continue For
            If d = 0 AndAlso t.IsP(",") Then colStart = True : Continue For
            If d <> 0 OrElse Not colStart Then Continue For
            colStart = False
            If t.IsWord("CONSTRAINT") OrElse t.IsWord("PRIMARY") OrElse t.IsWord("UNIQUE") OrElse t.IsWord("FOREIGN") OrElse t.IsWord("CHECK") Then Continue For
            Dim ty = Nx(l, i)
            If ty >= c OrElse Not l(ty).IsName Then Continue For
            If l(ty).K = TK.QIdent Then l(ty) = New Tok(TK.Ident, l(ty).Name) ' [varchar] -> varchar, so the declared type reads clean
            ' SQLite reports an expression's storage class as TEXT too; NTEXT keeps a T-SQL text column a string
            If l(ty).IsWord("TEXT") Then l(ty) = New Tok(TK.Ident, "NTEXT")
            Dim tn = l(ty).T.ToUpperInvariant()
            If Not (tn.Contains("CHAR") OrElse tn.Contains("TEXT")) Then Continue For
            Dim after = ty
            If AtP(l, Nx(l, ty), "(") Then after = Close(l, Nx(l, ty))
            Dim has = False, dd = 0
            For x = after + 1 To c - 1
                If l(x).IsP("(") Then
                    dd += 1
                ElseIf l(x).IsP(")") Then
                    dd -= 1
                ElseIf dd = 0 AndAlso l(x).IsP(",") Then
                    Exit For
                ElseIf l(x).IsWord("COLLATE") Then
                    has = True
                    Exit For
                End If
            Next
            If Not has Then inserts.Add(after + 1)
        Next
        For k = inserts.Count - 1 To 0 Step -1
            l.Insert(inserts(k), New Tok(TK.Ws, " COLLATE NOCASE"))
        Next
    End Sub
End Class

''' <summary>An error with a SQL Server error number.</summary>
Public Class TsqlException
    Inherits Exception
    Public ReadOnly Number As Integer
    Public Sub New(number As Integer, msg As String)
        MyBase.New(msg)
        Me.Number = number
    End Sub
End Class

''' <summary>Dates as the stand-in keeps them: text 'yyyy-MM-dd HH:mm:ss'.</summary>
Public Module Dates
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Times As String() = {"", " H:mm", " H:mm:ss", " H:mm:ss.FFFFFFF", " h:mm:ss tt", " h:mmtt"}
    Private ReadOnly General As String() = Expand("yyyy-M-d", "yyyyMMdd", "yyyy-M-dTH:mm:ss", "yyyy-M-dTH:mm:ss.FFFFFFF", "d.M.yyyy", "d. M. yyyy", "yyyy.M.d", "M/d/yyyy", "MMM d yyyy")

    Private Function Expand(ParamArray dates As String()) As String()
        Return (From d In dates, t In Times Select If(d.Contains("T"), If(t = "", d, Nothing), d & t)).Where(Function(x) x IsNot Nothing).Distinct().ToArray()
    End Function

    Public Function Format(d As DateTime) As String
        ' Fractional seconds are dropped. A SQL Server datetime keeps them to about 3 ms, so two
        ' values within the same second that differ there compare equal here.
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
    End Function

    ''' <summary>Reads the date forms SQL Server accepts; style is CONVERT's style number (0 = none).</summary>
    Public Function TryParse(s As String, style As Integer, ByRef d As DateTime) As Boolean
        s = s.Trim()
        If s = "" Then Return False
        Dim styled As String = Nothing
        ' Styles 1 to 5 are read with the four-digit-year forms of styles 101 to 105, while SQL
        ' Server's styles below 100 expect a two-digit year.
        Select Case style Mod 100
            Case 1 : styled = "M/d/yyyy"
            Case 2 : styled = "yyyy.M.d"
            Case 3 : styled = "d/M/yyyy"
            Case 4 : styled = "d.M.yyyy"
            Case 5 : styled = "d-M-yyyy"
            Case 12 : styled = "yyyyMMdd"
        End Select
        If styled IsNot Nothing AndAlso DateTime.TryParseExact(s, Expand(styled), Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
        ' Without a style the forms are fixed: '01/02/2024' is always month first. SQL Server's
        ' reading of such text for datetime depends on SET DATEFORMAT and the session language.
        Return DateTime.TryParseExact(s, General, Inv, DateTimeStyles.AllowWhiteSpaces, d)
    End Function

    ''' <summary>CONVERT(varchar, date, style) for the usual styles; other styles give 'yyyy-MM-dd HH:mm:ss'.</summary>
    Public Function ToText(d As DateTime, style As Integer) As String
        Select Case style
            Case 101 : Return d.ToString("MM/dd/yyyy", Inv)
            Case 102 : Return d.ToString("yyyy.MM.dd", Inv)
            Case 103 : Return d.ToString("dd/MM/yyyy", Inv)
            Case 104 : Return d.ToString("dd.MM.yyyy", Inv)
            Case 105 : Return d.ToString("dd-MM-yyyy", Inv)
            Case 4 : Return d.ToString("dd.MM.yy", Inv)
            Case 108, 8 : Return d.ToString("HH:mm:ss", Inv)
            Case 112 : Return d.ToString("yyyyMMdd", Inv)
            Case 121 : Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            Case 126 : Return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv)
            ' Any style not listed, including the default 0 or 100, gives 'yyyy-MM-dd HH:mm:ss'
            ' here. SQL Server's default style for datetime to text is 'mon dd yyyy hh:miAM'.
            Case Else : Return Format(d)
        End Select
    End Function
End Module
