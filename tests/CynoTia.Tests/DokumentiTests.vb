Imports System.ComponentModel
Imports System.Globalization
Imports System.Linq
Imports System.Reflection

''' <summary>
''' The document editor (Dokumenti) against the SQL Server stand-in, with the two sample document
''' types of db/*.dokumenti.sql: the travel order (PROMET, letter X) and the delivery note (DOBAVNICA,
''' letter D). The posting year is 2024, the year of the sample documents, so new documents are
''' numbered in 2024 too.
''' </summary>
Public Class DokumentiTests
    Implements IDisposable

    Private ReadOnly _aSporocila As New List(Of String)
    Private ReadOnly _sLeto As String = AppVars._gsLetoKnjizenja
    Private ReadOnly _sZakleniDo As String = AppVars._gsZakleniObdDo
    Private ReadOnly _objGlavno As GlavnoOkno

    ''' <summary>
    ''' Each test has a shown main window of its own: one another class left behind may be hidden or
    ''' disabled, and then the buttons of the document forms would not click.
    ''' </summary>
    Public Sub New()
        Baza.Povezi()
        AppVars._gsLetoKnjizenja = "2024"
        AppVars._gsZakleniObdDo = ""
        _objGlavno = New GlavnoOkno(True)
        AppVars._gsUporabnik = "TEST"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            For Each _objOkno As Form In AppVars._MDIParent.MdiChildren
                _objOkno.Close()
                _objOkno.Dispose()
            Next
        Finally
            _objGlavno.Dispose()
            AppVars._gsLetoKnjizenja = _sLeto
            AppVars._gsZakleniObdDo = _sZakleniDo
        End Try
    End Sub

