#Region " Imports "

Imports System.Windows.Forms
Imports System.Data
Imports System.Drawing.Imaging
Imports HTD_20.DS
Imports Recept.TPV.DIS.net


#End Region

#Region " Class HisBase "

Partial Module mDic

    ''' <summary>
    ''' Handles the F3 and F4 keys for a rate table named by _sImedic: F3 opens a SplosnaGrid that
    ''' lists the table's rows, and F4 opens a Splosna form that edits one row and can save it. Both
    ''' paths first read a 'F3_Forma' or 'F4_Forma' row from that table through a "D" HDABase to
    ''' size, place and title the dialog within _MDIParent, and then load their content through a
    ''' "P" HDABase. When an F3 dialog closes with Tag "Izberi", the chosen row's SREDNJI, DEVIZA
    ''' and DATUM are written into the caller _objDok, picked by its runtime type name and by which
    ''' fields _VrniHitext finds on it; a MojInputBox caller gets the rate through the ByRef _nTecaj
    ''' instead. When an F4 dialog closes with Tag "SHRANI", the row is updated or inserted in TECAJ
    ''' or CS_TECAJCARINSKI, and then the caller's row, table or fields are refreshed. Any exception
    ''' is logged by _HisLog and is not rethrown.
    ''' </summary>
    Public Sub _Tecaj(ByVal _sImedic As String, ByVal _objKeyCode As KeyEventArgs, Optional ByRef _objDok As Object = Nothing, Optional ByRef _objDR As DataRowView = Nothing, Optional ByRef _nTecaj As Double = 0&)
        Try
            ' This F3 branch runs only when a caller object is given, so that the selection can be
            ' written back into it. The next F3 branch shows the same list without any write-back.
            If _objKeyCode.KeyCode = Keys.F3 And _objDok IsNot Nothing Then
                Dim _objF3Grid As New SplosnaGrid
                ' Only the first 'F3_Forma' row is used. If there is none, the grid keeps its
                ' default size and position, and the caption is set further down.
                Using _objHD As New HDABase("D", 120)
                    _objHD._sSQL = "select * from " & _sImedic & " where tip='F3_Forma'"
                    _objHD._FillDataReader()
                    If _objHD._objDataReader.Read Then
                        ' The stored size is capped to the MDI parent. For example, a stored width
                        ' of 1200 with a parent width of 1000 gives 950, while a width of 800
                        ' stays 800; height is capped the same way.
                        _objF3Grid.Width = IIf(_objHD._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _objHD._objDataReader("Width"))
                        _objF3Grid.Height = IIf(_objHD._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _objHD._objDataReader("Height"))
                        ' When Top is still 0, the grid is centred vertically. For example, a
                        ' parent height of 800 and a grid height of 600 give Top = 100.
                        If _objF3Grid.Top = 0 Then
                            _objF3Grid.Top = (_MDIParent.Height - _objF3Grid.Height) / 2
                        ElseIf _objF3Grid.Top + _objF3Grid.Height + _MDIParent.Height <> 0 Then
                            ' Otherwise the grid moves up by its own height, or to 0 when that
                            ' would go above the top. For example, Top 100 with Height 600 gives
                            ' 0, because (Height - Height) / 2 is 0.
                            _objF3Grid.Top = IIf(_objF3Grid.Top - _objF3Grid.Height < 0, (_objF3Grid.Height - _objF3Grid.Height) / 2, _objF3Grid.Top - _objF3Grid.Height)
                        Else
                        End If
                        ' When Left is 0, the grid is centred horizontally. Otherwise it is
                        ' re-centred only if its right edge would pass the parent. For example,
                        ' Left 500 with Width 600 in a parent 1000 wide gives (1000 - 600) / 2 =
                        ' 200.
                        If _objF3Grid.Left = 0 Then
                            _objF3Grid.Left = (_MDIParent.Width - _objF3Grid.Width) / 2
                        Else
                            _objF3Grid.Left = IIf(_objF3Grid.Left + _objF3Grid.Width > _MDIParent.Width, (_MDIParent.Width - _objF3Grid.Width) / 2, _objF3Grid.Left)
                        End If
                        _objF3Grid.Text = _objHD._objDataReader("opis")
                    End If
                End Using
                ' The SELECT column list comes from the table's 'F3_Stolpec' configuration.
                ' _NaloziDataGridView uses the same key below to lay out the columns, so the two
                ' stay in step.
                Dim _sSelect As String = _VrniSqlSelectFormatDataGrid("F3_Stolpec", _sImedic, Nothing)
                _objF3Grid._objTmpDT = New DataTable
                Using _objHD As New HDABase("P", 120)
                    ' The sort order depends on the table. TECAJ, compared case-insensitively
                    ' through UCase, is sorted by newest date and then currency. Any other table
                    ' is sorted by newest year, then month, then imeval, so it must have those
                    ' columns.
                    _objHD._sSQL = "SELECT " & _sSelect & " FROM " & _sImedic & " " & IIf(UCase(_sImedic) = "TECAJ", " ORDER BY DATUM desc, DEVIZA", " order by leto desc, mesec desc, imeval")
                    _objHD._FillDataTable(_objF3Grid._objTmpDT)
                End Using
                ' Binds the filled table to the grid through its binding source, using the same
                ' 'F3_Stolpec' column set that built the SELECT.
                _NaloziDataGridView("F3_Stolpec", _sImedic, _objF3Grid._objDataGridView, _objF3Grid._objTmpDT, _objF3Grid._objBindingSource, Nothing, "")
                _objF3Grid._Preusmeritve()
                ' This fixed caption replaces the 'opis' caption read above. The browse-only F3
                ' branch keeps the stored caption.
                _objF3Grid.Text = "Tečaj"
                _objF3Grid._sTabelaDic = _sImedic
                ' ShowDialog blocks until the grid closes. The grid's Tag then holds the outcome,
                ' and only "Izberi" leads to a write-back.
                _objF3Grid.ShowDialog()
                If _objF3Grid.Tag = "Izberi" And _objDok IsNot Nothing Then
                    ' _objDok is late-bound, so members such as TextBox1 and _objFormaDok are
                    ' resolved at run time for whichever type matched.
                    If _objDok.GetType().Name = "Kalkulator" Then
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            ' For a Kalkulator, an empty box or "0,0" is replaced by the selected
                            ' SREDNJI. Any other text gets the rate appended as text, so an
                            ' expression already typed is continued rather than overwritten.
                            If _objDok.TextBox1.Text = "" Or _objDok.TextBox1.Text = "0,0" Then
                                _objDok.TextBox1.Text = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI")
                            Else
                                _objDok.TextBox1.Text = _objDok.TextBox1.Text & _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI")
                            End If
                        Else
                            ' With no current row, 0 stands in for the rate and is placed or
                            ' appended the same way.
                            If _objDok.TextBox1.Text = "" Or _objDok.TextBox1.Text = "0,0" Then
                                _objDok.TextBox1.Text = 0
                            Else
                                _objDok.TextBox1.Text = _objDok.TextBox1.Text & 0
                            End If
                        End If
                    ElseIf _objDok.GetType().Name = "MojInputBox" Then
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            ' A MojInputBox gets the rate only through the ByRef _nTecaj; nothing
                            ' on the box itself is changed here.
                            _nTecaj = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI")
                        Else
                            _nTecaj = 0
                        End If
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("TECAJ", _objDok) IsNot Nothing And _objDok.GetType().Name = "DokumentVrstica" Then
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            ' Date, currency and rate are stored on the document's form before
                            ' TECAJ is written. The _VAR call after this block therefore shows the
                            ' new rate, or the form's existing rate when no row is current.
                            _objDok._objFormaDok._dDatumTecaja = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DATUM")
                            _objDok._objFormaDok._sDeviza = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DEVIZA")
                            _objDok._objFormaDok._nTecaj = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI")
                        End If
                        _VAR("TECAJ", _objDok, _objDok._objFormaDok._nTecaj)
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("TECAJ", _objDok) IsNot Nothing And _objDok.GetType().Name = "Splosna" Then
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            ' A Splosna with a TECAJ field receives the rate, currency and date in
                            ' its TECAJ, DEVIZA and DATUM fields.
                            _VAR("TECAJ", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI"))
                            _VAR("DEVIZA", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DEVIZA"))
                            _VAR("DATUM", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DATUM"))
                        End If
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("IMETECAJA", _objDok) IsNot Nothing And _objDok.GetType().Name = "Splosna" Then
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            ' With an IMETECAJA field instead, the rate goes to SREDNJI and the
                            ' currency code goes to IMETECAJA.
                            _VAR("SREDNJI", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI"))
                            _VAR("IMETECAJA", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DEVIZA"))
                            _VAR("DATUM", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DATUM"))
                        End If
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("TECAJ", _objDok) IsNot Nothing And _objDok.GetType().Name = "PregledF6F8" Then
                        ' A PregledF6F8 receives only the rate.
                        _VAR("TECAJ", _objDok, _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI"))
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("TECAJ", _objDok) IsNot Nothing And _objDok.GetType().Name <> "DokumentVrstica" Then
                        ' Any other type with a TECAJ field is handled like DokumentVrstica,
                        ' through its _objFormaDok; DokumentVrstica itself was already matched
                        ' earlier.
                        If _objF3Grid._objDataGridView.CurrentRow IsNot Nothing Then
                            _objDok._objFormaDok._dDatumTecaja = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DATUM")
                            _objDok._objFormaDok._sDeviza = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("DEVIZA")
                            _objDok._objFormaDok._nTecaj = _objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI")
                        End If
                        _VAR("TECAJ", _objDok, _objDok._objFormaDok._nTecaj)
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("FAKTOR<<FAKTOR>>", _objDok) IsNot Nothing Then
                    ElseIf _objF3Grid.Tag = "Izberi" And _VrniHitext("FAKTOR", _objDok) IsNot Nothing Then
                        ' The FAKTOR field gets the rate rounded to 4 decimals by _myRound, and
                        ' focus moves to that field. A caller with a "FAKTOR<<FAKTOR>>" field
                        ' matches the empty branch above first, so it is left unchanged.
                        _VAR("FAKTOR", _objDok, _myRound(_objF3Grid._objDataGridView.CurrentRow.DataBoundItem("SREDNJI"), 4))
                        _VrniHitext("FAKTOR", _objDok).Focus()
                    End If
                End If
                ' The grid is released on every F3 path, so nothing is kept between calls.
                _objF3Grid.Dispose()
                _objF3Grid.Close()
                _objF3Grid = Nothing
            ElseIf _objKeyCode.KeyCode = Keys.F3 Then
                ' Without a caller, the same list is shown only to browse or edit. Its Tag is
                ' ignored afterwards, and the caption from 'opis' is kept.
                Dim _objF3Grid As New SplosnaGrid
                Using _objHD As New HDABase("D", 120)
                    _objHD._sSQL = "select * from " & _sImedic & " where tip='F3_Forma'"
                    _objHD._FillDataReader()
                    If _objHD._objDataReader.Read Then
                        _objF3Grid.Width = IIf(_objHD._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _objHD._objDataReader("Width"))
                        _objF3Grid.Height = IIf(_objHD._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _objHD._objDataReader("Height"))
                        If _objF3Grid.Top = 0 Then
                            _objF3Grid.Top = (_MDIParent.Height - _objF3Grid.Height) / 2
                        ElseIf _objF3Grid.Top + _objF3Grid.Height + _MDIParent.Height <> 0 Then
                            _objF3Grid.Top = IIf(_objF3Grid.Top - _objF3Grid.Height < 0, (_objF3Grid.Height - _objF3Grid.Height) / 2, _objF3Grid.Top - _objF3Grid.Height)
                        Else
                        End If
                        If _objF3Grid.Left = 0 Then
                            _objF3Grid.Left = (_MDIParent.Width - _objF3Grid.Width) / 2
                        Else
                            _objF3Grid.Left = IIf(_objF3Grid.Left + _objF3Grid.Width > _MDIParent.Width, (_MDIParent.Width - _objF3Grid.Width) / 2, _objF3Grid.Left)
                        End If
                        _objF3Grid.Text = _objHD._objDataReader("opis")
                    End If
                End Using
                Dim _sSelect As String = _VrniSqlSelectFormatDataGrid("F3_Stolpec", _sImedic, Nothing)
                _objF3Grid._objTmpDT = New DataTable
                Using _objHD As New HDABase("P", 120)
                    _objHD._sSQL = "SELECT " & _sSelect & " FROM " & _sImedic & " " & IIf(UCase(_sImedic) = "TECAJ", " ORDER BY DATUM desc, DEVIZA", " order by leto desc, mesec desc, imeval")
                    _objHD._FillDataTable(_objF3Grid._objTmpDT)
                End Using
                _NaloziDataGridView("F3_Stolpec", _sImedic, _objF3Grid._objDataGridView, _objF3Grid._objTmpDT, _objF3Grid._objBindingSource, Nothing, "")
                _objF3Grid._Preusmeritve()
                _objF3Grid._sTabelaDic = _sImedic
                _objF3Grid.ShowDialog()
                _objF3Grid.Dispose()
                _objF3Grid.Close()
                _objF3Grid = Nothing
            End If
            ' F4 is tested apart from F3, but a key event carries one KeyCode, so one call runs at
            ' most one of the two paths.
            If _objKeyCode.KeyCode = Keys.F4 Then
                ' The edit form is sized and placed from the table's 'F4_Forma' row by the same
                ' rules as the grid.
                Dim _objSplosna As New Splosna
                Using _objHD As New HDABase("D", 120)
                    _objHD._sSQL = "select * from " & _sImedic & " where tip='F4_Forma'"
                    _objHD._FillDataReader()
                    If _objHD._objDataReader.Read Then
                        _objSplosna.Width = IIf(_objHD._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _objHD._objDataReader("Width"))
                        _objSplosna.Height = IIf(_objHD._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _objHD._objDataReader("Height"))
                        If _objSplosna.Top = 0 Then
                            _objSplosna.Top = (_MDIParent.Height - _objSplosna.Height) / 2
                        ElseIf _objSplosna.Top + _objSplosna.Height + _MDIParent.Height <> 0 Then
                            _objSplosna.Top = IIf(_objSplosna.Top - _objSplosna.Height < 0, (_objSplosna.Height - _objSplosna.Height) / 2, _objSplosna.Top - _objSplosna.Height)
                        Else
                        End If
                        If _objSplosna.Left = 0 Then
                            _objSplosna.Left = (_MDIParent.Width - _objSplosna.Width) / 2
                        Else
                            _objSplosna.Left = IIf(_objSplosna.Left + _objSplosna.Width > _MDIParent.Width, (_MDIParent.Width - _objSplosna.Width) / 2, _objSplosna.Left)
                        End If
                        _objSplosna.Text = _objHD._objDataReader("opis")
                    End If
                End Using
                ' Input fields are built from the 'F4_Polje' configuration into the upper panel
                ' and then cleared. They stay empty unless the lookup below finds a row.
                _Nalozi_HiText("F4_Polje", _sImedic, _objSplosna, False, Nothing, _objSplosna._objPanelZgornji, Nothing)
                _Pocisti_Hitext(_objSplosna)
                Using _objHD As New HDABase("P", 120)
                    ' With no form, as for the calculator, today's rate with no currency is looked for.
                    If _objDok Is Nothing OrElse _objDok.GetType().Name = "Kalkulator" Then
                        _objHD._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(Now.Date) & " and deviza=''"
                    ElseIf _objDok.GetType().Name = "DokumentVrstica" Then
                        ' For a document line, the row is looked up by the form's rate date and
                        ' currency.
                        _objHD._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(_objDok._objFormaDok._dDatumTecaja.ToString()) & " and deviza='" & _objDok._objFormaDok._SDEVIZA.ToString() & "'"
                    ElseIf _objDok.GetType().Name = "SplosnaGrid" Then
                        ' From a SplosnaGrid, the key comes from the row passed in _objDR. TECAJ
                        ' rows are keyed by date and currency; any other table is read from
                        ' CS_TECAJCARINSKI by year, month and currency name.
                        If _objDR IsNot Nothing Then
                            If _sImedic = "TECAJ" Then
                                _objHD._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(_objDR("DATUM")) & " and deviza='" & _objDR("DEVIZA") & "'"
                            Else
                                _objHD._sSQL = "SELECT * FROM CS_TECAJCARINSKI WHERE LETO=" & _objDR("LETO") & " AND MESEC=" & _objDR("MESEC") & " and IMEVAL='" & _objDR("IMEVAL") & "'"
                            End If
                        End If
                    Else
                        _objHD._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(Now.Date) & " and deviza=''"
                    End If
                    _objHD._FillDataReader()
                    ' Fields are filled only when the lookup returns a row, and only from its
                    ' first row. Otherwise the form opens empty, as for a new entry.
                    If _objHD._objDataReader.HasRows Then
                        _objHD._objDataReader.Read()
                        If _sImedic = "TECAJ" Then
                            _VAR("DEVIZA", _objSplosna, _objHD._objDataReader("DEVIZA"))
                            _VAR("ENOTA", _objSplosna, _objHD._objDataReader("ENOTA"))
                            _VAR("DATUM", _objSplosna, _objHD._objDataReader("DATUM"))
                            _VAR("SREDNJI", _objSplosna, _objHD._objDataReader("SREDNJI"))
                        Else
                            _VAR("IMEVAL", _objSplosna, _objHD._objDataReader("IMEVAL"))
                            _VAR("ENOTA", _objSplosna, _objHD._objDataReader("ENOTA"))

                            _VAR("LETO", _objSplosna, _objHD._objDataReader("LETO"))
                            _VAR("mesec", _objSplosna, _objHD._objDataReader("MESEC"))
                            _VAR("SREDNJI", _objSplosna, _objHD._objDataReader("SREDNJI"))
                        End If

                    End If
                End Using
                _objSplosna._sTabelaDic = _sImedic
                ' Buttons from 'F4_Button' go into the lower panel. After ShowDialog the form's
                ' Tag holds the chosen action, which is compared with "SHRANI" case-insensitively.
                _Nalozi_Command("F4_Button", _sImedic, _objSplosna, Nothing, _objSplosna._objPanelSpodnji)
                _objSplosna._Preusmeritve()
                _objSplosna.ShowDialog()

                If UCase(_objSplosna.Tag) = "SHRANI" Then
                    ' _bNovoZap becomes True when a row with the entered key already exists. That
                    ' case leads to an UPDATE; otherwise an INSERT is built.
                    Dim _bNovoZap As Boolean = False
                    Using _objHD As New HDABase("P", 120)
                        If _sImedic = "TECAJ" Then
                            ' The existence check reads its key back from the form fields, so an
                            ' edited date or currency addresses a different row than the one that
                            ' was opened.
                            _objHD._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(_VAR("DATUM", _objSplosna, Nothing)) & " and deviza='" & _VAR("DEVIZA", _objSplosna, Nothing) & "'"
                        Else
                            _objHD._sSQL = "SELECT * FROM CS_TECAJCARINSKI WHERE MESEC=" & _VAR("MESEC", _objSplosna, Nothing) & " AND LETO=" & _VAR("LETO", _objSplosna, Nothing) & " and IMEVAL='" & _VAR("IMEVAL", _objSplosna, Nothing) & "'"
                        End If
                        _objHD._FillDataReader()
                        If _objHD._objDataReader.HasRows Then
                            _bNovoZap = True
                        End If
                    End Using
                    Using _objHD As New HDABase("P", 120)
                        If _sImedic = "TECAJ" Then
                            If _bNovoZap = True Then
                                ' The UPDATE changes only srednji and enota and leaves the key
                                ' columns as they are. Numbers pass through _PretvoriV_SQLDbl and
                                ' dates through _PretvoriV_SQLDatum before being joined into the
                                ' text.
                                _objHD._sSQL = "update tecAj set srednji=" & _PretvoriV_SQLDbl(_VAR("srednji", _objSplosna, Nothing)) & ", enota=" & _PretvoriV_SQLDbl(_VAR("enota", _objSplosna, Nothing)) & " WHERE DATUM=" & _PretvoriV_SQLDatum(_VAR("DATUM", _objSplosna, Nothing)) & " and deviza='" & _VAR("DEVIZA", _objSplosna, Nothing) & "'"
                            Else
                                _objHD._sSQL = "insert into tecaj (deviza, enota, datum, srednji) values('" & _VAR("DEVIZA", _objSplosna, Nothing) & "'," & _PretvoriV_SQLDbl(_VAR("enota", _objSplosna, Nothing)) & "," & _PretvoriV_SQLDatum(_VAR("DATUM", _objSplosna, Nothing)) & "," & _PretvoriV_SQLDbl(_VAR("srednji", _objSplosna, Nothing)) & ") "
                            End If
                        Else
                            If _bNovoZap = True Then
                                _objHD._sSQL = "UPDATE CS_TECAJCARINSKI SET Srednji=" & _PretvoriV_SQLDbl(_VAR("srednji", _objSplosna, Nothing)) & ", enota=" & _PretvoriV_SQLDbl(_VAR("enota", _objSplosna, Nothing)) & " WHERE MESEC=" & _VAR("MESEC", _objSplosna, Nothing) & " AND LETO=" & _VAR("LETO", _objSplosna, Nothing) & " and IMEVAL='" & _VAR("IMEVAL", _objSplosna, Nothing) & "'"
                            Else
                                ' This INSERT names no columns, so its values follow the table's
                                ' column order: IMEVAL, MESEC, LETO, enota, srednji.
                                _objHD._sSQL = "insert into CS_TECAJCARINSKI values('" & _VAR("IMEVAL", _objSplosna, Nothing) & "'," & _VAR("MESEC", _objSplosna, Nothing) & "," & _VAR("LETO", _objSplosna, Nothing) & "," & _PretvoriV_SQLDbl(_VAR("enota", _objSplosna, Nothing)) & "," & _PretvoriV_SQLDbl(_VAR("srednji", _objSplosna, Nothing)) & ") "
                            End If
                        End If

                        ' Both UPDATE and INSERT run through _ExecuteStoredProcedure with the text
                        ' held in _sSQL.
                        _objHD._ExecuteStoredProcedure()
                    End Using
                    ' The caller is refreshed only for the two rate tables this method writes.
                    If _sImedic = "TECAJ" Or _sImedic = "CS_TECAJCARINSKI" Then
                        ' When an existing row was updated and the caller passed its DataRowView,
                        ' only srednji and enota are changed in memory, with enota converted by
                        ' CInt. The grid then shows the change without a reload.
                        If _bNovoZap = True And _objDR IsNot Nothing Then
                            _objDR.BeginEdit()
                            _objDR("srednji") = _VAR("SREDNJI", _objSplosna, Nothing)
                            _objDR("enota") = CInt(_VAR("ENOTA", _objSplosna, Nothing))
                            _objDR.EndEdit()
                        Else
                            ' After an insert, or when no row was passed, a SplosnaGrid caller
                            ' rebuilds its table with the same columns and order as the F3 path.
                            If TypeName(_objDok) = "SplosnaGrid" Then
                                _objDok._objTmpDT.CLEAR()
                                _objDok._objTmpDT = Nothing
                                _objDok._objTmpDT = New DataTable
                                Dim _sSelect As String = _VrniSqlSelectFormatDataGrid("F3_Stolpec", _sImedic, Nothing)
                                Using _objHD As New HDABase("P", 120)
                                    _objHD._sSQL = "SELECT " & _sSelect & " FROM " & _sImedic & " " & IIf(UCase(_sImedic) = "TECAJ", " ORDER BY DATUM desc, DEVIZA", " order by leto desc, mesec desc, imeval")
                                    _objHD._FillDataTable(_objDok._objTmpDT)
                                End Using
                            ElseIf TypeName(_objDok) = "Splosna" Then
                                ' A Splosna caller receives the saved currency, date and rate in
                                ' its IMETECAJA, DATUM and SREDNJI fields.
                                _VAR("IMETECAJA", _objDok, _VAR("DEVIZA", _objSplosna, Nothing))
                                _VAR("DATUM", _objDok, _VAR("DATUM", _objSplosna, Nothing))
                                _VAR("SREDNJI", _objDok, _VAR("SREDNJI", _objSplosna, Nothing))
                            End If
                        End If
                    End If
                End If
                ' The edit form is released on every F4 path, whether or not it was saved.
                _objSplosna.Dispose()
                _objSplosna.Close()
                _objSplosna = Nothing
            End If
        Catch ex As Exception
            ' Any exception, including a database error, is logged through _HisLog and the method
            ' returns normally. Changes already made to the caller or to _nTecaj stay in place.
            _HisLog(ex.ToString, False)
        End Try
    End Sub

End Module
#End Region
