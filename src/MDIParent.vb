''' <summary>
''' The main window: every job of the program that no other form opens starts from its menu.
''' IzbiraNaziva creates it and shows it with ShowDialog; other forms size themselves by it.
''' </summary>
Public Class MDIParent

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
    ''' One menu entry per job that no other form opens.
    ''' </summary>
    Private Sub _NaloziMeni()
        Dim _objDokumenti As ToolStripMenuItem = _DodajMeni("&Dokumenti")
        _DodajVnos(_objDokumenti, "Potni nalogi", Sub() DokumentiModul._Nalozi_Dokument(0, "dodaja", "X", "Potni nalog", "PROMET", "PROMET_STROSKI"))
        _DodajVnos(_objDokumenti, "Dobavnice", Sub() DokumentiModul._Nalozi_Dokument(0, "dodaja", "D", "Dobavnica", "DOBAVNICA", "SKUPAJDOB"))
        _DodajVnos(_objDokumenti, "Preštevilčenje potnih nalogov", Sub() DokumentiModul._Prestevilcenje())

        Dim _objSifranti As ToolStripMenuItem = _DodajMeni("&Šifranti")
        _DodajVnos(_objSifranti, "Obračunske enote", Sub() mDic._Sifget("OBRENOTA", "SIFRA", Nothing, Nothing, False, False, "", ""))
        _DodajVnos(_objSifranti, "Grupe blaga", Sub() mDic._Sifget("GRUPEB", "SIFRA", Nothing, Nothing, False, False, "", ""))
        _DodajVnos(_objSifranti, "Izbira obračunske enote (F3)", Sub() mDic._MojInputBox("Obračunska enota:", "Šifrant", "", "OBRENOTA", "SIFRA"))
        _DodajVnos(_objSifranti, "Normativi", Sub() mDic._VzdrzevanjeVrstice("NORMATIV", "ZAPST", mDic._MojInputBox("Zap. št. sestavine:", "Normativi", "", "NORMATIV", "ZAPST")))
        _DodajVnos(_objSifranti, "Cenik kupcev", Sub() mDic._VzdrzevanjeVrstice("CENIKKUP", "SIFRABLAGA", mDic._MojInputBox("Šifra blaga:", "Cenik kupcev", "", "CENIKKUP", "SIFRABLAGA")))

        Dim _objTecaji As ToolStripMenuItem = _DodajMeni("&Tečajnice")
        _DodajVnos(_objTecaji, "Dnevni tečaji", Sub() mDic._Tecaj("TECAJ", New KeyEventArgs(Keys.F3)))
        _DodajVnos(_objTecaji, "Carinski tečaji", Sub() mDic._Tecaj("CS_TECAJCARINSKI", New KeyEventArgs(Keys.F3)))
        _DodajVnos(_objTecaji, "Izbira tečaja", Sub() mDic._MojInputBox("Tečaj:", "Tečajnica", "", "TECAJ", "SREDNJI"))

        Dim _objOrodja As ToolStripMenuItem = _DodajMeni("O&rodja")
        _DodajVnos(_objOrodja, "Prejeta naročila (e-pošta)", Sub() ePosta._PrejetaNarocila("10"))
        _DodajVnos(_objOrodja, "Zemljevid strank", Sub() Zemljevid_Funkcije._ZemljevidStrank())
        _DodajVnos(_objOrodja, "Naslov na zemljevidu", AddressOf _NaslovNaZemljevidu)
        _DodajVnos(_objOrodja, "Skeniranje", Sub() _OdpriObrazec(New Form1, Nothing))
        _DodajVnos(_objOrodja, "Brskalnik", Sub() _OdpriObrazec(New WebBrowser11, Nothing))

        Dim _objObrazci As ToolStripMenuItem = _DodajMeni("&Obrazci")
        _DodajVnos(_objObrazci, "Blagajniško poročilo", Sub() _OdpriObrazec(New ProdajaSplosna, "BPOROCI"))
        _DodajVnos(_objObrazci, "Glava dokumenta", Sub() _OdpriObrazec(New SplosnaRTF, "GLAVA"))
        _DodajVnos(_objObrazci, "Knjižbe", Sub() KnjModul._NaloziKnjSplosna("KNJIZBE"))
    End Sub

    ''' <summary>
    ''' The map of the place typed at the "Kraj:" prompt; Prekini (or no place) opens nothing.
    ''' </summary>
    Private Sub _NaslovNaZemljevidu()
        Dim _sKraj As String = mDic._MojInputBox("Kraj:", "Zemljevid")
        If _sKraj <> "" Then Zemljevid_Funkcije._OdpriZemljevid("SI", _sKraj, "", "")
    End Sub

    Private Function _DodajMeni(ByVal _sNaziv As String) As ToolStripMenuItem
        Dim _objMeni As New ToolStripMenuItem(_sNaziv)
        Me.MenuStrip1.Items.Insert(Me.MenuStrip1.Items.IndexOf(Me._PomocMenu), _objMeni)
        Return _objMeni
    End Function

    Private Sub _DodajVnos(ByVal _objMeni As ToolStripMenuItem, ByVal _sNaziv As String, ByVal _objAkcija As Action)
        _objMeni.DropDownItems.Add(_sNaziv, Nothing, Sub() _objAkcija())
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
        Dim _aForme As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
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
                For Each _objPolje As ToolStripTextBox In CType(_objPodrejena, ToolStrip).Items.OfType(Of ToolStripTextBox)()
                    If _objPolje.TextBox.Width < 2 Then _objPolje.TextBox.MinimumSize = New Size(If(_objPolje.Width > 1, _objPolje.Width, 100), 0)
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
