' Stand-in for Microsoft SQL Server for CynoTia's tests and local runs: a TDS listener that runs each
' statement on SQLite.
' This file: the TDS wire format (MS-TDS 7.4, the part SqlClient uses): packets, the reply token
' writer, result column types and the decoding of RPC parameters.
Imports System.IO
Imports System.Numerics
Imports System.Text

Public Module Tds
    ' packet types
    Public Const PktSqlBatch As Byte = &H1, PktRpc As Byte = &H3, PktReply As Byte = &H4, PktAttention As Byte = &H6,
        PktTxnMgr As Byte = &HE, PktLogin7 As Byte = &H10, PktPrelogin As Byte = &H12
    ' tokens
    Public Const TokColMetadata As Byte = &H81, TokRow As Byte = &HD1, TokDone As Byte = &HFD, TokDoneProc As Byte = &HFE,
        TokDoneInProc As Byte = &HFF, TokError As Byte = &HAA, TokInfo As Byte = &HAB, TokEnvChange As Byte = &HE3,
        TokLoginAck As Byte = &HAD, TokReturnStatus As Byte = &H79
    ' DONE status bits
    Public Const DoneFinal As UShort = 0, DoneMore As UShort = 1, DoneError As UShort = 2, DoneCount As UShort = &H10,
        DoneAttn As UShort = &H20

    ' Slovenian_CI_AS: LCID 0x0424, flags ignore case/kana/width, Windows collation (sort id 0), so code
    ' page 1250. SqlClient encodes VARCHAR parameters (the program's @sSQL) with this code page.
    Public ReadOnly Collation As Byte() = {&H24, &H4, &HD0, &H0, &H0}
    Public ReadOnly Epoch1900 As New DateTime(1900, 1, 1)

    Sub New()
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
    End Sub

    ''' <summary>The code page of a collation sent with a VARCHAR/CHAR/TEXT parameter.</summary>
    Public Function CollationEncoding(coll As Byte()) As Encoding
        Dim lcid = If(coll Is Nothing, 0, CInt(coll(0)) Or (CInt(coll(1)) << 8) Or ((CInt(coll(2)) And &HF) << 16))
        Dim sortId = If(coll Is Nothing, 0, coll(4))
        ' Central European LCIDs (sl, hr, cs, pl, hu, sk, ro) use 1250; everything else here 1252.
        Dim ce = New Integer() {&H424, &H41A, &H405, &H415, &H40E, &H41B, &H418}
        ' Only these seven LCIDs with a Windows collation map to 1250 and every other collation to
        ' 1252, whereas SQL Server picks each collation's own code page, such as 1251 for Cyrillic
        ' or 1253 for Greek.
        If sortId = 0 AndAlso Array.IndexOf(ce, lcid) >= 0 Then Return Encoding.GetEncoding(1250)
        Return Encoding.GetEncoding(1252)
    End Function
End Module

''' <summary>Reads and writes whole TDS messages (packets up to the one flagged end-of-message).</summary>
Public Class PacketStream
    Private ReadOnly _s As Stream
    Public PacketSize As Integer = 4096

    Public Sub New(s As Stream)
        _s = s
    End Sub

    ''' <summary>Returns Nothing when the client has gone.</summary>
    Public Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream()
        Dim hdr(7) As Byte
        Dim first = True
        Do
            If Not ReadExact(hdr, 8) Then Return Nothing
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            If len < 8 Then Throw New InvalidDataException("bad packet length " & len)
            Dim body(len - 9) As Byte
            If Not ReadExact(body, body.Length) Then Return Nothing
            If first Then type = hdr(0) : status = hdr(1) : first = False
            ms.Write(body, 0, body.Length)
            If (hdr(1) And 1) <> 0 Then Exit Do ' EOM
        Loop
        Return ms.ToArray()
    End Function

    Private Function ReadExact(buf As Byte(), n As Integer) As Boolean
        Dim off = 0
        While off < n
            Dim r = _s.Read(buf, off, n - off)
            If r <= 0 Then Return False
            off += r
        End While
        Return True
    End Function

    Public Sub WriteMessage(type As Byte, data As Byte())
        Dim max = PacketSize - 8, off = 0, id = 1
        Do
            Dim n = Math.Min(max, data.Length - off)
            Dim last = off + n >= data.Length
            ' Every packet header carries SPID 51, whereas SQL Server puts each session's own SPID
            ' there.
            Dim hdr As Byte() = {type, CByte(If(last, 1, 0)), CByte(((n + 8) >> 8) And &HFF), CByte((n + 8) And &HFF), 0, 51, CByte(id And &HFF), 0}
            _s.Write(hdr, 0, 8)
            _s.Write(data, off, n)
            off += n
            id += 1
        Loop While off < data.Length
        _s.Flush()
    End Sub
End Class

''' <summary>Little-endian reader over a request payload.</summary>
Public Class TdsReader
    Private ReadOnly _b As Byte()
    Public Pos As Integer

    Public Sub New(b As Byte())
        _b = b
    End Sub

    Public ReadOnly Property Eof As Boolean
        Get
            Return Pos >= _b.Length
        End Get
    End Property
    Public Function Peek() As Byte
        Return _b(Pos)
    End Function
    Public Function U8() As Byte
        Pos += 1
        Return _b(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2
        Return CInt(_b(Pos - 2)) Or (CInt(_b(Pos - 1)) << 8)
    End Function
    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(_b, Pos - 4)
    End Function
    Public Function U32() As UInteger
        Pos += 4
        Return BitConverter.ToUInt32(_b, Pos - 4)
    End Function
    Public Function I64() As Long
        Pos += 8
        Return BitConverter.ToInt64(_b, Pos - 8)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(_b, Pos, r, 0, n)
        Pos += n
        Return r
    End Function
    Public Function Ucs2(chars As Integer) As String
        Dim s = Encoding.Unicode.GetString(_b, Pos, chars * 2)
        Pos += chars * 2
        Return s
    End Function
    Public Function BVarChar() As String
        Return Ucs2(U8())
    End Function
    Public Function UsVarChar() As String
        Return Ucs2(U16())
    End Function
    ''' <summary>Skips ALL_HEADERS (SQLBatch, RPC and transaction manager requests, TDS 7.2 and later).</summary>
    Public Sub SkipAllHeaders()
        Pos += BitConverter.ToInt32(_b, Pos)
    End Sub
End Class

''' <summary>Kinds of result column this stand-in sends.</summary>
Public Enum Kind
    TinyInt
    SmallInt
    Int
    BigInt
    Bit
    Float
    DateTime
    Money
    [Decimal]
    NVarChar
    NVarCharMax
    VarBinaryMax
End Enum

Public Class Col
    Public Name As String = ""
    Public Kind As Kind
    Public Scale As Byte
End Class

''' <summary>Builds a reply: a stream of tokens.</summary>
Public Class TokenWriter
    Public ReadOnly Ms As New MemoryStream()

    Public Function ToArray() As Byte()
        Return Ms.ToArray()
    End Function
    Public Sub U8(b As Integer)
        Ms.WriteByte(CByte(b And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        U8(v) : U8(v >> 8) : U8(v >> 16) : U8(v >> 24)
    End Sub
    Public Sub I64(v As Long)
        For i = 0 To 7
            U8(CInt((v >> (8 * i)) And &HFF))
        Next
    End Sub
    Public Sub Bytes(b As Byte())
        Ms.Write(b, 0, b.Length)
    End Sub
    Public Sub Ucs2(s As String)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub BVarChar(s As String)
        U8(s.Length) : Ucs2(s)
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Ucs2(s)
    End Sub

    Public Sub EnvChange(type As Byte, newV As String, oldV As String)
        U8(TokEnvChange) : U16(1 + 1 + 2 * newV.Length + 1 + 2 * oldV.Length) : U8(type) : BVarChar(newV) : BVarChar(oldV)
    End Sub
    Public Sub EnvChangeBin(type As Byte, newV As Byte(), oldV As Byte())
        U8(TokEnvChange) : U16(1 + 1 + newV.Length + 1 + oldV.Length) : U8(type)
        U8(newV.Length) : Bytes(newV) : U8(oldV.Length) : Bytes(oldV)
    End Sub
    ''' <summary>LOGINACK; its TDS version is written big-endian.</summary>
    Public Sub LoginAck(tdsVersion As UInteger, progName As String)
        U8(TokLoginAck) : U16(1 + 4 + 1 + 2 * progName.Length + 4)
        U8(1) ' SQL_TSQL
        U8(CInt(tdsVersion >> 24)) : U8(CInt(tdsVersion >> 16)) : U8(CInt(tdsVersion >> 8)) : U8(CInt(tdsVersion))
        BVarChar(progName)
        U8(15) : U8(0) : U16BigEndian(2000) ' 15.0.2000
    End Sub
    Private Sub U16BigEndian(v As Integer)
        U8(v >> 8) : U8(v)
    End Sub
    ''' <summary>DONE / DONEPROC / DONEINPROC; the row count is 8 bytes from TDS 7.2 on.</summary>
    Public Sub Done(token As Byte, status As Integer, curCmd As Integer, rowCount As Long)
        U8(token) : U16(status) : U16(curCmd) : I64(rowCount)
    End Sub
    ''' <summary>ERROR or INFO token.</summary>
    Public Sub Message(token As Byte, number As Integer, state As Byte, cls As Byte, msg As String, Optional proc As String = "")
        Const server = "SQLSTANDIN"
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        U8(token) : U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 2 * proc.Length + 4)
        I32(number) : U8(state) : U8(cls) : UsVarChar(msg) : BVarChar(server) : BVarChar(proc) : I32(1)
    End Sub
    Public Sub ReturnStatus(v As Integer)
        U8(TokReturnStatus) : I32(v)
    End Sub

    ''' <summary>
    ''' COLMETADATA. Every column is flagged nullable (0x01) and read/write (0x08), so every value is
    ''' sent in its nullable form (INTN, FLTN ...) with a length byte.
    ''' </summary>
    Public Sub ColMetadata(cols As List(Of Col))
        U8(TokColMetadata) : U16(cols.Count)
        For Each c In cols
            I32(0)          ' user type
            U16(&H1 Or &H8) ' flags
            Select Case c.Kind
                Case Kind.TinyInt : U8(&H26) : U8(1)
                Case Kind.SmallInt : U8(&H26) : U8(2)
                Case Kind.Int : U8(&H26) : U8(4)
                Case Kind.BigInt : U8(&H26) : U8(8)
                Case Kind.Bit : U8(&H68) : U8(1)
                Case Kind.Float : U8(&H6D) : U8(8)
                Case Kind.DateTime : U8(&H6F) : U8(8)
                Case Kind.Money : U8(&H6E) : U8(8)
                ' Decimals always go out as precision 38 in 17 bytes and NVARCHAR as 8000 bytes,
                ' whereas SQL Server describes each column with its declared precision or length.
                Case Kind.Decimal : U8(&H6A) : U8(17) : U8(38) : U8(c.Scale)
                Case Kind.NVarChar : U8(&HE7) : U16(8000) : Bytes(Collation)
                Case Kind.NVarCharMax : U8(&HE7) : U16(&HFFFF) : Bytes(Collation)
                Case Kind.VarBinaryMax : U8(&HA5) : U16(&HFFFF)
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(cols As List(Of Col), vals As Object())
        U8(TokRow)
        For i = 0 To cols.Count - 1
            Value(cols(i), vals(i))
        Next
    End Sub

    ''' <summary>One value; v is Nothing or already of the CLR type that matches c.Kind.</summary>
    Private Sub Value(c As Col, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            Select Case c.Kind
                Case Kind.NVarChar : U16(&HFFFF)
                Case Kind.NVarCharMax, Kind.VarBinaryMax : I64(-1)
                Case Else : U8(0)
            End Select
            Return
        End If
        Select Case c.Kind
            Case Kind.TinyInt : U8(1) : U8(CInt(CLng(v)))
            Case Kind.SmallInt : U8(2) : U16(CInt(CLng(v)))
            Case Kind.Int : U8(4) : I32(CInt(CLng(v)))
            Case Kind.BigInt : U8(8) : I64(CLng(v))
            Case Kind.Bit : U8(1) : U8(If(CBool(v), 1, 0))
            Case Kind.Float : U8(8) : I64(BitConverter.DoubleToInt64Bits(CDbl(v)))
            Case Kind.DateTime
                Dim d = CDate(v)
                Dim days = CInt((d.Date - Epoch1900).TotalDays)
                Dim ticks = (d.TimeOfDay.Ticks * 3 + 50000) \ 100000 ' 1/300 s, rounded
                If ticks >= 25920000 Then days += 1 : ticks = 0
                U8(8) : I32(days) : I32(CInt(ticks))
            Case Kind.Money
                Dim m = CLng(Decimal.Round(CDec(v) * 10000D))
                U8(8) : I32(CInt(m >> 32)) : I32(CInt(m And &HFFFFFFFFL))
            Case Kind.Decimal
                Dim d = Decimal.Round(CDec(v), c.Scale)
                Dim mag = BigInteger.Abs(New BigInteger(d * CDec(Math.Pow(10, c.Scale))))
                Dim raw = mag.ToByteArray()
                Dim b(15) As Byte
                Array.Copy(raw, b, Math.Min(16, raw.Length))
                U8(17) : U8(If(d < 0, 0, 1)) : Bytes(b)
            Case Kind.NVarChar
                Dim b = Encoding.Unicode.GetBytes(CStr(v))
                U16(b.Length) : Bytes(b)
            Case Kind.NVarCharMax : Plp(Encoding.Unicode.GetBytes(CStr(v)))
            Case Kind.VarBinaryMax : Plp(CType(v, Byte()))
        End Select
    End Sub

    ''' <summary>A (MAX) value: total length, chunks, then a zero terminator.</summary>
    Private Sub Plp(b As Byte())
        I64(b.Length)
        Dim off = 0
        While off < b.Length
            Dim n = Math.Min(8000, b.Length - off)
            I32(n)
            Ms.Write(b, off, n)
            off += n
        End While
        I32(0)
    End Sub
