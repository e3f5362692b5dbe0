Imports System.IO
Imports System.Drawing
Imports System.Linq

''' <summary>
''' What the document form offers besides entry and save, against the SQL Server stand-in: the preview
''' table of a layout and its pages, print and preview, the travel order's settlement in two currencies,
''' the currency factor, a document copied, text lines edited with F7, advances, the renumbering of
''' travel orders and a document's attached file.
''' </summary>
Public Class DokumentiOstaloTests
    Implements IDisposable

    ''' <summary>
    ''' Read when the instance is built, before New clears the shared reference, so Dispose can put
    ''' the same window back; xUnit builds a new instance for every test, so each test clears it on
    ''' entry and restores it on exit.
    ''' </summary>
    Private ReadOnly _objGlavnoOkno As MDIParent = AppVars._MDIParent

    ''' <summary>
    ''' The document forms open on their own: the buttons of a child of a main window that is not shown
    ''' would not click.
    ''' </summary>
    Public Sub New()
        ' Runs for every test, ahead of every query the tests send through Baza and Izvedi.
        Baza.Povezi()
        AppVars._MDIParent = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores the saved reference even when a test has put its own window there; the F7
        ' editor test assigns a new MDIParent and disposes it, and this sets the shared reference
        ' back to the original afterwards.
        AppVars._MDIParent = _objGlavnoOkno
    End Sub

    ''' <summary>The preview table of a document in the layout.</summary>
    Private Shared Function Izpis(ByVal _sGlava As String, ByVal _sPostavke As String, ByVal _sOblika As String, ByVal ParamArray _aStevilke() As String) As DataTable
        ' Every number is laid out into the one table. The last argument is False for the first
        ' number and True for the rest, so with two numbers the calls pass False and then True,
        ' and the second document's rows follow those of the first in the same table.
        Dim _objDT As New DataTable
        For i As Integer = 0 To _aStevilke.Length - 1
            DokumentiModul._IzpisiDOKUMENTOVRazno(_sGlava, _sPostavke, "IZPISDOK", _sOblika, _aStevilke(i), _objDT, i > 0)
        Next
        Return _objDT
    End Function

    Private Shared Function Vrstica(ByVal _objDT As DataTable, ByVal _sBesedilo As String) As DataRow
        ' Looks in cells Col1 to ColN, where N is that row's own MaxCol, and returns the first row
        ' with a cell exactly equal to the text. A row whose MaxCol is 0 gives an empty range and
        ' never matches; when no row matches, First throws and the test fails.
        Return _objDT.Rows.Cast(Of DataRow).First(Function(r) Enumerable.Range(1, CInt(r("MaxCol"))).Any(Function(n) r("Col" & n).ToString = _sBesedilo))
    End Function

    Private Shared Function Celice(ByVal _objVrstica As DataRow) As String
        ' Joins cells Col1 to ColN of one row with "|", N being the row's MaxCol, so cells beyond
        ' MaxCol are ignored. For example, a title row with MaxCol 2 holding "DOBAVNICA" and
        ' "2024D00000001" gives "DOBAVNICA|2024D00000001".
        Return String.Join("|", Enumerable.Range(1, CInt(_objVrstica("MaxCol"))).Select(Function(n) _objVrstica("Col" & n).ToString))
    End Function

    Private Shared Function Gumb(ByVal _objForma As Control, ByVal _sNapis As String) As Button
        ' Controls.Find with searchAllChildren matches every control named "Button" at any depth,
        ' and the form's direct children are added to that list. Only Buttons are kept, and they
        ' are compared by caption with the "&" mnemonic removed, so "&Shrani" matches "Shrani".
        ' First throws when no button carries the caption.
        Return _objForma.Controls.Find("Button", True).Cast(Of Control).Concat(_objForma.Controls.Cast(Of Control)) _
            .OfType(Of Button).First(Function(b) Replace(b.Text, "&", "") = _sNapis)
    End Function

    ''' <summary>The text of the message box _akcija shows, answered with OK.</summary>
    Private Shared Function Sporocilo(ByVal _akcija As Action) As String
        ' Stays empty when the action raises no message box, so the caller sees "".
        Dim _sSporocilo As String = ""
        ' Every form that is not a MojMsgBox is passed over with False. The message box's text is
        ' read before OK is clicked, because the click closes the box.
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f IsNot MojMsgBox Then Return False
                                   _sSporocilo = CType(f, MojMsgBox).RichTextBox1.Text
                                   CType(f, MojMsgBox)._OKButton.PerformClick()
                                   Return True
                               End Function)
            ' The action runs inside the Using, so the message box it raises is answered while it
            ' is open; the Timer returned by Dialogi.Odgovori is disposed at End Using.
            _akcija()
        End Using
        Return _sSporocilo
    End Function

    ''' <summary>The document form of a type, as the menu opens it (on a new document).</summary>
    Private Shared Function OdpriFormo(ByVal _sOznaka As String, ByVal _sGlava As String, ByVal _sPostavke As String) As Dokumenti
        ' "dodaja" opens the form on a new document with the title "Test " followed by the header
        ' table. DoEvents lets the form appear in Application.OpenForms, and Last picks the newest
        ' form on that header table, in case an older one is still open.
        DokumentiModul._Izdelava_dok("dodaja", _sOznaka, "Test " & _sGlava, _sGlava, _sPostavke, False, "")
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of Dokumenti).Last(Function(f) f._sTabelaGlava = _sGlava)
    End Function

    Private Shared Function Stolpec(ByVal _objDT As DataTable, ByVal _sStolpec As String) As String()
        ' Rows in the Deleted state are skipped, because reading a column of a deleted row throws
        ' DeletedRowInaccessibleException. Values come back as text, so the tests compare ZAP_ST
        ' with "1", "2" and so on.
        Return _objDT.Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).Select(Function(r) r(_sStolpec).ToString).ToArray
    End Function

    Private Shared Function Besedilo(ByVal _objVrednost As Object) As String
        ' The invariant culture keeps the decimal point and the date format fixed on every
        ' machine. For example, 0.5 becomes "0.5", 22.5 becomes "22.5", and the date of 6 March
        ' 2024 becomes "03/06/2024 00:00:00", which is what the PLACILA assertion expects.
        Return Convert.ToString(_objVrednost, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Answers SifrantF4: each entry is a new row (empty key ZAP) with the fields given (field, value, ...),
    ''' the others as the dialog shows them; then the dialog closes.
    ''' </summary>
    Private Shared Function VnesiVSifrant(ByVal ParamArray _aVnosi()() As String) As Timer
        ' Each entry is a flat array of field and value pairs. For example, {"DATUM", "2024-03-06
        ' 06:00", "DRZAVA", "AT"} sets DATUM and then DRZAVA. When called with no entries, the
        ' callback only clicks Prekini, which the test of an order without crossings relies on.
        Return Dialogi.Odgovori(Function(f)
                                    If TypeOf f IsNot SifrantF4 Then Return False
                                    For Each _aVnos In _aVnosi
                                        ' Clearing ZAP before each entry makes Shrani add a new
                                        ' row instead of writing over the row the dialog currently
                                        ' shows.
                                        mDic._VAR("ZAP", f, "")
                                        ' Steps by two from the field name to its value; an entry
                                        ' with an odd number of items would fail on the missing
                                        ' value at i + 1.
                                        For i As Integer = 0 To _aVnos.Length - 1 Step 2
                                            mDic._VAR(_aVnos(i), f, _aVnos(i + 1))
                                        Next
                                        ' Saves each entry before the next one is typed, so four
                                        ' entries give four saved rows.
                                        Gumb(f, "Shrani").PerformClick()
                                    Next
                                    ' The dialog is closed only after all entries have been saved,
                                    ' and True marks it as the last dialog this callback expects.
                                    Gumb(f, "Prekini").PerformClick()
                                    Return True
                                End Function)
    End Function

#Region "Izpis in predogled"
    <Fact>
    Public Sub IzpisiDOKUMENTOVRazno_DobavnicaPoObliki()
        Dim _objDT As DataTable = Izpis("DOBAVNICA", "SKUPAJDOB", "DOBAVNICA1", "2024D00000001")

        ' Each cell is Col, FontC, PorC, CXC side by side (the exports step over an empty cell by four).
        Assert.Equal("Col1,FontC1,PorC1,CXC1,Col2", String.Join(",", _objDT.Columns.Cast(Of DataColumn).Take(5).Select(Function(c) c.ColumnName)))
        ' And, rather than AndAlso, evaluates both Contains calls; either column missing fails the
        ' test.
        Assert.True(_objDT.Columns.Contains("MAXHEIGHTCRLF") And _objDT.Columns.Contains("CurrentX2"))

        ' The first row holds the title and the document number as its only two cells.
        Assert.Equal("DOBAVNICA|2024D00000001", Celice(_objDT.Rows(0)))
        Assert.Equal("D", _objDT.Rows(0)("PorC2"))
        Assert.Equal(190.0, CDbl(_objDT.Rows(0)("CXC2")))
        ' The title row's height is 10. Page breaking later sums MaxHeight per page against 270.
        Assert.Equal(10.0, CDbl(_objDT.Rows(0)("MaxHeight")))
        ' Only the leading fields of the ';'-separated font string are pinned: the font name, the
        ' size and the flags that follow. The F7 preview test reads fields 1 to 4 of the same
        ' format back.
        Assert.StartsWith("Arial;14;True;False;False;16777215;0;", _objDT.Rows(0)("FontC1").ToString)
        ' The second row is a drawing marker, not text, and it reaches x 190 (CurrentX2), the same
        ' as CXC2 of the number cell above it.
        Assert.Equal("/LINE/", _objDT.Rows(1)("Col1"))
        Assert.Equal(190.0, CDbl(_objDT.Rows(1)("CurrentX2")))
        Assert.Equal("Kupec:|Gradnje Kos d.o.o.|Datum:|06.05.2024", Celice(_objDT.Rows(2)))

        ' Column titles with a grey background and a frame, then the lines, then the total.
        Dim _objNaslov As DataRow = Vrstica(_objDT, "Šifra")
        ' Field 5 of the font string holds the background the existing comment calls grey; field 8
        ' is pinned as the code writes it.
        Assert.Equal("12632256", Split(_objNaslov("FontC2"), ";")(5))
        Assert.Equal("24", Split(_objNaslov("FontC2"), ";")(8))
        ' Format uses the current culture, just like the layout code, so the expected "200,00" or
        ' "200.00" matches on any machine.
        Assert.Equal(Format(200, "#,##0.00"), Vrstica(_objDT, "VIJAK-M8")("Col5"))
        ' A text line has its line number in the first cell, empty cells where the code and unit
        ' would be, and formatted zeros for quantity, price and value.
        Assert.Equal("3||Dostava do 10. ure||" & Format(0, "#,##0.00") & "|" & Format(0, "#,##0.00") & "|" & Format(0, "#,##0.00"), Celice(Vrstica(_objDT, "Dostava do 10. ure")))
        Assert.Equal("Skupaj:|" & Format(34, "#,##0.00"), Celice(Vrstica(_objDT, "Skupaj:")))
        ' The row directly above the total is the double-line marker.
        Assert.Equal("/DLINE/", _objDT.Rows(_objDT.Rows.IndexOf(Vrstica(_objDT, "Skupaj:")) - 1)("Col1"))
        ' One delivery note fits on one page, so every row reports page 1.
        Assert.True(_objDT.Rows.Cast(Of DataRow).All(Function(r) CInt(r("Page")) = 1))
    End Sub

    <Fact>
    Public Sub IzpisiDOKUMENTOVRazno_DolgDokumentGreNaVecStraniVsakDokumentOdNoveStrani()
        ' The 2022 order gets 70 cost lines of 2 EUR each: too many for one page, and the total is
        ' 70 × 2 = 140.
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, POTNIK, KRAJ) VALUES ('2022X00000001', 2022, 1, '', 'P01', 'R01')")
        For i As Integer = 1 To 70
            Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2022X00000001', " & i & ", '      2', 'Strošek " & i & "', 1, 2, 'EUR', 2)")
        Next

        Dim _objDT As DataTable = Izpis("PROMET", "PROMET_STROSKI", "PROMET1", "2022X00000001", "2024X00000001")
        ' Because the condition uses Or, TakeWhile stops only at the row where Col1 is "POTNI
        ' NALOG" and Col2 is the second number, which is the second document's title; every row
        ' before it belongs to the first order.
        Dim _objPrvi = _objDT.Rows.Cast(Of DataRow).TakeWhile(Function(r) r("Col1").ToString <> "POTNI NALOG" Or r("Col2").ToString <> "2024X00000001").ToList
        Dim _aStrani = _objPrvi.Select(Function(r) CInt(r("Page"))).Distinct.ToList
        ' The 70 lines spill onto exactly one more page, so the first order uses pages 1 and 2.
        Assert.Equal({1, 2}, _aStrani)
        ' Every page holds at most 270 mm, and the second page starts with the column titles.
        For Each _nStran As Integer In _aStrani
            ' For each page, the MaxHeight of its rows adds up to 270 or less; a row that would
            ' push a page past this starts the next page.
            Assert.True(_objPrvi.Where(Function(r) CInt(r("Page")) = _nStran).Sum(Function(r) CDbl(r("MaxHeight"))) <= 270)
        Next
        Assert.Equal("Zap.", _objPrvi.First(Function(r) CInt(r("Page")) = 2)("Col1"))
        ' The column titles appear twice: at the top of the lines on page 1 and again at the top
        ' of page 2.
        Assert.Equal(2, _objPrvi.Where(Function(r) r("Col1").ToString = "Zap.").Count)
        Assert.Equal("Skupaj:|" & Format(140, "#,##0.00"), Celice(_objPrvi.First(Function(r) r("Col1").ToString = "Skupaj:")))

        ' The next document, added to the same table, starts on a page of its own.
        Dim _objDrugi = _objDT.Rows.Cast(Of DataRow).Skip(_objPrvi.Count).ToList
        Assert.Equal("POTNI NALOG|2024X00000001", Celice(_objDrugi(0)))
        ' Page numbers run on across documents in one table, so the second order starts on page 3
        ' rather than on page 1.
        Assert.True(_objDrugi.All(Function(r) CInt(r("Page")) = 3))
        ' The expected total is summed from the database, not fixed, so it follows whatever cost
        ' rows that order has when the test runs.
        Dim _nVsota As Double = Baza.Vrstice("SELECT SUM(VREDNOST) FROM PROMET_STROSKI WHERE STEVILKA='2024X00000001'").Rows(0)(0)
        Assert.Equal("Skupaj:|" & Format(_nVsota, "#,##0.00"), Celice(_objDrugi.First(Function(r) r("Col1").ToString = "Skupaj:")))
    End Sub

    <Fact>
    Public Sub HiBrowsePreview_KazeStraniPopraviVrsticoInTiskaVSlike()
        ' Two delivery notes give two pages, one per document, which the page label and the two
        ' pictures below depend on.
        Dim _objDT As DataTable = Izpis("DOBAVNICA", "SKUPAJDOB", "DOBAVNICA1", "2024D00000001", "2024D00000002")
        Dim _sMapa As String = Path.Combine(Path.GetTempPath(), "CynoTia")
        ' Old pictures are removed first so that the final count of 2 counts only this run's
        ' output. The Exists check avoids GetFiles throwing when the folder does not exist yet.
        For Each _sStara As String In If(Directory.Exists(_sMapa), Directory.GetFiles(_sMapa, "Test_predogleda_*.png"), New String() {})
            File.Delete(_sStara)
        Next

        ' The table is assigned before Show, because the shown page and the "Stran 1/2" label come
        ' from it.
        Using _objPredogled As New HiBrowsePreview
            _objPredogled._objMojDT = _objDT
            _objPredogled.Text = "Test predogleda"
            _objPredogled.Show()
            Application.DoEvents()
            Assert.Equal("Stran 1/2", _objPredogled._objStranTSL.Text)
            ' On the first page the back button is off, and on the last page the forward button is
            ' off.
            Assert.False(_objPredogled._objNazajTSB.Enabled)
            _objPredogled._objNaprejTSB.PerformClick()
            Assert.Equal("Stran 2/2", _objPredogled._objStranTSL.Text)
            Assert.False(_objPredogled._objNaprejTSB.Enabled)
            Assert.Equal(New Size(794, 1123), _objPredogled._objStranPB.Image.Size)

            ' A double-click on the first printed row (10 mm from the top) opens it for restyling.
            Dim _nDolzina As Integer
            ' The restyling dialog is answered as soon as it opens: its first text box gets the
            ' new title and a bold italic 16-point font, and Gumb0 confirms.
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot HiBrowsePreviewVrstica Then Return False
                                       Dim _aPolja = f.Controls.OfType(Of TextBox).ToList
                                       ' The number of text boxes is recorded so the test can
                                       ' check that the dialog offers one box per cell of the
                                       ' clicked row.
                                       _nDolzina = _aPolja.Count
                                       _aPolja(0).Text = "DOBAVNICA ŠT."
                                       _aPolja(0).Font = New Font("Arial", 16, FontStyle.Bold Or FontStyle.Italic)
                                       CType(f, HiBrowsePreviewVrstica).Gumb0.PerformClick()
                                       Return True
                                   End Function)
                ' OnMouseDoubleClick is protected, so it is invoked by reflection on the picture
                ' box with the left button, two clicks and the point (100, 45). This raises the
                ' same event as a real double-click.
                GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(_objPredogled._objStranPB, {New MouseEventArgs(MouseButtons.Left, 2, 100, 45, 0)})
            End Using
            ' The preview was moved to page 2 before the click, so the restyled row is the second
            ' delivery note's title; Last picks that one rather than the first note's title.
            Dim _objNaslov As DataRow = _objDT.Rows.Cast(Of DataRow).Last(Function(r) r("Col1").ToString.StartsWith("DOBAVNICA"))
            ' The title row has two cells, the title and the number, hence two text boxes.
            Assert.Equal(2, _nDolzina)
            ' Only the first cell's text changed; the number in the second cell is kept.
            Assert.Equal("DOBAVNICA ŠT.|2024D00000002", Celice(_objNaslov))
            ' Fields 1 to 4 of the font string read as size 16 followed by the flags, showing that
            ' the bold and italic chosen in the dialog were written back into the row.
            Assert.Equal("16;True;True;False", String.Join(";", Split(_objNaslov("FontC1"), ";").Skip(1).Take(4)))

            ' No printer here: every page is a picture in the temp folder.
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot MojMsgBox Then Return False
                                       CType(f, MojMsgBox)._OKButton.PerformClick()
                                       Return True
                                   End Function)
                ' The message box that follows printing is answered with OK; the pages end up as
                ' pictures in the temp folder's CynoTia subfolder.
                _objPredogled._Tiskaj("", 1)
            End Using
        End Using
        ' Each picture is named after the window title, with spaces turned into underscores,
        ' followed by the page number. "Test predogleda" with two pages gives
        ' Test_predogleda_1.png and Test_predogleda_2.png.
        Assert.Equal(2, Directory.GetFiles(_sMapa, "Test_predogleda_*.png").Length)
        Using _objSlika As New Bitmap(Path.Combine(_sMapa, "Test_predogleda_1.png"))
            Assert.Equal(1240, _objSlika.Width)
            ' Something is printed in the title's 10 mm line (from 10 mm below the top, 59 pixels at this
            ' size, starting 10 mm from the left) and nothing in the margin beside it, whatever the font.
            Dim _aVrstica = Enumerable.Range(59, 59)
            ' The title band is checked for at least one dark pixel (brightness below 0.5) in
            ' columns 60 to 179, so any font or size choice passes.
            Assert.True(_aVrstica.Any(Function(y) Enumerable.Range(60, 120).Any(Function(x) _objSlika.GetPixel(x, y).GetBrightness < 0.5)))
            ' Columns 0 to 49 of the same band must all be near white (brightness above 0.9),
            ' meaning nothing is printed into the left margin.
            Assert.True(_aVrstica.All(Function(y) Enumerable.Range(0, 50).All(Function(x) _objSlika.GetPixel(x, y).GetBrightness > 0.9)))
        End Using
    End Sub

    <Fact>
    Public Sub IzbiraIzpisa_PredogledTiskanjeInTiskanjeSkupaj()
        Dim _objDok As New Dokumenti With {._sObrEnota = "00"}
        Dim _aPredogledi As New List(Of HiBrowsePreview)
        ' Preview: the layout of DOBAVNICA opens in the preview window.
        Using Dialogi.Odgovori(Function(f)
                                   ' Every other form is passed over; Predogled on the print
                                   ' choice dialog opens the preview and ends this answering.
                                   If TypeOf f IsNot DokumentIzbTisk Then Return False
                                   CType(f, DokumentIzbTisk)._objPredogled.PerformClick()
                                   Return True
                               End Function)
            DokumentiModul._IzbiraIzpisa("DOBAVNICA", "SKUPAJDOB", "2024D00000001", "D", _objDok)
        End Using
        ' The open previews are collected so the test can count them and read the first one's
        ' title and table.
        _aPredogledi.AddRange(Application.OpenForms.OfType(Of HiBrowsePreview))
        Assert.Equal(1, _aPredogledi.Count)
        ' The preview window is titled "Predogled " followed by the document number.
        Assert.Equal("Predogled 2024D00000001", _aPredogledi(0).Text)
        Assert.Equal("DOBAVNICA", _aPredogledi(0)._objMojDT.Rows(0)("Col1"))
        _aPredogledi(0).Close()

        ' Cancel does nothing.
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f IsNot DokumentIzbTisk Then Return False
                                   CType(f, DokumentIzbTisk)._objPrekini.PerformClick()
                                   Return True
                               End Function)
            DokumentiModul._IzbiraIzpisa("DOBAVNICA", "SKUPAJDOB", "2024D00000001", "D", _objDok)
        End Using
        ' Prekini leaves no preview window open.
        Assert.Empty(Application.OpenForms.OfType(Of HiBrowsePreview))

        ' Print several: the numbers from and to, the second of the two travel-order layouts, preview.
        Dim _aOdgovori As New Queue(Of String)({"2024X00000001", "2024X00000002"})
        ' The layout names offered by the selection list are collected here for the check below.
        Dim _aOblike As New List(Of String)
        ' The input boxes and the print choice are answered with False so that answering goes on;
        ' True is returned only for the layout list, which comes last in this flow.
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f Is MojInputBox Then
                                       ' The queue answers the two input boxes in order: first the
                                       ' number to start from, then the number to end with.
                                       CType(f, MojInputBox)._objTextBox.Text = _aOdgovori.Dequeue()
                                       CType(f, MojInputBox)._OKButton.PerformClick()
                                   ElseIf TypeOf f Is DokumentIzbTisk Then
                                       CType(f, DokumentIzbTisk)._objPredogled.PerformClick()
                                   ElseIf TypeOf f Is Izbiranje Then
                                       _aOblike.AddRange(CType(f, Izbiranje).ListBox1.Items.Cast(Of String))
                                       ' Index 1 is the second of the two travel-order layouts,
                                       ' the summary one.
                                       CType(f, Izbiranje).ListBox1.SelectedIndex = 1
                                       CType(f, Izbiranje)._objIzberiBtn.PerformClick()
                                       Return True
                                   End If
                                   Return False
                               End Function)
            DokumentiModul._IzbiraIzpisaTiskajSkupaj("PROMET", "PROMET_STROSKI", "X", "00")
        End Using
        ' Exactly two layouts are offered for PROMET, in this order.
        Assert.Equal({"PROMET1 - Potni nalog", "PROMET2 - Potni nalog - povzetek"}, _aOblike)
        Dim _objSkupaj As HiBrowsePreview = Application.OpenForms.OfType(Of HiBrowsePreview).Single
        ' The combined preview's title joins the first and last number with " - ".
        Assert.Equal("Predogled 2024X00000001 - 2024X00000002", _objSkupaj.Text)
        ' Each order contributes one summary title row, each followed by its own number.
        Assert.Equal({"POTNI NALOG - POVZETEK|2024X00000001", "POTNI NALOG - POVZETEK|2024X00000002"},
                     _objSkupaj._objMojDT.Rows.Cast(Of DataRow).Where(Function(r) r("Col1").ToString.StartsWith("POTNI")).Select(Function(r) Celice(r)))
        ' The two orders fill pages 1 and 2, each on a page of its own.
        Assert.Equal({1, 2}, _objSkupaj._objMojDT.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Page"))).Distinct)
        _objSkupaj.Close()

        ' Print: no printer here, so the pages become pictures named after the document.
        Dim _sSlika As String = Path.Combine(Path.GetTempPath(), "CynoTia", "Predogled_2024D00000002_1.png")
        ' The old picture is deleted so that the existence check below proves this print wrote it.
        If File.Exists(_sSlika) Then File.Delete(_sSlika)
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f Is DokumentIzbTisk Then
                                       ' Tiskaj prints instead of previewing; the message box that
                                       ' follows is answered with OK, and that message box is the
                                       ' last dialog expected.
                                       CType(f, DokumentIzbTisk)._objTiskaj.PerformClick()
                                   ElseIf TypeOf f Is MojMsgBox Then
                                       CType(f, MojMsgBox)._OKButton.PerformClick()
                                       Return True
                                   End If
                                   Return False
                               End Function)
            DokumentiModul._IzbiraIzpisa("DOBAVNICA", "SKUPAJDOB", "2024D00000002", "D", _objDok)
        End Using
        Assert.True(File.Exists(_sSlika))
        ' The bare Dokumenti was only passed to the calls and never shown, so it is disposed here.
        _objDok.Dispose()
    End Sub
