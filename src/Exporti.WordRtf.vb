' Turns a DataTable of pre-positioned report rows into an RTF file, then opens it in Word or hands
' it to the OpenOffice export. _WordRTF reads the user's top margin and OpenOffice settings from
' the nastavitve table and writes an RTF header with a fixed font and colour table. It then walks
' the rows, emitting page breaks when the Page column changes, rules through _CrtaRtf, text cells
' through _TekstRtf, and picture rows into the module-level _aLogoTipi array. Row positions arrive
' in millimetres, become twips by the factor 56.7, and become points for pictures by a further
' division by 20. _aLogoTipi is filled during the row pass and consumed only after the RTF is
' closed, by Word automation or ExportOpenOffice. _TekstRtf_Table writes one text value as RTF,
' using the same f0 to f2 font numbers the header declares.
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Data
Imports System.Text

Imports CarlosAg.ExcelXmlWriter

Partial Module Exporti


#Region "Variables"

    'RTF
    'Tekst v RTF 
    Private Sub _TekstRtf_Table(ByRef _objFileStrem As StreamWriter, _
                                ByVal _sRtext As String, _
                                ByVal _nRcurrentx As Double, ByVal _nRcurrenty As Double, _
                                ByVal _objFont As Font, _
                                ByVal _nRheight As Double, ByVal _nRwidth As Double, _
                                                              ByVal Rbackcolor As System.Drawing.Color, _
                                                              ByVal Rforecolor As System.Drawing.Color, ByVal Ralignment As String, _
                                                              ByVal xokvir As String)
        ' Writes one text value as RTF lines. Each line starts with \plain, which resets
        ' formatting, followed by font, size, colours, bold, italic, underline and alignment
        ' control words and then the text. Any exception is logged and swallowed, so the caller
        ' carries on.
        Try

            Dim _sTmpFormat1 As String
            Dim _sTmpFormat2 As String
            Dim _sTmpFormat3 As String
            Dim _sTmpFormat4 As String
            Dim _sTmpFormat5 As String
            Dim _sTmpFormat6 As String
            Dim _sTmpFormat7 As String
            Dim _sTmpFormat8 As String
            Dim _sTmpFormat9 As String

            Dim _sTekst As String()

            ' Blank or whitespace-only text writes nothing at all, not even the formatting line.
            If Trim(CStr(mDic.JeNul(_sRtext, ""))) <> "" Then

                'oblika črke
                If UCase(_objFont.Name) = "TIMES NEW ROMAN" Then
                    '{\f0 Times New Roman CE;}
                    _sTmpFormat2 = "f0"
                ElseIf UCase(_objFont.Name) = "ARIAL" Then
                    '{\f1 Arial CE;}
                    _sTmpFormat2 = "f1"
                ElseIf UCase(_objFont.Name) = "COURIER NEW" Then
                    '{\f2 Courier New CE;}
                    _sTmpFormat2 = "f2"
                Else
                    ' Any other font name falls back to f0, so the index always points at one of
                    ' the three entries in the header's font table.
                    _sTmpFormat2 = "f0"
                End If

                'Bold - debelina šrifta
                _sTmpFormat3 = CStr(IIf(_objFont.Bold, "\b", ""))

                'Italic - Kurziv
                _sTmpFormat4 = CStr(IIf(_objFont.Italic, "\i", ""))

                'Underline - Podčrtan
                _sTmpFormat5 = CStr(IIf(_objFont.Underline, "\ul", ""))

                'Forecolor  - barva tekst
                _sTmpFormat6 = CStr("\cf" & _VrniBarvoRTF(Rforecolor, "F"))
                'Backcolor - barva ozadja
                _sTmpFormat7 = CStr("\cbpat" & _VrniBarvoRTF(Rbackcolor, "B"))

                'Font size
                _sTmpFormat8 = "\fs" & CStr(Int(_objFont.Size * 1.85)) & " "
                _sTmpFormat9 = "\posy" & CStr(mDic._myRound(_nRcurrenty, 0))

                ' D means right-aligned and C centred, compared case-insensitively; any other
                ' code, including an empty one, gives left alignment.
                If UCase(Ralignment) = "D" Then
                    _sTmpFormat1 = "\qr"
                ElseIf UCase(Ralignment) = "C" Then
                    _sTmpFormat1 = "\qc"
                Else
                    _sTmpFormat1 = "\ql"
                End If

                ' Split always returns at least one element, even for text without a line break,
                ' so index 0 is always present.
                _sTekst = Split(_sRtext, vbCrLf)

                ' ß is written out as a space.
                _sTekst(0) = Replace(_sTekst(0), "ß", " ")

                If _sTekst.Length = 1 Then

                    ' Single-line text: font, size, fore colour, back colour, styles and alignment
                    ' come first, then a space separating the control words from the text. \fs is
                    ' in half-points and is Int(size × 1.85), so a 10 pt font gives Int(18.5) =
                    ' 18, which prints as 9 pt.
                    _objFileStrem.WriteLine("\plain\" & _sTmpFormat2 & _sTmpFormat8 & _sTmpFormat6 & _sTmpFormat7 & _
                                                    _sTmpFormat3 & _
                                           _sTmpFormat4 & _sTmpFormat5 & _sTmpFormat1 & " " & _
                                        _sTekst(0))
                Else
                    ' Multi-line text is flattened: every CR LF becomes a space, so the whole
                    ' value goes out on one line rather than only its first segment.
                    _sTekst(0) = Replace(_sRtext, vbCrLf, " ")
                    _sTekst(0) = Replace(_sTekst(0), "ß", " ")
                    _objFileStrem.WriteLine("\plain\" & _sTmpFormat2 & _sTmpFormat8 & _sTmpFormat6 & _sTmpFormat7 & _
                                                    _sTmpFormat3 & _
                                           _sTmpFormat4 & _sTmpFormat5 & _sTmpFormat1 & " " & _
                                        _sTekst(0))


                    ' A second line with the same formatting and only two spaces follows the
                    ' flattened text.
                    _objFileStrem.WriteLine("\plain\" & _sTmpFormat2 & _sTmpFormat8 & _sTmpFormat6 & _sTmpFormat7 & _
                                                    _sTmpFormat3 & _
                                           _sTmpFormat4 & _sTmpFormat5 & _sTmpFormat1 & "  ")


                End If

            End If

        Catch exc As Exception

            ' Errors are logged through HLovilecNapak without rethrowing.
            HLovilecNapak._HisLog(exc.Message & "/" & exc.ToString, False)

        Finally

        End Try 'Try

    End Sub


    'Danes, dne 26.06.2011 predelal in dodal nov prenos ker se starega ni dalo popravljati
    Public Sub _WordRTF(ByVal _sIme_RTF As String, _
                        ByVal _objDT As DataTable, _
                        Optional ByVal _bLezeciList As Boolean = False)


        ' Expects rows with Page, MaxCol, MaxHeight, CurrentX2 and, per column n, Coln, CXCn,
        ' FontCn and PorCn, with positions in millimetres. The file path argument is overwritten
        ' below with a per-user name in the current directory. _bLezeciList turns the Word
        ' document to landscape and has no effect on the OpenOffice path.
        Dim _objFont As Font
        Dim _nTopMargin As Double
        Dim _nCXC As Double
        Dim _nCXC2 As Double
        Dim _nStran As Long
        Dim _iPicture As Integer = 0
        Dim _nY As Double 'nazadnje vertikalna pozicija

        Dim _sSliceString() As String
        Dim _sLine() As String 'izpis stile za Cell

        Dim _iRazlika As Double

        Dim _iStevec As Integer

        Dim _nPaperheight As Double

        Dim _objRobiRTF As StreamWriter
        Dim _nPgLeftMargin As Double

        Dim oWord As Word.Application

        Dim _objFileToDel As FileInfo

        Dim _bOpenOffice As Boolean

        Dim _oForm As Form = New Form
        Dim _objprocess As System.Diagnostics.Process
        Dim _oSize As SizeF
        Dim _objGraphics As Graphics
        Dim _objFontStyle As FontStyle


        Try

            Dim _objDB As HDABase
            Dim _objDBSQL As HDABase


            ' _aLogoTipi is module-level, so it is cleared first to keep pictures from an earlier
            ' export out of this one.
            If Not _aLogoTipi Is Nothing Then
                _aLogoTipi = Nothing
            End If

            'preberi nastavitve robov da potem definiraš na katerem mestu se prične tekst
            _nPgLeftMargin = 9 'zgornji rob
            ' _nPgLeftMargin holds the top margin. The default of 9 mm is multiplied by 56.7
            ' below, while 510.3 is already 9 × 56.7 twips and goes straight into \margb.
            _nPaperheight = 510.3 'spodnji rob

            'branje nastavitev
            _objDB = New HDABase("P", 120)

            Try

                ' The SQL provider uses UPPER and the others UCASE; both match the setting name
                ' case-insensitively. Quotes in the user name are doubled before it is placed in
                ' the literal.
                If AppVars._gsProvider = "SQL" Then
                    _objDB._sSQL = "select * from nastavitve where uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "' and UPPER(spremenljivka)='ROB_ZGORAJ'  "
                Else
                    _objDB._sSQL = "select * from nastavitve where uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "' and  ucase(spremenljivka)='ROB_ZGORAJ'  "
                End If

                _objDB._FillDataReader()

                If _objDB._objDataReader.HasRows Then

                    _objDB._objDataReader.Read()

                    ' Only the first matching row counts, and Int drops any fraction, so a stored
                    ' 12.7 gives a 12 mm margin.
                    _nPgLeftMargin = CDbl(Int(_objDB._objDataReader("vrednost")))

                End If

            Finally
                ' The reader's owner is disposed even if the query fails; the exception then goes
                ' on to the outer handler.
                If Not _objDB Is Nothing Then _objDB.Dispose()
            End Try


            ' Converts millimetres to twips (1 mm ≈ 56.7 twips): the default 9 mm becomes 510.3.
            _nPgLeftMargin *= 56.7

            ' A hidden form supplies a Graphics in millimetre units, so MeasureString below
            ' returns widths in the same unit as the CXC columns.
            _objGraphics = _oForm.CreateGraphics
            _objGraphics.PageUnit = GraphicsUnit.Millimeter

            'name temp file
            _sIme_RTF = CurDir().ToString & "\" & "T_HRTF" & AppVars._gsUporabnik & ".rtf"
            ' The old temp file is deleted first because the writer below opens in append mode;
            ' without this, a previous export's content would stay at the start.
            _objFileToDel = New FileInfo(_sIme_RTF)

            'If the file to be deleted does not exist, no exception is thrown.
            If _objFileToDel.Exists Then

                _objFileToDel.Delete()

            End If

            ' Code page 1250, the one the header declares.
            _objRobiRTF = New StreamWriter(_sIme_RTF, True, System.Text.Encoding.GetEncoding(1250))

            'izpis header RTF ########################################################################

            _objRobiRTF.WriteLine("{\rtf1\ansi\ansicpg1250\uc1\deff0\deflang1060\deflangfe1060\paperw11906\paperh16838\margt" & _
                                   CStr(mDic._myRound(_nPgLeftMargin, 0)) & "\margb" & _
                                    CStr(mDic._myRound(_nPaperheight, 0)) & _
                                        "{\fonttbl{\f0\froman\fcharset238\fprq2 Times New Roman CE;}" & _
                                                 "{\f1\fswiss\fcharset238\fprq2 Arial CE;}" & _
                                                 "{\f2\fmodern\fcharset238\fprq1 Courier New CE;}}" & _
                                                  "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;\red0\green255\blue255;\red0\green255\blue0;\red255\green0\blue255;\red255\green0\blue0;\red255\green255\blue0;\red255\green255\blue255;\red0\green0\blue128;\red0\green128\blue128;\red0\green128\blue0;\red128\green0\blue128;\red128\green0\blue0;\red128\green128\blue0;\red128\green128\blue128;\red192\green192\blue192;}" & _
                                        "{\info{\title }{\author }{\keywords }" & _
                                                     "{\doccomm Produced by: PsQRFilters V2.11 for QuickReport (www.pragnaan.com)}" & _
                                                    "{\creatim\yr2004\mo3\dy29\hr10\min4}}\viewkind1\paperw11906\paperh16838\margl567\margr567" & _
                                                    "\margt283\margb283\headery0\footery0")

            ' Opens the body group. The first of the two closing braces at the end matches it; the
            ' second closes the \rtf1 group from the header.
            _objRobiRTF.WriteLine("{")

            _nStran = 0

            ' Starting from the first row's page avoids a page break before the first row. An
            ' empty table leaves 0 and writes no rows.
            If _objDT.Rows.Count > 0 Then
                _nStran = CLng(_objDT.Rows(0)("Page"))
            End If

            _iStevec = 0
            _nY = _nPgLeftMargin 'začni z vrstico na y - osi

            For Each _rVr As DataRow In _objDT.Rows


                _iStevec += 1

                ' Zapisovanje vsake vrstice in nove strani in nov list naredi znotraj 
                If _rVr("Page") <> _nStran Then
                    ' A change of the Page value ends the paragraph, resets paragraph formatting,
                    ' breaks the page and restarts y at the top margin. Returning to an earlier
                    ' page number also starts a new page, so rows are expected to be grouped by
                    ' page.
                    _objRobiRTF.WriteLine("\par\pard\page")
                    _nY = _nPgLeftMargin
                    _nStran = CLng(_rVr("Page"))
                End If

                If _rVr("Col1") = "/LINE/" Then

                    ' A /LINE/ row draws one rule 20 twips below the current y, from CXC1 to
                    ' CurrentX2 converted to twips. _iPicture is passed to every _CrtaRtf call and
                    ' incremented after each one.
                    _CrtaRtf(_objRobiRTF, _
                                                            _rVr("CXC1") * 56.7, _
                                                             _nY + 20, _
                                                             (_rVr("CurrentX2") * 56.7), _
                                                           _nY + 20, _
                                                            _iPicture)

                    ' A single rule adds 1 mm on top of the MaxHeight added after the branch.
                    _nY += 56.7
                    _iPicture += 1

                ElseIf _rVr("Col1") = "/DLINE/" Then

                    ' A /DLINE/ row draws a double rule 30 twips apart, at y + 10 and y + 40.
                    ' Unlike /LINE/, it adds no extra millimetre.
                    _CrtaRtf(_objRobiRTF, _
                                                           _rVr("CXC1") * 56.7, _
                                                           _nY + 10, _
                                                           (_rVr("CurrentX2") * 56.7), _
                                                            _nY + 10, _
                                                            _iPicture)

                    _iPicture += 1

                    _CrtaRtf(_objRobiRTF, _
                                                            _rVr("CXC1") * 56.7, _
                                                            _nY + 40, _
                                                           _rVr("CurrentX2") * 56.7, _
                                                            _nY + 40, _
                                                            _iPicture)
                    _iPicture += 1

                ElseIf Left(CStr(_rVr("Col1")), 7) = "/SLIKA/" Then

                    ' The picture row has the form "/SLIKA/;name", and element 1 is the logo name.
                    ' A row without the semicolon fails on the index, and the outer handler logs
                    ' it and ends the export.
                    _sSliceString = Split(CStr(_rVr("Col1")), ";")

                    ' A picture at y 0 is moved down 1 mm.
                    If _nY = 0 Then _nY = 56.7

                    'Proti Wordu najširše definiraj dolžino slike

                    If _aLogoTipi Is Nothing Then
                        ' The array grows by one per picture; Preserve keeps the entries already
                        ' collected.
                        ReDim _aLogoTipi(0)
                    Else
                        ReDim Preserve _aLogoTipi(UBound(_aLogoTipi) + 1)
                    End If


                    _aLogoTipi(UBound(_aLogoTipi)) = New _cLogoTipi

                    With _aLogoTipi(UBound(_aLogoTipi))

                        ._sPotDoLogotipa = CStr(_sSliceString(1))
                        ' Dividing twips by 20 gives points, the unit used by Word's AddPicture.
                        ' For example, CXC1 = 10 mm gives 567 twips, or 28.35 points.
                        ._xCurrent = (_rVr("CXC1") * 56.7) / 20
                        ._yCurrent = _nY / 20
                        ._nWidth = (_rVr("CurrentX2") * 56.7) / 20
                        ._nHeight = (_rVr("MaxHeight") * 56.7) / 20
                        ' The page number is kept so Word can anchor the picture on that page
                        ' later.
                        ._nStran = CDbl(_rVr("Page"))

                    End With

                Else

                    '##########TEXT HEADERJA

                    For _iCol As Integer = 1 To CInt(_rVr("MaxCol"))

                        ' An empty FontC entry keeps the font and split entry from the previous
                        ' column or row, colours included; if no earlier entry exists, _objFont is
                        ' still unset.
                        If _rVr("FontC" & CStr(_iCol)).ToString <> "" Then

                            '### FONTA
                            _sLine = Split(CStr(_rVr("FontC" & CStr(_iCol))), ";")

                            ' Nothing converts to 0, which is FontStyle.Regular; each True flag
                            ' then ORs in its style.
                            _objFontStyle = Nothing
                            If _sLine(2) = "True" Then _objFontStyle = _objFontStyle Or FontStyle.Bold
                            If _sLine(3) = "True" Then _objFontStyle = _objFontStyle Or FontStyle.Italic
                            If _sLine(4) = "True" Then _objFontStyle = _objFontStyle Or FontStyle.Underline

                            _objFont = New Font(_sLine(0), CSng(_sLine(1)), _objFontStyle)

                        End If

                        Dim _sTekst As String

                        _sTekst = _rVr("Col" & CStr(_iCol)).ToString


                        ' The width is in millimetres because of the page unit set on the
                        ' Graphics.
                        _oSize = _objGraphics.MeasureString(_sTekst, _objFont)

                        'D je desno poravnaj
                        If _rVr("PorC" & CStr(_iCol)).ToString() = "D" Then

                            ' For D, CXC is the right edge and the text starts 1.1 measured widths
                            ' to its left. With CXC 100 mm and a width of 20 mm, x = (100 − 22) ×
                            ' 56.7 = 4422.6 twips.
                            _nCXC = (_rVr("CXC" & CStr(_iCol)) - (1.1 * _oSize.Width)) * 56.7
                            _nCXC2 = _nCXC
                            _iRazlika = _oSize.Width * 1.1 * 56.7

                        ElseIf _rVr("PorC" & CStr(_iCol)).ToString() = "C" Then

                            ' For C, CXC is the centre and the text starts half of 1.1 widths to
                            ' its left. The same 100 mm and 20 mm give (100 − 11) × 56.7 = 5046.3
                            ' twips.
                            _nCXC = (_rVr("CXC" & CStr(_iCol)) - (1.1 * _oSize.Width / 2)) * 56.7
                            _nCXC2 = (_rVr("CXC" & CStr(_iCol)) - (1.1 * _oSize.Width / 2)) * 56.7
                            _iRazlika = _oSize.Width * 1.1 * 56.7

                        Else

                            ' Any other code treats CXC as the left edge. In every branch,
                            ' _iRazlika is the padded width, 1.1 × width in twips.
                            _nCXC = _rVr("CXC" & CStr(_iCol)) * 56.7
                            _nCXC2 = _rVr("CXC" & CStr(_iCol)) * 56.7
                            _iRazlika = (1.1 * _oSize.Width) * 56.7

                        End If

                        Dim _nForeColor As System.Drawing.Color = System.Drawing.Color.Black
                        Dim _nBackColor As System.Drawing.Color = System.Drawing.Color.White

                        ' The font entry is "name;size;bold;italic;underline", optionally followed
                        ' by back and fore colours as Win32 colour integers. Missing colours fall
                        ' back to black text on white.
                        If UBound(_sLine) > 4 Then _nBackColor = System.Drawing.ColorTranslator.FromWin32(CInt(_sLine(5)))
                        If UBound(_sLine) > 5 Then _nForeColor = System.Drawing.ColorTranslator.FromWin32(CInt(_sLine(6)))

                        ' y is saved so the 10-twip upward shift for 8 pt Courier New affects only
                        ' this cell. Restoring it after the call keeps every column of the row on
                        ' the same y.
                        _nTopMargin = _nY
                        'Izpis Zapis ##########################

                        If _objFont.Name = "Courier New" Then
                            If Int(_objFont.Size) = 8 Then
                                _nY -= 10
                            End If
                        End If

                        ' Each cell goes to _TekstRtf with the x computed above, the shared row y,
                        ' the row height in twips and the column's alignment code; the last
                        ' argument is always empty here.
                        _TekstRtf(_objRobiRTF, _
                                        _sTekst, _
                                        _nCXC2, _nY, _
                                        _objFont, _
                                        CDbl(mDic.JeNul(_rVr("MaxHeight") * 56.7, 0)), _
                                        _iRazlika, _nBackColor, _nForeColor, _
                                        _rVr("PorC" & CStr(_iCol)).ToString, "")


                        _nY = _nTopMargin

                    Next '_iCol

                End If 'IF vrstice z vmesno črto

                ' Only a row whose Col1 is 'LINE' in single quotes keeps y unchanged. Every other
                ' row, including /LINE/, /DLINE/ and picture rows, moves down by MaxHeight in
                ' twips.
                If _rVr("Col1") = "'LINE'" Then
                    _nY = _nY
                Else
                    _nY = _nY + (_rVr("MaxHeight") * 56.7)

                End If

            Next ' table "P"

            ' Closing the writer flushes the file before Word or OpenOffice reads it.
            _objRobiRTF.Write("}")
            _objRobiRTF.Write("}")
            _objRobiRTF.Close()

            'preberi nastavitve da vidiš ali je vklopljen OpenOffice
            _bOpenOffice = False

            ' The OpenOffice flag is read only after the RTF is complete. Only a VREDNOST of 1
            ' selects OpenOffice; a missing row means Word.
            _objDBSQL = New HDABase("P", 120)

            Try

                _objDBSQL._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE' AND UPORABNIK='" & Replace(AppVars._gsUporabnik, "'", "''") & "'"

                _objDBSQL._FillDataReader()

                If _objDBSQL._objDataReader.HasRows Then

                    _objDBSQL._objDataReader.Read()

                    If _objDBSQL._objDataReader("VREDNOST") = 1 Then _bOpenOffice = True

                End If

            Finally
                If Not _objDBSQL Is Nothing Then _objDBSQL.Dispose()
            End Try

            If _bOpenOffice Then

                ' Receives the RTF path and the collected pictures, which are Nothing when the
                ' report has none.
                ExportOpenOffice._InsertPicture_OpenOffice(_sIme_RTF, _aLogoTipi)

            Else

                ' Word is started late-bound, and a new document is created from the RTF file.
                oWord = CreateObject("Word.Application")

                oWord.Documents.Add(_sIme_RTF)

                If Not _aLogoTipi Is Nothing Then


                    ' _iPicture is reused here as a zero-based index into _aLogoTipi.
                    For _iPicture = 0 To UBound(_aLogoTipi)

                        'izbris datoteke če zaradi vsakega kroga ne zapiše obstoječe 
                        If System.IO.File.Exists(CurDir().ToString & "\" & _aLogoTipi(_iPicture)._sPotDoLogotipa) = True Then
                            ' Any old copy in the current directory is removed before the image is
                            ' saved again under the same name.
                            System.IO.File.Delete(CurDir().ToString & "\" & _aLogoTipi(_iPicture)._sPotDoLogotipa)
                        End If

                        ' The image is fetched by logo name and written to disk because AddPicture
                        ' takes a file path; it is disposed right after saving.
                        Dim _o As Image = HiBrowseModul._VrniSlikoFromLogotipi(_aLogoTipi(_iPicture)._sPotDoLogotipa, False)
                        _o.Save(Path.Combine(CurDir(), _aLogoTipi(_iPicture)._sPotDoLogotipa))
                        _o.Dispose()
                        _o = Nothing

                        ' The picture is linked to the file and saved with the document at the
                        ' point coordinates collected earlier. Its anchor is the range that
                        ' Selection.GoTo returns for the stored page, which places it on that
                        ' page.
                        oWord.ActiveDocument.Shapes.AddPicture( _
                            (CurDir().ToString & "\" & _aLogoTipi(_iPicture)._sPotDoLogotipa), True, _
                        True, _
                        _aLogoTipi(_iPicture)._xCurrent, _
                        _aLogoTipi(_iPicture)._yCurrent, _
                        _aLogoTipi(_iPicture)._nWidth, _
                        _aLogoTipi(_iPicture)._nHeight, _
                         oWord.Selection.GoTo(Word.WdGoToItem.wdGoToPage, Word.WdGoToDirection.wdGoToAbsolute, _aLogoTipi(_iPicture)._nStran))

                    Next

                End If

                If _bLezeciList Then oWord.ActiveDocument.PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape

                ' The result overwrites the temporary RTF path. The shell then opens it with the
                ' program associated with the extension.
                oWord.ActiveDocument.SaveAs(_sIme_RTF)

                oWord.ScreenUpdating = True

                _objprocess = New System.Diagnostics.Process
                _objprocess.StartInfo.FileName = _sIme_RTF

                _objprocess.Start()

                _objprocess.Dispose()
                _objprocess = Nothing

            End If

        Catch exc As IO.IOException

            ' An I/O error is shown as a translated warning asking the user to close the file and
            ' export again, rather than being logged.
            mDic._MojMsg(Prevodi._Prevedi("Datoteko ") & _sIme_RTF & Prevodi._Prevedi(" imaš odprto! Zapri datoteko in ponovno exportiraj podatke v WORD!"), _
                         "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "", "")


        Catch exc As Exception

            ' Any other failure is logged with its stack trace and not rethrown.
            HLovilecNapak._HisLog(exc.Message & "/" & exc.ToString & " StackTrace " & exc.StackTrace.ToString, False)

        Finally

            _objFont = Nothing
            _objGraphics = Nothing

            _objFontStyle = FontStyle.Regular
            _oSize = Nothing

            ' The hidden measuring form is closed and disposed on every path.
            _oForm.Close()
            _oForm.Dispose()
            _oForm = Nothing

        End Try

    End Sub


#End Region

End Module
