' Holds two document operations. _Editor_vrstic lets the user edit, in a dialog, the descriptions
' of a run of text-only item rows, then writes the result back into the form's in-memory item
' table as new fixed-width rows with renumbered zap_st. _Prestevilcenje gives the orders in PROMET
' of one year and accounting unit new consecutive numbers in a chosen date order. It stages each
' new number in the promet_tmp copy (in cargo) and in the tempst columns of three related tables
' while the old number is still the key, and only then swaps keys. BrisiPrometTMP must run before
' that copy is made.
Option Strict Off
Option Explicit On

''' <summary>
''' Modul dokumentov
''' </summary>
Partial Module DokumentiModul

#Region "Postavke"
    ''' <summary>
    ''' Opens the Vzdrzevanje dialog on the descriptions of the item rows around the grid's current
    ''' row. If the dialog returns with Tag "Shrani", it replaces those rows with the edited text
    ''' cut into rows of a fixed width. The block is found as row indexes zadnjizap to najzapst and
    ''' joined into one text. After editing, the block's rows are removed and the new rows are
    ''' inserted where it began, while following rows get new zap_st values. Every exit, including
    ''' the early refusals, passes through Finally.
    ''' </summary>
    Public Sub _Editor_vrstic(ByRef _objFrmDok As Dokumenti)
        Dim stevilka As String = ""
        Dim zacetnizap As Long = -1
        Dim koncnizap As Long = -1
        Dim najzapst As Long = -1
        Dim fbesedilo As New Vzdrzevanje
        Dim cBesedilo As String = ""

        Dim pozicigrid As Integer
        Dim zacvrst As Long
        Dim prvizap As Long
        Dim zadnjizap As Long
        Dim tekzapst As Long

        Dim q As DataRow
        Try
            ' And binds tighter than Or, so the editor is refused for mark H, or for action D on
            ' any document not marked T.
            If _objFrmDok._sDokOznaka = "H" Or _objFrmDok._sTipakcije = "D" And _objFrmDok._sDokOznaka <> "T" Then
                mDic._MojMsg("Na tem dokumentu ni možno uporabljati Editor Texta!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If

            If _objFrmDok._sTabelaGlava = "DOPIS" Then fbesedilo._sTabelaDic = "DOPIS"

            fbesedilo.Width = 780
            fbesedilo.Top = ((_MDIParent.Height - fbesedilo.Height) / 2)
            fbesedilo.Left = ((_MDIParent.Width - fbesedilo.Width) / 2)

            ' The fields and buttons come from the dictionary entries F7Edit_HiText and
            ' F7Edit_Button for this header table, placed in the dialog's upper and lower panels.
            ' The check below relies on them being loaded first.
            _Nalozi_HiText("F7Edit_HiText", _objFrmDok._sTabelaGlava, fbesedilo, False, Nothing, fbesedilo._objPanelZgornji, Nothing)
            _Nalozi_Command("F7Edit_Button", _objFrmDok._sTabelaGlava, fbesedilo, Nothing, fbesedilo._objPanelSpodnji)
            ' A document whose dictionary gives the editor no text field (a travel order) is refused too.
            If _Vrni_IndexHItext(0, fbesedilo) Is Nothing Then
                mDic._MojMsg("Na tem dokumentu ni možno uporabljati Editor Texta!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
                Exit Sub
            End If
            fbesedilo.Text = "Editiranje teksta"

            ' An uncommitted new row would shift positions. RejectChanges drops it and the grid is
            ' rebound. Adding rows stays off until the Finally block turns it back on. A grid that has
            ' no current row yet (an empty document under Mono) has nothing to drop.
            If _objFrmDok._objPostavkeDGV.CurrentRow IsNot Nothing AndAlso _objFrmDok._objPostavkeDGV.CurrentRow.IsNewRow Then

                _objFrmDok._objPostavkeDGV.AllowUserToAddRows = False
                _objFrmDok._objPostavkeDT.RejectChanges()
                _objFrmDok._objPostavkeBindingSource.DataSource = _objFrmDok._objPostavkeDT
                _objFrmDok._objPostavkeDGV.DataSource = _objFrmDok._objPostavkeBindingSource
                _objFrmDok._objPostavkeDGV.Refresh()

            End If
            ' Under Mono the grid begins a new line also without a current row, and AcceptChanges below
            ' would keep it as an empty line, so it is dropped as on the rest of the form and adding
            ' stays off here as well.
            _objFrmDok._OpustiZacetoPostavko()
            _objFrmDok._objPostavkeDGV.AllowUserToAddRows = False

            ' pozicigrid is the bound position of the current row. With no rows it is 0, so vst
            ' later starts insertion at the top.
            If _objFrmDok._objPostavkeDT.Rows.Count > 0 Then
                pozicigrid = _objFrmDok._objPostavkeBindingSource.Position
                If pozicigrid >= 0 Then
                    zacvrst = JeNul(_objFrmDok._objPostavkeDT.Rows(pozicigrid).Item("zap_st"), 0)
                End If
            Else
                pozicigrid = 0
                zacvrst = pozicigrid
            End If

            koncnizap = -1
            prvizap = -1
            najzapst = -1
            zadnjizap = -1
            ' The block is found as row indexes, with zadnjizap its first and najzapst its last,
            ' while prvizap keeps the first zap_st (under DOPIS, the index). For POGODBA nothing
            ' is set and all stay -1, so no existing text is loaded or deleted.
            If _objFrmDok._objPostavkeDT.Rows.Count > 0 And _objFrmDok._objPostavkeBindingSource.Position < _objFrmDok._objPostavkeDT.Rows.Count Then
                q = _objFrmDok._objPostavkeDT.Rows(_objFrmDok._objPostavkeBindingSource.Position)
                stevilka = q.Item("stevilka").ToString
                If _objFrmDok._sTabelaGlava <> "POGODBA" And _objFrmDok._sTabelaGlava <> "DOPIS" Then
                    If q.Item("sifrablaga").ToString = "" And JeNul(q.Item("kolicina"), 0) = 0 Then
                        prvizap = JeNul(q.Item("ZAP_ST"), 0)
                        zadnjizap = _objFrmDok._objPostavkeBindingSource.Position
                        zacetnizap = prvizap
                        koncnizap = prvizap
                        najzapst = zadnjizap

                        ' A row with no goods code and zero quantity is a text row, and the block
                        ' runs forward over consecutive ones. For example, with text rows at
                        ' indexes 1 to 3, a goods row at 4 and the cursor on 1, zadnjizap is 1 and
                        ' najzapst is 3.
                        For i As Integer = pozicigrid + 1 To _objFrmDok._objPostavkeDT.Rows.Count - 1
                            q = _objFrmDok._objPostavkeDT.Rows(i)
                            If q.Item("sifrablaga").ToString = "" And JeNul(q.Item("kolicina"), 0) = 0 Then
                                koncnizap = JeNul(q.Item("ZAP_ST"), 0)
                                najzapst = i
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        ' On a goods row the start index is one past the end (pozicigrid+1 against
                        ' pozicigrid), so the block is empty. No text is loaded and the new rows
                        ' go in right after the goods row.
                        zacetnizap = JeNul(_objFrmDok._objPostavkeDT.Rows(pozicigrid).Item("ZAP_ST"), 0)
                        zadnjizap = pozicigrid + 1
                        prvizap = zacetnizap
                        najzapst = pozicigrid
                        koncnizap = prvizap

                    End If
                ElseIf _objFrmDok._sTabelaGlava = "DOPIS" Then
                    ' Under DOPIS every row from the current one to the last belongs to the block.
                    prvizap = _objFrmDok._objPostavkeBindingSource.Position
                    zadnjizap = _objFrmDok._objPostavkeBindingSource.Position
                    zacetnizap = zadnjizap
                    koncnizap = _objFrmDok._objPostavkeDT.Rows.Count - 1
                    najzapst = _objFrmDok._objPostavkeDT.Rows.Count - 1
                End If
            End If

            ' prvizap1 keeps the block's first index. The edited rows are inserted there later,
            ' and zadnjizap is restored to it after the walk.
            Dim prvizap1 As Long = zadnjizap
            If zadnjizap >= 0 Then
                cBesedilo = ""
                ' Joins the opis of each block row with line breaks. An empty block leaves
                ' cBesedilo empty and the editor opens blank.
                While zadnjizap <= najzapst
                    If zadnjizap < _objFrmDok._objPostavkeDT.Rows.Count And najzapst < _objFrmDok._objPostavkeDT.Rows.Count Then
                        q = _objFrmDok._objPostavkeDT.Rows(zadnjizap)

                        If Not q Is Nothing Then
                            If Not cBesedilo = "" Then cBesedilo = cBesedilo & vbNewLine
                            cBesedilo = cBesedilo & q.Item("opis").ToString
                        End If
                    End If
                    zadnjizap += 1
                End While
                zadnjizap = prvizap1
            End If

            ' The text goes to the dialog through its BESEDILO variable and is read back the same
            ' way after ShowDialog returns.
            _VAR("BESEDILO", fbesedilo, cBesedilo)
            fbesedilo._Preusmeritve()
            fbesedilo.ShowDialog()

            ' Only a dialog closed with Tag "Shrani" changes the table. Any other close leaves the
            ' rows as they were, apart from the dropped new row.
            If fbesedilo.Tag = "Shrani" Then
                cBesedilo = _VAR("BESEDILO", fbesedilo, Nothing)
                cBesedilo = Replace(cBesedilo, vbTab, " ")
                ' Mono's text box ends a typed line with LF alone; the split below breaks at CR LF.
                cBesedilo = Replace(Replace(cBesedilo, vbCrLf, vbLf), vbLf, vbCrLf)

                ' dolzina is the longest opis a stored row gets: 130 characters under DOPIS, 100
                ' under POGODBA, 80 elsewhere.
                Dim dolzina As Integer
                If _objFrmDok._sTabelaGlava = "DOPIS" Then
                    dolzina = 130
                ElseIf _objFrmDok._sTabelaGlava = "POGODBA" Then
                    dolzina = 100
                Else
                    dolzina = 80
                End If

                ' lastzapst is one past the current row's zap_st, or 1 for an empty table. This
                ' value is kept while vst is 0. Otherwise the loop derives it from vst.
                Dim lastzapst As Integer
                If _objFrmDok._objPostavkeDT.Rows.Count = 0 Then
                    lastzapst = 1
                ElseIf pozicigrid >= 0 Then
                    lastzapst = JeNul(_objFrmDok._objPostavkeDT.Rows(pozicigrid).Item("zap_st"), 0) + 1
                Else
                    lastzapst = 0
                End If

                Dim vst As Integer = 0

                ' With a block present, its rows are removed and vst, the index from which rows
                ' are renumbered, becomes the block's first index. Without one (POGODBA, or no
                ' rows), vst is the current position and tekzapst stays -1, so renumbering starts
                ' at zap_st 0.
                If zadnjizap >= 0 And najzapst >= 0 Then
                    If zadnjizap < _objFrmDok._objPostavkeDT.Rows.Count And najzapst < _objFrmDok._objPostavkeDT.Rows.Count Then

                        ' Delete only marks a row, and the row stays in Rows until AcceptChanges.
                        ' The indexes therefore do not shift inside this loop. After AcceptChanges
                        ' the following rows move up, so prvizap1 again points to where the block
                        ' started. After a goods row the block is empty (start past end) and
                        ' nothing is deleted.
                        If zadnjizap <= najzapst Then _objFrmDok._objPostavkeDT.Rows(zadnjizap).Delete()
                        While (zadnjizap + 1) <= najzapst
                            zadnjizap += 1
                            _objFrmDok._objPostavkeDT.Rows(zadnjizap).Delete()
                        End While
                        _objFrmDok._objPostavkeDT.AcceptChanges()
                        zadnjizap = prvizap1
                        vst = zadnjizap
                        tekzapst = prvizap
                    End If
                Else
                    vst = pozicigrid
                    tekzapst = prvizap
                End If

                ' Without a block (no lines yet, POGODBA) the text goes in from the top.
                Dim zacdodati As Integer = Math.Max(prvizap1, 0) - 1

                ' Each pass takes one stored row. If a CR comes at most right after the width, the
                ' row ends at it. Otherwise the row is the first dolzina characters.
                While Trim(cBesedilo) <> ""
                    ' For example, a 200-character line with no break and dolzina 80 takes three
                    ' passes: 80 characters, 80 more, then the last 40. A blank line between two
                    ' lines gives vrst 1 and stores an empty row. Trim removes only spaces, so a
                    ' trailing line break still yields a row, while a remainder of only spaces is
                    ' not stored.
                    Dim vrst As Integer = InStr(1, cBesedilo, vbCr)
                    Dim vrstica As String

                    If vrst <= dolzina + 1 And vrst > 0 Then

                        vrstica = Mid(cBesedilo, 1, vrst - 1)
                    Else

                        vrstica = Mid(cBesedilo, 1, dolzina)
                    End If
                    If vst <> 0 Then
                        lastzapst = vst + 1
                    End If

                    ' Before each insert, every row from vst to the end gets consecutive zap_st
                    ' values continuing from tekzapst, which keeps counting across passes. Each of
                    ' these rows also gets its stevilka from the last six characters of the
                    ' current row's stevilka, read as a number.
                    For j As Integer = vst To _objFrmDok._objPostavkeDT.Rows.Count - 1
                        _objFrmDok._objPostavkeDT.Rows(j).BeginEdit()
                        _objFrmDok._objPostavkeDT.Rows(j).Item("stevilka") = Trim(Val(Right(stevilka, 6)))
                        _objFrmDok._objPostavkeDT.Rows(j).Item("zap_st") = tekzapst + 1
                        _objFrmDok._objPostavkeDT.Rows(j).EndEdit()
                        tekzapst += 1
                    Next

                    q = _objFrmDok._objPostavkeDT.NewRow

                    zacdodati = zacdodati + 1
                    q.BeginEdit()
                    ' A fresh row gets a value in each column except DateTime ones: text columns
                    ' get an empty string and all other columns 0.
                    For j As Integer = 0 To _objFrmDok._objPostavkeDT.Columns.Count - 1
                        If _objFrmDok._objPostavkeDT.Columns(j).DataType.ToString = "System.String" Then
                            q(j) = ""
                        ElseIf _objFrmDok._objPostavkeDT.Columns(j).DataType.ToString = TypeCode.Boolean.ToString Then
                            q(j) = 0
                        Else
                            If _objFrmDok._objPostavkeDT.Columns(j).DataType.ToString <> "System.DateTime" Then
                                q(j) = 0
                            End If
                        End If
                    Next

                    ' The new row's stevilka comes from the form's document number, and opis holds
                    ' the cut piece. POGODBA rows are also marked TIP PR.
                    q.Item("stevilka") = Trim(Val(Right(_objFrmDok._sStevilkaDok, 6)))
                    q.Item("zap_st") = lastzapst + 1
                    q.Item("Opis") = vrstica

                    If UCase(_objFrmDok._sTabelaGlava) = "POGODBA" Then
                        q.Item("TIP") = "PR"
                    End If

                    q.EndEdit()
                    If zacdodati <> -1 Then
                        ' zacdodati moves one index further each pass, so the pieces keep their
                        ' order. The first piece lands at prvizap1, or at 0 without a block.
                        _objFrmDok._objPostavkeDT.Rows.InsertAt(q, zacdodati)
                        q = Nothing
                    End If

                    ' AcceptChanges after each insert leaves the row Unchanged, so the table holds
                    ' no pending additions. vst is then set from lastzapst for the next pass.
                    _objFrmDok._objPostavkeDT.AcceptChanges()
                    lastzapst += 1
                    vst = lastzapst

                    If vrst <= dolzina + 1 And vrst > 0 Then
                        ' The extra 1 also drops the LF after the CR. For example, ab CR LF cd
                        ' gives vrst 3, the row ab and the remainder cd. When the break lies
                        ' further beyond the width, the CR stays for a later pass.
                        cBesedilo = Right(cBesedilo, Len(cBesedilo) - vrst - 1)
                    ElseIf vrst > dolzina + 1 And vrst > 0 Then
                        cBesedilo = Right(cBesedilo, Len(cBesedilo) - dolzina)
                    ElseIf vrst = 0 And Len(cBesedilo) <= dolzina Then
                        cBesedilo = ""
                    ElseIf vrst = 0 And Len(cBesedilo) > dolzina Then
                        cBesedilo = Right(cBesedilo, Len(cBesedilo) - dolzina)
                    End If
                End While

                ' The grid goes back to the position that was current when the editor opened.
                If pozicigrid <> -1 Then _objFrmDok._objPostavkeBindingSource.Position = pozicigrid
            End If


            If pozicigrid <> -1 Then _objFrmDok._objPostavkeBindingSource.Position = pozicigrid
        Catch ex As Exception
            ' An exception is only written to the log with its full text. The user gets no
            ' message, and changes made to the table before it remain.
            _HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            ' Runs on every path, including the early Exit Sub refusals, so the dialog is released
            ' and the grid can add rows again.
            fbesedilo.Close()
            fbesedilo.Dispose()
            fbesedilo = Nothing
            _objFrmDok._objPostavkeDGV.AllowUserToAddRows = True
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Renumbers the year's orders in PROMET for one accounting unit, then moves the related rows
    ''' in promet_Stroski, prehodi and DELOVNI to the new numbers. The year's rows in promet are
    ''' replaced and the child keys switched only after every order has been mapped.
    ''' </summary>
    Public Sub _Prestevilcenje()
        If _MojMsg("Če je več uporabnikov, naj vsi zapustijo program! " & vbCr & _
                 "PREŠTEVILČIM NALOGE? ", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "") <> Windows.Forms.DialogResult.Yes Then

            Exit Sub
        Else
            Dim mizberi As New Izbiranje

            Dim _sPoDatumu As Object

            mizberi.ListBox1.Items.Add("PO DATUMU IZDAJE")
            mizberi.ListBox1.Items.Add("PO DATUMU ODHODA")
            mizberi.ListBox1.Items.Add("PO DATUMU PRIHODA")
            mizberi.ShowDialog()
            Dim ob As Object = mizberi.ListBox1.SelectedIndex
            ' The list index picks the ORDER BY column. Closing the list without a choice leaves
            ' _sPoDatumu as Nothing and ends here.
            Select Case ob
                Case 0
                    _sPoDatumu = "DANES"
                Case 1
                    _sPoDatumu = "DATUM_ODHODA"
                Case 2
                    _sPoDatumu = "DATUM_PRIHODA"
            End Select
            If _sPoDatumu Is Nothing Then Exit Sub

            ' The prompt shows the lock date from the global ZAKLDODATUMA. The answer b is the
            ' year used in the filter and at the start of every new number.
            Dim b As Object = InputBox("Za leto:", "Preštevilčenje (podatki so zaklenjeni do " & _VARGLOB("ZAKLDODATUMA", "S", Nothing, False, Nothing), "")

            ' Renumbering is refused when the lock date falls on or after the last day of the
            ' chosen year. An empty lock date skips the check.
            If _VARGLOB("ZAKLDODATUMA", "S", Nothing, False, Nothing) <> "" Then
                If CDate(_VARGLOB("ZAKLDODATUMA", "S", Nothing, False, Nothing)) >= CDate("31.12." & b) Then
                    _MojMsg("Obdobje je zaklenjeno!", CStr(16), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                    Exit Sub
                End If
            End If

            Dim oe As Object = InputBox("Za obračunsko enoto:", "Preštevilčenje", "00")

            Dim i As Object = 1
            Dim ja As String
            Dim st As String
            Dim dt As DataTable
            Dim j As Integer
            Dim ob1 As Object

            If i = 1 Then
                ' ja selects this unit's orders of the year: SUBSTRING(stevilka,5,3) must be X
                ' followed by oe, and Leto must equal the year. The same filter is reused for the
                ' copy, the key update and the delete, so all of them touch the same rows.
                ja = "SUBSTRING(stevilka,5,3)='X" & Replace(CStr(oe), "'", "''") & "' and Leto=" & Val(b)
                dt = New DataTable
                Using _HdbP As New HDABase("P", 120)
                    _HdbP._sSQL = "SELECT stevilka,zapobre FROM PROMET WHERE " & ja & _
                                " ORDER BY " & _sPoDatumu & ",URA_ODHODA"
                    _HdbP._FillDataTable(dt)
                    If dt.Rows.Count = 0 Then
                        _MojMsg("Ni podatkov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
                        Exit Sub
                    End If
                End Using
' The suggested start is the first order's zapobre in the chosen order. A lower number asks again:
' No returns here for a new start, Cancel ends, and Yes keeps it.
zacetna:        ob1 = 1
                ob1 = InputBox("Začetna številka:", "Preštevilčenje", dt.Rows(0).Item("ZAPOBRE"))
                ob1 = Val(ob1)
                If ob1 < Val(dt.Rows(0).Item("ZAPOBRE")) Then
                    Dim mres As Object = MsgBox("Številka je manjša od prejšnje začetne! Želiš nadaljevati?", MsgBoxStyle.YesNoCancel)
                    If mres = MsgBoxResult.No Then
                        GoTo zacetna
                    ElseIf mres = MsgBoxResult.Cancel Then
                        dt = Nothing
                        Exit Sub
                    End If
                End If

                ' The new numbers are written into a copy of the year's orders, so that cargo in promet
                ' keeps its own value. SELECT INTO fails when the target table exists, so any earlier
                ' copy is dropped first.
                BrisiPrometTMP()
                Using _HdbP As New HDABase("P", 120)
                    _HdbP._sSQL = "SELECT * INTO promet_tmp FROM promet WHERE " & ja
                    _HdbP._ExecuteStoredProcedure()
                End Using

                Using _HdbP1 As New HDABase("P", 120)
                    ' tempst is cleared in all rows of the three child tables, not only this
                    ' year's, so the final updates move only rows mapped in this run.
                    _HdbP1._sSQL = "update promet_Stroski set tempst=null"
                    _HdbP1._ExecuteStoredProcedure()
                    _HdbP1._sSQL = "update prehodi set tempst=null"
                    _HdbP1._ExecuteStoredProcedure()
                    _HdbP1._sSQL = "update DELOVNI set tempst=null"
                    _HdbP1._ExecuteStoredProcedure()
                End Using


                ' Rows are taken in dt order, so the counter follows the chosen date and then
                ' URA_ODHODA.
                For j = 0 To dt.Rows.Count - 1
                    ' st is the year, X, the unit and the counter padded to six digits. For a
                    ' four-character year, unit 00 and counter 7, st is the year followed by
                    ' X00000007, so characters 8 to 13 hold 000007.
                    st = b & "X" & oe & _PADL(Trim(Str(ob1)), 6, "0"c)
                    Dim stSql As String = Replace(st, "'", "''")
                    Dim stevSql As String = Replace(dt.Rows(j).Item("Stevilka").ToString, "'", "''")
                    Using _HdbP As New HDABase("P", 120)
                        ' The new number only goes into the copy's cargo and tempst here. The old
                        ' stevilka stays the key until every row has been mapped, so old and new
                        ' numbers never collide midway.
                        _HdbP._sSQL = "UPDATE promet_tmp SET cargo='" & stSql & "' WHERE stevilka='" & stevSql & "'"
                        _HdbP._ExecuteStoredProcedure()
                        _HdbP._sSQL = "update promet_Stroski set tempst='" & stSql & "' WHERE stevilka='" & stevSql & "'"
                        _HdbP._ExecuteStoredProcedure()
                        _HdbP._sSQL = "update prehodi set tempst='" & stSql & "' WHERE stevilka='" & stevSql & "'"
                        _HdbP._ExecuteStoredProcedure()
                        _HdbP._sSQL = "update delovni set tempst='" & stSql & "' WHERE stevilka='" & stevSql & "'"
                        _HdbP._ExecuteStoredProcedure()
                    End Using
                    ob1 = ob1 + 1
                Next
            End If

            If i = 1 Then
                Using _HdbP As New HDABase("P", 120)
                    ' The new key is written in a copy, and the year's rows are then swapped back.
                    ' INSERT with SELECT * depends on the copy having the column order of promet,
                    ' which SELECT INTO keeps. Cargo gets back the order's own, from promet.
                    _HdbP._sSQL = "update promet_tmp set stevilka=cargo, zapobre=SUBSTRING(cargo,8,6), cargo=(SELECT p.cargo FROM promet p WHERE p.stevilka=promet_tmp.stevilka) WHERE " & ja
                    ' In one UPDATE, every SET expression reads the row's values from before the
                    ' update. The subquery therefore still finds the order in promet by its old
                    ' stevilka, while stevilka itself takes the new number from cargo. zapobre
                    ' gets characters 8 to 13, the six-digit counter.
                    _HdbP._ExecuteStoredProcedure()

                    ' Deleting the year's rows and inserting the whole copy puts every selected
                    ' order back under its new number.
                    _HdbP._sSQL = "DELETE FROM promet WHERE " & ja
                    _HdbP._ExecuteStoredProcedure()
                    _HdbP._sSQL = "INSERT INTO promet SELECT * FROM promet_tmp"
                    _HdbP._ExecuteStoredProcedure()

                    ' Only rows given a tempst in this run change their stevilka. All others have
                    ' a null tempst after the clearing above.
                    _HdbP._sSQL = "update promet_stroski set stevilka=tempst WHERE not isnull(tempst,'')=''"
                    _HdbP._ExecuteStoredProcedure()
                    _HdbP._sSQL = "update prehodi set stevilka=tempst WHERE not isnull(tempst,'')=''"
                    _HdbP._ExecuteStoredProcedure()
                    _HdbP._sSQL = "update DELOVNI set stevilka=tempst WHERE not isnull(tempst,'')=''"
                    _HdbP._ExecuteStoredProcedure()
                End Using
                _MojMsg("Preštevilčenje je končano!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            End If

        End If


    End Sub
    ''' <summary>
    ''' Drops promet_tmp only when _JeTabela reports it in the P database, so the SELECT INTO that
    ''' follows can create it again. The copy stays after a run until the next run removes it here.
    ''' </summary>
    Private Sub BrisiPrometTMP()
        Using _HdbP As New HDABase("P", 120)
            If _HdbP._JeTabela("PROMET_TMP", "P") Then
                _HdbP._sSQL = "DROP TABLE promet_tmp"
                _HdbP._ExecuteStoredProcedure()
            End If
        End Using
    End Sub

End Module
