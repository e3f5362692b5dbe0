' Stand-in for the java.util.zip classes of the J# runtime (vjslib), which can't be had for .NET 4.8
' or Mono. Instead ZipEntry, ZipInputStream and ZipOutputStream read and write plain zip archives
' (stored or deflated entries, no zip64, no encryption) with System.IO.Compression.DeflateStream,
' entry by entry as Java's do: getNextEntry/read until -1, putNextEntry/write/closeEntry.
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Namespace java.util.zip

    ''' <summary>One entry of a zip archive; a name ending in "/" is a folder.</summary>
    Public Class ZipEntry
        Private ReadOnly _sIme As String
        Friend Metoda As Integer = 8
        Friend Crc As UInteger
        Friend StisnjenaDolzina As Long
        Friend Dolzina As Long
        Friend OdmikGlave As Long
        Friend Cas As Date = Date.Now

        Public Sub New(ByVal name As String)
            If name Is Nothing Then Throw New ArgumentNullException("name")
            _sIme = name
        End Sub

        Public Function getName() As String
            Return _sIme
        End Function

        Public Function isDirectory() As Boolean
            Return _sIme.EndsWith("/")
        End Function
    End Class

    ''' <summary>CRC-32 as zip files use it (polynomial EDB88320).</summary>
    Friend Class Crc32
        Private Shared ReadOnly _aTabela() As UInteger = NarediTabelo()

        Private Shared Function NarediTabelo() As UInteger()
            Dim a(255) As UInteger
            For i As UInteger = 0 To 255
                Dim c As UInteger = i
                For k As Integer = 0 To 7
                    If (c And 1UI) <> 0 Then c = &HEDB88320UI Xor (c >> 1) Else c = c >> 1
                Next
                a(CInt(i)) = c
            Next
            Return a
        End Function

        Public Shared Function Izracunaj(ByVal a() As Byte, ByVal n As Integer) As UInteger
            Dim c As UInteger = &HFFFFFFFFUI
            For i As Integer = 0 To n - 1
                c = _aTabela(CInt((c Xor a(i)) And &HFFUI)) Xor (c >> 8)
            Next
            Return c Xor &HFFFFFFFFUI
        End Function

        ' MS-DOS date and time, as zip headers hold them.
        Public Shared Function DosCas(ByVal d As Date) As UInteger
            If d.Year < 1980 Then d = New Date(1980, 1, 1)
            Dim nDatum As UInteger = CUInt(((d.Year - 1980) << 9) Or (d.Month << 5) Or d.Day)
            Dim nUra As UInteger = CUInt((d.Hour << 11) Or (d.Minute << 5) Or (d.Second \ 2))
            Return (nDatum << 16) Or nUra
        End Function

        Public Shared Function IzDosCasa(ByVal n As UInteger) As Date
            Try
                Return New Date(CInt((n >> 25) And &H7FUI) + 1980, CInt((n >> 21) And &HFUI), CInt((n >> 16) And &H1FUI), _
                                CInt((n >> 11) And &H1FUI), CInt((n >> 5) And &H3FUI), CInt((n And &H1FUI) * 2))
            Catch ex As ArgumentOutOfRangeException
                Return New Date(1980, 1, 1)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Reads the entries of a zip archive one after another. The archive's directory at its end is
    ''' read first, so the whole underlying stream is read when the stream is made.
    ''' </summary>
    Public Class ZipInputStream
        Inherits java.io.InputStream

        ' Names without the UTF-8 flag are in the DOS code page 437 (Latin-1 where that is missing).
        Private Shared ReadOnly Dos As Encoding = NaloziDos()

        Private ReadOnly _aArhiv() As Byte
        Private ReadOnly _aVnosi As New List(Of ZipEntry)
        Private _nNaslednji As Integer
        Private _objVnos As Stream
        Private ReadOnly _objVir As java.io.InputStream

        Public Sub New(ByVal [in] As java.io.InputStream)
            _objVir = [in]
            Using ms As New MemoryStream()
                [in].Tok.CopyTo(ms)
                _aArhiv = ms.ToArray()
            End Using
            PreberiImenik()
        End Sub

        Private Shared Function NaloziDos() As Encoding
            Try
                Return Encoding.GetEncoding(437)
            Catch ex As Exception
                Return Encoding.GetEncoding(28591)
            End Try
        End Function

        Private Function U16(ByVal p As Long) As Integer
            Return _aArhiv(CInt(p)) Or (CInt(_aArhiv(CInt(p + 1))) << 8)
        End Function

        Private Function U32(ByVal p As Long) As UInteger
            Return CUInt(U16(p)) Or (CUInt(U16(p + 2)) << 16)
        End Function

        ' The end-of-central-directory record (signature 06054b50) gives where the directory lies.
        Private Sub PreberiImenik()
            Dim nKonec As Integer = -1
            For p As Integer = _aArhiv.Length - 22 To Math.Max(0, _aArhiv.Length - 22 - 65535) Step -1
                If U32(p) = &H6054B50UI Then
                    nKonec = p
                    Exit For
                End If
            Next
            If nKonec < 0 Then
                If _aArhiv.Length = 0 Then Return
                Throw New IOException("Not a zip archive.")
            End If
            Dim nStevilo As Integer = U16(nKonec + 10)
            Dim p2 As Long = U32(nKonec + 16)
            For i As Integer = 1 To nStevilo
                If U32(p2) <> &H2014B50UI Then Throw New IOException("Damaged zip directory.")
                Dim nZastavice As Integer = U16(p2 + 8)
                Dim nDolzImena As Integer = U16(p2 + 28)
                Dim objKodiranje As Encoding = If((nZastavice And &H800) <> 0, Encoding.UTF8, Dos)
                Dim e As New ZipEntry(objKodiranje.GetString(_aArhiv, CInt(p2 + 46), nDolzImena))
                e.Metoda = U16(p2 + 10)
                e.Cas = Crc32.IzDosCasa(U32(p2 + 12))
                e.Crc = U32(p2 + 16)
                e.StisnjenaDolzina = U32(p2 + 20)
                e.Dolzina = U32(p2 + 24)
                e.OdmikGlave = U32(p2 + 42)
                _aVnosi.Add(e)
                p2 += 46 + nDolzImena + U16(p2 + 30) + U16(p2 + 32)
            Next
        End Sub

        ''' <summary>Moves to the next entry and returns it; Nothing after the last one.</summary>
        Public Function getNextEntry() As ZipEntry
            closeEntry()
            If _nNaslednji >= _aVnosi.Count Then Return Nothing
            Dim e As ZipEntry = _aVnosi(_nNaslednji)
            _nNaslednji += 1
            If U32(e.OdmikGlave) <> &H4034B50UI Then Throw New IOException("Damaged zip entry: " & e.getName())
            Dim nPodatki As Long = e.OdmikGlave + 30 + U16(e.OdmikGlave + 26) + U16(e.OdmikGlave + 28)
            Dim objSurovo As New MemoryStream(_aArhiv, CInt(nPodatki), CInt(e.StisnjenaDolzina), False)
            Select Case e.Metoda
                Case 0
                    _objVnos = objSurovo
                Case 8
                    _objVnos = New DeflateStream(objSurovo, CompressionMode.Decompress)
                Case Else
                    Throw New IOException("Unsupported zip compression method " & e.Metoda & ": " & e.getName())
            End Select
            Return e
        End Function

        ''' <summary>Reads from the current entry; -1 at the end of the entry.</summary>
        Public Overrides Function read(ByVal b() As SByte) As Integer
            If _objVnos Is Nothing Then Return -1
            If b.Length = 0 Then Return 0
            Dim a(b.Length - 1) As Byte
            Dim n As Integer = _objVnos.Read(a, 0, a.Length)
            If n <= 0 Then Return -1
            Buffer.BlockCopy(a, 0, b, 0, n)
            Return n
        End Function

        Public Sub closeEntry()
            If _objVnos IsNot Nothing Then _objVnos.Dispose()
            _objVnos = Nothing
        End Sub

        ''' <summary>Closes the archive and the stream it was read from.</summary>
        Public Overrides Sub close()
            closeEntry()
            _objVir.close()
        End Sub
    End Class

    ''' <summary>
    ''' Writes a zip archive entry by entry. Each entry is held in memory until closeEntry (or the
    ''' next putNextEntry, or close) and then written deflated (stored when empty); close writes the
    ''' archive's directory.
    ''' </summary>
    Public Class ZipOutputStream
        Inherits java.io.OutputStream

        Private ReadOnly _objCilj As java.io.OutputStream
        Private ReadOnly _aVnosi As New List(Of ZipEntry)
        Private _objVnos As ZipEntry
        Private _objPodatki As MemoryStream
        Private _nOdmik As Long
        Private _bZaprt As Boolean

        Public Sub New(ByVal out As java.io.OutputStream)
            _objCilj = out
            ' Offsets in the archive count from the start of the file, also when appending.
            If out.Tok.CanSeek Then _nOdmik = out.Tok.Position
        End Sub

        ''' <summary>Starts a new entry, closing the one before if it is still open.</summary>
        Public Sub putNextEntry(ByVal e As ZipEntry)
            closeEntry()
            _objVnos = e
            _objPodatki = New MemoryStream()
        End Sub

        Public Overrides Sub write(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer)
            If _objVnos Is Nothing Then Throw New IOException("No current zip entry.")
            Dim a(len - 1) As Byte
            Buffer.BlockCopy(b, off, a, 0, len)
            _objPodatki.Write(a, 0, len)
        End Sub

        ''' <summary>Writes the current entry (local header and data) to the archive.</summary>
        Public Sub closeEntry()
            If _objVnos Is Nothing Then Return
            Dim e As ZipEntry = _objVnos
            Dim aSurovo() As Byte = _objPodatki.ToArray()
            Dim aStisnjeno() As Byte
            ' A folder, and an empty file (for which DeflateStream writes no block at all), are
            ' stored, as zip programs store them.
            If e.isDirectory() OrElse aSurovo.Length = 0 Then
                e.Metoda = 0
                aStisnjeno = aSurovo
            Else
                e.Metoda = 8
                Using ms As New MemoryStream()
                    Using d As New DeflateStream(ms, CompressionMode.Compress, True)
                        d.Write(aSurovo, 0, aSurovo.Length)
                    End Using
                    aStisnjeno = ms.ToArray()
                End Using
            End If
            e.Crc = Crc32.Izracunaj(aSurovo, aSurovo.Length)
            e.Dolzina = aSurovo.Length
            e.StisnjenaDolzina = aStisnjeno.Length
            e.Cas = Date.Now
            e.OdmikGlave = _nOdmik

            Dim aIme() As Byte = Encoding.UTF8.GetBytes(e.getName())
            Using ms As New MemoryStream(), w As New BinaryWriter(ms)
                w.Write(&H4034B50UI)
                w.Write(CUShort(20))
                w.Write(CUShort(&H800))
                w.Write(CUShort(e.Metoda))
                w.Write(Crc32.DosCas(e.Cas))
                w.Write(e.Crc)
                w.Write(CUInt(e.StisnjenaDolzina))
                w.Write(CUInt(e.Dolzina))
                w.Write(CUShort(aIme.Length))
                w.Write(CUShort(0))
                w.Write(aIme)
                w.Write(aStisnjeno)
                w.Flush()
                Pisi(ms.ToArray())
            End Using
            _aVnosi.Add(e)
            _objVnos = Nothing
            _objPodatki = Nothing
        End Sub

        Private Sub Pisi(ByVal a() As Byte)
            _objCilj.Tok.Write(a, 0, a.Length)
            _nOdmik += a.Length
        End Sub

        ''' <summary>Closes the last entry, writes the archive's directory and closes the stream written to.</summary>
        Public Overrides Sub close()
            If _bZaprt Then Return
            closeEntry()
            Dim nZacetek As Long = _nOdmik
            Using ms As New MemoryStream(), w As New BinaryWriter(ms)
                For Each e As ZipEntry In _aVnosi
                    Dim aIme() As Byte = Encoding.UTF8.GetBytes(e.getName())
                    w.Write(&H2014B50UI)
                    w.Write(CUShort(20))
                    w.Write(CUShort(20))
                    w.Write(CUShort(&H800))
                    w.Write(CUShort(e.Metoda))
                    w.Write(Crc32.DosCas(e.Cas))
                    w.Write(e.Crc)
                    w.Write(CUInt(e.StisnjenaDolzina))
                    w.Write(CUInt(e.Dolzina))
                    w.Write(CUShort(aIme.Length))
                    w.Write(CUShort(0))
                    w.Write(CUShort(0))
                    w.Write(CUShort(0))
                    w.Write(CUShort(0))
                    w.Write(CUInt(If(e.isDirectory(), &H10, 0)))
                    w.Write(CUInt(e.OdmikGlave))
                    w.Write(aIme)
                Next
                w.Flush()
                Dim nVelikost As Long = ms.Length
                w.Write(&H6054B50UI)
                w.Write(CUShort(0))
                w.Write(CUShort(0))
                w.Write(CUShort(_aVnosi.Count))
                w.Write(CUShort(_aVnosi.Count))
                w.Write(CUInt(nVelikost))
                w.Write(CUInt(nZacetek))
                w.Write(CUShort(0))
                w.Flush()
                Pisi(ms.ToArray())
            End Using
            _bZaprt = True
            _objCilj.close()
        End Sub
    End Class

End Namespace
