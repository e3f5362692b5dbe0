Option Strict Off
Option Explicit On

''' <summary>
''' The document editor's own routines: building the form of a document type, the accounting unit,
''' the header check, the save of header and lines in one transaction with the numbering of a new
''' document, the right-click menus, and the list of the lines of a listed document.
''' </summary>
Partial Module DokumentiModul

#Region "Izdelava dokumenta"
    ''' <summary>
    ''' Builds the document form of one document type from the dictionary table named like its header
    ''' table (_sImeTabGlave): header fields "Dok_Polje" on the Dokument tab, buttons "Dok_Button" under
    ''' them and "Dok_ButtonSez" on the list tab, list columns "Dok_Seznam" and line columns
    ''' "Dok_Stolpec". The line-entry form reads the dictionary named like the lines table. The form
    ''' opens on a new document, as an MDI child of the main window. _bSlika and _sFizPot come in as
    ''' False and "" from the only caller and are not used.
    ''' </summary>
    Public Sub _Izdelava_dok(ByVal _sTipakcije As String, ByVal _sOznakaStev As String, ByVal _sDokument As String,
                             ByVal _sImeTabGlave As String, ByVal _sImeTabPostavk As String,
                             ByVal _bSlika As Boolean, ByVal _sFizPot As String)
        Dim _objDok As New Dokumenti
        Try
            With _objDok
                .Text = _sDokument
                ._sTabelaGlava = _sImeTabGlave
                ._sTabelaPostavke = _sImeTabPostavk
                ._sDokOznaka = _sOznakaStev
                ._sTipakcije = _sTipakcije
                ._sDicTabela = _sImeTabPostavk
                ._sStevilkaDok = ""
                ' A new document starts in the first accounting unit, "00" when there is none.
                Using _objBaza As New HDABase("P", 120)
                    _objBaza._sSQL = "SELECT TOP 1 SIFRA FROM OBRENOTA ORDER BY SIFRA"
                    ._sObrEnota = JeNul(_objBaza._Izvedi_Sql(), "00").ToString
                End Using
                ' The list shows the documents of this letter only (5th character of the number);
                ' the search and the sort append their conditions to it with " and".
                ._sWhereSeznam = " WHERE SUBSTRING(STEVILKA,5,1)='" & _SqlNiz(_sOznakaStev) & "'"
                ._sSqlPostavke = "SELECT * FROM " & _sImeTabPostavk
                ' Advances (PLACILA) belong to travel orders, where the company keeps them.
                Using _objBaza As New HDABase("P", 120)
                    If UCase(_sImeTabGlave) = "PROMET" AndAlso _objBaza._JeTabela("PLACILA", "P") Then ._sSqlAkontac = "SELECT * FROM PLACILA" Else ._sSqlAkontac = ""
                End Using
                ' The help text of the list and the lines starts with the document's name.
                ._objSeznamDGV.Tag = _sDokument

                ._NastaviSeznamInPostavke()

                _Nalozi_HiText("Dok_Polje", _sImeTabGlave, _objDok, True, ._TabControl, Nothing, Nothing)
                _Nalozi_Command("Dok_Button", _sImeTabGlave, _objDok, Nothing, ._objPanelGumbDOK)
                _Nalozi_Command("Dok_ButtonSez", _sImeTabGlave, _objDok, Nothing, ._objPanelGumbSez)
                ._Preusmeritve()

                _Pocisti_Hitext(_objDok)
                ._Init_PoljaDokument("", "")

                ' The form fills the main window; sizing itself to its contents as well (AutoSize of
                ' the designer) makes Dokumenti_Resize and the layout resize each other without end.
                .AutoSize = False
                .MdiParent = _MDIParent
                .Show()
            End With
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub
#End Region

#Region "Obracunska enota"
    ''' <summary>
    ''' F4 on the number field: asks for the accounting unit of the new document (with the OBRENOTA
    ''' code list behind the input box) and shows it as code-NAZIV in OBRENOTAOP. The unit is part of
    ''' the number, so a saved document keeps its own.
    ''' </summary>
    Public Sub _Izberi_ObrEnoto(ByVal _sTipakcije As String, ByVal _sDokOznaka As String, ByVal _objDok As Dokumenti)
        Dim _sEnota As String
        Dim _objNaziv As Object
        Try
            If _VAR("STARNOV", _objDok) = "STAR" Then
                _MojMsg("Shranjen dokument obdrži svojo obračunsko enoto!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If

            _sEnota = Trim(_MojInputBox("Obračunska enota za nove dokumente:", "Obračunska enota", _objDok._sObrEnota, "OBRENOTA", "SIFRA"))
            If _sEnota = "" Then Exit Sub

            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "SELECT NAZIV FROM OBRENOTA WHERE SIFRA=@sSifra"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@sSifra", "VARCHAR", 2, _sEnota)
                _objNaziv = _objBaza._cobjComm.ExecuteScalar()
            End Using
            If _objNaziv Is Nothing Then
                _MojMsg("Obračunska enota " & _sEnota & " ne obstaja!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, _sEnota, "")
                Exit Sub
            End If

            _objDok._sObrEnota = _sEnota
            _VAR("OBRENOTAOP", _objDok, _sEnota & "-" & JeNul(_objNaziv, "").ToString)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub
#End Region

#Region "Shranjevanje"
    ''' <summary>
    ''' Checks the header fields in their order: a required field must not be empty and a date field
    ''' must hold a date. Shows what is wrong and returns the index of the first wrong field, 0 when
    ''' all are right.
    ''' </summary>
    Public Function _KontrolaPoljNaFdok(ByVal _objDok As Dokumenti) As Integer
        Dim _aPolja As New List(Of HiText)
        Dim _sVsebina As String
        Try
            For Each _objKontrola As Control In _objDok.Controls.Find("HiText", True)
                _aPolja.Add(_objKontrola)
            Next
            _aPolja.Sort(AddressOf mDic._PrimerjajIndeks)

            For Each _objPolje As HiText In _aPolja
                _sVsebina = Trim(JeNul(_objPolje._Vsebina, "").ToString)
                If _objPolje._bObvezno And _sVsebina = "" Then
                    _MojMsg("Polje " & Replace(_objPolje._Opis, ":", "") & " mora biti izpolnjeno!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Replace(_objPolje._Opis, ":", ""), "")
                    Return _objPolje._Index
                End If
                If _objPolje._JeDatum And _sVsebina <> "" And Not IsDate(_sVsebina) Then
                    _MojMsg("V polju " & Replace(_objPolje._Opis, ":", "") & " ni pravilnega datuma!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Replace(_objPolje._Opis, ":", ""), "")
                    Return _objPolje._Index
                End If
            Next
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The number of a new document: the year, the type letter, the 2-character accounting unit and
    ''' the next 6-digit counter of that year, letter and unit, e.g. 2024 + X + 00 + 000007 gives
    ''' "2024X00000007". The counter (one more than the highest ZAPOBRE, 1 for the first) comes back
    ''' in _nZapobre.
    ''' </summary>
    Public Function _VrniNovoStevilko(ByVal _sTabelaGlava As String, ByVal _sLeto As String, ByVal _sOznaka As String,
                                      ByVal _sObrEnota As String, ByRef _nZapobre As Integer) As String
        Using _objBaza As New HDABase("P", 120)
            _objBaza._sSQL = "SELECT ISNULL(MAX(ZAPOBRE),0) FROM " & _sTabelaGlava & " WHERE LETO=@nLeto AND SUBSTRING(STEVILKA,5,3)=@sOznaka"
            _objBaza._OpenConnection()
            _objBaza._InitializeCommand()
            _objBaza._AddParameter("@nLeto", "BIGINT", -1, CLng(Val(_sLeto)))
            _objBaza._AddParameter("@sOznaka", "VARCHAR", 3, _sOznaka & _sObrEnota)
            _nZapobre = CInt(JeNul(_objBaza._cobjComm.ExecuteScalar(), 0)) + 1
        End Using
        Return _sLeto & _sOznaka & _sObrEnota & SplosneFinP._PADL(CStr(_nZapobre), 6, "0"c)
    End Function

    ''' <summary>
    ''' Adds _objVrednost as the parameter _sIme for a column of the given type: text as text, a date,
    ''' a number or a logical as such (not a date: NULL; not a number: 0), a missing value as NULL ("" in
    ''' a text column).
    ''' </summary>
    Private Sub _DodajSqlVrednost(ByVal _objBaza As HDABase, ByVal _sIme As String, ByVal _objTip As Type, ByVal _objVrednost As Object)
        Dim _bNi As Boolean = _objVrednost Is Nothing OrElse IsDBNull(_objVrednost)
        Select Case Type.GetTypeCode(_objTip)
            Case TypeCode.String, TypeCode.Char
                If _bNi Then _objVrednost = ""
                _objBaza._AddParameter(_sIme, "NVARCHAR", -1, _objVrednost.ToString)
            Case TypeCode.DateTime
                If _bNi OrElse Not IsDate(_objVrednost) Then
                    _objBaza._AddParameter(_sIme, "SMALLDATE", -1, DBNull.Value)
                Else
                    _objBaza._AddParameter(_sIme, "SMALLDATE", -1, CDate(_objVrednost))
                End If
            Case TypeCode.Boolean
                If _bNi Then
                    _objBaza._AddParameter(_sIme, "LOGICAL", -1, DBNull.Value)
                Else
                    _objBaza._AddParameter(_sIme, "LOGICAL", -1, UCase(_objVrednost.ToString) = "TRUE" Or _objVrednost.ToString = "1")
                End If
            Case Else
                If _bNi Then
                    _objBaza._AddParameter(_sIme, "DOUBLE", -1, DBNull.Value)
                ElseIf IsNumeric(_objVrednost) Then
                    _objBaza._AddParameter(_sIme, "DOUBLE", -1, CDbl(_objVrednost))
                Else
                    _objBaza._AddParameter(_sIme, "DOUBLE", -1, 0.0)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Makes _sSQL the command of _objBaza on the transaction _objTrans, with the document's number as
    ''' @sStevilka.
    ''' </summary>
    Private Sub _UkazVTransakciji(ByVal _objBaza As HDABase, ByVal _objTrans As SqlClient.SqlTransaction, ByVal _sSQL As String, ByVal _sStevilka As String)
        _objBaza._sSQL = _sSQL
        _objBaza._InitializeCommand()
        _objBaza._cobjComm.Transaction = _objTrans
        _objBaza._AddParameter("@sStevilka", "VARCHAR", 13, _sStevilka)
    End Sub

    ''' <summary>
    ''' Deletes the lines of _objPostavkeDT that hold nothing, also those a line's form or line Briši
    ''' has accepted.
    ''' </summary>
    Public Sub _BrisiPrazneVrstice(ByVal _objPostavkeDT As DataTable)
        Dim _bPrazna As Boolean
        For Each _objVrstica As DataRow In _objPostavkeDT.Select("", "", DataViewRowState.CurrentRows)
            _bPrazna = True
            For Each _objVrednost As Object In _objVrstica.ItemArray
                If Not IsDBNull(_objVrednost) Then _bPrazna = False
            Next
            If _bPrazna Then _objVrstica.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Saves the document in one transaction. A new document (STARNOV not "STAR") gets its number
    ''' and is inserted; a saved one is updated and its lines rewritten. The header columns are the
    ''' header fields whose data field is a column of the header table; every line is written with
    ''' the document's number and ZAP_ST 1, 2, 3... in the order of the lines. On success the number
    ''' is in _sStevilkaDok and in STEVILKA1.
    ''' </summary>
    Public Function _Shrani_dokPaketno(ByVal _objDok As Dokumenti) As Boolean
        Dim _objGlavaDT As New DataTable
        Dim _objPostavkeDB As New DataTable
        Dim _aPolja As New List(Of HiText)
        Dim _aStolpci As New List(Of DataColumn)
        Dim _sStevilka As String
        Dim _nZapobre As Integer
        Dim _bNov As Boolean
        Dim _sStolpci As String = "", _sVrednosti As String = "", _sSet As String = ""
        Dim _nZapSt As Integer
        Dim _objTrans As SqlClient.SqlTransaction
        Try
            With _objDok
                ' A line that holds nothing is none (Mono's grid puts one into the table when its row for a
                ' new line becomes current), and neither is a line the grid has begun. The empty ones go
                ' first: taking them out can move the grid onto its row for a new line.
                _BrisiPrazneVrstice(._objPostavkeDT)
                ._OpustiZacetoPostavko()
                _bNov = _VAR("STARNOV", _objDok) <> "STAR"

                Using _objBaza As New HDABase("P", 120)
                    _objBaza._sSQL = "SELECT * FROM " & ._sTabelaGlava & " WHERE 1=2"
                    _objBaza._FillDataTable(_objGlavaDT)
                    _objBaza._sSQL = "SELECT * FROM " & ._sTabelaPostavke & " WHERE 1=2"
                    _objBaza._FillDataTable(_objPostavkeDB)
                End Using

                If _bNov Then
                    _sStevilka = _VrniNovoStevilko(._sTabelaGlava, _gsLetoKnjizenja, ._sDokOznaka, ._sObrEnota, _nZapobre)
                Else
                    _sStevilka = ._sStevilkaDok
                End If

                ' The header columns take the parameters @p0, @p1 ... in the order of _aPolja, the line
                ' columns in the order of _aStolpci.
                For Each _objPolje As HiText In _objDok.Controls.Find("HiText", True)
                    ' The number, year, counter and lock are the program's, not the user's.
                    If _objGlavaDT.Columns.Contains(_objPolje._sDataField) And
                       InStr(";STEVILKA;LETO;ZAPOBRE;UPORABNIK;", ";" & UCase(_objPolje._sDataField) & ";") = 0 Then
                        _sStolpci &= ", " & _objPolje._sDataField
                        _sVrednosti &= ", @p" & _aPolja.Count
                        _sSet &= IIf(_sSet = "", "", ", ") & _objPolje._sDataField & "=@p" & _aPolja.Count
                        _aPolja.Add(_objPolje)
                    End If
                Next
                For Each _objStolpec As DataColumn In _objPostavkeDB.Columns
                    If InStr(";STEVILKA;ZAP_ST;", ";" & UCase(_objStolpec.ColumnName) & ";") = 0 And ._objPostavkeDT.Columns.Contains(_objStolpec.ColumnName) Then _aStolpci.Add(_objStolpec)
                Next

                Using _objBaza As New HDABase("P", 120)
                    _objBaza._OpenConnection()
                    _objTrans = AppVars._objConnBazaSQL.BeginTransaction(IsolationLevel.ReadCommitted)
                    Try
                        If _bNov Then
                            _UkazVTransakciji(_objBaza, _objTrans, "INSERT INTO " & ._sTabelaGlava & " (STEVILKA, LETO, ZAPOBRE, UPORABNIK" & _sStolpci & ") VALUES (@sStevilka, @nLeto, @nZapobre, ''" & _sVrednosti & ")", _sStevilka)
                            _objBaza._AddParameter("@nLeto", "BIGINT", -1, CLng(Val(_gsLetoKnjizenja)))
                            _objBaza._AddParameter("@nZapobre", "BIGINT", -1, CLng(_nZapobre))
                        ElseIf _sSet <> "" Then
                            _UkazVTransakciji(_objBaza, _objTrans, "UPDATE " & ._sTabelaGlava & " SET " & _sSet & " WHERE STEVILKA=@sStevilka", _sStevilka)
                        End If
                        If _bNov Or _sSet <> "" Then
                            For _i As Integer = 0 To _aPolja.Count - 1
                                _DodajSqlVrednost(_objBaza, "@p" & _i, _objGlavaDT.Columns(_aPolja(_i)._sDataField).DataType, _aPolja(_i)._Vsebina)
                            Next
                            _objBaza._cobjComm.ExecuteNonQuery()
                        End If
                        If Not _bNov Then
                            _UkazVTransakciji(_objBaza, _objTrans, "DELETE FROM " & ._sTabelaPostavke & " WHERE STEVILKA=@sStevilka", _sStevilka)
                            _objBaza._cobjComm.ExecuteNonQuery()
                        End If

                        _sStolpci = "STEVILKA, ZAP_ST"
                        _sVrednosti = "@sStevilka, @nZapSt"
                        For _i As Integer = 0 To _aStolpci.Count - 1
                            _sStolpci &= ", " & _aStolpci(_i).ColumnName
                            _sVrednosti &= ", @p" & _i
                        Next
                        _nZapSt = 0
                        For Each _objVrstica As DataRow In ._objPostavkeDT.Rows
                            If _objVrstica.RowState = DataRowState.Deleted Or _objVrstica.RowState = DataRowState.Detached Then Continue For
                            _nZapSt += 1
                            _UkazVTransakciji(_objBaza, _objTrans, "INSERT INTO " & ._sTabelaPostavke & " (" & _sStolpci & ") VALUES (" & _sVrednosti & ")", _sStevilka)
                            _objBaza._AddParameter("@nZapSt", "BIGINT", -1, CLng(_nZapSt))
                            For _i As Integer = 0 To _aStolpci.Count - 1
                                _DodajSqlVrednost(_objBaza, "@p" & _i, _aStolpci(_i).DataType, _objVrstica(_aStolpci(_i).ColumnName))
                            Next
                            _objBaza._cobjComm.ExecuteNonQuery()
                        Next
                        _objTrans.Commit()
                    Catch ex As Exception
                        _objTrans.Rollback()
                        HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
                        Return False
                    End Try
                End Using

                ._sStevilkaDok = _sStevilka
                _VAR("STEVILKA1", _objDok, _sStevilka)
                _nZapSt = 0
                For Each _objVrstica As DataRow In ._objPostavkeDT.Rows
                    If _objVrstica.RowState = DataRowState.Deleted Then Continue For
                    _nZapSt += 1
                    If ._objPostavkeDT.Columns.Contains("STEVILKA") Then _objVrstica("STEVILKA") = _sStevilka
                    If ._objPostavkeDT.Columns.Contains("ZAP_ST") Then _objVrstica("ZAP_ST") = _nZapSt
                Next
                ._objPostavkeDT.AcceptChanges()
            End With
            Return True
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
            Return False
        End Try
    End Function
#End Region

#Region "Kontekstni meniji"
    Private _objMeniDok As Dokumenti        ' the document whose right-click menu was opened last
    Private _objMeniPolje As HiText         ' the header field whose right-click menu was opened last

    ''' <summary>
    ''' Right-click on a header field: the actions its keys have (calendar on a date field, the list
    ''' and the accounting unit on the number field) and clearing the field.
    ''' </summary>
    Public Sub _ContextMenuHiTextDokumenti(ByVal _objHiText As HiText, ByVal _objDok As Dokumenti)
        Dim _objMeni As New ContextMenuStrip
        Try
            _objMeniDok = _objDok
            _objMeniPolje = _objHiText
            If _objHiText._JeDatum And _objHiText._Enabled Then
                _objMeni.Items.Add("Koledar (F3)", Nothing, AddressOf _MeniPolja_Click)
            End If
            If UCase(_objHiText._sDataField) = "STEVILKA1" Then
                _objMeni.Items.Add("Seznam dokumentov (F3)", Nothing, AddressOf _MeniPolja_Click)
                _objMeni.Items.Add("Obračunska enota (F4)", Nothing, AddressOf _MeniPolja_Click)
            End If
            If _objHiText._Enabled Then
                _objMeni.Items.Add("Počisti polje", Nothing, AddressOf _MeniPolja_Click)
            End If
            If _objMeni.Items.Count > 0 Then _objMeni.Show(Cursor.Position)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Right-click on the lines: the line buttons and the text editor of the lines (F7).
    ''' </summary>
    Public Sub _ContextMenuPostavkeDok(ByVal _objDok As Dokumenti)
        Dim _objMeni As New ContextMenuStrip
        Try
            _objMeniDok = _objDok
            For Each _objGumb As Button In _GumbiPostavk(_objDok)
                _objMeni.Items.Add(Replace(_objGumb.Text, "&", ""), _objGumb.Image, AddressOf _MeniPostavk_Click)
            Next
            _objMeni.Items.Add(New ToolStripSeparator)
            _objMeni.Items.Add("Urejevalnik besedila (F7)", Nothing, AddressOf _MeniPostavk_Click)
            _objMeni.Show(Cursor.Position)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The line buttons of the document, in the order of the lines' menu.
    ''' </summary>
    Private Function _GumbiPostavk(ByVal _objDok As Dokumenti) As Button()
        Return New Button() {_objDok._objBTNUredi, _objDok._objBTNVrini, _objDok._objBTNBrisi, _objDok._objBTNIzberi,
                             _objDok._objBTNKopi, _objDok._objBTNPrilepi, _objDok._objBTNObnovi, _objDok._objBTBrisiVse}
    End Function

    ''' <summary>
    ''' An item of the header field's menu: the key it names pressed on the field, or the field cleared.
    ''' </summary>
    Private Sub _MeniPolja_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case Replace(sender.text, "&", "")
            Case "Koledar (F3)", "Seznam dokumentov (F3)"
                _objMeniDok._MojHiText_KeyDown(_objMeniPolje, New KeyEventArgs(Keys.F3))
            Case "Obračunska enota (F4)"
                _objMeniDok._MojHiText_KeyDown(_objMeniPolje, New KeyEventArgs(Keys.F4))
            Case "Počisti polje"
                _objMeniPolje._Vsebina = ""
        End Select
    End Sub

    ''' <summary>
    ''' An item of the lines' menu: the text editor of the lines, or the line button of the item's text.
    ''' </summary>
    Private Sub _MeniPostavk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Replace(sender.text, "&", "") = "Urejevalnik besedila (F7)" Then
            _Editor_vrstic(_objMeniDok)
            Exit Sub
        End If
        For Each _objGumb As Button In _GumbiPostavk(_objMeniDok)
            If Replace(_objGumb.Text, "&", "") = Replace(sender.text, "&", "") Then
                _objGumb.PerformClick()
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Postavke izbranega dokumenta"
    ''' <summary>
    ''' Fills _objListView with the lines of the document in _objTrenutni: the lines table
    ''' _sTabelaPostavk (in the database _sBaza when given) for its STEVILKA, in ZAP_ST order, with
    ''' the columns, headers, widths and formats of the "Dok_Stolpec" rows of the dictionary table
    ''' _sDicTabela. With a stored procedure _sProcedura the rows come from it instead, its parameter
    ''' @_sImeParametra being the current row's column of that name. A NAZIV or OPIS text of several
    ''' lines takes one list row per line. Without a current row the list is emptied; once filled it is
    ''' shown.
    ''' </summary>
    Public Sub _NaloziListView(ByVal _objListView As ListView, ByVal _objTrenutni As DataRowView, ByVal _sDicTabela As String,
                               ByVal _sTabelaPostavk As String, Optional ByVal _sBaza As String = "",
                               Optional ByVal _sProcedura As String = "", Optional ByVal _sImeParametra As String = "",
                               Optional ByVal _sTipParametra As String = "", Optional ByVal _sDolzinaParametra As String = "")
        Const _nMnoznikDolzine As Integer = 13      ' pixels per character of a column without a width in the dictionary
        Dim _aStolpci As New ArrayList
        Dim _objVrsticeDT As New DataTable
        Dim _sSelect As String
        Dim _nNaziv As Integer = -1
        Dim _aVrstice() As String
        Dim _objItem As ListViewItem
        Dim _sVrednost As String

        If _sProcedura = "" And _sTabelaPostavk = "" Then Exit Sub
        Try
            If _objTrenutni IsNot Nothing Then
                If _sProcedura = "" Then
                    _sSelect = _VrniSqlSelectFormatDataGrid("Dok_Stolpec", _sDicTabela, _aStolpci)
                    If _sSelect = "" Then _sSelect = "*"
                    _NapolniTabelo("P", "SELECT " & _sSelect & " FROM " & IIf(_sBaza <> "", _sBaza & ".dbo.", "") & _sTabelaPostavk &
                                   " WHERE STEVILKA=@sStevilka ORDER BY ZAP_ST", _objVrsticeDT, "@sStevilka", "VARCHAR", 13, _objTrenutni("STEVILKA").ToString)
                Else
                    Using _objBaza As New HDABase("P", 120)
                        _objBaza._sSQL = _sProcedura
                        _objBaza._OpenConnection()
                        _objBaza._InitializeCommand()
                        _objBaza._AddParameter("@" & _sImeParametra, _sTipParametra, CInt(_sDolzinaParametra), _objTrenutni(_sImeParametra))
                        _objBaza._FillDataTableParm(_objVrsticeDT)
                    End Using
                End If
            End If

            _objListView.BeginUpdate()
            _objListView.Items.Clear()
            _objListView.Columns.Clear()
            For _i As Integer = 0 To _objVrsticeDT.Columns.Count - 1
                If _i < _aStolpci.Count Then
                    _objListView.Columns.Add(_aStolpci(_i)._sImeStolpca, _aStolpci(_i)._nSirina, IIf(_aStolpci(_i)._nPoravnava = 1, HorizontalAlignment.Right, HorizontalAlignment.Left))
                Else
                    _objListView.Columns.Add(UCase(_objVrsticeDT.Columns(_i).ColumnName), _objVrsticeDT.Columns(_i).ColumnName.Length * _nMnoznikDolzine, HorizontalAlignment.Left)
                End If
                If UCase(_objVrsticeDT.Columns(_i).ColumnName) = "NAZIV" Or UCase(_objVrsticeDT.Columns(_i).ColumnName) = "OPIS" Then _nNaziv = _i
            Next

            For Each _objVrstica As DataRow In _objVrsticeDT.Rows
                _aVrstice = New String() {""}
                If _nNaziv >= 0 Then _aVrstice = Split(_objVrstica(_nNaziv).ToString, vbCrLf)
                For _k As Integer = 0 To _aVrstice.Length - 1
                    _objItem = New ListViewItem
                    For _j As Integer = 0 To _objVrsticeDT.Columns.Count - 1
                        If _j = _nNaziv Then
                            _sVrednost = _aVrstice(_k)
                            ' A column without a dictionary width grows to its longest line.
                            If _j >= _aStolpci.Count And _objListView.Columns(_j).Width < _sVrednost.Length * _nMnoznikDolzine Then _objListView.Columns(_j).Width = _sVrednost.Length * _nMnoznikDolzine
                        ElseIf _k > 0 Then
                            _sVrednost = ""
                        Else
                            _sVrednost = _objVrstica(_j).ToString
                            If _j < _aStolpci.Count AndAlso JeNul(_aStolpci(_j)._sNumberFormat, "") <> "" And _sVrednost <> "" Then
                                _sVrednost = Format(_objVrstica(_j), _aStolpci(_j)._sNumberFormat)
                            End If
                        End If
                        If _j = 0 Then _objItem.Text = _sVrednost Else _objItem.SubItems.Add(_sVrednost)
                    Next
                    _objListView.Items.Add(_objItem)
                Next
            Next
            _objListView.Visible = True
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _objListView.EndUpdate()
            _objVrsticeDT.Dispose()
        End Try
    End Sub
#End Region

End Module
