Option Strict Off
Option Explicit On

''' <summary>
''' The documents' module: printing and preview by the print layouts, the currency exchange, the
''' border crossings and work orders of a travel order, a document's file from the database.
''' </summary>
Partial Module DokumentiModul

    ''' <summary>
    ''' Fills _objDT with the rows of the SELECT _sSQL on the database _sBaza ("P", "D" or "I"). Its
    ''' parameters come in _aParametri four at a time: name, type and size as _AddParameter takes
    ''' them (-1 for no size), and value.
    ''' </summary>
    Public Sub _NapolniTabelo(ByVal _sBaza As String, ByVal _sSQL As String, ByVal _objDT As DataTable, ByVal ParamArray _aParametri() As Object)
        Using _objBaza As New HDABase(_sBaza, 120)
            _objBaza._sSQL = _sSQL
            _objBaza._OpenConnection()
            _objBaza._InitializeCommand()
            For i As Integer = 0 To _aParametri.Length - 4 Step 4
                _objBaza._AddParameter(CStr(_aParametri(i)), CStr(_aParametri(i + 1)), CInt(_aParametri(i + 2)), _aParametri(i + 3))
            Next
            _objBaza._InitializeDataAdapter()
            _objBaza._objDataAdap.Fill(_objDT)
        End Using
    End Sub

#Region "Izpisi"
    ' Height of the page body in mm (A4 without margins): a row that no longer fits on it starts a new page.
    Private Const _nVisinaStrani As Double = 270
    ' A print row without a height in the layout gets this height (mm).
    Private Const _nPrivzetaVisina As Double = 5

    ''' <summary>
    ''' Printing or preview of one document: the print choice (DokumentIzbTisk), the layout from
    ''' OBLIKEIZPISOV, and the print.
    ''' </summary>
    Public Sub _IzbiraIzpisa(ByVal _sTabelaGlava As String, ByVal _sTabelaPostavke As String, ByVal _sStevilka As String, _
                             ByVal _sDokOznaka As String, ByVal _objFrmDok As Dokumenti)
        _IzpisiDokumente(_sTabelaGlava, _sTabelaPostavke, New String() {_sStevilka}, _objFrmDok._sObrEnota)
    End Sub

    ''' <summary>
    ''' Printing or preview of several documents together: the user types the first and the last
    ''' number, and all documents between them go into one print, each from a new page.
    ''' </summary>
    Public Sub _IzbiraIzpisaTiskajSkupaj(ByVal _sTabelaGlava As String, ByVal _sTabelaPostavke As String, _
                                         ByVal _sDokOznaka As String, ByVal _sObrEnota As String)
        Dim _sOd As String = _MojInputBox("Od dokumenta številka:", "Tiskanje skupaj")
        If _sOd = "" Then Exit Sub
        Dim _sDo As String = _MojInputBox("Do dokumenta številka:", "Tiskanje skupaj", _sOd)
        If _sDo = "" Then Exit Sub

        Dim _aStevilke As New List(Of String)
        Try
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "SELECT STEVILKA FROM " & Trim(_sTabelaGlava) & " WHERE STEVILKA BETWEEN @OD AND @DO ORDER BY STEVILKA"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@OD", "VARCHAR", 13, _sOd)
                _objBaza._AddParameter("@DO", "VARCHAR", 13, _sDo)
                _objBaza._FillDataReaderAdd()
                Do While _objBaza._objDataReader.Read()
                    _aStevilke.Add(_objBaza._objDataReader("STEVILKA").ToString)
                Loop
            End Using
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
            Exit Sub
        End Try

        If _aStevilke.Count = 0 Then
            _MojMsg("Med " & _sOd & " in " & _sDo & " ni dokumentov!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            Exit Sub
        End If
        _IzpisiDokumente(_sTabelaGlava, _sTabelaPostavke, _aStevilke.ToArray, _sObrEnota)
    End Sub

    ''' <summary>
    ''' DokumentIzbTisk decides: Tag 1 prints, 2 previews, 0 does nothing. The layout comes from
    ''' OBLIKEIZPISOV (TIP DIREKT) for the header table; where there are several, the user picks one.
    ''' </summary>
    Private Sub _IzpisiDokumente(ByVal _sTabelaGlava As String, ByVal _sTabelaPostavke As String, _
                                 ByVal _aStevilke() As String, ByVal _sObrEnota As String)
        Dim _objIzbira As New DokumentIzbTisk
        Dim _objOblikeDT As New DataTable
        Try
            _objIzbira._sTabelaGlava = _sTabelaGlava
            _objIzbira._sObrenota = _sObrEnota
            _objIzbira.Tag = 0
            _objIzbira.ShowDialog()
            If CInt(_objIzbira.Tag) = 0 Then Exit Sub

            _NapolniTabelo("P", "SELECT * FROM OBLIKEIZPISOV WHERE TABELE=@TABELE AND TIP='DIREKT' ORDER BY SVRSTA", _objOblikeDT, _
                           "@TABELE", "VARCHAR", 50, _sTabelaGlava)
            If _objOblikeDT.Rows.Count = 0 Then
                _MojMsg("Za " & _sTabelaGlava & " ni oblike izpisa!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, _sTabelaGlava, "")
                Exit Sub
            End If

            Dim _nOblika As Integer = 0
            If _objOblikeDT.Rows.Count > 1 Then
                Using _objIzberi As New Izbiranje
                    _objIzberi.Text = "Oblika izpisa"
                    For Each _objOblika As DataRow In _objOblikeDT.Rows
                        _objIzberi.ListBox1.Items.Add(_objOblika("SIFRA").ToString & " - " & _objOblika("NAZIV").ToString)
                    Next
                    _objIzberi.ShowDialog()
                    _nOblika = _objIzberi.ListBox1.SelectedIndex
                End Using
                If _nOblika < 0 Then Exit Sub
            End If
            ' IZPISDIC is the layout's table in "I"; when it is empty, the table is SIFRA itself.
            Dim _sPoljeIz As String = _objOblikeDT.Rows(_nOblika)("SIFRA").ToString
            Dim _sOblika As String = _sPoljeIz
            If _objOblikeDT.Rows(_nOblika)("IZPISDIC").ToString <> "" Then _sOblika = _objOblikeDT.Rows(_nOblika)("IZPISDIC").ToString

            Dim _objIzpisDT As New DataTable
            For i As Integer = 0 To _aStevilke.Length - 1
                _IzpisiDOKUMENTOVRazno(_sTabelaGlava, _sTabelaPostavke, _sOblika, _sPoljeIz, _aStevilke(i), _objIzpisDT, i > 0)
            Next

            Dim _objPreview As New HiBrowsePreview
            _objPreview._objMojDT = _objIzpisDT
            _objPreview.Text = "Predogled " & _aStevilke(0) & IIf(_aStevilke.Length > 1, " - " & _aStevilke(_aStevilke.Length - 1), "")
            If CInt(_objIzbira.Tag) = 2 Then
                _objPreview.MdiParent = _MDIParent
                If _MDIParent IsNot Nothing Then _objPreview.Width = _MDIParent.Width
                _objPreview.Show()
            Else
                _objPreview._Tiskaj(_objIzbira._objPrintersCB.Text, CInt(_objIzbira.NumericUpDown1.Value))
                _objPreview.Dispose()
            End If
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _objIzbira.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds to _objIzpisDT the print of document _sStevilka by the layout: the layout's rows are in
    ''' table _sOblika of database "I" with OBLIKA = _sPoljeIz. Areas: GLAVA (at the start), NASLOV
    ''' (after the header and at the top of every new page), POSTAVKA (for every line), NOGA (at the
    ''' end). Elements with the same VRSTA are one print row. With _bDodaj the print is added to the
    ''' rows already there and starts on a new page.
    ''' </summary>
    Public Sub _IzpisiDOKUMENTOVRazno(ByVal _sTabelaGlava As String, ByVal _sTabelaPostavke As String, ByVal _sOblika As String, _
                                      ByVal _sPoljeIz As String, ByVal _sStevilka As String, ByRef _objIzpisDT As DataTable, _
                                      ByVal _bDodaj As Boolean)
        Dim _objOblikaDT As New DataTable
        Dim _objGlavaDT As New DataTable
        Dim _objPostavkeDT As New DataTable
        Try
            _NapolniTabelo("I", "SELECT * FROM " & Trim(_sOblika) & " WHERE OBLIKA=@OBLIKA ORDER BY VRSTA, ZAPST", _objOblikaDT, _
                           "@OBLIKA", "VARCHAR", 30, _sPoljeIz)
            _NapolniTabelo("P", "SELECT * FROM " & Trim(_sTabelaGlava) & " WHERE STEVILKA=@STEVILKA", _objGlavaDT, _
                           "@STEVILKA", "VARCHAR", 13, _sStevilka)
            _NapolniTabelo("P", "SELECT * FROM " & Trim(_sTabelaPostavke) & " WHERE STEVILKA=@STEVILKA ORDER BY ZAP_ST", _objPostavkeDT, _
                           "@STEVILKA", "VARCHAR", 13, _sStevilka)
            If _objGlavaDT.Rows.Count = 0 Then Exit Sub

            If Not _bDodaj Or _objIzpisDT Is Nothing Then _objIzpisDT = New DataTable
            ' As many Col/FontC/PorC/CXC groups as the longest row of the layout has elements.
            Dim _nStolpcev As Integer = 1
            Dim _aElementov As New Dictionary(Of String, Integer)
            Dim _sSkupina As String
            For Each _objEl As DataRow In _objOblikaDT.Rows
                _sSkupina = _objEl("TIP").ToString.ToUpper & "/" & _objEl("VRSTA").ToString
                If _aElementov.ContainsKey(_sSkupina) Then _aElementov(_sSkupina) += 1 Else _aElementov(_sSkupina) = 1
                _nStolpcev = Math.Max(_nStolpcev, _aElementov(_sSkupina))
            Next
            _PripraviIzpisDT(_objIzpisDT, _nStolpcev)

            Dim _nStran As Integer = 1
            Dim _nY As Double = 0
            If _objIzpisDT.Rows.Count > 0 Then _nStran = CInt(_objIzpisDT.Compute("MAX(Page)", "")) + 1

            Dim _objGlavaDR As DataRow = _objGlavaDT.Rows(0)
            _DodajPodrocje(_objIzpisDT, _objOblikaDT, "GLAVA", _objGlavaDR, _objGlavaDR, _objPostavkeDT, _nStran, _nY)
            _DodajPodrocje(_objIzpisDT, _objOblikaDT, "NASLOV", _objGlavaDR, _objGlavaDR, _objPostavkeDT, _nStran, _nY)
            For Each _objPostavkaDR As DataRow In _objPostavkeDT.Rows
                _DodajPodrocje(_objIzpisDT, _objOblikaDT, "POSTAVKA", _objGlavaDR, _objPostavkaDR, _objPostavkeDT, _nStran, _nY)
            Next
            _DodajPodrocje(_objIzpisDT, _objOblikaDT, "NOGA", _objGlavaDR, _objGlavaDR, _objPostavkeDT, _nStran, _nY)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The columns of the print table: for every cell n together Col n, FontC n, PorC n, CXC n (the
    ''' exports skip an empty cell by four columns), then MaxCol, Page, MaxHeight, MAXHEIGHTCRLF,
    ''' CurrentX2, SLIKA.
    ''' </summary>
    Private Sub _PripraviIzpisDT(ByVal _objIzpisDT As DataTable, ByVal _nStolpcev As Integer)
        For n As Integer = 1 To _nStolpcev
            If Not _objIzpisDT.Columns.Contains("Col" & n) Then
                _objIzpisDT.Columns.Add("Col" & n, GetType(String)).DefaultValue = ""
                _objIzpisDT.Columns.Add("FontC" & n, GetType(String)).DefaultValue = ""
                _objIzpisDT.Columns.Add("PorC" & n, GetType(String)).DefaultValue = ""
                _objIzpisDT.Columns.Add("CXC" & n, GetType(Double)).DefaultValue = 0
            End If
        Next
        If Not _objIzpisDT.Columns.Contains("MaxCol") Then
            _objIzpisDT.Columns.Add("MaxCol", GetType(Integer)).DefaultValue = 0
            _objIzpisDT.Columns.Add("Page", GetType(Integer)).DefaultValue = 1
            _objIzpisDT.Columns.Add("MaxHeight", GetType(Double)).DefaultValue = 0
            _objIzpisDT.Columns.Add("MAXHEIGHTCRLF", GetType(Double)).DefaultValue = 0
            _objIzpisDT.Columns.Add("CurrentX2", GetType(Double)).DefaultValue = 0
            _objIzpisDT.Columns.Add("SLIKA", GetType(Byte()))
        End If
    End Sub

    ''' <summary>
    ''' Adds the rows of area _sTip. A row that no longer fits on the page starts a new page, which
    ''' first gets the rows of area NASLOV.
    ''' </summary>
    Private Sub _DodajPodrocje(ByVal _objIzpisDT As DataTable, ByVal _objOblikaDT As DataTable, ByVal _sTip As String, _
                               ByVal _objGlavaDR As DataRow, ByVal _objPodatkiDR As DataRow, ByVal _objPostavkeDT As DataTable, _
                               ByRef _nStran As Integer, ByRef _nY As Double)
        Dim _aVrste As New List(Of Integer)
        Dim _aElementi As New Dictionary(Of Integer, List(Of DataRow))
        Dim _nVrsta As Integer
        For Each _objEl As DataRow In _objOblikaDT.Select("TIP='" & _sTip & "'", "VRSTA, ZAPST")
            _nVrsta = CInt(JeNul(_objEl("VRSTA"), 0))
            If Not _aElementi.ContainsKey(_nVrsta) Then
                _aVrste.Add(_nVrsta)
                _aElementi.Add(_nVrsta, New List(Of DataRow))
            End If
            _aElementi(_nVrsta).Add(_objEl)
        Next
        For Each _nVrsta In _aVrste
            Dim _objVrsticaDR As DataRow = _SestaviVrstico(_objIzpisDT, _aElementi(_nVrsta).ToArray, _objPodatkiDR, _objPostavkeDT)
            If _nY > 0 And _nY + _objVrsticaDR("MaxHeight") > _nVisinaStrani Then
                _nStran += 1
                _nY = 0
                If _sTip <> "NASLOV" Then _DodajPodrocje(_objIzpisDT, _objOblikaDT, "NASLOV", _objGlavaDR, _objGlavaDR, _objPostavkeDT, _nStran, _nY)
            End If
            _objVrsticaDR("Page") = _nStran
            _objIzpisDT.Rows.Add(_objVrsticaDR)
            _nY += _objVrsticaDR("MaxHeight")
        Next
    End Sub

    ''' <summary>
    ''' One print row from the layout's elements. An element with OPIS /LINE/, /DLINE/ or /SLIKA/;name
    ''' is a row by itself (a line from X to X2, a picture at X, X2 wide); the others are cells: the
    ''' text OPIS or the value of field DATAFIELD (with a function over the lines, e.g. SUM(VREDNOST))
    ''' in the format NUMBERFORMAT.
    ''' </summary>
    Private Function _SestaviVrstico(ByVal _objIzpisDT As DataTable, ByVal _aElementi() As DataRow, _
                                     ByVal _objPodatkiDR As DataRow, ByVal _objPostavkeDT As DataTable) As DataRow
        Dim _objVrsticaDR As DataRow = _objIzpisDT.NewRow
        Dim _nVisina As Double = 0
        Dim _nVrstic As Integer = 1
        For n As Integer = 1 To _aElementi.Length
            Dim _objEl As DataRow = _aElementi(n - 1)
            Dim _sOpis As String = _objEl("OPIS").ToString
            _nVisina = Math.Max(_nVisina, CDbl(JeNul(_objEl("VISINA"), 0)))
            If _sOpis = "/LINE/" Or _sOpis = "/DLINE/" Or Left(_sOpis, 7) = "/SLIKA/" Then
                _objVrsticaDR("Col1") = _sOpis
                _objVrsticaDR("CXC1") = JeNul(_objEl("X"), 0)
                _objVrsticaDR("CurrentX2") = JeNul(_objEl("X2"), 0)
                _objVrsticaDR("FontC1") = _FontCelice(_objEl)
                _objVrsticaDR("PorC1") = "L"
                _objVrsticaDR("MaxCol") = 1
                Exit For
            End If
            Dim _sBesedilo As String = _VrednostElementa(_objEl, _objPodatkiDR, _objPostavkeDT)
            _nVrstic = Math.Max(_nVrstic, Split(_sBesedilo, vbCrLf).Length)
            _objVrsticaDR("Col" & n) = _sBesedilo
            _objVrsticaDR("FontC" & n) = _FontCelice(_objEl)
            _objVrsticaDR("PorC" & n) = IIf(_objEl("PORAVNAVA").ToString = "", "L", _objEl("PORAVNAVA").ToString.ToUpper)
            _objVrsticaDR("CXC" & n) = JeNul(_objEl("X"), 0)
            _objVrsticaDR("MaxCol") = n
        Next
        If _nVisina = 0 Then _nVisina = _nPrivzetaVisina
        ' A cell of several lines raises the row's height; MAXHEIGHTCRLF tells the exports.
        _objVrsticaDR("MaxHeight") = _nVisina * _nVrstic
        If _nVrstic > 1 Then _objVrsticaDR("MAXHEIGHTCRLF") = _nVisina * _nVrstic
        Return _objVrsticaDR
    End Function

    ''' <summary>
    ''' A cell's FontC: font;size;bold;italic;underlined;background;colour;width(mm);frame.
    ''' </summary>
    Private Function _FontCelice(ByVal _objEl As DataRow) As String
        Dim _sPisava As String = _objEl("PISAVA").ToString
        If _sPisava = "" Then _sPisava = "Arial"
        Dim _nVelikost As Double = CDbl(JeNul(_objEl("VELIKOST"), 0))
        If _nVelikost = 0 Then _nVelikost = 9
        Return _sPisava & ";" & _nVelikost & ";" & CBool(JeNul(_objEl("KREPKO"), False)) & ";" & _
               CBool(JeNul(_objEl("LEZECE"), False)) & ";" & CBool(JeNul(_objEl("PODCRTANO"), False)) & ";" & _
               CInt(JeNul(_objEl("OZADJE"), 16777215)) & ";" & CInt(JeNul(_objEl("BARVA"), 0)) & ";" & _
               CDbl(JeNul(_objEl("SIRINA"), 0)) & ";" & _objEl("OKVIR").ToString
    End Function

    Private Function _VrednostElementa(ByVal _objEl As DataRow, ByVal _objPodatkiDR As DataRow, ByVal _objPostavkeDT As DataTable) As String
        Dim _sPolje As String = Trim(_objEl("DATAFIELD").ToString)
        Dim _sOblika As String = _objEl("NUMBERFORMAT").ToString
        Dim _objVrednost As Object
        If _sPolje = "" Then Return _objEl("OPIS").ToString
        If InStr(_sPolje, "(") > 0 Then
            _objVrednost = JeNul(_objPostavkeDT.Compute(_sPolje, ""), 0)
        ElseIf _objPodatkiDR.Table.Columns.Contains(_sPolje) Then
            _objVrednost = _objPodatkiDR(_sPolje)
        Else
            Return ""
        End If
        If IsDBNull(_objVrednost) Then Return ""
        If TypeOf _objVrednost Is Date And _sOblika = "" Then _sOblika = "dd.MM.yyyy"
        If _sOblika <> "" And (TypeOf _objVrednost Is Date Or IsNumeric(_objVrednost)) And Not TypeOf _objVrednost Is String Then
            Return Format(_objVrednost, _sOblika)
        End If
        Return RTrim(_objVrednost.ToString)
    End Function
#End Region

#Region "Potni nalog"
    ''' <summary>
    ''' The factor that converts an amount from currency _sIzValute into _sVValuto on day _dDatum by
    ''' the rate list TECAJ (SREDNJI = units of the currency for 1 EUR; the last rate up to that day
    ''' holds). An empty currency is the home currency _gDomValuta. Without a rate, a message and 0.
    ''' </summary>
    Public Function Menjalnica(ByVal _sIzValute As String, ByVal _sVValuto As String, ByVal _dDatum As Date) As Double
        Dim _nIz As Double = _TecajValute(_sIzValute, _dDatum)
        Dim _nV As Double = _TecajValute(_sVValuto, _dDatum)
        If _nIz = 0 Or _nV = 0 Then Return 0
        Return _nV / _nIz
    End Function

    Private Function _TecajValute(ByVal _sValuta As String, ByVal _dDatum As Date) As Double
        Dim _nTecaj As Double = 0
        _sValuta = Trim(_sValuta & "").ToUpper
        If _sValuta = "" Or _sValuta = _gDomValuta Then Return 1
        Using _objBaza As New HDABase("P", 120)
            _objBaza._sSQL = "SELECT TOP 1 SREDNJI FROM TECAJ WHERE DEVIZA=@DEVIZA AND DATUM<=@DATUM ORDER BY DATUM DESC"
            _objBaza._OpenConnection()
            _objBaza._InitializeCommand()
            _objBaza._AddParameter("@DEVIZA", "VARCHAR", 3, _sValuta)
            _objBaza._AddParameter("@DATUM", "SMALLDATE", -1, _dDatum)
            _objBaza._FillDataReaderAdd()
            If _objBaza._objDataReader.Read() Then _nTecaj = JeNul(_objBaza._objDataReader("SREDNJI"), 0)
        End Using
        If _nTecaj = 0 Then
            _MojMsg("Tečaj za " & _sValuta & " na dan " & Format(_dDatum, "dd.MM.yyyy") & " ni vpisan!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, _sValuta, "")
        End If
        Return _nTecaj
    End Function

    ''' <summary>
    ''' Entry of the travel order's border crossings (PREHODI), which the settlement of the daily
    ''' allowances then uses.
    ''' </summary>
    Public Sub _Prehodi(ByVal _objFrmDok As Dokumenti, ByVal _sStevilka As String)
        If Len(_sStevilka) <> 13 Then
            _MojMsg("Najprej shrani nalog, nalog mora imeti številko za vnos prehodov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        _Sifget("PREHODI", "ZAP", Nothing, Nothing, False, False, _sStevilka, "")
        Dim _objPrehodiDT As New DataTable
        _NapolniTabelo("P", "SELECT * FROM PREHODI WHERE STEVILKA=@STEVILKA ORDER BY DATUM", _objPrehodiDT, "@STEVILKA", "VARCHAR", 13, _sStevilka)
        _objFrmDok._objPrehodiDT = _objPrehodiDT
    End Sub

    ''' <summary>
    ''' Entry of the work orders done on the travel order (DELOVNI).
    ''' </summary>
    Public Sub _Delovni(ByVal _objFrmDok As Dokumenti, ByVal _sStevilka As String)
        If Len(_sStevilka) <> 13 Then
            _MojMsg("Najprej shrani nalog, nalog mora imeti številko za vnos delovnih nalogov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        _Sifget("DELOVNI", "ZAP", Nothing, Nothing, False, False, _sStevilka, "")
    End Sub
#End Region

    ''' <summary>
    ''' Writes the file kept in the database under the path _sShranjenaPot (DATOTEKE_BINARY) to
    ''' _sLokalnaPot and, with _bOdpri, opens it with the program for that type of file.
    ''' </summary>
    Public Sub _PreberiFileIzSQLServer(ByVal _sLokalnaPot As String, ByVal _sShranjenaPot As String, ByVal _bOdpri As Boolean, ByVal _sImeDatoteke As String)
        Dim _aPodatki() As Byte = Nothing
        Try
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "SELECT [BINARY] AS PODATKI FROM DATOTEKE_BINARY WHERE POT=@POT"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@POT", "VARCHAR", 254, _sShranjenaPot)
                _objBaza._FillDataReaderAdd()
                If _objBaza._objDataReader.Read() Then _aPodatki = JeNul(_objBaza._objDataReader("PODATKI"), Nothing)
            End Using
            If _aPodatki Is Nothing Then
                _MojMsg("Datoteke " & _sImeDatoteke & " ni v bazi!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, _sImeDatoteke, "")
                Exit Sub
            End If
            IO.File.WriteAllBytes(_sLokalnaPot, _aPodatki)
            If _bOdpri Then Process.Start(_sLokalnaPot)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

End Module
