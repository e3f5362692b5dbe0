''' <summary>
''' The main window: every job of the program that no other form opens starts from its menu.
''' IzbiraNaziva creates it and shows it with ShowDialog; other forms size themselves by it.
''' </summary>
Public Class MDIParent

    ''' <summary>
    ''' Mono's text boxes measure a CR or LF within a line's text (a wrapped line, a message box's text)
    ''' as the text CR, in a format that leaves out trailing white space. Left with nothing to measure,
    ''' libgdiplus frees a pointer it never allocated, which corrupts the heap, and the program later
    ''' dies or hangs in another allocation. So that format measures its trailing spaces too, once, before
    ''' any job opens a form (.NET has no such format).
    ''' </summary>
    Shared Sub New()
        Dim _objRisar As Type = GetType(TextBox).Assembly.GetType("System.Windows.Forms.TextBoxTextRenderer")
        If _objRisar Is Nothing Then Exit Sub
        Dim _objOblika As StringFormat = CType(_objRisar.GetField("sf_nonprinting", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), StringFormat)
        _objOblika.FormatFlags = _objOblika.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
    End Sub

    Private Sub MDIParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Document entry refuses an empty user, so the user comes from the user-name setting.
        AppVars._gsUporabnik = New Encription()._Decrypt(My.Settings._gsUporabnikNaz)
        ' The language of the translations (table slovar); empty is Slovenian, nothing translated.
        AppVars._gsTipPrevoda = My.Settings._gsTipPrevoda
        ' The program is the travel-order application ("PN"), as its web references are named.
        AppVars._gsAplik = "PN"
        AddHandler Application.Idle, AddressOf _OmogociZadnjoModalno
        Me._UporabnikLbl.Text = AppVars._gsUporabnik
        _NaloziMeni()
    End Sub

    ''' <summary>
    ''' One menu entry per job that no other form opens; _Meni_Click starts each by its text.
    ''' </summary>
    Private Sub _NaloziMeni()
        _DodajMeni("&Dokumenti", New String() {"Potni nalogi", "Dobavnice", "Preštevilčenje potnih nalogov"})
        _DodajMeni("&Šifranti", New String() {"Obračunske enote", "Grupe blaga", "Izbira obračunske enote (F3)", "Normativi", "Cenik kupcev"})
        _DodajMeni("&Tečajnice", New String() {"Dnevni tečaji", "Carinski tečaji", "Izbira tečaja"})
        _DodajMeni("O&rodja", New String() {"Prejeta naročila (e-pošta)", "Zemljevid strank", "Naslov na zemljevidu", "Skeniranje", "Brskalnik"})
        _DodajMeni("&Obrazci", New String() {"Blagajniško poročilo", "Glava dokumenta", "Knjižbe"})
    End Sub

    Private Sub _DodajMeni(ByVal _sNaziv As String, ByVal _aVnosi() As String)
        Dim _objMeni As New ToolStripMenuItem(_sNaziv)
        Me.MenuStrip1.Items.Insert(Me.MenuStrip1.Items.IndexOf(Me._PomocMenu), _objMeni)
        For Each _sVnos As String In _aVnosi
            _objMeni.DropDownItems.Add(_sVnos, Nothing, AddressOf _Meni_Click)
        Next
    End Sub

    Private Sub _Meni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case Replace(sender.text, "&", "")
            Case "Potni nalogi"
                DokumentiModul._Nalozi_Dokument(0, "dodaja", "X", "Potni nalog", "PROMET", "PROMET_STROSKI")
            Case "Dobavnice"
                DokumentiModul._Nalozi_Dokument(0, "dodaja", "D", "Dobavnica", "DOBAVNICA", "SKUPAJDOB")
            Case "Preštevilčenje potnih nalogov"
                DokumentiModul._Prestevilcenje()
            Case "Obračunske enote"
                mDic._Sifget("OBRENOTA", "SIFRA", Nothing, Nothing, False, False, "", "")
            Case "Grupe blaga"
                mDic._Sifget("GRUPEB", "SIFRA", Nothing, Nothing, False, False, "", "")
            Case "Izbira obračunske enote (F3)"
                mDic._MojInputBox("Obračunska enota:", "Šifrant", "", "OBRENOTA", "SIFRA")
            Case "Normativi"
                ' Prekini (or no key) opens nothing.
                Dim _sKljuc As String = mDic._MojInputBox("Zap. št. sestavine:", "Normativi", "", "NORMATIV", "ZAPST")
                If _sKljuc <> "" Then mDic._VzdrzevanjeVrstice("NORMATIV", "ZAPST", _sKljuc)
            Case "Cenik kupcev"
                Dim _sKljuc As String = mDic._MojInputBox("Šifra blaga:", "Cenik kupcev", "", "CENIKKUP", "SIFRABLAGA")
                If _sKljuc <> "" Then mDic._VzdrzevanjeVrstice("CENIKKUP", "SIFRABLAGA", _sKljuc)
            Case "Dnevni tečaji"
                mDic._Tecaj("TECAJ", New KeyEventArgs(Keys.F3))
            Case "Carinski tečaji"
                mDic._Tecaj("CS_TECAJCARINSKI", New KeyEventArgs(Keys.F3))
            Case "Izbira tečaja"
                mDic._MojInputBox("Tečaj:", "Tečajnica", "", "TECAJ", "SREDNJI")
            Case "Prejeta naročila (e-pošta)"
                ePosta._PrejetaNarocila("10")
            Case "Zemljevid strank"
                Zemljevid_Funkcije._ZemljevidStrank()
            Case "Naslov na zemljevidu"
                ' Prekini (or no place) opens nothing.
                Dim _sKraj As String = mDic._MojInputBox("Kraj:", "Zemljevid")
                If _sKraj <> "" Then Zemljevid_Funkcije._OdpriZemljevid("SI", _sKraj, "", "")
            Case "Skeniranje"
                _OdpriObrazec(New Form1, Nothing)
            Case "Brskalnik"
                _OdpriObrazec(New WebBrowser11, Nothing)
            Case "Blagajniško poročilo"
                _OdpriObrazec(New ProdajaSplosna, "BPOROCI")
            Case "Glava dokumenta"
                _OdpriObrazec(New SplosnaRTF, "GLAVA")
            Case "Knjižbe"
                KnjModul._NaloziKnjSplosna("KNJIZBE")
        End Select
    End Sub

    ''' <summary>
    ''' Opens a form as a dialog; a dictionary form first builds itself from its table.
    ''' </summary>
    Private Sub _OdpriObrazec(ByVal _objForma As Object, ByVal _sTabelaDic As String)
        Using _objForma
            If _sTabelaDic IsNot Nothing Then
                _objForma._sTabelaDic = _sTabelaDic
                _objForma._Azuriraj()
            End If
            _objForma.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The dialogs end with Hide, as the dictionary forms do. Under Mono that ends ShowDialog but
    ''' leaves the forms that were open disabled, so the newest open modal form, and the forms opened
    ''' after it (the main window's documents, modeless forms), are enabled again once nothing is shown
    ''' above it.
    ''' </summary>
    Private Sub _OmogociZadnjoModalno(ByVal sender As Object, ByVal e As EventArgs)
        Dim _aForme As New List(Of Form)
        For Each _objForma As Form In Application.OpenForms
            _aForme.Add(_objForma)
        Next
        Dim _nZadnja As Integer = -1
        For i As Integer = 0 To _aForme.Count - 1
            If _aForme(i).Visible AndAlso _aForme(i).Modal Then _nZadnja = i
            _SirinaPoljOrodnihVrstic(_aForme(i))
        Next
        If _nZadnja < 0 OrElse _aForme(_nZadnja).Enabled Then Exit Sub
        For i As Integer = _nZadnja To _aForme.Count - 1
            _aForme(i).Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Mono leaves the text box of a tool strip (the search and year boxes) one pixel wide, so it can't
    ''' be seen or clicked: it gets the width of its place on the strip as its least width, or, where
    ''' Mono gave it no place, the 100 pixels .NET gives one by default.
    ''' </summary>
    Private Shared Sub _SirinaPoljOrodnihVrstic(ByVal _objKontrola As Control)
        For Each _objPodrejena As Control In _objKontrola.Controls
            If TypeOf _objPodrejena Is ToolStrip Then
                For Each _objPostavka As ToolStripItem In CType(_objPodrejena, ToolStrip).Items
                    If TypeOf _objPostavka Is ToolStripTextBox AndAlso CType(_objPostavka, ToolStripTextBox).TextBox.Width < 2 Then
                        CType(_objPostavka, ToolStripTextBox).TextBox.MinimumSize = New Size(IIf(_objPostavka.Width > 1, _objPostavka.Width, 100), 0)
                    End If
                Next
            End If
            _SirinaPoljOrodnihVrstic(_objPodrejena)
        Next
    End Sub

    Private Sub MDIParent_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Application.Idle, AddressOf _OmogociZadnjoModalno
    End Sub

    Private Sub _KonecMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _KonecMenu.Click
        Me.Close()
    End Sub

    Private Sub _OProgramuMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OProgramuMenu.Click
        Using _objAbout As New AboutBox1
            _objAbout.ShowDialog(Me)
        End Using
    End Sub
End Class
