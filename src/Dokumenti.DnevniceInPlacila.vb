' Helpers and event handlers for the Dokumenti form: lookups of per-diem rates and currencies by
' country, of the mileage rate by date, and the code that adds a mileage line to the item table.
' Each lookup opens its own HDABase("P", 120) in a Using block, builds SQL with single quotes
' doubled, fills a DataTable and reads one row from it. DodajKM ties them together: it reads the
' vehicle, then the rate from PoisciKilometrino, then a factor from Menjalnica. The remaining
' handlers show the advance grid, fetch a row's picture file and lay out the panels on resize.
Option Strict Off

Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds a KILOMETRINA row to _objPostavkeDT only when the vehicle coded by the TRANSPORT value
    ''' has its KM flag set; otherwise nothing changes.
    ''' </summary>
    Private Sub DodajKM()
        Dim pomDT As New DataTable
        Using oBaza As New HDABase("P", 120)
            With oBaza
                ' Doubling single quotes keeps a code containing an apostrophe inside the SQL
                ' string literal.
                ._sSQL = "SELECT * FROM vozila WHERE sifra='" & Replace(_VAR("TRANSPORT", Me, Nothing), "'", "''") & "'"
            End With
            oBaza._FillDataTable(pomDT)
        End Using
        Dim objRow As New DataGridViewRow
        If pomDT.Rows.Count <> 0 Then
            ' Only the first returned vehicle row is checked.
            If pomDT.Rows(0).Item("KM") = True Then
                Dim oRow As DataRow
                ' Rows.Add with no values appends a default row at once, so the row is already in
                ' the table while its columns are filled in below.
                oRow = _objPostavkeDT.Rows.Add
                ' The sequence number is the grid's row count minus one, e.g. 4 grid rows give 3.
                oRow("ZAP_ST") = Me._objPostavkeDGV.Rows.Count - 1
                oRow("DATUM") = _VAR("DATUM_PRIHODA", Me, Nothing)
                oRow("STROSEK") = "      3"
                oRow("OPIS") = "KILOMETRINA"
                oRow("KOLICINA") = _VAR("KM", Me, Nothing)

                ' Falls back to 0 when no mileage rate exists up to the arrival date, which makes
                ' VREDNOST 0 too.
                oRow("CENA") = PoisciKilometrino(_VAR("DATUM_PRIHODA", Me, Nothing))
                oRow("SIF_VALUTE") = "EUR"
                ' Value = quantity × rate × the Menjalnica factor from EUR to OBR_VALUTA at the
                ' arrival date, e.g. 100 km at 0.40 gives 40 before the factor.
                oRow("VREDNOST") = (oRow("KOLICINA") * oRow("CENA")) * _
                                     Menjalnica(oRow("SIF_VALUTE"), _VAR("OBR_VALUTA", Me, Nothing), _VAR("DATUM_PRIHODA", Me, Nothing))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the srednji value of the newest TECAJDNEVTUJ row for the country dated strictly
    ''' before the arrival date; it warns and returns 0 when there is none. The return type is
    ''' Object because no As clause is given.
    ''' </summary>
    Private Function YYYCenaTujeDnevnice(ByVal cDrzava As String, ByVal dDatumPrihoda As Date)
        Dim vrniDNEVNROW As DataRow
        Dim nCenaDneTuje As Double
        Dim c_dnevnicaValuta As String
        Dim dnevnicaDT As New DataTable

        Using oBaza As New HDABase("P", 120)
            With oBaza
                ' DATUM < excludes an entry dated on the arrival date itself, and ORDER BY DATUM
                ' DESC with TOP 1 picks the latest earlier one.
                ._sSQL = "SELECT  TOP 1 * FROM TECAJDNEVTUJ WHERE rtrim(ltrim(DRZAVA))=rtrim(ltrim('" & _
                         Replace(cDrzava, "'", "''") & "')) AND DATUM<" & _
                         _PretvoriV_SQLDatum(dDatumPrihoda) & " ORDER BY DATUM DESC"
            End With
            oBaza._FillDataTable(dnevnicaDT)
        End Using

        If dnevnicaDT.Rows.Count <> 0 Then
            nCenaDneTuje = dnevnicaDT.Rows(0).Item("srednji")
            c_dnevnicaValuta = dnevnicaDT.Rows(0).Item("valuta")
            Return nCenaDneTuje
        Else
            _MojMsg("Ne najdem vrednosti tuje dnevnice pred tem datumom!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, "", "")
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Reads the Dnevnica amount from the country's DRZAVE row and returns 0 silently when the code
    ''' is unknown, unlike the warning in YYYCenaTujeDnevnice.
    ''' </summary>
    Private Function CenaTujeDnevnice(ByVal cDrzava As String, ByVal dDatumPrihoda As Date)
        Dim nCenaDneTuje As Double
        Dim c_dnevnicaValuta As String
        Dim vrniDNEVNROW As DataRow
        Dim dnevnicaDT As New DataTable

        Using oBaza As New HDABase("P", 120)
            ' Both sides are trimmed, so codes stored or passed with padding still match.
            oBaza._sSQL = "SELECT TOP 1 * FROM DRZAVE WHERE rtrim(ltrim(sifra))=rtrim(ltrim('" & _
                     Replace(cDrzava, "'", "''") & "')) "
            oBaza._FillDataTable(dnevnicaDT)
        End Using

        If dnevnicaDT.Rows.Count <> 0 Then
            nCenaDneTuje = dnevnicaDT.Rows(0).Item("Dnevnica")
            c_dnevnicaValuta = dnevnicaDT.Rows(0).Item("valuta")
            Return nCenaDneTuje
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the valuta column of the country's DRZAVE row, or three spaces when the code is not
    ''' found.
    ''' </summary>
    Private Function ValutaTujeDnevnice(ByVal cDrzava)
        Dim vrniDNEVNROW As DataRow
        Dim nCenaDneTuje
        Dim c_dnevnicaValuta

        Dim dnevnicaDT As New DataTable

        Using oBaza As New HDABase("P", 120)
            ' Appending "" turns a Nothing argument into an empty string before Replace runs.
            oBaza._sSQL = "SELECT * FROM DRZAVE WHERE rtrim(ltrim(sifra))=rtrim(ltrim('" & Replace(cDrzava & "", "'", "''") & "'))"
            oBaza._FillDataTable(dnevnicaDT)
        End Using

        If dnevnicaDT.Rows.Count <> 0 Then
            nCenaDneTuje = dnevnicaDT.Rows(0).Item("Dnevnica")
            c_dnevnicaValuta = dnevnicaDT.Rows(0).Item("valuta")
            Return c_dnevnicaValuta
        Else
            Return "   "
        End If

    End Function

    ''' <summary>
    ''' Runs the same dated TECAJDNEVTUJ query as YYYCenaTujeDnevnice but returns the currency, and
    ''' returns three spaces without a warning when no earlier row exists.
    ''' </summary>
    Private Function YYYValutaTujeDnevnice(ByVal cDrzava As String, ByVal dDatumPrihoda As Date)

        Dim nCenaDneTuje
        Dim c_dnevnicaValuta
        Dim dnevnicaDT As New DataTable

        Using oBaza As New HDABase("P", 120)
            With oBaza
                ._sSQL = "SELECT  TOP 1 * FROM TECAJDNEVTUJ WHERE rtrim(ltrim(DRZAVA))=rtrim(ltrim('" & _
                         Replace(cDrzava, "'", "''") & "')) AND DATUM<" & _
                         _PretvoriV_SQLDatum(dDatumPrihoda) & " ORDER BY DATUM DESC"
            End With
            oBaza._FillDataTable(dnevnicaDT)
        End Using

        If dnevnicaDT.Rows.Count <> 0 Then
            nCenaDneTuje = dnevnicaDT.Rows(0).Item("srednji")
            c_dnevnicaValuta = dnevnicaDT.Rows(0).Item("valuta")
            Return c_dnevnicaValuta
        Else
            Return "   "
        End If
    End Function


    Private Function PobrisiObracun()

    End Function

    ''' <summary>
    ''' Takes every rate dated on or before dDatum, sorted ascending, and returns the last one. With
    ''' rates from two earlier dates, the later one wins. When there are none it shows a message and
    ''' returns 0.
    ''' </summary>
    Private Function PoisciKilometrino(ByVal dDatum As Date)
        Dim nZnesek As Object = 0
        Dim dtKilometrine As New DataTable
        Using oBaza As New HDABase("P", 120)
            ' <= includes a rate dated on the given day itself, unlike the strict < in the
            ' per-diem lookups.
            oBaza._sSQL = "SELECT * FROM kilometrine WHERE datum<=" & _PretvoriV_SQLDatum(dDatum) & " order by datum"
            oBaza._FillDataTable(dtKilometrine)
        End Using

        If dtKilometrine.Rows.Count <> 0 Then
            nZnesek = dtKilometrine.Rows(dtKilometrine.Rows.Count - 1).Item("znesek")
        Else
            _MojMsg("Kilometrina za ta datum ni vpisana", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
        End If

        Return nZnesek
    End Function

    Private Sub _objPanelGumbSez_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _objPanelGumbSez.Paint

    End Sub
#Region "GUMBI PLACILO"
    ''' <summary>
    ''' Makes the advance-payment grid and its sum visible.
    ''' </summary>
    Private Sub _objBtnPlac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objBtnPlac.Click
        _objAkontacDGV.Visible = True
        _objSumAKONTACIJE.Visible = True
    End Sub
#End Region

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Dim frmPocakaj As New Pocakaj
        My.Forms.Pocakaj._sNaslov = "Nalagam..."
        My.Forms.Pocakaj.Show()
        Dim cPot As String
        Dim cDatoteka As String
        Dim cPotDoSlik As String
        ' Convert.ToString turns a DBNull path into "", so rows without a picture are skipped.
        If _objSeznamDGV.CurrentRow IsNot Nothing AndAlso Convert.ToString(_objSeznamDGV.CurrentRow.DataBoundItem("Picture1Path")) <> "" Then

            cPot = _objSeznamDGV.CurrentRow.DataBoundItem("Picture1Path").ToString
            ' Keeps the text after the last backslash, e.g. "D:\a\b.jpg" gives "b.jpg"; with no
            ' backslash LastIndexOf is -1 and the whole path is kept.
            cDatoteka = cPot.Substring(cPot.LastIndexOf("\") + 1, cPot.Length - cPot.LastIndexOf("\") - 1)
            cPotDoSlik = (My.Settings._gsPotDoSlik).Trim
            ' Settings value "NAPAKA" or blank falls back to the fixed folder.
            If cPotDoSlik = "NAPAKA" Or cPotDoSlik = "" Then cPotDoSlik = "C:\Ixdero"
            _PreberiFileIzSQLServer(cPotDoSlik & "\" & cDatoteka, cPot, True, cDatoteka)

        End If

        ' The wait form is closed and its default instance reset whether or not a file was loaded.
        My.Forms.Pocakaj.Close()
        My.Forms.Pocakaj = Nothing
    End Sub
    Private Sub _objSeznamDGV_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objSeznamDGV.CellDoubleClick
    End Sub
   
    Private Sub Dokumenti_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' nVrhTab is the space reserved above the document panel.
        Dim nVrhTab As Integer = 0 'Locate the bottom edge of the lowest HiText

        Dim HControls() As Control
        Dim HControl As HiText

        Try

            _objFormaVrstica._bUporPakiranje = AppVars._VARGLOB("AKTIVPAK", "L", Nothing, False, Nothing)
            Dim q As Integer

            ' Documents of type H use fixed offsets, 80 with AVTOSERVIS and 63 without, instead of
            ' measuring controls.
            If Me._sDokOznaka = "H" Then
                If AppVars._VARGLOB("AVTOSERVIS", "L", Nothing, False, Nothing) Then
                    nVrhTab = 67 + 0 + 13
                Else
                    nVrhTab = 50 + 0 + 13
                End If
            Else
                ' Find matches controls named "HiText" in all nested containers; each match is
                ' cast to HiText, and a failed cast ends in the Catch below.
                HControls = Me.Controls.Find("HiText", True)
                If HControls.GetLength(0) > 0 Then  'control found
                    For q = 0 To HControls.Length - 1
                        HControl = HControls(q)
                        If HControl.Top + HControl.Height > nVrhTab Then
                            nVrhTab = HControl.Top + HControl.Height
                        End If
                    Next

                End If

            End If

            If Me._sDokOznaka = "I" Or Me._sDokOznaka = "J" Then
                _objFormaVrstica._bUporPakiranje = False
            End If


            _TabControl.Top = 0
            _TabControl.Width = Me.Width - 20
            _TabControl.Height = Me.Height - StatusStrip1.Height - 35
            _TabControl.TabPages(0).Focus()
            StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35
            StatusStrip1.Width = Me.Width
            ' Height and top are derived so that the panel starts at nVrhTab: with tab height 600,
            ' nVrhTab 80 and a 30 px button panel, height = 600-80-30-20 = 470 and top =
            ' 600-470-30-20 = 80.
            _objPanelDok.Height = _TabControl.Height - nVrhTab - _objPanelGumbDOK.Height - 20
            _objPanelDok.Top = _TabControl.Height - _objPanelDok.Height - _objPanelGumbDOK.Height - 20
            ' The sums and row totals sit 25 px above the panel bottom, and the grids take the
            ' height above them.
            _objSumeLV.Top = _objPanelDok.Height - _objSumeLV.Height - 25
            _objSumVrstice.Top = _objPanelDok.Height - _objSumVrstice.Height - 25
            _objPostavkeDGV.Height = _objPanelDok.Height - _objSumeLV.Height - 25
            _objPostavkeBindingNav.Top = _objPanelDok.Height - _objPostavkeBindingNav.Height
            _objPostavkeBindingNav.Left = _objPostavkeDGV.Left + _objPostavkeDGV.Width + 5
            _objAkontacDGV.Height = _objPanelDok.Height - _objSumeLV.Height - 25
            _objPanelDok.Refresh()
            _objPanelDok.ResumeLayout()
            _objPanelDok.Refresh()
            _objPanelDok.ResumeLayout()
        Catch ex As Exception
            ' Layout errors are only logged, so a failed resize leaves the previous layout in
            ' place.
            _HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            HControls = Nothing
            HControl = Nothing
        End Try
    End Sub

#Region "STRCUTURES"
    ''' <summary>
    ''' Groups a code, a description, two rates and three computed amounts as one value type.
    ''' </summary>
    Structure _Davki
        Dim _sSifra As String
        Dim _sOpis As String
        Dim _nProcDDV As Double
        Dim _nPrispevek As Double
        Dim _nVredOsnova As Double
        Dim _nVredDDV As Double
        Dim _nVredPris As Double
    End Structure

    ''' <summary>
    ''' Seven string fields kept together as one value type.
    ''' </summary>
    Structure _Intrastat
        Dim _sDrzava As String
        Dim _sPogdob As String
        Dim _sPogdoblk As String
        Dim _sTransport As String
        Dim _sVrstapa As String
        Dim _sVrstapb As String
        Dim _sStevilka As String
    End Structure
#End Region

End Class
