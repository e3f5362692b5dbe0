' Builds an HTML page of tables from a DataTable and saves it under an .xls or .xlsx name, so a
' spreadsheet program opens it as a workbook. A per-user NASTAVITVE setting (OFFICE2007) picks the
' extension. The user is prompted while an existing output file is locked, and any old files are
' deleted. Markup is then built from either a layout table (Col/FontC/PAGE/MAXHEIGHTCRLF columns,
' one HTML table per row) or a plain table (header row plus data rows). A second setting
' (OPENOFFICE) decides whether the written file is opened through _OdpriOpenOffice or through the
' system file association.
Imports System.Text
Imports System.IO

Partial Module Exporti



        ''' <summary>
        ''' _sOutputFileName has no extension; one is appended here. _objDataTable takes priority:
        ''' _objPodatkiDT is used only when _objDataTable is Nothing, and if both are Nothing only
        ''' the html opening tag is written.
        ''' </summary>
        Public Sub _CreateExcelFile(ByVal _sOutputFileName As String, ByVal _objDataTable As Data.DataTable, Optional ByVal _objPodatkiDT As Data.DataTable = Nothing)
            
            ' Progress window; it is closed in Finally, so it also closes on the early Exit Sub
            ' paths and after a logged exception.
            Dim _objPocakaj As New Pocakaj
            Dim _Row As Integer
            Dim _fPrg As Single
            Dim _Cn As Integer
            Dim _dMax As Double = 0.0
            ' Holds the last answer from the "file already open" prompt; it stays No when no file
            ' was locked.
            Dim _ResDialog As DialogResult = DialogResult.No
            Dim _sVstavek As New System.Text.StringBuilder
            Dim _sConStr As String
            Try

                Dim _sLine As String
                Dim _bISDate, _OpenOffice As Boolean
                Dim _bxlsx As Boolean
                Dim _objFiLe As FileInfo = New FileInfo(_sOutputFileName & ".xls")
                Dim _objFiLex As FileInfo = New FileInfo(_sOutputFileName & ".xlsx")
                Dim _sArrData As String()
                Dim _CN1 As Integer
                Dim _Ncol As Integer
                Dim _bNum, _bNumNew As Boolean
                Dim _format As Integer
                Dim _iCol As Integer
                Dim _sw As StreamWriter

                ' Reads the OFFICE2007 flag for the current user; quotes in the user name are
                ' doubled to keep the SQL literal intact. Only the first row is read, and only
                ' VREDNOST = 1 selects .xlsx.
                Using _HDBase = New CynoTia.HDABase("P", 120)
                    _HDBase._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OFFICE2007' AND UPORABNIK='" & Replace(_gsUporabnik, "'", "''") & "'"
                    _HDBase._FillDataReader()
                    If _HDBase._objDataReader.HasRows Then
                        _HDBase._objDataReader.Read()
                        If _HDBase._objDataReader("VREDNOST") = 1 Then
                            _bxlsx = True
                        End If
                    End If
                End Using


                ' Repeats while the .xls file is locked: Retry checks again, while Abort or Ignore
                ' leaves the sub without writing anything. Both extensions are checked whichever
                ' one will be written.
                While _IsFileOpen(_sOutputFileName & ".xls") = True
                    _ResDialog = _MojMsg(_Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), _
                                             "Opozorilo", _
                                             MessageBoxButtons.AbortRetryIgnore, _
                                             MessageBoxIcon.Question, _
                                             MessageBoxDefaultButton.Button2, "", "")
                    If _ResDialog = DialogResult.Retry Then
                    Else
                        Exit Sub
                    End If

                End While
                ' Deleting matters because the StreamWriter below opens in append mode; a leftover
                ' file would otherwise get the new markup added after its old content.
                If _objFiLe.Exists Then _objFiLe.Delete()
                While _IsFileOpen(_sOutputFileName & ".xlsx") = True
                    _ResDialog = _MojMsg(_Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), _
                                             "Opozorilo", _
                                             MessageBoxButtons.AbortRetryIgnore, _
                                             MessageBoxIcon.Question, _
                                             MessageBoxDefaultButton.Button2, "", "")
                    If _ResDialog = DialogResult.Retry Then
                    Else
                        Exit Sub
                    End If

                End While
                If _objFiLex.Exists Then _objFiLex.Delete()

                ' The window is shown only after the locked-file checks, so it never sits behind
                ' the prompt.
                _objPocakaj.Show()
                _objPocakaj._sNaslov = "IZVOZ V EXCEL"
                _objPocakaj._Spremeni("1")
                _sVstavek.Append("<html xmlns:v='urn:schemas-microsoft-com:vml'" & _
    "xmlns:o='urn:schemas-microsoft-com:office:office'" & _
    "xmlns:x='urn:schemas-microsoft-com:office:excel'" & _
    "xmlns=' http://www.w3.org/TR/REC-html40 - http://www.w3.org/TR/REC-html40'>")

                If Not _objDataTable Is Nothing Then

                    _Ncol = _objDataTable.Columns.Count

                    ' Each source row becomes its own HTML table holding a single TR, closed after
                    ' the column loop.
                    For _Row = 0 To _objDataTable.Rows.Count - 1

                        ' A row whose first cell is /LINE/ or /DLINE/ becomes a bordered 1pt-high
                        ' row with one empty cell per DataTable column (all columns, not just Col
                        ' ones); its Col cells add nothing later.
                        If (_objDataTable.Rows(_Row).Item(0).ToString = "/LINE/") Or (_objDataTable.Rows(_Row).Item(0).ToString = "/DLINE/") Then
                            _sVstavek.Append("<TABLE  Border=1>")
                            _sVstavek.Append("<TR height=1  style='height:1pt'>")
                            For _CN1 = 1 To _Ncol
                                _sVstavek.Append("<TD></TD>")
                            Next
                        Else

                            ' /SLIKA/ rows open no TR here, because the TR is emitted at the image
                            ' with a height taken from the bitmap. Other rows get MAXHEIGHTCRLF ×
                            ' 5.91, e.g. 10 → 59.1 → 59.
                            If Left(_objDataTable.Rows(_Row).Item(0).ToString.ToUpper, 7) = "/SLIKA/" Then
                                _sVstavek.Append("<TABLE Border=0>")
                            Else
                                _sVstavek.Append("<TABLE Border=0>")
                                _sVstavek.Append("<TR height=" & CInt(_objDataTable.Rows(_Row).Item("MAXHEIGHTCRLF") * 5.91) & ">")
                            End If
                        End If
                        ' The row's PAGE value is what the progress window displays.
                        _objPocakaj._Spremeni(_objDataTable.Rows(_Row).Item("PAGE").ToString)
                        _Cn = 0
                        ' A While loop is used instead of For because an empty Col cell advances
                        ' the index by 4 rather than 1.
                        While _Cn <= _objDataTable.Columns.Count - 1
                            If _Cn = _objDataTable.Columns.Count Then Exit While
                            ' Only columns whose name contains "Col" (except MaxCol) produce
                            ' cells; Font columns fall to the branch below and produce no output.
                            If (_objDataTable.Columns(_Cn).ColumnName.Contains("Col")) And _objDataTable.Columns(_Cn).ColumnName <> "MaxCol" Then
                                If _objDataTable.Rows(_Row).Item(_Cn).ToString = "" Then
                                    If (_objDataTable.Rows(_Row).Item(0).ToString = "/LINE/") Or (_objDataTable.Rows(_Row).Item(0).ToString = "/DLINE/") Then

                                    Else
                                        _sVstavek.Append("<TD></TD>")
                                    End If

                                    ' Skips this Col column and the three after it, e.g. an empty
                                    ' cell at index 5 makes index 9 the next one examined. A
                                    ' non-empty cell advances by 1 instead.
                                    _Cn = _Cn + 4
                                    Continue While
                                End If

                                ' Every column matched above must be named "Col" plus an integer;
                                ' otherwise CInt throws and the whole export ends in the Catch
                                ' log.
                                _iCol = CInt(Replace(_objDataTable.Columns(_Cn).ColumnName, "Col", ""))
                                ' An image cell has the form /SLIKA/;name. Any file of that name
                                ' in the current directory is replaced with the image from
                                ' _VrniSlikoFromLogotipi, and the IMG tag points to it by absolute
                                ' path.
                                If Left(_objDataTable.Rows(_Row).Item(_Cn).ToString.ToUpper, 7) = "/SLIKA/" Then
                                    If System.IO.File.Exists(CurDir.ToString & "\" & Split(_objDataTable.Rows(_Row).Item(_Cn).ToString, ";")(1)) Then System.IO.File.Delete(CurDir.ToString & "\" & Split(_objDataTable.Rows(_Row).Item(_Cn).ToString, ";")(1))
                                    Dim _objBitMap As Image = _VrniSlikoFromLogotipi(Split(_objDataTable.Rows(_Row).Item(_Cn).ToString, ";")(1), False)
                                    _objBitMap.Save(Path.Combine(CurDir, Split(_objDataTable.Rows(_Row).Item(_Cn).ToString, ";")(1)))


                                    ' Image size is scaled by 1/3.3 for both the row height and
                                    ' the tag, e.g. a 330×99 bitmap → width 100, height 30.
                                    _sVstavek.Append("<TR height=" & CInt(_objBitMap.Height / 3.3) & ">")

                                    _sVstavek.Append("<IMG SRC=" & Path.Combine(CurDir, Split(_objDataTable.Rows(_Row).Item(_Cn).ToString, ";")(1)) & " width=" & CInt(_objBitMap.Width / 3.3) & " height=" & CInt(_objBitMap.Height / 3.3) & "/>")
                                ElseIf _objDataTable.Rows(_Row).Item(_Cn).ToString <> "/LINE/" And _objDataTable.Rows(_Row).Item(_Cn).ToString <> "/DLINE/" Then
                                    ' Whitespace-only cells become empty, and CRLF is turned into
                                    ' a space so the text stays in one cell line; ß is then
                                    ' stripped.
                                    If Not LTrim(_objDataTable.Rows(_Row).Item(_Cn).ToString) = "" Then
                                        _sLine = Replace(_objDataTable.Rows(_Row).Item(_Cn).ToString, vbCrLf, " ")
                                    Else
                                        _sLine = ""

                                    End If
                                    _sLine = Trim(_sLine)
                                    If Not _sLine = "" Then
                                        _sLine = Replace(_sLine, "ß", "")
                                    End If
                                    _bISDate = False

                                    ' Counts as a date only when characters 3 and 6 are both "."
                                    ' or both "/" and IsDate accepts the text, e.g. "12.03.2024";
                                    ' such values are never classed as numbers.
                                    If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And IsDate(_sLine) Then
                                        _bISDate = True
                                    End If
                                    '........format datuma z . ali z /
                                    _bNumNew = False
                                    ' The digits after "Col" select the matching font column, e.g.
                                    ' Col7 → FontC7. When that cell is empty, _sArrData keeps
                                    ' whatever an earlier cell set.
                                    _format = CInt(Right(_objDataTable.Columns(_Cn).ColumnName, Len(_objDataTable.Columns(_Cn).ColumnName) - 3))
                                    If Not _objDataTable.Rows(_Row).Item("FontC" & Trim(Str(_format))).ToString = "" Then
                                        _sArrData = Split(_objDataTable.Rows(_Row).Item("FontC" & Trim(Str(_format))).ToString, ";")
                                    End If
                                    ' Numeric means IsNumeric and either no leading "0" or a
                                    ' leading "0" with "." or ",". So "123" and "0,5" are
                                    ' right-aligned numbers, while "0123" is text.
                                    If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And _bISDate Then

                                    ElseIf IsNumeric(_sLine) And ((Left(_sLine, 1) <> "0") Or (Left(_sLine, 1) = "0" And (Not InStr(_sLine.ToString(), ".") = 0 Or Not InStr(_sLine.ToString(), ",") = 0))) Then
                                        _bNumNew = True
                                    End If

                                    '...format datuma brez presledkov
                                    _bISDate = False
                                    If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And IsDate(_sLine) Then
                                        _bISDate = True
                                    End If
                                    ' Font data is ";"-separated, and a third field equal to
                                    ' "True" wraps the cell in bold.
                                    If Not _sArrData Is Nothing Then
                                        If _sArrData(2) = "True" Then
                                            If _bNumNew = True Then
                                                _sVstavek.Append("<TD align='right'><B>" & _sLine.ToString & "</B></TD>")
                                            Else
                                                _sVstavek.Append("<TD align='left' NOWRAP><B>" & _sLine.ToString & "</B></TD>")
                                            End If
                                        Else
                                            If _bNumNew = True Then
                                                _sVstavek.Append("<TD  align='right'>" & _sLine.ToString & "</TD>")
                                            Else
                                                ' Text that is numeric, starts with "0" and has no
                                                ' separator gets an apostrophe prefix, e.g. 0123 →
                                                ' '0123.
                                                _sVstavek.Append("<TD align='left' NOWRAP>" & IIf(IsNumeric(_sLine.ToString) And Left(_sLine.ToString, 1) = "0" And InStr(_sLine.ToString(), ".") = 0 And InStr(_sLine.ToString(), ",") = 0, "'", "") & _sLine.ToString & "</TD>")
                                            End If
                                        End If
                                    Else
                                        ' Without font data, non-numeric text is written with
                                        ' align='char' instead of left.
                                        If (_bNumNew = True) Then
                                            _sVstavek.Append("<TD  align='right'>" & _sLine.ToString & "</TD>")
                                        Else
                                            _sVstavek.Append("<TD align='char' NOWRAP>" & IIf(IsNumeric(_sLine.ToString) And Left(_sLine.ToString, 1) = "0" And InStr(_sLine.ToString(), ".") = 0 And InStr(_sLine.ToString(), ",") = 0, "'", "") & _sLine.ToString & "</TD>")
                                        End If
                                    End If
                                ElseIf ((_objDataTable.Rows(_Row).Item(_Cn).ToString = "/LINE/") Or (_objDataTable.Rows(_Row).Item(_Cn).ToString = "/DLINE/")) Then
                                End If

                            ElseIf _objDataTable.Columns(_Cn).ColumnName.Contains("Font") Then
                                If (_objDataTable.Rows(_Row).Item(_Cn).ToString <> "") And _ResDialog = DialogResult.Yes Then

                                Else

                                End If

                            End If
                            _Cn = _Cn + 1
                        End While
                        _sVstavek.Append("</TR>")
                        _sVstavek.Append("</TABLE>")
                    Next
                    ' The closing html tag is written after the last row table in this branch.
                    _sVstavek.Append("</html>")

                ElseIf Not _objPodatkiDT Is Nothing Then
                    ' Plain export: one bordered table holds the column names in bold, and a
                    ' second holds every record as one row.
                    _sVstavek.Append("<TABLE Border=1>")
                    _sVstavek.Append("<TR>")
                    For _Cn = 0 To _objPodatkiDT.Columns.Count - 1
                        _sVstavek.Append("<TD><B>" & _objPodatkiDT.Columns.Item(_Cn).ColumnName & "</B></TD>")
                    Next
                    _sVstavek.Append("</TR>")
                    _sVstavek.Append("</TABLE>")
                    _sVstavek.Append("<TABLE Border=1>")
                    For _Row = 0 To _objPodatkiDT.Rows.Count - 1
                        _sVstavek.Append("<TR>")
                        ' Progress here shows the zero-based record index.
                        _objPocakaj._Spremeni(_Row)
                        For _Cn = 0 To _objPodatkiDT.Columns.Count - 1

                            If Not LTrim(_objPodatkiDT.Rows(_Row).Item(_Cn).ToString) = "" Then
                                _sLine = Replace(_objPodatkiDT.Rows(_Row).Item(_Cn).ToString, vbCrLf, " ")
                            Else
                                _sLine = ""

                            End If
                            _sLine = Trim(_sLine)
                            If Not _sLine = "" Then
                                _sLine = Replace(_sLine, "ß", "")
                            End If
                            _bISDate = False
                            If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And IsDate(_sLine) Then
                                _bISDate = True
                            End If
                            _bNum = False
                            If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And _bISDate Then
                                'ni num ker je datum
                            ElseIf IsNumeric(_sLine) And ((Left(_sLine, 1) <> "0") Or (Left(_sLine, 1) = "0" And (Not InStr(_sLine.ToString(), ".") = 0 Or Not InStr(_sLine.ToString(), ",") = 0 Or Len(_sLine.ToString) = 1))) Then
                                _bNum = True
                            End If

                            _bISDate = False
                            If ((Mid(_sLine, 3, 1) = "." And Mid(_sLine, 6, 1) = ".") Or ((Mid(_sLine, 3, 1) = "/" And Mid(_sLine, 6, 1) = "/"))) And IsDate(_sLine) Then
                                _bISDate = True
                            End If
                            If _bNum = True Then
                                _sVstavek.Append("<TD  align='right'>" & _sLine.ToString & "</TD>")
                            Else
                                _sVstavek.Append("<TD align='left' NOWRAP>" & IIf(IsNumeric(_sLine.ToString) And Left(_sLine.ToString, 1) = "0" And InStr(_sLine.ToString(), ".") = 0 And InStr(_sLine.ToString(), ",") = 0, "'", "") & _sLine.ToString & "</TD>")
                            End If

                        Next
                        _sVstavek.Append("</TR>")
                    Next
                    _sVstavek.Append("</TABLE>")
                    _sVstavek.Append("</html>")
                End If

                ' The OPENOFFICE flag is read the same way as OFFICE2007, after the markup is
                ' complete.
                _OpenOffice = False

                Using _HDBase = New CynoTia.HDABase("P", 120)
                    _HDBase._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE' AND UPORABNIK='" & Replace(_gsUporabnik, "'", "''") & "'"
                    _HDBase._FillDataReader()
                    If _HDBase._objDataReader.HasRows Then
                        _HDBase._objDataReader.Read()
                        If _HDBase._objDataReader("VREDNOST") = 1 Then
                            _OpenOffice = True
                        End If
                    End If
                End Using

                If _bxlsx = True Then
                    ' Writes UTF-16 text; append mode is harmless because the old file was deleted
                    ' above.
                    _sw = New StreamWriter(_sOutputFileName & ".xlsx", True, Encoding.Unicode)
                Else
                    _sw = New StreamWriter(_sOutputFileName & ".xls", True, Encoding.Unicode)
                End If
                _sw.Write(_sVstavek.ToString())
                _sw.Close()

                ' When the OpenOffice flag is set, the file is handed to _OdpriOpenOffice.
                ' Otherwise, EXCEL processes without a main window title are killed before the
                ' file is started by name.
                If _OpenOffice = True Then
                    _OdpriOpenOffice(_sOutputFileName & IIf(_bxlsx, ".xlsx", ".xls"))
                Else
                    'zapremo excel
                    Dim _ProcExcel() As Process
                    _ProcExcel = Process.GetProcessesByName("EXCEL")
                    For Each _objProcExcel As Process In _ProcExcel
                        If _objProcExcel.MainWindowTitle = "" Then _objProcExcel.Kill()
                    Next
                    'Odpre se atachamten
                    Dim _objProc As New Process
                    If _bxlsx = True Then
                        _objProc.StartInfo.FileName = _sOutputFileName & ".xlsx"
                    Else
                        _objProc.StartInfo.FileName = _sOutputFileName & ".xls"
                    End If
                    ' Starting the file by name relies on the system's file association to pick
                    ' the program.
                    _objProc.Start()
                    _objProc.Dispose()
                    _objProc = Nothing
                End If

            Catch ex As Exception
                ' Exceptions are only logged, so the caller gets no signal that the export failed.
                _HisLog(ex.Message & " / " & ex.ToString & " StackTrace: " & ex.StackTrace.ToString, False)
            Finally
                ' Runs on every exit path, so the progress window never stays open.
                _objPocakaj.Close()
                _objPocakaj.Dispose()
                _objPocakaj = Nothing
            End Try
        End Sub


End Module
