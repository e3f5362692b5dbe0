Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

''' <summary>
''' The dictionary dialogs against the SQL Server stand-in: the exchange-rate job (SplosnaGrid and
''' Splosna through mDic._Tecaj), a row edited and saved in Vzdrzevanje/ProdajaVzdrzevanje, the
''' posting form, and the field rules of ProdajaSplosna and SplosnaRTF. A field is filled as the user
''' fills it: it gets the focus, the text is typed, and it loses the focus and is validated.
''' </summary>
Public Class DialogiTests
    Inherits OknaTest

#Region "Pomočniki"

    Private Shared Function Vrednost(ByVal _objForma As Form, ByVal _sPolje As String) As Double
        Return CDbl(mDic._VAR(_sPolje, _objForma))
    End Function

    ''' <summary>Moves the list to its first row whose column _sStolpec is _objVrednost.</summary>
    Private Shared Sub Postavi(ByVal _objGrid As SplosnaGrid, ByVal _sStolpec As String, ByVal _objVrednost As Object)
        For _i As Integer = 0 To _objGrid._objBindingSource.Count - 1
            If _objGrid._objBindingSource(_i)(_sStolpec).ToString = _objVrednost.ToString Then
                _objGrid._objBindingSource.Position = _i
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException(_sStolpec & "=" & _objVrednost.ToString & " is not in the list")
    End Sub

    ''' <summary>Answers every message box with Yes, or OK, and keeps its text.</summary>
    Private Shared Function Sporocila(ByVal _aBesedila As List(Of String)) As IDisposable
        Return Odgovori(Function(f)
                            Dim _objMsg As MojMsgBox = TryCast(f, MojMsgBox)
                            If _objMsg Is Nothing Then Return False
                            _aBesedila.Add(_objMsg.RichTextBox1.Text)
                            _objMsg.DialogResult = If(_objMsg._YesButton.Visible, DialogResult.Yes, DialogResult.OK)
                            Return True
                        End Function)
    End Function

#End Region

#Region "Tečaji"

    ''' <summary>
    ''' The rate button of MojInputBox lists the rates; F4 adds one in Splosna, and Enter on it brings
    ''' it back into the box. Run under a culture whose dates SQL Server reads otherwise, the saved rate
    ''' must still be the one F4 finds again: the second F4 changes it instead of adding another.
    ''' </summary>
    <Fact>
    Public Sub Tecaj_DodanTecajSeIzberePonovnoNajdeInPopravi()
        Dim _objKultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim _nKorak As Integer = 0
        Dim _sVrnjeno As String = Nothing, _sDevizaPonovno As String = Nothing
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Using Odgovori(Function(f)
                               Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                               ' Only the innermost dialog is answered, once the one the last step closed is gone.
                               If Application.OpenForms.Cast(Of Form)().Last(Function(o) o.Visible) IsNot f Then Return False
                               Select Case True
                                   Case TypeOf f Is MojInputBox And _nKorak = 0
                                       _nKorak = 1
                                       f.BeginInvoke(Sub() CType(f, MojInputBox)._objButtonSifrant.PerformClick())
                                   Case _objGrid IsNot Nothing And _nKorak = 1
                                       _nKorak = 2
                                       f.BeginInvoke(Sub() Tipka(_objGrid._objDataGridView, Keys.F4))
                                   Case TypeOf f Is Splosna And _nKorak = 2
                                       _nKorak = 3
                                       Vnesi(f, "DEVIZA", "NOK")
                                       Vnesi(f, "DATUM", Today)
                                       Vnesi(f, "ENOTA", 1)
                                       Vnesi(f, "SREDNJI", 11.7)
                                       f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                   Case _objGrid IsNot Nothing And _nKorak = 3
                                       _nKorak = 4
                                       Postavi(_objGrid, "DEVIZA", "NOK")
                                       f.BeginInvoke(Sub() Tipka(_objGrid._objDataGridView, Keys.F4))
                                   Case TypeOf f Is Splosna And _nKorak = 4
                                       _nKorak = 5
                                       _sDevizaPonovno = mDic._VAR("DEVIZA", f) & "/" & mDic._VAR("SREDNJI", f)
                                       Vnesi(f, "SREDNJI", 11.65)
                                       f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                   Case _objGrid IsNot Nothing And _nKorak = 5
                                       _nKorak = 6
                                       Postavi(_objGrid, "DEVIZA", "NOK")
                                       f.BeginInvoke(Sub() Tipka(_objGrid, Keys.Enter))
                                   Case TypeOf f Is MojInputBox And _nKorak = 6
                                       _nKorak = 7
                                       _sVrnjeno = CType(f, MojInputBox)._objTextBox.Text
                                       ' As its OK button does; the button itself is not clickable here, because
                                       ' Mono leaves a dialog that no message loop of Application.Run hosts
                                       ' disabled after the dialogs it opened.
                                       CType(f, MojInputBox).DialogResult = DialogResult.OK
                                   Case Else
                                       Return False
                               End Select
                               Return True
                           End Function)
                Assert.Equal(11.65, CDbl(mDic._MojInputBox("Tečaj:", "Tečaj", "", "TECAJ")))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = _objKultura
        End Try
        Assert.Equal("NOK/11.700000", _sDevizaPonovno)
        Assert.Equal("11.65", _sVrnjeno)
        Dim _objDT As DataTable = Baza.Vrstice("select DATUM, ENOTA, SREDNJI from TECAJ where DEVIZA='NOK'")
        Assert.Equal(1, _objDT.Rows.Count)
        Assert.Equal(Today, CDate(_objDT.Rows(0)("DATUM")))
        Assert.Equal(11.65, CDbl(_objDT.Rows(0)("SREDNJI")))
    End Sub

    ''' <summary>
    ''' Enter or a double click on a rate gives its mid rate to the MojInputBox that asked; Esc leaves
    ''' the value as it was.
    ''' </summary>
    <Theory>
    <InlineData("Enter", 1.0512)>
    <InlineData("Dvoklik", 1.0512)>
    <InlineData("Esc", 5.0)>
    Public Sub Tecaj_IzbiraVrneSrednjiTecajPrekinitevNic(ByVal _sIzbira As String, ByVal _nPricakovan As Double)
        Dim _nTecaj As Double = 5
        Using _objVnos As New MojInputBox
            Using Odgovori(Function(f)
                               Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                               If _objGrid Is Nothing Then Return False
                               Postavi(_objGrid, "DEVIZA", "USD")
                               If _sIzbira = "Dvoklik" Then
                                   GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(_objGrid._objDataGridView, New Object() {New DataGridViewCellEventArgs(0, _objGrid._objBindingSource.Position)})
                               Else
                                   Tipka(_objGrid, If(_sIzbira = "Enter", Keys.Enter, Keys.Escape))
                               End If
                               Return True
                           End Function)
                mDic._Tecaj("TECAJ", New KeyEventArgs(Keys.F3), _objVnos, Nothing, _nTecaj)
            End Using
        End Using
        Assert.Equal(_nPricakovan, _nTecaj)
    End Sub

    ''' <summary>F4 with no form that asks for a rate opens a rate for editing all the same.</summary>
    <Fact>
    Public Sub Tecaj_F4BrezObrazcaOdpreTecaj()
        Dim _bOdprt As Boolean = False
        Using Odgovori(Function(f)
                           If Not TypeOf f Is Splosna Then Return False
                           _bOdprt = True
                           f.BeginInvoke(Sub() f.Close())
                           Return True
                       End Function)
            mDic._Tecaj("TECAJ", New KeyEventArgs(Keys.F4))
        End Using
        Assert.True(_bOdprt)
    End Sub

    ''' <summary>The rate lookup of MojInputBox left with Esc keeps the text typed in the box.</summary>
    <Fact>
    Public Sub Tecaj_PrekinjenaIzbiraPustiVnos()
        Using _objVnos As New MojInputBox
            _objVnos._sSifrant = "TECAJ"
            _objVnos._objTextBox.Text = "7"
            Using Odgovori(Function(f)
                               Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                               If _objGrid Is Nothing Then Return False
                               Tipka(_objGrid, Keys.Escape)
                               Return True
                           End Function)
                Sprozi(_objVnos._objButtonSifrant, "OnClick", EventArgs.Empty)
            End Using
            Assert.Equal("7", _objVnos._objTextBox.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A rate picked for a Splosna form that asks for one by IMETECAJA fills its currency, date and rate;
    ''' the form is told apart by its type name.
    ''' </summary>
    <Fact>
    Public Sub Tecaj_IzbiraVSplosnoIzpolniTecajValutoInDatum()
        Using _objForma As Splosna = Forma(Of Splosna)("PRENOS_CS_PREJEM_NA_PREJEM")
            Using Odgovori(Function(f)
                               Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                               If _objGrid Is Nothing Then Return False
                               Postavi(_objGrid, "DEVIZA", "GBP")
                               Tipka(_objGrid, Keys.Enter)
                               Return True
                           End Function)
                mDic._Tecaj("TECAJ", New KeyEventArgs(Keys.F3), _objForma)
            End Using
            Assert.Equal("GBP", mDic._VAR("IMETECAJA", _objForma))
            Assert.Equal(#12/11/2026#, CDate(mDic._VAR("DATUM", _objForma)))
            Assert.Equal(0.8312, Vrednost(_objForma, "SREDNJI"))
        End Using
    End Sub

    ''' <summary>
    ''' The customs rates: F4 on a month changes its rate in place, F4 with another month adds that month
    ''' (an INSERT by column order), and the list shows it.
    ''' </summary>
    <Fact>
    Public Sub Tecaj_CarinskiTecajSePopraviInDoda()
        Dim _nKorak As Integer = 0, _nVrstic As Integer = 0
        Using Odgovori(Function(f)
                           Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                           Select Case True
                               Case _objGrid IsNot Nothing And (_nKorak = 0 Or _nKorak = 2)
                                   _nKorak += 1
                                   Postavi(_objGrid, "IMEVAL", "CHF")
                                   f.BeginInvoke(Sub() Tipka(_objGrid._objDataGridView, Keys.F4))
                               Case TypeOf f Is Splosna And _nKorak = 1
                                   _nKorak = 2
                                   Vnesi(f, "SREDNJI", 0.9333)
                                   f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                               Case TypeOf f Is Splosna And _nKorak = 3
                                   _nKorak = 4
                                   Vnesi(f, "LETO", "2027")
                                   Vnesi(f, "MESEC", "1")
                                   Vnesi(f, "SREDNJI", 0.9402)
                                   f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                               Case _objGrid IsNot Nothing And _nKorak = 4
                                   _nKorak = 5
                                   _nVrstic = _objGrid._objBindingSource.Count
                                   Tipka(_objGrid, Keys.Escape)
                               Case Else
                                   Return False
                           End Select
                           Return True
                       End Function)
            mDic._Tecaj("CS_TECAJCARINSKI", New KeyEventArgs(Keys.F3))
        End Using
        Assert.Equal(4, _nVrstic)
        Assert.Equal("12/2026/0.9333|1/2027/0.9402", String.Join("|", Baza.Vrstice("select MESEC, LETO, SREDNJI from CS_TECAJCARINSKI where IMEVAL='CHF' order by LETO, MESEC").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "/" & r(1) & "/" & CDbl(r(2)).ToString(CultureInfo.InvariantCulture))))
    End Sub

#End Region

#Region "Vzdrževanje"

    ''' <summary>
    ''' A component row of a bill of materials in Vzdrzevanje: a new component code brings its name, unit,
    ''' type and prices (a product its production price, a material its material price), and "Shrani"
    ''' writes the row back; without a key the row is added.
    ''' </summary>
    <Fact>
    Public Sub Vzdrzevanje_SestavinaNormativaSePopraviInDoda()
        Dim _sForme As String = ""
        Using Odgovori(Function(f)
                           If Not TypeOf f Is Vzdrzevanje Then Return False
                           _sForme &= f.Text & ";"
                           If mDic._VAR("ZAPST", f) = "2" Then
                               Vnesi(f, "PODSIFRA", "PLOSCA-18")
                               Vnesi(f, "KOLICINA", 2.5)
                           Else
                               Vnesi(f, "ZAPST", 3)
                               Vnesi(f, "SIFRA", "OMARA-1")
                               Vnesi(f, "PODSIFRA", "MATICA-M8")
                               Vnesi(f, "KOLICINA", 16)
                           End If
                           f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                           Return True
                       End Function)
            Assert.True(mDic._VzdrzevanjeVrstice("NORMATIV", "ZAPST", 2))
            Assert.True(mDic._VzdrzevanjeVrstice("NORMATIV", "ZAPST"))
        End Using
        Assert.Equal("Normativ - sestavina;Normativ - sestavina;", _sForme)
        Dim _objDT As DataTable = Baza.Vrstice("select ZAPST, PODSIFRA, NAZIVN, ENOTAN, STANDARDN, TIPBLAGA, KOLICINA, NABCENA, PLANCENA, KALKCENA, DATUM from NORMATIV where ZAPST>1 order by ZAPST")
        Assert.Equal("2|PLOSCA-18|Plošča iverna 18 mm|M2|EN 312|P|2.5|7.8|8|8.2|2026-10-20",
                     String.Join("|", _objDT.Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd"), Convert.ToString(v, CultureInfo.InvariantCulture)))))
        Assert.Equal("3|MATICA-M8|Matica M8|KOS|DIN 934|M|16|0.04|0.05|0.05|2026-11-03",
                     String.Join("|", _objDT.Rows(1).ItemArray.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd"), Convert.ToString(v, CultureInfo.InvariantCulture)))))
    End Sub

    ''' <summary>
    ''' The purchase price list opens in ProdajaVzdrzevanje: a price gives the price with VAT and the
    ''' margin over the purchase price. An article without list price and VAT rate counts them as 0
    ''' instead of stopping the dialog.
    ''' </summary>
    <Fact>
    Public Sub ProdajaVzdrzevanje_CenikKupPopraviInDodaArtikelBrezCene()
        Dim _aPolja As New List(Of String)
        Using Odgovori(Function(f)
                           If Not TypeOf f Is ProdajaVzdrzevanje Then Return False
                           If mDic._VAR("SIFRABLAGA", f) = "VIJAK-M8" Then
                               Vnesi(f, "CENA", 0.2)
                           Else
                               Vnesi(f, "SIFRABLAGA", "LEPILO-D3")
                               _aPolja.Add(String.Join("/", {"ZNABCENA", "CENIK1", "CENA", "CENAZDDV", "MARZA"}.Select(Function(p) Vrednost(f, p))))
                               Vnesi(f, "CENA", 7.5)
                           End If
                           _aPolja.Add(String.Join("/", {"CENAZDDV", "MARZA"}.Select(Function(p) Vrednost(f, p))))
                           f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                           Return True
                       End Function)
            Assert.True(mDic._VzdrzevanjeVrstice("CENIKKUP", "SIFRABLAGA", "VIJAK-M8"))
            Assert.True(mDic._VzdrzevanjeVrstice("CENIKKUP", "SIFRABLAGA"))
        End Using
        Assert.Equal({"0.24/100", "6/0/0/0/-100", "7.5/25"}, _aPolja.Select(Function(t) t.Replace(",", ".")).ToArray())
        Assert.Equal("LEPILO-D3/6/7.5/25|VIJAK-M8/0.1/0.2/100", String.Join("|", Baza.Vrstice("select SIFRABLAGA, ZNABCENA, CENA, MARZA from CENIKKUP order by SIFRABLAGA").Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture))))))
    End Sub

    ''' <summary>
    ''' An article with no customer price given as the key (as the menu's prompt gives it) fills the new
    ''' row as a typed one does: the price is the list price, the margin over the purchase price follows.
    ''' </summary>
    <Fact>
    Public Sub ProdajaVzdrzevanje_CenikKupNovaVrsticaZaKljucDobiCenoIzCenika()
        Try
            Using Odgovori(Function(f)
                               If Not TypeOf f Is ProdajaVzdrzevanje Then Return False
                               f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                               Return True
                           End Function)
                Assert.True(mDic._VzdrzevanjeVrstice("CENIKKUP", "SIFRABLAGA", "PLOSCA-18"))
            End Using
            Assert.Equal("10/12.2/25", String.Join("/", Baza.Vrstice("select CENA, CENAZDDV, MARZA from CENIKKUP where SIFRABLAGA='PLOSCA-18'").Rows(0).ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture))))
        Finally
            Izvedi("delete from CENIKKUP where SIFRABLAGA='PLOSCA-18'")
        End Try
    End Sub

    ''' <summary>
    ''' The menu entry of the bills of materials first asks which row: the box's lookup lists the rows,
    ''' "2" finds the second, and the row opens with its values; "Shrani" changes it instead of adding one.
    ''' </summary>
    <Fact>
    Public Sub Meni_NormativiVprasaZaVrsticoInJoPopravi()
        Dim _nKorak As Integer = 0
        Dim _sVrstica As String = Nothing
        Dim _nVrstic As Integer = Baza.Vrstice("select ZAPST from NORMATIV").Rows.Count
        Dim _objKolicina As Object = Baza.Vrstice("select KOLICINA from NORMATIV where ZAPST=2").Rows(0)(0)
        Try
            Using _objGlavno As New GlavnoOkno(True)
                Dim _objVnos As ToolStripItem = AppVars._MDIParent.MenuStrip1.Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripItem)()).First(Function(i) i.Text = "Normativi")
                Using Odgovori(Function(f)
                                   Dim _objF3 As SifrantF3All = TryCast(f, SifrantF3All)
                                   Select Case True
                                       Case TypeOf f Is MojInputBox And _nKorak = 0
                                           _nKorak = 1
                                           f.BeginInvoke(Sub() CType(f, MojInputBox)._objButtonSifrant.PerformClick())
                                       Case _objF3 IsNot Nothing And _nKorak = 1
                                           _nKorak = 2
                                           _objF3.ToolStripTextBox1.Text = "2"
                                           Tipka(_objF3.ToolStripTextBox1.TextBox, Keys.Enter)
                                       Case TypeOf f Is MojInputBox And _nKorak = 2
                                           _nKorak = 3
                                           CType(f, MojInputBox).DialogResult = DialogResult.OK
                                       Case TypeOf f Is Vzdrzevanje And _nKorak = 3
                                           _nKorak = 4
                                           _sVrstica = mDic._VAR("ZAPST", f) & "/" & mDic._VAR("SIFRA", f)
                                           Vnesi(f, "KOLICINA", 20)
                                           f.BeginInvoke(Sub() Klikni(f, "Shrani"))
                                       Case Else
                                           Return False
                                   End Select
                                   Return True
                               End Function)
                    _objVnos.PerformClick()
                End Using
            End Using
            Assert.Equal("2/OMARA-1", _sVrstica)
            Assert.Equal(_nVrstic, Baza.Vrstice("select ZAPST from NORMATIV").Rows.Count)
            Assert.Equal(20.0, CDbl(Baza.Vrstice("select KOLICINA from NORMATIV where ZAPST=2").Rows(0)(0)))
        Finally
            Izvedi("update NORMATIV set KOLICINA=" & Convert.ToString(_objKolicina, CultureInfo.InvariantCulture) & " where ZAPST=2")
        End Try
    End Sub

    ''' <summary>
    ''' Receipt costs: the amount is the amount in currency divided by the factor, whichever of the two
    ''' changes; "Prekini" ends the dialog without writing.
    ''' </summary>
    <Fact>
    Public Sub ProdajaVzdrzevanje_OdvisniStroskiRacunajoZnesekPrekiniNeShrani()
        Dim _aZneski As New List(Of Double)
        Using Odgovori(Function(f)
                           If Not TypeOf f Is ProdajaVzdrzevanje Then Return False
                           Vnesi(f, "DZNESEK", 300)
                           _aZneski.Add(Vrednost(f, "ZNESEK"))
                           Vnesi(f, "FAKTOR", 1.5)
                           _aZneski.Add(Vrednost(f, "ZNESEK"))
                           f.BeginInvoke(Sub() Klikni(f, "Prekini"))
                           Return True
                       End Function)
            Assert.False(mDic._VzdrzevanjeVrstice("PREJODV", "ZAP", 1))
        End Using
        Assert.Equal({240.0, 200.0}, _aZneski.ToArray())
        Assert.Equal(160.0, CDbl(Baza.Vrstice("select ZNESEK from PREJODV where ZAP=1").Rows(0)(0)))
    End Sub

#End Region

#Region "Knjižbe"

    ''' <summary>The posting form opens modeless on its posting table; "Shrani" adds the posting and closes it.</summary>
    <Fact>
    Public Sub KnjSplosna_ShraniDodaKnjizboVTabelo()
        KnjModul._NaloziKnjSplosna("KNJIZBE")
        Dim _objForma As KnjSplosna = Application.OpenForms.OfType(Of KnjSplosna)().Single()
        Assert.Equal("Knjižba", _objForma.Text)
        Vnesi(_objForma, "KONTO", "4150")
        Vnesi(_objForma, "OPIS", "Kilometrina")
        Vnesi(_objForma, "ZNESEK", 37.8)
        Klikni(_objForma, "Shrani")
        Assert.Empty(Application.OpenForms.OfType(Of KnjSplosna)())
        Dim _objDT As DataTable = Baza.Vrstice("select DATUM, ZNESEK from KNJIZBE where KONTO='4150' and OPIS='Kilometrina'")
        Assert.Equal(1, _objDT.Rows.Count)
        Assert.Equal(Today, CDate(_objDT.Rows(0)("DATUM")))
        Assert.Equal(37.8, CDbl(_objDT.Rows(0)("ZNESEK")))
    End Sub

#End Region


#Region "Pravila polj"

    ''' <summary>
    ''' The rules both dialogs share: a rate is read for the date and currency (or month, year and
    ''' currency) entered, and is 0 when there is none; a header code takes its end code from GLAVA.
    ''' </summary>
    <Theory>
    <InlineData(GetType(ProdajaSplosna))>
    <InlineData(GetType(SplosnaRTF))>
    Public Sub ObeFormi_TecajInCarinskiTecajInKonecGlave(ByVal _objTip As Type)
        Dim _aTecaji As New List(Of Double)
        Using _objForma As Form = Forma(_objTip, "TECAJ")
            Vnesi(_objForma, "DEVIZA", "USD")
            Vnesi(_objForma, "DATUM", #12/14/2026#)
            _aTecaji.Add(Vrednost(_objForma, "SREDNJI"))
            Vnesi(_objForma, "DATUM", #12/13/2026#)
            _aTecaji.Add(Vrednost(_objForma, "SREDNJI"))
            Assert.Equal("USD", mDic._VAR("DEVIZA", _objForma))
        End Using
        Using _objForma As Form = Forma(_objTip, "CS_TECAJCARINSKI")
            Vnesi(_objForma, "IMEVAL", "USD")
            Vnesi(_objForma, "LETO", "2026")
            Vnesi(_objForma, "MESEC", "11")
            _aTecaji.Add(Vrednost(_objForma, "SREDNJI"))
            Vnesi(_objForma, "MESEC", "10")
            _aTecaji.Add(Vrednost(_objForma, "SREDNJI"))
        End Using
        Assert.Equal({1.0512, 0, 1.0575, 0}, _aTecaji.ToArray())
        Using _objForma As Form = Forma(_objTip, "GLAVA")
            Vnesi(_objForma, "SIFRA", "PR")
            Assert.Equal("PR99", mDic._VAR("KONEC", _objForma))
            Vnesi(_objForma, "SIFRA", "XX")
            Assert.Equal("PR99", mDic._VAR("KONEC", _objForma))
        End Using
    End Sub

    ''' <summary>
    ''' The cash report of SplosnaRTF: an amount is also its transfer, the transfers sum up, and the
    ''' balance before (BSTANJE) and after the transfers (BOSTANEK) follow every amount, TZNESEK included.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_BlagajniskoPorociloPrenasaZneskeVNakazilaInStanja()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("BPOROCI")
            Vnesi(_objForma, "ZSTANJE", 100)
            Vnesi(_objForma, "GZNESEK", 50)
            Vnesi(_objForma, "TZNESEK", 30)
            Assert.Equal({30.0, 30, 180, 150}, {"TNAKAZILO", "SUMNAKAZIL", "BSTANJE", "BOSTANEK"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            Vnesi(_objForma, "KZNESEK_P", 20)
            Assert.Equal({20.0, 50, 200, 150}, {"KNAKAZILO_P", "SUMNAKAZIL", "BSTANJE", "BOSTANEK"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
        End Using
        ' A group of options placed on their own rows (TOP) shows its last option.
        Izvedi("insert into BPOROCI (TIP, ZAPST, OPIS, [LEFT], [TOP]) values ('P_RadioButtonGroupBox1', 0, N'Plačilo', 400, 10), ('P_RadioButton1', 1, 'Gotovina', 0, 1), ('P_RadioButton1', 2, 'Kartica', 0, 2)", "D")
        Try
            Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("BPOROCI")
                Dim _objSkupina As GroupBox = _objForma.Controls.Find("GroupBox", True).OfType(Of GroupBox)().Single()
                Assert.InRange(_objSkupina.Controls(1).Bottom, 1, _objSkupina.Height)
            End Using
        Finally
            Izvedi("delete from BPOROCI where TIP like 'P[_]RadioButton%'", "D")
        End Try
    End Sub

    ''' <summary>
    ''' The cash report of ProdajaSplosna: a transfer gives the sum of the transfers and the balance after
    ''' them, an amount the balance before.
    ''' </summary>
    <Fact>
    Public Sub ProdajaSplosna_BlagajniskoPorociloSestejeNakazilaInStanje()
        Using _objForma As ProdajaSplosna = Forma(Of ProdajaSplosna)("BPOROCI")
            Vnesi(_objForma, "ZSTANJE", 100)
            Vnesi(_objForma, "GZNESEK", 50)
            Vnesi(_objForma, "TNAKAZILO", 30)
            Vnesi(_objForma, "GNAKAZILO", 20)
            Assert.Equal({150.0, 50, 100}, {"BSTANJE", "SUMNAKAZIL", "BOSTANEK"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' A number field takes numbers only: text the cash report's rules could not add up is refused with
    ''' a message, and the balance stays as it was.
    ''' </summary>
    <Fact>
    Public Sub ProdajaSplosna_StevilskoPoljeZavrneBesedilo()
        Dim _aSporocila As New List(Of String)
        Using _objOdgovori = Sporocila(_aSporocila), _objForma As ProdajaSplosna = Forma(Of ProdajaSplosna)("BPOROCI")
            Vnesi(_objForma, "GZNESEK", 50)
            Assert.True(Vnesi(_objForma, "CZNESEK", "abc"))
            Assert.Equal(50.0, Vrednost(_objForma, "BSTANJE"))
        End Using
        Assert.Equal({"Napačen podatek!  Vrednost Čeki mora biti številka!"}, _aSporocila.ToArray())
    End Sub

    ''' <summary>
    ''' The language of the user setting _gsTipPrevoda, taken when the main window starts, translates
    ''' the dialogs' captions by the table slovar.
    ''' </summary>
    <Fact>
    Public Sub Prevodi_JezikIzNastavitveUporabnika()
        CynoTia.My.MySettings.Default._gsTipPrevoda = "EN"
        Try
            Using _objGlavno As New GlavnoOkno(True), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("GLAVA")
                Assert.Equal("Document header", _objForma.Text)
            End Using
        Finally
            CynoTia.My.MySettings.Default._gsTipPrevoda = ""
            AppVars._gsTipPrevoda = ""
            Izvedi("delete from slovar where TIP='EN' and PREBESEDA=''")
        End Try
    End Sub

    ''' <summary>
    ''' An advance invoice on a header (its total looked up in NRACUN): the amount already linked to this
    ''' document, else what the other documents left; an advance used up is refused with a message.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_AvansniRacunDaNepovezaniZnesek()
        Dim _aSporocila As New List(Of String)
        Dim _aZneski As New List(Of Double)
        Using Sporocila(_aSporocila)
            For Each _sDokument As String In {"2026N10000010", "2026N10000011"}
                Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("GLAVA")
                    _objForma._sStevilkaDok = _sDokument
                    Vnesi(_objForma, "STAVANSA", "2026N10000001")
                    _aZneski.Add(Vrednost(_objForma, "ZNESEKPREDPL"))
                    Vnesi(_objForma, "STAVANSA3", "2026N10000002")
                    Assert.Equal("", mDic._VAR("STAVANSA3", _objForma))
                End Using
            Next
        End Using
        Assert.Equal({600.0, 400}, _aZneski.ToArray())
        Assert.Equal(2, _aSporocila.Count)
        Assert.All(_aSporocila, Sub(t) Assert.StartsWith("Avansi račun je bil že v celoti povezan", t))
    End Sub

    ''' <summary>
    ''' An unknown advance invoice after a known one is refused, its description cleared, and refused
    ''' again when the field, given the focus back after the message, is left once more.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_NeznanAvansniRacunOstaneZavrnjen()
        Dim _aSporocila As New List(Of String)
        Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("GLAVA")
            _objForma._sStevilkaDok = "2026N10000010"
            Vnesi(_objForma, "STAVANSA", "2026N10000001")
            Assert.True(Vnesi(_objForma, "STAVANSA", "2026N19999999"))
            Assert.Equal("", mDic._VrniHitext("STAVANSA", _objForma)._ulblOpisSifre.Text)
            Assert.True(Vnesi(_objForma, "STAVANSA", "2026N19999999"))
        End Using
        Assert.Equal(2, _aSporocila.Count)
    End Sub

    ''' <summary>
    ''' With the setting MIT, a header's prepayments are the instalments of the pro-forma invoices that
    ''' went into it, asked for only while the field holds 0.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_PredplacilaSestejeObrokePredracunov()
        Dim _aSporocila As New List(Of String)
        AppVars._VARGLOB("MIT", "L", "1")
        Try
            Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("GLAVA")
                _objForma._sStevilkaDok = "2026N10000010"
                Vnesi(_objForma, "N_PREDPLACILO", 0)
                Assert.Equal(300.0, Vrednost(_objForma, "N_PREDPLACILO"))
                Vnesi(_objForma, "N_PREDPLACILO", 250)
                Assert.Equal(250.0, Vrednost(_objForma, "N_PREDPLACILO"))
            End Using
        Finally
            AppVars._VARGLOB("MIT", "L", "0")
        End Try
        Assert.Equal({"Ali izberem vsa predplačila?"}, _aSporocila.ToArray())
    End Sub

    ''' <summary>The cash count sums coins (cents in the name) and notes (euros in the name).</summary>
    <Fact>
    Public Sub SplosnaRTF_SeznamDenarjaSesteje()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("SEZNAMDENARJA")
            Vnesi(_objForma, "ENOTAC50", 3)
            Vnesi(_objForma, "ENOTA020", 2)
            Vnesi(_objForma, "ENOTA100", 1)
            Assert.Equal(141.5, Vrednost(_objForma, "SUMZNESEK"))
        End Using
    End Sub

    ''' <summary>
    ''' Instalments of an invoice: the number entered becomes the invoice number of this year, which
    ''' brings customer, amount (DZNESEK within 0.5 of ZNESEK), what is paid and the next instalment.
    ''' An unknown number clears the document fields.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_ObrokiRacunaIzStevilkeDokumenta()
        Dim _sStevilka As String = Now.Year & "N10000077"
        Izvedi("insert into NRACUN (STEVILKA, STRANKA, DATUM, VALUTA, ZNESEK, DZNESEK) values ('" & _sStevilka & "', '1002', '2026-12-01', '2026-12-31', 900, 900.2)")
        Izvedi("insert into OBROKIPLAC (STEVILKA, ZAPOREDJE, ZNESEK, DATUM, BANKA, DOKUMENT) values ('" & _sStevilka & "', 1, 200, '2026-12-02', 'NLB', ''), ('" & _sStevilka & "', 2, 100, '2026-12-03', 'NLB', '')")
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("OBROKIPLAC")
            Vnesi(_objForma, "ZAPDOK", "77")
            Assert.Equal(_sStevilka, IxderoPosPrinter._sStevilka)
            Assert.Equal(_sStevilka & "|1002|Mizarstvo Vidmar", mDic._VAR("STEVILKA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma) & "|" & mDic._VrniHitext("STRANKA", _objForma)._ulblOpisSifre.Text)
            Assert.Equal({900.2, 300, 3, 600.2, 600.2}, {"SUMZNESEK", "PLZNESEK", "ZAPOREDJE", "RAZZNESEK", "ZNESEK"}.Select(Function(p) Math.Round(Vrednost(_objForma, p), 2)).ToArray())
            Vnesi(_objForma, "ZAPDOK", "78")
            Assert.Equal("|", mDic._VAR("STEVILKA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma))
            Assert.Equal({0.0, 0, 1}, {"SUMZNESEK", "PLZNESEK", "ZAPOREDJE"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            ' An emptied number counts as 0.
            Vnesi(_objForma, "ZAPDOK", "")
            Assert.Equal(Now.Year & "N10000000", IxderoPosPrinter._sStevilka)
        End Using
    End Sub

    ''' <summary>
    ''' F3 on an instalment lists the document's instalments in SplosnaGrid; Enter brings the chosen one.
    ''' An instalment entered by hand is read the same way (OBROKIPLAC_PRE).
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_ObrokIzSeznamaAliVnesen()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("OBROKIPLAC")
            mDic._VAR("STEVILKA", _objForma, "2026N10000010")
            Using Odgovori(Function(f)
                               Dim _objGrid As SplosnaGrid = TryCast(f, SplosnaGrid)
                               If _objGrid Is Nothing Then Return False
                               Postavi(_objGrid, "ZAPOREDJE", 1)
                               Tipka(_objGrid, Keys.Enter)
                               Return True
                           End Function)
                Tipka(mDic._VrniHitext("ZAPOREDJE", _objForma)._uTextBox, Keys.F3)
            End Using
            Assert.Equal("1|NLB|IZP-001", mDic._VAR("ZAPOREDJE", _objForma) & "|" & mDic._VAR("BANKA", _objForma) & "|" & mDic._VAR("DOKUMENT", _objForma))
            Assert.Equal(1000.0, Vrednost(_objForma, "ZNESEK"))
            Assert.Equal(#12/5/2026#, CDate(mDic._VAR("DATUM", _objForma)))
            ' Another sequence typed in brings that instalment.
            Vnesi(_objForma, "ZAPOREDJE", 2)
            Assert.Equal("440|IZP-002|10.12.2026", Vrednost(_objForma, "ZNESEK") & "|" & mDic._VAR("DOKUMENT", _objForma) & "|" & CDate(mDic._VAR("DATUM", _objForma)).ToString("dd.MM.yyyy"))
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("OBROKIPLAC_PRE")
            mDic._VAR("STEVILKA", _objForma, "2026P10000001")
            Vnesi(_objForma, "ZAPOREDJE", 1)
            Assert.Equal("SKB|IZP-003", mDic._VAR("BANKA", _objForma) & "|" & mDic._VAR("DOKUMENT", _objForma))
            Assert.Equal(300.0, Vrednost(_objForma, "ZNESEK"))
            ' A number that is no number counts as 0.
            Vnesi(_objForma, "ZAPDOK", "x")
            Assert.Equal(Now.Year & "P10000000", IxderoPosPrinter._sStevilka)
        End Using
    End Sub

    ''' <summary>
    ''' Instalments of a receipt that is no receipt of this year: the header comes from the instalment
    ''' rows themselves and stays editable.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_ObrokiPrejemaZLastnoGlavo()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("OBROKIPLAC_PR")
            Vnesi(_objForma, "ZAPDOK", "RAC-77/2026")
            Assert.Equal("RAC-77/2026|1002|Mizarstvo Vidmar|True", mDic._VAR("STEVILKA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma) & "|" & mDic._VrniHitext("STRANKA", _objForma)._ulblOpisSifre.Text & "|" & mDic._VrniHitext("SUMZNESEK", _objForma)._Enabled)
            Assert.Equal({450.0, 150, 2, 300}, {"SUMZNESEK", "PLZNESEK", "ZAPOREDJE", "RAZZNESEK"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Quick till: a receipt of this year gives its payment and header; a closed or missing receipt is
    ''' refused with a message, and the focus stays in the field.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_HitraBlagajnaPopravekSamoOdprtegaRacuna()
        Dim _sLeto As String = Now.Year.ToString
        Dim _aSporocila As New List(Of String)
        Izvedi("insert into HRACUN (STEVILKA, KUMULATIVA, MIZA, CAS, DATUM, ZNESEK, STRANKA, OPISKUPCA) values ('" & _sLeto & "H00000051', 0, '7', '', '2026-12-15', 12.5, '1001', 'Kos'), ('" & _sLeto & "H00000052', 3, '2', '', '2026-12-15', 4, '', '')")
        Izvedi("insert into SEZNAMNP (STEVILKA, SIFRA, ZNESEK, RAZLIKA) values ('" & _sLeto & "H00000051', ' 1', 12.5, 0)")
        Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("HitraBlagajna_GPF5")
            Assert.False(Vnesi(_objForma, "STEVILKARACUNA", "51"))
            Assert.Equal(" 1|7|1001|Kos", mDic._VAR("VRSTAPLACI", _objForma) & "|" & mDic._VAR("MIZA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma) & "|" & mDic._VAR("OPISKUPCA", _objForma))
            Assert.Equal(12.5, Vrednost(_objForma, "ZNESEKPLAC"))
            Assert.True(Vnesi(_objForma, "STEVILKARACUNA", "52"))
            Assert.True(Vnesi(_objForma, "STEVILKARACUNA", "53"))
        End Using
        Assert.Equal({"RAČUN: " & _sLeto & "H00000052 JE ŽE ZAKLJUČEN!" & vbLf & "POPRAVLJANJE NI DOVOLJENO!", "RAČUN: " & _sLeto & "H00000053 NE OBSTAJA!"}, _aSporocila.Select(Function(t) t.Replace(vbCr, "")).ToArray())
    End Sub

    ''' <summary>
    ''' The business date asks for the closing hour without writing it: a stored hour stays as it is.
    ''' </summary>
    <Fact>
    Public Sub MojDATE_BereUroZakljuckaInJeNePrepise()
        AppVars._VARGLOB("ZAKLJUCEKPOSLOVNEGADNE", "N", "5")
        Try
            Dim _dDatum As Date = SplosneFinP._MojDATE()
            Assert.Equal(If(Now.Hour < 5, Today.AddDays(-1), Today), _dDatum.Date)
            Assert.Equal("5", Baza.Vrstice("select VREDNOST from globnast where SPREMENLJIVKA='ZAKLJUCEKPOSLOVNEGADNE'").Rows(0)(0))
        Finally
            AppVars._VARGLOB("ZAKLJUCEKPOSLOVNEGADNE", "N", "0")
        End Try
    End Sub

    ''' <summary>
    ''' A work order line: a changed quantity or warehouse reads the stock of the article there and in
    ''' all (dbo._fnVrniZalogoSifre) and what is left after the request.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_NalogZalogaInRazlika()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("NALOG")
            mDic._VAR("SIFRABLAGA", _objForma, "VIJAK-M8")
            Vnesi(_objForma, "ZAHKOLICINA", 200)
            Assert.Equal({1500.0, 1300, 1500}, {"ZALOGA", "RAZLIKA", "ZALOGACELA"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            Vnesi(_objForma, "SKLAD1", "01")
            Vnesi(_objForma, "ZAHKOLICINA", 1600)
            Assert.Equal(-100.0, Vrednost(_objForma, "RAZLIKA"))
        End Using
    End Sub

    ''' <summary>
    ''' The price calculator: an article gives its list price, the discount levels with and without VAT
    ''' and the margin; the inputs give the price by discounts and raise, and its margin.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_IzracunCene()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("IZRACUN_CENE")
            Vnesi(_objForma, "SIFRABLAGA", "PLOSCA-18")
            Assert.Equal("3830001000035|0000102", mDic._VAR("KODA", _objForma) & "|" & mDic._VAR("DOBAVITELJ", _objForma))
            Assert.Equal({8.0, 10, 12, 9, 10.8, 8, 9.6, 25, -100}, {"ZNABCENA", "ZPRODCENA", "ZPRODCENAZDDV", "PRODCENA10", "PRODCENAZDDV10", "PRODCENA20", "PRODCENAZDDV20", "ZMARZA", "MARZA"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            Vnesi(_objForma, "NABCENA", 10)
            Vnesi(_objForma, "POPUST1", 10)
            Vnesi(_objForma, "DVIGCENE", 20)
            Assert.Equal({10.8, 12.96, 35}, {"PRODCENA", "PRODCENAZDDV", "MARZA"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
        End Using
    End Sub

    ''' <summary>Due date and days of a transfer follow each other and the date.</summary>
    <Fact>
    Public Sub SplosnaRTF_ValutaInDnevi()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("PRENOSDOKMIT")
            Vnesi(_objForma, "STVALUTA", 30)
            Assert.Equal(Today.AddDays(30), CDate(mDic._VAR("VALUTA", _objForma)))
            Vnesi(_objForma, "VALUTA", Today.AddDays(45))
            Assert.Equal(45.0, Vrednost(_objForma, "STVALUTA"))
            Vnesi(_objForma, "DATUM", Today.AddDays(5))
            Assert.Equal(Today.AddDays(50), CDate(mDic._VAR("VALUTA", _objForma)))
        End Using
    End Sub

    ''' <summary>A part whose code with the others would pass 30 characters is refused.</summary>
    <Fact>
    Public Sub SplosnaRTF_RazrezBlagaOmejiDolzinoSifre()
        Dim _aSporocila As New List(Of String)
        Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("RAZREZBLAGA")
            mDic._VAR("SIFRA1", _objForma, "ABCDEFGHIJ")
            mDic._VAR("SIFRA2", _objForma, "KLMNOPQR")
            mDic._VAR("SIFRA3", _objForma, "S")
            Assert.False(Vnesi(_objForma, "RAZ1LUKNJA", "TUVWXYZ12"))
            Assert.True(Vnesi(_objForma, "RAZ7LUKNJA", "TUVWXYZ123"))
        End Using
        Assert.Equal({"Skupna dolžina šifre je več kot 30 znakov!"}, _aSporocila.ToArray())
    End Sub

    ''' <summary>
    ''' A quick-till line: the price with VAT follows the price and back; F5 on the discount opens the
    ''' discount calculator (Splosna) on the line's price with VAT, and "Potrdi" gives the discount.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_VrsticaBlagajneCenaInPopust()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("HITRABLAGAJNA_VRSTICA")
            mDic._VAR("PROCDAVKA", _objForma, 22)
            Vnesi(_objForma, "PRODCENA", 100)
            Assert.Equal(122.0, Vrednost(_objForma, "PRODCENAZDDV"))
            Vnesi(_objForma, "PRODCENAZDDV", 244)
            Assert.Equal(200.0, Vrednost(_objForma, "PRODCENA"))
            Dim _nStara As Double
            Using Odgovori(Function(f)
                               If Not TypeOf f Is Splosna Then Return False
                               _nStara = Vrednost(f, "STARAHCENAZDDVV")
                               mDic._VAR("NOVAHCENAZDDVV", f, 183)
                               Klikni(f, "Potrdi")
                               Return True
                           End Function)
                Tipka(mDic._VrniHitext("POPUST", _objForma)._uTextBox, Keys.F5)
            End Using
            Assert.Equal(244.0, _nStara)
            Assert.Equal(25.0, Vrednost(_objForma, "POPUST"))
        End Using
    End Sub

    ''' <summary>
    ''' The rules that read one row into the form: a customer's ramp (padded to 7), an ice-cream sheet or
    ''' a new one, a receipt of the customs rate, a button's article name, the unit of a component, a
    ''' label's article with its check group 3, and a delivery note number.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_PravilaPreberejoVrsticoIzBaze()
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("BRANOLIO_STRANKA_RAMPA")
            Vnesi(_objForma, "SIFRA", "1001")
            Vnesi(_objForma, "RAMPA", "5")
            Assert.Equal("Skladišče Kos|      5|Gradnje Kos d.o.o.", mDic._VAR("NAZIV", _objForma) & "|" & mDic._VAR("RAMPA", _objForma) & "|" & mDic._VrniHitext("SIFRA", _objForma)._ulblOpisSifre.Text)
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("Sladoled_GP")
            Vnesi(_objForma, "STEVILKA", "15")
            Assert.Equal({12.0, 20, 2.5, 4}, {"SADNI", "MLECNI", "OSTANEKSADNI", "OSTANEKMLECNI"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            Assert.Equal(#7/15/2026#, CDate(mDic._VAR("DATUM", _objForma)))
            Vnesi(_objForma, "STEVILKA", "16")
            Assert.Equal(Today, CDate(mDic._VAR("DATUM", _objForma)))
            Assert.Equal(0.0, Vrednost(_objForma, "SADNI"))
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("PRENOS_CS_PREJEM_NA_PREJEM")
            Vnesi(_objForma, "STCS_PREJEM", "2026C10000001")
            Assert.Equal("USD", mDic._VAR("IMETECAJA", _objForma))
            Assert.Equal(1.0512, Vrednost(_objForma, "SREDNJI"))
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("Doloci_sifro_gumbu_HB_GP")
            Vnesi(_objForma, "SIFRABLAGA", "LEPILO-D3")
            Assert.Equal("Lepilo za les D3, 1 kg", mDic._VAR("NAZIV", _objForma))
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("NORMATIV")
            Vnesi(_objForma, "PODSIFRA", "PLOSCA-18")
            Assert.Equal("M2", mDic._VAR("ENOTAN", _objForma))
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("NALEPKE")
            Vnesi(_objForma, "SIFRA", "PLOSCA-18")
            Assert.Equal("Plošča iverna 18 mm|3830001000035", mDic._VAR("NAZIV", _objForma) & "|" & mDic._VAR("KODA", _objForma))
            Assert.Equal(40.0, Vrednost(_objForma, "ZALOGACELA"))
            Assert.Equal({"Cena na nalepki", "Črtna koda"}, _objForma.Controls.Find("P_CheckBox3", True).Select(Function(c) c.Text).ToArray())
        End Using
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("HitraBlagajna_TPDOBINT")
            Vnesi(_objForma, "STEVILKADOBAVNICE", "12")
            Assert.Equal(Now.Year & "A50000012", mDic._VrniHitext("STEVILKADOBAVNICE", _objForma)._OpisSifre)
        End Using
    End Sub

    ''' <summary>
    ''' ProdajaSplosna keeps a stored top that fits in the main window, only lowered by its status
    ''' strip; one that would reach past the bottom moves up by its own height.
    ''' </summary>
    <Fact>
    Public Sub ProdajaSplosna_PolozajIzSlovarja()
        For Each _nZgoraj As Integer In {100, AppVars._MDIParent.Height - 100}
            Using _objForma As New ProdajaSplosna
                _objForma.Top = _nZgoraj
                _objForma._sTabelaDic = "BPOROCI"
                _objForma._Azuriraj()
                Assert.Equal(If(_nZgoraj = 100, 100 + _objForma.StatusStrip1.Height, _nZgoraj - _objForma.Height), _objForma.Top)
            End Using
        Next
    End Sub

    ''' <summary>ProdajaSplosna also builds check group 3 from its own rows.</summary>
    <Fact>
    Public Sub ProdajaSplosna_SkupinaKljukic3()
        Using _objForma As ProdajaSplosna = Forma(Of ProdajaSplosna)("NALEPKE")
            Assert.Equal(2, _objForma.Controls.Find("P_CheckBox3", True).Length)
        End Using
    End Sub

    ''' <summary>
    ''' A cash receipt of this year is read by its sequence; a new sequence prepares an empty one.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_PrejemekPoZaporedni()
        Dim _sStevilka As String = Now.Year & "000000005"
        Izvedi("insert into PREJEMEK (STEVILKA, STRANKA, DATUM, RACUN, OPOMBA, ZNESEKGOT, ZNESEKKARTIC, NACINPLAC) values ('" & _sStevilka & "', '1003', '2026-12-11', '', 'Kavcija', 80, 20, 'K')")
        Using _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("PREJEMEK")
            Vnesi(_objForma, "ZAPOBRE", "5")
            Assert.Equal(_sStevilka & "|1003|Kavcija|K", mDic._VAR("STEVILKA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma) & "|" & mDic._VAR("OPOMBA", _objForma) & "|" & mDic._VAR("NACINPLAC", _objForma))
            Assert.Equal({80.0, 20, 1}, {"ZNESEKGOT", "ZNESEKKARTIC", "ZAPOREDJE"}.Select(Function(p) Vrednost(_objForma, p)).ToArray())
            Vnesi(_objForma, "ZAPOBRE", "6")
            Assert.Equal(Now.Year & "000000006||", mDic._VAR("STEVILKA", _objForma) & "|" & mDic._VAR("STRANKA", _objForma) & "|" & mDic._VAR("OPOMBA", _objForma))
            Assert.Equal(Today, CDate(mDic._VAR("DATUM", _objForma)))
            Vnesi(_objForma, "ZAPOBRE", "")
            Assert.Equal(Now.Year & "000000000", IxderoPosPrinter._sStevilka)
        End Using
    End Sub

    ''' <summary>
    ''' A serial number on a document line: on an invoice it must belong to the article and be unsold; an
    ''' unknown one has no receipt; on a receipt (D) a changed one that exists is a duplicate.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_SerijskaStevilka()
        Dim _aSporocila As New List(Of String)
        Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("SERIJSKE")
            _objForma._sOznakaDok = "N"
            mDic._VAR("SIFRABLAGA", _objForma, "PLOSCA-18")
            Vnesi(_objForma, "SERIJSKA", "SN-1001")
            Assert.Equal("24 mesecev|2026D10000001", mDic._VAR("GARANCIJA", _objForma) & "|" & mDic._VAR("PREJEM", _objForma))
            Vnesi(_objForma, "SERIJSKA", "SN-1002")
            Vnesi(_objForma, "SERIJSKA", "SN-9999")
            Assert.Equal("", mDic._VAR("SERIJSKA", _objForma))
            mDic._VAR("SIFRABLAGA", _objForma, "VIJAK-M8")
            Vnesi(_objForma, "SERIJSKA", "SN-1001")
            _objForma._sOznakaDok = "D"
            Vnesi(_objForma, "SERIJSKA", "SN-1002")
            Assert.Equal("", mDic._VAR("SERIJSKA", _objForma))
        End Using
        Assert.Equal({"Serijska številka je že prodana na (DOB./RAČ.):  / 2026N10000010", "Serijska številka se nima prejema!", "Serijska številka pripada šifri blaga: PLOSCA-18! ", "Serijska številka že obstaja na prejemu: 1 PODVAJANJE NI DOVOLJENO!"}, _aSporocila.ToArray())
    End Sub

    ''' <summary>
    ''' A customer's old DOS data: its folder becomes the dBase path; a customer without one is refused.
    ''' </summary>
    <Fact>
    Public Sub SplosnaRTF_PotDoPodatkovStranke()
        Dim _aSporocila As New List(Of String)
        Dim _sPrejsnja As String = AppVars._gsDBF
        Try
            Using _objOdgovori = Sporocila(_aSporocila), _objForma As SplosnaRTF = Forma(Of SplosnaRTF)("PRENOS_DOS_PREJEM_NA_RACUN")
                Assert.False(Vnesi(_objForma, "STRANKA", "1001"))
                Assert.Equal("/tmp/dos/kos", AppVars._gsDBF)
                Assert.True(Vnesi(_objForma, "STRANKA", "1002"))
                Assert.Equal("", mDic._VAR("STRANKA", _objForma))
            End Using
        Finally
            AppVars._gsDBF = _sPrejsnja
        End Try
        Assert.Equal(1, _aSporocila.Count)
        Assert.StartsWith("STRANKA: 1002 NIMA VPISANE POTI!", _aSporocila(0))
    End Sub

#End Region
End Class
