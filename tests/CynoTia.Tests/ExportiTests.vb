Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Globalization
Imports System.Linq
Imports System.Text.RegularExpressions

''' <summary>
''' The exports of a report table in the preview's format (Col, FontC, PorC, CXC per cell) to Excel,
''' Word/RTF, PDF, OpenOffice and a matrix printer, each started from the preview as the user starts
''' it, and the rules they rest on. The files go to a folder of their own (_gsPotDoIzpisov); the RTF
''' exports write T_HRTF&lt;user&gt;.rtf in the current folder. The user works in Slovenian (sl-SI).
''' </summary>
Public Class ExportiTests
    Implements IDisposable

    Private Shared ReadOnly _sMapa As String = Path.Combine(Path.GetTempPath(), "CynoTiaIzvozi")
    Private Shared ReadOnly _sRtf As String = Path.Combine(CurDir(), "T_HRTFTEST.rtf")
    Private Shared ReadOnly _objCp1250 As Encoding = Encoding.GetEncoding(1250)
    Private Const Pisava As String = "Arial;9;False;False;False;16777215;0;0;"
    Private ReadOnly _sStaraMapa As String = AppVars._gsPotDoIzpisov
    Private ReadOnly _objKultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Baza.Povezi()
        ' The exports read the user's settings (OFFICE2007, OPENOFFICE, the margins) from NASTAVITVE.
        Izvedi("DELETE FROM NASTAVITVE WHERE UPORABNIK='TEST'")
        If Directory.Exists(_sMapa) Then Directory.Delete(_sMapa, True)
        Directory.CreateDirectory(_sMapa)
        If File.Exists(_sRtf) Then File.Delete(_sRtf)
        AppVars._gsPotDoIzpisov = _sMapa
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("sl-SI")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppVars._gsPotDoIzpisov = _sStaraMapa
        Threading.Thread.CurrentThread.CurrentCulture = _objKultura
    End Sub

    ''' <summary>A row of page _nStran, _nVisina mm high, with the cells {text, FontC, PorC, CXC}.</summary>
    Private Shared Sub Dodaj(ByVal _objDT As DataTable, ByVal _nStran As Integer, ByVal _nVisina As Double, ByVal ParamArray _aCelice()() As Object)
        Dim _objVrstica As DataRow = _objDT.NewRow
        For n As Integer = 1 To _aCelice.Length
            _objVrstica("Col" & n) = _aCelice(n - 1)(0)
            _objVrstica("FontC" & n) = _aCelice(n - 1)(1)
            _objVrstica("PorC" & n) = _aCelice(n - 1)(2)
            _objVrstica("CXC" & n) = _aCelice(n - 1)(3)
        Next
        _objVrstica("MaxCol") = _aCelice.Length
        _objVrstica("Page") = _nStran
        _objVrstica("MaxHeight") = _nVisina
        _objDT.Rows.Add(_objVrstica)
    End Sub

    ''' <summary>
    ''' Two pages: a bold title and a name, a line, an item with its amount and "Plačano" in blue on
    ''' yellow (30 mm wide, framed); on the second a double line and an item with its amount.
    ''' </summary>
    Private Shared Function Izpis() As DataTable
        Dim _objDT As New DataTable
        For n As Integer = 1 To 3
            _objDT.Columns.Add("Col" & n, GetType(String)).DefaultValue = ""
            _objDT.Columns.Add("FontC" & n, GetType(String)).DefaultValue = ""
            _objDT.Columns.Add("PorC" & n, GetType(String)).DefaultValue = ""
            _objDT.Columns.Add("CXC" & n, GetType(Double)).DefaultValue = 0
        Next
        _objDT.Columns.Add("MaxCol", GetType(Integer))
        _objDT.Columns.Add("Page", GetType(Integer))
        _objDT.Columns.Add("MaxHeight", GetType(Double))
        _objDT.Columns.Add("MAXHEIGHTCRLF", GetType(Double)).DefaultValue = 0
        _objDT.Columns.Add("CurrentX2", GetType(Double)).DefaultValue = 190
        _objDT.Columns.Add("SLIKA", GetType(Byte()))
        Dodaj(_objDT, 1, 10, {"Račun št. 7", "Arial;14;True;False;False;16777215;0;0;", "L", 0}, {"Žiga Šuštar", Pisava, "D", 190})
        Dodaj(_objDT, 1, 2, {"/LINE/", Pisava, "L", 0})
        Dodaj(_objDT, 1, 6, {"Čevlji", Pisava, "L", 0}, {"1.234,50", Pisava, "D", 120}, {"Plačano", "Arial;9;False;False;False;65535;16711680;30;1234", "L", 150})
        Dodaj(_objDT, 2, 2, {"/DLINE/", Pisava, "L", 0})
        Dodaj(_objDT, 2, 6, {"Šal", Pisava, "L", 0}, {"42,00", Pisava, "D", 120})
        Return _objDT
    End Function

    ''' <summary>The table of Izpis with the logo of the sample data (LOGOTIPI) 40 x 15 mm at the end of page 2.</summary>
    Private Shared Function ZLogotipom() As DataTable
        Dim _objDT As DataTable = Izpis()
        Dodaj(_objDT, 2, 15, {"/SLIKA/;CynoTia.png", Pisava, "L", 0})
        _objDT.Rows(_objDT.Rows.Count - 1)("CurrentX2") = 40
        Return _objDT
    End Function

    ''' <summary>
    ''' The preview of the table, its Izvoz menu item _sIzvoz clicked. Its questions get Yes, its
    ''' messages OK; the texts of both are returned.
    ''' </summary>
    Private Shared Function Izvozi(ByVal _sIzvoz As String, Optional ByVal _objDT As DataTable = Nothing) As List(Of String)
        Dim _aSporocila As New List(Of String)
        Using Odgovarjaj(_aSporocila)
            Using _objPredogled As New HiBrowsePreview
                _objPredogled._objMojDT = If(_objDT, Izpis())
                _objPredogled.Show()
                _objPredogled._objIzvozTSDDB.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = _sIzvoz).PerformClick()
            End Using
        End Using
        Return _aSporocila
    End Function

    ''' <summary>
    ''' Answers the questions with Yes and the messages with OK; their texts go to _aSporocila. The
    ''' system's message box of a failed export is closed, its caption noted.
    ''' </summary>
    Private Shared Function Odgovarjaj(ByVal _aSporocila As List(Of String)) As Timer
        Return Dialogi.Odgovori(Function(f)
                                    Dim _objMsg = TryCast(f, MojMsgBox)
                                    If _objMsg Is Nothing And f.GetType().Name = "MessageBoxForm" Then
                                        _aSporocila.Add(f.Text)
                                        f.Close()
                                        Return True
                                    End If
                                    If _objMsg Is Nothing Then Return False
                                    _aSporocila.Add(_objMsg.RichTextBox1.Text)
                                    If _objMsg._YesButton.Visible Then _objMsg._YesButton.PerformClick() Else _objMsg._OKButton.PerformClick()
                                    Return True
                                End Function)
    End Function

    Private Shared Function Datoteka(ByVal _sIme As String) As String
        Return Path.Combine(_sMapa, _sIme)
    End Function

    ''' <summary>The text of a PDF: through pdftotext where it is installed, else the strings its pages show.</summary>
    Private Shared Function PdfBesedilo(ByVal _sPdf As String) As String
        Try
            Dim _objInfo As New ProcessStartInfo("pdftotext", "-layout """ & _sPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8}
            Using _objProces As Process = Process.Start(_objInfo)
                Dim _sBesedilo As String = _objProces.StandardOutput.ReadToEnd
                _objProces.WaitForExit()
                Return _sBesedilo
            End Using
        Catch ex As ComponentModel.Win32Exception
            Return String.Join(" ", Regex.Matches(_objCp1250.GetString(File.ReadAllBytes(_sPdf)), "\((.*?)\) Tj").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        End Try
    End Function

#Region "Izvozi iz predogleda"
    <Fact>
    Public Sub ExcelHtml_VrsticeSoTabeleSKrepkimNaslovomInDesnoPoravnanimZneskom()
        Izvozi("Excel (HTML)")
        Dim _sHtml As String = File.ReadAllText(Datoteka("IzpisTEST.xls"))
        Assert.Equal(Encoding.Unicode.GetPreamble, File.ReadAllBytes(Datoteka("IzpisTEST.xls")).Take(2))
        Dim _aTabele = Regex.Matches(_sHtml, "<TABLE[^>]*>(.*?)</TABLE>").Cast(Of Match).Select(Function(m) m.Value).ToList
        Assert.Equal(5, _aTabele.Count)
        Assert.Equal("<TABLE Border=0><TR height=0><TD align='left' NOWRAP><B>Račun št. 7</B></TD><TD align='left' NOWRAP>Žiga Šuštar</TD><TD></TD></TR></TABLE>", _aTabele(0))
        ' A line is a bordered row of empty cells, one for each column of the table.
        Assert.Equal("<TABLE  Border=1><TR height=1  style='height:1pt'>" & String.Concat(Enumerable.Repeat("<TD></TD>", 18)) & "</TR></TABLE>", _aTabele(1))
        Assert.Equal("<TABLE Border=0><TR height=0><TD align='left' NOWRAP>Čevlji</TD><TD  align='right'>1.234,50</TD><TD align='left' NOWRAP>Plačano</TD></TR></TABLE>", _aTabele(2))
        Assert.StartsWith("<TABLE  Border=1>", _aTabele(3))
        Assert.Contains(">Šal</TD><TD  align='right'>42,00</TD>", _aTabele(4))
    End Sub

    <Fact>
    Public Sub ExcelHtmlZBarvami_CelicaDobiOzadjeInBarvoPisave()
        Izvozi("Excel (HTML z barvami)")
        Dim _sHtml As String = File.ReadAllText(Datoteka("IzpisTEST.xls"))
        Assert.Contains("<TD bgcolor='Yellow' style='color:Blue' align='left' NOWRAP>Plačano</TD>", _sHtml)
        ' Black on white is written without colours.
        Assert.Contains("<TD  align='left' NOWRAP><B>Račun št. 7</B></TD><TD  align='left' NOWRAP>Žiga Šuštar</TD>", _sHtml)
        Assert.Contains("<TD   align='right'>1.234,50</TD>", _sHtml)
        Assert.Contains(">Šal</TD><TD   align='right'>42,00</TD>", _sHtml)
        Assert.Single(Regex.Matches(_sHtml, "bgcolor"))
        Assert.Single(Regex.Matches(_sHtml, "style='color"))
    End Sub

    <Fact>
    Public Sub Excel_DelovniZvezekZOblikovanjemStevilkamiCrtamiInPrelomomStrani()
        Assert.Equal({"Želiš oblikovati izvoz v excel?"}, Izvozi("Excel"))
        Dim _objXml As New Xml.XmlDocument
        _objXml.Load(Datoteka("IzpisTEST.xls"))
        Dim _objNs As New Xml.XmlNamespaceManager(_objXml.NameTable)
        _objNs.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        _objNs.AddNamespace("x", "urn:schemas-microsoft-com:office:excel")
        Dim _aVrstice = _objXml.SelectNodes("//ss:Row", _objNs).Cast(Of Xml.XmlElement).ToList
        Dim Celice = Function(_objVrstica As Xml.XmlElement) String.Join("|", _objVrstica.SelectNodes("ss:Cell/ss:Data", _objNs).Cast(Of Xml.XmlElement).Select(Function(d) d.GetAttribute("Type", "urn:schemas-microsoft-com:office:spreadsheet") & ":" & d.InnerText))
        Dim Slog = Function(_sID As String) _objXml.SelectSingleNode("//ss:Style[@ss:ID='" & _sID & "']", _objNs).InnerXml
        Assert.Equal({"String:Račun št. 7|String:Žiga Šuštar", "", "String:Čevlji|Number:1234.5|String:Plačano", "", "String:Šal|Number:42"}, _aVrstice.Select(Celice))
        ' Heights in points from the mm of MaxHeight; a line is a 0.25 pt row with a bottom border.
        Assert.Equal({"28.35", "0.25", "17.01", "0.25", "17.01"}, _aVrstice.Select(Function(v) v.GetAttribute("Height", "urn:schemas-microsoft-com:office:spreadsheet")))
        Assert.Contains("ss:LineStyle=""Continuous""", Slog(_aVrstice(1).GetAttribute("StyleID", "urn:schemas-microsoft-com:office:spreadsheet")))
        Assert.Contains("ss:LineStyle=""Double""", Slog(_aVrstice(3).GetAttribute("StyleID", "urn:schemas-microsoft-com:office:spreadsheet")))
        ' The answer Yes formats: the title bold at 14 points, the amounts with two decimals.
        Dim _objNaslov = CType(_aVrstice(0).SelectSingleNode("ss:Cell", _objNs), Xml.XmlElement)
        Assert.Contains("ss:Size=""14"" ss:Bold=""1""", Slog(_objNaslov.GetAttribute("StyleID", "urn:schemas-microsoft-com:office:spreadsheet")))
        Dim _objZnesek = CType(_aVrstice(2).SelectNodes("ss:Cell", _objNs)(1), Xml.XmlElement)
        Assert.Contains("ss:Format=""###,###,##0.00""", Slog(_objZnesek.GetAttribute("StyleID", "urn:schemas-microsoft-com:office:spreadsheet")))
        ' Page 2 starts at the fourth row.
        Assert.Equal("3", _objXml.SelectSingleNode("//x:RowBreak/x:Row", _objNs).InnerText)
    End Sub

    <Fact>
    Public Sub ExcelStari_DelovniZvezekTabelaInCasIzvoza()
        ' An Excel that ran before the export is another's work: the export leaves it running.
        Dim _sExcel As String = Datoteka("EXCEL")
        File.Copy("/bin/sleep", _sExcel)
        Dim _objExcel As Process = Process.Start(_sExcel, "60")
        Dim _aSporocila As List(Of String) = Izvozi("Excel (stari izvoz)")
        Assert.False(_objExcel.HasExited)
        _objExcel.Kill()
        Assert.Equal("Želiš oblikovati izvoz v excel?", _aSporocila(0))
        Assert.Matches("^[\d:.]+- [\d:.]+ = [\d:.]+$", _aSporocila(1))
        Dim _sXml As String = File.ReadAllText(Datoteka("IzpisTEST.xls"))
        Assert.Contains("ss:Name=""TABELA""", _sXml)
        Assert.Equal({"Račun št. 7", "Žiga Šuštar", "Čevlji", "1234.5", "Plačano", "Šal", "42"}, Regex.Matches(_sXml, "<ss:Data [^>]*>([^<]*)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        Assert.Contains("<x:Row>3</x:Row>", _sXml)
    End Sub

    <Fact>
    Public Sub Rtf_VsakaCelicaJeOdstavekNaSvojemMestuStraniVKodniStrani1250()
        Izvozi("RTF")
        Dim _aBajti As Byte() = File.ReadAllBytes(_sRtf)
        Dim _sRtfBesedilo As String = _objCp1250.GetString(_aBajti)
        Assert.StartsWith("{\rtf1\ansi\ansicpg1250", _sRtfBesedilo)
        Assert.DoesNotContain("Čevlji", Encoding.UTF8.GetString(_aBajti))
        ' A cell is framed at x (CXC in twips; right-aligned it ends there), y from the top of the page
        ' (9 mm margin, then the heights of the rows above), as wide as its text; \par ends it.
        Dim _aCelice = Regex.Matches(_sRtfBesedilo, "\\pard\\pvpg\\phpg\\posx(-?\d+)\\posy(\d+)\\absw(\d+)\r?\n\\plain[^ ]* (\\cf\d+\\cbpat\d+)[^ ]* ([^\r\n]*)\r?\n\\par").Cast(Of Match).ToList
        Assert.Equal({"Račun št. 7", "Žiga Šuštar", "Čevlji", "1.234,50", "Plačano", "Šal", "42,00"}, _aCelice.Select(Function(m) m.Groups(5).Value))
        Assert.Equal({"510", "510", "1247", "1247", "1247", "624", "624"}, _aCelice.Select(Function(m) m.Groups(2).Value))
        Assert.Equal({"0", "0", "8505", "0"}, {0, 2, 4, 5}.Select(Function(i) _aCelice(i).Groups(1).Value))
        Assert.Equal(10773, CInt(_aCelice(1).Groups(1).Value) + CInt(_aCelice(1).Groups(3).Value), 1)
        Assert.Equal(6804, CInt(_aCelice(3).Groups(1).Value) + CInt(_aCelice(3).Groups(3).Value), 1)
        ' Blue (2) on yellow (7) of the header's colour table; the others black on white.
        Assert.Equal({"\cf1\cbpat8", "\cf1\cbpat8", "\cf1\cbpat8", "\cf1\cbpat8", "\cf2\cbpat7", "\cf1\cbpat8", "\cf1\cbpat8"}, _aCelice.Select(Function(m) m.Groups(4).Value))
        ' The lines are shapes across the page, the second page starts after \page.
        Assert.Equal(3, Regex.Matches(_sRtfBesedilo, "\\shpleft0\\shptop\d+\\shpright10773").Count)
        Assert.True(_sRtfBesedilo.IndexOf("\page") > _sRtfBesedilo.IndexOf("Plačano") And _sRtfBesedilo.IndexOf("\page") < _sRtfBesedilo.IndexOf("Šal"))
        Assert.Matches("\\par\r?\n}}$", _sRtfBesedilo)
    End Sub

    <Fact>
    Public Sub RtfTabela_VrsticeSoVrsticeTabele()
        Izvedi("INSERT INTO NASTAVITVE (UPORABNIK, SPREMENLJIVKA, VREDNOST) VALUES ('TEST', 'ROB_ZGORAJ', '20')")
        Izvozi("RTF (tabela)")
        Dim _sRtfBesedilo As String = File.ReadAllText(_sRtf, _objCp1250)
        Assert.StartsWith("{\rtf1\ansi\ansicpg1250", _sRtfBesedilo)
        ' The user's top margin (ROB_ZGORAJ, mm) in twips, wherever the header sets it.
        Assert.Equal({"1134"}, Regex.Matches(_sRtfBesedilo, "\\margt(\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).Distinct())
        Dim _aVrstice = Regex.Matches(_sRtfBesedilo, "\\trowd(.*?)\\row ", RegexOptions.Singleline).Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
        Assert.Equal(5, _aVrstice.Count)
        Dim Besedila = Function(_sVrstica As String) String.Join("|", Regex.Matches(_sVrstica, "\\q[lrc] ([^\r\n]*)").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        Assert.Equal({"Račun št. 7|Žiga Šuštar", "", "Čevlji|1.234,50|Plačano", "", "Šal|42,00"}, _aVrstice.Select(Besedila))
        ' A left cell followed by a right one ends halfway between them when neither has a width, the
        ' last one at the full width.
        Assert.Equal({"3240", "6480", "11000"}, Regex.Matches(_aVrstice(2), "\\cellx(\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        Assert.Contains("\clbrdrb\brdrs", _aVrstice(1))
        Assert.Contains("\clbrdrt\brdrdb", _aVrstice(3))
        Assert.True(_sRtfBesedilo.IndexOf("\page") > _sRtfBesedilo.IndexOf("Plačano") And _sRtfBesedilo.IndexOf("\page") < _sRtfBesedilo.IndexOf("Šal"))
    End Sub

    <Fact>
    Public Sub Word_VrstaZaVrstoSPresledkiDoStolpcev()
        Izvozi("Word")
        Dim _aVrstice As String() = File.ReadAllLines(Datoteka("IzpisTEST.doc"))
        Assert.Equal(5, _aVrstice.Length)
        Assert.Matches("^Račun št\. 7 +Žiga Šuštar$", _aVrstice(0))
        Assert.Matches("^_{20,}$", _aVrstice(1))
        Assert.Matches("^Čevlji +1\.234,50Plačano$", _aVrstice(2))
        Assert.Matches("^_{20,}$", _aVrstice(3))
        Assert.Matches("^Šal +42,00$", _aVrstice(4))
    End Sub

    <Fact>
    Public Sub Pdf_DveStraniBesediloInBarveCelice()
        Izvozi("PDF")
        Dim _sPdf As String = _objCp1250.GetString(File.ReadAllBytes(Datoteka("IzpisTEST.pdf")))
        Assert.StartsWith("%PDF-1.4", _sPdf)
        Assert.Contains("/Type /Pages /Count 2", _sPdf)
        Dim _sBesedilo As String = PdfBesedilo(Datoteka("IzpisTEST.pdf"))
        For Each _sCelica As String In {"Račun št. 7", "Žiga Šuštar", "Čevlji", "1.234,50", "Plačano", "Šal", "42,00"}
            Assert.Contains(_sCelica, _sBesedilo)
        Next
        If _sBesedilo.Contains(vbFormFeed) Then Assert.Contains("Šal", Split(_sBesedilo, vbFormFeed)(1))
        ' The cell Plačano is filled yellow and written in blue; the frame of its four sides is drawn.
        Assert.Matches("1 1 0 rg [\d.]+ [\d.]+ 85\.039 [\d.]+ re f", _sPdf)
        Assert.Contains("0 0 1 rg", _sPdf)
        Assert.Equal(4 + 3, Regex.Matches(_sPdf, " l S").Count)

        ' With MIT on, the fixed header logo of an earlier export is read anew from LOGOTIPI. A logo
        ' with no row there, fixed or not (that one named), is left out and the rest is written.
        File.WriteAllText(Path.Combine(CurDir(), "GLAVA.jpg"), "")
        Dim _objDT As DataTable = Izpis()
        Dodaj(_objDT, 2, 15, {"/SLIKA/;GLAVA.bmp", Pisava, "L", 0})
        Dodaj(_objDT, 2, 15, {"/SLIKA/;Ni.png", Pisava, "L", 0})
        AppVars._VARGLOB("MIT", "L", "1")
        Try
            Assert.Equal({"SLIKA Z IMENOM: Ni.png NE OBSTAJA!"}, Izvozi("PDF", _objDT))
        Finally
            AppVars._VARGLOB("MIT", "L", "0")
        End Try
        Assert.Contains("Šal", PdfBesedilo(Datoteka("IzpisTEST.pdf")))
    End Sub

    <Fact>
    Public Sub OpenOffice_RtfSeOdpreVOpenOfficuZLogotipom()
        Izvedi("INSERT INTO NASTAVITVE (UPORABNIK, SPREMENLJIVKA, VREDNOST) VALUES ('TEST', 'OPENOFFICE', '1')")
        Izvozi("RTF", ZLogotipom())
        ' The document open in OpenOffice is the RTF, with the logo of LOGOTIPI saved beside it.
        Dim _objDokument As Object = ExportOpenOffice.ThisComponent()
        Assert.NotNull(_objDokument)
        Assert.Equal(ExportOpenOffice.ConvertToURL(Path.Combine(CurDir(), "CynoTia.png")), _objDokument.getGraphicObjects().getByIndex(0).GraphicURL)
        Using _objLogo As Image = Image.FromFile(Path.Combine(CurDir(), "CynoTia.png"))
            Assert.Equal(New Size(240, 90), _objLogo.Size)
        End Using
        Assert.Contains("Čevlji", File.ReadAllText(_sRtf, _objCp1250))
    End Sub

    <Fact>
    Public Sub TiskajNeposredno_BesediloPoStolpcihInPomikPapirjaZaStranjo()
        Dim _sPrn As String = Path.Combine(Path.GetTempPath(), "MATRICNI-EPSON.prn")
        If File.Exists(_sPrn) Then File.Delete(_sPrn)
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f IsNot DokumentIzbTisk Then Return False
                                   CType(f, DokumentIzbTisk)._objPrintersCB.Text = "Matricni-Epson"
                                   CType(f, DokumentIzbTisk).NumericUpDown1.Value = 1
                                   CType(f, DokumentIzbTisk)._objTiskaj.PerformClick()
                                   Return True
                               End Function)
            Using _objPredogled As New HiBrowsePreview
                _objPredogled._objMojDT = Izpis()
                _objPredogled.Show()
                _objPredogled._objNeposrednoTSB.PerformClick()
            End Using
        End Using
        ' No lp here: the printer's file (its name in upper case, as the style codes name it). Epson's
        ' start (reset, table, draft, pica, no condensed), then a row for each line, 10 characters to
        ' the inch from the left margin.
        Dim _sPricakovano As String = Chr(27) & "@" & Chr(27) & "t" & Chr(1) & Chr(27) & "x" & Chr(0) & Chr(27) & "P" & Chr(18) &
            vbCrLf & "Račun št. 7".PadRight(64) & "Žiga Šuštar" &
            vbCrLf & New String("-"c, 75) &
            vbCrLf & "Čevlji".PadRight(39) & "1.234,50".PadRight(20) & "Plačano" & Chr(12) &
            vbCrLf & New String("="c, 75) &
            vbCrLf & "Šal".PadRight(42) & "42,00" & Chr(12)
        Assert.Equal(_sPricakovano, File.ReadAllText(_sPrn, _objCp1250))
    End Sub

    ''' <summary>
    ''' A layout with a logo (LOGOTIPI) exports with it also under the README start, where Mono maps
    ''' the program's Windows paths (MONO_IOMAP=all).
    ''' </summary>
    <Theory>
    <InlineData("Excel", "IzpisTEST.xls", "Šal")>
    <InlineData("Excel (HTML)", "IzpisTEST.xls", "/CynoTia.png width=")>
    <InlineData("Excel (HTML z barvami)", "IzpisTEST.xls", "/CynoTia.png width=")>
    <InlineData("RTF", "", "[SLIKA] ")>
    <InlineData("PDF", "IzpisTEST.pdf", "/Subtype /Image")>
    Public Sub Logotip_IzvozZLogotipom(ByVal _sIzvoz As String, ByVal _sDatoteka As String, ByVal _sVsebuje As String)
        Izvozi(_sIzvoz, ZLogotipom())
        Dim _sIzvozeno As String = File.ReadAllText(If(_sDatoteka = "", _sRtf, Datoteka(_sDatoteka)))
        Assert.Contains(_sVsebuje, _sIzvozeno)
        If _sIzvoz = "RTF" Then Assert.Contains("CynoTia.png; stran 2", _sIzvozeno)
    End Sub

    ''' <summary>The cells of the PDF start at the user's left margin (ROB_LEVO, mm), not at the paper's edge.</summary>
    <Fact>
    Public Sub Pdf_CeliceOdLevegaRobaUporabnika()
        Izvedi("INSERT INTO NASTAVITVE (UPORABNIK, SPREMENLJIVKA, VREDNOST) VALUES ('TEST', 'ROB_LEVO', '20')")
        Izvozi("PDF")
        Dim _sPdf As String = _objCp1250.GetString(File.ReadAllBytes(Datoteka("IzpisTEST.pdf")))
        ' 20 mm are 56.693 pt: the title and the line start there.
        Assert.Matches("rg 56\.693 [\d.]+ Td \(Ra", _sPdf)
        Assert.Matches("RG 56\.693 [\d.]+ m 595\.276 [\d.]+ l S", _sPdf)
    End Sub
