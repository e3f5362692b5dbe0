' Exports a prepared DataTable to an Excel workbook by driving a hidden Excel instance through
' COM, then opens the saved file for the user. Each table row becomes one sheet row. Some columns
' carry row layout: the page number, the row height and the row font. Numbered value columns hold
' text, numbers, dates, pictures or ruled lines, and each may be followed by a Font column that
' styles that cell. The thread culture switches between en-US and the user's culture while values
' are classified, and per-user NASTAVITVE settings choose the .xls save and OpenOffice as viewer.
' With no table but a table or query name, a SELECT INTO statement runs instead.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.IO.Directory
Imports System.Drawing.Imaging
Imports ADOX
Imports AODL.Document.Content.Text
Imports System.Globalization


Partial Module Exporti


    ''' <summary>
    ''' _sOutputFileName is a path without an extension, and ".xls" or ".xlsx" is appended for the
    ''' open-file checks and the save. A given table must have the page, MAXHEIGHT, MAXHEIGHTCRLF
    ''' and fontc1 columns, which are read for every row. _bLezeciList selects landscape pages.
    ''' Exceptions are logged and not raised, so the caller gets no sign that an export failed.
    ''' </summary>
    Public Sub _IzvozExcel(ByVal _sOutputFileName As String, Optional ByVal _objDataTable As DataTable = Nothing, Optional ByVal _sImeTabQery As String = "", Optional ByVal _nFontFaktor As Single = 0.76, Optional ByVal _sImeDICa As String = "", Optional ByVal _objPogForm As System.Windows.Forms.Form = Nothing, Optional ByVal _bLezeciList As Boolean = False)
        Dim _objApp As Excel.Application
        Dim _objWrkBook As Excel.Workbook
        Dim _objWrkSheet As Excel.Worksheet
        Dim _i As Integer
        Dim _iCol As Integer
        Dim _iRow As Integer
        Dim _fMaxHeight As Single
        Dim _Range As Excel.Range
        Dim _objPocakaj As New Pocakaj
        ' The user's culture is saved here. It is used briefly for date detection and restored
        ' once the workbook is saved, and in Finally when the export ends early or fails.
        Dim _objCultureInfo As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' _Rezultat is reused. It first holds the answers to the file-open prompts and then the
        ' answer to the formatting question, and only Yes there turns on the row and cell fonts.
        Dim _Rezultat As DialogResult = Windows.Forms.DialogResult.No
        Dim _bXls97IliJutri As Boolean = True
        Dim _nDodatek As Integer

        Dim _sDatuma() As String
        Dim _sDatum As String
        Dim _sTest As String
        Dim _BackColor As System.Drawing.Color
        Dim _ForeColor As System.Drawing.Color

        Dim _objTimeSpan As TimeSpan
        Dim _objTimeSpan2 As TimeSpan = System.DateTime.Now.TimeOfDay

        Try
            Dim _objFileInfo As System.IO.FileInfo
            Dim _objFileInfox As System.IO.FileInfo

            Using _objHDA As New HDABase("P", 120)
                ' The user name has its quotes doubled so it fits inside the SQL literal; when no
                ' setting row exists, the default set above stays.
                _objHDA._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OFFICE97' AND UPORABNIK='" & Replace(_gsUporabnik, "'", "''") & "'"
                _objHDA._FillDataReader()
                If _objHDA._objDataReader.HasRows = True Then
                    _objHDA._objDataReader.Read()
                    If _objHDA._objDataReader("VREDNOST") = 1 Then
                        _bXls97IliJutri = True
                    End If
                End If
            End Using

            ' Retry tests the file again; Abort or Ignore leaves the sub at once, and the Finally
            ' block still runs.
            Do While _IsFileOpen(_sOutputFileName & ".xls") = True
                _Rezultat = _MojMsg(_Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")
                If _Rezultat = System.Windows.Forms.DialogResult.Retry Then
                    Continue Do
                Else
                    Exit Sub
                End If
            Loop
            ' Any earlier export under this name is deleted for both extensions, so no stale copy
            ' is left next to the new file.
            _objFileInfo = New System.IO.FileInfo(_sOutputFileName & ".xls")
            If _objFileInfo.Exists Then
                _objFileInfo.Delete()
            End If
            Do While _IsFileOpen(_sOutputFileName & ".xlsx") = True
                _Rezultat = _MojMsg(_Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")
                If _Rezultat = System.Windows.Forms.DialogResult.Retry Then
                    Continue Do
                Else
                    Exit Sub
                End If
            Loop
            _objFileInfox = New System.IO.FileInfo(_sOutputFileName & ".xlsx")
            If _objFileInfox.Exists Then
                _objFileInfox.Delete()
            End If
            _objPocakaj.Show()
            _objPocakaj._sNaslov = "IZVOZ V EXCEL"
            _objPocakaj._Spremeni("1")

            _Rezultat = _MojMsg(_Prevedi("Želiš oblikovati izvoz v excel?"), "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")

            ' en-US stays the thread culture for the Excel work, and the row loop switches to the
            ' user's culture only around the date test.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")
            ' Excel processes that run before the export are not its own and are left alone.
            Dim _lExcelPrej As New List(Of Integer)
            For Each o As Process In Process.GetProcessesByName("EXCEL")
                _lExcelPrej.Add(o.Id)
            Next
            ' The instance stays invisible with screen updating and alerts off, so the user sees
            ' none of the filling and Excel shows no prompts while saving.
            _objApp = CreateObject("Excel.Application")
            _objApp.Visible = False
            _objApp.ScreenUpdating = False
            _objApp.DisplayAlerts = False

            _objWrkBook = _objApp.Workbooks.Add()
            _objWrkSheet = _objWrkBook.ActiveSheet

            ' Margins, orientation and A4 paper are set only when the OFFICE2007 global is off.
            If Not CBool(_VARGLOB("OFFICE2007", "L", Nothing, False, Nothing)) Then
                With _objWrkSheet.PageSetup()
                    .LeftMargin = _objApp.InchesToPoints(0.2)
                    .RightMargin = _objApp.InchesToPoints(0.2)
                    .TopMargin = _objApp.InchesToPoints(0.3)
                    .BottomMargin = _objApp.InchesToPoints(0.3)
                    .HeaderMargin = _objApp.InchesToPoints(0)
                    .FooterMargin = _objApp.InchesToPoints(0)
                    If _bLezeciList Then
                        .Orientation = Excel.XlPageOrientation.xlLandscape
                    Else
                        .Orientation = Excel.XlPageOrientation.xlPortrait
                    End If

                    .Draft = False
                    If Not CBool(_VARGLOB("OFFICE2007", "L", Nothing, False, Nothing)) Then
                        .PaperSize = Excel.XlPaperSize.xlPaperA4
                    End If

                End With
            End If
            _fMaxHeight = 0.9
            _fMaxHeight = 1

            _iCol = 0

            If Not _objDataTable Is Nothing Then
                ' _i still holds 0 here, so this range is sheet row 1.
                _Range = _objWrkSheet.Range(_i + 1 & ":" & _i + 1)
                _Range.ColumnWidth = _fMaxHeight * _Range.ColumnWidth
                ' Table row _i is written to sheet row _i + 1 because Excel rows start at 1.
                For _i = 0 To _objDataTable.Rows.Count - 1
                    _Range = _objWrkSheet.Range(_i + 1 & ":" & _i + 1)
                    If _i - 1 >= 0 Then
                        ' When the page value differs from the previous row's, a manual page break
                        ' is added above this row, so each report page starts a printed page.
                        If _objDataTable.Rows(_i).Item("page") <> _objDataTable.Rows(_i - 1).Item("page") Then
                            _objWrkSheet.HPageBreaks.Add(_Range)
                        End If
                    End If
                    ' A nonzero MAXHEIGHTCRLF takes precedence over MAXHEIGHT. The value is
                    ' multiplied by 2.835 to give the row height in points, so 10 becomes 28.35.
                    If JeNul(_objDataTable.Rows(_i).Item("MAXHEIGHTCRLF"), 0) = 0 Then
                        _Range.RowHeight = _objDataTable.Rows(_i).Item("MAXHEIGHT") * 2.835
                    Else
                        _Range.RowHeight = _objDataTable.Rows(_i).Item("MAXHEIGHTCRLF") * 2.835
                    End If
                    If _Rezultat = Windows.Forms.DialogResult.Yes Then
                        If Not _objDataTable.Rows(_i).Item("fontc1").ToString = "" Then
                            ' fontc1 is "name;size": "Arial;9" sets the whole row to Arial 9,
                            ' before any per-cell Font column changes it.
                            Dim _sReadFont() As String = Split(_objDataTable.Rows(_i).Item("fontc1").ToString, ";")
                            _Range.Font.Name = _sReadFont(0)
                            _Range.Font.Size = CSng(_sReadFont(1))
                        End If
                    End If
                    _objPocakaj._Spremeni(_objDataTable.Rows(_i).Item("PAGE").ToString)
                    _iCol = 0
                    ' A manual counter walks the columns because an empty value moves it forward
                    ' by more than one.
                    Do While _iCol <= _objDataTable.Columns.Count - 1
                        ' Names such as "Col3" mark value columns, and the number is the sheet
                        ' column. "MaxCol" also contains "Col" and is excluded.
                        If _objDataTable.Columns(_iCol).ColumnName.Contains("Col") And Not _objDataTable.Columns(_iCol).ColumnName = "MaxCol" Then
                            If _objDataTable.Rows(_i).Item(_iCol).ToString = "" Then
                                ' Together with Continue Do, which skips the closing increment,
                                ' the counter moves by exactly 4. This column and the next three
                                ' are passed over for this row.
                                _iCol = _iCol + 4
                                Continue Do
                            End If

                            ' _iRow holds the sheet column number, not a row: "Col12" gives 12.
                            _iRow = Replace(_objDataTable.Columns(_iCol).ColumnName, "Col", "")
                            ' A "/SLIKA/;name" value places a picture, and the text after the ";"
                            ' is the picture's file name.
                            If Left(_objDataTable.Rows(_i).Item(_iCol).ToString.ToUpper, 7) = "/SLIKA/" Then
                                ' The image from _VrniSlikoFromLogotipi is written to the current
                                ' directory under that name, after any old file there is removed,
                                ' and is then read back from that file.
                                If System.IO.File.Exists(CurDir().ToString & "\" & Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")(1)) Then
                                    System.IO.File.Delete(CurDir().ToString & "\" & Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")(1))
                                End If
                                Dim _imgUp As System.Drawing.Image
                                _imgUp = _VrniSlikoFromLogotipi(Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")(1), False)
                                _imgUp.Save(Path.Combine(CurDir(), Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")(1)))

                                Dim imgFromFile As Bitmap
                                Dim img As Bitmap
                                imgFromFile = System.Drawing.Image.FromFile(Path.Combine(CurDir(), Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")(1)))
                                ' The cell is selected first because the paste below lands at the
                                ' current selection.
                                _objWrkSheet.Cells(_i + 1, _iRow).select()

                                ' The pasted bitmap is the image shrunk by 3.3 in both directions,
                                ' so 330 x 165 pixels becomes 100 x 50.
                                img = New Bitmap(CInt(_imgUp.Width / 3.3), CInt(_imgUp.Height / 3.3))
                                Using target As Graphics = Graphics.FromImage(img)
                                    target.DrawImage(imgFromFile, New Rectangle(0, 0, img.Width, img.Height), 0, 0, imgFromFile.Width, imgFromFile.Height, GraphicsUnit.Pixel)
                                End Using
                                ' The picture goes onto the sheet through the clipboard, which
                                ' replaces whatever the clipboard held before.
                                Clipboard.SetDataObject(img)
                                _objWrkSheet.Paste()
                                imgFromFile.Dispose()
                                _imgUp.Dispose()
                                _imgUp = Nothing

                            Else
                                If Not _objDataTable.Rows(_i).Item(_iCol).ToString = "/LINE/" And Not _objDataTable.Rows(_i).Item(_iCol).ToString = "/DLINE/" Then

                                    _objWrkSheet.Cells(_i + 1, _iRow).WrapText = False
                                    ' Line breaks become spaces and the text is trimmed, so the
                                    ' date and number tests see one line; every "ß" is also
                                    ' removed.
                                    _sTest = Replace(_objDataTable.Rows(_i).Item(_iCol).ToString, vbCrLf, " ")
                                    _sTest = Trim(_sTest)
                                    _sTest = Replace(_sTest, "ß", "")
                                    ' IsDate runs under the user's culture. A value counts as a
                                    ' date only if it also has matching separators at positions 3
                                    ' and 6, as in "31.12.2024" or "31/12/2024".
                                    System.Threading.Thread.CurrentThread.CurrentCulture = _objCultureInfo
                                    Dim _bDate As Boolean = False

                                    If ((Mid(_sTest, 3, 1) = "." And Mid(_sTest, 6, 1) = ".") Or (Mid(_sTest, 3, 1) = "/" And Mid(_sTest, 6, 1) = "/")) And IsDate(_sTest) = True Then
                                        _bDate = True
                                    End If

                                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")

                                    ' If the user's decimal separator is a comma, a non-date value
                                    ' that passes IsNumeric once its dots are removed has its
                                    ' commas and dots swapped, using "Ł" as a placeholder. For
                                    ' example, "1.234,56" becomes "1,234.56" for en-US.
                                    If System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "." And _objCultureInfo.NumberFormat.CurrencyDecimalSeparator = "," And _bDate = False Then
                                        If IsNumeric(Replace(_sTest, ".", "")) Then
                                            _sTest = Replace(_sTest, ",", "Ł")
                                            _sTest = Replace(_sTest, ".", ",")
                                            _sTest = Replace(_sTest, "Ł", ".")
                                        End If
                                    End If

                                    _objWrkSheet.Cells(_i + 1, _iRow).Value = _sTest

                                    If ((Mid(_sTest, 3, 1) = "." And Mid(_sTest, 6, 1) = ".") Or (Mid(_sTest, 3, 1) = "/" And Mid(_sTest, 6, 1) = "/")) And _bDate = True Then
                                        _objWrkSheet.Cells(_i + 1, _iRow).Value = Trim(_objWrkSheet.Cells(_i + 1, _iRow).Value)
                                        ' Day and month are swapped for the month-first en-US
                                        ' reading, and the year is the whole rest from character 7
                                        ' up to a time after it. For example, "31.12.2024" becomes
                                        ' "12.31.2024". It is then written as "12/31/2024" and shown
                                        ' as dd/mm/yy.
                                        _sDatuma = {Mid(_objWrkSheet.Cells(_i + 1, _iRow).Value, 4, 2), ".", Mid(_objWrkSheet.Cells(_i + 1, _iRow).Value, 1, 2), ".", Split(Mid(_objWrkSheet.Cells(_i + 1, _iRow).Value, 7), " ")(0)}

                                        _sDatum = String.Concat(_sDatuma)
                                        _objWrkSheet.Cells(_i + 1, _iRow).Value = _sDatum

                                        _objWrkSheet.Cells(_i + 1, _iRow).NumberFormat = "dd/mm/yy;@"
                                        _objWrkSheet.Cells(_i + 1, _iRow).FormulaR1C1 = Replace(_sDatum, ".", "/")
                                    Else

                                        ' A non-date value that contains a dot or a comma and is
                                        ' numeric once its dots are dropped gets a number format.
                                        ' Its decimal count is taken from the table's original
                                        ' text, not from the rewritten value.
                                        If IsNumeric(Replace(_objDataTable.Rows(_i).Item(_iCol).ToString, ".", "")) And (InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ".") > 0 Or InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ",") > 0) Then

                                            ' InStr returns 0 when a character is missing, so a
                                            ' value with a dot and no comma takes this branch, and
                                            ' its decimals are the characters after the first dot:
                                            ' "12.345" gives 3. Otherwise they follow the first
                                            ' comma: "1.234,56" gives 8 - 6 = 2.
                                            If InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ",") < InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ".") Then
                                                _objWrkSheet.Cells(_i + 1, _iRow).Value = Replace(_objWrkSheet.Cells(_i + 1, _iRow).Value, ".", ",")
                                                _nDodatek = Len(_objDataTable.Rows(_i).Item(_iCol).ToString) - InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ".")
                                            Else
                                                _nDodatek = Len(_objDataTable.Rows(_i).Item(_iCol).ToString) - InStr(_objDataTable.Rows(_i).Item(_iCol).ToString, ",")
                                            End If
                                            If Not _nDodatek = Len(_objDataTable.Rows(_i).Item(_iCol).ToString) Then
                                                ' Right takes at most the nine zeros available, so 2
                                                ' decimals give "###,###,##0.00" and anything above
                                                ' nine still gives nine.
                                                _objWrkSheet.Cells(_i + 1, _iRow).NumberFormat = "###,###,##0." & Right("000000000", _nDodatek)
                                            End If
                                        End If
                                    End If

                                Else
                                    If _objDataTable.Rows(_i).Item(_iCol).ToString = "/LINE/" Or _objDataTable.Rows(_i).Item(_iCol).ToString = "/DLINE/" Then

                                        ' A line marker shrinks the whole row to a 0.25-point
                                        ' strip and draws its bottom border: thick double for
                                        ' /DLINE/, thin continuous for /LINE/.
                                        _Range = _objWrkSheet.Range(_i + 1 & ":" & _i + 1)
                                        _Range.RowHeight = 0.25
                                        With _Range.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                                            If _objDataTable.Rows(_i).Item(_iCol).ToString = "/DLINE/" Then
                                                .LineStyle = Excel.XlLineStyle.xlDouble
                                                .Weight = Excel.XlBorderWeight.xlThick
                                            Else
                                                .LineStyle = Excel.XlLineStyle.xlContinuous
                                                .Weight = Excel.XlBorderWeight.xlThin
                                            End If
                                        End With

                                    End If
                                End If
                            End If
                        Else
                            ' A Font column styles the cell of the last value column handled,
                            ' because _iRow is left over from it, so it must come after its value
                            ' column. Its ";"-separated text has the size at index 1 and Boolean
                            ' text for bold, italic and underline at 2 to 4. Each property is
                            ' written only when it differs from the cell's current value.
                            If _objDataTable.Columns(_iCol).ColumnName.Contains("Font") Then
                                If Not _objDataTable.Rows(_i).Item(_iCol).ToString = "" And _Rezultat = Windows.Forms.DialogResult.Yes Then
                                    Dim _sReadFont() As String = Split(_objDataTable.Rows(_i).Item(_iCol).ToString, ";")
                                    If _objWrkSheet.Cells(_i + 1, _iRow).Font.Size <> CSng(_sReadFont(1)) Then _objWrkSheet.Cells(_i + 1, _iRow).Font.Size = CSng(_sReadFont(1))
                                    If _objWrkSheet.Cells(_i + 1, _iRow).Font.Bold <> CBool(_sReadFont(2)) Then _objWrkSheet.Cells(_i + 1, _iRow).Font.Bold = CBool(_sReadFont(2))
                                    If _objWrkSheet.Cells(_i + 1, _iRow).Font.Italic <> CBool(_sReadFont(3)) Then _objWrkSheet.Cells(_i + 1, _iRow).Font.Italic = CBool(_sReadFont(3))
                                    If _objWrkSheet.Cells(_i + 1, _iRow).Font.Underline <> CBool(_sReadFont(4)) Then _objWrkSheet.Cells(_i + 1, _iRow).Font.Underline = CBool(_sReadFont(4))

                                    _BackColor = Color.White
                                    _ForeColor = Color.Black

                                    If UBound(_sReadFont) > 4 Then
                                        _BackColor = System.Drawing.ColorTranslator.FromWin32(CInt(_sReadFont(5)))
                                    End If

                                    If UBound(_sReadFont) > 5 Then
                                        _ForeColor = System.Drawing.ColorTranslator.FromWin32(CInt(_sReadFont(6)))
                                    End If
                                End If
                            End If
                        End If
                        _iCol = _iCol + 1
                    Loop
                Next
            Else
                If Not _sImeTabQery = "" Then
                    ' _gsXLS holds the target path only while the statement runs and is cleared
                    ' right after it.
                    _gsXLS = _gsPotDoIzpisov & "\" & _sOutputFileName
                    Using _objHDA As New HDABase("E", 120)
                        ' SELECT INTO copies every row of the named table or query into a new
                        ' table named after the output file, through the HDABase "E" connection.
                        _objHDA._sSQL = "select * into " & _sOutputFileName & " from " & _sImeTabQery
                        _objHDA._ExecuteStoredProcedure()
                    End Using
                    _gsXLS = Nothing
                End If
            End If
            ' With OFFICE2007 the workbook is saved as .xlsx. Otherwise it is saved as .xls when
            ' _bXls97IliJutri is set, or closed with its changes saved.
            If CBool(_VARGLOB("OFFICE2007", "L", Nothing, False, Nothing)) Then
                _objWrkBook.SaveAs(_sOutputFileName & ".xlsx", AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
            Else
                If _bXls97IliJutri Then
                    _objApp.ActiveWorkbook.SaveAs(Filename:=_sOutputFileName & ".xls", AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
                Else
                    _objWrkBook.Close(SaveChanges:=True)
                End If
            End If
            ' FullName is the path Excel reports for the workbook, extension included, and that
            ' path is the one opened below.
            _sOutputFileName = _objWrkBook.FullName

            _objWrkBook = Nothing
            _objWrkSheet = Nothing
            System.Threading.Thread.CurrentThread.CurrentCulture = _objCultureInfo

            ' The hidden instance quits, closing the saved workbook, before the file is opened in
            ' OpenOffice or Excel.
            _objApp.Quit()
            _objApp = Nothing
            Dim _bOpenOffice2 As Boolean = False

            Using _objHDA As New HDABase("P", 120)
                ' This uses the same per-user lookup as the OFFICE97 setting, here choosing
                ' OpenOffice to open the result.
                _objHDA._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE' AND UPORABNIK='" & Replace(_gsUporabnik, "'", "''") & "'"
                _objHDA._FillDataReader()
                If _objHDA._objDataReader.HasRows = True Then
                    _objHDA._objDataReader.Read()
                    If _objHDA._objDataReader("VREDNOST") = 1 Then
                        _bOpenOffice2 = True
                    End If
                End If
            End Using
            If _bOpenOffice2 Then
                Call _OdpriOpenOffice(_sOutputFileName)

            Else

                Dim _objProcesses As Process()
                ' Every Excel process without a window title that started with this export is
                ' killed: the hidden instance started here.
                _objProcesses = Process.GetProcessesByName("EXCEL")
                For Each o As Process In _objProcesses
                    If o.MainWindowTitle = "" And Not _lExcelPrej.Contains(o.Id) Then
                        o.Kill()
                    End If
                Next

                _objApp = Nothing

                _objTimeSpan = System.DateTime.Now.TimeOfDay

                ' The saved file is started by its file name alone, so the system chooses the
                ' program that opens it.
                Dim e As New Diagnostics.Process
                If CBool(_VARGLOB("OFFICE2007", "L", Nothing, False, Nothing)) Then
                    e.StartInfo.FileName = _sOutputFileName
                Else
                    e.StartInfo.FileName = _sOutputFileName
                End If
                e.Start()
                e.Dispose()
                e = Nothing

            End If

        Catch EX As Exception
            ' The exception's message, full text and stack trace are written to the log, and it is
            ' not rethrown.
            HLovilecNapak._HisLog(EX.Message & " / " & EX.ToString & " StackTrace: " & EX.StackTrace.ToString, False)

        Finally
            ' Runs on every path, including the early Exit Sub in the file-open loops, so the
            ' waiting form is always closed.
            ' An export that failed once Excel was started quits it here.
            If Not _objApp Is Nothing Then _objApp.Quit()
            _objApp = Nothing
            _objWrkBook = Nothing
            _Range = Nothing
            _objWrkSheet = Nothing
            System.Threading.Thread.CurrentThread.CurrentCulture = _objCultureInfo
            _objPocakaj.Close()
            _objPocakaj.Dispose()
            _objPocakaj = Nothing
        End Try
    End Sub
End Module
