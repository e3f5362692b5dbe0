' Stand-in for cPDF, an outside PDF-writer class that can't be had here.
' A small PDF writer of its own, written from its callers (Exporti.PDF.vb and _TekstPDF_old in
' Exporti.Pomozne.vb): pages of the chosen format and orientation, lines, text in the standard Type1
' fonts (Helvetica, Times, Courier with their bold/italic faces; WinAnsi encoding, where the
' letters of code page 1250 that WinAnsi lacks, such as č, ć, đ, are added by a Differences
' array, so text is written in code page 1250), and pictures as JPEG (DCTDecode) image objects.
' Positions and sizes are in the unit chosen (millimetres): x from the left margin the program
' sets (PDFLeftMargin), y from the top of the page (the program starts its rows at its top margin). Text widths for alignment are measured on the matching system font (PDFLoadAFM).
' PDFEndDoc writes the file PDFFileName and, with PDFView, opens it with the system's viewer.

Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Globalization

Public Class cPDF

    Public Enum PDFLayoutMd
        LAYOUT_DEFAULT
    End Enum

    Public Enum PDFFormatPgStr
        FORMAT_A4
    End Enum

    Public Enum PDFOrientationStr
        ORIENT_PORTRAIT
        ORIENT_PAYSAGE
    End Enum

    Public Enum PDFUnitStr
        UNIT_MM
    End Enum

    Public Enum PDFStyleLgn
        pPDF_SOLID
    End Enum

    Public Property PDFTitle As String = ""
    Public Property PDFFileName As String
    Public Property PDFLayoutMode As PDFLayoutMd = PDFLayoutMd.LAYOUT_DEFAULT
    Public Property PDFFormatPage As PDFFormatPgStr = PDFFormatPgStr.FORMAT_A4
    Public Property PDFOrientation As PDFOrientationStr = PDFOrientationStr.ORIENT_PORTRAIT
    Public Property PDFUnit As PDFUnitStr = PDFUnitStr.UNIT_MM
    Public Property PDFLeftMargin As Double
    Public Property PDFRightMargin As Double
    Public Property PDFTopMargin As Double
    Public Property PDFBottomMargin As Double
    Public Property PDFView As Boolean
    Public Property PDFLineStyle As PDFStyleLgn = PDFStyleLgn.pPDF_SOLID

    ' Objects 1 to 4 are the catalog, the page tree, the shared resources and the document info.
    Private ReadOnly _dObjekti As New Dictionary(Of Integer, Byte())
    Private _nNaslednji As Integer
    Private ReadOnly _lStrani As New List(Of Integer)
    Private ReadOnly _dPisave As New Dictionary(Of String, Integer)
    Private ReadOnly _lSlike As New List(Of Integer)
    Private _msVsebina As MemoryStream
    Private _nK As Double
    Private _nSirinaStr, _nVisinaStr As Double

    Private _sPisava As String = "Helvetica"
    Private _nVelikost As Double = 10
    Private _cBesedilo As Color = Color.Black
    Private _cPolnilo As Color = Color.White

    Private Shared ReadOnly _objCp1250 As Encoding = Encoding.GetEncoding(1250)
    Private Shared ReadOnly _objLatin1 As Encoding = Encoding.GetEncoding(28591)
    Private _objMerilo As Graphics
    Private ReadOnly _dSirine As New Dictionary(Of String, Double)

