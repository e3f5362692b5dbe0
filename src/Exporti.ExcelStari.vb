' Exports a report to a new Excel workbook through COM automation and then opens the saved file.
' _IzvozExcel_old first waits until neither the .xls nor the .xlsx target is reported open,
' deletes any existing copy, and starts a hidden Excel instance under the en-us culture. When a
' DataTable is passed, each table row becomes one sheet row. Col-named columns supply cell text,
' dates, numbers and /LINE/ or /DLINE/ rules, Font-named columns restyle the cell written just
' before them, and the page and height columns drive page breaks and row heights. Without a
' DataTable, a query name runs a select-into through HDABase instead and the sheet stays empty.
Imports Microsoft.Office.Interop.Word
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports System.Reflection


Partial Module Exporti

    ''' <summary>
    ''' Takes the output path without an extension. _objDataTable holds the laid-out report rows,
    ''' and _sImeTabQery is used only when no table is passed. Errors are logged in the Catch block
    ''' and not rethrown, so the sub also returns normally after a failure.
    ''' </summary>
    Public Sub _IzvozExcel_old(ByVal _sOutputFileName As String, _
                            Optional ByVal _objDataTable As DataTable = Nothing, _
                            Optional ByVal _sImeTabQery As String = "", _
                            Optional ByVal _nFontFaktor As Single = 0.76, _
                            Optional ByVal _sImeDICa As String = "", _
                            Optional ByVal _objPogForm As System.Windows.Forms.Form = Nothing)

        ' Holds 0 until the row loop starts, so the first column width scaling works on sheet row
        ' 1.
        Dim _nRow As Integer

        'Await kreiranja excela 
        Dim _objPocakaj As New Pocakaj

        'Kreiram excel datoteko
        Dim _objXLSApp As Excel.Application
        Dim _objXLSWorkBook As Excel.Workbook
        Dim _objXLSSheet As Excel.Worksheet
        Dim _objXLSRange As Excel.Range

        Dim _sTRED As String
        Dim _sRed As String
        Dim _sText As String
        Dim _sPom As String
        Dim _nPom As Integer
        Dim _nTRED As Integer
        Dim _nIdxTred As Integer = 0

        Dim _nWidthFaktor As Single
        Dim _nColPom As Integer
        Dim _sSQL As String
        Dim _nIdxCol As Integer
        Dim _sImePolja As String
        Dim _oParam As _STParam
        Dim _sFieldParam As String
        Dim _sVrstniRed As String
        Dim _oLTParam As System.Collections.ArrayList
        Dim _arrData() As String
        Dim _nPageSize As Integer
        Dim _nMaxHeight As Integer
        Dim _nRowHeight As Integer
        Dim _bItalic As Boolean
        Dim _bCreatorOrientPortrait As Boolean
        Dim _dImp1 As Double = 0
        Dim _dImp2 As Double = 0
        Dim _sImeRangea As String

        Dim _sImePagea As String
        Dim _nNumRangeov As Integer
        Dim _nIdxRangea As Integer

        Dim _sImeTabele As String
        Dim _nImeTab As Integer

        Dim _nColIdx As Integer
        Dim _nIndex1 As Integer
        Dim _nTrenutniSheet As Integer

        Dim _sTabCN As String
        Dim _arrTabCN() As String
        Dim _nIdxTabCN As Integer
        Dim _nIdxPagakCN As Integer

        Dim _nPolPovz As Integer
        Dim _nIdxPolPovz As Integer

        Dim _nIdxNapaka As Integer
        Dim _nIdxLine As Integer
        Dim _sIdxNapaka As String
        Dim _sIdxLins As String
        Dim _sMaxJeZnZnVrst As String

        Dim _bIsperiodicni As Boolean

        Dim _dvPrvi As DataView
        Dim _dtPrvi As DataTable

        Dim _dvDrugi As DataView
        Dim _dtDrugi As DataTable

        Dim _nInt As Integer

        Dim _nDecimal As Integer
        Dim _nDecimal1 As Integer

        '00000008 ->18.11.2003

        Dim _nRowMax As Integer

        'rac.odpr
        Dim _bRacOdpr As Boolean

        Dim _nRowHeightTab As Single
        Dim _nIdxDLineMax As Integer

        Dim _dtNapaka As DataTable
        Dim _dvNapaka As DataView
        Dim _sIdxNapakaNast As String

        Dim _dtTemp As DataTable
        Dim _dvTemp As DataView

        Dim _nVPageOld As Integer
        Dim _nVPageNew As Integer
        Dim _nTabNP As Integer

        '00000009 -> 16.01.2004
        Dim _sVrstniRedTotal As String
        Dim _nPovzetniKljuc As Integer

        'kljuc za potitle
        Dim _sVrstniRedTitle As String
        Dim _dtPom1 As DataTable
        Dim _bPageTitle As Boolean

        'polnjanje brez potitle
        Dim _arrVrstniRediDL() As String
        Dim _nIdxVrstniRediDL As Integer
        Dim _nNVRediDL As Integer

        '00000010 ->10.02.2004
        Dim _nIdxRezervacija As Integer
        Dim _nIdxRezNast As Integer

        'Font name and size
        Dim _arrFontC1() As String
        Dim _bzaporedje As Boolean

        'dopolnitve
        Dim _bEvalFound As Boolean


        '00000012 -> 02.03.2004
        Dim _bPageInSetup As Boolean

        Dim _dLeftMargin As Double
        Dim _dTopMargin As Double
        Dim _dRightMargin As Double
        Dim _dBottomMargin As Double
        Dim _oSheet As Excel.Worksheet
        Dim _sPrinter As String
        Dim _dHeaderMargin As Double
        Dim _dFooterMargin As Double
        Dim _sCrtOrient As String
        Dim _nPapSize As Integer


        Dim _sID As String
        Dim _sImeKolone As String

        'Varijable error handlinga
        Dim _objExInfo As System.Exception
        Dim _sModError As String

        Dim _nTW As Int32
        Dim _nLines As Int32

        Dim _nTableDoKolone As Int32
        Dim _nTableDoRow As Int32
        Dim _nRowStranke As Int32
        Dim _sPageName As String
        Dim _sPageTitle As String
        Dim _nFontSize As Int32

        Dim _nIdxHPB As Int32
        Dim _nIdxVPB As Int32
        Dim _objHPB As Excel.Range
        Dim _objVPB As Excel.Range
        Dim _sValue As String
        Dim _sTeloHTML As String
        Dim _bCiscenjeEnterov As Boolean
        Dim _objKolona As Excel.Range
        Dim _sFMT As String
        Dim _sFormat As String
        Dim _bFormat As Boolean
        Dim _nColStart As Integer

        Dim _bCloneExists As Boolean
        Dim _dtClone As DataTable
        Dim _dvClone As DataView
        Dim _nIdxOdmikCol As Integer

        Dim _nDe As Integer

        Dim _nFontWeight As Integer

        Dim _sLineColor As String

        Dim _sCurrencyType As String
        Dim _nPolComboF01 As Integer
        Dim _nPolComboF02 As Integer
        Dim _nPolComboF03 As Integer
        Dim _nIdxFont1 As Integer
        Dim _bIsIndexCofont1 As Boolean
        Dim _sStOpisa As String
        Dim _sDateDMY As String
        Dim _bIsDateDMY As Boolean
        Dim _sDecSep As String

        Dim _objQCol As objPomozneKolone
        Dim _bIsTemplate As Boolean

        Dim _nFontFaktorTab As Single

        Dim _sLine As String
        Dim _sDLine As String

        Dim _sRowNumber As String
        Dim _nRowNumber As Integer

        'extended 0000033
        Dim _bSkipZeros As Boolean
        Dim _nRowsNum As Integer
        Dim _bRemoveA As Boolean
        'mymoney--.()B
        Dim _bMyMoney As Boolean
        Dim _nIdxCurrency As Integer
        Dim _nIdxRoundPR As Integer
        Dim _nFixWidthColumn As Integer

        Dim _bIsCrack As Boolean
        'DO IZPISOV
        Dim _ltFiltriRange As ArrayList
        Dim _nIdxFRange As Integer
        Dim _nIdxFRangeRow As Integer
        Dim _sFiltriRow As String
        Dim _nIdxPrva As Integer
        Dim _nIdxZadnja As Integer
        Dim _ltRangeRow As RangeRow
        Dim _sFParam As String
        Dim _sUserVar As String

        Dim _oHPB As Excel.HPageBreaks
        Dim _bHPBExists As Boolean

        Dim _nIndexCurrency As Integer
        Dim _nNumberOfDecimals As Integer

        Dim _bSavingOK As Boolean
        Dim _sTestOutputFileName As String
        Dim _objTestFile As IO.FileInfo
        Dim _objFI As IO.FileInfo

        Dim _bIsFirstSheet As Boolean

        Dim _nIdxColumnGrandTotal As Integer

        Dim _nIdxRowGrandTotal As Integer
        Dim _nNumOfGTRows As Integer
        Dim _objProcess As System.Diagnostics.Process

        Dim _nTimeStop As Decimal
        Dim _nTimeEclapsed As Decimal

        Dim _tsStopNum As New TimeSpan
        Dim _tsElapsedTime As TimeSpan

        Dim _sStartTime As String
        Dim _sStopTime As String
        Dim _sEclapsedTime As String

        'handljanje zaprte datoteke
        Dim _ciSave As Globalization.CultureInfo
        ' Captured before any culture change. Finally restores it on every exit, and the row loop
        ' switches to it briefly so IsDate parses dates the way the user's settings do.
        _ciSave = System.Threading.Thread.CurrentThread.CurrentCulture
        Const _ciExport As String = "en-us"
        Dim _sCurrencyDecimalSeparator As String
        Dim _dwSaveAs As DialogResult = DialogResult.No
        ' Start time for the elapsed-time message shown after saving.
        Dim _tsStartNum As TimeSpan = Now.TimeOfDay
        Dim _sValueOrig As String
        Dim _sDMY As String
        Dim _bIsNumeric As Boolean
        Dim _bInit40 As Boolean

        Try
            ' Repeats while the .xls target is reported open. Retry checks again, while Abort or
            ' Ignore both leave the sub before anything is deleted or Excel is started.
            Do
                _bIsFirstSheet = _IsFileOpen(_sOutputFileName & ".xls")

                If _bIsFirstSheet Then
                    _dwSaveAs = _MojMsg(Prevodi._Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")
                    If _dwSaveAs = System.Windows.Forms.DialogResult.Retry Then Continue Do

                    Exit Sub
                Else

                    GoTo PROCEED_STARI_IZVOZ
                End If
            Loop

PROCEED_STARI_IZVOZ:

            ' An existing .xls with the same name is deleted, so the SaveAs below never meets an
            ' older file.
            _objFI = New FileInfo(_sOutputFileName & ".xls")

            If _objFI.Exists Then
                _objFI.Delete()
            End If


            ' Runs the same check for the .xlsx name. Both names are cleared because SaveAs gets
            ' the path without an extension.
            Do
                _bIsFirstSheet = _IsFileOpen(_sOutputFileName & ".xlsx")

                If _bIsFirstSheet Then
                    _dwSaveAs = _MojMsg(Prevodi._Prevedi("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!"), "Opozorilo", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")
                    If _dwSaveAs = System.Windows.Forms.DialogResult.Retry Then Continue Do

                    Exit Sub
                Else

                    GoTo PROCEED_STARI_XLSX
                End If
            Loop
PROCEED_STARI_XLSX:

            _objFI = New FileInfo(_sOutputFileName & ".xlsx")

            If _objFI.Exists Then
                _objFI.Delete()
            End If

            ' _objPocakaj is shown before the formatting question and is closed and disposed in
            ' Finally.
            _objPocakaj.Show()
            _objPocakaj._sNaslov = "IZVOZ V EXCEL"
            _objPocakaj._Spremeni("1")

            ' This Yes/No answer overwrites _dwSaveAs. Only Yes makes the row loop apply the
            ' fontc1 and Font column specs, and No is the default button, so by default the cells
            ' stay unstyled.
            _dwSaveAs = _MojMsg(Prevodi._Prevedi("Želiš oblikovati izvoz v excel?"), "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")

            ' Excel is driven under en-us, so text values and number formats written below are
            ' read with a dot decimal and month-first dates.
            System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-us")

            ' Excel processes that run before the export are not its own and are left alone.
            Dim _lExcelPrej As New List(Of Integer)
            For Each _objProcess In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                _lExcelPrej.Add(_objProcess.Id)
            Next
            ' Late-bound creation starts a new Excel process. Its ID is not in the list above,
            ' which is how it is recognised and killed after saving.
            _objXLSApp = CreateObject("Excel.Application")

            _objXLSApp.Visible = False

            _objXLSWorkBook = _objXLSApp.Workbooks.Add()

            _objXLSSheet = _objXLSWorkBook.ActiveSheet

            ' Margins are given in inches and converted to points by Excel. Header and footer
            ' margins are zero, and the page is set to portrait A4.
            With _objXLSSheet.PageSetup
                .LeftMargin = _objXLSApp.InchesToPoints(0.2)
                .RightMargin = _objXLSApp.InchesToPoints(0.2)
                .TopMargin = _objXLSApp.InchesToPoints(0.3)
                .BottomMargin = _objXLSApp.InchesToPoints(0.3)
                .HeaderMargin = _objXLSApp.InchesToPoints(0.0)
                .FooterMargin = _objXLSApp.InchesToPoints(0.0)
                .Orientation = Excel.XlPageOrientation.xlPortrait
                .Draft = False
                .PaperSize = Excel.XlPaperSize.xlPaperA4
            End With

            'novo 0000033
            Dim _nWidthFaktorHA As Single

            ' The later assignment wins, so the factor applied to row 1's column width is 1.0.
            _nWidthFaktorHA = 0.9
            _nWidthFaktorHA = 1.0

            _nColIdx = 0

            If Not _objDataTable Is Nothing Then

                '…firka
                _objXLSRange = _objXLSSheet.Range(CStr(_nRow + 1) & ":" & CStr(_nRow + 1))
                _objXLSRange.ColumnWidth = (_nWidthFaktorHA * _objXLSRange.ColumnWidth)

                ' Data row _nRow is written to sheet row _nRow + 1 because Excel rows start at 1.
                For _nRow = 0 To _objDataTable.Rows.Count - 1

                    _objXLSRange = _objXLSSheet.Range(CStr(_nRow + 1) & ":" & CStr(_nRow + 1))

                    ' A horizontal page break goes above any row whose page value differs from the
                    ' previous row's. The first row has no predecessor and is skipped. For
                    ' example, rows with pages 1, 1, 2 get one break above sheet row 3.
                    If (_nRow - 1) >= 0 Then
                        If _objDataTable.Rows(_nRow).Item("page") <> _objDataTable.Rows(_nRow - 1).Item("page") Then
                            _objXLSSheet.HPageBreaks.Add(_objXLSRange)
                        End If
                    End If

                    ' When JeNul of MAXHEIGHTCRLF with default 0 is not 0, that column is used
                    ' instead of MAXHEIGHT. Either value is multiplied by 2.835 to give the row
                    ' height in points, so a value of 10 yields 28.35.
                    If JeNul(_objDataTable.Rows(_nRow).Item("MAXHEIGHTCRLF"), 0) = 0 Then
                        _objXLSRange.RowHeight = (_objDataTable.Rows(_nRow).Item("MAXHEIGHT") * 2.835)
                    Else
                        _objXLSRange.RowHeight = (_objDataTable.Rows(_nRow).Item("MAXHEIGHTCRLF") * 2.835)
                    End If

                    'NOV FONT
                    If _dwSaveAs = System.Windows.Forms.DialogResult.Yes Then
                        ' fontc1 must hold at least a name and a size separated by semicolons,
                        ' such as Arial;9. These are set on the whole row before individual cells
                        ' are styled.
                        If _objDataTable.Rows(_nRow).Item("fontc1").ToString <> "" Then
                            _arrFontC1 = Split(_objDataTable.Rows(_nRow).Item("fontc1").ToString, ";")
                            _objXLSRange.Font.Name = _arrFontC1(0)
                            _objXLSRange.Font.Size = CSng(_arrFontC1(1))
                        End If
                    End If

                    _objPocakaj._Spremeni(_objDataTable.Rows(_nRow).Item("PAGE").ToString)

                    _nColPom = 0
                    ' Walks the table's columns by index, one at a time, except where an empty
                    ' cell value skips ahead.
                    Do While _nColPom <= _objDataTable.Columns.Count - 1

                        ' Any column whose name contains Col, apart from MaxCol, is a cell column.
                        ' Removing Col from its name gives the Excel column number, so Col3 lands
                        ' in column C.
                        If _objDataTable.Columns(_nColPom).ColumnName.Contains("Col") And _objDataTable.Columns(_nColPom).ColumnName <> "MaxCol" Then

                            ' An empty value advances four columns and bypasses the +1 at the loop
                            ' end. The three columns after it are therefore not read, and _nColIdx
                            ' keeps its previous value.
                            If _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "" Then
                                _nColPom = _nColPom + 4
                                Continue Do
                            End If

                            _nColIdx = CInt(Replace(_objDataTable.Columns(_nColPom).ColumnName, "Col", ""))

                            If Not _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "/LINE/" And Not _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "/DLINE/" Then
                                'UNDERLINE
                                'polnjenje cek cell-ov
                                _objXLSSheet.Cells(_nRow + 1, _nColIdx).WrapText = False


                                ' Line breaks become spaces, the text is trimmed, and every ß is
                                ' removed before any date or number test.
                                _sStOpisa = Replace(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, vbCrLf, " ")
                                _sStOpisa = Trim(_sStOpisa)
                                _sStOpisa = Replace(_sStOpisa, "ß", "")

                                ' IsDate runs under the user's culture. The separator test at
                                ' positions 3 and 6 limits it to shapes like 18.11.2003 or
                                ' 18/11/2003.
                                System.Threading.Thread.CurrentThread.CurrentCulture = _ciSave

                                _bIsDateDMY = False
                                If (Mid(_sStOpisa, 3, 1) = "." And Mid(_sStOpisa, 6, 1) = ".") Or (Mid(_sStOpisa, 3, 1) = "/" And Mid(_sStOpisa, 6, 1) = "/") Then
                                    If IsDate(_sStOpisa) Then
                                        _bIsDateDMY = True
                                    End If

                                End If

                                ' Switches back to en-us for the number handling and the cell
                                ' writes that follow.
                                System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-us")

                                ' Separators are swapped only when the user's culture uses a comma
                                ' for currency decimals, and dates are excluded. The Ł placeholder
                                ' lets the swap run in three steps, so 1.234,56 becomes 1,234.56
                                ' before en-us Excel receives it.
                                If System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "." And _ciSave.NumberFormat.CurrencyDecimalSeparator = "," Then
                                    If Not _bIsDateDMY Then
                                        If IsNumeric(Replace(_sStOpisa, ".", "")) Then
                                            _sStOpisa = Replace(_sStOpisa, ",", "Ł")
                                            _sStOpisa = Replace(_sStOpisa, ".", ",")
                                            _sStOpisa = Replace(_sStOpisa, "Ł", ".")
                                        End If
                                    End If
                                End If

                                ' The text is written first. The branches below then rewrite dates
                                ' and add number formats to the same cell.
                                _objXLSSheet.Cells(_nRow + 1, _nColIdx).Value = _sStOpisa

                                If ((Mid(_sStOpisa, 3, 1) = "." And Mid(_sStOpisa, 6, 1) = ".") Or (Mid(_sStOpisa, 3, 1) = "/" And Mid(_sStOpisa, 6, 1) = "/")) And _bIsDateDMY Then

                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Value = Trim(_objXLSSheet.Cells(_nRow + 1, _nColIdx).Value)

                                    ' Characters 4-5, 1-2 and the year from 7 on (up to a time
                                    ' after it) are reordered month first. For example, 18.11.2003
                                    ' becomes 11.18.2003, which en-us reads as 18 November, and the
                                    ' format then shows it as dd/mm/yy.
                                    _sDateDMY = Mid(_objXLSSheet.Cells(_nRow + 1, _nColIdx).Value, 4, 2) & "." & Mid(_objXLSSheet.Cells(_nRow + 1, _nColIdx).Value, 1, 2) & "." & Split(Mid(_objXLSSheet.Cells(_nRow + 1, _nColIdx).Value, 7), " ")(0)

                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Value = _sDateDMY
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).NumberFormat = "dd/mm/yy;@"
                                    ' Writing the slash form, for example 11/18/2003, through
                                    ' FormulaR1C1 makes en-us Excel store a date value, not text,
                                    ' under the day-first format just set.
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).FormulaR1C1 = Replace(_sDateDMY, ".", "/")
                                Else
                                    ' Number formatting looks at the table's original value, not
                                    ' the swapped text. The value must be numeric once dots are
                                    ' removed, and it must contain a dot or a comma.
                                    If IsNumeric(Replace(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ".", "")) And (InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ".") > 0 Or InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ",") > 0) Then

                                        ' InStr returns 0 for a missing character, so a value with
                                        ' a dot and no comma takes the first branch. The decimal
                                        ' count is the length minus the separator's position. For
                                        ' example, 1234.56 gives 7 - 5 = 2, while 1.234,56 takes
                                        ' the second branch and gives 8 - 6 = 2.
                                        If InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ",") < InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ".") Then
                                            _objXLSSheet.Cells(_nRow + 1, _nColIdx).Value = Replace(_objXLSSheet.Cells(_nRow + 1, _nColIdx).Value, ".", ",")
                                            _nDecimal = Len(_objDataTable.Rows(_nRow).Item(_nColPom).ToString) - InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ".")
                                        Else
                                            _nDecimal = Len(_objDataTable.Rows(_nRow).Item(_nColPom).ToString) - InStr(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ",")
                                        End If

                                        ' The count equals the full length only when the chosen
                                        ' separator was not found, and then no format is set.
                                        If _nDecimal <> Len(_objDataTable.Rows(_nRow).Item(_nColPom).ToString) Then
                                            ' Takes that many zeros from a nine-character string,
                                            ' so a count of 2 yields ###,###,##0.00. Counts above
                                            ' nine are capped at nine zeros.
                                            _objXLSSheet.Cells(_nRow + 1, _nColIdx).NumberFormat = "###,###,##0." & Right("000000000", _nDecimal)
                                        End If

                                    End If
                                End If

                            Else
                                ' A marker value draws a rule instead of text. The whole row
                                ' shrinks to 0.25 points and gets a bottom border: double and
                                ' thick for /DLINE/, continuous and thin for /LINE/.
                                If _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "/LINE/" Or _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "/DLINE/" Then
                                    _objXLSRange = _objXLSSheet.Range(CStr(_nRow + 1) & ":" & CStr(_nRow + 1))
                                    _objXLSRange.RowHeight = 0.25
                                    With _objXLSRange.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                                        If _objDataTable.Rows(_nRow).Item(_nColPom).ToString = "/DLINE/" Then
                                            .LineStyle = Excel.XlLineStyle.xlDouble
                                            .Weight = Excel.XlBorderWeight.xlThick
                                        Else
                                            .LineStyle = Excel.XlLineStyle.xlContinuous
                                            .Weight = Excel.XlBorderWeight.xlThin
                                        End If
                                    End With

                                End If
                            End If
                        ElseIf _objDataTable.Columns(_nColPom).ColumnName.Contains("Font") Then

                            ' A Font column styles the cell at _nColIdx, which is the last Col
                            ' column written, so it must follow its Col column in the table. Its
                            ' spec is split on semicolons, with size, bold, italic and underline
                            ' at indexes 1 to 4. Each property is written only when it differs
                            ' from the cell's current setting.
                            If _objDataTable.Rows(_nRow).Item(_nColPom).ToString <> "" And _dwSaveAs = System.Windows.Forms.DialogResult.Yes Then
                                _arrFontC1 = Split(_objDataTable.Rows(_nRow).Item(_nColPom).ToString, ";")
                                If _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Size <> CSng(_arrFontC1(1)) Then
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Size = CSng(_arrFontC1(1))
                                End If

                                If _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Bold <> CBool(_arrFontC1(2)) Then
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Bold = CBool(_arrFontC1(2))
                                End If

                                If _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Italic <> CBool(_arrFontC1(3)) Then
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Italic = CBool(_arrFontC1(3))
                                End If

                                If _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Underline <> CBool(_arrFontC1(4)) Then
                                    _objXLSSheet.Cells(_nRow + 1, _nColIdx).Font.Underline = CBool(_arrFontC1(4))
                                End If
                            End If
                        End If

                        _nColPom = _nColPom + 1
                    Loop
                Next

            Else


                'glava
                If _sImeTabQery <> "" Then

                    ' _gsXLS points at the output name under the report folder only while the
                    ' select-into runs, and it is cleared right after.
                    AppVars._gsXLS = AppVars._gsPotDoIzpisov & "\" & _sOutputFileName

                    Using _objBaza As New HDABase("E", 120)
                        ' Copies every column of the named table or query into a new object named
                        ' after the output file. In this branch no rows are written to the sheet.
                        _objBaza._sSQL = "select * into " & _sOutputFileName & " from " & _sImeTabQery
                        _objBaza._ExecuteStoredProcedure()
                    End Using

                    AppVars._gsXLS = Nothing

                End If

            End If

            ' The only sheet is named TABELA and selected, so the saved workbook opens on it.
            _objXLSWorkBook.ActiveSheet.name = "TABELA"
            _objXLSWorkBook.Sheets("TABELA").select()

            ' SaveAs gets the name without an extension. FullName then gives the path Excel
            ' actually wrote, which is the file opened at the end.
            _objXLSWorkBook.SaveAs(_sOutputFileName)
            _sOutputFileName = _objXLSWorkBook.FullName

            _objXLSWorkBook.Close()

            _objXLSWorkBook = Nothing
            _objXLSSheet = Nothing

            ' With the application reference cleared, Finally skips Quit, and the instance is
            ' ended by the process loop below.
            _objXLSApp = Nothing

            System.Threading.Thread.CurrentThread.CurrentCulture = _ciSave

            ' Kills each EXCEL process whose ID was not recorded before the export, which includes
            ' the instance started here.
            For Each _objProcess In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                If Not _lExcelPrej.Contains(_objProcess.Id) Then _objProcess.Kill()
            Next

            _tsStopNum = Now.TimeOfDay


            ' Shows the stop and start times of day and their difference; for example, a start of
            ' 10:00:00 and a stop of 10:00:05 show 00:00:05.
            _MojMsg(_tsStopNum.ToString & "- " & _tsStartNum.ToString & " = " & (_tsStopNum - _tsStartNum).ToString, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")

            'Odpiranje datoteke
            Dim _pRacuniWord As Process = New Process

            ' Starts the saved workbook by its full path through Process.Start, then disposes the
            ' Process object right after the start call.
            _pRacuniWord.StartInfo.FileName = _sOutputFileName
            _pRacuniWord.Start()

            _pRacuniWord.Dispose()
            _pRacuniWord = Nothing


            ' Leaving here still runs Finally, which closes the wait form and restores the
            ' culture.
            Exit Sub


        Catch _objExInfo

            ' Logs both the message and the full exception text. The exception is not rethrown, so
            ' the sub returns normally after a failure.
            HLovilecNapak._HisLog(_objExInfo.Message & " / " & _objExInfo.ToString, False)

        Finally
            ' An export that failed once Excel was started quits it; a finished one has ended it above.
            If Not _objXLSApp Is Nothing Then _objXLSApp.Quit()
            _objXLSApp = Nothing
            _objXLSWorkBook = Nothing
            _objXLSRange = Nothing
            _objXLSSheet = Nothing
            System.Threading.Thread.CurrentThread.CurrentCulture = _ciSave
            ' The wait form is closed and disposed on every path, including the early exits from
            ' the open-file prompts taken before it was shown.
            _objPocakaj.Close()
            _objPocakaj.Dispose()
            _objPocakaj = Nothing

        End Try

    End Sub


End Module
