' Lets the user pick a company from a shared Access database in the current working directory,
' then runs the main MDI window for it as a modal dialog. On load it reads encrypted settings and
' keeps the configured provider in _sTmpProvider, while this form's own queries run with the Jet
' provider. If a command-line argument is present the company comes straight from it; otherwise
' the database is created with one seed row when absent and the list is filled. Choosing an entry
' by double-click, Enter or the select button reads that company's row, sets the global database,
' dictionary and report paths, and shows this form again when the MDI window closes.
Imports System.IO

Public Class IzbiraNaziva
    ''' <summary>
    ''' Starts as "P", but Load sets it to "A" before any HDABase or INSERTTabele call, and every
    ''' database call in this form passes it on.
    ''' </summary>
    Private _sTipAkcijeIzbNaz As String = "P"
    ''' <summary>
    ''' Provider from the settings, put back into AppVars._gsProvider just before the MDI window
    ''' opens; the value "SQL" makes the decrypted credentials get appended to all three paths.
    ''' </summary>
    Private _sTmpProvider As String
    Private _sUserPwdSQL As String
    ''' <summary>
    ''' Holds the sifra of each list entry in list order, so list index i maps to _lSifre(i);
    ''' ListBox1 and this list are only filled and cleared together.
    ''' </summary>
    Private _lSifre As New List(Of Integer)
    '
    '
    Private Sub IzbiraNaziva_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _Myenc1 As New Encription ' 14.03.2012
        AppVars._gsProvider = "Microsoft.Jet.OLEDB.4.0"

        Dim _Bmp1 As Bitmap = My.Resources.Prekini
        _Bmp1.MakeTransparent(Color.Magenta)
        Me._PrekiniButton.Image = _Bmp1
        _Bmp1 = Nothing
        _Bmp1 = My.Resources.NavForward
        _Bmp1.MakeTransparent(Color.Magenta)


        Dim _sIme As String = _Myenc1._Decrypt(My.Settings._gsUporabnikNaz) ' 14.03.2012
        Dim _sManObrPod As String = "BLG" ' Namenska uporabna 
        AppVars._gsProvider = My.Settings._gsProvider
        Me._sUserPwdSQL = _Myenc1._Decrypt(My.Settings._gsUserSQL)
        AppVars._gsPotDoIzpisov = _Myenc1._Decrypt(My.Settings._gsPotDoIzpisov)
        Me._sTipAkcijeIzbNaz = "A" ' tip Akcije Avtomatska: Aplikacija, ki bo ustavril ta naziv bo uporabila tudi, Ime uporabnika

        Dim _iStRowGD As Integer


        Dim _sPod As String
        Dim _sSQL As String
        If _sManObrPod = "" Then _sManObrPod = "TDE" ' Manipulacijska Obrazna PODjetja

        ' The settings provider is saved and Jet is forced, so this form's own queries go to the
        ' Access file; an empty setting falls back to Jet for the later restore as well.
        Me._sTmpProvider = AppVars._gsProvider
        AppVars._gsProvider = "Microsoft.Jet.OLEDB.4.0"
        If Me._sTmpProvider = "" Then Me._sTmpProvider = "Microsoft.Jet.OLEDB.4.0"


        ' A non-empty command line is split on "|" into description, database, dictionary and
        ' report paths (fields 0 to 3). For example "Name|db|dic|rep" with provider "SQL" gives
        ' _gsBaza "db;" plus the credentials. An argument with fewer than four fields makes
        ' Split(...)(n) throw.
        _sPod = Command()
        If Not _sPod = "" Then ' Paket ima nastavljeno, da je zagnan iz DB-ja

            mDic._MojMsg(_sPod, "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            Dim _objDT As New DataTable
            AppVars._gsBaza = Split(_sPod, "|")(1)
            AppVars._gsDic = Split(_sPod, "|")(2)
            AppVars._gsIzpisi = Split(_sPod, "|")(3)
            If Me._sTmpProvider = "SQL" Then
                AppVars._gsBaza = AppVars._gsBaza + ";" + Me._sUserPwdSQL
                AppVars._gsDic = AppVars._gsDic + ";" + Me._sUserPwdSQL
                AppVars._gsIzpisi = AppVars._gsIzpisi + ";" + Me._sUserPwdSQL
            End If


            AppVars._gsOpisNaziva = Split(_sPod, "|")(0)
            AppVars._gsProvider = Me._sTmpProvider
            AppVars._MDIParent = New MDIParent
            ' The title uses the raw second field, so with "SQL" the appended credentials stay out
            ' of it.
            AppVars._MDIParent.Text = AppVars._gsOpisNaziva + ";" + Split(_sPod, "|")(1)
            ' ShowDialog blocks until the MDI window closes, then this form closes too, so the
            ' list is never shown on this path.
            Me.Hide()
            AppVars._MDIParent.ShowDialog()
            AppVars._MDIParent.Close()
            AppVars._MDIParent.Dispose()
            AppVars._MDIParent = Nothing
            Me.Close()

        Else

            Me._IzberiButton.Image = _Bmp1
            ' Vsa Knjigovodstva isega podjetja imajo skupno bazo naizov v UporSkup


            Me._CheckBazoNazivov(CurDir() + "\UporSkup.mdb")
            Me._NapolniList()
        End If

    End Sub

    ''' <summary>
    ''' Fills ListBox1 with the decrypted "ime" of each company ordered by sifra, and keeps _lSifre
    ''' aligned with it.
    ''' </summary>
    Private Sub _NapolniList()
        Dim _DTP1 As New DataTable
        Dim _Myenc1 As New Encription
        Dim _b1Run As Boolean = False
        Me.ListBox1.Items.Clear()
        Me._lSifre.Clear()

        ' AppVars._gsBaza is set before each HDABase is created in this form, and that order is
        ' kept at every query here.
        AppVars._gsBaza = CurDir() + "\UporSkup.mdb"


        Using _myAccess3 As New HDABase(Me._sTipAkcijeIzbNaz, 120) '  Access manipulacija  v bazi uporSkup.mdb

            _myAccess3._sSQL = "SELECT  sifra,ime,ime1 FROM podjetja ORDER BY Sifra"
            _myAccess3._FillDataTable(_DTP1)
            If _DTP1.Rows.Count > 0 Then
                For _iStRowsPodDT As Integer = 0 To _DTP1.Rows.Count - 1
                    Me.ListBox1.Items.Add(_Myenc1._Decrypt(_DTP1.Rows(_iStRowsPodDT)("ime")))
                    Me._lSifre.Add(CInt(_DTP1.Rows(_iStRowsPodDT)("sifra")))
                Next
            End If
        End Using

        If Me.ListBox1.Items.Count > 0 Then
            With Me.ListBox1
                ' Every item takes 35 pixels and the form grows by the extra rows beyond the
                ' first: 3 companies give a list 105 high and a form 70 taller.
                .Height = .Items.Count * 35
                Me.Height = Me.Height + ((.Items.Count - 1) * 35)
                .Visible = True
                .Focus()
                ' Selecting index 0 means Enter opens the first company straight away.
                .SelectedIndex = 0
            End With
        End If

    End Sub

    ''' <summary>
    ''' Creates the Access file through ADOX with locale 1060 when it is absent, then runs CREATE
    ''' TABLE PODJETJA with ten columns and Sifra as primary key. It is only called when the file is
    ''' missing, so the table never exists yet.
    ''' </summary>
    Private Sub _KreirajUporSkup(ByVal _sPot As String)

        Dim _objBAZE As New ArrayList
        Dim _Baza As BazaCreate._Baza
        Dim _sSQLCreateTableBesedilo As String
        Dim _sPolja As String
        Dim _iSt As Integer


        If Not File.Exists(_sPot) Then
            Dim _myCat As New ADOX.Catalog
            _myCat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _sPot + "; Locale Identifier=1060;")
            ' The catalog's connection is closed and the COM object released so the file is not
            ' held open when the next Jet connection opens it.
            _myCat.ActiveConnection.Close()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_myCat)
            _myCat = Nothing


        Else

        End If

        _sSQLCreateTableBesedilo = "CREATE TABLE PODJETJA"

        _sPolja = "Sifra  Integer PRIMARY KEY UNIQUE"
        _sPolja += ",Ime  Text(100)"
        _sPolja += ",Ime1 Text(100)"
        _sPolja += ",PotDoBaze  Text(254)"
        _sPolja += ",PotDoDicov Text(254)"
        _sPolja += ",PotDoIzpisDicov Text(254)"
        _sPolja += ",PotDoClp Text(254)"

        _sPolja += ",Program  Text(254)"
        _sPolja += ",PotDoExe Text(254)"
        _sPolja += ",OpisPrograma Text(254)"


        ' Each _Baza pairs a table name with its DDL; the loop below runs each statement through
        ' _ExecuteStoredProcedure in its own HDABase.
        _Baza = New BazaCreate._Baza("PODJETJA", _sSQLCreateTableBesedilo + " (" + _sPolja + ")")
        _objBAZE.Add(_Baza)

        AppVars._gsBaza = CurDir() + "\uporskup.mdb"

        For _iSt = 0 To _objBAZE.Count - 1
            Using _myAccess As New HDABase(Me._sTipAkcijeIzbNaz, 120)
                _myAccess._sSQL = _objBAZE(_iSt)._ssql.ToString
                _myAccess._ExecuteStoredProcedure()
            End Using
        Next

    End Sub
    ''' <summary>
    ''' Only when the file is missing: creates it and inserts one seed company with sifra 1, so the
    ''' list is never empty on a first run. sifra is passed with TipOvejci.Stevilo, the text columns
    ''' with TipOvejci.Niz.
    ''' </summary>
    Private Sub _CheckBazoNazivov(ByVal _sPot As String)

        Dim _objInsArrList2 As New ArrayList
        Dim _iSt As Integer

        If Not File.Exists(_sPot) Then

            Me._KreirajUporSkup(_sPot)

            AppVars._gsBaza = _sPot

            Dim _Ins As New INSERTTabele._MojInsObj("sifra", "1", INSERTTabele.TipOvejci.Stevilo)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("ime", "Ixdero Net Test", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("ime1", "Ixdero Net Test", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("potdoBaze", "C:\IXDERO\HISOFTNET\TDE.1", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("potdodicov", "C:\IXDERO\HISOFTNET\TDE.1", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("potdoIzpisDicov", "C:\IXDERO\HISOFTNET\TDE.1", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)
            _Ins = New INSERTTabele._MojInsObj("POTDOCLP", "C:\IXDERO\HISOFTNET", INSERTTabele.TipOvejci.Niz)
            _objInsArrList2.Add(_Ins)


            INSERTTabele._MojINSERT("podjetja", _objInsArrList2, Me._sTipAkcijeIzbNaz, Nothing)


        Else

        End If

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim _objDT As New DataTable
        ' The list index is mapped to its sifra through _lSifre, filled in list order. With nothing
        ' selected sifra 0 is queried, no row comes back and nothing happens.
        Dim _iSt As Integer = 0
        If Me.ListBox1.SelectedIndex >= 0 Then _iSt = Me._lSifre(Me.ListBox1.SelectedIndex)
        Dim _objEnc As New Encription
        ' Provider and database are reset here because an earlier session left AppVars._gsProvider
        ' at _sTmpProvider and _gsBaza at a company path.
        AppVars._gsProvider = "Microsoft.Jet.OLEDB.4.0"
        AppVars._gsBaza = CurDir() + "\uporskup.mdb"


        Using _myAccess2 As New HDABase(Me._sTipAkcijeIzbNaz, 120)  ' Access Manipulacija

            _myAccess2._sSQL = "select * from podjetja where sifra=" + _iSt.ToString
            _myAccess2._FillDataTable(_objDT)
        End Using
        If _objDT.Rows.Count > 0 Then
            ' An empty potdodicov or potdoIzpisDicov falls back to the decrypted potdoBaze. An
            ' empty potdoBaze keeps _gsBaza at the shared database path, so the company would open
            ' on that file.
            If Not _objDT.Rows(0)("potdoBaze").ToString = "" Then AppVars._gsBaza = _objEnc._Decrypt(_objDT.Rows(0)("potdoBaze").ToString)
            If Not _objDT.Rows(0)("potdodicov").ToString = "" Then AppVars._gsDic = _objEnc._Decrypt(_objDT.Rows(0)("potdodicov").ToString) Else AppVars._gsDic = _objEnc._Decrypt(_objDT.Rows(0)("potdoBaze").ToString)
            If Not _objDT.Rows(0)("potdoIzpisDicov").ToString = "" Then AppVars._gsIzpisi = _objEnc._Decrypt(_objDT.Rows(0)("potdoIzpisDicov").ToString) Else AppVars._gsIzpisi = _objEnc._Decrypt(_objDT.Rows(0)("potdoBaze").ToString)

            If Me._sTmpProvider = "SQL" Then
                AppVars._gsBaza = AppVars._gsBaza + ";" + Me._sUserPwdSQL
                AppVars._gsDic = AppVars._gsDic + ";" + Me._sUserPwdSQL
                AppVars._gsIzpisi = AppVars._gsIzpisi + ";" + Me._sUserPwdSQL
            End If


            AppVars._gsOpisNaziva = _objEnc._Decrypt(_objDT.Rows(0)("ime").ToString)
            AppVars._objConnBazaSQL = Nothing
            AppVars._objConnBaza.Dispose()
            AppVars._objConnBaza.Close()
            AppVars._objConnBaza = Nothing


            AppVars._gsProvider = Me._sTmpProvider

            AppVars._MDIParent = New MDIParent

            AppVars._MDIParent.Text = AppVars._gsOpisNaziva

            Me.Hide()
            ' After the modal session returns, shared state is reset: the global settings table is
            ' replaced by an empty one, each of the six connections is closed if set, the lock
            ' date and report path are cleared, and the form reappears so another company can be
            ' chosen.
            AppVars._MDIParent.ShowDialog()
            AppVars._gobjGlobnNastDT.Clear()
            AppVars._gobjGlobnNastDT.Dispose()
            AppVars._gobjGlobnNastDT = Nothing
            AppVars._gobjGlobnNastDT = New DataTable


            If Not AppVars._objConnBaza Is Nothing Then
                AppVars._objConnBaza.Close()
                AppVars._objConnBaza.Dispose()
                AppVars._objConnBaza = Nothing

            End If
            If Not AppVars._objConnBazaSQL Is Nothing Then
                AppVars._objConnBazaSQL.Close()
                AppVars._objConnBazaSQL.Dispose()
                AppVars._objConnBazaSQL = Nothing
            End If

            If Not AppVars._objConnDic Is Nothing Then
                AppVars._objConnDic.Close()
                AppVars._objConnDic.Dispose()
                AppVars._objConnDic = Nothing
            End If
            If Not AppVars._objConnDicSQL Is Nothing Then
                AppVars._objConnDicSQL.Close()
                AppVars._objConnDicSQL.Dispose()
                AppVars._objConnDicSQL = Nothing
            End If

            If Not AppVars._objConnIzpisi Is Nothing Then
                AppVars._objConnIzpisi.Close()
                AppVars._objConnIzpisi.Dispose()
                AppVars._objConnIzpisi = Nothing
            End If
            If Not AppVars._objConnIzpisiSQL Is Nothing Then
                AppVars._objConnIzpisiSQL.Close()
                AppVars._objConnIzpisiSQL.Dispose()
                AppVars._objConnIzpisiSQL = Nothing
            End If

            AppVars._gsZakleniObdDo = ""
            AppVars._gsPotDoIzpisov = ""
            HiBrowseModul._VrniSlikoFromLogotipi("", True)
            AppVars._MDIParent.Close()
            AppVars._MDIParent.Dispose()
            AppVars._MDIParent = Nothing
            Me.Show()


        Else


        End If

    End Sub

    Private Sub ListBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown

        ' Only Return has an effect, reusing the double-click handler; F2, F4 and Delete just
        ' leave, and F7 does nothing.
        Select Case e.KeyCode

            Case Is = Keys.Return
                Me.ListBox1_DoubleClick(sender, e)
            Case Is = Keys.F2

                Exit Sub
            Case Is = Keys.F4
                Exit Sub
            Case Is = Keys.Delete
                Exit Sub
            Case Is = Keys.F7

        End Select
    End Sub



    Private Sub IzbiraNaziva_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

    End Sub


    ''' <summary>
    ''' Closing this form ends the selection; no company session is started.
    ''' </summary>
    Private Sub _PrekiniButton_Click(sender As System.Object, e As System.EventArgs) Handles _PrekiniButton.Click, _PrekiniButton.Click
        Me.Close()
        Me.Dispose()

    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The Click handler opens the company, for a mouse click and a keyboard press of the button
    ''' alike.
    ''' </summary>
    Private Sub _IzberiButton_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles _IzberiButton.MouseClick
    End Sub

    Private Sub _IzberiButton_Click(sender As System.Object, e As System.EventArgs) Handles _IzberiButton.Click
        ' The double-click handler does not read sender or e, so passing the button's arguments is
        ' harmless.
        Me.ListBox1_DoubleClick(sender, e)

    End Sub
End Class
