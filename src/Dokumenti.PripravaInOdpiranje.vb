Option Strict Off

Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    Private _sSqlSeznamOsnova As String = ""   ' SELECT <list columns> FROM <header table>, without conditions
    Private _aDGVPostavke As New ArrayList     ' _cDBGStolpecALL of the line columns ("Dok_Stolpec")

#Region "PRIPRAVA"
    ''' <summary>
    ''' Reads the list columns ("Dok_Seznam") and the line columns ("Dok_Stolpec") of the document
    ''' type from the dictionary table named like the header table, builds the list SQL, the empty
    ''' lines table with its binding, and hands this form to the line-entry form. Run once, by
    ''' _Izdelava_dok, after the tables and SQL fields are set.
    ''' </summary>
    Friend Sub _NastaviSeznamInPostavke()
        Dim _sStolpci As String

        _aDGVSeznam.Clear()
        _sStolpci = _VrniSqlSelectFormatDataGrid("Dok_Seznam", _sTabelaGlava, _aDGVSeznam)
        If _sStolpci = "" Then _sStolpci = "*"
        ' The header click reads the formula of every list column.
        For Each _objStolpec As _cDBGStolpecALL In _aDGVSeznam
            If _objStolpec._sFormulaDataField Is Nothing Then _objStolpec._sFormulaDataField = ""
        Next
        _sSqlSeznamOsnova = "SELECT " & _sStolpci & " FROM " & _sTabelaGlava
        _NastaviSqlSeznam()

        _aDGVPostavke.Clear()
        _VrniSqlSelectFormatDataGrid("Dok_Stolpec", _sTabelaGlava, _aDGVPostavke)
        Using _objBaza As New HDABase("P", 120)
            _objBaza._sSQL = _sSqlPostavke & " WHERE 1=2"
            _objBaza._FillDataTable(_objPostavkeDT)
        End Using
        _objPostavkeBindingSource.DataSource = _objPostavkeDT
        _objPostavkeDGV.DataSource = _objPostavkeBindingSource
        ' The lines' navigator (moves, Excel) shows beside the lines grid; the designer hides it.
        _objPostavkeBindingNav.Visible = True

        _objFormaVrstica._objFormaDok = Me
        _objFormaVrstica._sDicTabela = _sDicTabela
    End Sub

    ''' <summary>
    ''' The list SQL of the first load: the documents of this type in the year of the year box (all
    ''' years when it is empty), newest first, so that the first 50 are the latest.
    ''' </summary>
    Private Sub _NastaviSqlSeznam()
        Dim _sPogoj As String = _sWhereSeznam
        If _objLetoKnjTextBox.Text <> "" Then
            If _sDokOznaka <> "" And InStr("IJEF", _sDokOznaka) > 0 Then
                _sPogoj &= " and A.leto=" & Val(_objLetoKnjTextBox.Text)
            Else
                _sPogoj &= " and leto=" & Val(_objLetoKnjTextBox.Text)
            End If
        End If
        _sSqlSeznam = _sSqlSeznamOsnova & _sPogoj & " ORDER BY STEVILKA DESC"
    End Sub

    Private Sub Dokumenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The list starts in the posting year.
        _objLetoKnjTextBox.Text = _gsLetoKnjizenja
        _sLetoKnjOld = _objLetoKnjTextBox.Text
        _NastaviSqlSeznam()
        PictureBox2.Image = My.Resources.OpenSelectedItemHS
        PictureBox2.Visible = False
        Label11.Text = ""
        ' The advances grid (shown by Plačila) shows the advances of the open order. It is read-only, and
        ' Mono's grid would still offer a row for a new advance, where a click begins rows of its own.
        _objAkontacDGV.DataSource = _objAkontacBindingSource
        _objAkontacDGV.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Prepares the header for the document _sStevilka: "" is a new document (STARNOV "NOV", no
    ''' number yet), a number a saved one ("STAR"). _sObrEnotaDok, when given, becomes the accounting
    ''' unit; OBRENOTAOP shows the unit as code-NAZIV.
    ''' </summary>
    Public Sub _Init_PoljaDokument(ByVal _sStevilka As String, ByVal _sObrEnotaDok As String)
        Try
            If _sObrEnotaDok <> "" Then _sObrEnota = _sObrEnotaDok
            _sStevilkaDok = _sStevilka
            ' The crossings read by "Prehodi" belong to the document open before; a settlement reads its own.
            _objPrehodiDT = Nothing
            _VAR("STEVILKA1", Me, _sStevilka)
            _VAR("STARNOV", Me, IIf(_sStevilka = "", "NOV", "STAR"))
            If _VrniHitext("OBRENOTAOP", Me) IsNot Nothing Then
                Using _objBaza As New HDABase("P", 120)
                    _objBaza._sSQL = "SELECT NAZIV FROM OBRENOTA WHERE SIFRA=@sSifra"
                    _objBaza._OpenConnection()
                    _objBaza._InitializeCommand()
                    _objBaza._AddParameter("@sSifra", "VARCHAR", 2, _sObrEnota)
                    _VAR("OBRENOTAOP", Me, _sObrEnota & "-" & JeNul(_objBaza._cobjComm.ExecuteScalar(), "").ToString)
                End Using
            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub
#End Region

#Region "ODPIRANJE DOKUMENTA"
    ''' <summary>
    ''' Opens the saved document _sStevilka on the Dokument tab: takes its lock (UPORABNIK, only while
    ''' nobody else holds it), releases the lock of the document open before, fills the header fields
    ''' from the header row and the lines and advances from their tables. A new document with lines
    ''' is not dropped without asking. False when the document stays closed.
    ''' </summary>
    Friend Function _OdpriDokument(ByVal _sStevilka As String) As Boolean
        Dim _objGlavaDT As New DataTable
        Dim _sUporabnik As String
        Try
            If _VAR("STARNOV", Me) = "NOV" And _objPostavkeDT.Rows.Count > 0 Then
                If _MojMsg("Dokument ni shranjen. Ali želiš  shranit dokument?", "Shranim dokument", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, "") = Windows.Forms.DialogResult.Yes Then
                    _TabControl.SelectTab(0)
                    Return False
                End If
            End If

            _ZaklepDokumenta(_sStevilka, True)
            _NapolniTabelo("P", "SELECT * FROM " & _sTabelaGlava & " WHERE STEVILKA=@sStevilka", _objGlavaDT, "@sStevilka", "VARCHAR", 13, _sStevilka)

            If _objGlavaDT.Rows.Count = 0 Then
                _MojMsg("Dokument " & _sStevilka & " ne obstaja!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, _sStevilka, "")
                Return False
            End If
            _sUporabnik = Trim(JeNul(_objGlavaDT.Rows(0)("UPORABNIK"), "").ToString)
            If _sUporabnik <> _gsUporabnik Then
                _MojMsg("Dokument " & _sStevilka & " ima odprt uporabnik " & _sUporabnik & "!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, _sUporabnik, "")
                Return False
            End If

            If _VAR("STARNOV", Me) = "STAR" And _sStevilkaDok <> _sStevilka Then _ZaklepDokumenta(_sStevilkaDok, False)

            _Pocisti_Hitext(Me)
            For Each _objPolje As HiText In Me.Controls.Find("HiText", True)
                If _objGlavaDT.Columns.Contains(_objPolje._sDataField) Then
                    _VAR(_objPolje._sDataField, Me, JeNul(_objGlavaDT.Rows(0)(_objPolje._sDataField), ""))
                End If
            Next
            _Init_PoljaDokument(_sStevilka, Mid(_sStevilka, 6, 2))
            _NapolniOpiseSifer()
            _NaloziPostavke(_sStevilka)

            _TabControl.SelectTab(0)
            Return True
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the lines (in ZAP_ST order) and the advances of the document _sStevilka.
    ''' </summary>
    Private Sub _NaloziPostavke(ByVal _sStevilka As String)
        ' The grid lets go of the lines while they are read again (bound, Mono's grid moves onto its row
        ' for a new line as the first line arrives, and begins a line there), after it has dropped a line
        ' it began.
        _OpustiZacetoPostavko()
        _objPostavkeDGV.DataSource = Nothing
        _objPostavkeDT.Clear()
        _NapolniTabelo("P", _sSqlPostavke & " WHERE STEVILKA=@sStevilka ORDER BY ZAP_ST", _objPostavkeDT, "@sStevilka", "VARCHAR", 13, _sStevilka)
        _objPostavkeDGV.DataSource = _objPostavkeBindingSource

        If _sSqlAkontac <> "" Then
            _objAkontacDT.Clear()
            _NapolniTabelo("P", _sSqlAkontac & " WHERE STEVILKA=@sStevilka ORDER BY ZAP", _objAkontacDT, "@sStevilka", "VARCHAR", 13, _sStevilka)
            _objAkontacBindingSource.DataSource = _objAkontacDT
        End If
    End Sub

    ''' <summary>
    ''' The field new_row_editing of Mono's DataGridView (Nothing under .NET); see _OpustiZacetoPostavko.
    ''' </summary>
    Private Shared ReadOnly _objZacetaVrstica As Reflection.FieldInfo = GetType(DataGridView).GetField("new_row_editing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' Drops a line the grid has begun with nothing entered, so that the grid shows again the lines of
    ''' the table and its row for a new line. Mono's grid begins such a line as soon as its row for a new
    ''' line becomes current and marks that in its field new_row_editing (which .NET's grid has not);
    ''' its BindingSource notes where the grid began the line and on a cancel drops whatever line is
    ''' there. Ending the line through the grid moves its current cell off rows that are gone, and a
    ''' confirmed line would take the begun line's place (drawn blank, with another blank row under it);
    ''' a click may begin a second line, which puts an empty line into the table. So the note and the
    ''' grid's mark are cleared, and with the grid let go the view's begun line and the empty lines are
    ''' dropped. _bNaNovoVrstico (after a new line's form): bound again, the grid goes onto its row for a
    ''' new line, marked as adding one so that it begins none there, as the line loop reads the current
    ''' row, which a grid with no lines would otherwise lack.
    ''' </summary>
    Friend Sub _OpustiZacetoPostavko(Optional ByVal _bNaNovoVrstico As Boolean = False)
        If _objZacetaVrstica Is Nothing Then Exit Sub
        If Not CBool(_objZacetaVrstica.GetValue(_objPostavkeDGV)) Then Exit Sub
        GetType(BindingSource).GetField("add_pending", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(_objPostavkeBindingSource, False)
        _objZacetaVrstica.SetValue(_objPostavkeDGV, False)
        _objPostavkeDGV.DataSource = Nothing
        For Each _objVrstica As DataRowView In _objPostavkeBindingSource
            If _objVrstica.IsNew Then
                _objVrstica.CancelEdit()
                Exit For
            End If
        Next
        _BrisiPrazneVrstice(_objPostavkeDT)
        _objPostavkeDGV.DataSource = _objPostavkeBindingSource
        If Not _bNaNovoVrstico Then Exit Sub
        _objZacetaVrstica.SetValue(_objPostavkeDGV, True)
        _NaZadnjoVrstico()
    End Sub

    ''' <summary>
    ''' The lines grid goes onto its last row (the row for a new line), in its first shown column.
    ''' </summary>
    Private Sub _NaZadnjoVrstico()
        For Each _objStolpec As DataGridViewColumn In _objPostavkeDGV.Columns
            If _objStolpec.Visible Then
                _objPostavkeDGV.CurrentCell = _objPostavkeDGV.Rows(_objPostavkeDGV.Rows.Count - 1).Cells(_objStolpec.Index)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The code descriptions of the header fields with a code list, for a document read from the
    ''' database: a field fills its description itself only when a code is typed or picked.
    ''' </summary>
    Private Sub _NapolniOpiseSifer()
        For Each _objPolje As HiText In Me.Controls.Find("HiText", True)
            If _objPolje._Sifrant = "" Or _objPolje._VrniPolje = "" Or Trim(_objPolje._Vsebina) = "" Then Continue For
            If _objPolje._VrniOpis = "" Or InStr(_objPolje._VrniOpis, ";") > 0 Or UCase(_objPolje._VrniOpis) = "XKEY" Then Continue For
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "SELECT " & _objPolje._VrniOpis & " FROM " & _objPolje._Sifrant & " WHERE " & _objPolje._VrniPolje & "=@sKoda"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@sKoda", "VARCHAR", 50, _objPolje._Vsebina)
                _objPolje._OpisSifre = JeNul(_objBaza._cobjComm.ExecuteScalar(), "").ToString
            End Using
        Next
    End Sub

    ''' <summary>
    ''' "Briši": after the user confirms, deletes the open saved document, its header row and its lines
    ''' (a travel order also its crossings and work orders, which renumbering carries with it, and its
    ''' advances where the company keeps them), and the form is on a new document. A new document that
    ''' was never saved is left as it is.
    ''' </summary>
    Friend Sub _BrisiDokument()
        Try
            If _sStevilkaDok = "" Then Exit Sub
            Dim _aTabele As New List(Of String)(New String() {_sTabelaPostavke, _sTabelaGlava})
            If _sTabelaGlava = "PROMET" Then _aTabele.InsertRange(0, New String() {"PREHODI", "DELOVNI"})
            If _sSqlAkontac <> "" Then _aTabele.Insert(0, "PLACILA")
            If _MojMsg("ALI RES ŽELIŠ IZBRISATI DOKUMENT " & _sStevilkaDok & "?", "Briši", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, _sStevilkaDok, "") <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Using _objBaza As New HDABase("P", 120)
                _objBaza._OpenConnection()
                For Each _sTabela As String In _aTabele
                    _objBaza._sSQL = "DELETE FROM " & _sTabela & " WHERE STEVILKA=@sStevilka"
                    _objBaza._InitializeCommand()
                    _objBaza._AddParameter("@sStevilka", "VARCHAR", 13, _sStevilkaDok)
                    _objBaza._cobjComm.ExecuteNonQuery()
                Next
            End Using
            _OpustiZacetoPostavko()
            _objPostavkeDT.Clear()
            _objAkontacDT.Clear()
            _Pocisti_Hitext(Me)
            _Init_PoljaDokument("", "")
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The lock (UPORABNIK) of document _sStevilka: _bZakleni takes it for this user, only while nobody
    ''' else holds it; otherwise this user's lock is released.
    ''' </summary>
    Private Sub _ZaklepDokumenta(ByVal _sStevilka As String, ByVal _bZakleni As Boolean)
        Using _objBaza As New HDABase("P", 120)
            If _bZakleni Then
                _objBaza._sSQL = "UPDATE " & _sTabelaGlava & " SET UPORABNIK=@sUporabnik WHERE STEVILKA=@sStevilka AND (UPORABNIK IS NULL OR UPORABNIK='' OR UPORABNIK=@sUporabnik)"
            Else
                _objBaza._sSQL = "UPDATE " & _sTabelaGlava & " SET UPORABNIK='' WHERE STEVILKA=@sStevilka AND UPORABNIK=@sUporabnik"
            End If
            _objBaza._OpenConnection()
            _objBaza._InitializeCommand()
            _objBaza._AddParameter("@sStevilka", "VARCHAR", 13, _sStevilka)
            _objBaza._AddParameter("@sUporabnik", "VARCHAR", 20, _gsUporabnik)
            _objBaza._cobjComm.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the listed document of the current row (double-click, Enter, "Pregled"/"Naloži").
    ''' </summary>
    Public Sub _objSeznamDGV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objSeznamDGV.DoubleClick
        Try
            If _objSeznamDGV.CurrentRow Is Nothing Then Exit Sub
            If _OdpriDokument(_objSeznamDGV.CurrentRow.DataBoundItem("STEVILKA").ToString) Then
                _VrniHitext("STEVILKA1", Me).Focus()
            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub
#End Region

#Region "GLAVA"
    ''' <summary>
    ''' Rules of the header fields on leaving them. A number typed into STEVILKA1 opens that document
    ''' (a counter alone is completed with the year, letter and unit of this list). A vehicle that is
    ''' not paid by the kilometre (VOZILA.KM) leaves no kilometres.
    ''' </summary>
    Public Sub _MojHiText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim _objPolje As HiText
        Dim _sVsebina As String
        Try
            _objPolje = CType(sender, HiText)
            _sVsebina = Trim(JeNul(_objPolje._Vsebina, "").ToString)
            Select Case UCase(_objPolje._sDataField)
                Case "STEVILKA1"
                    If _sVsebina <> "" And _sVsebina <> _sStevilkaDok Then
                        If IsNumeric(_sVsebina) And _sVsebina.Length <= 6 Then
                            _sVsebina = _gsLetoKnjizenja & _sDokOznaka & _sObrEnota & SplosneFinP._PADL(CStr(CInt(_sVsebina)), 6, "0"c)
                        End If
                        If Not _OdpriDokument(_sVsebina) Then _objPolje._Vsebina = _sStevilkaDok
                    End If

                Case "TRANSPORT"
                    If _VrniHitext("KM", Me) IsNot Nothing Then
                        Using _objBaza As New HDABase("P", 120)
                            _objBaza._sSQL = "SELECT KM FROM VOZILA WHERE SIFRA=@sSifra"
                            _objBaza._OpenConnection()
                            _objBaza._InitializeCommand()
                            _objBaza._AddParameter("@sSifra", "VARCHAR", 20, _sVsebina)
                            If Not CBool(JeNul(_objBaza._cobjComm.ExecuteScalar(), False)) Then _VAR("KM", Me, 0)
                        End Using
                    End If
            End Select
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the date picked in the calendar into the date field it was opened for.
    ''' </summary>
    Private Sub _VpisiDatum(ByVal _dDatum As Date)
        If _objHitextTmp IsNot Nothing Then _objHitextTmp._Vsebina = _dDatum.Date
        _ZapriKoledar()
    End Sub

    Private Sub _ZapriKoledar()
        _objMonthCalendar.Visible = False
        If _objHitextTmp IsNot Nothing Then _objHitextTmp.Focus()
    End Sub

    Private Sub _objMonthCalendar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objMonthCalendar.KeyDown
        If e.KeyCode = Keys.Enter Then
            _VpisiDatum(_objMonthCalendar.SelectionStart)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            _ZapriKoledar()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub _objMonthCalendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles _objMonthCalendar.DateSelected
        _VpisiDatum(e.Start)
    End Sub

    Private Sub _objMonthCalendar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objMonthCalendar.Leave
        _objMonthCalendar.Visible = False
    End Sub

    Private Sub _Dokument_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Dokument.Click
        ' A click beside the calendar closes it.
        If _objMonthCalendar.Visible Then _ZapriKoledar()
    End Sub
#End Region

#Region "POSTAVKE"
    Private Sub _objPostavkeDGV_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles _objPostavkeDGV.ColumnAdded
        ' Lines are found by their grid index in the table, so the grid keeps the table's order.
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
        e.Column.Visible = False
        For Each _objStolpec As _cDBGStolpecALL In _aDGVPostavke
            If String.Compare(_objStolpec._sDataField, e.Column.DataPropertyName, True) = 0 Then
                _OblikujStolpec(e.Column, _objStolpec)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Header, width, alignment and format of a grid column from its dictionary row; width 0 hides it.
    ''' </summary>
    Private Sub _OblikujStolpec(ByVal _objStolpec As DataGridViewColumn, ByVal _objOpis As _cDBGStolpecALL)
        _objStolpec.HeaderText = _objOpis._sImeStolpca
        _objStolpec.Visible = _objOpis._nSirina > 0
        If _objOpis._nSirina > 0 Then _objStolpec.Width = _objOpis._nSirina
        If _objOpis._nPoravnava = 1 Then _objStolpec.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        If JeNul(_objOpis._sNumberFormat, "") <> "" Then _objStolpec.DefaultCellStyle.Format = _objOpis._sNumberFormat
    End Sub

    ''' <summary>
    ''' The document total in _objSumeLV: the sum of VREDNOST, or of KOLICINA where the lines have no
    ''' value.
    ''' </summary>
    Private Sub _IzracunSum()
        Dim _sStolpec As String = ""
        Try
            If _objPostavkeDT.Columns.Contains("VREDNOST") Then
                _sStolpec = "VREDNOST"
            ElseIf _objPostavkeDT.Columns.Contains("KOLICINA") Then
                _sStolpec = "KOLICINA"
            End If
            If _objSumeLV.Columns.Count = 0 Then _objSumeLV.Columns.Add("Skupaj", _objSumeLV.Width - 5, HorizontalAlignment.Right)
            _objSumeLV.Items.Clear()
            If _sStolpec = "" Then Exit Sub
            _objSumeLV.Items.Add(Format(JeNul(_objPostavkeDT.Compute("SUM(" & _sStolpec & ")", ""), 0), "#,##0.00"))
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The numbers of the current line (the right-aligned line columns of the dictionary) in
    ''' _objSumVrstice.
    ''' </summary>
    Private Sub _IzracunPrikazSumVrtsice()
        Dim _objVrstica As DataRowView
        Dim _objItem As ListViewItem = Nothing
        Dim _sVrednost As String
        Try
            If _objSumVrstice.Columns.Count = 0 Then
                For Each _objStolpec As _cDBGStolpecALL In _aDGVPostavke
                    If _objStolpec._nPoravnava = 1 And _objPostavkeDT.Columns.Contains(_objStolpec._sDataField) Then
                        _objSumVrstice.Columns.Add(_objStolpec._sImeStolpca, 110, HorizontalAlignment.Right)
                    End If
                Next
            End If
            _objSumVrstice.Items.Clear()
            If _objPostavkeBindingSource.Position < 0 Or _objPostavkeBindingSource.Position >= _objPostavkeBindingSource.Count Then Exit Sub
            _objVrstica = TryCast(_objPostavkeBindingSource.Current, DataRowView)
            If _objVrstica Is Nothing OrElse _objVrstica.IsNew Then Exit Sub
            For Each _objStolpec As _cDBGStolpecALL In _aDGVPostavke
                If _objStolpec._nPoravnava = 1 And _objPostavkeDT.Columns.Contains(_objStolpec._sDataField) Then
                    _sVrednost = _objVrstica(_objStolpec._sDataField).ToString
                    If JeNul(_objStolpec._sNumberFormat, "") <> "" And _sVrednost <> "" Then _sVrednost = Format(_objVrstica(_objStolpec._sDataField), _objStolpec._sNumberFormat)
                    If _objItem Is Nothing Then _objItem = New ListViewItem(_sVrednost) Else _objItem.SubItems.Add(_sVrednost)
                End If
            Next
            If _objItem IsNot Nothing Then _objSumVrstice.Items.Add(_objItem)
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Private Sub _objBTBrisiVse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objBTBrisiVse.Click
        Try
            ' The same guards as deleting one line.
            If UCase(_sTabelaGlava) = "HRACUN" And _VAR("STARNOV", Me) = "STAR" Then
                _MojMsg("Na blagajni lahko popravljaš samo naziv stranke in način plačila!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If
            If UCase(_sDicTabela) = "ZAKLJUCEK" Or _objPostavkeDT.Rows.Count = 0 Then Exit Sub

            If _MojMsg("ALI RES ŽELIŠ IZBRISATI VSE POSTAVKE DOKUMENTA?", "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "VSE", "") = Windows.Forms.DialogResult.Yes Then
                _objPostavkeDT.Rows.Clear()
                _objPostavkeDT.AcceptChanges()
            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Private Sub _objPostavkeDGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objPostavkeDGV.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.SuppressKeyPress = True
                _objBTNUredi.PerformClick()
            Case Keys.Insert
                e.SuppressKeyPress = True
                _objBTNVrini.PerformClick()
            Case Keys.Delete
                e.SuppressKeyPress = True
                _objBTNBrisi.PerformClick()
            Case Keys.F7
                e.SuppressKeyPress = True
                _Editor_vrstic(Me)
        End Select
    End Sub

    Private Sub _objPostavkeDGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objPostavkeDGV.CellContentClick
        _IzracunPrikazSumVrtsice()
    End Sub

    Private Sub _objPostavkeBindingNav_RefreshItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objPostavkeBindingNav.RefreshItems
        ' Lines can be deleted, selected or copied only when there are some.
        Dim _bPostavke As Boolean = _objPostavkeBindingSource.Count > 0
        _objBTNBrisi.Enabled = _bPostavke
        _objBTBrisiVse.Enabled = _bPostavke
        _objBTNIzberi.Enabled = _bPostavke
        _objBTNKopi.Enabled = _bPostavke
    End Sub

    Private Sub BindingNavigatorMoveFirstItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveFirstItem1.Click
        ' The navigator has moved to the first line; entry goes on in the lines.
        _objPostavkeDGV.Focus()
    End Sub

    Private Sub BindingNavigatorMoveNextItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveNextItem1.Click
        _objPostavkeDGV.Focus()
    End Sub

    Private Sub Excel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excel.Click
        Exporti._IzvozExcelDT(_gsPotDoIzpisov & "\" & _sTabelaPostavke & _gsUporabnik, _objPostavkeDT)
    End Sub
#End Region

#Region "SEZNAM"
    Private Sub _objSeznamDGV_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles _objSeznamDGV.ColumnAdded
        ' The list is sorted by the database (header click), never by the grid itself.
        e.Column.SortMode = DataGridViewColumnSortMode.Programmatic
        If e.Column.Index < _aDGVSeznam.Count Then _OblikujStolpec(e.Column, _aDGVSeznam(e.Column.Index))
    End Sub

    ''' <summary>
    ''' The lines of the current listed document in ListView1, and the mark of its attached picture.
    ''' </summary>
    Private Sub NaloziListView()
        Dim _objTrenutni As DataRowView = TryCast(_objSeznamBindingSource.Current, DataRowView)
        Dim _sPot As String = ""
        _NaloziListView(ListView1, _objTrenutni, _sTabelaGlava, _sTabelaPostavke)
        If _objTrenutni IsNot Nothing AndAlso _objTrenutni.Row.Table.Columns.Contains("Picture1Path") Then _sPot = _objTrenutni("Picture1Path").ToString
        PictureBox2.Visible = _sPot <> ""
        Label11.Text = Mid(_sPot, InStrRev(_sPot, "\") + 1)
    End Sub

    Private Sub ExcelSeznam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcelSeznam.Click
        Exporti._IzvozExcelDT(_gsPotDoIzpisov & "\" & _sTabelaGlava & _gsUporabnik, _objSeznamDT)
    End Sub

    Private Sub ToolStripTextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.Click
        ToolStripTextBox1.SelectAll()
    End Sub

    Private Sub ToolStripTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                _objSeznamBindingSource.MoveNext()
                e.SuppressKeyPress = True
            Case Keys.Up
                _objSeznamBindingSource.MovePrevious()
                e.SuppressKeyPress = True
            Case Keys.PageDown
                _objSeznamBindingSource.Position = Math.Min(_objSeznamBindingSource.Position + _objSeznamDGV.DisplayedRowCount(False), _objSeznamBindingSource.Count - 1)
                e.SuppressKeyPress = True
            Case Keys.PageUp
                _objSeznamBindingSource.Position = Math.Max(_objSeznamBindingSource.Position - _objSeznamDGV.DisplayedRowCount(False), 0)
                e.SuppressKeyPress = True
            Case Keys.Enter, Keys.Escape
                ' Enter opens the current document and Esc goes back to the Dokument tab, as in the list.
                _objSeznamDGV_KeyDown(sender, e)
        End Select
    End Sub

    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        ' Enter opens the document in KeyDown; it is no character of the search.
        If e.KeyChar = ChrW(Keys.Enter) Then e.Handled = True
    End Sub

    Private Sub ToolStripTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyUp
        ' Every key can change the current document.
        NaloziListView()
    End Sub

    Private Sub _objLetoKnjTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objLetoKnjTextBox.Click
        _objLetoKnjTextBox.SelectAll()
    End Sub

    Private Sub _objLetoKnjTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objLetoKnjTextBox.GotFocus
        _sLetoKnjOld = _objLetoKnjTextBox.Text
    End Sub

    ''' <summary>
    ''' A changed year reloads the list with the documents of that year (of all years when empty).
    ''' </summary>
    Private Sub _objLetoKnjTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objLetoKnjTextBox.Leave
        If _objLetoKnjTextBox.Text = _sLetoKnjOld Then Exit Sub
        If _objLetoKnjTextBox.Text <> "" And Not IsNumeric(_objLetoKnjTextBox.Text) Then
            _objLetoKnjTextBox.Text = _sLetoKnjOld
            Exit Sub
        End If
        _sLetoKnjOld = _objLetoKnjTextBox.Text
        ' The search text belongs to the old list, so it goes first (under Mono, emptying the box
        ' still searches once with the old text), then the list of the year is built.
        ToolStripTextBox1.Text = ""
        _NastaviSqlSeznam()
        If _TabControl.SelectedIndex = 1 Then _TabControl_Click(_TabControl, e)
    End Sub

    Private Sub _objSeznamDGV_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objSeznamDGV.CellClick
        NaloziListView()
    End Sub

    Private Sub _objSeznamDGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objSeznamDGV.CellContentClick
        ' The attachment's name in the list opens it, as its mark does.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            If UCase(_objSeznamDGV.Columns(e.ColumnIndex).DataPropertyName) = "PICTURE1PATH" And PictureBox2.Visible Then PictureBox2_Click(sender, e)
        End If
    End Sub

    Private Sub _objSeznamDGV_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objSeznamDGV.GotFocus
        ToolStripStatusLabel2.Text = _objSeznamDGV.Tag & " ;Enter/dvoklik-Odpri dokument; črke in številke-Iskanje po sortiranem stolpcu; klik na glavo stolpca-Sortiranje"
    End Sub

    Private Sub _objSeznamDGV_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objSeznamDGV.LostFocus
        ToolStripStatusLabel2.Text = ""
    End Sub

    Private Sub _objSeznamDGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objSeznamDGV.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.SuppressKeyPress = True
                _objSeznamDGV_DoubleClick(sender, e)
            Case Keys.Escape
                e.SuppressKeyPress = True
                _TabControl.SelectTab(0)
                _VrniHitext("STEVILKA1", Me).Focus()
            Case Keys.Back, Keys.Delete
                ' Shortening the search text searches again.
                If ToolStripTextBox1.Text <> "" Then ToolStripTextBox1.Text = ToolStripTextBox1.Text.Substring(0, ToolStripTextBox1.Text.Length - 1)
                e.SuppressKeyPress = True
            Case Keys.A To Keys.Z, Keys.D0 To Keys.D9
                ' Typing in the list searches on the sorted column.
                ToolStripTextBox1.Text &= ChrW(e.KeyCode)
                e.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub _objSeznamDGV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _objSeznamDGV.KeyPress
        ' These letters have no key code of their own, so they come from KeyPress.
        Select Case e.KeyChar
            Case "š"c, "Š"c, "ć"c, "Ć"c, "ž"c, "Ž"c, "č"c, "Č"c
                ToolStripTextBox1.Text &= e.KeyChar
                e.Handled = True
        End Select
    End Sub

    Private Sub _objSeznamDGV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objSeznamDGV.KeyUp
        NaloziListView()
    End Sub

    Private Sub _objSeznamDGV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _objSeznamDGV.MouseDown
        ' The right button also makes the document under the mouse the current one.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _objZadetek As DataGridView.HitTestInfo = _objSeznamDGV.HitTest(e.X, e.Y)
            If _objZadetek.RowIndex >= 0 Then
                _objSeznamBindingSource.Position = _objZadetek.RowIndex
                NaloziListView()
            End If
        End If
    End Sub

    Private Sub _objSeznamDGV_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _objSeznamDGV.MouseWheel
        ' The wheel moves the current document, and its lines follow.
        If e.Delta > 0 Then _objSeznamBindingSource.MovePrevious() Else _objSeznamBindingSource.MoveNext()
        NaloziListView()
    End Sub
#End Region

End Class
