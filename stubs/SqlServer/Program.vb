' Stand-in for Microsoft SQL Server for CynoTia's tests and local runs: a TDS listener that runs each
' statement on SQLite.
' This file: the options, --load of T-SQL scripts, the log and the listener on 127.0.0.1.
'
'   dotnet run --project stubs/SqlServer -- [--port 1433] [--data DIR] [--load DIR] [--log FILE]
'
' --data DIR   one SQLite file per catalog (Initial Catalog / USE), <catalog>.db; created if missing
' --load DIR   for each <Catalog>.sql (with its parts <Catalog>.<part>.sql) whose <catalog>.db is not there
'              yet: create it by running the scripts (T-SQL; statements separated by lines holding only GO, or by ;)
' --log FILE   append every statement received and its SQLite translation, one per line
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Options
    Public Port As Integer = 1433
    Public DataDir As String = "data"
    Public LoadDir As String
    Public LogFile As String
End Class

Public Module Program
    Public Opt As New Options
    Private ReadOnly LogLock As New Object()
    Private _log As StreamWriter

    ''' <summary>One line in the --log file (line breaks in statements become spaces).</summary>
    Public Sub Log(line As String)
        If _log Is Nothing Then Return
        SyncLock LogLock
            _log.WriteLine(line.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
        End SyncLock
    End Sub

    Function Main(args As String()) As Integer
        Dim i = 0
        While i < args.Length
            Dim a = args(i)
            If i + 1 >= args.Length Then Return Usage("missing value for " & a)
            Select Case a
                Case "--port" : Opt.Port = Integer.Parse(args(i + 1))
                Case "--data" : Opt.DataDir = args(i + 1)
                Case "--load" : Opt.LoadDir = args(i + 1)
                Case "--log" : Opt.LogFile = args(i + 1)
                Case Else : Return Usage("unknown option " & a)
            End Select
            i += 2
        End While
        Directory.CreateDirectory(Opt.DataDir)
        If Opt.LogFile IsNot Nothing Then _log = New StreamWriter(Opt.LogFile, True) With {.AutoFlush = True}
        If Opt.LoadDir IsNot Nothing AndAlso Not LoadScripts(Opt.LoadDir) Then Return 1

        Dim listener As New TcpListener(IPAddress.Loopback, Opt.Port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & Opt.Port)
        Console.Out.Flush()
        Dim n = 0
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            n += 1
            Dim s As New Session(client, n)
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Function Usage(msg As String) As Integer
        Console.Error.WriteLine(msg)
        Console.Error.WriteLine("usage: SqlServerStandIn [--port N] [--data DIR] [--load DIR] [--log FILE]")
        Return 2
    End Function

    ''' <summary>Creates &lt;catalog&gt;.db from &lt;Catalog&gt;.sql where the .db does not exist yet. False on an error.</summary>
    Private Function LoadScripts(dir As String) As Boolean
        If Not Directory.Exists(dir) Then
            Console.Error.WriteLine("--load: no folder " & dir)
            Return False
        End If
        ' <Catalog>.sql and its parts <Catalog>.<part>.sql run together, in name order.
        For Each grp In Directory.GetFiles(dir, "*.sql").OrderBy(Function(f) f, StringComparer.Ordinal).GroupBy(Function(f) Path.GetFileName(f).Split("."c)(0), StringComparer.OrdinalIgnoreCase)
            Dim catalog = grp.Key
            Dim dbPath = Backend.CatalogPath(catalog)
            If IO.File.Exists(dbPath) Then Continue For
            Dim err As String = Nothing
            Using db As New Backend(catalog) With {.Tag = "[load] "}
                db.Begin()
                For Each file In grp
                    For Each chunk In SplitGo(IO.File.ReadAllText(file))
                        If Not db.Execute(chunk, Nothing, New TokenWriter(), TokDone, DoneFinal, Nothing) Then
                            err = Path.GetFileName(file) & ": " & db.LastError & " in: " & chunk.Trim()
                            Exit For
                        End If
                    Next
                    If err IsNot Nothing Then Exit For
                Next
                If err Is Nothing Then db.Commit() Else db.Rollback()
            End Using
            If err IsNot Nothing Then
                For Each f In {dbPath, dbPath & "-wal", dbPath & "-shm"}
                    If IO.File.Exists(f) Then IO.File.Delete(f)
                Next
                Console.Error.WriteLine("--load " & err)
                Return False
            End If
            Console.Error.WriteLine("loaded " & catalog & " into " & dbPath)
        Next
        Return True
    End Function

    ''' <summary>Splits a script at lines that hold only GO.</summary>
    Private Function SplitGo(text As String) As List(Of String)
        Dim res As New List(Of String)
        Dim cur As New Text.StringBuilder()
        For Each line In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
            If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                res.Add(cur.ToString())
                cur.Clear()
            Else
                cur.Append(line).Append(vbLf)
            End If
        Next
        res.Add(cur.ToString())
        Return res.Where(Function(c) c.Trim() <> "").ToList()
    End Function
End Module