#Region "Pomoč"
    Private Shared Function Odpri(ByVal _sGlava As String) As Dokumenti
        If _sGlava = "PROMET" Then
            DokumentiModul._Nalozi_Dokument(0, "dodaja", "X", "Potni nalog", "PROMET", "PROMET_STROSKI")
        Else
            DokumentiModul._Nalozi_Dokument(0, "dodaja", "D", "Dobavnica", "DOBAVNICA", "SKUPAJDOB")
        End If
        Application.DoEvents()
        Return AppVars._MDIParent.MdiChildren.OfType(Of Dokumenti).Last()
    End Function

    ''' <summary>F3 in the number field: the list tab with the documents, in grid order.</summary>
    Private Shared Function Seznam(ByVal _objDok As Dokumenti) As List(Of String)
        _objDok._MojHiText_KeyDown(mDic._VrniHitext("STEVILKA1", _objDok), New KeyEventArgs(Keys.F3))
        Application.DoEvents()
        Return Stevilke(_objDok)
    End Function

    Private Shared Function Stevilke(ByVal _objDok As Dokumenti) As List(Of String)
        Return _objDok._objSeznamDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DataBoundItem("STEVILKA").ToString).ToList()
    End Function

    Private Shared Function Trenutni(ByVal _objDok As Dokumenti) As String
        Return CType(_objDok._objSeznamBindingSource.Current, DataRowView)("STEVILKA").ToString
    End Function

    ''' <summary>The list on the document _sStevilka, opened as with a double-click.</summary>
    Private Sub OdpriIzSeznama(ByVal _objDok As Dokumenti, ByVal _sStevilka As String)
        Seznam(_objDok)
        _objDok._objSeznamBindingSource.Position = Stevilke(_objDok).IndexOf(_sStevilka)
        Using Odgovarjaj()
            _objDok._objSeznamDGV_DoubleClick(_objDok._objSeznamDGV, EventArgs.Empty)
        End Using
        Application.DoEvents()
    End Sub

    ''' <summary>Line _nVrstica of the lines grid becomes the current one; -1 is the row for a new line.</summary>
    Private Shared Sub Vrstica(ByVal _objDok As Dokumenti, ByVal _nVrstica As Integer)
        Dim _objDGV As DataGridView = _objDok._objPostavkeDGV
        If _nVrstica < 0 Then _nVrstica = _objDGV.Rows.Count - 1
        _objDGV.CurrentCell = _objDGV.Rows(_nVrstica).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A mouse click on row _nVrstica of a grid (-1 is its last row), as Mono's grid takes it: its
    ''' mouse-down and mouse-up on the row's cell of column _sStolpec, or on its first shown cell.
    ''' </summary>
    Private Shared Sub Klik(ByVal _objDGV As DataGridView, ByVal _nVrstica As Integer, Optional ByVal _sStolpec As String = "")
        If _nVrstica < 0 Then _nVrstica = _objDGV.Rows.Count - 1
        Dim _nStolpec As Integer = _objDGV.Rows(_nVrstica).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible).ColumnIndex
        If _sStolpec <> "" Then _nStolpec = _objDGV.Columns(_sStolpec).Index
        Dim _objMesto As System.Drawing.Rectangle = _objDGV.GetCellDisplayRectangle(_nStolpec, _nVrstica, False)
        Dim _objMis As New MouseEventArgs(MouseButtons.Left, 1, _objMesto.X + 5, _objMesto.Y + 5, 0)
        For Each _sDogodek As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(_sDogodek, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_objDGV, New Object() {_objMis})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>The year box changed to _sLeto and left.</summary>
    Private Shared Sub LetoSeznama(ByVal _objDok As Dokumenti, ByVal _sLeto As String)
        _objDok._objLetoKnjTextBox.Text = _sLeto
        Zasebna(_objDok, "_objLetoKnjTextBox_Leave", _objDok._objLetoKnjTextBox, EventArgs.Empty)
    End Sub

    ''' <summary>A click on the list header of column _sStolpec.</summary>
    Private Shared Sub KlikGlave(ByVal _objDok As Dokumenti, ByVal _sStolpec As String)
        Dim _nStolpec As Integer = _objDok._objSeznamDGV.Columns(_sStolpec).Index
        Zasebna(_objDok, "_objSeznamDGV_ColumnHeaderMouseClick", _objDok._objSeznamDGV,
                New DataGridViewCellMouseEventArgs(_nStolpec, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
    End Sub

    ''' <summary>An event handler of the form that only the form's controls reach.</summary>
    Private Shared Sub Zasebna(ByVal _objDok As Dokumenti, ByVal _sIme As String, ByVal _objPosiljatelj As Object, ByVal _objArgumenti As EventArgs)
        GetType(Dokumenti).GetMethod(_sIme, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_objDok, New Object() {_objPosiljatelj, _objArgumenti})
        Application.DoEvents()
    End Sub

    Private Shared Function Gumb(ByVal _objForma As Form, ByVal _sNapis As String) As Button
        Return _objForma.Controls.Find("Button", True).Cast(Of Button).First(Function(b) Replace(b.Text, "&", "") = _sNapis)
    End Function

    ''' <summary>
    ''' Answers the dialogs of a job: the line form gets the next line of _aVrstice (field, value,
    ''' field, value ...), each field left as the user leaves it, and Potrdi, or Opusti when no line is
    ''' left; the text editor the next entry's text and Shrani; a message is noted and answered Yes or
    ''' OK; the print choice Prekini.
    ''' </summary>
    Private Function Odgovarjaj(ByVal ParamArray _aVrstice As Object()()) As Timer
        Dim _aCakajo As New Queue(Of Object())(_aVrstice)
        Return Dialogi.Odgovori(Function(f)
                                    If TypeOf f Is DokumentVrstica Then
                                        If _aCakajo.Count = 0 Then
                                            Gumb(f, "Opusti").PerformClick()
                                        Else
                                            Dim _aPolja() As Object = _aCakajo.Dequeue()
                                            For i As Integer = 0 To _aPolja.Length - 1 Step 2
                                                mDic._VAR(_aPolja(i), f, _aPolja(i + 1))
                                                CType(f, DokumentVrstica)._MojHiText_Validating(mDic._VrniHitext(_aPolja(i), f), New CancelEventArgs)
                                            Next
                                            Gumb(f, "Potrdi").PerformClick()
                                        End If
                                    ElseIf TypeOf f Is Vzdrzevanje Then
                                        mDic._VAR("BESEDILO", f, _aCakajo.Dequeue()(0))
                                        Gumb(f, "Shrani").PerformClick()
                                    ElseIf TypeOf f Is MojMsgBox Then
                                        Dim _objMsg As MojMsgBox = f
                                        _aSporocila.Add(_objMsg.RichTextBox1.Text)
                                        If _objMsg._YesButton.Visible Then _objMsg._YesButton.PerformClick() Else _objMsg._OKButton.PerformClick()
                                    ElseIf TypeOf f Is DokumentIzbTisk Then
                                        CType(f, DokumentIzbTisk)._objPrekini.PerformClick()
                                    End If
                                    Return False
                                End Function)
    End Function

    Private Shared Function Vrednost(ByVal _sSQL As String) As Object
        Dim _objDT As DataTable = Baza.Vrstice(_sSQL)
        If _objDT.Rows.Count = 0 Then Return Nothing
        Return _objDT.Rows(0)(0)
    End Function

    ''' <summary>Numbers as "0.##" text, so 7.40 and 7.4 compare equal.</summary>
    Private Shared Function Besedilo(ByVal _objVrstica As DataRow) As String
        Return String.Join("|", _objVrstica.ItemArray.Select(Function(v) If(IsNumeric(v) And Not TypeOf v Is String, CDec(v).ToString("0.##", CultureInfo.InvariantCulture), v.ToString)))
    End Function
#End Region

#Region "Posli"
    <Fact>
    Public Sub Promet_OdpreTipInPokazeNalogeLetaZVrsticamiIzbranega()
        Dim _objDok As Dokumenti = Odpri("PROMET")
        Assert.Equal("Potni nalog", _objDok.Text)
        Assert.Equal("NOV", mDic._VAR("STARNOV", _objDok))
        Assert.Equal("00-Uprava", mDic._VAR("OBRENOTAOP", _objDok))
        Assert.Equal("2024", _objDok._objLetoKnjTextBox.Text)

        Dim _aSeznam As List(Of String) = Seznam(_objDok)
        Assert.Equal(1, _objDok._TabControl.SelectedIndex)
        Assert.Contains("2024X00000001", _aSeznam)
        Assert.Contains("2024X10000001", _aSeznam)
        Assert.DoesNotContain("2024D00000001", _aSeznam)
        ' A travel order list is newest first, on the newest.
        Assert.Equal(_aSeznam.OrderByDescending(Function(s) s).ToList(), _aSeznam)
        Assert.Equal(_aSeznam(0), Trenutni(_objDok))
        Assert.Equal("Številka", _objDok._objSeznamDGV.Columns("STEVILKA").HeaderText)

        ' A click on a listed order shows its costs and the mark of its attachment.
        _objDok._objSeznamBindingSource.Position = _aSeznam.IndexOf("2024X00000001")
        Zasebna(_objDok, "_objSeznamDGV_CellClick", _objDok._objSeznamDGV, New DataGridViewCellEventArgs(0, _objDok._objSeznamBindingSource.Position))
        Assert.Equal(2, _objDok.ListView1.Items.Count)
        Assert.Equal("Opis", _objDok.ListView1.Columns(3).Text)
        Assert.Equal("Cestnina Karavanke", _objDok.ListView1.Items(0).SubItems(3).Text)
        Assert.Equal(Format(89, "#,##0.00"), _objDok.ListView1.Items(1).SubItems(7).Text)
        Assert.True(_objDok.PictureBox2.Visible)
        Assert.Equal("2024X00000001_hotel.pdf", _objDok.Label11.Text)
    End Sub

    <Fact>
    Public Sub Seznam_IsceInRazvrscaNaStrezniku_LetoOmejiSeznam()
        ' An order of a year of its own, which no other test writes.
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ) VALUES ('2019X00000001', 2019, 1, '', '2019-11-20', 'P01', 'Star nalog', 'R01')")
        Try
            Dim _objDok As Dokumenti = Odpri("PROMET")
            Seznam(_objDok)

            ' Typing in the list (a capital with Shift) searches on the sorted column (the number,
            ' newest first): the list starts there.
            For Each _cZnak As Char In "2024X00000002"
                Zasebna(_objDok, "_objSeznamDGV_KeyDown", _objDok._objSeznamDGV, New KeyEventArgs(CType(AscW(_cZnak), Keys) Or If(Char.IsLetter(_cZnak), Keys.Shift, Keys.None)))
            Next
            Assert.Equal("2024X00000002", _objDok.ToolStripTextBox1.Text)
            Assert.Equal("2024X00000002", Trenutni(_objDok))
            Assert.Contains(" and leto =2024 and (STEVILKA like '2024X00000002' or STEVILKA <= '2024X00000002') ORDER BY STEVILKA DESC, ZAPOBRE DESC", _objDok._sSqlSeznam)
            Assert.DoesNotContain("2024X10000001", Stevilke(_objDok))
            ' Back on the list tab, the whole list shows again without the search.
            Assert.Contains("2024X10000001", Seznam(_objDok))

            ' A header click sorts by that column in the database; a date then searches from that day.
            KlikGlave(_objDok, "DATUM")
            Assert.EndsWith(" and leto=2024 ORDER BY  DATUM ASC", _objDok._sSqlSeznam)
            Assert.Equal("Datum", _objDok.ToolStripLabel2.Text)
            Dim _aDatumi As List(Of Date) = _objDok._objSeznamDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDate(r.DataBoundItem("DATUM"))).ToList()
            Assert.Equal(_aDatumi.OrderBy(Function(d) d).ToList(), _aDatumi)
            _objDok.ToolStripTextBox1.Text = "2024-05-01"
            Application.DoEvents()
            Assert.Equal("2024X10000001", Trenutni(_objDok))
            Assert.Contains(" and DATUM >= '2024-05-01' ORDER BY DATUM ASC, ZAPOBRE ASC", _objDok._sSqlSeznam)

            ' The year box: empty lists every year, a year only that one.
            LetoSeznama(_objDok, "")
            Assert.Contains("2019X00000001", Stevilke(_objDok))
            Assert.Contains("2024X00000001", Stevilke(_objDok))
            Assert.DoesNotContain("leto", _objDok._sSqlSeznam)
            LetoSeznama(_objDok, "2019")
            Assert.Equal({"2019X00000001"}, Stevilke(_objDok).ToArray())
        Finally
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2019X00000001'")
        End Try
    End Sub

    <Fact>
    Public Sub Promet_NovNalogZDvemaVrsticamaSeShraniZNaslednjoStevilkoInJeVSeznamu()
        Dim _nZadnji As Integer = CInt(Vrednost("SELECT MAX(ZAPOBRE) FROM PROMET WHERE LETO=2024 AND SUBSTRING(STEVILKA,5,3)='X00'"))
        Dim _sStevilka As String = "2024X00" & Format(_nZadnji + 1, "000000")
        Dim _objDok As Dokumenti = Odpri("PROMET")
        mDic._VAR("POTNIK", _objDok, "P03")
        mDic._VAR("NALOGA", _objDok, "Obisk sejma")
        mDic._VAR("KRAJ", _objDok, "R04")
        mDic._VAR("DATUM", _objDok, #6/3/2024#)

        Using Odgovarjaj({"DATUM", #6/4/2024#, "STROSEK", "      2", "OPIS", "Cestnina", "KOLICINA", 2, "CENA", 3.5},
                         {"DATUM", #6/4/2024#, "STROSEK", "      4", "OPIS", "Hotel Gradec", "KOLICINA", 1, "CENA", 95})
            Vrstica(_objDok, -1)
            _objDok._objBTNUredi.PerformClick()
        End Using
        Assert.Equal(2, _objDok._objPostavkeDT.Rows.Count)
        Assert.Equal(Format(102, "#,##0.00"), _objDok._objSumeLV.Items(0).Text)

        Using Odgovarjaj()
            Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
        End Using

        Dim _objGlava As DataTable = Baza.Vrstice("SELECT LETO, ZAPOBRE, UPORABNIK, POTNIK, NALOGA, KRAJ, DATUM FROM PROMET WHERE STEVILKA='" & _sStevilka & "'")
        Assert.Equal(1, _objGlava.Rows.Count)
        Assert.Equal("2024|" & (_nZadnji + 1) & "||P03|Obisk sejma|R04", String.Join("|", _objGlava.Rows(0).ItemArray.Take(6)))
        Assert.Equal(#6/3/2024#, CDate(_objGlava.Rows(0)("DATUM")))
        ' Issued today.
        Assert.Equal(Today, CDate(Vrednost("SELECT DANES FROM PROMET WHERE STEVILKA='" & _sStevilka & "'")))
        Assert.Equal({"1|      2|Cestnina|2|3.5|7", "2|      4|Hotel Gradec|1|95|95"},
                     Baza.Vrstice("SELECT ZAP_ST, STROSEK, OPIS, KOLICINA, CENA, VREDNOST FROM PROMET_STROSKI WHERE STEVILKA='" & _sStevilka & "' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())

        ' The form is ready for the next order, and the saved one is in the list.
        Assert.Equal("NOV", mDic._VAR("STARNOV", _objDok))
        Assert.Equal(0, _objDok._objPostavkeDT.Rows.Count)
        Assert.Contains(_sStevilka, Seznam(_objDok))
    End Sub

    <Fact>
    Public Sub Promet_OdprtNalogSSpremenjenoVrsticoSeShraniInSprosti()
        Dim _objDok As Dokumenti = Odpri("PROMET")
        OdpriIzSeznama(_objDok, "2024X00000002")
        Assert.Equal(0, _objDok._TabControl.SelectedIndex)
        Assert.Equal("STAR", mDic._VAR("STARNOV", _objDok))
        Assert.Equal("2024X00000002", mDic._VAR("STEVILKA1", _objDok))
        Assert.Equal("P02", mDic._VAR("POTNIK", _objDok))
        Assert.Equal("Maja Kovač", mDic._VrniHitext("POTNIK", _objDok)._OpisSifre)
        Assert.Equal(1, _objDok._objPostavkeDT.Rows.Count)
        Assert.Equal("TEST", Vrednost("SELECT UPORABNIK FROM PROMET WHERE STEVILKA='2024X00000002'"))

        mDic._VAR("NALOGA", _objDok, "Servis in meritve")
        Using Odgovarjaj({"KOLICINA", 3})
            Vrstica(_objDok, 0)
            _objDok._objBTNUredi.PerformClick()
        End Using
        Assert.Equal(9D, CDec(_objDok._objPostavkeDT.Rows(0)("VREDNOST")))
        Using Odgovarjaj()
            Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
        End Using

        Assert.Equal("Servis in meritve||2", Besedilo(Baza.Vrstice("SELECT NALOGA, UPORABNIK, ZAPOBRE FROM PROMET WHERE STEVILKA='2024X00000002'").Rows(0)))
        Assert.Equal("1|3|9", Besedilo(Baza.Vrstice("SELECT COUNT(*), MAX(KOLICINA), MAX(VREDNOST) FROM PROMET_STROSKI WHERE STEVILKA='2024X00000002'").Rows(0)))
    End Sub

    <Fact>
    Public Sub Promet_PoShranjevanjuZnovaOdprtNalogKazeSvojeVrstice()
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ) VALUES ('2024X80000001', 2024, 1, '', '2024-06-10', 'P01', 'Ponovno odprt', 'R01')")
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, DATUM, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2024X80000001', 1, '2024-06-10', '      2', 'Parkirnina', 1, 5, 'EUR', 5)")
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, DATUM, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2024X80000001', 2, '2024-06-10', '      4', 'Hotel', 1, 80, 'EUR', 80)")
        Try
            Dim _objDok As Dokumenti = Odpri("PROMET")
            OdpriIzSeznama(_objDok, "2024X80000001")
            ' One mouse click on the row for a new line, in its description, then the save: the lines are
            ' saved.
            Klik(_objDok._objPostavkeDGV, -1, "OPIS")
            Using Odgovarjaj()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            Assert.Equal({"1|Parkirnina", "2|Hotel"}, Baza.Vrstice("SELECT ZAP_ST, OPIS FROM PROMET_STROSKI WHERE STEVILKA='2024X80000001' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())

            ' Opened again, a click on the row for a new line and back on the first line, then the save;
            ' the order is opened again.
            OdpriIzSeznama(_objDok, "2024X80000001")
            Vrstica(_objDok, -1)
            Vrstica(_objDok, 0)
            Using Odgovarjaj()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            OdpriIzSeznama(_objDok, "2024X80000001")

            ' Its two lines and the row for a new line; the last line is edited, not added to.
            Assert.Equal({"Parkirnina", "Hotel", ""}, _objDok._objPostavkeDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("OPIS").FormattedValue.ToString))
            Using Odgovarjaj({"KOLICINA", 2})
                Vrstica(_objDok, 1)
                _objDok._objBTNUredi.PerformClick()
            End Using
            Assert.Equal({"5", "160"}, _objDok._objPostavkeDT.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("VREDNOST")).ToString("0.##", CultureInfo.InvariantCulture)))
        Finally
            Izvedi("DELETE FROM PROMET_STROSKI WHERE STEVILKA='2024X80000001'")
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2024X80000001'")
        End Try
    End Sub

    <Fact>
    Public Sub Promet_OdprtemuNaloguSeVrsticeDodajo_NaslednjaOpusti()
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ) VALUES ('2024X80000002', 2024, 2, '', '2024-06-11', 'P01', 'Dodane vrstice', 'R01')")
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, DATUM, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2024X80000002', 1, '2024-06-11', '      2', 'Parkirnina', 1, 5, 'EUR', 5)")
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, DATUM, STROSEK, OPIS, KOLICINA, CENA, SIF_VALUTE, VREDNOST) VALUES ('2024X80000002', 2, '2024-06-11', '      2', 'Garaza', 1, 7, 'EUR', 7)")
        Try
            Dim _objDok As Dokumenti = Odpri("PROMET")
            OdpriIzSeznama(_objDok, "2024X80000002")
            ' A line is added on the row for a new line, clicked with the mouse, and the next line form
            ' left with Opusti; then once more on that row made current as by the keyboard.
            Klik(_objDok._objPostavkeDGV, -1)
            Using Odgovarjaj({"STROSEK", "      4", "OPIS", "Hotel", "KOLICINA", 1, "CENA", 80})
                _objDok._objBTNUredi.PerformClick()
            End Using
            Vrstica(_objDok, -1)
            Using Odgovarjaj({"STROSEK", "      4", "OPIS", "Cestnina", "KOLICINA", 1, "CENA", 80})
                _objDok._objBTNUredi.PerformClick()
            End Using
            Assert.Equal({"Parkirnina", "Garaza", "Hotel", "Cestnina"}, _objDok._objPostavkeDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("OPIS").FormattedValue.ToString))
            Vrstica(_objDok, -1)
            Using Odgovarjaj()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            Assert.Equal({"Parkirnina", "Garaza", "Hotel", "Cestnina"}, Baza.Vrstice("SELECT OPIS FROM PROMET_STROSKI WHERE STEVILKA='2024X80000002' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        Finally
            Izvedi("DELETE FROM PROMET_STROSKI WHERE STEVILKA='2024X80000002'")
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2024X80000002'")
        End Try
    End Sub

    <Fact>
    Public Sub Promet_NalogOdprtZaDrugimKazeSvojeAkontacije()
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, POTNIK, NALOGA, KRAJ) VALUES ('2024X80000003', 2024, 3, '', '2024-06-12', 'P02', 'Z akontacijami', 'R01')")
        Izvedi("INSERT INTO PLACILA (ZAP, STEVILKA, POTNIK, DATUM, ZNESEK, VALUTA, OPIS) VALUES (8001, '2024X80000003', 'P02', '2024-06-12', 200, 'EUR', 'Gotovina')")
        Izvedi("INSERT INTO PLACILA (ZAP, STEVILKA, POTNIK, DATUM, ZNESEK, VALUTA, OPIS) VALUES (8002, '2024X80000003', 'P02', '2024-06-12', 50, 'CHF', 'Gotovina CHF')")
        Try
            ' Plačila shows the advances of an order with one, its last row is clicked; then the other order
            ' is opened.
            Dim _objDok As Dokumenti = Odpri("PROMET")
            OdpriIzSeznama(_objDok, "2024X00000001")
            _objDok._objBtnPlac.PerformClick()
            Klik(_objDok._objAkontacDGV, -1)
            OdpriIzSeznama(_objDok, "2024X80000003")
            Assert.Equal({"Gotovina", "Gotovina CHF"}, _objDok._objAkontacDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("OPIS").FormattedValue.ToString))
        Finally
            Izvedi("DELETE FROM PLACILA WHERE STEVILKA='2024X80000003'")
            Izvedi("DELETE FROM PROMET WHERE STEVILKA='2024X80000003'")
        End Try
    End Sub

    <Fact>
    Public Sub Dobavnica_IzbrisanaVrsticaSeShrani_BrisiVseInObnovi()
        ' A delivery note of its own, as the sample 2024D00000001 is: the layout tests print that one.
        Izvedi("INSERT INTO DOBAVNICA (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, STRANKA, NASLOV, OPOMBA, Picture1Path) VALUES ('2024D70000001', 2024, 1, '', '2024-05-06', 'Gradnje Kos d.o.o.', N'Celovška 10, Ljubljana', N'Dostava na gradbišče', '')")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D70000001', 1, 'VIJAK-M8', 'Vijak M8x40', 'KOS', 200, 0.12, 24)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D70000001', 2, 'MATICA-M8', 'Matica M8', 'KOS', 200, 0.05, 10)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D70000001', 3, '', 'Dostava do 10. ure', '', 0, 0, 0)")
        Try
            Dim _objDok As Dokumenti = Odpri("DOBAVNICA")
            OdpriIzSeznama(_objDok, "2024D70000001")
            Assert.Equal(3, _objDok._objPostavkeDT.Rows.Count)
            Assert.Equal(Format(34, "#,##0.00"), _objDok._objSumeLV.Items(0).Text)

            ' Delete all, then restore: the lines come back as saved.
            Using Odgovarjaj()
                _objDok._objBTBrisiVse.PerformClick()
                Assert.Equal(0, _objDok._objPostavkeDT.Rows.Count)
                _objDok._objBTNObnovi.PerformClick()
            End Using
            Assert.Equal(3, _objDok._objPostavkeDT.Rows.Count)

            Using Odgovarjaj()
                Vrstica(_objDok, 1)
                _objDok._objBTNBrisi.PerformClick()
            End Using
            Assert.Equal(2, _objDok._objPostavkeDT.Rows.Count)
            Assert.Equal(Format(24, "#,##0.00"), _objDok._objSumeLV.Items(0).Text)
            Using Odgovarjaj()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using

            Assert.Equal({"1|VIJAK-M8", "2|"}, Baza.Vrstice("SELECT ZAP_ST, SIFRABLAGA FROM SKUPAJDOB WHERE STEVILKA='2024D70000001' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())
        Finally
            Izvedi("DELETE FROM SKUPAJDOB WHERE STEVILKA='2024D70000001'")
            Izvedi("DELETE FROM DOBAVNICA WHERE STEVILKA='2024D70000001'")
        End Try
    End Sub

    <Fact>
    Public Sub Postavke_NavigatorObMreziPremikaPoVrsticah()
        Dim _objDok As Dokumenti = Odpri("DOBAVNICA")
        OdpriIzSeznama(_objDok, "2024D00000001")
        Assert.True(_objDok._objPostavkeBindingNav.Visible)
        _objDok.BindingNavigatorMoveNextItem1.PerformClick()
        Assert.Equal(1, _objDok._objPostavkeBindingSource.Position)
    End Sub

    ''' <summary>
    ''' Briši deletes a saved travel order, once confirmed, with its lines, crossings, work orders and
    ''' advances, and the form is on a new document; on that new document, never saved, it does nothing.
    ''' </summary>
    <Fact>
    Public Sub Brisi_DokumentZVrsticamiIzBazeInFormaNaNovem()
        Dim _aTabele() As String = {"PROMET", "PROMET_STROSKI", "PREHODI", "DELOVNI", "PLACILA"}
        Izvedi("INSERT INTO PROMET (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, NALOGA) VALUES ('2024X70000003', 2024, 3, '', '2024-05-08', 'Test brisanja')")
        Izvedi("INSERT INTO PROMET_STROSKI (STEVILKA, ZAP_ST, OPIS, KOLICINA, CENA, VREDNOST) VALUES ('2024X70000003', 1, 'Parkirnina', 1, 3, 3)")
        Izvedi("INSERT INTO PREHODI (ZAP, STEVILKA, DATUM, DRZAVA) VALUES (70, '2024X70000003', '2024-05-08 08:00', 'AT')")
        Izvedi("INSERT INTO DELOVNI (ZAP, STEVILKA) VALUES (70, '2024X70000003')")
        Izvedi("INSERT INTO PLACILA (ZAP, STEVILKA, POTNIK, DATUM, ZNESEK, VALUTA, OPIS) VALUES (7001, '2024X70000003', 'P01', '2024-05-08', 100, 'EUR', 'Gotovina')")
        Try
            Dim _objDok As Dokumenti = Odpri("PROMET")
            OdpriIzSeznama(_objDok, "2024X70000003")
            Using Odgovarjaj()
                Gumb(_objDok, "Briši").PerformClick()
            End Using
            Assert.Equal("ALI RES ŽELIŠ IZBRISATI DOKUMENT 2024X70000003?", _aSporocila.Last())
            For Each _sTabela As String In _aTabele
                Assert.Equal(0, Baza.Vrstice("SELECT * FROM " & _sTabela & " WHERE STEVILKA='2024X70000003'").Rows.Count)
            Next
            Assert.Equal("NOV|", mDic._VAR("STARNOV", _objDok) & "|" & mDic._VAR("NALOGA", _objDok))
            Assert.Equal(0, _objDok._objPostavkeDT.Rows.Count)

            _aSporocila.Clear()
            mDic._VAR("NALOGA", _objDok, "Nov nalog")
            Using Odgovarjaj()
                Gumb(_objDok, "Briši").PerformClick()
            End Using
            Assert.Empty(_aSporocila)
            Assert.Equal("Nov nalog", mDic._VAR("NALOGA", _objDok))
        Finally
            For Each _sTabela As String In _aTabele
                Izvedi("DELETE FROM " & _sTabela & " WHERE STEVILKA='2024X70000003'")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Zaklep_OdprtDokumentJeZaklenjenDoPrekinitve_TujegaNeOdpre()
        Dim _objDok As Dokumenti = Odpri("PROMET")
        OdpriIzSeznama(_objDok, "2024X10000001")
        Assert.Equal("TEST", Vrednost("SELECT UPORABNIK FROM PROMET WHERE STEVILKA='2024X10000001'"))
        Gumb(_objDok, "Prekini").PerformClick()
        Assert.True(_objDok.IsDisposed)
        Assert.Equal("", Vrednost("SELECT UPORABNIK FROM PROMET WHERE STEVILKA='2024X10000001'"))

        Dim _sUporabnik As String = Vrednost("SELECT UPORABNIK FROM DOBAVNICA WHERE STEVILKA='2024D00000002'").ToString
        Izvedi("UPDATE DOBAVNICA SET UPORABNIK='DRUGI' WHERE STEVILKA='2024D00000002'")
        Try
            Dim _objDob As Dokumenti = Odpri("DOBAVNICA")
            OdpriIzSeznama(_objDob, "2024D00000002")
            Assert.Contains("Dokument 2024D00000002 ima odprt uporabnik DRUGI!", _aSporocila)
            Assert.Equal("NOV", mDic._VAR("STARNOV", _objDob))
            _objDob.Close()
            Assert.Equal("DRUGI", Vrednost("SELECT UPORABNIK FROM DOBAVNICA WHERE STEVILKA='2024D00000002'"))
        Finally
            ' The other user's lock goes, so the sample note opens again for the other tests.
            Izvedi("UPDATE DOBAVNICA SET UPORABNIK='" & _sUporabnik & "' WHERE STEVILKA='2024D00000002'")
        End Try
    End Sub
#End Region

#Region "Pravila"
    ''' <summary>
    ''' _sObstojece: documents the test writes first (number, comma, number ...), of a year no other
    ''' test writes, so the case holds whatever the other tests saved: the last of unit 10, and a higher
    ''' one of unit 00 in the same year, as the sample year 2024 has them.
    ''' </summary>
    <Theory>
    <InlineData("PROMET", "2024", "X", "60", "", "2024X60000001")>
    <InlineData("PROMET", "2020", "X", "10", "2020X10000001,2020X00000005", "2020X10000002")>
    Public Sub Stevilka_NovegaJeNaslednjaVLetuOznakiInEnoti(ByVal _sGlava As String, ByVal _sLeto As String, ByVal _sOznaka As String, ByVal _sEnota As String, ByVal _sObstojece As String, ByVal _sPricakovana As String)
        Dim _aObstojece() As String = _sObstojece.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        For Each _sStevilka As String In _aObstojece
            Izvedi("INSERT INTO " & _sGlava & " (STEVILKA, LETO, ZAPOBRE, UPORABNIK) VALUES ('" & _sStevilka & "', " & _sLeto & ", " & CInt(Right(_sStevilka, 6)) & ", '')")
        Next
        Try
            Dim _nZapobre As Integer
            Assert.Equal(_sPricakovana, DokumentiModul._VrniNovoStevilko(_sGlava, _sLeto, _sOznaka, _sEnota, _nZapobre))
            Assert.Equal(CInt(Right(_sPricakovana, 6)), _nZapobre)
        Finally
            For Each _sStevilka As String In _aObstojece
                Izvedi("DELETE FROM " & _sGlava & " WHERE STEVILKA='" & _sStevilka & "'")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Shrani_VrsticaBrezVsebineNiPostavka()
        Izvedi("INSERT INTO DOBAVNICA (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, STRANKA) VALUES ('2024D70000002', 2024, 2, '', '2024-05-07', 'Test prazne')")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('2024D70000002', 1, 'VIJAK-M8', 'Vijak M8x40', 'KOS', 10, 0.12, 1.2)")
        Try
            Dim _objDok As Dokumenti = Odpri("DOBAVNICA")
            OdpriIzSeznama(_objDok, "2024D70000002")
            ' The row that Mono's grid puts into the table when its row for a new line becomes current.
            _objDok._objPostavkeDT.Rows.Add()
            Assert.True(DokumentiModul._Shrani_dokPaketno(_objDok))
            Assert.Equal({"1|VIJAK-M8"}, Baza.Vrstice("SELECT ZAP_ST, SIFRABLAGA FROM SKUPAJDOB WHERE STEVILKA='2024D70000002'").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())
        Finally
            Izvedi("DELETE FROM SKUPAJDOB WHERE STEVILKA='2024D70000002'")
            Izvedi("DELETE FROM DOBAVNICA WHERE STEVILKA='2024D70000002'")
        End Try
    End Sub

    ''' <summary>A delivery note _sStevilka of its own with two goods lines, opened from the list.</summary>
    Private Function DobavnicaZDvemaVrsticama(ByVal _sStevilka As String) As Dokumenti
        Izvedi("INSERT INTO DOBAVNICA (STEVILKA, LETO, ZAPOBRE, UPORABNIK, DATUM, STRANKA) VALUES ('" & _sStevilka & "', 2024, " & CInt(Right(_sStevilka, 6)) & ", '', '2024-05-08', 'Test vrstic')")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('" & _sStevilka & "', 1, 'VIJAK-M8', 'Vijak M8x40', 'KOS', 10, 0.12, 1.2)")
        Izvedi("INSERT INTO SKUPAJDOB (STEVILKA, ZAP_ST, SIFRABLAGA, OPIS, ME, KOLICINA, CENA, VREDNOST) VALUES ('" & _sStevilka & "', 2, 'MATICA-M8', 'Matica M8', 'KOS', 10, 0.05, 0.5)")
        Dim _objDok As Dokumenti = Odpri("DOBAVNICA")
        OdpriIzSeznama(_objDok, _sStevilka)
        Return _objDok
    End Function

    ''' <summary>
    ''' The delivery note of DobavnicaZDvemaVrsticama; then a click on the row for a new line and one on
    ''' the first line.
    ''' </summary>
    Private Function KlikNaVrsticoZaNovoInNaPrvo(ByVal _sStevilka As String) As Dokumenti
        Dim _objDok As Dokumenti = DobavnicaZDvemaVrsticama(_sStevilka)
        Klik(_objDok._objPostavkeDGV, -1)
        Klik(_objDok._objPostavkeDGV, 0)
        Return _objDok
    End Function

    ''' <summary>
    ''' A click on the row for a new line, then on a line, then a change through the line form: Shrani
    ''' saves the lines confirmed, no empty ones.
    ''' </summary>
    <Fact>
    Public Sub Dobavnica_KlikNaVrsticoZaNovoInNaVrsticoShraniLePotrjeneVrstice()
        Try
            Dim _objDok As Dokumenti = KlikNaVrsticoZaNovoInNaPrvo("2024D70000003")
            Using Odgovarjaj({"KOLICINA", 20})
                _objDok._objBTNUredi.PerformClick()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            Assert.Equal({"1|VIJAK-M8|20", "2|MATICA-M8|10"}, Baza.Vrstice("SELECT ZAP_ST, SIFRABLAGA, KOLICINA FROM SKUPAJDOB WHERE STEVILKA='2024D70000003' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())
        Finally
            Izvedi("DELETE FROM SKUPAJDOB WHERE STEVILKA='2024D70000003'")
            Izvedi("DELETE FROM DOBAVNICA WHERE STEVILKA='2024D70000003'")
        End Try
    End Sub

    ''' <summary>
    ''' A click on the row for a new line, then on a line, then F7 text: the editor keeps no line the
    ''' grid has begun, and the save has only the confirmed lines.
    ''' </summary>
    <Fact>
    Public Sub Dobavnica_UrejevalnikPoKlikuNaVrsticoZaNovoNeShraniPraznihVrstic()
        Try
            Dim _objDok As Dokumenti = KlikNaVrsticoZaNovoInNaPrvo("2024D70000004")
            Using Odgovarjaj({"Dostava do 10. ure"})
                Zasebna(_objDok, "_objPostavkeDGV_KeyDown", _objDok._objPostavkeDGV, New KeyEventArgs(Keys.F7))
            End Using
            ' Saved as Shrani+Tiskaj saves: the editor ends with Hide, after which Mono leaves the main
            ' window disabled (the start re-enables it, as it shows the main window modal).
            Assert.True(DokumentiModul._Shrani_dokPaketno(_objDok))
            Assert.Equal({"1|VIJAK-M8|Vijak M8x40", "2||Dostava do 10. ure", "3|MATICA-M8|Matica M8"}, Baza.Vrstice("SELECT ZAP_ST, SIFRABLAGA, OPIS FROM SKUPAJDOB WHERE STEVILKA='2024D70000004' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())
        Finally
            Izvedi("DELETE FROM SKUPAJDOB WHERE STEVILKA='2024D70000004'")
            Izvedi("DELETE FROM DOBAVNICA WHERE STEVILKA='2024D70000004'")
        End Try
    End Sub

    ''' <summary>
    ''' Line Briši of a delivery note's last line, clicked, then Shrani: the note is saved with the line
    ''' above, and the note opened next shows its own lines.
    ''' </summary>
    <Fact>
    Public Sub Dobavnica_BrisanaZadnjaVrsticaSeShrani_NaslednjiDokumentKazeSvojeVrstice()
        Try
            Dim _objDok As Dokumenti = DobavnicaZDvemaVrsticama("2024D70000005")
            Klik(_objDok._objPostavkeDGV, 1)
            Using Odgovarjaj()
                _objDok._objBTNBrisi.PerformClick()
                Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
            End Using
            Assert.Equal({"1|VIJAK-M8"}, Baza.Vrstice("SELECT ZAP_ST, SIFRABLAGA FROM SKUPAJDOB WHERE STEVILKA='2024D70000005'").Rows.Cast(Of DataRow).Select(AddressOf Besedilo).ToArray())
            OdpriIzSeznama(_objDok, "2024D00000001")
            Assert.Equal(Baza.Vrstice("SELECT SIFRABLAGA FROM SKUPAJDOB WHERE STEVILKA='2024D00000001' ORDER BY ZAP_ST").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString),
                         _objDok._objPostavkeDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("SIFRABLAGA").FormattedValue.ToString))
        Finally
            Izvedi("DELETE FROM SKUPAJDOB WHERE STEVILKA='2024D70000005'")
            Izvedi("DELETE FROM DOBAVNICA WHERE STEVILKA='2024D70000005'")
        End Try
    End Sub

    ''' <summary>F7 on a travel order, whose dictionary gives the text editor no field: the editor's refusal, and the main window stays.</summary>
    <Fact>
    Public Sub Promet_F7BrezPoljaUrejevalnikaJeZavrnjen()
        Dim _objDok As Dokumenti = Odpri("PROMET")
        OdpriIzSeznama(_objDok, "2024X00000001")
        Using Odgovarjaj()
            Zasebna(_objDok, "_objPostavkeDGV_KeyDown", _objDok._objPostavkeDGV, New KeyEventArgs(Keys.F7))
        End Using
        Assert.Equal({"Na tem dokumentu ni možno uporabljati Editor Texta!"}, _aSporocila)
        Assert.True(AppVars._MDIParent.Visible)
        Assert.Equal(2, _objDok._objPostavkeDT.Rows.Count)
    End Sub

    <Fact>
    Public Sub KontrolaPolj_ObveznoPoljeInNapacenDatumUstavitaShranjevanje()
        Dim _objDok As Dokumenti = Odpri("PROMET")
        Dim _nNalogov As Integer = CInt(Vrednost("SELECT COUNT(*) FROM PROMET"))
        Using Odgovarjaj()
            Assert.Equal(mDic._VrniHitext("POTNIK", _objDok)._Index, DokumentiModul._KontrolaPoljNaFdok(_objDok))
            Gumb(_objDok, "Shrani+Tiskaj").PerformClick()
        End Using
        Assert.Equal({"Polje Potnik mora biti izpolnjeno!", "Polje Potnik mora biti izpolnjeno!"}, _aSporocila.ToArray())
        Assert.Equal(_nNalogov, CInt(Vrednost("SELECT COUNT(*) FROM PROMET")))

        mDic._VAR("POTNIK", _objDok, "P01")
        mDic._VAR("NALOGA", _objDok, "Sestanek")
        mDic._VAR("KRAJ", _objDok, "Koper")
        mDic._VAR("ODPOTUJE", _objDok, "32.13.2024")
        Using Odgovarjaj()
            Assert.Equal(mDic._VrniHitext("ODPOTUJE", _objDok)._Index, DokumentiModul._KontrolaPoljNaFdok(_objDok))
        End Using
        Assert.Equal("V polju Odpotuje dne ni pravilnega datuma!", _aSporocila.Last())
        mDic._VAR("ODPOTUJE", _objDok, "")
        Assert.Equal(0, DokumentiModul._KontrolaPoljNaFdok(_objDok))
    End Sub

    <Fact>
    Public Sub Vrstica_ArtikelPrineseNazivInCeno_SPakiranjemKolicino()
        Dim _objDok As Dokumenti = Odpri("DOBAVNICA")
        Using Odgovarjaj()
            ' Alt+P turns packaging on for the lines.
            GetType(Dokumenti).GetMethod("Dokumenti_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_objDok, New Object() {_objDok, New KeyEventArgs(Keys.Alt Or Keys.P)})
        End Using
        Assert.Equal("Uporaba pakiranja je aktivirana!", _aSporocila.Last())
        Using Odgovarjaj({"SIFRABLAGA", "LEPILO-D3"}, {"SIFRABLAGA", "VIJAK-M8", "CENA", 0.1})
            Vrstica(_objDok, -1)
            _objDok._objBTNUredi.PerformClick()
        End Using
        Assert.Equal({"LEPILO-D3|Lepilo za les D3, 1 kg|KOS|12|7.5|90", "VIJAK-M8|Vijak M8x40|KOS|100|0.1|10"},
                     _objDok._objPostavkeDT.Rows.Cast(Of DataRow).Select(Function(r) Besedilo(r) _
                         ).Select(Function(s) String.Join("|", s.Split("|"c).Skip(2).Take(6))).ToArray())
    End Sub
#End Region

End Class