#End Region

#Region "Pravila"
    ''' <summary>A date of the report table is a date in the workbook, with its whole year.</summary>
    <Theory>
    <InlineData("Excel")>
    <InlineData("Excel (stari izvoz)")>
    Public Sub Excel_DatumZVsoLetnico(ByVal _sIzvoz As String)
        Dim _objDT As DataTable = Izpis()
        _objDT.Rows(4)("Col2") = "15.12.2026"
        Izvozi(_sIzvoz, _objDT)
        Assert.Contains("<ss:Data ss:Type=""DateTime"">2026-12-15T00:00:00.000</ss:Data>", File.ReadAllText(Datoteka("IzpisTEST.xls")))
    End Sub

    ''' <summary>
    ''' An export that fails (a plain table, without the columns of a report table) leaves the thread
    ''' in the user's culture, in which the program then reads dates and numbers.
    ''' </summary>
    <Fact>
    Public Sub Excel_NeuspelIzvozPustiKulturoUporabnika()
        Dim _objDT As New DataTable
        _objDT.Columns.Add("STEVILKA")
        _objDT.Rows.Add("2024X00000001")
        Dim _aKulture As New List(Of String)
        Using Odgovarjaj(New List(Of String))
            Exporti._IzvozExcel(Datoteka("Tabela"), _objDT)
            _aKulture.Add(Threading.Thread.CurrentThread.CurrentCulture.Name)
            Exporti._IzvozExcel_old(Datoteka("Tabela"), _objDT)
            _aKulture.Add(Threading.Thread.CurrentThread.CurrentCulture.Name)
        End Using
        Assert.Equal({"sl-SI", "sl-SI"}, _aKulture)
    End Sub

    <Theory>
    <InlineData("Excel", "sl-SI", "1.234,50")>
    <InlineData("Excel", "en-GB", "1,234.50")>
    <InlineData("Excel (stari izvoz)", "sl-SI", "1.234,50")>
    <InlineData("Excel (stari izvoz)", "en-GB", "1,234.50")>
    Public Sub Excel_ZnesekVOblikiUporabnikoveKultureJeStevilo(ByVal _sIzvoz As String, ByVal _sKultura As String, ByVal _sZnesek As String)
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(_sKultura)
        Dim _objDT As DataTable = Izpis()
        _objDT.Rows(2)("Col2") = _sZnesek
        Izvozi(_sIzvoz, _objDT)
        Dim _sXml As String = File.ReadAllText(Datoteka("IzpisTEST.xls"))
        Assert.Contains("<ss:Data ss:Type=""Number"">1234.5</ss:Data>", _sXml)
        Assert.Contains("<NumberFormat ss:Format=""###,###,##0.00""/>", _sXml)
    End Sub

    <Theory>
    <InlineData("Izvoz", "", "Izvoz.xls")>
    <InlineData("Izvoz", "1", "Izvoz.xlsx")>
    <InlineData("Izvoz.xls", "1", "Izvoz.xls")>
    <InlineData("Izvoz.xlsx", "0", "Izvoz.xlsx")>
    Public Sub CreateExcelFile1_KoncnicaIzImenaSicerPoNastavitviOFFICE2007(ByVal _sIme As String, ByVal _sOffice2007 As String, ByVal _sDatoteka As String)
        If _sOffice2007 <> "" Then Izvedi("INSERT INTO NASTAVITVE (UPORABNIK, SPREMENLJIVKA, VREDNOST) VALUES ('TEST', 'OFFICE2007', '" & _sOffice2007 & "')")
        ' The file of an earlier export is replaced, not added to.
        File.WriteAllText(Datoteka(_sDatoteka), "staro")
        Exporti._CreateExcelFile1(Datoteka(_sIme), Izpis())
        Assert.Equal({_sDatoteka}, Directory.GetFiles(_sMapa).Select(Function(f) Path.GetFileName(f)))
        Assert.StartsWith("<html", File.ReadAllText(Datoteka(_sDatoteka)))
    End Sub

    <Fact>
    Public Sub IzvozExcelHtml_OdprtaDatotekaOstaneDoklerJeUporabnikNeZapre()
        Dim _sDatoteka As String = Datoteka("Odprta.xls")
        File.WriteAllText(_sDatoteka, "staro")
        Dim _objOdprta As New FileStream(_sDatoteka, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        Assert.True(Exporti._IsFileOpen(_sDatoteka))
        Assert.False(Exporti._IsFileOpen(Datoteka("Ni.xls")))

        ' Abort leaves it as it is; Retry after it is closed writes the export.
        Dim _aOdgovori As New Queue(Of String)({"_AbortButton", "_RetryButton"})
        Dim _aSporocila As New List(Of String)
        Using New Odgovor(Function(f)
                              If TypeOf f IsNot MojMsgBox Then Return False
                              _aSporocila.Add(CType(f, MojMsgBox).RichTextBox1.Text)
                              If _aOdgovori.Peek = "_RetryButton" Then _objOdprta.Close()
                              CType(CType(f, MojMsgBox).TableLayoutPanel1.Controls(_aOdgovori.Dequeue), Button).PerformClick()
                              Return True
                          End Function)
            Exporti._CreateExcelFile(Datoteka("Odprta"), Izpis())
            _objOdprta.Close()
            File.SetLastWriteTime(_sDatoteka, #1/1/2020#)
            Assert.Equal("staro", File.ReadAllText(_sDatoteka))
            _objOdprta = New FileStream(_sDatoteka, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Exporti._CreateExcelFile(Datoteka("Odprta"), Izpis())
        End Using
        Assert.Equal(Enumerable.Repeat("Excel datoteka s tem imenom je že odprta! Zapri obstoječo datoteko!", 2), _aSporocila)
        Assert.Empty(_aOdgovori)
        Assert.Contains("Čevlji", File.ReadAllText(_sDatoteka))
    End Sub

    ''' <summary>
    ''' The code-list lookup's Excel button writes the loaded table to a workbook: the column names in
    ''' bold, then the rows, text as text. Its Windows folder c:\ixdero\ixdero\ is none here, so the
    ''' workbook goes to the folder of the exports.
    ''' </summary>
    <Fact>
    Public Sub SifrantF3All_ExcelJeDelovniZvezekTabele()
        Dim _aSporocila As New List(Of String)
        Using Odgovarjaj(_aSporocila)
            Using _objSifrant As New SifrantF3All
                _objSifrant._sSifrant = "VALUTE"
                _objSifrant._objF3DT.Columns.Add("SIFRA")
                _objSifrant._objF3DT.Columns.Add("NAZIV")
                _objSifrant._objF3DT.Rows.Add("CHF", "Švicarski frank")
                _objSifrant._objF3DT.Rows.Add("007", "Evro")
                _objSifrant._objButtonExcel.PerformClick()
            End Using
        End Using
        Assert.Empty(_aSporocila)
        Assert.Equal({"String:SIFRA|String:NAZIV", "String:CHF|String:Švicarski frank", "String:007|String:Evro"}, Vrstice(Datoteka("VALUTETEST.xls")))
        Assert.Contains("ss:Bold=""1""", File.ReadAllText(Datoteka("VALUTETEST.xls")))
    End Sub

    ''' <summary>
    ''' The documents' list exports to a workbook from its Excel button, a row for each document
    ''' (the list is a plain table, not a report table).
    ''' </summary>
    <Fact>
    Public Sub Dokumenti_ExcelSeznamaJeDelovniZvezekSeznama()
        Dim _sLeto As String = AppVars._gsLetoKnjizenja
        Dim _sZakleniDo As String = AppVars._gsZakleniObdDo
        Dim _aSporocila As New List(Of String)
        AppVars._gsLetoKnjizenja = "2024"
        AppVars._gsZakleniObdDo = ""
        Try
            Using _objGlavno As New GlavnoOkno(True), _objOdgovori As Timer = Odgovarjaj(_aSporocila)
                AppVars._gsUporabnik = "TEST"
                DokumentiModul._Nalozi_Dokument(0, "dodaja", "X", "Potni nalog", "PROMET", "PROMET_STROSKI")
                Application.DoEvents()
                Dim _objDok As Dokumenti = AppVars._MDIParent.MdiChildren.OfType(Of Dokumenti).Last()
                _objDok._MojHiText_KeyDown(mDic._VrniHitext("STEVILKA1", _objDok), New KeyEventArgs(Keys.F3))
                Application.DoEvents()
                _objDok.ExcelSeznam.PerformClick()
                _objDok.Close()
            End Using
        Finally
            AppVars._gsLetoKnjizenja = _sLeto
            AppVars._gsZakleniObdDo = _sZakleniDo
            AppVars._gsUporabnik = "TEST"
        End Try
        Assert.Empty(_aSporocila)
        Dim _aVrstice As List(Of String) = Vrstice(Datoteka("PROMETTEST.xls"))
        Assert.StartsWith("String:STEVILKA|", _aVrstice(0))
        Assert.Contains(_aVrstice, Function(v) v.StartsWith("String:2024X00000001|"))
    End Sub

    ''' <summary>The rows of a workbook's sheet, each its cells' "type:value" joined by "|".</summary>
    Private Shared Function Vrstice(ByVal _sDatoteka As String) As List(Of String)
        Dim _objXml As New Xml.XmlDocument
        _objXml.Load(_sDatoteka)
        Dim _objNs As New Xml.XmlNamespaceManager(_objXml.NameTable)
        _objNs.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        Return _objXml.SelectNodes("//ss:Row", _objNs).Cast(Of Xml.XmlElement).Select(Function(r) String.Join("|", r.SelectNodes("ss:Cell/ss:Data", _objNs).Cast(Of Xml.XmlElement).Select(Function(d) d.GetAttribute("Type", "urn:schemas-microsoft-com:office:spreadsheet") & ":" & d.InnerText))).ToList
    End Function
#End Region

End Class
