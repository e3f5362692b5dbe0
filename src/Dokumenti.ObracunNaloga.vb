Option Strict Off

Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    ' The expense code of the daily allowance; the mileage has "      3" (DodajKM).
    Private Const _sStrosekDnevnica As String = "      1"

#Region "Obračun potnega naloga"
    ''' <summary>
    ''' The settlement of the travel order: deletes the previous settlement (the lines of daily
    ''' allowances and mileage), adds for every border crossing the country's foreign daily allowance
    ''' (DRZAVE) for the time up to the next crossing or to the arrival, then the mileage (DodajKM).
    ''' The amounts are in the settlement currency (OBR_VALUTA) at the rate of the arrival day.
    ''' Crossings that are not this order's (or none yet) are read from PREHODI.
    ''' </summary>
    Public Sub Obracun(ByVal _objPrehodi As DataTable)
        Try
            If _objPrehodi Is Nothing OrElse _objPrehodi.Select("STEVILKA<>'" & Replace(_sStevilkaDok & "", "'", "''") & "'").Length > 0 Then
                _objPrehodi = New DataTable
                _NapolniTabelo("P", "SELECT * FROM PREHODI WHERE STEVILKA=@STEVILKA ORDER BY DATUM", _objPrehodi, "@STEVILKA", "VARCHAR", 13, _sStevilkaDok & "")
                _objPrehodiDT = _objPrehodi
            End If

            ' A line the grid has begun would be saved empty by the settlement: it is dropped, and adding
            ' lines in the grid stays off until the mileage.
            _objPostavkeDGV.AllowUserToAddRows = False
            _objPostavkeBindingSource.CancelEdit()
            For i As Integer = _objPostavkeDT.Rows.Count - 1 To 0 Step -1
                If _objPostavkeDT.Rows(i)("STROSEK").ToString = _sStrosekDnevnica Or _objPostavkeDT.Rows(i)("STROSEK").ToString = "      3" Then
                    _objPostavkeDT.Rows(i).Delete()
                End If
            Next
            _objPostavkeDT.AcceptChanges()

            Dim _dPrihod As Date = CDate(_VAR("DATUM_PRIHODA", Me, Nothing))
            For i As Integer = 0 To _objPrehodi.Rows.Count - 1
                Dim _dOd As Date = _objPrehodi.Rows(i)("DATUM")
                Dim _dDo As Date = _dPrihod
                If i < _objPrehodi.Rows.Count - 1 Then _dDo = _objPrehodi.Rows(i + 1)("DATUM")
                Dim _sDrzava As String = Trim(_objPrehodi.Rows(i)("DRZAVA").ToString)
                Dim _nDnevnic As Double = _SteviloDnevnic(_dDo.Subtract(_dOd).TotalHours)
                Dim _nCena As Double = CenaTujeDnevnice(_sDrzava, _dOd)

                If _nDnevnic > 0 And _nCena > 0 Then
                    Dim _nZapSt As Integer = JeNul(_objPostavkeDT.Compute("MAX(ZAP_ST)", ""), 0) + 1
                    Dim oRow As DataRow = _objPostavkeDT.Rows.Add
                    oRow("ZAP_ST") = _nZapSt
                    oRow("DATUM") = _dOd
                    oRow("STROSEK") = _sStrosekDnevnica
                    oRow("OPIS") = "DNEVNICA " & _sDrzava
                    oRow("KOLICINA") = _nDnevnic
                    oRow("CENA") = _nCena
                    oRow("SIF_VALUTE") = ValutaTujeDnevnice(_sDrzava)
                    oRow("VREDNOST") = _myRound(_nDnevnic * _nCena * Menjalnica(oRow("SIF_VALUTE"), _VAR("OBR_VALUTA", Me, Nothing), _dPrihod), 2)
                End If
            Next

            ' DodajKM numbers its line by the grid's rows, the row for a new line included.
            _objPostavkeDGV.AllowUserToAddRows = True
            DodajKM()
            _objPostavkeDT.AcceptChanges()
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _objPostavkeDGV.AllowUserToAddRows = True
        End Try
    End Sub

    ''' <summary>
    ''' The daily allowances for a time in a country: one for every full 24 hours, one more for a
    ''' remainder over 12 hours, a half for 8 to 12 hours.
    ''' </summary>
    Private Function _SteviloDnevnic(ByVal _nUr As Double) As Double
        Dim _nDnevnic As Double = Int(_nUr / 24)
        Dim _nOstanek As Double = _nUr - _nDnevnic * 24
        If _nOstanek > 12 Then
            _nDnevnic += 1
        ElseIf _nOstanek >= 8 Then
            _nDnevnic += 0.5
        End If
        Return _nDnevnic
    End Function

    ''' <summary>
    ''' "Zberi podatke": the orders of the list (the list SQL with its conditions) go into _objSeznamDT;
    ''' each is opened, settled (Obracun) and saved. Then the form stays on a new document.
    ''' </summary>
    Public Sub _SerijskiDnev()
        Dim _aStevilke As New List(Of String)
        Dim _nNapak As Integer = 0
        Try
            ' The orders go into the list, which the caller then shows (_NapolniSeznamDataGrid).
            _objSeznamDT = New DataTable
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = _sSqlSeznam
                _objBaza._FillDataTable(_objSeznamDT)
            End Using
            For Each _objVrstica As DataRow In _objSeznamDT.Rows
                _aStevilke.Add(_objVrstica("STEVILKA").ToString)
            Next
            If _aStevilke.Count = 0 Then
                _MojMsg("V seznamu ni nalogov!", "Zberi podatke", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If
            If _MojMsg("Obračunam dnevnice in kilometrino " & _aStevilke.Count & " nalogov iz seznama?", "Zberi podatke", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "") <> Windows.Forms.DialogResult.Yes Then Exit Sub

            My.Forms.Pocakaj._sNaslov = "Obračun nalogov"
            My.Forms.Pocakaj.Show()
            For Each _sStevilka As String In _aStevilke
                My.Forms.Pocakaj._Spremeni(_sStevilka)
                If _OdpriDokument(_sStevilka) Then
                    Obracun(Nothing)
                    If Not _Shrani_dokPaketno(Me) Then _nNapak += 1
                Else
                    _nNapak += 1
                End If
            Next
            My.Forms.Pocakaj.Close()
            My.Forms.Pocakaj = Nothing

            If _VAR("STARNOV", Me) = "STAR" Then _ZaklepDokumenta(_sStevilkaDok, False)
            _objPostavkeDT.Clear()
            _objAkontacDT.Clear()
            _Pocisti_Hitext(Me)
            _Init_PoljaDokument("", "")
            If _nNapak > 0 Then
                _MojMsg(_nNapak & " nalogov ni bilo obračunanih!", "Zberi podatke", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, "", "")
            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' "Kopiraj": the document (the current one of the list when the list is open, otherwise the open
    ''' one) becomes a new document with the same header data and lines; it gets its number when it is
    ''' saved. The original is released; the advances stay with the original.
    ''' </summary>
    Public Sub _Kopiraj_vNovDok(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If _TabControl.SelectedIndex = 1 And _objSeznamDGV.CurrentRow IsNot Nothing Then
                If Not _OdpriDokument(_objSeznamDGV.CurrentRow.DataBoundItem("STEVILKA").ToString) Then Exit Sub
            End If
            If _VAR("STARNOV", Me) <> "STAR" Then
                _MojMsg("Najprej izberi shranjen dokument, ki ga kopiraš!", "Kopiraj", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If
            _ZaklepDokumenta(_sStevilkaDok, False)
            _Init_PoljaDokument("", "")
            _objAkontacDT.Clear()
            _TabControl.SelectTab(0)
            _VrniHitext("STEVILKA1", Me).Focus()
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

#Region "Akontacije"
    ''' <summary>
    ''' The sum of the advances by currency in _objSumAKONTACIJE, on every change of the advances list.
    ''' </summary>
    Private Sub _objAkontacBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles _objAkontacBindingSource.ListChanged
        Try
            _objSumAKONTACIJE.Clear()
            If Not _JePoljeDT("ZNESEK", _objAkontacDT) Then Exit Sub
            _objSumAKONTACIJE.Columns.Add("AKONTACIJE", 120)
            Dim _objVsota As New ListViewItem("Skupaj")
            Dim _aValute As New List(Of String)
            For Each _objVrstica As DataRow In _objAkontacDT.Rows
                If Not _aValute.Contains(_objVrstica("VALUTA").ToString) Then _aValute.Add(_objVrstica("VALUTA").ToString)
            Next
            For Each _sValuta As String In _aValute
                _objSumAKONTACIJE.Columns.Add(_sValuta, 100, HorizontalAlignment.Right)
                _objVsota.SubItems.Add(Format(JeNul(_objAkontacDT.Compute("SUM(ZNESEK)", "VALUTA='" & Replace(_sValuta, "'", "''") & "'"), 0), "#,##0.00"))
            Next
            _objSumAKONTACIJE.Items.Add(_objVsota)
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub
#End Region

End Class
