' Runs the action of whichever form button was clicked, picked by the button's caption with the
' '&' access-key marker removed. The save-and-print path clears UPORABNIK on the document's header
' row, stops on a closed posting period or failed checks, disables the first tab's buttons, saves,
' prints and then resets the grids, totals and fields for the next document. Closing clears
' UPORABNIK again for an existing document and disposes the line-entry form and this form.
' Exceptions are logged, and the buttons are enabled again if the form still exists.
Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim iNapaka As Integer = 0
            Dim _bRez As Boolean = False

            Dim _sVrid As String = ""
            Dim _bBrisiVrstP As Boolean = False
            ' Both the long and the short caption lead to the same save-and-print path. Removing
            ' '&' lets a caption such as "&Shrani+Tiskaj" match.
            If Replace(sender.text, "&", "") = "Shrani+Tiskaj" Or Replace(sender.text, "&", "") = "Shr.+Tisk." Then


                Using _obja As New HDABase("P")
                    ' UPORABNIK is cleared on the header row for this number before any checks
                    ' run. Quotes in the number are doubled, so it stays one SQL string literal.
                    _obja._sSQL = "UPDATE " & Trim(_sTabelaGlava) & " SET UPORABNIK='' WHERE STEVILKA='" & Replace(_sStevilkaDok, "'", "''") & "'"
                    _obja._ExecuteStoredProcedure()
                End Using

                ' The closed-period check runs only when a closing period is set and the document
                ' mark is not one of the letters in ";GYOP".
                If _gsZakleniObdDo <> "" And InStr(";GYOP", UCase(_sDokOznaka)) = 0 Then
                    Dim sDAT As String = _VAR("DATUM", Me)
                    ' Builds a year-plus-two-digit-month key and compares it as text with
                    ' _gsZakleniObdDo. For example, month 3 becomes "03" through Right("00" & "3",
                    ' 2). A key at or before the closed period blocks saving.
                    If Year(sDAT) & SplosneFinP._Right("00" & Trim(Str(Month(sDAT))), 2) <= _gsZakleniObdDo Then

                        _MojMsg("Obdobje je zaprto za knjiženje dokumentov! Dokument ne bo shranjen. Odkleni obodbje za knjiženje!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "Odkleni obdobje za knjiženje!")

                        Using _objad As New HDABase("P")
                            _objad._sSQL = "UPDATE " & Trim(_sTabelaGlava) & " SET UPORABNIK='' WHERE STEVILKA='" & Replace(_sStevilkaDok, "'", "''") & "'"
                            _objad._ExecuteStoredProcedure()
                        End Using
                        ' The save is skipped, but the code jumps to Izpis, so the document is
                        ' still printed and the form is reset.
                        GoTo Izpis
                    End If

                End If

                If _sTabelaGlava = "DOBAVNICA" Then
                    ' Adds up KOLICINA over item rows whose SIFRABLAGA is empty. Any nonzero total
                    ' means an item with a quantity has no goods code. Rows with an empty code and
                    ' zero quantity pass this check.
                    If JeNul(_objPostavkeDT.Compute("SUM(KOLICINA)", "SIFRABLAGA=''"), 0) <> 0 Then ' PREVERI ČE SO VSA ŠIFRABLAGA VNEŠENA
                        _MojMsg("NAPAKA! Določi ŠIFREBLAGA postavkam!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "NAPAKA!")
                        _VrniHitext("stevilka1", Me).Focus()
                        Exit Sub
                    End If
                End If

                ' A nonzero result is the index of the first header field that failed the check.
                ' That field gets the focus, and the method returns before any button is disabled.
                iNapaka = _KontrolaPoljNaFdok(Me) ' PREVERJANJE POLJ NA FORMI glava dokumenta
                If iNapaka <> 0 Then
                    _Vrni_IndexHItext(iNapaka, Me).Focus()
                    Exit Sub
                End If

                _bPoprBlag = False 'DA NE PRAŠA PO POPRAVKI BLAGA

                ' The buttons on the first tab stay disabled during the save so that the user
                ' cannot click again. They are enabled again at the end of this path, after a
                ' failed save, or in the Catch block.
                For Each item As Control In _TabControl.TabPages(0).Controls.Find("Button", True)
                    item.Enabled = False
                Next
                Dim objNoSifBlag As DialogResult = DialogResult.No
                ' Only an empty item list asks for confirmation, with No as the default. Answering
                ' No skips both saving and printing and goes straight to enabling the buttons
                ' again.
                If _objPostavkeBindingSource.Count = 0 Then
                    objNoSifBlag = _MojMsg("Ali res želite shranit prazen dokument?", "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "")
                Else
                    objNoSifBlag = Windows.Forms.DialogResult.Yes
                End If

                If objNoSifBlag = Windows.Forms.DialogResult.Yes Then

                    ' The form is passed to _Shrani_dokPaketno with its Tag set to "Shrani".
                    Me.Tag = "Shrani"
                    _bRez = _Shrani_dokPaketno(Me)

                    If _bRez = False Then
                        _MojMsg("Dokument ni bil shranjen!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, "")
                        For Each item As Control In _TabControl.TabPages(0).Controls.Find("Button", True)
                            item.Enabled = True
                        Next

                        _VrniHitext("STEVILKA1", Me).Focus()
                        ' After a failed save, a new document stops here. A document marked "STAR"
                        ' goes on to printing and reset anyway.
                        If _VAR("STARNOV", Me) <> "STAR" Then Exit Sub
                    End If

' Reached after a save or by the jump from the closed-period check.
Izpis:
                    _VrniHitext("stevilka1", Me).Focus()



                    ' Printing must come before the reset below, because it still uses the current
                    ' document number and tables.
                    _IzbiraIzpisa(_sTabelaGlava, _sTabelaPostavke, _sStevilkaDok, _sDokOznaka, Me)

                    ' From here on, all per-document state is cleared: item and advance tables,
                    ' fields, discounts, currency, rate, line-form defaults and the three total
                    ' lists.
                    _objPostavkeDT.Clear()
                    _objAkontacDT.Clear()

                    _Pocisti_Hitext(Me)
                    ' Resets _StaraVred on the field at index 0 of the form's fields.
                    _Vrni_IndexHItext(0, Me)._StaraVred = 0

                    _nRabat1 = 0
                    _nRabat2 = 0
                    _sDeviza = ""
                    _nTecaj = 0

                    _objFormaVrstica._sTipcene = "" ' default vrednost in pozicija pri vnosu
                    _objFormaVrstica._sVrednotenje = ""

                    If _objSumVrstice.Items.Count > 0 Then
                        _objSumVrstice.Items.Clear()
                    End If

                    If _objSumeLV.Items.Count > 0 Then
                        _objSumeLV.Items.Clear()
                    End If
                    If _objSumAKONTACIJE.Items.Count > 0 Then
                        _objSumAKONTACIJE.Items.Clear()
                    End If

                    _Init_PoljaDokument("", "")

                    ' If the form has an OBRENOTAOP field, it is refilled as "code-name", with the
                    ' name read from OBRENOTA for _sObrEnota.
                    Dim _hiOBRNET As HiText = _VrniHitext("OBRENOTAOP", Me)
                    If Not _hiOBRNET Is Nothing Then

                        Using _obja As New HDABase("P")
                            _obja._sSQL = "select NAZIV from OBRENOTA WHERE SIFRA='" & Replace(_sObrEnota, "'", "''") & "'"
                            _hiOBRNET._Vsebina = _sObrEnota & "-" & _obja._Izvedi_Sql
                        End Using
                    End If

                End If


                ' For document mark "H", the "F12" value of _sBlagKey does not carry over to the
                ' next document.
                If _sDokOznaka = "H" And _sBlagKey = "F12" Then _sBlagKey = ""

                For Each item As Control In _TabControl.TabPages(0).Controls.Find("Button", True)
                    item.Enabled = True
                Next

            ElseIf Replace(sender.text, "&", "") = "Briši" Then
                _BrisiDokument()

            ElseIf Replace(sender.text, "&", "") = "Obračun" Or Replace(sender.text, "&", "") = "Vnos servisa" Then
                Obracun(_objPrehodiDT) '  obračun potnega naloga ZA vnos servisa
            ElseIf Replace(sender.text, "&", "") = "Del. nalogi" Then
                _Delovni(Me, _sStevilkaDok)

            ElseIf Replace(sender.text, "&", "") = "Prehodi" Then
                _Prehodi(Me, _sStevilkaDok) '  vnos prehodov
            ElseIf Replace(sender.text, "&", "") = "Pomoč" Then

            ElseIf Replace(sender.text, "&", "") = "Prekini" Or Replace(sender.text, "&", "") = "Konec" Then

                ' A new document that still has item rows asks whether to save. Answering Yes
                ' cancels the close and returns focus so the user can save. Answering No closes
                ' without saving.
                If _VAR("STARNOV", Me) = "NOV" Then
                    If _objPostavkeDT.Rows.Count > 0 Then
                        Dim dgn As DialogResult = _MojMsg("Dokument ni shranjen. Ali želiš  shranit dokument?", "Shranim dokument", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, "")

                        If dgn = System.Windows.Forms.DialogResult.Yes Then
                            _VrniHitext("stevilka1", Me).Focus()
                            Exit Sub
                        End If
                    End If
                Else
                    ' Closing an existing document clears UPORABNIK on its header row.
                    Using _obja As New HDABase("P")
                        _obja._sSQL = "UPDATE " & Trim(_sTabelaGlava) & " SET UPORABNIK='' WHERE STEVILKA='" & Replace(_sStevilkaDok, "'", "''") & "'"
                        _obja._ExecuteStoredProcedure()
                    End Using
                End If

                ' The line-entry form is disposed and its reference cleared before this form
                ' disposes itself.
                Me.Hide()
                _objFormaVrstica.Dispose()
                _objFormaVrstica.Close()
                _objFormaVrstica = Nothing
                Me.Dispose()
                Me.Close()


            ElseIf Replace(sender.text, "&", "") = "Tisk. Skup." Then
                _IzbiraIzpisaTiskajSkupaj(_sTabelaGlava, _sTabelaPostavke, _sDokOznaka, _sObrEnota)

            ElseIf Replace(sender.text, "&", "") = "Tiskaj" Then
                ' Position -1 means the list has no current record, so nothing is printed.
                If Not _objSeznamBindingSource.Position = -1 Then
                    _IzbiraIzpisa(_sTabelaGlava, _sTabelaPostavke, _objSeznamDGV.CurrentRow.DataBoundItem("STEVILKA").ToString, _sDokOznaka, Me)
                End If

            ElseIf Replace(sender.text, "&", "") = "Pregled" Or Replace(sender.text, "&", "") = "Naloži" Then
                ' Reuses the list's double-click handler to open the selected document.
                _objSeznamDGV_DoubleClick(sender, e)

            ElseIf Replace(sender.text, "&", "") = "Zberi podatke" Then
                ' Refills the list, then switches to the list tab and runs its click handler as if
                ' the user had clicked it.
                _SerijskiDnev()
                _NapolniSeznamDataGrid()
                _TabControl.SelectTab(1)
                _TabControl_Click(_TabControl, e)
                ToolStripTextBox1.Focus()

            ElseIf Replace(sender.text, "&", "") = "CVS" Then
                ' The CVS form receives this form and the current document number before it is
                ' shown.
                cvsForm1.frmDok = Me
                cvsForm1._sStevilkaDok = _sStevilkaDok
                cvsForm1.Show()

            ElseIf Replace(sender.text, "&", "") = "Akont." Then

                If _gsAplik.ToUpper() = "SV" Or _gsAplik.ToUpper() = "PN" And (_gsUporSkup = "ADM" Or _gsUporabnik = "001") Then
                    ' Advances need a saved order. Any number whose length is not 13 characters
                    ' gets the message instead of the editor.
                    If _sStevilkaDok.Length <> 13 Then
                        _MojMsg("Najprej shrani nalog, nalog mora imeti številko za vnos akontacij!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' Opens the code-table editor on PLACILA, limited to rows whose parent code is
                    ' this document number and keyed by ZAP. POTNIK, STEVILKA and DATUM are filled
                    ' in from this form, and DATUM takes the ODPOTUJE value.
                    Dim objSifForm As New SifrantF4

                    Dim sTab As String = "PLACILA"
                    Dim sNadSif As String = _sStevilkaDok
                    Dim bUporTab As Boolean = False

                    With objSifForm
                        .Top = 0
                        .Left = 0
                        ._bVrni = False
                        ._bUporTab = bUporTab
                        ._sTabeladic = sTab
                        ._sVrniKey = "ZAP"
                        ._sNadrejenaSifra = sNadSif
                        ._Azuriraj()
                    End With
                    _VAR("POTNIK", objSifForm, _VAR("POTNIK", Me))
                    _VAR("STEVILKA", objSifForm, _sStevilkaDok)
                    _VAR("DATUM", objSifForm, _VAR("ODPOTUJE", Me))
                    objSifForm.Tag = ""
                    objSifForm.ShowDialog()

                    ' Once the modal editor closes, the advances are reloaded in ZAP order and
                    ' bound again so that the user's edits show up.
                    _objAkontacDT.Clear()
                    Using _obja As New HDABase("P")
                        _obja._sSQL = _sSqlAkontac & " where stevilka='" & Replace(_sStevilkaDok, "'", "''") & "' order by zap"
                        _obja._FillDataTable(_objAkontacDT)
                    End Using
                    _objAkontacBindingSource.DataSource = _objAkontacDT
                End If


            ElseIf Replace(sender.text, "&", "") = "Predogled" Then

                If _objSeznamDGV.CurrentRow Is Nothing Then Exit Sub
                Dim _objDT As New DataTable
                Using _obja = New HDABase("P")
                    ' Takes the first 'DIREKT' layout for the header table, ordered by svrsta.
                    _obja._sSQL = "select top 1 * from oblikeizpisov where tabele='" & Replace(_sTabelaGlava, "'", "''") & "' and tip='DIREKT' order by svrsta asc "
                    _obja._FillDataTable(_objDT)
                End Using

                If _objDT.Rows.Count > 0 Then ' NALOGI FR, ...


                    Dim _objDTV As DataTable = New DataTable
                    Dim _sStev As String = _objSeznamDGV.CurrentRow.DataBoundItem("STEVILKA")
                    Dim _sPoljeIZ As String = _objDT.Rows(0)("SIFRA")
                    ' SIFRA is used as the source field. A non-empty IZPISDIC replaces it as the
                    ' layout.
                    Dim _sOblika As String = _objDT.Rows(0)("SIFRA")
                    If Not _objDT.Rows(0)("IZPISDIC").ToString = "" Then
                        _sOblika = _objDT.Rows(0)("IZPISDIC")
                    End If
                    ' Only the document marks in ";NAGZPOK" fill the preview table. For any other
                    ' mark the preview opens with an empty table.
                    If InStr(";NAGZPOK", _sDokOznaka) > 0 Then
                        _IzpisiDOKUMENTOVRazno(_sTabelaGlava, _sTabelaPostavke, _sOblika, _sPoljeIZ, _sStev, _objDTV, False)
                    End If

                    ' The preview opens as an MDI child as wide as the parent window.
                    Dim _objPreview As New HiBrowsePreview
                    _objPreview._objMojDT = _objDTV
                    _objPreview.MdiParent = _MDIParent
                    _objPreview.Width = _MDIParent.Width
                    _objPreview.Show()

                Else
                    _MojMsg("Nepravilni zapis!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If

            ElseIf Replace(sender.text, "&", "") = "Kopiraj" Then
                _Kopiraj_vNovDok(sender, e)
            End If


        Catch ex As Exception
            ' Exceptions are logged and shown to the user, and the buttons are enabled again.
            _HisLog(ex.Message & "/" & ex.ToString)
            ' The close path may already have disposed the form, so the buttons are only touched
            ' while the form still exists.
            If Not Me.IsDisposed Then
                For Each item As Control In _TabControl.TabPages(0).Controls.Find("Button", True)
                    item.Enabled = True
                Next
            End If
        Finally


        End Try

    End Sub


End Class