End Class

''' <summary>TYPE_INFO of an RPC parameter as the client sends it, and the decoding of its value.</summary>
Public Class ParamType
    Public Type As Byte
    Public Len As Integer
    Public Scale As Byte
    Public Plp As Boolean
    Public Coll As Byte()

    Public Shared Function Read(r As TdsReader) As ParamType
        Dim t As New ParamType With {.Type = r.U8()}
        Select Case t.Type
            Case &H1F, &H30, &H32, &H34, &H38, &H3A, &H3B, &H7A, &H3C, &H3D, &H3E, &H7F ' NULL and fixed-length types
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F : t.Len = r.U8() ' GUID, INTN, BITN, FLTN, MONEYN, DATETIMN
            Case &H6A, &H6C : t.Len = r.U8() : r.U8() : t.Scale = r.U8() ' DECIMALN, NUMERICN: length, precision, scale
            Case &H28 ' DATEN
            Case &H29, &H2A, &H2B : t.Scale = r.U8() ' TIMEN, DATETIME2N, DATETIMEOFFSETN
            Case &HA5, &HAD : t.Len = r.U16() : t.Plp = t.Len = &HFFFF ' BIGVARBINARY, BIGBINARY
            Case &HA7, &HAF, &HE7, &HEF ' BIGVARCHAR, BIGCHAR, NVARCHAR, NCHAR
                t.Len = r.U16() : t.Coll = r.Bytes(5) : t.Plp = t.Len = &HFFFF
            Case &H22 : t.Len = r.I32() ' IMAGE
            Case &H23, &H63 : t.Len = r.I32() : t.Coll = r.Bytes(5) ' TEXT, NTEXT
            ' Types such as XML, SQL_VARIANT, user-defined types and table-valued parameters throw
            ' here, though SQL Server accepts them as RPC parameters.
            Case Else : Throw New NotSupportedException(String.Format("TDS type 0x{0:X2} in an RPC parameter", t.Type))
        End Select
        Return t
    End Function

    ''' <summary>The value as Long, Double, Decimal, Boolean, DateTime, String, Byte() or DBNull.</summary>
    Public Function ReadValue(r As TdsReader) As Object
        Select Case Type
            Case &H1F : Return DBNull.Value
            Case &H30 : Return CLng(r.U8())
            Case &H32 : Return r.U8() <> 0
            Case &H34 : Return CLng(I16(r.U16()))
            Case &H38 : Return CLng(r.I32())
            Case &H7F : Return r.I64()
            Case &H3B : Return CDbl(BitConverter.Int32BitsToSingle(r.I32()))
            Case &H3E : Return BitConverter.Int64BitsToDouble(r.I64())
            Case &H3D : Return FromDateTime(r.I32(), r.U32())
            Case &H3A : Return FromSmallDateTime(r.U16(), r.U16())
            Case &H3C : Return Money8(r)
            Case &H7A : Return CDec(r.I32()) / 10000D
        End Select
        If Plp Then Return ReadPlp(r)
        Select Case Type
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F, &H6A, &H6C
                Dim n = r.U8()
                If n = 0 Then Return DBNull.Value
                Select Case Type
                    Case &H24 : Return New Guid(r.Bytes(16)).ToString().ToUpperInvariant()
                    Case &H26
                        Select Case n
                            Case 1 : Return CLng(r.U8())
                            Case 2 : Return CLng(I16(r.U16()))
                            Case 4 : Return CLng(r.I32())
                            Case Else : Return r.I64()
                        End Select
                    Case &H68 : Return r.U8() <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.Int32BitsToSingle(r.I32())), BitConverter.Int64BitsToDouble(r.I64()))
                    Case &H6E : Return If(n = 4, CDec(r.I32()) / 10000D, Money8(r))
                    Case &H6F : Return If(n = 4, FromSmallDateTime(r.U16(), r.U16()), FromDateTime(r.I32(), r.U32()))
                    Case Else ' DECIMALN / NUMERICN: sign byte, then the magnitude, little-endian
                        Dim positive = r.U8() = 1
                        Dim mag = r.Bytes(n - 1)
                        ReDim Preserve mag(mag.Length) ' a zero high byte keeps BigInteger unsigned
                        Dim v = CDec(New BigInteger(mag))
                        For i = 1 To Scale
                            v /= 10D
                        Next
                        Return If(positive, v, -v)
                End Select
            Case &H28
                If r.U8() = 0 Then Return DBNull.Value
                Return ReadDate(r)
            Case &H29, &H2A, &H2B
                If r.U8() = 0 Then Return DBNull.Value
                Dim tlen = If(Scale <= 2, 3, If(Scale <= 4, 4, 5))
                Dim tb = r.Bytes(tlen)
                Dim units As Long = 0
                For i = tlen - 1 To 0 Step -1
                    units = (units << 8) Or tb(i)
                Next
                For i = Scale To 6
                    units *= 10
                Next
                If Type = &H29 Then Return New TimeSpan(units).ToString()
                Dim dt = ReadDate(r).AddTicks(units)
                ' The offset is added to the UTC value and then dropped, so the result is local
                ' time without its offset, whereas SQL Server keeps a datetimeoffset parameter
                ' together with its offset.
                If Type = &H2B Then dt = dt.AddMinutes(I16(r.U16()))
                Return dt
            Case &HA5, &HAD
                Dim n = r.U16()
                If n = &HFFFF Then Return DBNull.Value
                Return r.Bytes(n)
            Case &HE7, &HEF
                Dim n = r.U16()
                If n = &HFFFF Then Return DBNull.Value
                Return r.Ucs2(n \ 2)
            Case &HA7, &HAF
                Dim n = r.U16()
                If n = &HFFFF Then Return DBNull.Value
                Return CollationEncoding(Coll).GetString(r.Bytes(n))
            Case &H22, &H23, &H63
                Dim n = r.I32() ' TEXT/NTEXT/IMAGE: 4-byte length, then the value
                If n = -1 Then Return DBNull.Value
                Dim b = r.Bytes(n)
                If Type = &H22 Then Return b
                If Type = &H63 Then Return Encoding.Unicode.GetString(b)
                Return CollationEncoding(Coll).GetString(b)
        End Select
        Throw New NotSupportedException(String.Format("TDS type 0x{0:X2}", Type))
    End Function

    Private Shared Function I16(v As Integer) As Integer
        Return If(v >= 32768, v - 65536, v)
    End Function

    Private Shared Function Money8(r As TdsReader) As Decimal
        Dim hi = CLng(r.I32())
        Dim lo = CLng(r.U32())
        Return CDec((hi << 32) Or lo) / 10000D
    End Function

    Private Shared Function ReadDate(r As TdsReader) As DateTime
        Dim d = CInt(r.U8()) Or (CInt(r.U8()) << 8) Or (CInt(r.U8()) << 16)
        Return DateTime.MinValue.AddDays(d)
    End Function

    Private Shared Function FromDateTime(days As Integer, ticks300 As UInteger) As DateTime
        Return Epoch1900.AddDays(days).AddTicks(CLng(Math.Round(ticks300 * (10000000.0 / 300.0))))
    End Function

    Private Shared Function FromSmallDateTime(days As Integer, mins As Integer) As DateTime
        Return Epoch1900.AddDays(days).AddMinutes(mins)
    End Function

    Private Function ReadPlp(r As TdsReader) As Object
        Dim total = r.I64()
        If total = -1 Then Return DBNull.Value
        Dim ms As New MemoryStream()
        Do
            Dim n = r.I32()
            If n = 0 Then Exit Do
            Dim chunk = r.Bytes(n)
            ms.Write(chunk, 0, n)
        Loop
        Dim b = ms.ToArray()
        Select Case Type
            Case &HE7, &HEF : Return Encoding.Unicode.GetString(b)
            Case &HA7, &HAF : Return CollationEncoding(Coll).GetString(b)
            Case Else : Return b
        End Select
    End Function
End Class
