' Shared drawing and image helpers for forms. The GDI+ helpers draw lines, filled rectangles and
' text onto a caller-supplied Graphics and measure text with the typographic string format, and
' _Print uses those measurements to draw its own underline. Image loading turns database byte
' arrays into Image objects through _GetImageFromByteArray. Two lookup functions keep small static
' caches of those bytes, keyed by name, across calls. A global setting read through _VARGLOB with
' key NOLIT switches the colour choice and the line pen width.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Timers
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography

Module HiBrowseModul


    ''' <summary>
    ''' Takes the second underscore-separated part of the parameter as a code and returns a Win32
    ''' (0x00BBGGRR) colour value. White is the default and is always returned when the NOLIT
    ''' setting is not True. For example, "A_20" with the setting on gives RGB(255,65,55) = 55*65536
    ''' + 65*256 + 255 = 3621375, while "A_19" gives light gray.
    ''' </summary>
    Public Function _VrniBarvoPoZeljiStranke(ByVal _sF_Param As String) As Long
        Dim _sTMP() As String = Split(_sF_Param, "_")
        Dim _lRetVal As Long = Drawing.ColorTranslator.ToWin32(Color.White)
        If _VARGLOB("NOLIT", "L", Nothing, False, Nothing) = True Then
            Select Case _sTMP(1)
                Case "19"
                    _lRetVal = Drawing.ColorTranslator.ToWin32(Color.LightGray)
                Case "20"
                    _lRetVal = RGB(255, 65, 55)
            End Select
        End If
        Return _lRetVal
    End Function

