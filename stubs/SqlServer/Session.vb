' Stand-in for Microsoft SQL Server for CynoTia's tests and local runs: a TDS listener that runs each
' statement on SQLite.
' This file: one client connection. PRELOGIN, LOGIN7, then SQL batches, RPC requests (sp_executesql
' and procedures called by name), transaction manager requests and attention.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Session
    Private ReadOnly _client As TcpClient
    Private ReadOnly _ps As PacketStream
    Private ReadOnly _id As Integer
    Private _db As Backend
    Private _loginCatalog As String = "master"
    Private _txnId As Long ' current transaction descriptor, 0 = none
    Private Shared s_txnCounter As Long

    Public Sub New(c As TcpClient, id As Integer)
        _client = c
        _id = id
        _ps = New PacketStream(c.GetStream())
    End Sub

    Public Sub Run()
        Try
            If Not Handshake() Then Return
            Do
                Dim type As Byte, status As Byte
                Dim data = _ps.ReadMessage(type, status)
                If data Is Nothing Then Exit Do
                Dim w As New TokenWriter()
                If (status And &H18) <> 0 Then ResetConnection(w, (status And &H8) <> 0) ' a pooled connection taken again
                Try
                    Select Case type
                        Case PktSqlBatch : SqlBatch(data, w)
                        Case PktRpc : Rpc(data, w)
                        Case PktTxnMgr : TxnMgr(data, w)
                        ' Requests are handled one at a time, so by the time an attention arrives
                        ' the earlier reply has already been sent and nothing is cancelled; SQL
                        ' Server cancels the running request before it acknowledges the attention.
                        Case PktAttention : w.Done(TokDone, DoneAttn, 0, 0)
                        Case Else
                            w.Message(TokError, 50000, 1, 16, String.Format("The SQL Server stand-in does not support request type 0x{0:X2}.", type))
                            w.Done(TokDone, DoneError, 0, 0)
                    End Select
                Catch e As Exception When Not TypeOf e Is IOException
                    Program.Log("[" & _id & "] internal error: " & e.ToString())
                    w = New TokenWriter()
                    w.Message(TokError, 50000, 1, 16, "SQL Server stand-in internal error: " & e.Message)
                    w.Done(TokDone, DoneError, 0, 0)
                End Try
                _ps.WriteMessage(PktReply, w.ToArray())
            Loop
        Catch e As IOException
        Catch e As Exception
            Console.Error.WriteLine("[" & _id & "] session error: " & e.ToString())
        Finally
            If _db IsNot Nothing Then _db.Dispose()
            _client.Dispose()
        End Try
    End Sub

    Private Function Handshake() As Boolean
        Dim type As Byte, status As Byte
        Dim data = _ps.ReadMessage(type, status)
        If data Is Nothing OrElse type <> PktPrelogin Then Return False
        _ps.WriteMessage(PktReply, PreloginResponse())
        data = _ps.ReadMessage(type, status)
        If data Is Nothing Then Return False
        If type = PktPrelogin Then
            ' The client started TLS inside PRELOGIN packets: only happens with Encrypt=true.
            Console.Error.WriteLine("[" & _id & "] the client wants TLS (Encrypt=true); the stand-in has none")
            Return False
        End If
        If type <> PktLogin7 Then Return False
        Dim w As New TokenWriter()
        Login7(data, w)
        _ps.WriteMessage(PktReply, w.ToArray())
        Return True
    End Function

    ''' <summary>
    ''' VERSION 15.0.2000, ENCRYPTION 0x02 (not supported: with Encrypt=false SqlClient then does no TLS
    ''' at all), INSTOPT 0, THREADID, MARS off.
    ''' </summary>
    Private Shared Function PreloginResponse() As Byte()
        Dim opts As New List(Of (Byte, Byte())) From {
            (CByte(0), New Byte() {15, 0, &H7, &HD0, 0, 0}),
            (CByte(1), New Byte() {2}),
            (CByte(2), New Byte() {0}),
            (CByte(3), New Byte() {}),
            (CByte(4), New Byte() {0})}
        Dim ms As New MemoryStream()
        Dim off = opts.Count * 5 + 1
        For Each o In opts
            ms.WriteByte(o.Item1)
            ms.WriteByte(CByte(off >> 8)) : ms.WriteByte(CByte(off And &HFF))
            ms.WriteByte(CByte(o.Item2.Length >> 8)) : ms.WriteByte(CByte(o.Item2.Length And &HFF))
            off += o.Item2.Length
        Next
        ms.WriteByte(&HFF)
        For Each o In opts
            ms.Write(o.Item2, 0, o.Item2.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Sub Login7(d As Byte(), w As TokenWriter)
        Dim clientTds = BitConverter.ToUInt32(d, 4)
        Dim packetSize = BitConverter.ToInt32(d, 8)
        ' offset/length pairs at 36 (host), 40 (user), ... 68 (database)
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), BitConverter.ToUInt16(d, at + 2) * 2)
        ' User name and password are never read, so any login succeeds, whereas SQL Server checks
        ' them and refuses a bad one with error 18456.
        Dim db = field(68)
        If clientTds < &H72000000UI Then Throw New NotSupportedException("TDS before 7.2 is not supported")
        If db <> "" Then _loginCatalog = db
        _db = New Backend(_loginCatalog) With {.Tag = "[" & _id & "] "}
        If packetSize < 512 OrElse packetSize > 32767 Then packetSize = 4096
        w.EnvChange(1, _loginCatalog, "master")
        w.Message(TokInfo, 5701, 2, 0, "Changed database context to '" & _loginCatalog & "'.")
        w.EnvChangeBin(7, Collation, New Byte() {})
        w.EnvChange(2, "us_english", "")
        w.LoginAck(If(clientTds >= &H74000004UI, &H74000004UI, clientTds), "Microsoft SQL Server")
        w.EnvChange(4, packetSize.ToString(), "4096")
        w.Done(TokDone, DoneFinal, 0, 0)
        _ps.PacketSize = packetSize
        Program.Log("[" & _id & "] login to " & _loginCatalog & " (" & Backend.CatalogPath(_loginCatalog) & ")")
    End Sub

    ''' <summary>RESETCONNECTION: roll back an open transaction (not with ...SKIPTRAN), go back to the login catalog.</summary>
    Private Sub ResetConnection(w As TokenWriter, endTransaction As Boolean)
        If _txnId <> 0 AndAlso endTransaction Then
            _db.Rollback()
            _txnId = 0
        End If
        ' Only the transaction and the catalog are reset here; SQL Server also drops temporary
        ' tables and restores SET options and other session state.
        If _txnId = 0 AndAlso Not String.Equals(_db.Catalog, _loginCatalog, StringComparison.OrdinalIgnoreCase) Then UseDatabase(_loginCatalog, w)
        w.EnvChangeBin(18, New Byte() {}, New Byte() {})
    End Sub

    Private Sub SqlBatch(d As Byte(), w As TokenWriter)
        Dim r As New TdsReader(d)
        r.SkipAllHeaders()
        Dim sql = Encoding.Unicode.GetString(d, r.Pos, d.Length - r.Pos)
        _db.Execute(sql, Nothing, w, TokDone, DoneFinal, Me)
    End Sub

    Private Sub Rpc(d As Byte(), w As TokenWriter)
        Dim r As New TdsReader(d)
        r.SkipAllHeaders()
        While Not r.Eof
            Dim nameLen = r.U16()
            Dim proc As String
            Dim procId = 0
            If nameLen = &HFFFF Then
                procId = r.U16()
                proc = "procid " & procId
            Else
                proc = r.Ucs2(nameLen)
            End If
            r.U16() ' option flags
            Dim ps As New List(Of Param)
            While Not r.Eof AndAlso r.Peek() <> &HFF AndAlso r.Peek() <> &HFE AndAlso r.Peek() <> &H80
                Dim name = r.BVarChar()
                ' The output flag is skipped and no RETURNVALUE token is ever written, so the
                ' client gets no value back for an output parameter, unlike SQL Server, which
                ' returns it.
                r.U8() ' status (1 = output)
                Dim ti = ParamType.Read(r)
                ps.Add(New Param(If(name = "", Nothing, name), ti.ReadValue(r)))
            End While
            If Not r.Eof Then r.U8() ' separator between batched RPCs
            Dim more = If(r.Eof, DoneFinal, DoneMore)
            Dim ok As Boolean
            If procId = 10 OrElse proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                ' statement, parameter declarations, then the named parameters
                Program.Log("[" & _id & "] " & _db.Catalog & " sp_executesql " & String.Join(", ", ps.Skip(2).Select(Function(p) p.Name & "=" & Show(p.Value))))
                ok = _db.Execute(CStr(ps(0).Value), ps.Skip(2).ToList(), w, TokDoneInProc, DoneMore, Me)
            Else
                Program.Log("[" & _id & "] " & _db.Catalog & " procedure " & proc & " " & String.Join(", ", ps.Select(Function(p) p.Name & "=" & Show(p.Value))))
                ok = _db.RunProcedure(proc, ps, w, TokDoneInProc, DoneMore, Me)
            End If
            w.ReturnStatus(If(ok, 0, -6))
            w.Done(TokDoneProc, more Or If(ok, 0, DoneError), 0, 0)
        End While
    End Sub

    Private Shared Function Show(v As Object) As String
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return "NULL"
        If TypeOf v Is Byte() Then Return "byte[" & CType(v, Byte()).Length & "]"
        If TypeOf v Is String Then Return "'" & CStr(v) & "'"
        If TypeOf v Is DateTime Then Return Dates.Format(CDate(v))
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    ' ---- transactions -----------------------------------------------------------------------------

    ''' <summary>BEGIN: ENVCHANGE 8 gives SqlClient the transaction descriptor. Nested BEGINs stay one transaction.</summary>
    Public Sub BeginTran(w As TokenWriter)
        ' A nested BEGIN does nothing and the first COMMIT ends the whole transaction, whereas SQL
        ' Server counts nesting in @@TRANCOUNT and commits only at the outermost COMMIT.
        If _txnId <> 0 Then Return
        _db.Begin()
        _txnId = Interlocked.Increment(s_txnCounter)
        w.EnvChangeBin(8, BitConverter.GetBytes(_txnId), New Byte() {})
    End Sub

    ''' <summary>COMMIT (ENVCHANGE 9) or ROLLBACK (ENVCHANGE 10).</summary>
    Public Sub EndTran(w As TokenWriter, commit As Boolean)
        If _txnId = 0 Then
            If commit Then Throw New TsqlException(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            Throw New TsqlException(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        End If
        If commit Then _db.Commit() Else _db.Rollback()
        w.EnvChangeBin(CByte(If(commit, 9, 10)), New Byte() {}, BitConverter.GetBytes(_txnId))
        _txnId = 0
    End Sub

    ''' <summary>Transaction manager request: 5 begin, 7 commit, 8 rollback (SqlTransaction).</summary>
    Private Sub TxnMgr(d As Byte(), w As TokenWriter)
        Dim r As New TdsReader(d)
        r.SkipAllHeaders()
        Dim req = r.U16()
        Program.Log("[" & _id & "] " & _db.Catalog & " transaction request " & req)
        Try
            Select Case req
                Case 5 ' begin: isolation level, name
                    ' The isolation level and name are read past and ignored; SQL Server applies
                    ' the requested isolation level.
                    r.U8() : r.BVarChar()
                    BeginTran(w)
                Case 7, 8 ' commit / rollback: name, flags (1 = begin a new one)
                    r.BVarChar()
                    Dim fl = r.U8()
                    EndTran(w, req = 7)
                    If (fl And 1) <> 0 Then BeginTran(w)
                Case Else
                    Throw New TsqlException(50000, "Transaction manager request " & req & " is not supported by the SQL Server stand-in.")
            End Select
            w.Done(TokDone, DoneFinal, 0, 0)
        Catch e As TsqlException
            w.Message(TokError, e.Number, 1, 16, e.Message)
            w.Done(TokDone, DoneError, 0, 0)
        End Try
    End Sub

    ''' <summary>USE name: the session goes on with that catalog's file.</summary>
    Public Sub UseDatabase(name As String, w As TokenWriter)
        If _txnId <> 0 Then Throw New TsqlException(50000, "USE inside a transaction is not supported by the SQL Server stand-in.")
        Dim old = _db.Catalog
        _db.Open(name)
        w.EnvChange(1, name, old)
    End Sub
End Class