#End Region

#Region "Potni nalog"
    <Fact>
    Public Sub Menjalnica_PreracunPoZadnjemTecajuDoDneva()
        ' One euro is 0.9525 CHF, so converting CHF to EUR gives the factor 1 / 0.9525 ≈ 1.049869.
        Assert.Equal(1 / 0.9525, DokumentiModul.Menjalnica("CHF", "EUR", #3/6/2024#), 6)
        ' On 29 February the factor is 0.9305, taken from the latest rate dated on or before that
        ' day.
        Assert.Equal(0.9305, DokumentiModul.Menjalnica("EUR", "CHF", #2/29/2024#), 6)
        ' The lowercase "chf" is accepted, and the cross rate goes through the euro: 1.0802 /
        ' 0.9525 ≈ 1.134068.
        Assert.Equal(1.0802 / 0.9525, DokumentiModul.Menjalnica("chf", "USD", #12/31/2024#), 6)
        ' No currency is the euro, and the same currency is 1.
        Assert.Equal(1.0, DokumentiModul.Menjalnica("EUR", "", #3/6/2024#))
        ' The same currency on both sides gives 1, checked to six decimals.
        Assert.Equal(1.0, DokumentiModul.Menjalnica("USD", "USD", #3/6/2024#), 6)

        ' Without a rate for that day the user is told, and the factor is 0.
        Assert.Equal("Tečaj za CHF na dan 31.12.2023 ni vpisan!", Sporocilo(Sub() Assert.Equal(0.0, DokumentiModul.Menjalnica("CHF", "EUR", #12/31/2023#))))
    End Sub

    <Fact>
    Public Sub Obracun_DnevniceVDvehValutahInKilometrina()
        ' The order leaves on 6 March, arrives back on 8 March, travels 600 km by its own car, and
        ' settles in EUR.
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ, ODPOTUJE, DATUM_PRIHODA, TRANSPORT, KM, OBR_VALUTA) " &
               "VALUES ('2024X90000001', 2024, 1, '', '2024-03-05', 'P01', 'Sejem v Zurichu', 'R02', '2024-03-06', '2024-03-08', 'LASTNO', 600, 'EUR')")
        ' A cost of another kind (STROSEK '      2') is already on the order; it must survive the
        ' settlement.
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, DATUM, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2024X90000001', 1, '2024-03-06', '      2', 'Vinjeta CH', 1, 40, 'CHF', 42)")
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            Assert.True(_objDok._OdpriDokument("2024X90000001"))
            ' The crossings are entered with "Prehodi" and belong to this order only.
            Using VnesiVSifrant({"DATUM", "2024-03-06 06:00", "DRZAVA", "AT", "OPIS", "Karavanke"},
                                {"DATUM", "2024-03-06 16:00", "DRZAVA", "CH", "OPIS", "Au"},
                                {"DATUM", "2024-03-07 22:00", "DRZAVA", "AT", "OPIS", "Au"},
                                {"DATUM", "2024-03-08 14:00", "DRZAVA", "SI", "OPIS", "Karavanke"})
                ' Prehodi opens the crossings dialog for this order, and VnesiVSifrant saves the
                ' four crossings in it.
                Gumb(_objDok, "Prehodi").PerformClick()
            End Using
            ' The crossings are stored under this order's number, in time order.
            Assert.Equal({"AT", "CH", "AT", "SI"}, Stolpec(Baza.Vrstice("SELECT DRZAVA FROM PREHODI WHERE STEVILKA='2024X90000001' ORDER BY DATUM"), "DRZAVA"))
            ' The form's own crossing table is refreshed with the four saved rows.
            Assert.Equal(4, _objDok._objPrehodiDT.Rows.Count)

            ' Twice: the second settlement replaces the first one, the other costs stay.
            Gumb(_objDok, "Obračun").PerformClick()
            ' A second settlement replaces the first one's per diems and mileage, so the lines are
            ' not doubled.
            Gumb(_objDok, "Obračun").PerformClick()
            Dim _objDT As DataTable = _objDok._objPostavkeDT
            ' The vignette stays first, followed by the per diems in crossing order and then the
            ' mileage.
            Assert.Equal({"Vinjeta CH", "DNEVNICA AT", "DNEVNICA CH", "DNEVNICA AT", "KILOMETRINA"}, Stolpec(_objDT, "OPIS"))
            ' After the settlement, the lines are numbered 1 to 5 again.
            Assert.Equal({"1", "2", "3", "4", "5"}, Stolpec(_objDT, "ZAP_ST"))
            ' AT 10 hours: half of 45 EUR; CH 30 hours: one of 60 CHF, at 0.9525 CHF for a euro on the
            ' arrival day; AT 16 hours: one. Back home (SI) after the arrival day began: none.
            Dim _aDnevnice = _objDT.Select("STROSEK='      1'").Select(Function(r) String.Join(";", Besedilo(CDbl(r("KOLICINA"))), Besedilo(CDbl(r("CENA"))), r("SIF_VALUTE"), Besedilo(CDbl(r("VREDNOST"))))).ToArray
            ' The CH per diem keeps its price in CHF, while its value is converted to euro: 60 /
            ' 0.9525 = 62.992..., rounded to two decimals gives 62.99.
            Assert.Equal({"0.5;45;EUR;22.5", "1;60;CHF;" & Besedilo(Math.Round(60 / 0.9525, 2)), "1;45;EUR;45"}, _aDnevnice)
            ' 600 km of one's own car at 0.43 EUR.
            Dim _objKM As DataRow = _objDT.Select("OPIS='KILOMETRINA'")(0)
            ' The mileage row uses key '      3', and its value is 600 × 0.43 = 258.
            Assert.Equal("      3;600;0.43;EUR;258", String.Join(";", _objKM("STROSEK"), Besedilo(CDbl(_objKM("KOLICINA"))), Besedilo(CDbl(_objKM("CENA"))), _objKM("SIF_VALUTE"), Besedilo(CDbl(_objKM("VREDNOST")))))

            ' Saved with the order.
            Assert.True(DokumentiModul._Shrani_dokPaketno(_objDok))
            ' After saving, the database holds the same five lines in ZAP_ST order.
            Assert.Equal({"Vinjeta CH", "DNEVNICA AT", "DNEVNICA CH", "DNEVNICA AT", "KILOMETRINA"}, Stolpec(Baza.Vrstice("SELECT OPIS FROM PROMET_STROSKI WHERE STEVILKA='2024X90000001' ORDER BY ZAP_ST"), "OPIS"))
        Finally
            _objDok.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Obracun_PoPrehodihDrugegaNalogaZNjegovimiPrehodi()
        ' This order has a single crossing into AT at 06:00 on 6 March, arrives back on 7 March,
        ' and travels by train with 0 km.
        For Each _sSQL As String In {
                "INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ, DATUM_PRIHODA, TRANSPORT, KM, OBR_VALUTA) VALUES ('2024X90000002', 2024, 2, '', '2024-03-05', 'P01', 'Sejem', 'R02', '2024-03-07', 'VLAK', 0, 'EUR')",
                "INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (9201, '2024X90000002', '2024-03-06 06:00', 'AT')"}
            Izvedi(_sSQL)
        Next
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            ' "Prehodi" on an order without crossings, then the settlement of another order.
            Assert.True(_objDok._OdpriDokument("2024X00000002"))
            ' Called with no entries, VnesiVSifrant only closes the crossings dialog of the order
            ' that has no crossings.
            Using VnesiVSifrant()
                Gumb(_objDok, "Prehodi").PerformClick()
            End Using
            ' Loading the second order must bring in its own crossing, not the empty set just
            ' shown for the first order.
            Assert.True(_objDok._OdpriDokument("2024X90000002"))
            ' There is no mileage line, since the order went by train and has 0 km.
            Gumb(_objDok, "Obračun").PerformClick()
            ' AT from 6.3. 6:00 to the arrival day: 18 hours, one per diem of 45 EUR.
            Assert.Equal({"DNEVNICA AT|45"}, _objDok._objPostavkeDT.Rows.Cast(Of DataRow).Select(Function(r) r("OPIS") & "|" & Besedilo(CDbl(r("VREDNOST")))))
        Finally
            ' The rows this test inserted are removed even when an assertion fails.
            _objDok.Close()
            Izvedi("DELETE FROM PREHODI WHERE ZAP=9201")
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2024X90000002'")
        End Try
    End Sub

    <Fact>
    Public Sub ZberiPodatke_ObracunVsehNalogovSeznama()
        ' One order is by car with a crossing into HR and back; the other is by train with no
        ' crossings and only a ticket.
        For Each _sSQL As String In {
                "INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ, DATUM_PRIHODA, TRANSPORT, KM, OBR_VALUTA) VALUES ('2021X00000001', 2021, 1, '', '2021-06-01', 'P01', 'Sejem', 'R02', '2021-06-03', 'LASTNO', 100, 'EUR')",
                "INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ, DATUM_PRIHODA, TRANSPORT, KM, OBR_VALUTA) VALUES ('2021X00000002', 2021, 2, '', '2021-06-10', 'P02', 'Servis', 'R01', '2021-06-10', 'VLAK', 0, 'EUR')",
                "INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (9101, '2021X00000001', '2021-06-01 08:00', 'HR')",
                "INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (9102, '2021X00000001', '2021-06-02 20:00', 'SI')",
                "INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2021X00000002', 1, '      2', 'Vozovnica', 1, 12, 'EUR', 12)"}
            Izvedi(_sSQL)
        Next
        Dim _sLeto As String = AppVars._gsLetoKnjizenja
        ' The working year is set to 2021 so that the list holds exactly these two orders; the
        ' Finally block restores it.
        AppVars._gsLetoKnjizenja = "2021"
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            Dim _aSporocila As New List(Of String)
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot MojMsgBox Then Return False
                                       Dim _objMsg = CType(f, MojMsgBox)
                                       _aSporocila.Add(_objMsg.RichTextBox1.Text)
                                       ' Every message is recorded. A question is answered Yes and
                                       ' a notice OK, and False keeps the callback answering any
                                       ' further boxes.
                                       If _objMsg._YesButton.Visible Then _objMsg._YesButton.PerformClick() Else _objMsg._OKButton.PerformClick()
                                       Return False
                                   End Function)
                Gumb(_objDok, "Zberi podatke").PerformClick()
            End Using
            ' Only the confirmation question appears, and it counts the two orders in the list.
            Assert.Equal({"Obračunam dnevnice in kilometrino 2 nalogov iz seznama?"}, _aSporocila)
            ' HR from 1.6. 8:00 to 2.6. 20:00 is 36 hours: one and a half of 35 EUR; 100 km at 0.37 EUR.
            Dim _objDT As DataTable = Baza.Vrstice("SELECT OPIS, VREDNOST FROM PROMET_STROSKI WHERE STEVILKA='2021X00000001' ORDER BY ZAP_ST")
            ' From 08:00 on 1 June to 20:00 on 2 June is 36 hours, giving 1.5 × 35 = 52.5. The
            ' mileage is 100 × 0.37 = 37; the 2021 rate per km differs from the 0.43 used in 2024.
            Assert.Equal({"DNEVNICA HR|52.5", "KILOMETRINA|37"}, _objDT.Rows.Cast(Of DataRow).Select(Function(r) r("OPIS") & "|" & Besedilo(CDbl(r("VREDNOST")))))
            ' By train and without crossings there is nothing to add.
            Assert.Equal({"Vozovnica"}, Stolpec(Baza.Vrstice("SELECT OPIS FROM PROMET_STROSKI WHERE STEVILKA='2021X00000002'"), "OPIS"))
            ' Then the form is on a new order and shows the list.
            Assert.Equal("NOV", mDic._VAR("STARNOV", _objDok))
            ' The form is on a new order with no lines.
            Assert.Equal(0, _objDok._objPostavkeDT.Rows.Count)
            ' Tab index 1 is the list tab.
            Assert.Equal(1, _objDok._TabControl.SelectedIndex)
            ' No 2021 order is left with a non-empty UPORABNIK.
            Assert.Equal(0, Baza.Vrstice("SELECT * FROM PROMET WHERE LETO=2021 AND UPORABNIK<>''").Rows.Count)
        Finally
            _objDok.Close()
            AppVars._gsLetoKnjizenja = _sLeto
        End Try
    End Sub

    <Fact>
    Public Sub Akontacije_VnosPrikazVMreziInVsotaPoValutah()
        Dim _sAplik As String = AppVars._gsAplik, _sSkupina As String = AppVars._gsUporSkup
        ' Application and user group are set for this test only, and restored in Finally.
        AppVars._gsAplik = "PN"
        AppVars._gsUporSkup = "ADM"
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            ' A new order has no number yet.
            Assert.StartsWith("Najprej shrani nalog", Sporocilo(Sub() Gumb(_objDok, "Akont.").PerformClick()))

            Assert.True(_objDok._OdpriDokument("2024X00000002"))
            ' The advances grid is bound to the form's binding source.
            Assert.Same(_objDok._objAkontacBindingSource, _objDok._objAkontacDGV.DataSource)
            Dim _sPotnik As String = ""
            ' Two advances are entered in two currencies, one row per currency.
            Using VnesiVSifrant({"ZNESEK", "150", "VALUTA", "EUR", "OPIS", "Gotovina"}, {"ZNESEK", "80", "VALUTA", "CHF", "OPIS", "Gotovina CHF"})
                Gumb(_objDok, "Akont.").PerformClick()
            End Using
            Dim _objPlacila As DataTable = Baza.Vrstice("SELECT STEVILKA, POTNIK, DATUM, ZNESEK, VALUTA FROM PLACILA WHERE STEVILKA='2024X00000002' ORDER BY ZAP")
            Assert.Equal(2, _objPlacila.Rows.Count)
            ' The dialog got the traveller, the order and the departure day.
            Assert.Equal("P02", _objPlacila.Rows(0)("POTNIK"))
            ' The advance takes the order's departure day, 11 April 2024, as its date.
            Assert.Equal(#4/11/2024#, CDate(_objPlacila.Rows(0)("DATUM")))

            ' "Plačila" shows the advances in the grid and their sums per currency under it.
            _objDok._objBtnPlac.PerformClick()
            ' DoEvents lets the grid and the sum list show after the click.
            Application.DoEvents()
            Assert.True(_objDok._objAkontacDGV.Visible And _objDok._objSumAKONTACIJE.Visible)
            ' The grid's empty new row is left out of the count.
            Assert.Equal(2, _objDok._objAkontacDGV.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            Dim _objVsota As ListViewItem = _objDok._objSumAKONTACIJE.Items(0)
            ' The sum list has one column per currency, in the order the advances were entered.
            Assert.Equal({"AKONTACIJE", "EUR", "CHF"}, _objDok._objSumAKONTACIJE.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
            ' Each currency's sum is formatted like the preview's amounts.
            Assert.Equal({"Skupaj", Format(150, "#,##0.00"), Format(80, "#,##0.00")}, _objVsota.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text))

            ' Another order shows its own advances.
            Assert.True(_objDok._OdpriDokument("2024X00000001"))
            ' Loading another order replaces the sums; that order has advances in a single
            ' currency only.
            Assert.Equal({"Skupaj", Format(100, "#,##0.00")}, _objDok._objSumAKONTACIJE.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text))
        Finally
            _objDok.Close()
            AppVars._gsAplik = _sAplik
            AppVars._gsUporSkup = _sSkupina
        End Try
    End Sub

    <Fact>
    Public Sub Akontacije_NovaJeNalogaVSeznamuSamoNjegove_PoShranjevanjuNiPrejsnjih()
        ' A fresh order with traveller P01, leaving on 6 March and with no advances.
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ, ODPOTUJE) VALUES ('2024X90000003', 2024, 3, '', '2024-03-05', 'P01', 'Akontacija', 'R02', '2024-03-06')")
        Dim _sAplik As String = AppVars._gsAplik, _sSkupina As String = AppVars._gsUporSkup
        AppVars._gsAplik = "PN"
        AppVars._gsUporSkup = "ADM"
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            Assert.True(_objDok._OdpriDokument("2024X90000003"))
            ' The dialog lists this order's advances (none); a new one with Nov keeps the order's traveller
            ' and departure day.
            Dim _nVrstic As Integer = -1
            ' The advances dialog is answered once: its row count is read, a new advance is
            ' entered with Nov, it is saved, and the dialog is closed.
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot SifrantF4 Then Return False
                                       _nVrstic = CType(f, SifrantF4)._objBindingSource.Count
                                       ' Nov runs before the amount and currency are set, so
                                       ' traveller and date keep the values the dialog prefilled
                                       ' from the order.
                                       Gumb(f, "Nov").PerformClick()
                                       mDic._VAR("ZNESEK", f, "70")
                                       mDic._VAR("VALUTA", f, "EUR")
                                       Gumb(f, "Shrani").PerformClick()
                                       Gumb(f, "Prekini").PerformClick()
                                       Return True
                                   End Function)
                Gumb(_objDok, "Akont.").PerformClick()
            End Using
            ' The row count starts at -1 so that 0 here proves the dialog was reached and showed
            ' no advances.
            Assert.Equal(0, _nVrstic)
            ' The saved advance carries this order's number, the traveller P01 and the departure
            ' day.
            Assert.Equal({"2024X90000003|P01|03/06/2024 00:00:00"}, Baza.Vrstice("SELECT STEVILKA, POTNIK, DATUM FROM PLACILA WHERE ZNESEK=70").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(AddressOf Besedilo))))
            ' The form's advance list picks up the new advance at once.
            Assert.Equal(1, _objDok._objAkontacBindingSource.Count)

            ' Saved (without lines), the form is ready for the next order, without this one's advances.
            Using Dialogi.Odgovori(Function(f)
                                       ' The save question is answered Yes and the callback goes
                                       ' on; the print choice that follows is cancelled and is the
                                       ' last dialog.
                                       If TypeOf f Is MojMsgBox Then CType(f, MojMsgBox)._YesButton.PerformClick()
                                       If TypeOf f IsNot DokumentIzbTisk Then Return False
                                       CType(f, DokumentIzbTisk)._objPrekini.PerformClick()
                                       Return True
                                   End Function)
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            ' After saving, the form is ready for the next order and lists no advances.
            Assert.Equal(0, _objDok._objAkontacBindingSource.Count)
        Finally
            _objDok.Close()
            AppVars._gsAplik = _sAplik
            AppVars._gsUporSkup = _sSkupina
            ' The advance and the order inserted by this test are removed.
            Izvedi("DELETE FROM PLACILA WHERE ZNESEK=70")
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2024X90000003'")
        End Try
    End Sub

    <Fact>
    Public Sub SifrantF4_TabIzZadnjegaPoljaVMrezoNePrepiseVnosa()
        Izvedi("INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (9301, '2024X90000004', '2024-03-06 06:00', 'AT')")
        ' The dialog is built directly on PREHODI, with ZAP as its key and the order number as the
        ' parent, just as the order form opens it.
        Dim _objF4 As New SifrantF4 With {._sTabeladic = "PREHODI", ._sVrniKey = "ZAP", ._sNadrejenaSifra = "2024X90000004"}
        Try
            ' _Azuriraj runs before Show so the dialog's data is loaded when it appears.
            _objF4._Azuriraj()
            _objF4.Show()
            ' A new crossing is typed in; Tab from its last field goes into the grid, then Shrani.
            mDic._VAR("ZAP", _objF4, "")
            mDic._VAR("DATUM", _objF4, "2024-03-07 18:00")
            mDic._VAR("DRZAVA", _objF4, "SI")
            ' OnKeyUp is protected, so a Tab key release is sent to the grid by reflection, as if
            ' Tab had just moved focus there from the last field.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_objF4._objDGV1, {New KeyEventArgs(Keys.Tab)})
            Gumb(_objF4, "Shrani").PerformClick()
            ' The existing AT crossing and the typed SI crossing are both there, so the grid did
            ' not write over the entry.
            Assert.Equal({"AT", "SI"}, Stolpec(Baza.Vrstice("SELECT DRZAVA FROM PREHODI WHERE STEVILKA='2024X90000004' ORDER BY DATUM"), "DRZAVA"))
        Finally
            _objF4.Dispose()
            Izvedi("DELETE FROM PREHODI WHERE STEVILKA='2024X90000004'")
        End Try
    End Sub

    ''' <summary>
    ''' Opened from an order, the crossings dialog keeps to its rows: the typed key of another order's
    ''' crossing saves a new crossing with a number of its own, and Briši leaves the other one.
    ''' </summary>
    <Fact>
    Public Sub SifrantF4_KljucDrugegaNalogaNovaVrsticaBrisiNe()
        ' ZAP 1 is a crossing of another order; its row is captured as text before the dialog
        ' changes anything.
        Dim _sPrehod As String = "SELECT STEVILKA, DATUM, DRZAVA FROM PREHODI WHERE ZAP=1"
        Dim _sPrej As String = String.Join("|", Baza.Vrstice(_sPrehod).Rows(0).ItemArray.Select(AddressOf Besedilo))
        Dim _objF4 As New SifrantF4 With {._sTabeladic = "PREHODI", ._sVrniKey = "ZAP", ._sNadrejenaSifra = "2024X90000005"}
        Try
            _objF4._Azuriraj()
            _objF4.Show()
            ' The other order's key is typed on purpose, and Shrani must still add a row under
            ' this order rather than change that crossing.
            mDic._VAR("ZAP", _objF4, "1")
            mDic._VAR("DATUM", _objF4, "2024-03-07 18:00")
            mDic._VAR("DRZAVA", _objF4, "SI")
            Gumb(_objF4, "Shrani").PerformClick()
            ' The same key is typed again before Briši, and the confirmation is answered Yes.
            mDic._VAR("ZAP", _objF4, "1")
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot MojMsgBox Then Return False
                                       CType(f, MojMsgBox)._YesButton.PerformClick()
                                       Return True
                                   End Function)
                Gumb(_objF4, "Briši").PerformClick()
            End Using
            ' The other order's crossing is unchanged, field by field.
            Assert.Equal(_sPrej, String.Join("|", Baza.Vrstice(_sPrehod).Rows(0).ItemArray.Select(AddressOf Besedilo)))
            ' This order holds one SI crossing with a key above 2.
            Assert.Equal({"SI"}, Stolpec(Baza.Vrstice("SELECT DRZAVA FROM PREHODI WHERE STEVILKA='2024X90000005' AND ZAP>2"), "DRZAVA"))
        Finally
            _objF4.Dispose()
            Izvedi("DELETE FROM PREHODI WHERE STEVILKA='2024X90000005'")
        End Try
    End Sub

    <Fact>
    Public Sub DelovniNalogi_VnosZaNalog()
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            Assert.True(_objDok._OdpriDokument("2024X10000001"))
            ' A work order is entered for the travel order through the "Del. nalogi" dialog.
            Using VnesiVSifrant({"NALOG", "DN-2024-0520", "DATUM", "2024-05-14", "OPIS", "Postavitev stojnice"})
                Gumb(_objDok, "Del. nalogi").PerformClick()
            End Using
            Dim _objDT As DataTable = Baza.Vrstice("SELECT NALOG, OPIS FROM DELOVNI WHERE STEVILKA='2024X10000001'")
            ' The work order is stored under the travel order's number.
            Assert.Equal("DN-2024-0520|Postavitev stojnice", String.Join("|", _objDT.Rows(0).ItemArray))
        Finally
            _objDok.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PrestevilcenjeNalogov_NoveStevilkePoDatumuCargoOstane()
        ' Order 7 was issued in February and order 4 in May; costs, a crossing and a work order
        ' hang on order 4.
        For Each _sSQL As String In {
                "INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DANES, URA_ODHODA, CARGO) VALUES ('2023X00000004', 2023, 4, '', '2023-05-02', '07:00', 'Tovor A')",
                "INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DANES, URA_ODHODA, CARGO) VALUES ('2023X00000007', 2023, 7, '', '2023-02-01', '07:00', 'Tovor B')",
                "INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, OPIS) VALUES ('2023X00000004', 1, 'Strosek A')",
                "INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (9001, '2023X00000004', '2023-05-02 09:00', 'AT')",
                "INSERT INTO DELOVNI (ZAP, STEVILKA, NALOG) VALUES (9001, '2023X00000004', 'DN-A')"}
            Izvedi(_sSQL)
        Next

        ' By issue date from 7 on: the February order keeps 7, the May one becomes 8; CARGO and the
        ' order's costs, crossings and work orders follow.
        Dim _aSporocila As List(Of String) = Prestevilci("7")
        ' The last message confirms that the renumbering finished.
        Assert.Equal("Preštevilčenje je končano!", _aSporocila.Last)
        Dim _objDT As DataTable = Baza.Vrstice("SELECT STEVILKA, ZAPOBRE, CARGO FROM PROMET WHERE LETO=2023 AND STEVILKA LIKE '2023X00%' ORDER BY STEVILKA")
        ' Sorted by issue date from 7: the February order, which was already number 7, keeps 7,
        ' and the May order, formerly 4, becomes 8. CARGO stays with each order.
        Assert.Equal({"2023X00000007|7|Tovor B", "2023X00000008|8|Tovor A"}, _objDT.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        ' The cost, crossing and work order of the former order 4 all move to its new number.
        Assert.Equal("2023X00000008", Baza.Vrstice("SELECT STEVILKA FROM PROMET_STROSKI WHERE OPIS='Strosek A'").Rows(0)(0))
        Assert.Equal("2023X00000008", Baza.Vrstice("SELECT STEVILKA FROM PREHODI WHERE ZAP=9001").Rows(0)(0))
        Assert.Equal("2023X00000008", Baza.Vrstice("SELECT STEVILKA FROM DELOVNI WHERE ZAP=9001").Rows(0)(0))

        ' No order chosen: nothing happens.
        Dim _bVprasanLeto As Boolean = False
        ' Cancelling the order selection must end the flow before any input box whose title starts
        ' with "Preštevilčenje" appears.
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f Is MojMsgBox Then
                                       CType(f, MojMsgBox)._YesButton.PerformClick()
                                   ElseIf TypeOf f Is Izbiranje Then
                                       CType(f, Izbiranje)._objPrekiniBtn.PerformClick()
                                       Return True
                                   ElseIf f.Text.StartsWith("Preštevilčenje") Then
                                       _bVprasanLeto = True
                                   End If
                                   Return False
                               End Function)
            DokumentiModul._Prestevilcenje()
        End Using
        ' The input box for the year never opened.
        Assert.False(_bVprasanLeto)
    End Sub

    ''' <summary>Renumbers the 2023 travel orders of unit 00 by issue date from _sZacetna on; the messages shown.</summary>
    Private Shared Function Prestevilci(ByVal _sZacetna As String) As List(Of String)
        Dim _aSporocila As New List(Of String)
        ' The queue answers the input boxes in turn: the year, the unit, then the starting number.
        Dim _aVnosi As New Queue(Of String)({"2023", "00", _sZacetna})
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f Is MojMsgBox Then
                                       ' Every message is recorded; a question gets Yes and a
                                       ' notice gets OK.
                                       _aSporocila.Add(CType(f, MojMsgBox).RichTextBox1.Text)
                                       Dim _objMsg = CType(f, MojMsgBox)
                                       If _objMsg._YesButton.Visible Then _objMsg._YesButton.PerformClick() Else _objMsg._OKButton.PerformClick()
                                       ' True is returned from the second message onward, the
                                       ' final notice being the last dialog expected.
                                       Return _aSporocila.Count > 1
                                   ElseIf TypeOf f Is Izbiranje Then
                                       ' The "by issue date" option is picked by its text rather
                                       ' than by its position in the list.
                                       CType(f, Izbiranje).ListBox1.SelectedIndex = CType(f, Izbiranje).ListBox1.Items.IndexOf("PO DATUMU IZDAJE")
                                       CType(f, Izbiranje)._objIzberiBtn.PerformClick()
                                   ElseIf f.Text.StartsWith("Preštevilčenje") Then
                                       ' The input box of the VB runtime.
                                       f.Controls.OfType(Of TextBox).First.Text = _aVnosi.Dequeue()
                                       ' The OK button is found by its caption, ignoring the "&"
                                       ' and letter case.
                                       f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "").ToUpper = "OK").PerformClick()
                                   End If
                                   Return False
                               End Function)
            DokumentiModul._Prestevilcenje()
        End Using
        Return _aSporocila
    End Function
#End Region

#Region "Kopiraj, urejevalnik besedila, priloga"
    <Fact>
    Public Sub KopirajVNovDokument_GlavaInPostavkeDobijoNovoStevilko()
        Dim _sLeto As String = AppVars._gsLetoKnjizenja
        ' The working year is 2024, so the copy is numbered in 2024.
        AppVars._gsLetoKnjizenja = "2024"
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Try
            ' A new document has nothing to copy.
            Assert.StartsWith("Najprej izberi shranjen dokument", Sporocilo(Sub() Gumb(_objDok, "Kopiraj").PerformClick()))

            ' The order of unit 10 is loaded from the list and copied; saved, it is a new order of that unit.
            _objDok._TabControl.SelectTab(1)
            ' SelectTab does not raise the tab control's Click event, so the private handler is
            ' invoked by reflection to load the list.
            GetType(Dokumenti).GetMethod("_TabControl_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_objDok, {_objDok._TabControl, EventArgs.Empty})
            ' Find returns the list index of that number, and setting Position selects it for
            ' Naloži.
            _objDok._objSeznamBindingSource.Position = _objDok._objSeznamBindingSource.Find("STEVILKA", "2024X10000001")
            Gumb(_objDok, "Naloži").PerformClick()
            Assert.Equal("2024X10000001", _objDok._sStevilkaDok)
            Gumb(_objDok, "Kopiraj").PerformClick()
            ' After the copy, the form is on a new document with no number, while header fields
            ' such as NALOGA are kept.
            Assert.Equal("NOV", mDic._VAR("STARNOV", _objDok))
            Assert.Equal("", mDic._VAR("STEVILKA1", _objDok))
            Assert.Equal("Sejem pohištva", mDic._VAR("NALOGA", _objDok))
            ' The copied line comes along into the new document.
            Assert.Equal(1, _objDok._objPostavkeDT.Rows.Count)
            ' Copying leaves the source order's UPORABNIK empty in the database.
            Assert.Equal("", Baza.Vrstice("SELECT UPORABNIK FROM PROMET WHERE STEVILKA='2024X10000001'").Rows(0)(0))

            ' The copy is numbered after the last order of unit 10 of 2024, whichever other tests saved.
            Dim _sNova As String = "2024X10" & Format(CInt(Baza.Vrstice("SELECT MAX(ZAPOBRE) FROM PROMET WHERE LETO=2024 AND SUBSTRING(STEVILKA,5,3)='X10'").Rows(0)(0)) + 1, "000000")
            ' The numbers already present before the save are collected as a quoted list, so NOT
            ' IN finds only the copy. The expected number is "2024X10" followed by MAX(ZAPOBRE) +
            ' 1 in six digits; for example, a maximum of 3 gives 2024X10000004.
            Dim _sPrej As String = String.Join(",", Stolpec(Baza.Vrstice("SELECT STEVILKA FROM PROMET WHERE NALOGA='Sejem pohištva'"), "STEVILKA").Select(Function(n) "'" & n & "'"))
            Using Dialogi.Odgovori(Function(f)
                                       If TypeOf f IsNot DokumentIzbTisk Then Return False
                                       CType(f, DokumentIzbTisk)._objPrekini.PerformClick()
                                       Return True
                                   End Function)
                ' The print choice after saving is cancelled.
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            Dim _objNovi As DataTable = Baza.Vrstice("SELECT STEVILKA, POTNIK, KRAJ, DATUM FROM PROMET WHERE NALOGA='Sejem pohištva' AND STEVILKA NOT IN (" & _sPrej & ")")
            Assert.Equal(1, _objNovi.Rows.Count)
            ' The copy keeps the source's traveller, place and date; the date text is built the
            ' same way ItemArray turns it into a string.
            Assert.Equal(_sNova & "|P03|R03|" & #5/13/2024#.ToString, String.Join("|", _objNovi.Rows(0).ItemArray))
            Assert.Equal({"Vozovnica Ljubljana - Zagreb"}, Stolpec(Baza.Vrstice("SELECT OPIS FROM PROMET_STROSKI WHERE STEVILKA='" & _sNova & "'"), "OPIS"))
            ' The source order still has its single line.
            Assert.Equal(1, Baza.Vrstice("SELECT * FROM PROMET_STROSKI WHERE STEVILKA='2024X10000001'").Rows.Count)
        Finally
            _objDok.Close()
            AppVars._gsLetoKnjizenja = _sLeto
        End Try
    End Sub

    ''' <summary>F7 on the current line: the text set into the editor (Nothing: cancel); the text it showed.</summary>
    Private Shared Function UrediBesedilo(ByVal _objDok As Dokumenti, ByVal _nVrstica As Integer, ByVal _sNovo As String) As String
        ' Stays Nothing if the editor never opens.
        Dim _sStaro As String = Nothing
        ' F7 is pressed in the lines.
        _objDok._objPostavkeDGV.Focus()
        Application.DoEvents()
        ' Mono's grid begins an empty new line when a document opens; moving to a line would keep it,
        ' where .NET drops it because it was left untouched.
        If _objDok._objPostavkeBindingSource.Count > _objDok._objPostavkeDT.Rows.Count Then _objDok._objPostavkeBindingSource.CancelEdit()
        ' Position chooses the line the editor works on: 0 is the first line.
        _objDok._objPostavkeBindingSource.Position = _nVrstica
        Using Dialogi.Odgovori(Function(f)
                                   If TypeOf f IsNot Vzdrzevanje Then Return False
                                   ' The editor's text is read before it is changed, so the caller
                                   ' sees what it showed.
                                   _sStaro = mDic._VAR("BESEDILO", f)
                                   If _sNovo Is Nothing Then
                                       Gumb(f, "Prekini").PerformClick()
                                   Else
                                       mDic._VAR("BESEDILO", f, _sNovo)
                                       Gumb(f, "Shrani").PerformClick()
                                   End If
                                   Return True
                               End Function)
            ' The editor opens for the current line while the callback answers it.
            DokumentiModul._Editor_vrstic(_objDok)
        End Using
        ' Returns the text the editor showed before any change.
        Return _sStaro
    End Function

    <Fact>
    Public Sub EditorVrstic_BesediloVVrsticahPostavk()
        ' A delivery note with two text lines followed by two goods lines.
        Izvedi("INSERT INTO DOBAVNICA (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, STRANKA) VALUES ('2024D90000001', 2024, 1, '', '2024-06-03', 'Test F7')")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D90000001', 1, '', 'Pozor:', '', 0, 0, 0)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D90000001', 2, '', 'krhko blago', '', 0, 0, 0)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D90000001', 3, 'VIJAK-M8', 'Vijak M8x40', 'KOS', 10, 0.12, 1.2)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D90000001', 4, 'MATICA-M8', 'Matica M8', 'KOS', 10, 0.05, 0.5)")
        Dim _objDok As Dokumenti = OdpriFormo("D", "DOBAVNICA", "SKUPAJDOB")
        ' The editor centres itself in the main window.
        AppVars._MDIParent = New MDIParent
        ' The main window set just above is disposed in Finally, and Dispose of this class
        ' restores the original.
        Try
            ' On a new document the text becomes its first lines (typed: Mono's text box ends a line with LF).
            Assert.Equal("", UrediBesedilo(_objDok, 0, "Prva vrstica" & vbLf & "Druga vrstica"))
            ' Two typed lines become two lines of the new document.
            Assert.Equal({"Prva vrstica", "Druga vrstica"}, Stolpec(_objDok._objPostavkeDT, "OPIS"))

            ' The rows from the new document are cleared before the saved note is loaded.
            _objDok._objPostavkeDT.Clear()
            Assert.True(_objDok._OdpriDokument("2024D90000001"))
            ' The text block at the first line is shown whole and replaced, not added again.
            Assert.Equal("Pozor:" & vbCrLf & "krhko blago", UrediBesedilo(_objDok, 0, "Pozor: krhko blago," & vbCrLf & "ne prevračaj!"))
            ' The two-line block is replaced by the two new lines; the goods lines follow
            ' unchanged.
            Assert.Equal({"Pozor: krhko blago,", "ne prevračaj!", "Vijak M8x40", "Matica M8"}, Stolpec(_objDok._objPostavkeDT, "OPIS"))
            ' On a goods line the editor starts empty and the text goes in after it; the next line stays.
            Assert.Equal("", UrediBesedilo(_objDok, 2, "za vijake glej navodila"))
            Assert.Equal({"Pozor: krhko blago,", "ne prevračaj!", "Vijak M8x40", "za vijake glej navodila", "Matica M8"}, Stolpec(_objDok._objPostavkeDT, "OPIS"))
            ' Lines of 80 and 79 characters are rows as typed; a longer line is cut into rows of 80.
            UrediBesedilo(_objDok, 3, New String("a"c, 80) & vbLf & New String("b"c, 79) & vbLf & New String("x"c, 100))
            ' 100 x's are cut into one row of 80 and one of 20, so the block takes 4 rows.
            Assert.Equal({80, 79, 80, 20}, Stolpec(_objDok._objPostavkeDT, "OPIS").Skip(3).Take(4).Select(Function(s) s.Length))
            ' Cancel changes nothing, and the text saved again as shown adds no row.
            Dim _sVrstice As String = UrediBesedilo(_objDok, 3, Nothing)
            Assert.Equal(New String("a"c, 80) & vbCrLf & New String("b"c, 79) & vbCrLf & New String("x"c, 80) & vbCrLf & New String("x"c, 20), _sVrstice)
            UrediBesedilo(_objDok, 3, _sVrstice)
            ' Saving the block unchanged adds no rows: 4 original lines plus 4 block rows give 8.
            Assert.Equal(8, _objDok._objPostavkeDT.Rows.Count)

            ' Saving writes the lines to SKUPAJDOB.
            Assert.True(DokumentiModul._Shrani_dokPaketno(_objDok))
            Dim _objDT As DataTable = Baza.Vrstice("SELECT ZAP_ST, OPIS FROM SKUPAJDOB WHERE STEVILKA='2024D90000001' ORDER BY ZAP_ST")
            Assert.Equal({"Pozor: krhko blago,", "ne prevračaj!", "Vijak M8x40", New String("a"c, 80), New String("b"c, 79), New String("x"c, 80), New String("x"c, 20), "Matica M8"}, Stolpec(_objDT, "OPIS"))
            ' The saved lines are numbered 1 to 8 in their new order.
            Assert.Equal({"1", "2", "3", "4", "5", "6", "7", "8"}, Stolpec(_objDT, "ZAP_ST"))
        Finally
            _objDok.Close()
            AppVars._MDIParent.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PreberiFileIzSQLServer_PrilogoZapiseNaDisk()
        ' A unique file name, so parallel or earlier runs cannot collide with it.
        Dim _sPot As String = Path.Combine(Path.GetTempPath(), "hotel_" & Guid.NewGuid.ToString("N") & ".pdf")
        ' The attachment is read by its file name and written to the given path.
        DokumentiModul._PreberiFileIzSQLServer(_sPot, "D:\Priloge\2024X00000001_hotel.pdf", False, "2024X00000001_hotel.pdf")
        ' The written file starts with a PDF header.
        Assert.StartsWith("%PDF-1.4", File.ReadAllText(_sPot))
        File.Delete(_sPot)

        ' For a name that is not stored, the message shows the name and no file is written.
        Assert.Equal("Datoteke ni.pdf ni v bazi!", Sporocilo(Sub() DokumentiModul._PreberiFileIzSQLServer(_sPot, "D:\Priloge\ni.pdf", False, "ni.pdf")))
        Assert.False(File.Exists(_sPot))
    End Sub

    <Fact>
    Public Sub CvsForm1_UvoziVrsticeCsvVPostavke()
        Dim _objDok As Dokumenti = OdpriFormo("X", "PROMET", "PROMET_STROSKI")
        Dim _sCsv As String = Path.Combine(Path.GetTempPath(), "stroski_" & Guid.NewGuid.ToString("N") & ".csv")
        ' The CSV has an unknown column (NEZNANO) and a blank line between its two data rows.
        File.WriteAllText(_sCsv, "DATUM;OPIS;KOLICINA;SIF_VALUTE;VREDNOST;NEZNANO" & vbCrLf & "2024-03-05;Gorivo Shell;1;EUR;62.5;x" & vbCrLf & vbCrLf & "2024-03-06;Parkirnina;2;EUR;6;y" & vbCrLf, System.Text.Encoding.UTF8)
        Try
            Assert.True(_objDok._OdpriDokument("2024X00000001"))
            ' "CVS" of the order opens the import for it.
            Gumb(_objDok, "CVS").PerformClick()
            ' Only one import window is open, and it belongs to this order.
            Dim _objUvoz As cvsForm1 = Application.OpenForms.OfType(Of cvsForm1).Single
            Assert.Same(_objDok, _objUvoz.frmDok)
            _objUvoz._objDatotekaTB.Text = _sCsv
            ' The private loader is invoked by reflection with the path already in the text box,
            ' instead of going through a file dialog.
            GetType(cvsForm1).GetMethod("_NaloziDatoteko", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_objUvoz, Nothing)
            ' Two rows are loaded: the blank line is skipped.
            Assert.Equal(2, CType(_objUvoz._objVrsticeDGV.DataSource, DataTable).Rows.Count)
            Assert.True(_objUvoz._objUvoziBtn.Enabled)
            _objUvoz._objUvoziBtn.PerformClick()
            ' Or evaluates both checks: after import the window is either disposed or hidden.
            Assert.True(_objUvoz.IsDisposed Or Not _objUvoz.Visible)

            Dim _objDT As DataTable = _objDok._objPostavkeDT
            ' The order's two existing lines come first, followed by the imported rows.
            Assert.Equal({"Cestnina Karavanke", "Nočitev Celovec", "Gorivo Shell", "Parkirnina"}, Stolpec(_objDT, "OPIS"))
            Assert.Equal({"1", "2", "3", "4"}, Stolpec(_objDT, "ZAP_ST"))
            Assert.Equal(62.5, CDbl(_objDT.Rows(2)("VREDNOST")))
            ' The CSV date is read as a date.
            Assert.Equal(#3/6/2024#, CDate(_objDT.Rows(3)("DATUM")))
            Assert.Equal("2024X00000001", _objDT.Rows(3)("STEVILKA"))
            ' The CSV has no CENA column, so the imported line's price is 0.
            Assert.Equal(0.0, CDbl(_objDT.Rows(3)("CENA")))
            ' All rows, imported ones included, are in the Unchanged state after the import.
            Assert.True(_objDT.Rows.Cast(Of DataRow).All(Function(r) r.RowState = DataRowState.Unchanged))
        Finally
            File.Delete(_sCsv)
            _objDok.Close()
        End Try
    End Sub
#End Region

End Class
