' Writes a DataTable out as an HTML document saved under an .xls or .xlsx name and then opens it,
' either through _OdpriOpenOffice or by starting the file by name. The single Sub first reads two
' per-user settings from NASTAVITVE: OFFICE2007 picks the extension and OPENOFFICE picks the
' opener. It then clears old output files and builds the whole document in one StringBuilder
' before writing it in a single call. A laid-out table (_objDataTable) becomes one small HTML
' table per row, driven by marker values and by paired ColN and FontCN columns, while a plain
' table (_objPodatkiDT) becomes a header table and a body table. The Pocakaj form shows progress
' and is closed in Finally whichever way the Try is left.
Imports System.IO
Imports Microsoft.Office.Interop
Imports ADODB
Imports System.Text


Partial Module Exporti


    ''' <summary>
    ''' _objDataTable takes precedence: _objPodatkiDT is used only when _objDataTable is Nothing,
    ''' and when both are Nothing only the opening html tag is written to the file. Errors are
    ''' logged in Catch and not rethrown, so the caller gets no sign that the export failed.
    ''' </summary>
    Public Sub _CreateExcelFile1(ByVal _sOutputFileName As String, _
                              ByVal _objDataTable As DataTable, _
                              Optional ByVal _objPodatkiDT As DataTable = Nothing)

        Dim _sMaxCharN As String

        Dim _iStrN As Integer

        Dim _iStolpecN, _iStolpecO As Integer
        Dim _fFloatCompare As Single
        Dim _fColWidth As Double = 0.0
        Dim _s_TableN, _s_TableO As String
        Dim _bIsNumV, _bIsDateV As Boolean

        'dodano spremenljivke zaradi pretvorbe vnosnega dialoga v pocakaj
        Dim _cBgColor As System.Drawing.Color
        Dim _cFontColor As System.Drawing.Color
        ' Holds the ';'-split FontC value of the current cell: index 2 is the bold flag, 5 the
        ' background and 6 the font colour, both as Win32 colour numbers. It is not cleared
        ' between cells, so a cell whose FontC column is empty reuses the split of the last cell
        ' that had one.
        Dim _sFontN As String()
        Dim _siStolpecN As Integer
        Dim _bNumB As Boolean
        Dim _oFilePodatki As StreamWriter 'datoteka z podatki
        Dim _iCol As Integer

        ' True means the .xlsx extension. It is set from the OFFICE2007 setting and then
        ' overridden by an extension given in the file name.
        Dim _bVratiVred As Boolean = False
        Dim _digRez As DialogResult
        Dim _iLevel As Integer

        Dim _fmLoadingP As New Pocakaj
        _digRez = DialogResult.No
        Dim _sbzapisE As New System.Text.StringBuilder

        Try
            'preveri ali je nastavljen IZRACUN ODPIRANJA DDL
            Using _dba As New HDABase("P", 120)
                ' Per-user setting query; the user name has its single quotes doubled so it can
                ' sit inside the SQL string literal. A missing row leaves the .xls default.
                _dba._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OFFICE2007'" _
                & " AND UPORABNIK='" & Replace(AppVars._gsUporabnik, "'", "''") & "'"
                _dba._FillDataReader()
                If _dba._objDataReader.HasRows Then
                    _dba._objDataReader.Read()
                    If _dba._objDataReader("VREDNOST") = 1 Then
                        _bVratiVred = True
                    End If
                End If
            End Using

            ' A name given with its extension is taken apart here, so that the open checks, the
            ' deletes, the writer and the open at the end all use the one file.
            If SplosneFinP._Right(_sOutputFileName, 4).ToUpper = ".XLS" Then _sOutputFileName = Microsoft.VisualBasic.Left(_sOutputFileName, Len(_sOutputFileName) - 4) : _bVratiVred = False
            ' The .XLS test runs first but cannot match a name ending in .xlsx, since its last
            ' four characters are "xlsx" without the dot. Example: "Report.xlsx" becomes "Report"
            ' with _bVratiVred True.
            If SplosneFinP._Right(_sOutputFileName, 5).ToUpper = ".XLSX" Then _sOutputFileName = Microsoft.VisualBasic.Left(_sOutputFileName, Len(_sOutputFileName) - 5) : _bVratiVred = True

Start:
            ' Any answer but Retry (Abort or Ignore) leaves the Sub. Exit Sub inside Try still
            ' runs Finally, so the loading form, not yet shown, is disposed. Retry checks again
            ' until the file is closed.
            If _IsFileOpen(_sOutputFileName & ".xls") = True Then
                _digRez = mDic._MojMsg(Prevodi._Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", _
                                                MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2, "", "")
                If _digRez = DialogResult.Retry Then
                    GoTo Start
                Else
                    Exit Sub
                End If
            End If

            Dim _fileK As New FileInfo(_sOutputFileName & ".xls")
            ' Both the .xls and the .xlsx copy are deleted, whichever one will be written, so the
            ' appending writer below does not add to an old export of the same name.
            If _fileK.Exists Then _fileK.Delete()

Start1:


            If _IsFileOpen(_sOutputFileName & ".xlsx") = True Then
                _digRez = mDic._MojMsg(Prevodi._Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", _
                                                MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2, "", "")

                If _digRez = DialogResult.Retry Then
                    GoTo Start1
                Else
                    Exit Sub
                End If
            End If

            Dim _fileK2 As New FileInfo(_sOutputFileName & ".xlsx")
            If _fileK2.Exists Then _fileK2.Delete()


            ' Progress starts at "1" and is later set to each row's PAGE value or, for the plain
            ' table, to the row index.
            _fmLoadingP.Show()
            _fmLoadingP._sNaslov = "IZVOZ V EXCEL"
            _fmLoadingP._Spremeni("1")
            ' The root tag declares the Office VML, Office and Excel namespaces; every branch
            ' below appends into this same builder.
            _sbzapisE.Append("<html xmlns:v='urn:schemas-microsoft-com:vml'xmlns:o='urn:schemas-microsoft-com:office:office'xmlns:x='urn:schemas-microsoft-com:office:excel'xmlns=' http://www.w3.org/TR/REC-html40 - http://www.w3.org/TR/REC-html40'>")

            If Not _objDataTable Is Nothing Then
                ' Compute returns the largest maxcol value over all rows, which sets how many
                ' empty cells a separator row gets. With no rows Compute returns DBNull, the
                ' Integer assignment throws and the export ends in Catch with nothing written.
                _iLevel = _objDataTable.Compute("max(maxcol)", "")
                For _iStrN = 0 To _objDataTable.Rows.Count - 1
                    ' Each source row becomes its own HTML table. A /LINE/ or /DLINE/ marker in
                    ' column 0 gives a 1pt bordered row of _iLevel empty cells, and both markers
                    ' render the same way.
                    If _objDataTable.Rows(_iStrN)(0).ToString = "/LINE/" Or _objDataTable.Rows(_iStrN)(0).ToString = "/DLINE/" Then
                        _sbzapisE.Append("<TABLE  Border=1>")
                        _sbzapisE.Append("<TR height=1  style='height:1pt'>")

                        For _iCol = 1 To _iLevel
                            _sbzapisE.Append("<TD></TD>")
                        Next
                    Else
                        ' A row starting with /SLIKA/ opens no TR here; the image cell below
                        ' writes its own TR, sized to the picture.
                        If Microsoft.VisualBasic.Left(_objDataTable.Rows(_iStrN)(0).ToString.ToUpper, 7) = "/SLIKA/" Then
                            _sbzapisE.Append("<TABLE Border=0>")
                        Else
                            _sbzapisE.Append("<TABLE Border=0>")
                            ' Row height is MAXHEIGHTCRLF times 5.91, rounded by CInt; for example
                            ' 10 gives 59.1 and so 59.
                            _sbzapisE.Append("<TR height=" & _
                                CInt((_objDataTable.Rows(_iStrN)("MAXHEIGHTCRLF") * 5.91)) & _
                                ">")
                        End If
                    End If
                    _fmLoadingP._Spremeni(_objDataTable.Rows(_iStrN)("PAGE").ToString)

                    _iStolpecN = 0
Sprehod:
                    ' Only columns whose names contain "Col" (a case-sensitive match), apart from
                    ' MaxCol, produce cells; the row's other columns are passed over.
                    Do While _iStolpecN <= _objDataTable.Columns.Count - 1
                        If _iStolpecN = _objDataTable.Columns.Count Then Exit Do

                        If _objDataTable.Columns(_iStolpecN).ColumnName.Contains("Col") And _
                          _objDataTable.Columns(_iStolpecN).ColumnName <> "MaxCol" Then
                            ' An empty cell jumps four columns instead of one and re-enters the
                            ' loop through Sprehod without the increment at its end, so the three
                            ' columns after an empty ColN are not visited for this row. Separator
                            ' rows add no cell here because their empty cells were already written
                            ' above.
                            If _objDataTable.Rows(_iStrN)(_iStolpecN).ToString = "" Then
                                If _objDataTable.Rows(_iStrN)(0).ToString = "/LINE/" Or _objDataTable.Rows(_iStrN)(0).ToString = "/DLINE/" Then

                                Else
                                    _sbzapisE.Append("<TD></TD>")
                                End If
                                _iStolpecN += 4
                                GoTo Sprehod
                            End If

                            ' The column name minus "Col" must convert to Integer, e.g. "Col7"
                            ' gives 7; a name such as "ColX" throws and ends the export in Catch.
                            _iStolpecO = Replace(_objDataTable.Columns(_iStolpecN).ColumnName, "Col", "")

                            If Microsoft.VisualBasic.Left(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString.ToUpper, 7) = "/SLIKA/" Then
                                ' The text after the first ';' is an image name, so
                                ' "/SLIKA/;logo.png" uses logo.png. Without a ';', Split has no
                                ' element 1 and the export goes to Catch. Any old copy in the
                                ' current directory is replaced by the image fetched through
                                ' _VrniSlikoFromLogotipi.
                                If System.IO.File.Exists(CurDir().ToString & "\" & Split(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, ";")(1)) = True Then
                                    System.IO.File.Delete(CurDir().ToString & "\" & Split(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, ";")(1))
                                End If
                                Dim _Slikca As Image = HiBrowseModul._VrniSlikoFromLogotipi(Split(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, ";")(1), False)
                                _Slikca.Save(Path.Combine(CurDir(), Split(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, ";")(1)))
                                ' The image is scaled to 1/3.3 of its pixel size: a 330 by 165
                                ' picture is written as 100 by 50, and the row gets the same
                                ' height. The IMG path points into the current directory, where
                                ' the image was just saved.
                                _sbzapisE.Append("<TR height=" & CInt(_Slikca.Height / 3.3) & ">")
                                _sbzapisE.Append("<IMG SRC=" & Path.Combine(CurDir(), Split(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, ";")(1)) & " width=" & CInt(_Slikca.Width / 3.3) & " height=" & CInt(_Slikca.Height / 3.3) & "/>")
                            Else

                                If _objDataTable.Rows(_iStrN)(_iStolpecN).ToString <> "/LINE/" And _objDataTable.Rows(_iStrN)(_iStolpecN).ToString <> "/DLINE/" Then
                                    If Microsoft.VisualBasic.LTrim(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString) <> "" Then
                                        ' Line breaks become spaces and the value is trimmed; "ß"
                                        ' is then removed from non-empty text.
                                        _s_TableO = Replace(_objDataTable.Rows(_iStrN)(_iStolpecN).ToString, vbCrLf, " ")
                                    Else
                                        _s_TableO = ""
                                    End If
                                    _s_TableO = Microsoft.VisualBasic.Trim(_s_TableO)

                                    If Not _s_TableO = "" Then _s_TableO = Replace(_s_TableO, "ß", "")
                                    _bIsDateV = False
                                    ' A value counts as a date only when it has '.' or '/' at
                                    ' positions 3 and 6 and IsDate accepts it. Such dates are
                                    ' never marked as numbers below.
                                    If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                        (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                        IsDate(_s_TableO) Then
                                        _bIsDateV = True
                                    End If

                                    _bNumB = False
                                    ' The column number after the first three characters picks the
                                    ' matching FontC column: "Col12" gives 12, and Str(12) is "
                                    ' 12", so Trim is needed to form "FontC12".
                                    _siStolpecN = Microsoft.VisualBasic.Right(_objDataTable.Columns(_iStolpecN).ColumnName, Microsoft.VisualBasic.Len(_objDataTable.Columns(_iStolpecN).ColumnName) - 3)
                                    If _objDataTable.Rows(_iStrN)("FontC" & Trim(Str(_siStolpecN))).ToString <> "" Then
                                        _sFontN = Split(_objDataTable.Rows(_iStrN)("FontC" & Trim(Str(_siStolpecN))).ToString, ";")
                                    End If
                                    If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                        (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                        _bIsDateV Then
                                    Else
                                        ' A numeric value is right-aligned only when it does not
                                        ' start with "0", or when it does but contains '.' or ','.
                                        ' So "125" counts as a number, while "0123" and a lone "0"
                                        ' stay text.
                                        If IsNumeric(_s_TableO) And (Microsoft.VisualBasic.Left(_s_TableO, 1) <> "0" Or (Microsoft.VisualBasic.Left(_s_TableO, 1) = "0" And (InStr(_s_TableO.ToString, ".") <> 0 Or _
                                                                                                      InStr(_s_TableO.ToString, ",") <> 0))) Then
                                            _bNumB = True

                                        End If
                                    End If

                                    'določa barvo ozadja
                                    _cBgColor = System.Drawing.Color.White
                                    'določa barvo pisave
                                    _cFontColor = System.Drawing.Color.Black


                                    ' A background needs at least six parts and a font colour at
                                    ' least seven; shorter FontC values keep white and black.
                                    ' FromWin32 reads the number as a Win32 colour, with red in
                                    ' the low byte.
                                    If Not _sFontN Is Nothing AndAlso UBound(_sFontN) > 4 Then
                                        _cBgColor = System.Drawing.ColorTranslator.FromWin32(_sFontN(5))
                                    End If

                                    If Not _sFontN Is Nothing AndAlso UBound(_sFontN) > 5 Then
                                        _cFontColor = System.Drawing.ColorTranslator.FromWin32(_sFontN(6))
                                    End If

                                    _bIsDateV = False
                                    If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                        (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                        IsDate(_s_TableO) Then
                                        _bIsDateV = True
                                    End If

                                    _s_TableN = "<TD"
                                    Dim _sbgColo As String = ""
                                    Dim _scTMPstart As String = ""
                                    Dim _scTMPend As String = ""
                                    Dim _sbgc_cTMPAgri As String = ""
                                    _sbgColo = ""
                                    ' Attributes are added only for colours other than the
                                    ' defaults. Color equality also compares how a Color was made,
                                    ' so a colour from FromWin32 differs from Color.White even
                                    ' with the same RGB and is then written out.
                                    If _cBgColor <> System.Drawing.Color.White Then
                                        _sbgColo = " bgcolor='" & ColorTranslator.ToHtml(_cBgColor) & "'"

                                    End If
                                    If _cFontColor <> System.Drawing.Color.Black Then
                                        _scTMPstart = "style='color:" & ColorTranslator.ToHtml(_cFontColor) & "'"
                                        _scTMPend = ""
                                    End If
                                    _sbgc_cTMPAgri = _sbgColo & " " & _scTMPstart
                                    If Not _sFontN Is Nothing Then
                                        ' Part 2 equal to "True" makes the cell bold. Numbers go
                                        ' right-aligned and text is left-aligned with NOWRAP;
                                        ' without any FontC split, text uses align='char'.
                                        If _sFontN(2) = "True" Then ' lahko se pogoji z _sFontI(x)
                                            If _bNumB Then
                                                _s_TableN += _sbgc_cTMPAgri & " align='right'><B>" & _s_TableO.ToString & "</B>" & _scTMPend

                                            Else
                                                _s_TableN += _sbgc_cTMPAgri & " align='left' NOWRAP><B>" & _s_TableO.ToString & "</B>" & _scTMPend

                                            End If
                                        Else
                                            If _bNumB Then
                                                _s_TableN += _sbgc_cTMPAgri & "  align='right'>" & _s_TableO.ToString & "" & _scTMPend

                                            Else
                                                ' Text that is all digits with a leading zero and no
                                                ' separator, e.g. "0123", is written with a leading
                                                ' apostrophe. Bold text gets no apostrophe.
                                                _s_TableN += _sbgc_cTMPAgri & " align='left' NOWRAP>" & IIf(IsNumeric(_s_TableO.ToString) And Microsoft.VisualBasic.Left(_s_TableO.ToString, 1) = "0" And InStr(_s_TableO.ToString, ".") = 0 And InStr(_s_TableO.ToString, ",") = 0, "'", "") & _s_TableO.ToString & _scTMPend
                                            End If
                                        End If
                                    Else
                                        If _bNumB Then
                                            _s_TableN += _sbgc_cTMPAgri & " align='right'>" & _s_TableO.ToString & _scTMPend

                                        Else
                                            _s_TableN += _sbgc_cTMPAgri & " align='char' NOWRAP>" & IIf(IsNumeric(_s_TableO.ToString) And Microsoft.VisualBasic.Left(_s_TableO.ToString, 1) = "0" And InStr(_s_TableO.ToString, ".") = 0 And InStr(_s_TableO.ToString, ",") = 0, "'", "") & _s_TableO.ToString & "" & _scTMPend

                                        End If
                                    End If

                                    _s_TableN += "</TD>"
                                    _sbzapisE.Append(_s_TableN)
                                Else
                                    If _objDataTable.Rows(_iStrN)(_iStolpecN).ToString = "/LINE/" Or _objDataTable.Rows(_iStrN)(_iStolpecN).ToString = "/DLINE/" Then
                                    End If
                                End If
                            End If
                        ElseIf _objDataTable.Columns(_iStolpecN).ColumnName.Contains("Font") Then
                            If Not _objDataTable.Rows(_iStrN)(_iStolpecN).ToString = "" And _digRez = DialogResult.Yes Then

                            Else

                            End If

                        End If
                        _iStolpecN += 1
                    Loop


                    ' Every row closes its own TR and TABLE, including separator and image rows.
                    _sbzapisE.Append("</TR>")
                    _sbzapisE.Append("</TABLE>")
                Next _iStrN
                _sbzapisE.Append("</html>")
            Else

                ' Plain export: a bordered header table of column names, then one bordered table
                ' holding all rows, with no FontC colouring and no markers.
                If Not _objPodatkiDT Is Nothing Then

                    _sbzapisE.Append("<TABLE Border=1>")
                    _sbzapisE.Append("<TR>")

                    For _iStolpecN = 0 To _objPodatkiDT.Columns.Count - 1
                        _sbzapisE.Append("<TD><B>" & _objPodatkiDT.Columns(_iStolpecN).ColumnName & "</B></TD>")
                    Next
                    _sbzapisE.Append("</TR>")
                    _sbzapisE.Append("</TABLE>")

                    _sbzapisE.Append("<TABLE Border=1>")
                    For _iStrN = 0 To _objPodatkiDT.Rows.Count - 1

                        _sbzapisE.Append("<TR>")
                        ' Progress shows the zero-based row index.
                        _fmLoadingP._Spremeni(_iStrN)

                        For _iStolpecN = 0 To _objPodatkiDT.Columns.Count - 1
                            If Not Microsoft.VisualBasic.LTrim(_objPodatkiDT.Rows(_iStrN)(_iStolpecN).ToString) = "" Then
                                _s_TableO = Replace(_objPodatkiDT.Rows(_iStrN)(_iStolpecN).ToString, vbCrLf, " ")
                            Else
                                _s_TableO = ""
                            End If

                            _s_TableO = Microsoft.VisualBasic.Trim(_s_TableO)
                            If Not _s_TableO = "" Then _s_TableO = Replace(_s_TableO, "ß", "")
                            _bIsDateV = False
                            If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                IsDate(_s_TableO) Then
                                _bIsDateV = True
                            End If

                            _bIsNumV = False
                            If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                _bIsDateV Then
                            Else
                                ' Unlike the laid-out branch, a single character "0" counts as a
                                ' number here and is right-aligned; "0123" still stays text with
                                ' an apostrophe.
                                If IsNumeric(_s_TableO) And (Microsoft.VisualBasic.Left(_s_TableO, 1) <> "0" Or (Microsoft.VisualBasic.Left(_s_TableO, 1) = "0" And (InStr(_s_TableO.ToString, ".") <> 0 Or _
                                                                                              InStr(_s_TableO.ToString, ",") <> 0 Or Microsoft.VisualBasic.Len(_s_TableO.ToString) = 1))) Then
                                    _bIsNumV = True

                                End If
                            End If

                            _bIsDateV = False
                            If ((Mid(_s_TableO, 3, 1) = "." And Mid(_s_TableO, 6, 1) = ".") Or _
                                (Mid(_s_TableO, 3, 1) = "/" And Mid(_s_TableO, 6, 1) = "/")) And _
                                IsDate(_s_TableO) Then
                                _bIsDateV = True
                            End If

                            If _bIsNumV Then
                                _sbzapisE.Append("<TD  align='right'>" & _s_TableO.ToString & "</TD>") ' lahko se pogoji z _sFontI(x)
                            Else
                                _sbzapisE.Append("<TD align='left' NOWRAP>" & IIf(IsNumeric(_s_TableO.ToString) And Microsoft.VisualBasic.Left(_s_TableO.ToString, 1) = "0" And InStr(_s_TableO.ToString, ".") = 0 And InStr(_s_TableO.ToString, ",") = 0, "'", "") & _s_TableO.ToString & "</TD>")
                            End If
                        Next _iStolpecN
                        _sbzapisE.Append("</TR>")
                    Next _iStrN
                    _sbzapisE.Append("</TABLE>")
                    _sbzapisE.Append("</html>")
                End If

            End If

            ' OPENOFFICE is read the same way as OFFICE2007, and only a value of 1 sends the file
            ' to _OdpriOpenOffice.
            Dim _bOpenO As Boolean = False
            Using _dba As New HDABase("P", 120)
                _dba._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE'" _
                & " AND UPORABNIK='" & Replace(AppVars._gsUporabnik, "'", "''") & "'"
                _dba._FillDataReader()
                If _dba._objDataReader.HasRows Then
                    _dba._objDataReader.Read()
                    If _dba._objDataReader("VREDNOST") = 1 Then
                        _bOpenO = True
                    End If
                End If
            End Using

            ' The name has no extension here (one given was taken apart above), so the extension
            ' comes from the OFFICE2007 setting or from the one given. The writer appends (second
            ' argument True) in UTF-16 with a byte order mark.
            If SplosneFinP._Right(_sOutputFileName, 4).ToUpper = ".XLS" Or _
              SplosneFinP._Right(_sOutputFileName, 5).ToUpper = ".XLSX" Then
                If _bVratiVred = True Then
                    _oFilePodatki = New StreamWriter(_sOutputFileName, True, System.Text.Encoding.Unicode)
                Else

                    _oFilePodatki = New StreamWriter(_sOutputFileName, True, System.Text.Encoding.Unicode)

                End If
            Else
                If _bVratiVred = True Then
                    _oFilePodatki = New StreamWriter(_sOutputFileName & ".xlsx", True, System.Text.Encoding.Unicode)
                Else
                    _oFilePodatki = New StreamWriter(_sOutputFileName & ".xls", True, System.Text.Encoding.Unicode)

                End If
            End If




            ' The whole document is held in memory in the builder and written in one call.
            _oFilePodatki.Write(_sbzapisE.ToString)

            _oFilePodatki.Close()

            ' OpenOffice gets the file that was written, .xls or .xlsx.
            If _bOpenO Then
                If SplosneFinP._Right(_sOutputFileName, 4).ToUpper = ".XLS" Then
                Else
                    _sOutputFileName &= IIf(_bVratiVred, ".xlsx", ".xls")
                End If

                _OdpriOpenOffice(_sOutputFileName)
            Else
                ' Before opening, every EXCEL process without a main window title is killed;
                ' processes with a visible window are left running.
                For Each _oProces As System.Diagnostics.Process In Process.GetProcessesByName("EXCEL")
                    If _oProces.MainWindowTitle = "" Then
                        _oProces.Kill()
                    End If
                Next

                ' The name is rebuilt from _bVratiVred and matches the written file when no
                ' extension remained. Disposing the Process object only releases the component and
                ' does not end the started program.
                Dim objProcess As New Process()
                If _bVratiVred = True Then
                    objProcess.StartInfo.FileName = _sOutputFileName & ".xlsx"
                Else
                    objProcess.StartInfo.FileName = _sOutputFileName & ".xls"
                End If
                objProcess.Start()
                objProcess.Dispose()
                objProcess = Nothing
            End If


        Catch ex As Exception
            ' The message, the full exception text and the stack trace go to the log. Nothing is
            ' rethrown, and no message box is shown here.
            HLovilecNapak._HisLog(ex.Message & " / " & ex.ToString & " StackTrace: " & ex.StackTrace.ToString, False)
        Finally
            ' Runs on success, on error and on the Exit Sub after an open-file prompt, so the
            ' progress form is closed in each of these cases.
            _fmLoadingP.Close()
            _fmLoadingP.Dispose()
            _fmLoadingP = Nothing
        End Try
    End Sub

End Module