#Region "IZRIS NA PANEL KNJIŽENJ"
    ''' <summary>
    ''' Draws a single line in the given colour, using a 0.2 pen when the NOLIT setting is True and
    ''' 0.1 otherwise. The pen is disposed at once, so each call allocates its own pen. Setting
    ''' TextRenderingHint changes the caller's Graphics, and that change carries over to later text
    ''' drawn on it.
    ''' </summary>
    Public Sub _Line(ByRef _objFormGraphics As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal color As Color)
        Dim _objPen As Pen
        If _VARGLOB("NOLIT", "L", Nothing, False, Nothing) = True Then
            _objPen = New Pen(color, 0.2!)
        Else
            _objPen = New Pen(color, 0.1!)
        End If
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias

        _objFormGraphics.DrawLine(_objPen, x1, y1, x2, y2)
        _objPen.Dispose()
        _objPen = Nothing
    End Sub

    ''' <summary>
    ''' Fills the rectangle with a throwaway solid brush, so the caller keeps no brush to dispose.
    ''' </summary>
    Public Sub _Rectangle(ByRef _objFormGraphics As Graphics, ByVal x As Single, ByVal y As Single, ByVal _nWidth As Single, ByVal _nHeight As Single, ByVal color As Color)
        Dim _objSolidBrush As SolidBrush = New SolidBrush(color)
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias

        _objFormGraphics.FillRectangle(_objSolidBrush, x, y, _nWidth, _nHeight)
        _objSolidBrush.Dispose()
        _objSolidBrush = Nothing

    End Sub

    ''' <summary>
    ''' Returns the width of the string measured from the origin with the typographic format, which
    ''' has no extra padding, so the value matches what _Print draws. Trailing spaces are not
    ''' counted here. _TextWidthRTF counts them.
    ''' </summary>
    Public Function _TextWidth(ByRef _objFormGraphics As Graphics, ByVal _sNiz As String, ByVal _objDrawFont As System.Drawing.Font) As Single
        Dim _nX As Single = 0.0!
        Dim _nY As Single = 0.0!
        Dim _objDrawStringFormat As StringFormat
        Dim _objStringSize As SizeF
        Dim _objPointF As PointF = New PointF(_nX, _nY)
        _objDrawStringFormat = StringFormat.GenericTypographic
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        _objStringSize = _objFormGraphics.MeasureString(_sNiz, _objDrawFont, _objPointF, _objDrawStringFormat)
        _objDrawStringFormat.Dispose()
        _objDrawStringFormat = Nothing
        _objPointF = Nothing
        Return _objStringSize.Width

    End Function

    Public Function _TextHeight(ByRef _objFormGraphics As Graphics, ByVal _sNiz As String, ByVal _objDrawFont As System.Drawing.Font) As Single
        Dim _nX As Single = 0.0!
        Dim _nY As Single = 0.0!
        Dim _objDrawStringFormat As StringFormat
        Dim _objStringSize As SizeF
        Dim _objPointF As PointF = New PointF(_nX, _nY)
        _objDrawStringFormat = StringFormat.GenericTypographic
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        ' An empty string is measured as a single space so that callers still get one line's
        ' height instead of zero.
        _objStringSize = _objFormGraphics.MeasureString(IIf(_sNiz = "", " ", _sNiz), _objDrawFont, _objPointF, _objDrawStringFormat)
        _objDrawStringFormat.Dispose()
        _objDrawStringFormat = Nothing
        _objPointF = Nothing
        Return _objStringSize.Height

    End Function
    ''' <summary>
    ''' Same as _TextWidth, but with trailing spaces counted. For example, "ab  " is measured
    ''' including its two final spaces, which matters when text pieces are placed side by side.
    ''' </summary>
    Public Function _TextWidthRTF(ByRef _objFormGraphics As Graphics, ByVal _sNiz As String, ByVal _objDrawFont As System.Drawing.Font) As Single
        Dim _nX As Single = 0.0!
        Dim _nY As Single = 0.0!
        Dim _objDrawStringFormat As StringFormat
        Dim _objStringSize As SizeF
        Dim _objPointF As PointF = New PointF(_nX, _nY)
        _objDrawStringFormat = StringFormat.GenericTypographic
        ' Assigning FormatFlags replaces the typographic format's existing flags with this single
        ' flag instead of adding to them.
        _objDrawStringFormat.FormatFlags = DirectCast(StringFormatFlags.MeasureTrailingSpaces, StringFormatFlags)
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        _objStringSize = _objFormGraphics.MeasureString(_sNiz, _objDrawFont, _objPointF, _objDrawStringFormat)
        _objDrawStringFormat.Dispose()
        _objDrawStringFormat = Nothing
        _objPointF = Nothing
        Return _objStringSize.Width

    End Function

    ''' <summary>
    ''' Height counterpart of _TextWidthRTF, with the same trailing-space flag. Unlike _TextHeight
    ''' it does not substitute a space for an empty string.
    ''' </summary>
    Public Function _TextHeightRTF(ByRef _objFormGraphics As Graphics, ByVal _sNiz As String, ByVal _objDrawFont As System.Drawing.Font) As Single
        Dim _nX As Single = 0.0!
        Dim _nY As Single = 0.0!
        Dim _objDrawStringFormat As StringFormat
        Dim _objStringSize As SizeF
        Dim _objPointF As PointF = New PointF(_nX, _nY)
        _objDrawStringFormat = StringFormat.GenericTypographic
        _objDrawStringFormat.FormatFlags = DirectCast(StringFormatFlags.MeasureTrailingSpaces, StringFormatFlags)
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        _objStringSize = _objFormGraphics.MeasureString(_sNiz, _objDrawFont, _objPointF, _objDrawStringFormat)
        _objDrawStringFormat.Dispose()
        _objDrawStringFormat = Nothing
        _objPointF = Nothing
        Return _objStringSize.Height

    End Function

    ''' <summary>
    ''' Draws text at (x, y) with the typographic format, so the position agrees with the _TextWidth
    ''' and _TextHeight measurements. For an underlined font, the underline is drawn by hand and the
    ''' text is drawn with a copy of the font that keeps only bold and italic. This drops the font's
    ''' own underline, and any strikeout as well.
    ''' </summary>
    Public Sub _Print(ByRef _objFormGraphics As Graphics, ByVal _sNiz As String, ByVal _objDrawFont As System.Drawing.Font, ByVal _objColor As Color, ByVal x As Single, ByVal y As Single)
        Dim _objSolidBrush As SolidBrush = New SolidBrush(_objColor)
        Dim _objDrawStringFormat As StringFormat
        Dim _objUnderline As Font = Nothing

        _objDrawStringFormat = StringFormat.GenericTypographic
        _objFormGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        If _objDrawFont.Underline = True Then

            ' The underline runs from x+0.1 to x+width+0.1, 0.2 units above the measured bottom of
            ' the text. For example, with x=10, y=5, width 40 and height 12, it goes from (10.1,
            ' 16.8) to (50.1, 16.8).
            _Line(_objFormGraphics, x + 0.1, y + _TextHeight(_objFormGraphics, _sNiz, _objDrawFont) - 0.2, x + _TextWidth(_objFormGraphics, _sNiz, _objDrawFont) + 0.1, y + _TextHeight(_objFormGraphics, _sNiz, _objDrawFont) - 0.2, _objColor)
            Dim _objFontStyle As FontStyle = FontStyle.Regular
            If _objDrawFont.Bold = True Then
                _objFontStyle = _objFontStyle Or FontStyle.Bold
            End If

            If _objDrawFont.Italic = True Then
                _objFontStyle = _objFontStyle Or FontStyle.Italic
            End If

            ' Font(Font, FontStyle) copies family and size but uses only the style built above, so
            ' Underline is off in the copy.
            _objUnderline = New Font(_objDrawFont, _objFontStyle)
            _objFormGraphics.DrawString(_sNiz, _objUnderline, _objSolidBrush, x, y, _objDrawStringFormat)

        Else
            _objFormGraphics.DrawString(_sNiz, _objDrawFont, _objSolidBrush, x, y, _objDrawStringFormat)
        End If
        ' Every GDI object created in this call is disposed before returning, including the
        ' temporary font when one was made.
        _objDrawStringFormat.Dispose()
        _objDrawStringFormat = Nothing
        If _objUnderline IsNot Nothing Then
            _objUnderline.Dispose()
            _objUnderline = Nothing
        End If
        _objSolidBrush.Dispose()
        _objSolidBrush = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Converts stored bytes into an Image. A Nothing array returns Nothing, and data that
    ''' Image.FromStream cannot decode also returns Nothing, because the exception is caught.
    ''' </summary>
    Public Function _GetImageFromByteArray(ByVal picData() As Byte) As Image
        If picData Is Nothing Then Return Nothing
        Dim iStart As Int32
        ' When the first two bytes match this fixed pair, decoding starts after a fixed 78-byte
        ' prefix. Otherwise the whole array is decoded.
        If picData(0) = &H15 AndAlso picData(1) = &H1C Then
            iStart = 1
        Else
            iStart = 0
        End If
        Dim iOffset As Int32 = IIf(iStart > 0, 78, 0)
        Dim _ImgRet As Image = Nothing
        Try

            ' The MemoryStream is not closed, because Image.FromStream needs its source stream for
            ' as long as the image is used.
            Dim ms As New MemoryStream(picData, iOffset, picData.Length - iOffset)
            _ImgRet = Image.FromStream(ms)

        Catch

            ' Swallow exception on failed image load.
        End Try
        Return _ImgRet
    End Function

    ''' <summary>
    ''' Returns a logo image by name from the LOGOTIPI table, keeping the raw bytes of up to six
    ''' names in static slots for later calls. A cache hit decodes the cached bytes again, so each
    ''' call returns a new Image. Calling with _bReset True clears all slots and returns Nothing
    ''' without querying.
    ''' </summary>
    Public Function _VrniSlikoFromLogotipi(ByVal _sImeSlike As String, Optional ByVal _bReset As Boolean = False) As Image
        ' Slot i of this name array matches byte array i in the order study, therapy, doc, xray,
        ' gd, barkoda. Both arrays live for the whole process.
        Static _sStaticStateLogotip(5) As String
        Static study() As Byte : Static therapy() As Byte : Static doc() As Byte
        Static xray() As Byte : Static gd() As Byte : Static barkoda() As Byte
        Dim _iPositions As Int32 = -1
        Dim i As Int32
        Dim imgInStar As Image = Nothing
        If _bReset = True Then
            For i = 0 To 5
                _sStaticStateLogotip(i) = Nothing
            Next


            study = Nothing : therapy = Nothing : doc = Nothing
            xray = Nothing : gd = Nothing : barkoda = Nothing

        Else
            ' Finds the first slot whose stored name equals the requested one. Empty slots are
            ' skipped.
            For i = 0 To 5
                If _sStaticStateLogotip(i) Is Nothing = False Then
                    If _sStaticStateLogotip(i) = _sImeSlike Then
                        _iPositions = i
                        Exit For
                    End If
                End If
            Next

            If _iPositions >= 0 Then

                Select Case _iPositions
                    Case 0 : Return _GetImageFromByteArray(study)
                    Case 1 : Return _GetImageFromByteArray(therapy)
                    Case 2 : Return _GetImageFromByteArray(doc)
                    Case 3 : Return _GetImageFromByteArray(xray)
                    Case 4 : Return _GetImageFromByteArray(gd)
                    Case 5 : Return _GetImageFromByteArray(barkoda)
                    Case Else : Return imgInStar
                End Select
            End If


            Dim _DtSlika As New DataTable
            Using DaCSr As New HDABase("P", 120)
                ' Backslashes are removed and single quotes doubled before the name goes into the
                ' SQL text. For example, O'Neil\A becomes O''NeilA.
                DaCSr._sSQL = "SELECT * FROM LOGOTIPI WHERE ImeSlike='" & Replace(Replace(_sImeSlike, "\", ""), "'", "''") & "'"
                DaCSr._FillDataTable(_DtSlika)
            End Using
            If _DtSlika.Rows.Count > 0 Then
                ' Only the first matching row is used, and its Podatki column must hold the image
                ' bytes.
                imgInStar = _GetImageFromByteArray(_DtSlika.Rows(0).Item("Podatki"))
                ' The bytes go into the first empty slot. When all six are taken, the image is
                ' still returned but not cached, so the next call for that name queries again.
                For i = 0 To 5
                    If _sStaticStateLogotip(i) Is Nothing = True Then
                        _sStaticStateLogotip(i) = _sImeSlike

                        Select Case i
                            Case 0 : study = _DtSlika.Rows(0).Item("Podatki")
                            Case 1 : therapy = _DtSlika.Rows(0).Item("Podatki")
                            Case 2 : doc = _DtSlika.Rows(0).Item("Podatki")
                            Case 3 : xray = _DtSlika.Rows(0).Item("Podatki")
                            Case 4 : gd = _DtSlika.Rows(0).Item("Podatki")
                            Case 5 : barkoda = _DtSlika.Rows(0).Item("Podatki")

                        End Select
                        Exit For
                    End If
                Next
            Else
                imgInStar = Nothing
                ' A missing name shows a translated error message box and returns Nothing.
                _MojMsg(_Prevedi("SLIKA Z IMENOM: ") & _sImeSlike & _Prevedi(" NE OBSTAJA!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "", "")
            End If
            _DtSlika.Dispose() : _DtSlika = Nothing
        End If
        Return imgInStar
    End Function


    ''' <summary>
    ''' Returns the picture stored in DATOTEKE_BINARY for a goods code, caching the raw bytes in
    ''' static slots under a normalised key. The key is the code in upper case, with ".JPG" appended
    ''' unless the code already contains it. For example, "ab12" gives "AB12.JPG" and "x.jpg" gives
    ''' "X.JPG". _bReset True clears the cache and returns Nothing.
    ''' </summary>
    Public Function _VrniSlikoFromBlago(ByVal _sSifrablaga As String, Optional ByVal _bReset As Boolean = False) As Image
        Static _sStaticStateBlago(15) As String
        Static _Byte00() As Byte : Static _Byte01() As Byte : Static _Byte02() As Byte
        Static _Byte03() As Byte : Static _Byte04() As Byte : Static _Byte05() As Byte
        Static _Byte06() As Byte : Static _Byte07() As Byte : Static _Byte08() As Byte
        Static _Byte09() As Byte : Static _Byte10() As Byte : Static _Byte11() As Byte
        Static _Byte12() As Byte : Static _Byte13() As Byte : Static _Byte14() As Byte
        Static _Byte15() As Byte
        Dim _iPositions As Int32 = -1
        Dim i As Int32
        Dim imgInStar As Image = Nothing
        Dim _sImeSlike As String
        If InStr(_sSifrablaga.ToUpper, ".JPG") Then
            _sImeSlike = _sSifrablaga
        Else
            _sImeSlike = _sSifrablaga & ".JPG"
        End If

        _sImeSlike = _sImeSlike.ToUpper
        If _bReset = True Then

            For i = 0 To 15
                _sStaticStateBlago(i) = Nothing
            Next
            _Byte00 = Nothing : _Byte01 = Nothing : _Byte02 = Nothing
            _Byte03 = Nothing : _Byte04 = Nothing : _Byte05 = Nothing
            _Byte06 = Nothing : _Byte07 = Nothing : _Byte08 = Nothing
            _Byte09 = Nothing : _Byte10 = Nothing : _Byte11 = Nothing
            _Byte12 = Nothing : _Byte13 = Nothing : _Byte14 = Nothing
            _Byte15 = Nothing

        Else
            ' The search covers all sixteen name slots, and a match in slots 0 to 5 returns a
            ' newly decoded image from the cached bytes.
            For i = 0 To 15
                If _sStaticStateBlago(i) Is Nothing = False Then
                    If _sStaticStateBlago(i) = _sImeSlike Then
                        _iPositions = i
                        Exit For
                    End If
                End If
            Next

            If _iPositions >= 0 Then
                Select Case _iPositions
                    Case 0 : Return _GetImageFromByteArray(_Byte00)
                    Case 1 : Return _GetImageFromByteArray(_Byte01)
                    Case 2 : Return _GetImageFromByteArray(_Byte02)
                    Case 3 : Return _GetImageFromByteArray(_Byte03)
                    Case 4 : Return _GetImageFromByteArray(_Byte04)
                    Case 5 : Return _GetImageFromByteArray(_Byte05)
                    Case Else : Return imgInStar
                End Select
            End If
            Dim _DtSlika As New DataTable

            Using DaCSr As New HDABase("P", 120)
                ' The query filters on the code as passed in, with quotes doubled, not on the
                ' normalised key, so "ab12" and "AB12.JPG" share a cache slot but query
                ' differently.
                DaCSr._sSQL = "SELECT [BINARY] AS PODATKI  FROM DATOTEKE_BINARY WHERE sifrablaga='" & Replace(_sSifrablaga, "'", "''") & "'"
                DaCSr._FillDataTable(_DtSlika)
            End Using

            If _DtSlika.Rows.Count > 0 Then
                imgInStar = _GetImageFromByteArray(_DtSlika.Rows(0).Item("Podatki"))


                ' New bytes are stored only in the first empty slot among 0 to 5. When those are
                ' all filled, the image is returned without being cached.
                For i = 0 To 5
                    If _sStaticStateBlago(i) Is Nothing = True Then
                        _sStaticStateBlago(i) = _sImeSlike
                        Select Case i
                            Case 0 : _Byte00 = _DtSlika.Rows(0).Item("Podatki")
                            Case 1 : _Byte01 = _DtSlika.Rows(0).Item("Podatki")
                            Case 2 : _Byte02 = _DtSlika.Rows(0).Item("Podatki")
                            Case 3 : _Byte03 = _DtSlika.Rows(0).Item("Podatki")
                            Case 4 : _Byte04 = _DtSlika.Rows(0).Item("Podatki")
                            Case 5 : _Byte05 = _DtSlika.Rows(0).Item("Podatki")
                            Case 6 : _Byte06 = _DtSlika.Rows(0).Item("Podatki")
                            Case 7 : _Byte07 = _DtSlika.Rows(0).Item("Podatki")
                            Case 8 : _Byte08 = _DtSlika.Rows(0).Item("Podatki")
                            Case 9 : _Byte09 = _DtSlika.Rows(0).Item("Podatki")
                            Case 10 : _Byte10 = _DtSlika.Rows(0).Item("Podatki")
                            Case 11 : _Byte11 = _DtSlika.Rows(0).Item("Podatki")
                            Case 12 : _Byte12 = _DtSlika.Rows(0).Item("Podatki")
                            Case 13 : _Byte13 = _DtSlika.Rows(0).Item("Podatki")
                            Case 14 : _Byte14 = _DtSlika.Rows(0).Item("Podatki")
                            Case 15 : _Byte15 = _DtSlika.Rows(0).Item("Podatki")
                        End Select
                        Exit For
                    End If
                Next

            Else
                ' When no row matches, the result is Nothing and, unlike the logo lookup, no
                ' message is shown.
                imgInStar = Nothing
            End If
            If _DtSlika Is Nothing = False Then
                _DtSlika.Dispose() : _DtSlika = Nothing
            End If
        End If
        Return imgInStar
    End Function


End Module
