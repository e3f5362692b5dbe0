' Stand-in for Microsoft Excel, reached through CreateObject("Excel.Application").
' There is no Excel (and no COM) here: a workbook keeps in memory what the code puts into its
' sheets (cell values, number formats, fonts, row heights, bottom borders, page breaks, page
' setup, pasted pictures), and SaveAs writes the sheets to the named file as an Excel 2003 XML
' workbook (SpreadsheetML), which LibreOffice and Excel open. Text put into a cell is read as Excel
' reads typed input: a number written the en-US way (1,234.5), else one with a decimal comma and
' dots between thousands (1234,5 or 1.234,5, as Excel reads it under the program's Slovenian
' settings), a month-first date with "/" (12/31/2024), else it stays text; a cell formatted as
' text ("@") keeps text as it is. The value read back is the number or date; a date gets the short
' date format. Pasted pictures are kept in memory only, as SpreadsheetML has no pictures. Written
' from the calls in Exporti.Excel.vb and Exporti.ExcelStari.vb and _IzvozExcelDT (Exporti.Pomozne.vb) only.

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Each worksheet keeps its rows and cells as Range objects made on first use and sorted by
    ''' row, then column. SaveAs first has every sheet put the distinct style strings of its ranges
    ''' into one shared list. It writes that list as the Styles element, then each sheet's rows and
    ''' page setup, so a style's ID is its place in that list plus one.
    ''' </summary>
    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    Public Enum XlPaperSize
        xlPaperA4 = 9
    End Enum

    Public Enum XlBordersIndex
        xlEdgeBottom = 9
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDouble = -4119
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlThick = 4
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly _objZvezki As New Workbooks

        ''' <summary>
        ''' These three are only stored; nothing in this stub reads them, so they change nothing
        ''' about what is written.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _objZvezki
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return _objZvezki._objZadnji
            End Get
        End Property

        Public Function InchesToPoints(ByVal Inches As Double) As Double
            Return Inches * 72
        End Function

        ''' <summary>Ends the instance: its workbooks are closed without being saved again.</summary>
        Public Sub Quit()
            _objZvezki._objZadnji = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Friend _objZadnji As Workbook
        Private _nStevec As Integer

        ''' <summary>A new workbook with one empty sheet; it becomes the active workbook.</summary>
        Public Function Add() As Workbook
            _nStevec += 1
            _objZadnji = New Workbook("Book" & _nStevec)
            Return _objZadnji
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _objListi As New Sheets
        Private _sIme As String
        Private _sPolnoIme As String

        Friend Sub New(ByVal _sImeZvezka As String)
            _sIme = _sImeZvezka
            _objListi._lListi.Add(New Worksheet("Sheet1"))
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return _objListi._objAktivni
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _objListi
            End Get
        End Property

        ''' <summary>The full path of the file the workbook was saved to, else its name.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return If(_sPolnoIme, _sIme)
            End Get
        End Property

        ''' <summary>Writes the workbook; a name without an extension gets .xls, as Excel gives it its format's one.</summary>
        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange)
            _sPolnoIme = Path.GetFullPath(CStr(Filename))
            If Path.GetExtension(_sPolnoIme) = "" Then _sPolnoIme &= ".xls"
            _Zapisi(_sPolnoIme)
        End Sub

        ''' <summary>Closes the workbook; with SaveChanges True a saved workbook is written again.</summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) AndAlso _sPolnoIme IsNot Nothing Then _Zapisi(_sPolnoIme)
        End Sub

        Private Sub _Zapisi(ByVal _sPot As String)
            Dim _lSlogi As New List(Of String)
            Using _objPis As XmlWriter = XmlWriter.Create(_sPot, New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)})
                Const _sSS As String = "urn:schemas-microsoft-com:office:spreadsheet"
                Const _sX As String = "urn:schemas-microsoft-com:office:excel"
                _objPis.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                _objPis.WriteStartElement("Workbook", _sSS)
                _objPis.WriteAttributeString("xmlns", "ss", Nothing, _sSS)
                _objPis.WriteAttributeString("xmlns", "x", Nothing, _sX)
                For Each _objList As Worksheet In _objListi._lListi
                    _objList._ZberiSloge(_lSlogi)
                Next
                _objPis.WriteStartElement("Styles", _sSS)
                For _i As Integer = 0 To _lSlogi.Count - 1
                    _objPis.WriteRaw(_lSlogi(_i).Replace("{ID}", "s" & (_i + 1)))
                Next
                _objPis.WriteEndElement()
                For Each _objList As Worksheet In _objListi._lListi
                    _objList._Zapisi(_objPis, _lSlogi)
                Next
                _objPis.WriteEndElement()
            End Using
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly _lListi As New List(Of Worksheet)

        Friend ReadOnly Property _objAktivni As Worksheet
            Get
                For Each _objList As Worksheet In _lListi
                    If _objList._bAktiven Then Return _objList
                Next
                Return _lListi(0)
            End Get
        End Property

        ''' <summary>A sheet by its name or by its 1-based number.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    For Each _objList As Worksheet In _lListi
                        If String.Equals(_objList.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return _objList
                    Next
                    Throw New ArgumentException("Lista ni: " & CStr(Index))
                End If
                Return _lListi(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _lListi.Count
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public Property Name As String
        Friend _bAktiven As Boolean
        Friend _objAktivnaCelica As Range
        Friend _nSirinaStolpcev As Double = 8.43
        Friend ReadOnly _dVrstice As New SortedDictionary(Of Integer, Range)
        Friend ReadOnly _dCelice As New SortedDictionary(Of Long, Range)
        Friend ReadOnly _lPrelomi As New List(Of Integer)
        Friend ReadOnly _lSlike As New List(Of String)
        Private ReadOnly _objVseCelice As Range
        Private ReadOnly _objStran As New PageSetup
        Private ReadOnly _objPrelomi As HPageBreaks

        Friend Sub New(ByVal _sIme As String)
            Name = _sIme
            _objVseCelice = New Range(Me, 0, 0)
            _objPrelomi = New HPageBreaks(Me)
        End Sub

        ''' <summary>All cells; Cells(row, column) gives one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return _objVseCelice
            End Get
        End Property

        ''' <summary>Whole rows, written "r:r".</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                ' Only the number before the colon is used, so "3:5" gives row 3 alone, and an
                ' address such as "A1" fails in CInt. Excel takes any A1-style address and the
                ' whole area it names.
                Dim _aDeli As String() = CStr(Cell1).Split(":"c)
                Return _Vrstica(CInt(_aDeli(0)))
            End Get
        End Property

        Public ReadOnly Property HPageBreaks As HPageBreaks
            Get
                Return _objPrelomi
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _objStran
            End Get
        End Property

        Public Sub [Select]()
            ' Selecting never clears the flag on the other sheets, so after Select on sheet 2 and
            ' then on sheet 1, ActiveSheet gives the first flagged sheet in list order. In Excel,
            ' the sheet selected last is the active one.
            _bAktiven = True
        End Sub

        ''' <summary>Pastes the picture on the clipboard at the selected cell.</summary>
        Public Sub Paste()
            If Not System.Windows.Forms.Clipboard.ContainsImage Then Return
            Dim _objSlika As System.Drawing.Image = System.Windows.Forms.Clipboard.GetImage
            Dim _objCel As Range = If(_objAktivnaCelica, _Celica(1, 1))
            _lSlike.Add(String.Format("R{0}C{1} {2}x{3}", _objCel._nVrstica, _objCel._nStolpec, _objSlika.Width, _objSlika.Height))
        End Sub

        Friend Function _Vrstica(ByVal _nVrst As Integer) As Range
            If Not _dVrstice.ContainsKey(_nVrst) Then _dVrstice(_nVrst) = New Range(Me, _nVrst, 0)
            Return _dVrstice(_nVrst)
        End Function

        Friend Function _Celica(ByVal _nVrst As Integer, ByVal _nStol As Integer) As Range
            Dim _nKljuc As Long = CLng(_nVrst) * 100000 + _nStol
            If Not _dCelice.ContainsKey(_nKljuc) Then _dCelice(_nKljuc) = New Range(Me, _nVrst, _nStol)
            Return _dCelice(_nKljuc)
        End Function

        Friend Sub _ZberiSloge(ByVal _lSlogi As List(Of String))
            For Each _objVrst As Range In _dVrstice.Values
                _objVrst._Slog(_lSlogi)
            Next
            For Each _objCel As Range In _dCelice.Values
                _objCel._Slog(_lSlogi)
            Next
        End Sub

        Friend Sub _Zapisi(ByVal _objPis As XmlWriter, ByVal _lSlogi As List(Of String))
            Const _sSS As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim _lStVrstic As New SortedSet(Of Integer)(_dVrstice.Keys)
            For Each _objCel As Range In _dCelice.Values
                _lStVrstic.Add(_objCel._nVrstica)
            Next
            _objPis.WriteStartElement("Worksheet", _sSS)
            _objPis.WriteAttributeString("ss", "Name", _sSS, Name)
            _objPis.WriteStartElement("Table", _sSS)
            _objPis.WriteAttributeString("ss", "DefaultColumnWidth", _sSS, _Stevilo(_nSirinaStolpcev * 5.7))
            For Each _nVrst As Integer In _lStVrstic
                Dim _objVrst As Range = If(_dVrstice.ContainsKey(_nVrst), _dVrstice(_nVrst), Nothing)
                _objPis.WriteStartElement("Row", _sSS)
                _objPis.WriteAttributeString("ss", "Index", _sSS, _nVrst.ToString)
                If _objVrst IsNot Nothing Then
                    If _objVrst._nVisina IsNot Nothing Then
                        _objPis.WriteAttributeString("ss", "CustomHeight", _sSS, "1")
                        _objPis.WriteAttributeString("ss", "Height", _sSS, _Stevilo(CDbl(_objVrst._nVisina)))
                    End If
                    Dim _sSlog As String = _objVrst._Slog(_lSlogi)
                    If _sSlog <> "" Then _objPis.WriteAttributeString("ss", "StyleID", _sSS, _sSlog)
                End If
                For Each _objCel As Range In _dCelice.Values
                    ' A cell with no value is left out even when it has a format, font or border,
                    ' so that formatting does not reach the file. Excel keeps formatted empty
                    ' cells.
                    If _objCel._nVrstica <> _nVrst OrElse _objCel._oVrednost Is Nothing Then Continue For
                    _objPis.WriteStartElement("Cell", _sSS)
                    _objPis.WriteAttributeString("ss", "Index", _sSS, _objCel._nStolpec.ToString)
                    Dim _sSlogC As String = _objCel._Slog(_lSlogi)
                    If _sSlogC <> "" Then _objPis.WriteAttributeString("ss", "StyleID", _sSS, _sSlogC)
                    Dim _sTip As String = "String"
                    Dim _sVrednost As String = _objCel._Besedilo(_sTip)
                    _objPis.WriteStartElement("Data", _sSS)
                    _objPis.WriteAttributeString("ss", "Type", _sSS, _sTip)
                    _objPis.WriteString(_sVrednost)
                    _objPis.WriteEndElement()
                    _objPis.WriteEndElement()
                Next
                _objPis.WriteEndElement()
            Next
            _objPis.WriteEndElement()
            _objStran._Zapisi(_objPis, _lPrelomi)
            _objPis.WriteEndElement()
        End Sub

        Friend Shared Function _Stevilo(ByVal _nVrednost As Double) As String
            Return _nVrednost.ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class PageSetup
        Public Property Orientation As XlPageOrientation = XlPageOrientation.xlPortrait
        Public Property PaperSize As XlPaperSize = XlPaperSize.xlPaperA4
        Public Property LeftMargin As Double = 50.4
        Public Property RightMargin As Double = 50.4
        Public Property TopMargin As Double = 54
        Public Property BottomMargin As Double = 54
        Public Property HeaderMargin As Double = 21.6
        Public Property FooterMargin As Double = 21.6
        Public Property Draft As Boolean

        Friend Sub _Zapisi(ByVal _objPis As XmlWriter, ByVal _lPrelomi As List(Of Integer))
            Const _sX As String = "urn:schemas-microsoft-com:office:excel"
            _objPis.WriteStartElement("WorksheetOptions", _sX)
            _objPis.WriteStartElement("PageSetup", _sX)
            _objPis.WriteStartElement("Layout", _sX)
            _objPis.WriteAttributeString("x", "Orientation", _sX, If(Orientation = XlPageOrientation.xlLandscape, "Landscape", "Portrait"))
            _objPis.WriteEndElement()
            _objPis.WriteStartElement("Header", _sX)
            _objPis.WriteAttributeString("x", "Margin", _sX, Worksheet._Stevilo(HeaderMargin / 72))
            _objPis.WriteEndElement()
            _objPis.WriteStartElement("Footer", _sX)
            _objPis.WriteAttributeString("x", "Margin", _sX, Worksheet._Stevilo(FooterMargin / 72))
            _objPis.WriteEndElement()
            _objPis.WriteStartElement("PageMargins", _sX)
            _objPis.WriteAttributeString("x", "Bottom", _sX, Worksheet._Stevilo(BottomMargin / 72))
            _objPis.WriteAttributeString("x", "Left", _sX, Worksheet._Stevilo(LeftMargin / 72))
            _objPis.WriteAttributeString("x", "Right", _sX, Worksheet._Stevilo(RightMargin / 72))
            _objPis.WriteAttributeString("x", "Top", _sX, Worksheet._Stevilo(TopMargin / 72))
            _objPis.WriteEndElement()
            _objPis.WriteEndElement()
            _objPis.WriteStartElement("Print", _sX)
            _objPis.WriteElementString("PaperSizeIndex", _sX, CInt(PaperSize).ToString)
            If Draft Then _objPis.WriteElementString("DraftQuality", _sX, "")
            _objPis.WriteEndElement()
            _objPis.WriteEndElement()
            If _lPrelomi.Count > 0 Then
                _objPis.WriteStartElement("PageBreaks", _sX)
                _objPis.WriteStartElement("RowBreaks", _sX)
                For Each _nVrst As Integer In _lPrelomi
                    _objPis.WriteStartElement("RowBreak", _sX)
                    _objPis.WriteElementString("Row", _sX, (_nVrst - 1).ToString)
                    _objPis.WriteEndElement()
                Next
                _objPis.WriteEndElement()
                _objPis.WriteEndElement()
            End If
        End Sub
    End Class

    Public Class HPageBreaks
        Private ReadOnly _objList As Worksheet

        Friend Sub New(ByVal _objL As Worksheet)
            _objList = _objL
        End Sub

        ''' <summary>A page break above the first row of Before.</summary>
        Public Function Add(ByVal Before As Object) As Object
            Dim _nVrst As Integer = CType(Before, Range)._nVrstica
            If Not _objList._lPrelomi.Contains(_nVrst) Then _objList._lPrelomi.Add(_nVrst)
            Return Before
        End Function
    End Class

    ''' <summary>
    ''' A whole row (column 0), one cell, or all cells of a sheet (row and column 0).
    ''' </summary>
    Public Class Range
        Private ReadOnly _objList As Worksheet
        Friend ReadOnly _nVrstica, _nStolpec As Integer
        Friend _oVrednost As Object
        Friend _sOblika As String
        Friend _nVisina As Object
        Private ReadOnly _objPisava As Font
        Private ReadOnly _objRobovi As New Borders

        Friend Sub New(ByVal _objL As Worksheet, ByVal _nVrst As Integer, ByVal _nStol As Integer)
            _objList = _objL
            _nVrstica = _nVrst
            _nStolpec = _nStol
            _objPisava = New Font(Me)
        End Sub

        ''' <summary>The cell at row/column, counted from the first cell of this range.</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                ' With one index, ColumnIndex is Nothing and CInt gives 0, so the column is one
                ' left of the range's first. For Cells(5) that gives row 5, column 0. Excel counts
                ' a single index along the columns of the first row instead, so Cells(5) is E1
                ' there.
                Return _objList._Celica(Math.Max(_nVrstica, 1) + CInt(RowIndex) - 1, Math.Max(_nStolpec, 1) + CInt(ColumnIndex) - 1)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return _oVrednost
            End Get
            Set(ByVal value As Object)
                _oVrednost = _Vnos(value)
            End Set
        End Property

        ''' <summary>Text typed into the cell; without a leading "=" it is the same as Value.</summary>
        Public Property FormulaR1C1 As Object
            Get
                Return _oVrednost
            End Get
            Set(ByVal value As Object)
                ' A leading "=" is not evaluated here: the text is kept and written as a String
                ' cell. Excel stores it as a formula and shows its result.
                _oVrednost = _Vnos(value)
            End Set
        End Property

        ''' <summary>
        ''' What the cell keeps of a value put into it: text is read as typed input (see the top of
        ''' the file), other values are kept. A date in a cell of the General format gives the cell the
        ''' short date format, as Excel does.
        ''' </summary>
        Private Function _Vnos(ByVal _oVnos As Object) As Object
            Dim _oVrednost As Object = _Preberi(_oVnos)
            If TypeOf _oVrednost Is Date AndAlso (_sOblika Is Nothing OrElse _sOblika = "General") Then _sOblika = "Short Date"
            Return _oVrednost
        End Function

        Private Function _Preberi(ByVal _oVnos As Object) As Object
            If Not TypeOf _oVnos Is String OrElse _sOblika = "@" Then Return _oVnos
            Dim _sBesedilo As String = CStr(_oVnos).Trim
            Dim _objUS As CultureInfo = CultureInfo.GetCultureInfo("en-US")
            If RegularExpressions.Regex.IsMatch(_sBesedilo, "^[-+]?(\d{1,3}(,\d{3})+|\d+)(\.\d+)?$") Then
                Return Double.Parse(_sBesedilo, NumberStyles.Float Or NumberStyles.AllowThousands, _objUS)
            End If
            If RegularExpressions.Regex.IsMatch(_sBesedilo, "^[-+]?(\d{1,3}(\.\d{3})+|\d+)(,\d+)?$") Then
                Return Double.Parse(_sBesedilo.Replace(".", "").Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)
            End If
            Dim _dDatum As Date
            If Date.TryParseExact(_sBesedilo, {"M/d/yy", "M/d/yyyy"}, _objUS, DateTimeStyles.None, _dDatum) Then Return _dDatum
            Return _oVnos
        End Function

        Public Property NumberFormat As Object
            Get
                Return If(_sOblika, "General")
            End Get
            Set(ByVal value As Object)
                _sOblika = CStr(value)
            End Set
        End Property

        ''' <summary>
        ''' Kept only; no wrap setting is put into the style, so the saved file does not wrap the
        ''' text.
        ''' </summary>
        Public Property WrapText As Object = False

        Public ReadOnly Property Font As Font
            Get
                Return _objPisava
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return _objRobovi
            End Get
        End Property

        Public Property RowHeight As Object
            Get
                Return If(_nVisina, 12.75)
            End Get
            Set(ByVal value As Object)
                _nVisina = CDbl(value)
            End Set
        End Property

        ''' <summary>The width of the columns of this range; a whole row sets every column.</summary>
        Public Property ColumnWidth As Object
            Get
                Return _objList._nSirinaStolpcev
            End Get
            Set(ByVal value As Object)
                ' Every column of the sheet gets this width, whatever range it is set on, even a
                ' single cell. Excel sets only the columns the range covers.
                _objList._nSirinaStolpcev = CDbl(value)
            End Set
        End Property

        Public Sub [Select]()
            _objList._objAktivnaCelica = Me
        End Sub

        Friend ReadOnly Property _objVrsticaNad As Range
            Get
                If _nStolpec = 0 OrElse Not _objList._dVrstice.ContainsKey(_nVrstica) Then Return Nothing
                Return _objList._dVrstice(_nVrstica)
            End Get
        End Property

        ''' <summary>The SpreadsheetML style of this range (added to the list when new), or "".</summary>
        Friend Function _Slog(ByVal _lSlogi As List(Of String)) As String
            Dim _sb As New StringBuilder
            If _sOblika IsNot Nothing Then _sb.Append("<NumberFormat ss:Format=""" & Security.SecurityElement.Escape(_sOblika) & """/>")
            Dim _sPisava As String = _objPisava._Opis()
            If _sPisava <> "" Then _sb.Append("<Font" & _sPisava & "/>")
            Dim _objRob As Border = _objRobovi._Spodnji
            If _objRob IsNot Nothing Then
                _sb.Append("<Borders><Border ss:Position=""Bottom"" ss:LineStyle=""" &
                           If(CInt(_objRob.LineStyle) = XlLineStyle.xlDouble, "Double", "Continuous") &
                           """ ss:Weight=""" & If(CInt(_objRob.Weight) = XlBorderWeight.xlThick, "3", "1") & """/></Borders>")
            End If
            If _sb.Length = 0 Then Return ""
            Dim _sSlog As String = "<Style xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" ss:ID=""{ID}"">" & _sb.ToString & "</Style>"
            Dim _nMesto As Integer = _lSlogi.IndexOf(_sSlog)
            If _nMesto < 0 Then
                _lSlogi.Add(_sSlog)
                _nMesto = _lSlogi.Count - 1
            End If
            Return "s" & (_nMesto + 1)
        End Function

        ''' <summary>The value as written to the file, and its type.</summary>
        Friend Function _Besedilo(ByRef _sTip As String) As String
            If TypeOf _oVrednost Is Date Then
                _sTip = "DateTime"
                Return CDate(_oVrednost).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
            End If
            If TypeOf _oVrednost Is Boolean Then
                _sTip = "Boolean"
                Return If(CBool(_oVrednost), "1", "0")
            End If
            If IsNumeric(_oVrednost) AndAlso Not TypeOf _oVrednost Is String Then
                _sTip = "Number"
                Return Convert.ToDouble(_oVrednost).ToString("R", CultureInfo.InvariantCulture)
            End If
            _sTip = "String"
            Return CStr(_oVrednost)
        End Function
    End Class

    Public Class Borders
        Private ReadOnly _dRobovi As New Dictionary(Of XlBordersIndex, Border)

        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                If Not _dRobovi.ContainsKey(Index) Then _dRobovi(Index) = New Border
                Return _dRobovi(Index)
            End Get
        End Property

        Friend ReadOnly Property _Spodnji As Border
            Get
                If Not _dRobovi.ContainsKey(XlBordersIndex.xlEdgeBottom) Then Return Nothing
                If _dRobovi(XlBordersIndex.xlEdgeBottom).LineStyle Is Nothing Then Return Nothing
                Return _dRobovi(XlBordersIndex.xlEdgeBottom)
            End Get
        End Property
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property Weight As Object = XlBorderWeight.xlThin
    End Class

    ''' <summary>
    ''' The font of a range. What is not set on a cell comes from its row, then from the default
    ''' (Arial 10, plain).
    ''' </summary>
    Public Class Font
        Private ReadOnly _objObmocje As Range
        Private ReadOnly _dNastavljeno As New Dictionary(Of String, Object)

        Friend Sub New(ByVal _objObm As Range)
            _objObmocje = _objObm
        End Sub

        Private Function _Vrni(ByVal _sIme As String, ByVal _oPrivzeto As Object) As Object
            If _dNastavljeno.ContainsKey(_sIme) Then Return _dNastavljeno(_sIme)
            Dim _objVrst As Range = _objObmocje._objVrsticaNad
            If _objVrst IsNot Nothing Then Return _objVrst.Font._Vrni(_sIme, _oPrivzeto)
            Return _oPrivzeto
        End Function

        Public Property Name As Object
            Get
                Return _Vrni("Name", "Arial")
            End Get
            Set(ByVal value As Object)
                _dNastavljeno("Name") = CStr(value)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return _Vrni("Size", 10.0R)
            End Get
            Set(ByVal value As Object)
                _dNastavljeno("Size") = CDbl(value)
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return _Vrni("Bold", False)
            End Get
            Set(ByVal value As Object)
                _dNastavljeno("Bold") = CBool(value)
            End Set
        End Property

        Public Property Italic As Object
            Get
                Return _Vrni("Italic", False)
            End Get
            Set(ByVal value As Object)
                _dNastavljeno("Italic") = CBool(value)
            End Set
        End Property

        Public Property Underline As Object
            Get
                Return _Vrni("Underline", False)
            End Get
            Set(ByVal value As Object)
                _dNastavljeno("Underline") = CBool(value)
            End Set
        End Property

        ''' <summary>The SpreadsheetML attributes of what was set here or on the row, or "".</summary>
        Friend Function _Opis() As String
            Dim _sb As New StringBuilder
            Dim _oIme As Object = _Vrni("Name", Nothing)
            Dim _oVelikost As Object = _Vrni("Size", Nothing)
            If _oIme IsNot Nothing Then _sb.Append(" ss:FontName=""" & Security.SecurityElement.Escape(CStr(_oIme)) & """")
            If _oVelikost IsNot Nothing Then _sb.Append(" ss:Size=""" & Worksheet._Stevilo(CDbl(_oVelikost)) & """")
            If CBool(_Vrni("Bold", False)) Then _sb.Append(" ss:Bold=""1""")
            If CBool(_Vrni("Italic", False)) Then _sb.Append(" ss:Italic=""1""")
            If CBool(_Vrni("Underline", False)) Then _sb.Append(" ss:Underline=""Single""")
            Return _sb.ToString
        End Function
    End Class

End Namespace