#Region "Document"

    ''' <summary>Gets the measuring of text widths ready (the metrics of the standard fonts).</summary>
    Public Sub PDFLoadAFM()
        If _objMerilo Is Nothing Then _objMerilo = Graphics.FromImage(New Bitmap(1, 1))
        _dSirine.Clear()
    End Sub

    ''' <summary>Sets the page size from format, orientation and unit.</summary>
    Public Sub PDFInit()
        _nK = 72 / 25.4
        Dim _nS As Double = 595.28, _nV As Double = 841.89
        If PDFOrientation = PDFOrientationStr.ORIENT_PAYSAGE Then
            _nSirinaStr = _nV : _nVisinaStr = _nS
        Else
            _nSirinaStr = _nS : _nVisinaStr = _nV
        End If
    End Sub

    Public Sub PDFBeginDoc()
        If _nK = 0 Then PDFInit()
        _dObjekti.Clear() : _lStrani.Clear() : _dPisave.Clear() : _lSlike.Clear()
        _nNaslednji = 5
        PDFNewPage()
    End Sub

    Public Sub PDFNewPage()
        If _msVsebina IsNot Nothing Then PDFEndPage()
        _msVsebina = New MemoryStream
    End Sub

    Public Sub PDFEndPage()
        If _msVsebina Is Nothing Then Return
        Dim _aVsebina As Byte() = _msVsebina.ToArray
        Dim _nVsebina As Integer = _Objekt(_Sestavi("<< /Length " & _aVsebina.Length & " >>" & vbLf & "stream" & vbLf, _aVsebina, vbLf & "endstream"))
        _lStrani.Add(_Objekt(_Bajti("<< /Type /Page /Parent 2 0 R /Resources 3 0 R /MediaBox [0 0 " & _St(_nSirinaStr) & " " & _St(_nVisinaStr) & "] /Contents " & _nVsebina & " 0 R >>")))
        _msVsebina = Nothing
    End Sub

    ''' <summary>Closes the last page and writes the file; with PDFView it is then opened.</summary>
    Public Sub PDFEndDoc()
        If _msVsebina IsNot Nothing Then PDFEndPage()
        Dim _sb As New StringBuilder("<< /ProcSet [/PDF /Text /ImageB /ImageC] /Font <<")
        For Each _kv As KeyValuePair(Of String, Integer) In _dPisave
            _sb.Append(" /F" & _kv.Value & " " & _kv.Value & " 0 R")
        Next
        _sb.Append(" >> /XObject <<")
        For Each _nSlika As Integer In _lSlike
            _sb.Append(" /Im" & _nSlika & " " & _nSlika & " 0 R")
        Next
        _sb.Append(" >> >>")
        _dObjekti(3) = _Bajti(_sb.ToString)
        _dObjekti(4) = _Bajti("<< /Title " & _Niz(PDFTitle) & " /Producer (cPDF) /CreationDate (D:" & Now.ToString("yyyyMMddHHmmss") & ") >>")
        _dObjekti(2) = _Bajti("<< /Type /Pages /Count " & _lStrani.Count & " /Kids [" & String.Join(" ", _lStrani.ConvertAll(Function(n) n & " 0 R")) & "] >>")
        _dObjekti(1) = _Bajti("<< /Type /Catalog /Pages 2 0 R >>")

        Using _fs As New FileStream(PDFFileName, FileMode.Create, FileAccess.Write)
            Dim _aMesta(_nNaslednji - 1) As Long
            _Pisi(_fs, "%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf)
            For _n As Integer = 1 To _nNaslednji - 1
                _aMesta(_n) = _fs.Position
                _Pisi(_fs, _n & " 0 obj" & vbLf)
                _fs.Write(_dObjekti(_n), 0, _dObjekti(_n).Length)
                _Pisi(_fs, vbLf & "endobj" & vbLf)
            Next
            Dim _nXref As Long = _fs.Position
            _Pisi(_fs, "xref" & vbLf & "0 " & _nNaslednji & vbLf & "0000000000 65535 f " & vbLf)
            For _n As Integer = 1 To _nNaslednji - 1
                _Pisi(_fs, _aMesta(_n).ToString("0000000000") & " 00000 n " & vbLf)
            Next
            _Pisi(_fs, "trailer" & vbLf & "<< /Size " & _nNaslednji & " /Root 1 0 R /Info 4 0 R >>" & vbLf & "startxref" & vbLf & _nXref & vbLf & "%%EOF" & vbLf)
        End Using

        If PDFView Then
            Try
                Diagnostics.Process.Start(PDFFileName)
            Catch ex As Exception
                ' The file is written; a system without a viewer just does not show it.
            End Try
        End If
    End Sub

#End Region

#Region "Drawing"

    Public Sub PDFDrawLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        _Dodaj("0.57 w 0 0 0 RG " & _St(_X(x1)) & " " & _St(_Y(y1)) & " m " & _St(_X(x2)) & " " & _St(_Y(y2)) & " l S")
    End Sub

    ''' <summary>Draws the picture file (JPEG, or any format the system reads) into the box.</summary>
    Public Sub PDFImage(ByVal FileName As String, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        Dim _aBajti As Byte() = File.ReadAllBytes(FileName)
        If Not (_aBajti.Length > 2 AndAlso _aBajti(0) = &HFF AndAlso _aBajti(1) = &HD8) Then
            Using _objSlika As Image = Image.FromStream(New MemoryStream(_aBajti))
                _aBajti = _Jpeg(_objSlika)
            End Using
        End If
        _Slika(_aBajti, x, y, w, h)
    End Sub

    Public Sub PDFImage(ByVal Picture As Image, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        _Slika(_Jpeg(Picture), x, y, w, h)
    End Sub

    ''' <summary>Sets the font for PDFTextOut: Arial/Helvetica, Times or Courier, size in points.</summary>
    Public Sub PDFSetFont(ByVal FontName As String, ByVal Size As Double, ByVal Bold As Boolean, ByVal Italic As Boolean)
        Dim _sIme As String = FontName.ToUpper
        Dim _sDruzina As String = If(_sIme.Contains("TIMES"), "Times", If(_sIme.Contains("COURIER"), "Courier", "Helvetica"))
        Select Case _sDruzina
            Case "Times"
                _sPisava = If(Bold And Italic, "Times-BoldItalic", If(Bold, "Times-Bold", If(Italic, "Times-Italic", "Times-Roman")))
            Case Else
                _sPisava = _sDruzina & If(Bold And Italic, "-BoldOblique", If(Bold, "-Bold", If(Italic, "-Oblique", "")))
        End Select
        _nVelikost = Size
    End Sub

    Public Sub PDFSetTextColor(ByVal TextColor As Color)
        _cBesedilo = TextColor
    End Sub

    Public Sub PDFSetFillColor(ByVal FillColor As Color)
        _cPolnilo = FillColor
    End Sub

    ''' <summary>Fills the box x, y (top left), w, h with the fill colour.</summary>
    Public Sub PDFFillRect(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        _Dodaj(_Barva(_cPolnilo) & " rg " & _St(_X(x)) & " " & _St(_Y(y + h)) & " " & _St(w * _nK) & " " & _St(h * _nK) & " re f")
    End Sub

    ''' <summary>Writes one line of text with its baseline starting at x, y.</summary>
    Public Sub PDFTextOut(ByVal Text As String, ByVal x As Double, ByVal y As Double)
        If Not _dPisave.ContainsKey(_sPisava) Then _dPisave(_sPisava) = _Objekt(_Bajti(_OpisPisave(_sPisava)))
        Dim _ms As New MemoryStream
        Dim _aUkaz As Byte() = _Bajti("BT /F" & _dPisave(_sPisava) & " " & _St(_nVelikost) & " Tf " & _Barva(_cBesedilo) & " rg " & _St(_X(x)) & " " & _St(_Y(y)) & " Td (")
        _ms.Write(_aUkaz, 0, _aUkaz.Length)
        For Each _bZnak As Byte In _objCp1250.GetBytes(Text)
            If _bZnak = 40 OrElse _bZnak = 41 OrElse _bZnak = 92 Then _ms.WriteByte(92)
            _ms.WriteByte(_bZnak)
        Next
        Dim _aKonec As Byte() = _Bajti(") Tj ET" & vbLf)
        _ms.Write(_aKonec, 0, _aKonec.Length)
        _ms.WriteTo(_msVsebina)
    End Sub

    ''' <summary>The width of the text in the current font, in the unit.</summary>
    Public Function PDFTextWidth(ByVal Text As String) As Double
        Dim _nSirina As Double = 0
        For Each _cZnak As Char In Text
            _nSirina += _SirinaZnaka(_cZnak)
        Next
        Return _nSirina / 1000 * _nVelikost / _nK
    End Function

#End Region

#Region "Helpers"

    ''' <summary>The page's x in points of x from the left margin.</summary>
    Private Function _X(ByVal x As Double) As Double
        Return (PDFLeftMargin + x) * _nK
    End Function

    Private Function _Y(ByVal y As Double) As Double
        Return _nVisinaStr - y * _nK
    End Function

    Private Shared Function _St(ByVal _nVrednost As Double) As String
        Return _nVrednost.ToString("0.###", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function _Barva(ByVal _c As Color) As String
        Return _St(_c.R / 255) & " " & _St(_c.G / 255) & " " & _St(_c.B / 255)
    End Function

    Private Shared Function _Bajti(ByVal _s As String) As Byte()
        Return _objLatin1.GetBytes(_s)
    End Function

    Private Shared Function _Sestavi(ByVal _sZacetek As String, ByVal _aSredina As Byte(), ByVal _sKonec As String) As Byte()
        Dim _ms As New MemoryStream
        _ms.Write(_Bajti(_sZacetek), 0, _Bajti(_sZacetek).Length)
        _ms.Write(_aSredina, 0, _aSredina.Length)
        _ms.Write(_Bajti(_sKonec), 0, _Bajti(_sKonec).Length)
        Return _ms.ToArray
    End Function

    Private Shared Sub _Pisi(ByVal _fs As Stream, ByVal _s As String)
        Dim _a As Byte() = _Bajti(_s)
        _fs.Write(_a, 0, _a.Length)
    End Sub

    Private Shared Function _Niz(ByVal _s As String) As String
        Return "(" & If(_s, "").Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ")"
    End Function

    Private Function _Objekt(ByVal _aVsebina As Byte()) As Integer
        _dObjekti(_nNaslednji) = _aVsebina
        _nNaslednji += 1
        Return _nNaslednji - 1
    End Function

    Private Sub _Dodaj(ByVal _sUkaz As String)
        Dim _a As Byte() = _Bajti(_sUkaz & vbLf)
        _msVsebina.Write(_a, 0, _a.Length)
    End Sub

    Private Shared Function _Jpeg(ByVal _objSlika As Image) As Byte()
        Using _ms As New MemoryStream
            _objSlika.Save(_ms, Imaging.ImageFormat.Jpeg)
            Return _ms.ToArray
        End Using
    End Function

    ''' <summary>Adds the JPEG as an image object and draws it into the box (top left x, y).</summary>
    Private Sub _Slika(ByVal _aJpeg As Byte(), ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        Dim _nSirina, _nVisina, _nKomponente As Integer
        Dim _i As Integer = 2
        Do While _i + 9 < _aJpeg.Length
            If _aJpeg(_i) <> &HFF Then _i += 1 : Continue Do
            Dim _bOznaka As Byte = _aJpeg(_i + 1)
            Dim _nDolzina As Integer = _aJpeg(_i + 2) * 256 + _aJpeg(_i + 3)
            If _bOznaka >= &HC0 AndAlso _bOznaka <= &HCF AndAlso _bOznaka <> &HC4 AndAlso _bOznaka <> &HC8 AndAlso _bOznaka <> &HCC Then
                _nVisina = _aJpeg(_i + 5) * 256 + _aJpeg(_i + 6)
                _nSirina = _aJpeg(_i + 7) * 256 + _aJpeg(_i + 8)
                _nKomponente = _aJpeg(_i + 9)
                Exit Do
            End If
            _i += 2 + _nDolzina
        Loop
        If _nSirina = 0 Then Throw New InvalidDataException("Slika ni JPEG.")
        Dim _sBarve As String = If(_nKomponente = 1, "/DeviceGray", If(_nKomponente = 4, "/DeviceCMYK", "/DeviceRGB"))
        Dim _nSlika As Integer = _Objekt(_Sestavi("<< /Type /XObject /Subtype /Image /Width " & _nSirina & " /Height " & _nVisina &
                                                  " /ColorSpace " & _sBarve & " /BitsPerComponent 8 /Filter /DCTDecode /Length " & _aJpeg.Length &
                                                  " >>" & vbLf & "stream" & vbLf, _aJpeg, vbLf & "endstream"))
        _lSlike.Add(_nSlika)
        _Dodaj("q " & _St(w * _nK) & " 0 0 " & _St(h * _nK) & " " & _St(_X(x)) & " " & _St(_Y(y + h)) & " cm /Im" & _nSlika & " Do Q")
    End Sub

    ''' <summary>
    ''' The font object: a standard Type1 font in WinAnsi, with the code page 1250 letters that
    ''' WinAnsi lacks put in the places code page 1250 gives them.
    ''' </summary>
    Private Shared Function _OpisPisave(ByVal _sOsnova As String) As String
        Dim _sb As New StringBuilder("<< /Type /Font /Subtype /Type1 /BaseFont /" & _sOsnova & " /Encoding << /Type /Encoding /BaseEncoding /WinAnsiEncoding /Differences [")
        Dim _objCp1252 As Encoding = Encoding.GetEncoding(1252)
        For _nKoda As Integer = 128 To 255
            Dim _c1250 As Char = _objCp1250.GetChars({CByte(_nKoda)})(0)
            If _c1250 = _objCp1252.GetChars({CByte(_nKoda)})(0) Then Continue For
            Dim _nMesto As Integer = _sZnaki1250.IndexOf(_c1250)
            If _nMesto >= 0 Then _sb.Append(" " & _nKoda & " /" & _aImenaZnakov(_nMesto))
        Next
        _sb.Append(" ] >> >>")
        Return _sb.ToString
    End Function

    ' The letters of code page 1250 that are not in WinAnsi, and their glyph names.
    Private Const _sZnaki1250 As String = "ŚŤŹśťźˇ˘ŁĄŞŻ˛łąşĽ˝ľżŔĂĹĆČĘĚĎĐŃŇŐŘŮŰŢŕăĺćčęěďđńňőřůűţ˙"
    Private Shared ReadOnly _aImenaZnakov As String() = {
        "Sacute", "Tcaron", "Zacute", "sacute", "tcaron", "zacute", "caron", "breve", "Lslash", "Aogonek", "Scedilla", "Zdotaccent",
        "ogonek", "lslash", "aogonek", "scedilla", "Lcaron", "hungarumlaut", "lcaron", "zdotaccent", "Racute", "Abreve", "Lacute",
        "Cacute", "Ccaron", "Eogonek", "Ecaron", "Dcaron", "Dcroat", "Nacute", "Ncaron", "Ohungarumlaut", "Rcaron", "Uring",
        "Uhungarumlaut", "Tcommaaccent", "racute", "abreve", "lacute", "cacute", "ccaron", "eogonek", "ecaron", "dcaron", "dcroat",
        "nacute", "ncaron", "ohungarumlaut", "rcaron", "uring", "uhungarumlaut", "tcommaaccent", "dotaccent"}

    ''' <summary>
    ''' The advance width of a character in 1/1000 of the font size: Courier is fixed at 600, the
    ''' others are measured on the system's Arial or Times New Roman (metric twins of Helvetica and
    ''' Times) at 1000 pixels.
    ''' </summary>
    Private Function _SirinaZnaka(ByVal _cZnak As Char) As Double
        If _sPisava.StartsWith("Courier") Then Return 600
        Dim _sKljuc As String = _sPisava & ChrW(0) & _cZnak
        If _dSirine.ContainsKey(_sKljuc) Then Return _dSirine(_sKljuc)
        If _objMerilo Is Nothing Then PDFLoadAFM()
        Dim _objSlog As FontStyle = FontStyle.Regular
        If _sPisava.Contains("Bold") Then _objSlog = _objSlog Or FontStyle.Bold
        If _sPisava.Contains("Italic") OrElse _sPisava.Contains("Oblique") Then _objSlog = _objSlog Or FontStyle.Italic
        Dim _objOblika As New StringFormat(StringFormat.GenericTypographic)
        _objOblika.FormatFlags = _objOblika.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        Using _objPisava As New Font(If(_sPisava.StartsWith("Times"), "Times New Roman", "Arial"), 1000, _objSlog, GraphicsUnit.Pixel)
            _dSirine(_sKljuc) = _objMerilo.MeasureString(_cZnak.ToString, _objPisava, New PointF(0, 0), _objOblika).Width
        End Using
        Return _dSirine(_sKljuc)
    End Function

#End Region

End Class
