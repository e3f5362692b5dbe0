Option Strict Off

''' <summary>
''' The line-entry form of the document editor (Dokumenti): one line of the lines table, with the
''' fields ("Vrs_Polje") and buttons ("Vrs_Button") of the line dictionary _sDicTabela, which is named
''' like the lines table, and its size and caption from the "Vrs_Forma" row. The document sets
''' _objPosDR (the line, or a new row not yet in the table) and calls _Dodamo_vrstico before
''' ShowDialog. Potrdi, or Enter in the last field, writes the fields into the row and sets Tag
''' "Potrdi"; Opusti, Esc or the window's close button leave the row as it was and set Tag "Opusti".
''' Either ends the dialog through DialogResult, which keeps the form for every line of its document
''' (under Mono, a modal form ended with Hide leaves the windows behind it disabled).
''' </summary>
Public Class DokumentVrstica
    Public _objFormaDok As Dokumenti        ' the document the line belongs to
    Public _objPosDR As DataRow             ' the line being entered
    Public _sDicTabela As String = ""       ' the line dictionary
    Public _bDodajaNovoVr As Boolean        ' True while new lines are added one after another
    Public _bUporPakiranje As Boolean       ' a picked article brings its package quantity (BLAGO.PAKIRANJE)
    Public _dDobave As Object               ' delivery date of the document (types K and T), default of the line's DDOBAVE
    Public _dPlacila As Object              ' payment date of the document (types K and T), default of the line's DPLACILA
    Public _bEnterCENA As Boolean           ' the price was confirmed with Enter, so a picked article keeps it
    Public _bEnterkol As Boolean            ' the quantity was confirmed with Enter, so a picked article keeps it
    Public _sTipcene As String = ""         ' TIPCENE of the last line, default of the next; cleared after a save
    Public _sVrednotenje As String = ""     ' VREDNOTENJE of the last line, default of the next; cleared after a save

    Private _bZgrajena As Boolean

    ''' <summary>
    ''' Prepares the form for the line in _objPosDR: the fields of an existing line (_bObstojeci) take
    ''' its values; a new line starts from the dictionary defaults and the document's dates and the
    ''' previous line's price type and valuation.
    ''' </summary>
    Public Sub _Dodamo_vrstico(ByVal _bObstojeci As Boolean)
        Try
            If Not _bZgrajena Then _Zgradi()
            Me.Tag = ""
            _objLabelPomoc.Text = ""
            _Pocisti_Hitext(Me)
            If _bObstojeci Then
                For Each _objPolje As HiText In Me.Controls.Find("HiText", True)
                    If _objPosDR.Table.Columns.Contains(_objPolje._sDataField) Then
                        _VAR(_objPolje._sDataField, Me, JeNul(_objPosDR(_objPolje._sDataField), ""))
                    End If
                Next
            Else
                If _dDobave IsNot Nothing Then _VAR("DDOBAVE", Me, _dDobave)
                If _dPlacila IsNot Nothing Then _VAR("DPLACILA", Me, _dPlacila)
                If _sTipcene <> "" Then _VAR("TIPCENE", Me, _sTipcene)
                If _sVrednotenje <> "" Then _VAR("VREDNOTENJE", Me, _sVrednotenje)
            End If
            ' Each line starts in its first field.
            If _VrniPolja().Count > 0 Then Me.ActiveControl = _VrniPolja()(0)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the lines of the document that hold nothing, such as the row Mono's grid puts into
    ''' the table when its new-row placeholder becomes current. The grid then stays on a row of its
    ''' own (not the placeholder, which would begin another such row), as the document's line loop
    ''' needs a current row.
    ''' </summary>
    Private Sub _OdstraniPrazneVrstice(ByVal _objDok As Dokumenti)
        Dim _objDGV As DataGridView = _objDok._objPostavkeDGV
        _BrisiPrazneVrstice(_objDok._objPostavkeDT)
        If _objDGV.CurrentRow Is Nothing And _objDGV.Rows.Count > 1 Then
            For Each _objCelica As DataGridViewCell In _objDGV.Rows(_objDGV.Rows.Count - 2).Cells
                If _objCelica.Visible Then
                    _objDGV.CurrentCell = _objCelica
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the fields and buttons from the line dictionary, once.
    ''' </summary>
    Private Sub _Zgradi()
        If _sDicTabela = "" And _objFormaDok IsNot Nothing Then _sDicTabela = _objFormaDok._sDicTabela
        Using _objBaza As New HDABase("D", 120)
            _objBaza._sSQL = "SELECT * FROM " & _sDicTabela & " WHERE TIP='Vrs_Forma'"
            _objBaza._FillDataReader()
            If _objBaza._objDataReader.Read Then
                Me.Text = _objBaza._objDataReader("OPIS").ToString
                If JeNul(_objBaza._objDataReader("WIDTH"), 0) > 0 Then Me.Width = _objBaza._objDataReader("WIDTH")
                If JeNul(_objBaza._objDataReader("HEIGHT"), 0) > 0 Then Me.Height = _objBaza._objDataReader("HEIGHT")
            End If
        End Using
        _Nalozi_HiText("Vrs_Polje", _sDicTabela, Me, False, Nothing, _objPanelZgornji, Nothing)
        _Nalozi_Command("Vrs_Button", _sDicTabela, Me, Nothing, _objPanelSpodnji)
        _Preusmeritve()
        _bZgrajena = True
    End Sub

    Public Sub _Preusmeritve()
        Dim _objPolje As HiText
        Try
            For Each _objKontrola As Control In Me.Controls.Find("HiText", True)
                _objPolje = _objKontrola
                AddHandler _objPolje._KeyDown, AddressOf _MojHiText_KeyDown
                AddHandler _objPolje._Validating, AddressOf _MojHiText_Validating
                AddHandler _objPolje._GotFocus, AddressOf _MojHiText_GotFocus
            Next
            For Each _objKontrola As Control In Me.Controls.Find("Button", True)
                AddHandler CType(_objKontrola, Button).Click, AddressOf _MojButton_Click
            Next
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The fields in their order, the enabled ones only.
    ''' </summary>
    Private Function _VrniPolja() As List(Of HiText)
        Dim _aPolja As New List(Of HiText)
        For Each _objKontrola As Control In Me.Controls.Find("HiText", True)
            If CType(_objKontrola, HiText)._Enabled Then _aPolja.Add(_objKontrola)
        Next
        _aPolja.Sort(AddressOf mDic._PrimerjajIndeks)
        Return _aPolja
    End Function

    Private Sub DokumentVrstica_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing And JeNul(Me.Tag, "").ToString = "" Then Me.Tag = "Opusti"
    End Sub

    Private Sub DokumentVrstica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Tag = "Opusti"
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If UCase(Replace(sender.Text, "&", "")) = "POTRDI" Then
            _Potrdi()
        ElseIf UCase(Replace(sender.Text, "&", "")) = "OPUSTI" Then
            Me.Tag = "Opusti"
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field and confirms the line in the last one. Enter in the quantity or
    ''' the price marks it as the user's own.
    ''' </summary>
    Public Sub _MojHiText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim _objPolje As HiText = sender
        Dim _aPolja As List(Of HiText)
        Dim _nMesto As Integer
        If e.KeyCode <> Keys.Enter Or _objPolje._Poravnava = 3 Then Exit Sub
        e.SuppressKeyPress = True
        If UCase(_objPolje._sDataField) = "KOLICINA" Then _bEnterkol = True
        If UCase(_objPolje._sDataField) = "CENA" Then _bEnterCENA = True
        _aPolja = _VrniPolja()
        _nMesto = _aPolja.IndexOf(_objPolje)
        If _nMesto >= 0 And _nMesto < _aPolja.Count - 1 Then
            _aPolja(_nMesto + 1).Focus()
        Else
            _Potrdi()
        End If
    End Sub

    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        _objLabelPomoc.Text = CType(sender, HiText)._Pomoc
    End Sub

    ''' <summary>
    ''' A picked article brings its name, unit, price (unless the user has confirmed a price of his
    ''' own) and, with packaging on, its package quantity (unless the user has confirmed a quantity);
    ''' a changed quantity, price or currency recomputes the value.
    ''' </summary>
    Public Sub _MojHiText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim _objPolje As HiText = sender
        Dim _objBlagoDT As New DataTable
        Try
            Select Case UCase(_objPolje._sDataField)
                Case "SIFRABLAGA"
                    If Trim(JeNul(_objPolje._Vsebina, "").ToString) = "" Or JeNul(_objPolje._Vsebina, "").ToString = JeNul(_objPolje._StaraVred, "").ToString Then Exit Sub
                    _NapolniTabelo("P", "SELECT * FROM BLAGO WHERE SIFRABLAGA=@sSifra", _objBlagoDT, "@sSifra", "VARCHAR", 30, _objPolje._Vsebina.ToString)
                    If _objBlagoDT.Rows.Count = 0 Then Exit Sub
                    With _objBlagoDT.Rows(0)
                        _VAR("OPIS", Me, JeNul(.Item("NAZIV"), ""))
                        If _objBlagoDT.Columns.Contains("ME") Then _VAR("ME", Me, JeNul(.Item("ME"), ""))
                        If _objBlagoDT.Columns.Contains("CENA") And Not _bEnterCENA Then _VAR("CENA", Me, JeNul(.Item("CENA"), 0))
                        If _objBlagoDT.Columns.Contains("PAKIRANJE") And _bUporPakiranje And Not _bEnterkol Then
                            If JeNul(.Item("PAKIRANJE"), 0) > 0 Then _VAR("KOLICINA", Me, .Item("PAKIRANJE"))
                        End If
                    End With
                    _IzracunVrednost()
                Case "KOLICINA", "CENA", "SIF_VALUTE"
                    _IzracunVrednost()
            End Select
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' VREDNOST = KOLICINA × CENA, rounded to cents; a line in another currency than the document's
    ''' settlement currency (OBR_VALUTA) is converted on the line's date.
    ''' </summary>
    Private Sub _IzracunVrednost()
        Dim _nVrednost As Double
        Dim _sValuta As String
        Dim _sObrValuta As String = ""
        If _VrniHitext("VREDNOST", Me) Is Nothing Or _VrniHitext("KOLICINA", Me) Is Nothing Or _VrniHitext("CENA", Me) Is Nothing Then Exit Sub
        _nVrednost = _Stevilo(_VAR("KOLICINA", Me)) * _Stevilo(_VAR("CENA", Me))
        _sValuta = Trim(JeNul(_VAR("SIF_VALUTE", Me), "").ToString)
        If _objFormaDok IsNot Nothing Then _sObrValuta = Trim(JeNul(_VAR("OBR_VALUTA", _objFormaDok), "").ToString)
        If _sValuta <> "" And _sObrValuta <> "" And _sValuta <> _sObrValuta Then
            _nVrednost = _nVrednost * Menjalnica(_sValuta, _sObrValuta, IIf(IsDate(_VAR("DATUM", Me)), _VAR("DATUM", Me), Now.Date))
        End If
        _VAR("VREDNOST", Me, Math.Round(_nVrednost, 2))
    End Sub

    ''' <summary>
    ''' A field's number; an empty or non-numeric field counts as 0.
    ''' </summary>
    Private Function _Stevilo(ByVal _objVrednost As Object) As Double
        If Not IsNumeric(_objVrednost) Then Return 0
        Return CDbl(_objVrednost)
    End Function

    ''' <summary>
    ''' Checks the required fields, writes every field into the line (converted to its column's type)
    ''' and hides the form with Tag "Potrdi". A new line gets the document's number and the next
    ''' ZAP_ST.
    ''' </summary>
    Private Sub _Potrdi()
        Dim _objStolpec As DataColumn
        Dim _objVrednost As Object
        Try
            For Each _objPolje As HiText In _VrniPolja()
                If _objPolje._bObvezno And Trim(JeNul(_objPolje._Vsebina, "").ToString) = "" Then
                    _MojMsg("Polje " & Replace(_objPolje._Opis, ":", "") & " mora biti izpolnjeno!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Replace(_objPolje._Opis, ":", ""), "")
                    _objPolje.Focus()
                    Exit Sub
                End If
            Next
            _IzracunVrednost()

            For Each _objPolje As HiText In Me.Controls.Find("HiText", True)
                If Not _objPosDR.Table.Columns.Contains(_objPolje._sDataField) Then Continue For
                _objStolpec = _objPosDR.Table.Columns(_objPolje._sDataField)
                _objVrednost = JeNul(_objPolje._Vsebina, "")
                Select Case Type.GetTypeCode(_objStolpec.DataType)
                    Case TypeCode.String
                        _objPosDR(_objStolpec) = _objVrednost.ToString
                    Case TypeCode.DateTime
                        If IsDate(_objVrednost) Then _objPosDR(_objStolpec) = CDate(_objVrednost) Else _objPosDR(_objStolpec) = DBNull.Value
                    Case TypeCode.Boolean
                        _objPosDR(_objStolpec) = (UCase(_objVrednost.ToString) = "TRUE" Or _objVrednost.ToString = "1")
                    Case Else
                        _objPosDR(_objStolpec) = Convert.ChangeType(IIf(IsNumeric(_objVrednost), CDbl(_objVrednost), 0), _objStolpec.DataType)
                End Select
            Next

            If _objPosDR.RowState = DataRowState.Detached Then
                If _objFormaDok IsNot Nothing Then _OdstraniPrazneVrstice(_objFormaDok)
                If _objPosDR.Table.Columns.Contains("STEVILKA") And _objFormaDok IsNot Nothing Then _objPosDR("STEVILKA") = _objFormaDok._sStevilkaDok
                If _objPosDR.Table.Columns.Contains("ZAP_ST") Then _objPosDR("ZAP_ST") = _objPosDR.Table.Rows.Count + 1
            End If
            If _VrniHitext("TIPCENE", Me) IsNot Nothing Then _sTipcene = _VAR("TIPCENE", Me).ToString
            If _VrniHitext("VREDNOTENJE", Me) IsNot Nothing Then _sVrednotenje = _VAR("VREDNOTENJE", Me).ToString

            Me.Tag = "Potrdi"
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

End Class
