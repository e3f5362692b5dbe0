Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports GMap.NET.WindowsForms

''' <summary>
''' The jobs that rest on outside hosts, against their stand-ins: the mail inbox (Outlook), the map
''' (GMap.NET), scanning (TWAIN), the two web services through their proxies and the zip routines
''' (J#), then the rules they rest on.
''' </summary>
Public Class GostiteljiTests
    Implements IClassFixture(Of SpletneStoritve), IDisposable

    Private ReadOnly _sPostaMapa As String = Environment.GetEnvironmentVariable("POSTA_MAPA")
    Private ReadOnly _objGlavno As GlavnoOkno

    Public Sub New()
        Baza.Povezi()
        ' The map sizes itself by the main window: a shown one of the test's own, closed after it.
        _objGlavno = New GlavnoOkno(True)
        AppVars._gsUporabnik = "TEST"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("POSTA_MAPA", _sPostaMapa)
        _objGlavno.Dispose()
    End Sub

#Region "Pomočniki"

    Private Shared Function NovaMapa() As String
        Dim _sMapa As String = Path.Combine(Path.GetTempPath(), "cynotia" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(_sMapa)
        Return _sMapa
    End Function

    ''' <summary>
    ''' A mail store of its own (POSTA_MAPA) with the mail folder _sMapa inside a store folder, as
    ''' Outlook keeps it, holding one .eml file per mail (m1, m2, ...); the path of the mail folder.
    ''' </summary>
    Private Shared Function NovaPosta(ByVal _sMapa As String, ByVal ParamArray _aPosta() As String) As String
        Dim _sKoren As String = NovaMapa()
        Dim _sPot As String = Path.Combine(_sKoren, "Osebne mape", _sMapa)
        Directory.CreateDirectory(_sPot)
        For _i As Integer = 0 To _aPosta.Length - 1
            File.WriteAllText(Path.Combine(_sPot, "m" & (_i + 1) & ".eml"), _aPosta(_i), Encoding.UTF8)
        Next
        Environment.SetEnvironmentVariable("POSTA_MAPA", _sKoren)
        Return _sPot
    End Function

    Private Shared Function Posta(ByVal _sOd As String, ByVal _sZadeva As String, ByVal _sDatum As String, ByVal _sTelo As String) As String
        Return "From: " & _sOd & vbLf & "To: prodaja@cynotia.si" & vbLf & "Subject: " & _sZadeva & vbLf & "Date: " & _sDatum & vbLf & vbLf & _sTelo & vbLf
    End Function

    ''' <summary>Answers an InputBox (a plain Form): types _sOdgovor into its text box and confirms.</summary>
    Private Shared Sub OdgovoriVnosu(ByVal _objForma As Form, ByVal _sOdgovor As String)
        Kontrole(_objForma).OfType(Of TextBox)().First().Text = _sOdgovor
        _objForma.AcceptButton.PerformClick()
    End Sub

    Private Shared Function Kontrole(ByVal _objStars As Control) As IEnumerable(Of Control)
        Return _objStars.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Kontrole(c)))
    End Function

    ''' <summary>The order numbers the inbox lists, in list order.</summary>
    Private Shared Function Dokumenti(ByVal _objInbox As EPostaInbox) As String
        Return String.Join(",", _objInbox._objDokumentDT.DefaultView.Cast(Of DataRowView)().Select(Function(r) r("STEVILKA").ToString))
    End Function

#End Region

#Region "Posta"

    ''' <summary>
    ''' The inbox lists the mails of the documents' folder beside the orders of the unit and year, and
    ''' shows the text of the mail clicked; "Prenesi v bazo" keeps the chosen mail with the chosen order.
    ''' </summary>
    <Fact>
    Public Sub PrejetaNarocila_PrikazePostoInPrenesePostoKNarocilu()
        NovaPosta("Narocila",
                  Posta("Gradnje Kos <narocila@kos.si>", "Naročilo N-118/24", "Mon, 06 May 2024 08:15:00 +0200", "Prosimo za 200 vijakov M8x40."),
                  Posta("Mizarstvo Vidmar <info@vidmar.si>", "Dopolnitev naročila MV-0042", "Thu, 16 May 2024 10:30:00 +0200", "Dodajte še 12 plošč."))
        Dim _sLeto As String = AppVars._gsLetoKnjizenja
        Dim _aPosta As New List(Of String), _sDokumenti As String = "", _sTelo As String = "", _bTeloVidno As Boolean
        AppVars._gsLetoKnjizenja = "2024"
        Try
            Using Dialogi.Odgovori(Function(f)
                                       Dim _objInbox = TryCast(f, EPostaInbox)
                                       If _objInbox Is Nothing Then Return False
                                       For Each _objVrstica As DataGridViewRow In _objInbox._objInBoxDGV.Rows
                                           _aPosta.Add(_objVrstica.Cells("Od").Value & "|" & _objVrstica.Cells("Zadeva").Value & "|" & _objVrstica.Cells("ID").Value)
                                       Next
                                       _sDokumenti = Dokumenti(_objInbox)
                                       _objInbox._objInBoxDGV.CurrentCell = _objInbox._objInBoxDGV.Rows(1).Cells("Od")
                                       _objInbox._objBodyRTB.Text = ""
                                       GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(_objInbox._objInBoxDGV, New Object() {New DataGridViewCellEventArgs(1, 1)})
                                       _sTelo = _objInbox._objBodyRTB.Text
                                       _bTeloVidno = Not _objInbox._objBodyRTB.Bounds.IntersectsWith(_objInbox._objInBoxDGV.Bounds) And _objInbox._objBodyRTB.Height > 0
                                       _objInbox._objDokumentBS.Position = _objInbox._objDokumentBS.Find("STEVILKA", "2024K10000002")
                                       _objInbox._GumbShrani.PerformClick()
                                       Return True
                                   End Function)
                ePosta._PrejetaNarocila("10")
            End Using
        Finally
            AppVars._gsLetoKnjizenja = _sLeto
        End Try

        Assert.Equal({"Gradnje Kos <narocila@kos.si>|Naročilo N-118/24|m1", "Mizarstvo Vidmar <info@vidmar.si>|Dopolnitev naročila MV-0042|m2"}, _aPosta)
        Assert.Equal("2024K10000003,2024K10000002,2024K10000001", _sDokumenti)
        Assert.Equal("Dodajte še 12 plošč.", _sTelo)
        ' The text lies below the list of mails, not under it.
        Assert.True(_bTeloVidno)
        Assert.Equal("2024K10000002_m2.txt", Baza.Vrstice("select Picture1Path from NAROCILOK where STEVILKA='2024K10000002'").Rows(0)(0))
        Dim _sPriloga As String = Encoding.UTF8.GetString(Baza.Vrstice("select [BINARY] from DATOTEKE_BINARY where POT='2024K10000002_m2.txt'").Rows(0)(0))
        Assert.Contains("Od: Mizarstvo Vidmar <info@vidmar.si>", _sPriloga)
        Assert.Contains("Zadeva: Dopolnitev naročila MV-0042", _sPriloga)
        Assert.EndsWith(vbCrLf & vbCrLf & "Dodajte še 12 plošč.", _sPriloga)
    End Sub

    ''' <summary>
    ''' The folder of the received documents is the user's FOLDERDOKUMENTOV, else "Narocila", found by
    ''' name (case ignored) at any depth of the store; none gives Nothing.
    ''' </summary>
    <Fact>
    Public Sub MapaDokumentov_PoNastavitviUporabnikaAliNarocila()
        NovaPosta("Narocila", Posta("a@b.si", "X", "Mon, 06 May 2024 08:15:00 +0200", "x"))
        Dim _sKoren As String = Environment.GetEnvironmentVariable("POSTA_MAPA")
        Directory.CreateDirectory(Path.Combine(_sKoren, "Osebne mape", "Prejeto", "Dobavnice"))
        Dim _sUporabnik As String = AppVars._gsUporabnik
        Try
            Assert.Equal("Narocila", ePosta._MapaDokumentov().Name)
            Assert.Equal("Dobavnice", ePosta.GetFolderByName("DOBAVNICE", Nothing, 0).Name)
            Assert.Null(ePosta.GetFolderByName("Ni je", Nothing, 0))

            AppVars._gsUporabnik = "001"
            Assert.Equal("Narocila", ePosta._MapaDokumentov().Name)
            Izvedi("update NASTAVITVE set VREDNOST='dobavnice' where UPORABNIK='001' and SPREMENLJIVKA='FOLDERDOKUMENTOV'")
            Assert.Equal("Dobavnice", ePosta._MapaDokumentov().Name)
        Finally
            Izvedi("update NASTAVITVE set VREDNOST='Narocila' where UPORABNIK='001' and SPREMENLJIVKA='FOLDERDOKUMENTOV'")
            AppVars._gsUporabnik = _sUporabnik
        End Try
    End Sub

    ''' <summary>Delete on a mail, once confirmed, removes it from the folder and from the list.</summary>
    <Fact>
    Public Sub PrejetaNarocila_DeleteIzbrisePostoIzMapeInSeznama()
        Dim _sMapa As String = NovaPosta("Narocila",
                                         Posta("a@kos.si", "Prvo", "Mon, 06 May 2024 08:15:00 +0200", "1"),
                                         Posta("b@vidmar.si", "Drugo", "Mon, 06 May 2024 09:15:00 +0200", "2"))
        Dim _nKorak As Integer = 0, _sOstale As String = ""
        Using Dialogi.Odgovori(Function(f)
                                   Dim _objInbox = TryCast(f, EPostaInbox)
                                   Dim _objMsg = TryCast(f, MojMsgBox)
                                   If _objInbox IsNot Nothing And _nKorak = 0 Then
                                       _nKorak = 1
                                       _objInbox._objInBoxDGV.CurrentCell = _objInbox._objInBoxDGV.Rows(0).Cells("Od")
                                       _objInbox.BeginInvoke(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(_objInbox._objInBoxDGV, New Object() {New KeyEventArgs(Keys.Delete)}))
                                   ElseIf _objMsg IsNot Nothing And _nKorak = 1 Then
                                       _nKorak = 2
                                       CType(_objMsg.TableLayoutPanel1.Controls("_YesButton"), Button).PerformClick()
                                   ElseIf _objInbox IsNot Nothing And _nKorak = 2 AndAlso Not Application.OpenForms.OfType(Of MojMsgBox)().Any(Function(m) m.Visible) Then
                                       _sOstale = String.Join(",", _objInbox._objInBoxDGV.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("ID").Value))
                                       _objInbox._GumbPrekini.PerformClick()
                                       Return True
                                   End If
                                   Return False
                               End Function)
            ePosta._PrejetaNarocila("10")
        End Using
        Assert.Equal("m2", _sOstale)
        Assert.Equal({"m2.eml"}, Directory.GetFiles(_sMapa).Select(Function(s) Path.GetFileName(s)))
    End Sub

    ''' <summary>
    ''' The order list searches from the typed value in the order of the sorted column (nothing found
    ''' leaves it empty), within the year (all years when there is none); sorted on the number itself
    ''' the number is not repeated as the second key.
    ''' </summary>
    <Fact>
    Public Sub PrejetaNarocila_IsceOdVpisaneVrednostiVLetuAliVsehLetih()
        NovaPosta("Narocila")
        Dim _sLeto As String = AppVars._gsLetoKnjizenja
        Dim _aSeznami As New List(Of String), _sSql As String = ""
        AppVars._gsLetoKnjizenja = "2024"
        Try
            Using Dialogi.Odgovori(Function(f)
                                       Dim _objInbox = TryCast(f, EPostaInbox)
                                       If _objInbox Is Nothing Then Return False
                                       _objInbox.ToolStripTextBox1.Text = "MV"
                                       _aSeznami.Add(Dokumenti(_objInbox))
                                       _objInbox.ToolStripTextBox1.Text = "Z"
                                       _aSeznami.Add(Dokumenti(_objInbox))
                                       _objInbox._objLetoKnjTextBox.Text = ""
                                       _objInbox._sLeto = ""
                                       _objInbox.ToolStripTextBox1.Text = "N"
                                       _aSeznami.Add(Dokumenti(_objInbox))
                                       _objInbox._objDokumentDGV.Sort(_objInbox._objDokumentDGV.Columns("STEVILKA"), ComponentModel.ListSortDirection.Ascending)
                                       _objInbox.ToolStripTextBox1.Text = "2024K10000002"
                                       _aSeznami.Add(Dokumenti(_objInbox))
                                       _sSql = _objInbox._sLastSql
                                       _objInbox._GumbPrekini.PerformClick()
                                       Return True
                                   End Function)
                ePosta._PrejetaNarocila("10")
            End Using
        Finally
            AppVars._gsLetoKnjizenja = _sLeto
        End Try
        Assert.Equal({"2024K10000002,2024K10000001", "", "2024K10000001,2023K10000001", "2024K10000002,2024K10000003"}, _aSeznami)
        Assert.EndsWith(" WHERE 1=1 and obrenota='10' AND STEVILKA >= '2024K10000002' ORDER BY STEVILKA ASC", _sSql)
    End Sub

#End Region

#Region "Zemljevid"

    ''' <summary>
    ''' The map of the customers asks for a phone and a start date and draws one marker per logged
    ''' position from that date on, in time order, centred on Ljubljana.
    ''' </summary>
    <Fact>
    Public Sub RisiZemljevidStrank_NarisePolozajeIzGpsLoga()
        Dim _nKorak As Integer = 0
        Dim _aOznake As New List(Of String), _sSredina As String = ""
        Using Dialogi.Odgovori(Function(f)
                                   Dim _objZemljevid = TryCast(f, Zemljevid)
                                   If _objZemljevid Is Nothing Then
                                       If f.GetType() IsNot GetType(Form) OrElse f.AcceptButton Is Nothing Then Return False
                                       OdgovoriVnosu(f, If(_nKorak = 0, "041555123", "2024-05-06 08:00"))
                                       _nKorak += 1
                                       Return True
                                   End If
                                   ' The map is open while its Load asks the two questions.
                                   If _nKorak < 2 Then Return False
                                   For Each _objSloj As GMapOverlay In _objZemljevid.GMapControl1.Overlays
                                       For Each _objOznaka As GMapMarker In _objSloj.Markers
                                           _aOznake.Add(_objOznaka.Position.Lat.ToString(Globalization.CultureInfo.InvariantCulture) & "/" & _objOznaka.Position.Lng.ToString(Globalization.CultureInfo.InvariantCulture) & " " & _objOznaka.ToolTipText)
                                       Next
                                   Next
                                   _sSredina = _objZemljevid.GMapControl1.Position.ToString
                                   _objZemljevid.Close()
                                   Return True
                               End Function)
            Zemljevid_Funkcije._RisiZemljevidStrank("", False)
        End Using
        Assert.Equal(2, _nKorak)
        Assert.Equal(3, _aOznake.Count)
        Assert.StartsWith("46.1512/14.3312 ", _aOznake(0))
        Assert.StartsWith("46.5547/15.6459 ", _aOznake(2))
        Assert.Contains("2024", _aOznake(0))
        Assert.Equal("{Lat=46.056900, Lng=14.505800}", _sSredina)
    End Sub

    ''' <summary>
    ''' Orodja → "Naslov na zemljevidu" marks the place typed at the "Kraj:" prompt where it lies;
    ''' Prekini opens no map.
    ''' </summary>
    <Fact>
    Public Sub NaslovNaZemljevidu_KrajNaSvojemMestuPrekiniNeOdpreZemljevida()
        Dim _aOdgovori As New Queue(Of String)({"Maribor", ""})
        Dim _aOdprto As New List(Of String)
        Dim _objOrodja As ToolStripMenuItem = AppVars._MDIParent.MenuStrip1.Items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = "O&rodja")
        Dim _objMeni As ToolStripItem = _objOrodja.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Naslov na zemljevidu")
        Using New Odgovor(Function(f)
                              If TypeOf f Is MojInputBox Then
                                  Dim _sKraj As String = _aOdgovori.Dequeue()
                                  CType(f, MojInputBox)._objTextBox.Text = _sKraj
                                  If _sKraj = "" Then CType(f, MojInputBox)._CancelButton.PerformClick() Else CType(f, MojInputBox)._OKButton.PerformClick()
                                  Return True
                              End If
                              Dim _objZemljevid = TryCast(f, Zemljevid)
                              If _objZemljevid IsNot Nothing Then
                                  _aOdprto.Add(_objZemljevid.GMapControl1.Position.ToString & " " & String.Join(",", _objZemljevid.GMapControl1.Overlays.SelectMany(Function(o) o.Markers).Select(Function(m) m.Position.ToString).Distinct()))
                                  _objZemljevid.Close()
                                  Return True
                              End If
                              ' The GPS viewer's questions, had it opened instead.
                              If f.GetType() Is GetType(Form) AndAlso f.CancelButton IsNot Nothing Then
                                  _aOdprto.Add(f.Text)
                                  CType(f.CancelButton, Button).PerformClick()
                                  Return True
                              End If
                              Return False
                          End Function)
            _objMeni.PerformClick()
            _objMeni.PerformClick()
        End Using
        Assert.Empty(_aOdgovori)
        Assert.Equal({"{Lat=46.554700, Lng=15.645900} {Lat=46.554700, Lng=15.645900}"}, _aOdprto)
    End Sub

#End Region

#Region "Skeniranje"

    ''' <summary>
    ''' A page is scanned and saved as an image ("SHRANI"), or pages are scanned into one PDF
    ''' ("SHRANI_PDF").
    ''' </summary>
    <Fact>
    Public Sub Skeniranje_ShraniStranAliVecstranskiPdf()
        Dim _sMapa As String = NovaMapa()
        Using _objForma As New Form1
            Using Dialogi.Odgovori(Function(f)
                                       If f IsNot _objForma Then Return False
                                       _objForma.CheckBox1.Checked = True
                                       _objForma.chkUseInt.Checked = False
                                       _objForma.txtRes.Text = "50"
                                       _objForma.txtRight.Text = "4"
                                       _objForma.txtBtm.Text = "6"
                                       _objForma.cmdAcquire.PerformClick()
                                       _objForma.txtFileName.Text = Path.Combine(_sMapa, "stran")
                                       _objForma.cboFileExt.SelectedItem = ".jpg"
                                       _objForma.cmdSave.PerformClick()
                                       Return True
                                   End Function)
                _objForma.ShowDialog()
            End Using
            Assert.Equal("SHRANI", _objForma.Tag)
            Assert.NotNull(_objForma.PictureBox1.Image)
        End Using
        Using _objSlika As Image = Image.FromFile(Path.Combine(_sMapa, "stran.jpg"))
            Assert.Equal(New Size(200, 300), _objSlika.Size)
        End Using

        Using _objForma As New Form1
            Using Dialogi.Odgovori(Function(f)
                                       If f IsNot _objForma Then Return False
                                       _objForma.txtFileName.Text = Path.Combine(_sMapa, "vec")
                                       _objForma.Button1.PerformClick()
                                       _objForma.cmdMultiPDF.PerformClick()
                                       Return True
                                   End Function)
                _objForma.ShowDialog()
            End Using
            Assert.Equal("SHRANI_PDF", _objForma.Tag)
            Assert.Equal("1", _objForma.txtMultiPDF.Text)
        End Using
        Dim _sPdf As String = File.ReadAllText(Path.Combine(_sMapa, "vec.pdf"), Encoding.GetEncoding(28591))
        Assert.StartsWith("%PDF-", _sPdf)
        Assert.Equal(2, Regex.Matches(_sPdf, "/Type\s*/Page\b").Count)
    End Sub

    ''' <summary>
    ''' The default frame of a scan, 0 to 6 inches each way, is 6 inches at any culture: at 100 dpi a
    ''' page of 600 x 600 pixels, also in Slovenian, where "6.0" reads as 60.
    ''' </summary>
    <Fact>
    Public Sub Skeniranje_PrivzetiOkvirJeSestPalcev()
        Dim _objKultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("sl-SI")
        Try
            Using _objForma As New Form1
                Using New Odgovor(Function(f)
                                      If f IsNot _objForma Then Return False
                                      _objForma.CheckBox1.Checked = True
                                      _objForma.chkUseInt.Checked = False
                                      _objForma.cmdAcquire.PerformClick()
                                      _objForma.Hide()
                                      Return True
                                  End Function)
                    _objForma.ShowDialog()
                End Using
                Assert.Equal(New Size(600, 600), _objForma.PictureBox1.Image.Size)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = _objKultura
        End Try
    End Sub

#End Region

#Region "Spletne storitve"

    ' The proxies derive from System.Web.Services, which this project does not reference, so they are
    ' made by name and called late-bound.
    Private Shared Function Proksi(ByVal _sRazred As String) As Object
        Return Activator.CreateInstance(Type.GetType(_sRazred & ", CynoTia", True))
    End Function

    <Fact>
    Public Sub TempConvert_OdgovarjaPrekProksija()
        Using _objProksi As IDisposable = Proksi("CynoTia.WebReference.TempConvert")
            Dim _objStoritev As Object = _objProksi
            Assert.Equal("100", _objStoritev.FahrenheitToCelsius("212"))
            Assert.Equal("212", _objStoritev.CelsiusToFahrenheit("100"))
            Assert.Equal("50.00 EUR", _objStoritev.TujeDnevnice("AT"))
        End Using
    End Sub

    <Fact>
    Public Sub UnitGetXml_OdgovarjaPrekProksija()
        Using _objProksi As IDisposable = Proksi("CynoTia.com.lorrodex.webservices.unit_get_xml")
            Dim _objStoritev As Object = _objProksi
            Dim _sNarocilo As String = "N" & Guid.NewGuid().ToString("N")
            Dim _objOdgovor = _objStoritev.InsertXML_MainOrder("K1", "M1", "LJ-AB123", _sNarocilo, "Dostava", "1", "1", "1", "0", "0", "0", "0", "0", "dispecer")
            Assert.Equal("OK", _objOdgovor.Attributes("status").Value)
            Assert.Equal("VNESENO", _objStoritev.GetXML_OrderStatus("K1", "M1", "LJ-AB123", _sNarocilo, "0").Attributes("stanje").Value)
            Assert.Equal("NI_NAROCILA", _objStoritev.GetXML_OrderStatus("K1", "M1", "LJ-AB123", _sNarocilo & "X", "0").Attributes("stanje").Value)
        End Using
    End Sub

#End Region

#Region "Zip"

    ''' <summary>The files of a folder, an empty one among them, zipped into one archive and unzipped into another folder.</summary>
    <Fact>
    Public Sub ZipIxdero_StisneMapoInJoRazpakira()
        Dim _sVir As String = NovaMapa(), _sCilj As String = NovaMapa()
        Dim _aPodatki(5000) As Byte
        Dim _objNakljucno As New Random(7)
        _objNakljucno.NextBytes(_aPodatki)
        File.WriteAllText(Path.Combine(_sVir, "opis.txt"), "Potni nalog 2024X00000001" & vbCrLf, Encoding.UTF8)
        File.WriteAllBytes(Path.Combine(_sVir, "priloga.bin"), _aPodatki)
        File.WriteAllBytes(Path.Combine(_sVir, "prazna.txt"), {})
        Dim _sArhiv As String = Path.Combine(NovaMapa(), "arhiv.zip")

        Assert.True(ZipIxdero.Compress(Directory.GetFiles(_sVir), _sArhiv))
        Assert.True(ZipIxdero.Uncompress(_sArhiv, _sCilj & Path.DirectorySeparatorChar))

        Assert.Equal({"opis.txt", "prazna.txt", "priloga.bin"}, Directory.GetFiles(_sCilj).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Equal("Potni nalog 2024X00000001" & vbCrLf, File.ReadAllText(Path.Combine(_sCilj, "opis.txt"), Encoding.UTF8))
        Assert.Equal(_aPodatki, File.ReadAllBytes(Path.Combine(_sCilj, "priloga.bin")))
        Assert.Empty(File.ReadAllBytes(Path.Combine(_sCilj, "prazna.txt")))
        ' As zip tools check it: the empty file's entry in the archive's directory is stored, or
        ' deflated to at least the two bytes of an empty block.
        Dim _aArhiv As Byte() = File.ReadAllBytes(_sArhiv)
        Dim _nMesto As Integer = Enumerable.Range(0, _aArhiv.Length - 46).First(Function(p) BitConverter.ToUInt32(_aArhiv, p) = &H2014B50UI AndAlso Encoding.UTF8.GetString(_aArhiv, p + 46, BitConverter.ToUInt16(_aArhiv, p + 28)) = "prazna.txt")
        Assert.True(BitConverter.ToUInt16(_aArhiv, _nMesto + 10) = 0 Or BitConverter.ToUInt32(_aArhiv, _nMesto + 20) >= 2)
    End Sub

    ''' <summary>
    ''' Compress writes a new archive over an old one; adding files to an archive replaces entries of
    ''' the same name and keeps the others; an entry in a subfolder that has no entry of its own is
    ''' unzipped into that folder; an entry that would land outside the target folder stops unzipping.
    ''' </summary>
    <Fact>
    Public Sub ZipIxdero_PrepiseDodajaInNeRazpakiraIzvenMape()
        Dim _sVir As String = NovaMapa(), _sCilj As String = NovaMapa()
        Dim _sArhiv As String = Path.Combine(NovaMapa(), "arhiv.zip")
        Dim _sA As String = Path.Combine(_sVir, "a.txt"), _sB As String = Path.Combine(_sVir, "b.txt"), _sC As String = Path.Combine(_sVir, "c.txt")
        File.WriteAllText(_sA, "prvi a")
        File.WriteAllText(_sB, "b")
        ZipIxdero.Compress({_sA, _sB}, _sArhiv)
        ZipIxdero.Compress({_sA}, _sArhiv)
        File.WriteAllText(_sA, "drugi a")
        File.WriteAllText(_sC, "c")
        ZipIxdero.CompressAddFilesToExistingZip({New java.io.File(_sA), New java.io.File(_sC)}, New java.io.File(_sArhiv))
        ZipIxdero.Uncompress(_sArhiv, _sCilj & Path.DirectorySeparatorChar)
        Assert.Equal({"a.txt=drugi a", "c.txt=c"}, Directory.GetFiles(_sCilj).Select(Function(s) Path.GetFileName(s) & "=" & File.ReadAllText(s)).OrderBy(Function(s) s, StringComparer.Ordinal))

        Dim _sPod As String = Path.Combine(NovaMapa(), "pod.zip")
        Dim _objIzhod As New java.util.zip.ZipOutputStream(New java.io.FileOutputStream(_sPod))
        _objIzhod.putNextEntry(New java.util.zip.ZipEntry("mapa/pod.txt"))
        _objIzhod.write(New SByte() {65}, 0, 1)
        _objIzhod.closeEntry()
        _objIzhod.close()
        Assert.True(ZipIxdero.Uncompress(_sPod, _sCilj & Path.DirectorySeparatorChar))
        Assert.Equal("A", File.ReadAllText(Path.Combine(_sCilj, "mapa", "pod.txt")))

        Dim _sZlo As String = Path.Combine(NovaMapa(), "zlo.zip")
        _objIzhod = New java.util.zip.ZipOutputStream(New java.io.FileOutputStream(_sZlo))
        _objIzhod.putNextEntry(New java.util.zip.ZipEntry("../ven.txt"))
        _objIzhod.write(New SByte() {65}, 0, 1)
        _objIzhod.closeEntry()
        _objIzhod.close()
        Dim _objNapaka As Exception = Assert.ThrowsAny(Of Exception)(Function() ZipIxdero.Uncompress(_sZlo, _sCilj & Path.DirectorySeparatorChar))
        Assert.Contains("outside of the target folder", _objNapaka.Message)
        Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(_sCilj), "ven.txt")))
    End Sub

#End Region

End Class

''' <summary>
''' The stand-in servers of the two web services (stubs/WebServices), built and started for the web
''' service tests on two free ports, where the proxies' URL settings point while the tests run; the
''' settings are put back and the servers stopped after them.
''' </summary>
Public Class SpletneStoritve
    Implements IDisposable

    Private ReadOnly _objStreznik As Process
    Private ReadOnly _aNastavitve As String() = {"POTNI_NET_WebReference_TempConvert", "POTNI_NET_com_lorrodex_webservices_unit_get_xml"}
    Private ReadOnly _aStare As New List(Of Object)

    Public Sub New()
        Dim _sKoren As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(_sKoren, "stubs", "WebServices"))
            _sKoren = Path.GetDirectoryName(_sKoren.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim _sProjekt As String = Path.Combine(_sKoren, "stubs", "WebServices")
        Using _objGradnja As Process = Process.Start(New ProcessStartInfo("dotnet", "build """ & _sProjekt & """ -nologo -v q") With {.UseShellExecute = False})
            _objGradnja.WaitForExit()
        End Using
        Dim _aVrata As Integer() = {ProstaVrata(), ProstaVrata()}
        For _i As Integer = 0 To 1
            _aStare.Add(Global.CynoTia.My.MySettings.Default(_aNastavitve(_i)))
            Global.CynoTia.My.MySettings.Default(_aNastavitve(_i)) = Regex.Replace(CStr(_aStare(_i)), ":\d+/", ":" & _aVrata(_i) & "/")
        Next
        ' Its first line says it listens (or, when it can't, its end comes first).
        Dim _objPoslusa As New Threading.ManualResetEvent(False)
        _objStreznik = New Process With {.StartInfo = New ProcessStartInfo("dotnet", """" & Path.Combine(_sProjekt, "bin", "Debug", "net10.0", "WebServices.dll") & """ --port " & _aVrata(0) & " --port " & _aVrata(1)) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler _objStreznik.OutputDataReceived, Sub(s, e) _objPoslusa.Set()
        _objStreznik.Start()
        _objStreznik.BeginOutputReadLine()
        _objPoslusa.WaitOne(60000)
    End Sub

    ''' <summary>A port of 127.0.0.1 that nothing listens on.</summary>
    Private Shared Function ProstaVrata() As Integer
        Dim _objPoslusalec As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        _objPoslusalec.Start()
        Dim _nVrata As Integer = CType(_objPoslusalec.LocalEndpoint, Net.IPEndPoint).Port
        _objPoslusalec.Stop()
        Return _nVrata
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For _i As Integer = 0 To 1
            Global.CynoTia.My.MySettings.Default(_aNastavitve(_i)) = _aStare(_i)
        Next
        If Not _objStreznik.HasExited Then _objStreznik.Kill()
        _objStreznik.Dispose()
    End Sub
End Class
