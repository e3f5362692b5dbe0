' Renders a prepared DataTable into an A4 PDF through a cPDF instance, with one table row per
' printed line. It reads the current user's page margins from the nastavitve table, then
' configures and initialises the PDF object. It then walks the rows top to bottom with a running
' vertical cursor, and each row advances that cursor by its MaxHeight. Rows whose Col1 holds a
' marker draw single or double rules, logos or product pictures, each written first to a JPEG file
' on disk. Other rows draw each column as text or an embedded picture, plus optional cell borders,
' and a change in the Page column starts a new page.
Imports System.Drawing.Imaging
Imports System.IO

Partial Module Exporti

    'izvozi podatke v PDF datoteko: _sIme_PDF
    Public Sub _izvozPDF1(ByVal _sIme_PDF As String, ByVal _objDT As DataTable, Optional ByVal _bPrikazi As Boolean = True, Optional ByVal _bLezeciList As Boolean = False)
        ' Every layout property below must be set on this object before PDFInit and PDFBeginDoc
        ' run, because those calls start the document with the values in place at that moment.
        Dim _HDR As cPDF
        _HDR = New cPDF()

        Dim scurY As String
        Dim currentYmin As Double
        Dim currentX As Single
        Dim _iVrstica As Integer
        Dim _iZamik As Integer
        Dim _sFont() As String
        Dim _sBoundary() As String
        Dim _dTablYpos As Double
        Dim scurX As String
        Dim fltCurrentX As Double
        Dim _LeftMargin As Single
        Dim _dTopMargin As Double
        Dim _RightMargin As Single
        Dim _BottomMargin As Single
        Dim _FilePic As System.IO.FileInfo
        Dim _img As Drawing.Image
        Dim _FontColor, _BackColor As Color
        Dim _XKoorIzp1, _X_VelSlike, _X_SliLines As Single
        Dim _YKoor2 As Double
        Dim _FloatPageCurrent As Integer
        Dim _imgNew As Drawing.Image
        Try
            ' A missing output folder only raises a warning. Execution continues, and the file is
            ' still created at the path given in _sIme_PDF.
            If System.IO.Directory.Exists(AppVars._gsPotDoIzpisov) = False Then mDic._MojMsg("Pot do mape " & AppVars._gsPotDoIzpisov & " ne najdem! Datoteka ne bo kreirana v pravilno mapo!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            HLovilecNapak._HisLogiranjeSpremb("Kreiram PDF v mapo " & _sIme_PDF)
            _FilePic = New FileInfo(_sIme_PDF)
            ' Deleting any existing file first means the new output replaces it instead of failing
            ' on a file already present.
            If _FilePic.Exists = True Then _FilePic.Delete()
            If Not _aLogoTipi Is Nothing Then _aLogoTipi = Nothing
            _HDR.PDFTitle = "Test PDF Document"
            _HDR.PDFFileName = _sIme_PDF
            _HDR.PDFLoadAFM()
            _HDR.PDFLayoutMode = cPDF.PDFLayoutMd.LAYOUT_DEFAULT
            _HDR.PDFFormatPage = cPDF.PDFFormatPgStr.FORMAT_A4
            If _bLezeciList = True Then
                _HDR.PDFOrientation = cPDF.PDFOrientationStr.ORIENT_PAYSAGE
            Else
                _HDR.PDFOrientation = cPDF.PDFOrientationStr.ORIENT_PORTRAIT
            End If
            _HDR.PDFUnit = cPDF.PDFUnitStr.UNIT_MM
            ' These are the default margins in millimetres, matching PDFUnit. The top margin has
            ' no default here, so it stays 0 unless the user has a ROB_ZGORAJ setting.
            _LeftMargin = 12
            _RightMargin = 9
            _BottomMargin = 9
            Using _HDA As New HDABase("P", 120)
                ' T_PAPERSIZE rows are also returned, but no Case below handles them, so the page
                ' format stays A4.
                _HDA._sSQL = "select * from nastavitve where uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "' and (UPPER(spremenljivka)='ROB_LEVO' or UPPER(spremenljivka)='ROB_DESNO' or UPPER(spremenljivka)='ROB_ZGORAJ' or UPPER(spremenljivka)='ROB_SPODAJ' or UPPER(spremenljivka)='T_PAPERSIZE' ) "
                _HDA._FillDataReader()
                If _HDA._objDataReader.HasRows Then
                    Do While _HDA._objDataReader.Read = True
                        Select Case _HDA._objDataReader("spremenljivka").ToString.ToUpper
                            ' Int truncates the stored value toward negative infinity, so a saved
                            ' margin of 15.8 becomes 15 mm.
                            Case "ROB_LEVO" : _LeftMargin = Int(_HDA._objDataReader("vrednost"))
                            Case "ROB_DESNO" : _RightMargin = Int(_HDA._objDataReader("vrednost"))
                            Case "ROB_ZGORAJ" : _dTopMargin = Int(_HDA._objDataReader("vrednost"))
                            Case "ROB_SPODAJ" : _BottomMargin = Int(_HDA._objDataReader("vrednost"))
                        End Select
                    Loop
                End If
            End Using
            _HDR.PDFBottomMargin = _BottomMargin
            _HDR.PDFTopMargin = _dTopMargin
            _HDR.PDFLeftMargin = _LeftMargin
            _HDR.PDFRightMargin = _RightMargin
            If _bPrikazi = True Then _HDR.PDFView = True
            _HDR.PDFInit()
            _HDR.PDFBeginDoc()
            ' currentYmin is the vertical cursor for the current row. It starts at the top margin
            ' and is restored to it on every new page.
            currentYmin = _dTopMargin
            _FloatPageCurrent = 1
            ' Each row must supply MaxHeight, Page and Col1. Depending on its kind, it must also
            ' supply CXC1 and CurrentX2, or MaxCol with matching ColN, CXCN, FontCN and PorCN
            ' columns.
            For Each objRW As DataRow In _objDT.Rows
                _dTablYpos = objRW("MaxHeight")
                ' A new page is started whenever Page differs from the current one, not only when
                ' it increases. A jump from page 1 to page 3 therefore produces just one new page.
                If objRW("Page") <> _FloatPageCurrent Then
                    _HDR.PDFEndPage()
                    currentYmin = _dTopMargin
                    _HDR.PDFNewPage()
                    _FloatPageCurrent = objRW("Page")
                End If
                ' The rule is drawn 0.45 below the cursor, from CXC1 to CurrentX2. The cursor then
                ' moves 0.1 plus the row's MaxHeight once control reaches spr1.
                If objRW("Col1") = "/LINE/" Then
                    _HDR.PDFLineStyle = cPDF.PDFStyleLgn.pPDF_SOLID
                    _HDR.PDFDrawLine(objRW("CXC1"), currentYmin + 0.45F, objRW("CurrentX2"), currentYmin + 0.45F)
                    currentYmin += 0.1F
                    GoTo spr1
                ElseIf objRW("Col1") = "/DLINE/" Then
                    _HDR.PDFLineStyle = cPDF.PDFStyleLgn.pPDF_SOLID
                    'izpisi dvojno črto
                    _HDR.PDFDrawLine(objRW("CXC1"), currentYmin + 0.45F, objRW("CurrentX2"), currentYmin + 0.45F)
                    ' The second rule sits 0.5 below the first, and the row then uses 1.5 plus
                    ' MaxHeight of vertical space.
                    _HDR.PDFDrawLine(objRW("CXC1"), currentYmin + 0.95F, objRW("CurrentX2"), currentYmin + 0.95F)
                    currentYmin += 1.5
                    GoTo spr1
                End If
                ' Col1 has the form "/SLIKA/;name.ext". The JPEG name keeps everything up to and
                ' including the first dot, so "/SLIKA/;GLAVA.BMP" gives "GLAVA.jpg". A name
                ' without a dot gives just "jpg".
                If Left(objRW("Col1"), 7) = "/SLIKA/" Then 'IZPIS SLIKE
                    _sBoundary = Split(objRW("Col1"), ";")
                    scurY = Left(_sBoundary(1), InStr(_sBoundary(1), ".")) & "jpg"
                    ' Any earlier JPEG with the same name is deleted first. If the bare name is
                    ' not found, the copy in the current directory is removed, and the path is
                    ' pointed there so the new image is written to the current directory.
                    If System.IO.File.Exists(scurY) = False Then
                        If System.IO.File.Exists(CurDir.ToString & "\" & scurY) Then System.IO.File.Delete(CurDir.ToString & "\" & scurY)
                        scurY = Path.Combine(CurDir, scurY)
                    Else
                        System.IO.File.Delete(scurY)
                    End If
                    Do While _iZamik < 5 : _iZamik += 1 : Loop
                    ' This branch is taken when either of the global settings MIT or PDFDRUGLOGO
                    ' reads as true.
                    If CBool(AppVars._VARGLOB("MIT", "L", Nothing, False, Nothing)) Or CBool(AppVars._VARGLOB("PDFDRUGLOGO", "L", Nothing, False, Nothing)) Then
                        Dim _dtSliko As New DataTable
                        ' The three fixed header, stamp and footer names are looked up in LOGOTIPI
                        ' under fixed ImeSlike values. Any other name goes through
                        ' _VrniSlikoFromLogotipi instead.
                        If scurY.ToUpper = "GLAVA.JPG" Or scurY.ToUpper = "ZIG.JPG" Or scurY.ToUpper = "NOGA.JPG" Then
                            Using _HDA1 As New HDABase("P", 120)
                                If scurY.ToUpper = "GLAVA.JPG" Then _HDA1._sSQL = "SELECT * FROM LOGOTIPI WHERE ImeSlike='" & Replace("GLAVAzlogo.BMP", "\", "") & "'" Else If scurY.ToUpper = "ZIG.JPG" Then _HDA1._sSQL = "SELECT * FROM LOGOTIPI WHERE ImeSlike='" & Replace("ZIGzlogo.BMP", "\", "") & "'" Else If scurY.ToUpper = "NOGA.JPG" Then _HDA1._sSQL = "SELECT * FROM LOGOTIPI WHERE ImeSlike='" & Replace("NOGAzlogo.BMP", "\", "") & "'"
                                _HDA1._FillDataTable(_dtSliko)
                            End Using
                            If _dtSliko.Rows.Count > 0 Then
                                ' Only the first matching row is used. Its Podatki bytes are
                                ' turned into an image and saved as JPEG under scurY.
                                _img = HiBrowseModul._GetImageFromByteArray(_dtSliko.Rows(0)("Podatki"))
                                _img.Save(scurY, ImageFormat.Jpeg)
                            End If
                            _dtSliko.Clear()
                            _dtSliko = Nothing
                        Else
                            _img = HiBrowseModul._VrniSlikoFromLogotipi(_sBoundary(1), False)
                            If _img IsNot Nothing Then _img.Save(scurY, ImageFormat.Jpeg)
                        End If
                    Else
                        _img = HiBrowseModul._VrniSlikoFromLogotipi(_sBoundary(1), False)
                        Do While _iZamik < 5 : _iZamik += 1 : Loop
                        If _img IsNot Nothing Then _img.Save(scurY, ImageFormat.Jpeg)
                        Do While _iZamik < 5 : _iZamik += 1 : Loop
                    End If
                    ' A logo with no LOGOTIPI row is left out, as a product with no image is below.
                    If _img Is Nothing Then GoTo spr1
                    ' The image is disposed before PDFImage is called, because PDFImage is given
                    ' the file path and embeds the JPEG from disk, not the in-memory image.
                    _img.Dispose()
                    _img = Nothing
                    _HDR.PDFImage(scurY, CDbl(objRW("CXC1")), currentYmin, CDbl(objRW("CurrentX2")), CDbl(objRW("MaxHeight")))
                    GoTo spr1
                ElseIf Left(objRW("Col1"), 12) = "/SLIKABLAGO/" Then
                    _sBoundary = Split(objRW("Col1"), ";")
                    scurY = Left(_sBoundary(1), InStr(_sBoundary(1), ".")) & "jpg"
                    If System.IO.File.Exists(scurY) = False Then
                        If System.IO.File.Exists(CurDir.ToString & "\" & scurY) Then System.IO.File.Delete(CurDir.ToString & "\" & scurY)
                        scurY = CurDir.ToString & "\" & scurY
                    Else
                        System.IO.File.Delete(scurY)
                    End If
                    _img = HiBrowseModul._VrniSlikoFromBlago(_sBoundary(1), False)
                    If Not _img Is Nothing Then
                        _img.Save(scurY, ImageFormat.Jpeg)
                        _img.Dispose()
                        _img = Nothing
                        _HDR.PDFImage(scurY, CDbl(objRW("CXC1")), currentYmin, CDbl(objRW("CurrentX2")), CDbl(objRW("MaxHeight")))
                    End If
                    GoTo spr1
                End If
                ' FontC is a semicolon list. Field 0 is the font name, 1 the size, 2 to 4 are
                ' "True"/"False" flags, and 5 and 6 are Win32 colours. Field 7 serves as the
                ' column width for image scaling and borders, and field 8 holds the border digits.
                For _iVrstica = 1 To objRW("MaxCol")
                    _sFont = Split(objRW("FontC" & _iVrstica), ";")
                    scurX = objRW("Col" & _iVrstica).ToString
                    fltCurrentX = objRW("CXC" & _iVrstica)
                    _XKoorIzp1 = objRW("CXC" & _iVrstica)
                    _YKoor2 = mDic.JeNul(objRW("MAXHEIGHTCRLF"), 0)
                    currentX = currentYmin
                    ' Text defaults to white on black. FromWin32 overrides the colours only when
                    ' the list has at least six fields (font colour) or seven fields (back
                    ' colour).
                    _FontColor = Color.White : _BackColor = Color.Black
                    If UBound(_sFont) > 4 Then _FontColor = System.Drawing.ColorTranslator.FromWin32(_sFont(5))
                    If UBound(_sFont) > 5 Then _BackColor = System.Drawing.ColorTranslator.FromWin32(_sFont(6))
                    If objRW("Col" & _iVrstica).ToString.Contains("/SLIKACOL/") = True Then
                        If IsDBNull(objRW("SLIKA")) = False Then
                            ' The SLIKA bytes are decoded into a bitmap. It is first scaled to
                            ' MaxHeight minus 2 with its aspect ratio kept, then scaled again to
                            ' fit the width in field 7.
                            _imgNew = New Bitmap(New IO.MemoryStream(CType(objRW("SLIKA"), Byte())))
                            _X_SliLines = _imgNew.Height
                            _X_VelSlike = _imgNew.Width
                            ' Worked example: a 100 by 50 picture in a row with MaxHeight 20
                            ' becomes 36 by 18. With a field 7 width of 30, it then becomes 30 by
                            ' 15.
                            If _X_SliLines > objRW("MaxHeight") Then
                                _X_SliLines = objRW("MaxHeight") - 2
                                _X_VelSlike = _imgNew.Width * _X_SliLines / _imgNew.Height
                            End If
                            If _X_VelSlike > _sFont(7) Then
                                _X_SliLines = _X_SliLines * _sFont(7) / _X_VelSlike
                                _X_VelSlike = _sFont(7)
                            End If
                            If _imgNew Is Nothing = False Then
                                ' The picture is centred horizontally in the column at CXC plus
                                ' half the column width minus half the picture width. Its vertical
                                ' position is the row middle plus half the picture height.
                                _HDR.PDFImage(_imgNew, CSng(fltCurrentX + CDbl(_sFont(7) / 2) - CSng(_X_VelSlike / 2)), CSng(currentYmin + (objRW("MaxHeight") / 2) + _X_SliLines / 2), _X_VelSlike, _X_SliLines)
                            End If
                        End If
                    Else
                        ' Text is placed by _TekstPDF_old at the column's CXC using the PorC
                        ' alignment, with the row's MaxHeight as the cell height and field 7 as
                        ' the width.
                        _TekstPDF_old(_HDR, scurX, fltCurrentX, currentYmin, _sFont(0), CInt(_sFont(1)), IIf(_sFont(2) = "True", True, False), IIf(_sFont(3) = "True", True, False), IIf(_sFont(4) = "True", True, False), _dTablYpos, 0, _FontColor, _BackColor, objRW("PorC" & _iVrstica).ToString, "", _sFont(7))
                    End If
                    ' Border digits in field 8 choose the edges to draw: 1 left, 2 top, 3 right, 4
                    ' bottom, so "14" draws the left and bottom edges. PorC tells where CXC lies
                    ' in the cell: L means the left edge, D the right edge and C the centre. Any
                    ' other PorC draws no border.
                    If objRW("FontC" & _iVrstica) <> "" Then
                        If InStr(_sFont(8), "1") > 0 Then
                            If objRW("PorC" & _iVrstica).ToString.ToUpper = "L" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica), currentYmin, objRW("CXC" & _iVrstica), currentYmin + objRW("MaxHeight"))
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "D" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - _sFont(7), currentYmin, objRW("CXC" & _iVrstica) - _sFont(7), currentYmin + objRW("MaxHeight"))
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "C" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - (_sFont(7) / 2), currentYmin, objRW("CXC" & _iVrstica) - (_sFont(7) / 2), currentYmin + objRW("MaxHeight"))
                            End If
                        End If
                        If InStr(_sFont(8), "2") > 0 Then
                            If objRW("PorC" & _iVrstica).ToString.ToUpper = "L" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica), currentYmin, objRW("CXC" & _iVrstica) + _sFont(7), currentYmin)
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "D" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - _sFont(7), currentYmin, objRW("CXC" & _iVrstica), currentYmin)
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "C" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - (_sFont(7) / 2), currentYmin, objRW("CXC" & _iVrstica) + (_sFont(7) / 2), currentYmin)
                            End If
                        End If
                        If InStr(_sFont(8), "3") > 0 Then
                            If objRW("PorC" & _iVrstica).ToString.ToUpper = "L" Then
                                ' The right edge is drawn 0.1 inside the cell width, so it does
                                ' not overlap the left edge of the next cell.
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) + _sFont(7) - 0.1, currentYmin, objRW("CXC" & _iVrstica) + _sFont(7) - 0.1, currentYmin + objRW("MaxHeight"))
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "D" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - 0.1, currentYmin, objRW("CXC" & _iVrstica) - 0.1, currentYmin + objRW("MaxHeight"))
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "C" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) + (_sFont(7) / 2) - 0.1, currentYmin, objRW("CXC" & _iVrstica) + (_sFont(7) / 2) - 0.1, currentYmin + objRW("MaxHeight"))
                            End If
                        End If
                        If InStr(_sFont(8), "4") > 0 Then
                            If objRW("PorC" & _iVrstica).ToString.ToUpper = "L" Then
                                ' The bottom edge is drawn 0.1 above the row's lower bound,
                                ' keeping it inside the cell.
                                _HDR.PDFDrawLine(CDbl(objRW("CXC" & _iVrstica)), currentYmin + objRW("MaxHeight") - 0.1F, objRW("CXC" & _iVrstica) + _sFont(7), currentYmin + objRW("MaxHeight") - 0.1)
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "D" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - _sFont(7), currentYmin + objRW("MaxHeight") - 0.1F, CDbl(objRW("CXC" & _iVrstica)), currentYmin + objRW("MaxHeight") - 0.1)
                            ElseIf objRW("PorC" & _iVrstica).ToString.ToUpper = "C" Then
                                _HDR.PDFDrawLine(objRW("CXC" & _iVrstica) - (_sFont(7) / 2), currentYmin + objRW("MaxHeight") - 0.1, objRW("CXC" & _iVrstica) + (_sFont(7) / 2), currentYmin + objRW("MaxHeight") - 0.1)
                            End If
                        End If
                    End If
                Next
' Every row reaches this point, including rules and pictures, so each one advances the cursor by
' its own MaxHeight.
spr1:
                currentYmin += objRW("MaxHeight")
            Next
            ' PDFEndDoc finishes the file. If PDFView was set earlier, the document is also shown.
            _HDR.PDFEndDoc()
        Catch ex As Exception
            ' Any failure only shows a message box and is not rethrown, so a partly written file
            ' can remain on disk.
            MessageBox.Show(ex.Message.ToString(), "Error")
        End Try
    End Sub

End Module
