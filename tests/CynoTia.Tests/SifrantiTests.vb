Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

''' <summary>
''' The code lists against the SQL Server stand-in: a field with a lookup (HiText and SifrantF3All), the
''' lookup behind MojInputBox, the maintenance of a code list (SifrantF4 through mDic._Sifget), and the
''' rules they rest on: a field's value turned into SQL, codes padded for the search, SQL built from
''' the dictionary and a filter form, and the seek in a sorted list.
''' </summary>
Public Class SifrantiTests
    Inherits OknaTest

#Region "Pomočniki"

    ''' <summary>The values of column _sStolpec in the order the list shows them.</summary>
    Private Shared Function Seznam(ByVal _objBS As BindingSource, ByVal _sStolpec As String) As String
        Return String.Join("|", Enumerable.Range(0, _objBS.Count).Select(Function(i) _objBS(i)(_sStolpec).ToString))
    End Function

    ''' <summary>A message box no step expects ends the test with its text.</summary>
    Private Shared Function Nepricakovano(ByVal f As Form) As Boolean
        If TypeOf f Is MojMsgBox Then Throw New InvalidOperationException("Message: " & CType(f, MojMsgBox).RichTextBox1.Text)
        Return False
    End Function

#End Region

#Region "Opravila"

    ''' <summary>
    ''' F3 in a field with a code list opens the lookup on it; a click on a column header sorts it, the
    ''' text typed in the search box finds the row, and Enter puts its code in the field and its name in
    ''' the description, which the form's rule copies on leaving the field.
    ''' </summary>
    <Fact>
    Public Sub HiText_F3PoisceInIzbereSifroBlaga()
        Dim _sSifrant As String = Nothing
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("Doloci_sifro_gumbu_HB_GP")
            Dim _objPolje As HiText = mDic._VrniHitext("SIFRABLAGA", _objForma)
            Using Odgovori(Function(f)
                               Dim _objF3 As SifrantF3All = TryCast(f, SifrantF3All)
                               If _objF3 Is Nothing Then Return Nepricakovano(f)
                               _sSifrant = _objF3.Text & "|" & _objF3.BindingSource1.Count
                               Sprozi(_objF3._objDGV1, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(_objF3._objDGV1.Columns("NAZIV").Index, -1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                               _objF3.ToolStripTextBox1.Text = "plo"
                               Tipka(_objF3.ToolStripTextBox1.TextBox, Keys.Enter)
                               Return True
                           End Function)
                Tipka(_objPolje._uTextBox, Keys.F3)
            End Using
            ' The field takes the focus back once the dialog is gone.
            Application.DoEvents()
            Assert.Equal("Blago|4", _sSifrant)
            Assert.Equal("PLOSCA-18|Plošča iverna 18 mm|M2", mDic._VAR("SIFRABLAGA", _objForma) & "|" & _objPolje._OpisSifre & "|" & _objPolje._objSifDT.Rows(0)("ME"))
            Assert.False(Vnesi(_objForma, "SIFRABLAGA", "PLOSCA-18"))
            Assert.Equal("Plošča iverna 18 mm", mDic._VAR("NAZIV", _objForma))
        End Using
    End Sub

    ''' <summary>
    ''' The menu's choice of an accounting unit: the button of MojInputBox lists the units by code,
    ''' the typed "6" finds 60, Enter brings its code into the box and OK returns it.
    ''' </summary>
    <Fact>
    Public Sub MojInputBox_SifrantObracunskihEnotIzpiseIsceInIzbere()
        Dim _nKorak As Integer = 0
        Dim _sSeznam As String = Nothing, _sNajdeno As String = Nothing, _sVPolju As String = Nothing
        Using Odgovori(Function(f)
                           Dim _objF3 As SifrantF3All = TryCast(f, SifrantF3All)
                           Select Case True
                               Case TypeOf f Is MojInputBox And _nKorak = 0
                                   _nKorak = 1
                                   f.BeginInvoke(Sub() CType(f, MojInputBox)._objButtonSifrant.PerformClick())
                               Case _objF3 IsNot Nothing And _nKorak = 1
                                   _nKorak = 2
                                   _sSeznam = _objF3.Text & "|" & _objF3.ToolStripLabel2.Text & "|" & Seznam(_objF3.BindingSource1, "SIFRA")
                                   _objF3.ToolStripTextBox1.Text = "6"
                                   _sNajdeno = _objF3._sVrniVrednost("NAZIV")
                                   Tipka(_objF3.ToolStripTextBox1.TextBox, Keys.Enter)
                               Case TypeOf f Is MojInputBox And _nKorak = 2
                                   _nKorak = 3
                                   _sVPolju = CType(f, MojInputBox)._objTextBox.Text
                                   CType(f, MojInputBox)._OKButton.PerformClick()
                               Case Else
                                   Return Nepricakovano(f)
                           End Select
                           Return True
                       End Function)
            Assert.Equal("60", mDic._MojInputBox("Obračunska enota:", "Šifrant", "", "OBRENOTA", "SIFRA"))
        End Using
        Assert.Equal("Obračunske enote|Šifra|00|10|60", _sSeznam)
        Assert.Equal("Maloprodaja", _sNajdeno)
        Assert.Equal("60", _sVPolju)
    End Sub

    ''' <summary>
    ''' The menu's maintenance of the accounting units: "Nov" and "Shrani" add a unit, a click on its
    ''' row loads it into the fields and "Shrani" changes it, "Briši" deletes it once confirmed.
    ''' </summary>
    <Fact>
    Public Sub Sifget_ObracunskaEnotaSeDodaPopraviInZbrise()
        Dim _nKorak As Integer = 0
        Dim _aStanja As New List(Of String)
        Dim _sVprasanje As String = Nothing
        Dim _Stanje = Sub(f As SifrantF4) _aStanja.Add(Seznam(f._objBindingSource, "NAZIV") & "/" & mDic._VAR("SIFRA", f) & "/" & String.Join(",", Baza.Vrstice("select NAZIV from OBRENOTA where SIFRA='20'").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString)))
        Try
            Using Odgovori(Function(f)
                               Dim _objF4 As SifrantF4 = TryCast(f, SifrantF4)
                               ' A message over the form is answered first.
                               If _objF4 IsNot Nothing AndAlso Application.OpenForms.OfType(Of MojMsgBox)().Any(Function(m) m.Visible) Then Return False
                               Select Case True
                                   Case _objF4 IsNot Nothing And _nKorak = 0
                                       _nKorak = 1
                                       _aStanja.Add(f.Text & "|" & String.Join(",", _objF4._objDGV1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText)))
                                       Klikni(f, "Nov")
                                       mDic._VAR("SIFRA", f, "20")
                                       mDic._VAR("NAZIV", f, "Servis")
                                       f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                   Case _objF4 IsNot Nothing And _nKorak = 1
                                       _nKorak = 2
                                       _Stanje(_objF4)
                                       Klikni(f, "Nov")
                                       _objF4._objBindingSource.Position = 2
                                       Sprozi(_objF4._objDGV1, "OnCellClick", New DataGridViewCellEventArgs(0, 2))
                                       _aStanja.Add(mDic._VAR("SIFRA", f) & "/" & mDic._VAR("NAZIV", f))
                                       mDic._VAR("NAZIV", f, "Servis in montaža")
                                       f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                   Case _objF4 IsNot Nothing And _nKorak = 2
                                       _nKorak = 3
                                       _Stanje(_objF4)
                                       f.BeginInvoke(Sub() Klikni(f, "Briši"))
                                   Case TypeOf f Is MojMsgBox And _nKorak = 3
                                       _nKorak = 4
                                       _sVprasanje = CType(f, MojMsgBox).RichTextBox1.Text
                                       CType(f, MojMsgBox).DialogResult = DialogResult.Yes
                                   Case _objF4 IsNot Nothing And _nKorak = 4
                                       _nKorak = 5
                                       _Stanje(_objF4)
                                       f.BeginInvoke(Sub() Klikni(f, "Prekini"))
                                   Case Else
                                       Return Nepricakovano(f)
                               End Select
                               Return True
                           End Function)
                mDic._Sifget("OBRENOTA", "SIFRA", Nothing, Nothing, False, False, "", "")
            End Using
        Finally
            Izvedi("DELETE FROM OBRENOTA WHERE SIFRA='20'", "P")
        End Try
        Assert.Equal({"Obračunske enote - vzdrževanje|Šifra,Naziv",
                      "Uprava|Veleprodaja|Servis|Maloprodaja/20/Servis",
                      "20/Servis",
                      "Uprava|Veleprodaja|Servis in montaža|Maloprodaja/20/Servis in montaža",
                      "Uprava|Veleprodaja|Maloprodaja//"}, _aStanja.ToArray())
        Assert.Equal("Brišem vrstico 20?", _sVprasanje)
    End Sub

    ''' <summary>
    ''' The menu's bills of materials: Prekini at the key prompt opens nothing; a key not in the table,
    ''' typed there, is in the new row's key field, and "Shrani" adds the row with it.
    ''' </summary>
    <Fact>
    Public Sub Meni_NormativiPrekiniNeOdpreNicNovKljucJeVNoviVrstici()
        Dim _aForme As New List(Of String)
        Try
            Using _objGlavno As New GlavnoOkno(True)
                Dim _objVnos As ToolStripItem = AppVars._MDIParent.MenuStrip1.Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripItem)()).First(Function(i) i.Text = "Normativi")
                Using Odgovori(Function(f)
                                   Dim _objInput As MojInputBox = TryCast(f, MojInputBox)
                                   If _objInput Is Nothing And TypeOf f IsNot Vzdrzevanje Then Return False
                                   _aForme.Add(f.Text & "/" & mDic._VAR("ZAPST", f))
                                   If _objInput Is Nothing Then
                                       f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                   ElseIf _aForme.Count = 1 Then
                                       _objInput.DialogResult = DialogResult.Cancel
                                   Else
                                       _objInput._objTextBox.Text = "7"
                                       _objInput.DialogResult = DialogResult.OK
                                   End If
                                   Return True
                               End Function)
                    _objVnos.PerformClick()
                    _objVnos.PerformClick()
                End Using
            End Using
            Assert.Equal({"Normativi/", "Normativi/", "Normativ - sestavina/7"}, _aForme.ToArray())
            Assert.Equal(1, Baza.Vrstice("select ZAPST from NORMATIV where ZAPST=7").Rows.Count)
        Finally
            Izvedi("delete from NORMATIV where ZAPST IN (0, 7)")
        End Try
    End Sub

#End Region

#Region "Pravila"

    ''' <summary>
    ''' A code typed by hand is looked up when the field is left: one that is not in the code list is
    ''' refused with a message, and an emptied field clears the description.
    ''' </summary>
    <Fact>
    Public Sub HiText_VpisanaSifraKiJeNiVSifrantuSeZavrne()
        Dim _aSporocila As New List(Of String)
        Using _objOdgovori = Odgovori(Function(f)
                                          Dim _objMsg As MojMsgBox = TryCast(f, MojMsgBox)
                                          If _objMsg Is Nothing Then Return False
                                          _aSporocila.Add(_objMsg.RichTextBox1.Text)
                                          _objMsg.DialogResult = DialogResult.OK
                                          Return True
                                      End Function), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("Doloci_sifro_gumbu_HB_GP")
            Dim _objPolje As HiText = mDic._VrniHitext("SIFRABLAGA", _objForma)
            Assert.False(Vnesi(_objForma, "SIFRABLAGA", "LEPILO-D3"))
            Assert.True(Vnesi(_objForma, "SIFRABLAGA", "LEPILO-D4"))
            Assert.Equal(0, _objPolje._objSifDT.Rows.Count)
            Assert.False(Vnesi(_objForma, "SIFRABLAGA", ""))
            Assert.Equal("", _objPolje._OpisSifre)
            Assert.Null(_objPolje._objSifDT)
            Application.DoEvents()
        End Using
        Assert.Equal({"ŠIFRA: LEPILO-D4 NE OBSTAJA!"}, _aSporocila.ToArray())
    End Sub

    ''' <summary>
    ''' A field's value, set and read by _VAR (any case of the name) in the text the Slovenian culture
    ''' shows, becomes the SQL literal through _PretvoriV_*: numbers with group separators and decimal
    ''' commas, dates with and without a time; an empty field or one the form lacks gives NULL.
    ''' </summary>
    <Fact>
    Public Sub VAR_VrednostPoljaVSqlVSlovenskiKulturi()
        Dim _objKultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("sl-SI")
        Try
            Using _objForma As Splosna = Forma(Of Splosna)("TECAJ")
                Assert.Equal("1.234,500000", mDic._VAR("srednji", _objForma, 1234.5))
                Assert.Equal("1234.500000", mDic._PretvoriV_SQLDbl(mDic._VAR("SREDNJI", _objForma)))
                mDic._VAR("ENOTA", _objForma, 1000)
                Assert.Equal("1000", mDic._PretvoriV_SQLDbl(mDic._VAR("ENOTA", _objForma)))
                mDic._VAR("DATUM", _objForma, #5/9/2024#)
                Assert.Equal("'2024-05-09'", mDic._PretvoriV_SQLDatum(mDic._VAR("DATUM", _objForma)))
                Assert.Equal("'2024-05-09 14:30:00'", mDic._PretvoriV_SQLDatum(#5/9/2024 2:30:00 PM#))
                mDic._VAR("DATUM", _objForma, "")
                mDic._VAR("ENOTA", _objForma, "")
                Assert.Equal("NULL|NULL", mDic._PretvoriV_SQLDatum(mDic._VAR("DATUM", _objForma)) & "|" & mDic._PretvoriV_SQLDbl(mDic._VAR("ENOTA", _objForma)))
                Assert.Null(mDic._VAR("NI_POLJA", _objForma, "x"))
                Assert.Equal("NULL", mDic._PretvoriV_SQLDbl(mDic._VAR("NI_POLJA", _objForma)))
            End Using
            Assert.Equal("1|0|0", mDic._PretvoriV_SQLBool("True") & "|" & mDic._PretvoriV_SQLBool(False) & "|" & mDic._PretvoriV_SQLBool(DBNull.Value))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = _objKultura
        End Try
    End Sub

    ''' <summary>
    ''' SQL from a dictionary row: for a print, C_WHERE with the printed code in &lt;&lt;vrednost&gt;&gt; and
    ''' C_ORDERBY; for a filter form, the conditions of its filled fields in &lt;&lt;Wpogoj&gt;&gt; (a date
    ''' as an SQL date), an empty field adding none. Each statement runs and gives the rows asked for.
    ''' </summary>
    <Fact>
    Public Sub SestaviSql_IzSlovarjaInPoljFiltra()
        Dim _objKultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim _sSifraIzpisa As String = mDic._sSifraIzpisa
        Dim _Vrstice = Function(_sSQL As String) String.Join(",", Baza.Vrstice(_sSQL).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        Izvedi("INSERT INTO OBRENOTA (TIP, ZAPST, C_SELECT, C_WHERE, C_ORDERBY) VALUES ('TEST_Izpis', 0, 'SELECT SIFRA FROM OBRENOTA', 'SIFRA>=''<<vrednost>>''', 'ORDER BY NAZIV'), " &
               "('TEST_Filter', 0, 'SELECT STEVILKA FROM NAROCILOK WHERE LETO=2024 <<Wpogoj>>', NULL, 'ORDER BY STEVILKA')", "D")
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("sl-SI")
        Try
            mDic._sSifraIzpisa = "10"
            Assert.Equal("60,10", _Vrstice(mDic._Sestavi_sql("OBRENOTA", "TEST_Izpis")))

            ' The filter form, built as dictionary forms are from its P_HiText rows.
            Dim _objSlovar As DataTable = Baza.Vrstice("select * from OBRENOTA where 1=2", "D")
            For Each _aPolje As String() In {New String() {"OBRENOTA='<<vrednost>>'", ""}, New String() {"DATUM>=<<vrednost>>", "DD.MM.YYYY"}, New String() {"NAROCILO LIKE '%<<vrednost>>%'", ""}}
                _objSlovar.Rows.Add(_objSlovar.NewRow)
                With _objSlovar.Rows(_objSlovar.Rows.Count - 1)
                    .Item("TIP") = "P_HiText" : .Item("ZAPST") = _objSlovar.Rows.Count : .Item("TOP") = _objSlovar.Rows.Count
                    .Item("LEFT") = 10 : .Item("ALIGNMENT") = 0 : .Item("WIDTH") = 0 : .Item("HEIGHT") = 0 : .Item("VISIBLE") = 1
                    .Item("OBVEZNO") = False : .Item("DOVOLINOVOSIFRO") = False
                    .Item("DATAFIELD") = _aPolje(0) : .Item("NUMBERFORMAT") = _aPolje(1) : .Item("MAXDOLZINA") = 10
                End With
            Next
            Using _objFiltra As New Form
                mDic._Nalozi_HiText("P_HiText", "OBRENOTA", _objFiltra, False, Nothing, Nothing, _objSlovar)
                Dim _aPolja As HiText() = Enumerable.Range(0, 3).Select(Function(i) mDic._Vrni_IndexHItext(i, _objFiltra)).ToArray
                Assert.Equal("2024K10000001,2024K10000002,2024K10000003,2024K60000001", _Vrstice(mDic._Sestavi_sql("OBRENOTA", "TEST_Filter", _objFiltra)))
                _aPolja(0)._Vsebina = "10"
                _aPolja(1)._Vsebina = #5/5/2024#
                Assert.Equal("2024K10000002,2024K10000003", _Vrstice(mDic._Sestavi_sql("OBRENOTA", "TEST_Filter", _objFiltra)))
                _aPolja(1)._Vsebina = ""
                _aPolja(2)._Vsebina = "-0"
                Assert.Equal("2024K10000002", _Vrstice(mDic._Sestavi_sql("OBRENOTA", "TEST_Filter", _objFiltra)))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = _objKultura
            mDic._sSifraIzpisa = _sSifraIzpisa
            Izvedi("DELETE FROM OBRENOTA WHERE TIP IN ('TEST_Izpis', 'TEST_Filter')", "D")
        End Try
    End Sub

    ''' <summary>
    ''' The seek in a sorted list, by the lookup's search box and by mDic._IxdeRoSEEK alike: text (any
    ''' case) ascending or descending, a number, a date and a truth value, without an exact match on the
    ''' nearest row that follows in the list's order; an emptied search goes back to the first row.
    ''' </summary>
    <Theory>
    <InlineData("NAROCILO", False, "n-3", 3)>
    <InlineData("NAROCILO", True, "N-2", 1)>
    <InlineData("ZAPOBRE", False, "2", 3)>
    <InlineData("DATUM", False, "2024-05-03", 2)>
    <InlineData("PRENOSVKNJ", False, "1", 3)>
    <InlineData("NAROCILO", False, "", 0)>
    Public Sub IxdeRoSEEK_NajdeVrsticoVUrejenemStolpcu(ByVal _sStolpec As String, ByVal _bPadajoce As Boolean, ByVal _sIskano As String, ByVal _nVrstica As Integer)
        Dim _aNajdeno As New List(Of Integer)
        Using _objOdgovori = Odgovori(AddressOf Nepricakovano), _objF3 As New SifrantF3All
            ' A list of the order headers; the dictionary gives only the form and its first columns.
            _objF3._sSifrant = "NAROCILOK"
            _objF3._sSifrantDIC = "OBRENOTA"
            _objF3._sSql = "SELECT STEVILKA, NAROCILO, ZAPOBRE, DATUM, PRENOSVKNJ FROM NAROCILOK"
            _objF3.Show()
            ' As a click on the column header sorts it, or the caller's _sOrderBy (a check-box column has
            ' no sorting header).
            _objF3._objDGV1.Sort(_objF3._objDGV1.Columns(_sStolpec), If(_bPadajoce, ListSortDirection.Descending, ListSortDirection.Ascending))
            _objF3.BindingSource1.Position = 4
            If _sIskano = "" Then _objF3.ToolStripTextBox1.Text = "T"
            _objF3.ToolStripTextBox1.Text = _sIskano
            _aNajdeno.Add(_objF3.BindingSource1.Position)
            _objF3.BindingSource1.Position = 4
            mDic._IxdeRoSEEK(_objF3.BindingSource1, _sIskano, _objF3._objDGV1)
            _aNajdeno.Add(_objF3.BindingSource1.Position)
            _objF3.Close()
        End Using
        Assert.Equal({_nVrstica, _nVrstica}, _aNajdeno.ToArray())
    End Sub

    ''' <summary>
    ''' The lookup's search also lands on the row at the end of the list that the seek reaches without
    ''' probing it: "0" on 00 before 10 when the codes ascend, "00" on 00 after 10 when they descend.
    ''' </summary>
    <Theory>
    <InlineData(False, "0")>
    <InlineData(True, "00")>
    Public Sub SifrantF3All_IskanjeNajdeVrsticoNaKoncuSeznama(ByVal _bPadajoce As Boolean, ByVal _sIskano As String)
        Using _objOdgovori = Odgovori(AddressOf Nepricakovano), _objF3 As New SifrantF3All
            _objF3._sSifrant = "OBRENOTA"
            _objF3._sSifrantDIC = "OBRENOTA"
            _objF3._sVrniPolje = "SIFRA"
            _objF3.Show()
            _objF3._objDGV1.Sort(_objF3._objDGV1.Columns("SIFRA"), If(_bPadajoce, ListSortDirection.Descending, ListSortDirection.Ascending))
            _objF3.ToolStripTextBox1.Text = _sIskano
            Assert.Equal("00", _objF3._sVrniPoljeVrednost)
            _objF3.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A lookup over the delivery notes lists, under the grid, the lines of the note clicked: one row
    ''' a line, with the columns, captions and number formats of the note's "Dok_Stolpec" rows.
    ''' </summary>
    <Fact>
    Public Sub SifrantF3All_DobavnicaPokazeSvojeVrstice()
        Dim _sStolpci As String = Nothing, _aVrstice() As String = Nothing
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("GLAVA")
            ' The Dobavnica field of the document header looks up the delivery notes.
            Using Odgovori(Function(f)
                               Dim _objF3 As SifrantF3All = TryCast(f, SifrantF3All)
                               If _objF3 Is Nothing Then Return Nepricakovano(f)
                               Sprozi(_objF3._objDGV1, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
                               Dim _objSeznam As ListView = _objF3.ListView1
                               _sStolpci = String.Join("|", _objSeznam.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
                               _aVrstice = _objSeznam.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
                               Tipka(_objF3, Keys.Enter)
                               Return True
                           End Function)
                Tipka(mDic._VrniHitext("DOBAVNICA", _objForma)._uTextBox, Keys.F3)
            End Using
            Assert.Equal("2024D00000001|Gradnje Kos d.o.o.", mDic._VAR("DOBAVNICA", _objForma) & "|" & mDic._VrniHitext("DOBAVNICA", _objForma)._OpisSifre)
        End Using
        Assert.Equal("Zap.|Šifra|Naziv|EM|Količina|Cena|Vrednost", _sStolpci)
        Assert.Equal({"1|VIJAK-M8|Vijak M8x40|KOS|" & Format(200, "#,##0.00") & "|" & Format(0.12, "#,##0.0000") & "|" & Format(24, "#,##0.00"),
                      "2|MATICA-M8|Matica M8|KOS|" & Format(200, "#,##0.00") & "|" & Format(0.05, "#,##0.0000") & "|" & Format(10, "#,##0.00"),
                      "3||Dostava do 10. ure||" & Format(0, "#,##0.00") & "|" & Format(0, "#,##0.0000") & "|" & Format(0, "#,##0.00")},
                     _aVrstice)
    End Sub

#End Region
End Class
