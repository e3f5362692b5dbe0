Imports System.IO

Partial Module Exporti

    ''' <summary>
    ''' True when the file exists and can't be opened for writing alone, because another program
    ''' (a spreadsheet with the last export, say) has it open.
    ''' </summary>
    Public Function _IsFileOpen(ByVal _sPotDatoteke As String) As Boolean
        If Not File.Exists(_sPotDatoteke) Then Return False
        Try
            Using _objDatoteka As New FileStream(_sPotDatoteke, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Opens the file in OpenOffice (Calc for a spreadsheet, Writer for a text), through its
    ''' desktop as ExportOpenOffice reaches it.
    ''' </summary>
    Public Sub _OdpriOpenOffice(ByVal _sPotDatoteke As String)
        Dim _aArgs(0) As Object
        _aArgs(0) = _MakePropertyValue("Hidden", False)
        StarDesktop.LoadComponentFromUrl(ConvertToURL(_sPotDatoteke), "_blank", 0, _aArgs)
    End Sub

    ''' <summary>
    ''' A com.sun.star.beans.PropertyValue with the name and value, for the arguments of the
    ''' OpenOffice calls.
    ''' </summary>
    Public Function _MakePropertyValue(ByVal _sIme As String, ByVal _oVrednost As Object) As Object
        Dim _objLastnost As Object = CreateUnoStruct("com.sun.star.beans.PropertyValue")
        _objLastnost.Name = _sIme
        _objLastnost.Value = _oVrednost
        Return _objLastnost
    End Function

    'RTF
    'Tekst v RTF
    ''' <summary>
    ''' Writes one cell as a paragraph of its own, framed at its place on the page: x and y in twips
    ''' from the top left corner, _nSirina twips wide, with the text and formatting of
    ''' _TekstRtf_Table.
    ''' </summary>
    Public Sub _TekstRtf(ByRef _objFileStrem As StreamWriter, _
                         ByVal _sTekst As String, _
                         ByVal _nX As Double, ByVal _nY As Double, _
                         ByVal _objFont As Font, _
                         ByVal _nVisina As Double, ByVal _nSirina As Double, _
                         ByVal _cOzadje As System.Drawing.Color, ByVal _cPisava As System.Drawing.Color, _
                         ByVal _sPoravnava As String, ByVal _sOkvir As String)
        _objFileStrem.WriteLine("\pard\pvpg\phpg\posx" & CStr(mDic._myRound(_nX, 0)) & "\posy" & CStr(mDic._myRound(_nY, 0)) & "\absw" & CStr(mDic._myRound(_nSirina, 0)))
        _TekstRtf_Table(_objFileStrem, _sTekst, _nX, _nY, _objFont, _nVisina, _nSirina, _cOzadje, _cPisava, _sPoravnava, _sOkvir)
        _objFileStrem.WriteLine("\par")
    End Sub

    'Črta v RTF
    ''' <summary>
    ''' Writes a line from (x1, y1) to (x2, y2), in twips from the top left corner of the page, as an
    ''' RTF drawing shape; _nStSlike numbers the shapes of the document.
    ''' </summary>
    Public Sub _CrtaRtf(ByRef _objFileStrem As StreamWriter, _
                        ByVal _nX1 As Double, ByVal _nY1 As Double, _
                        ByVal _nX2 As Double, ByVal _nY2 As Double, _
                        ByVal _nStSlike As Integer)
        Try
            _objFileStrem.WriteLine("{\shp{\*\shpinst\shpleft" & CStr(CLng(Math.Min(_nX1, _nX2))) & _
                                    "\shptop" & CStr(CLng(Math.Min(_nY1, _nY2))) & _
                                    "\shpright" & CStr(CLng(Math.Max(_nX1, _nX2))) & _
                                    "\shpbottom" & CStr(CLng(Math.Max(_nY1, _nY2))) & _
                                    "\shpbxpage\shpbxignore\shpbypage\shpbyignore\shpwr3\shpwrk0\shpfblwtxt0" & _
                                    "\shpz" & CStr(_nStSlike) & "\shplid" & CStr(1025 + _nStSlike) & _
                                    "{\sp{\sn shapeType}{\sv 20}}{\sp{\sn fFlipH}{\sv 0}}{\sp{\sn fFlipV}{\sv 0}}}}")
        Catch exc As Exception
            HLovilecNapak._HisLog(exc.Message & "/" & exc.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The number, in the colour table of the RTF header, of the colour nearest to the given one.
    ''' A colour not set (Color.Empty) is black for the text ("F") and white for the back ("B").
    ''' </summary>
    Public Function _VrniBarvoRTF(ByVal _cBarva As System.Drawing.Color, ByVal _sVrsta As String) As Integer
        ' The order of \colortbl in the header: 1 black, 2 blue, 3 cyan, 4 green, 5 magenta, 6 red,
        ' 7 yellow, 8 white, 9 navy, 10 teal, 11 dark green, 12 purple, 13 maroon, 14 olive, 15 grey,
        ' 16 silver.
        Dim _aTabela As Integer(,) = {{0, 0, 0}, {0, 0, 255}, {0, 255, 255}, {0, 255, 0}, {255, 0, 255}, {255, 0, 0}, _
                                      {255, 255, 0}, {255, 255, 255}, {0, 0, 128}, {0, 128, 128}, {0, 128, 0}, _
                                      {128, 0, 128}, {128, 0, 0}, {128, 128, 0}, {128, 128, 128}, {192, 192, 192}}
        If _cBarva.IsEmpty Then Return IIf(UCase(_sVrsta) = "B", 8, 1)
        Dim _nNajblizja As Integer = 1
        Dim _nRazdalja As Double = Double.MaxValue
        For _i As Integer = 0 To 15
            Dim _nR As Double = CInt(_cBarva.R) - _aTabela(_i, 0)
            Dim _nG As Double = CInt(_cBarva.G) - _aTabela(_i, 1)
            Dim _nB As Double = CInt(_cBarva.B) - _aTabela(_i, 2)
            If _nR * _nR + _nG * _nG + _nB * _nB < _nRazdalja Then
                _nRazdalja = _nR * _nR + _nG * _nG + _nB * _nB
                _nNajblizja = _i + 1
            End If
        Next
        Return _nNajblizja
    End Function

    'EXCEL
    ''' <summary>
    ''' Writes a plain table (a list or the lines of a form, not a report table) to a new Excel
    ''' workbook: the column names in bold in the first row, then a row for each row of the table,
    ''' text kept as text and numbers and dates as values. The workbook is saved under the name (a
    ''' name without .xls or .xlsx gets the extension of the OFFICE2007 setting) and opened as
    ''' _IzvozExcel opens it. The leading parameters are those of _IzvozExcel; only the table is
    ''' written. Errors are logged and not rethrown.
    ''' </summary>
    Public Sub _IzvozExcelDT(ByVal _sOutputFileName As String, ByVal _objDataTable As DataTable, Optional ByVal _sImeTabQery As String = "", Optional ByVal _nFontFaktor As Single = 0.76)
        Dim _objApp As Excel.Application
        Dim _objWrkBook As Excel.Workbook
        Dim _objWrkSheet As Excel.Worksheet
        Try
            ' Under Mono a Windows drive path (the code-list lookup's c:\ixdero\ixdero\) is no folder of
            ' this system: the workbook then goes, under its own name, to the folder of the exports.
            If Path.DirectorySeparatorChar = "/"c And Mid(_sOutputFileName, 2, 1) = ":" Then _sOutputFileName = Path.Combine(_gsPotDoIzpisov, Path.GetFileName(Replace(_sOutputFileName, "\", "/")))
            If SplosneFinP._Right(_sOutputFileName, 4).ToUpper <> ".XLS" And SplosneFinP._Right(_sOutputFileName, 5).ToUpper <> ".XLSX" Then
                _sOutputFileName &= IIf(CBool(_VARGLOB("OFFICE2007", "L", Nothing, False, Nothing)), ".xlsx", ".xls")
            End If

            _objApp = CreateObject("Excel.Application")
            _objApp.Visible = False
            _objApp.ScreenUpdating = False
            _objApp.DisplayAlerts = False
            _objWrkBook = _objApp.Workbooks.Add()
            _objWrkSheet = _objWrkBook.ActiveSheet

            For _iCol As Integer = 0 To _objDataTable.Columns.Count - 1
                _objWrkSheet.Cells(1, _iCol + 1).NumberFormat = "@"
                _objWrkSheet.Cells(1, _iCol + 1).Value = _objDataTable.Columns(_iCol).ColumnName
                _objWrkSheet.Cells(1, _iCol + 1).Font.Bold = True
            Next
            ' Text is put into cells formatted as text, so that codes such as 007 keep their zeros.
            For _iVrstica As Integer = 0 To _objDataTable.Rows.Count - 1
                For _iCol As Integer = 0 To _objDataTable.Columns.Count - 1
                    If Not IsDBNull(_objDataTable.Rows(_iVrstica).Item(_iCol)) Then
                        If _objDataTable.Columns(_iCol).DataType Is GetType(String) Then _objWrkSheet.Cells(_iVrstica + 2, _iCol + 1).NumberFormat = "@"
                        _objWrkSheet.Cells(_iVrstica + 2, _iCol + 1).Value = _objDataTable.Rows(_iVrstica).Item(_iCol)
                    End If
                Next
            Next

            _objWrkBook.SaveAs(_sOutputFileName, AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
            _sOutputFileName = _objWrkBook.FullName
            _objWrkBook.Close()
            _objApp.Quit()
            _objApp = Nothing

            ' As in _IzvozExcel: OPENOFFICE 1 opens the file in OpenOffice, otherwise the system
            ' opens it with the program of its extension.
            Dim _objNastavitevDT As New DataTable
            DokumentiModul._NapolniTabelo("P", "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE' AND UPORABNIK=@UPORABNIK", _objNastavitevDT, "@UPORABNIK", "VARCHAR", 20, _gsUporabnik)
            If _objNastavitevDT.Rows.Count > 0 AndAlso _objNastavitevDT.Rows(0)("VREDNOST").ToString = "1" Then
                _OdpriOpenOffice(_sOutputFileName)
            Else
                Process.Start(_sOutputFileName)
            End If
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & " / " & ex.ToString, False)
            If Not _objApp Is Nothing Then _objApp.Quit()
        End Try
    End Sub

    'PDF
    ''' <summary>
    ''' Writes one cell of a report row into the PDF. The cell starts at x ("L"), ends at x ("D") or
    ''' is centred on x ("C"), is _sSirina mm wide (FontC field 7) and _nVisina mm high from y down.
    ''' A back colour other than white fills the cell; the text, in the font, size (points), style
    ''' and fore colour given, sits in the middle of the cell height, one line under another when
    ''' it has line breaks, _nOdmik mm in from the aligned edge.
    ''' </summary>
    Public Sub _TekstPDF_old(ByVal _objPDF As cPDF, ByVal _sTekst As String, _
                             ByVal _nX As Double, ByVal _nY As Double, _
                             ByVal _sPisava As String, ByVal _nVelikost As Integer, _
                             ByVal _bKrepko As Boolean, ByVal _bLezece As Boolean, ByVal _bPodcrtano As Boolean, _
                             ByVal _nVisina As Double, ByVal _nOdmik As Integer, _
                             ByVal _cOzadje As System.Drawing.Color, ByVal _cPisava As System.Drawing.Color, _
                             ByVal _sPoravnava As String, ByVal _sOkvir As String, ByVal _sSirina As String)
        Try
            Dim _aVrstice As String() = Split(Replace(CStr(mDic.JeNul(_sTekst, "")), vbCrLf, vbLf), vbLf)
            Dim _nSirina As Double = 0
            If Trim(_sSirina) <> "" Then _nSirina = CDbl(Replace(_sSirina, ",", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator))

            _objPDF.PDFSetFont(_sPisava, _nVelikost, _bKrepko, _bLezece)
            ' Font size in points to mm; a line takes 1.15 of it.
            Dim _nVrstica As Double = _nVelikost * 25.4 / 72 * 1.15
            Dim _nNajsirsa As Double = 0
            For Each _sVrstica As String In _aVrstice
                _nNajsirsa = Math.Max(_nNajsirsa, _objPDF.PDFTextWidth(_sVrstica))
            Next
            If _nSirina = 0 Then _nSirina = _nNajsirsa + 2 * _nOdmik

            Dim _nLevo As Double
            If UCase(_sPoravnava) = "D" Then
                _nLevo = _nX - _nSirina
            ElseIf UCase(_sPoravnava) = "C" Then
                _nLevo = _nX - _nSirina / 2
            Else
                _nLevo = _nX
            End If

            If _cOzadje.ToArgb <> System.Drawing.Color.White.ToArgb Then
                _objPDF.PDFSetFillColor(_cOzadje)
                _objPDF.PDFFillRect(_nLevo, _nY, _nSirina, _nVisina)
            End If

            If Trim(Join(_aVrstice, "")) = "" Then Exit Sub

            _objPDF.PDFSetTextColor(_cPisava)
            Dim _nZgoraj As Double = _nY + Math.Max(0, (_nVisina - _aVrstice.Length * _nVrstica) / 2)
            For _i As Integer = 0 To _aVrstice.Length - 1
                Dim _nDolzina As Double = _objPDF.PDFTextWidth(_aVrstice(_i))
                Dim _nZacetek As Double
                If UCase(_sPoravnava) = "D" Then
                    _nZacetek = _nX - _nOdmik - _nDolzina
                ElseIf UCase(_sPoravnava) = "C" Then
                    _nZacetek = _nX - _nDolzina / 2
                Else
                    _nZacetek = _nX + _nOdmik
                End If
                Dim _nOsnova As Double = _nZgoraj + (_i + 0.8) * _nVrstica
                _objPDF.PDFTextOut(_aVrstice(_i), _nZacetek, _nOsnova)
                If _bPodcrtano Then _objPDF.PDFDrawLine(_nZacetek, _nOsnova + _nVrstica * 0.1, _nZacetek + _nDolzina, _nOsnova + _nVrstica * 0.1)
            Next

        Catch exc As Exception
            ' As in the RTF writer, a failing cell is logged and the rest of the document is written.
            HLovilecNapak._HisLog(exc.Message & "/" & exc.ToString, False)
        End Try
    End Sub

    ' Types of the locals that _IzvozExcel_old declares and does not use.
    Private Class _STParam
    End Class

    Private Class objPomozneKolone
    End Class

    Private Class RangeRow
    End Class

End Module
