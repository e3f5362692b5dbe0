' Builds input forms at run time from rows of a field dictionary table. Each row of the chosen
' type becomes a HiText field whose caption, format, default value, lookup settings, size and
' position come from its columns. _Nalozi_HiText first creates a tab control with one page per
' F4_TabControl row, or reuses a caller's tab control. It then creates the fields and places each
' on the page picked by its tab column, or on the given panel or form. Rows come from queries
' against the named table or from a preloaded DataTable, and form layout is suspended for the
' whole build and resumed in Finally.
Partial Module mDic


#Region "Deklaracija v_Nalozi_HiText  "
#Region "Procedure v_Nalozi_HiText"
    ''' <summary>
    ''' _sTipFiltra picks the dictionary rows by their tip column and _sTabela names the table
    ''' queried when _objDicDT is Nothing. Passing _objDicDT filters that table in memory instead,
    ''' with no database calls. bUporTab places fields on tab pages: with _objTabConP those pages
    ''' are reused, otherwise a new tab control is built. Errors are logged and not rethrown, so
    ''' fields created before a failure stay on the form.
    ''' </summary>
    Public Sub _Nalozi_HiText(ByVal _sTipFiltra As String, _
                           ByVal _sTabela As String, _
                           ByVal _objForma As Object, _
                           ByVal bUporTab As Boolean, _
                           Optional ByRef _objTabConP As TabControl = Nothing, _
                           Optional ByRef _objPanel As Panel = Nothing, _
                           Optional ByRef _objDicDT As DataTable = Nothing)


        'PREDELE DA ZAPOLNI Hitext

        Dim _xPolja As New Collections.ArrayList
        Dim _DataRows() As DataRow
        Dim _DataColumn As Array
        Dim _HTabControl As System.Windows.Forms.TabControl
        Dim _HTabPage As TabPage
        ' Holds tab pages in creation order, so a row's tab value is used directly as a 0-based
        ' position into this list.
        Dim _xHTabPage As New Collections.ArrayList
        Dim bGlobNast As Boolean
        Dim iTop As Integer
        Dim iLeft As Integer
        Dim iDolzinaFld As Integer
        Dim _dt As New DataTable
        Dim _DevPolje As HiText

        Try

            ' Paired with the ResumeLayout call in Finally, so the form resumes layout even when
            ' an error ends the build early.
            _objForma.SuspendLayout()

            Dim nTab As Integer = 0

            ' A new tab control is built only when tabs are wanted and the caller supplied none;
            ' otherwise the Else branch reuses the caller's control or leaves tabs out.
            If bUporTab And _objTabConP Is Nothing Then
                _HTabControl = New System.Windows.Forms.TabControl()
                _HTabControl.SuspendLayout()

                If bUporTab And _objTabConP Is Nothing Then
                    If Not _objPanel Is Nothing Then
                        _objPanel.Controls.Add(_HTabControl)
                    Else

                        _objForma.Controls.Add(_HTabControl)
                    End If
                End If
                ' Without a preloaded table the page rows are queried sorted by tab, zapst. With a
                ' preloaded table no sort expression is given, so pages follow that table's own
                ' row order.
                If _objDicDT Is Nothing Then
                    Using dda As New HDABase("D", 120)
                        dda._sSQL = "select * from " & _sTabela & " where  tip='F4_TabControl' order by tab,zapst"
                        dda._FillDataTable(_dt)
                    End Using
                    _DataRows = _dt.Select()
                Else
                    _DataRows = _objDicDT.Select("tip='F4_TabControl'")
                End If
                nTab = 0
                ' Each F4_TabControl row becomes one page captioned from its OPIS column. With
                ' rows for tabs 0, 1 and 2, the pages sit at positions 0, 1 and 2.
                For index As Integer = 0 To UBound(_DataRows)
                    _HTabPage = New System.Windows.Forms.TabPage()
                    _HTabPage.Name = "HisTabPage"
                    _HTabPage.Padding = New System.Windows.Forms.Padding(3)
                    _HTabPage.TabIndex = nTab
                    _HTabPage.Text = _DataRows(index)("OPIS").ToString()
                    _HTabPage.UseVisualStyleBackColor = True
                    _xHTabPage.Add(_HTabPage)
                    _HTabControl.Controls.Add(_xHTabPage(nTab))

                    nTab += 1
                Next
                _DataRows = Nothing

                'NASTAVIMO TAB CONTROL ===ŠT.TABOV GLEDE NA TE V DIC-U
                If _objDicDT Is Nothing Then
                    ' The page rows have already been copied into _DataRows, so the table can be
                    ' cleared and replaced for the settings query.
                    _dt.Clear()
                    Using dda As New HDABase("D", 120)
                        _dt = New DataTable
                        dda._sSQL = "select * from " & _sTabela & " where  tip='F4_TabControlNast' order by zapst"
                        dda._FillDataTable(_dt)
                    End Using
                    _DataRows = _dt.Select()
                Else
                    _DataRows = _objDicDT.Select("tip='F4_TabControlNast'")
                End If
                ' Alignment is read from the first settings row only when there are at least two
                ' rows. Value 1 gives Bottom, 2 Left and 3 Right, and any other value leaves the
                ' default. Both branches set the same position and a height 90 pixels less than
                ' the form.
                If UBound(_DataRows) > 0 Then
                    _HTabControl.Location = New System.Drawing.Point(0, 0)
                    _HTabControl.Height = _objForma.Height - 90
                    _HTabControl.Width = _objForma.Width

                    If _DataRows(0)("alignment") = 1 Then
                        _HTabControl.Alignment = System.Windows.Forms.TabAlignment.Bottom
                    ElseIf _DataRows(0)("alignment") = 2 Then
                        _HTabControl.Alignment = System.Windows.Forms.TabAlignment.Left
                    ElseIf _DataRows(0)("alignment") = 3 Then
                        _HTabControl.Alignment = System.Windows.Forms.TabAlignment.Right
                    End If
                Else
                    _HTabControl.Location = New System.Drawing.Point(0, 0)
                    _HTabControl.Height = _objForma.Height - 90
                    _HTabControl.Width = _objForma.Width

                End If
                _HTabControl.Width = _objForma.Width
                _HTabControl.Name = "HisTabControl"
                _HTabControl.SelectedIndex = 0

                ' Inside a panel the tab control fills it; on the form it keeps the explicit size
                ' set above and is anchored left.
                If Not _objPanel Is Nothing Then
                    _HTabControl.Dock = System.Windows.Forms.DockStyle.Fill
                Else
                    _HTabControl.Anchor = System.Windows.Forms.AnchorStyles.Left
                End If

                _HTabControl.TabIndex = 0
                _HTabControl.AllowDrop = True
                _HTabControl.CausesValidation = False
                _HTabControl.Cursor = System.Windows.Forms.Cursors.Default
                _HTabControl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
                _HTabControl.Multiline = True
                _HTabControl.ShowToolTips = True
                _HTabControl.TabStop = False
                _HTabControl.Visible = True
                _HTabControl.ItemSize = New System.Drawing.Size(300, 30)
            Else
                If Not _objTabConP Is Nothing Then
                    _HTabControl = _objTabConP
                    ' The existing pages are collected so a row's tab value indexes them just as
                    ' it would index newly created pages.
                    For index As Integer = 0 To _objTabConP.TabPages.Count - 1
                        _xHTabPage.Add(_objTabConP.TabPages(index))
                    Next
                Else
                    ' With no tab control, fields are added straight to the panel or form in the
                    ' placement step below.
                    _HTabControl = Nothing
                End If
            End If
            _DataRows = Nothing

            If _objDicDT Is Nothing Then
                _dt.Clear()
                Using dda As New HDABase("D", 120)
                    _dt = New DataTable
                    ' Single quotes in the filter are doubled so the value stays one literal in
                    ' both the SQL text and the DataTable filter expression.
                    dda._sSQL = "select * from " & _sTabela & " where  tip='" & Replace(_sTipFiltra, "'", "''") & "'  order by zapst"
                    dda._FillDataTable(_dt)
                End Using
                _DataRows = _dt.Select()
            Else
                _DataRows = _objDicDT.Select("tip='" & Replace(_sTipFiltra, "'", "''") & "'")
            End If
            ' nTab now counts the fields actually added. Skipped rows do not advance it, so
            ' _xPolja(nTab) is always the field just created.
            nTab = 0
            For index As Integer = 0 To UBound(_DataRows)
                ' A row with a globnast setting is kept only when AppVars._VARGLOB returns True
                ' for it. Rows without the setting are always kept.
                If _DataRows(index)("globnast").ToString() <> "" Then
                    bGlobNast = AppVars._VARGLOB(_DataRows(index)("globnast").ToString(), "L", Nothing, False, Nothing)
                Else
                    bGlobNast = False
                End If
                If _DataRows(index)("globnast").ToString() <> "" And bGlobNast = False Then
                    Continue For
                End If

                _DevPolje = New HiText()

                '-- LABELI
                With _DevPolje
                    ._Index = nTab
                    'dev polje assigni vsebino polj
                    ._Poravnava = _DataRows(index)("Alignment")
                    If _DataRows(index)("Alignment") = 2 Then
                        ._CheckBox = True
                    Else
                        ._CheckBox = False
                    End If


                    ' ZAPST, the same column the query sorts by, also sets the tab order.
                    .TabIndex = _DataRows(index)("ZAPST")

                    ._sDataField = _DataRows(index)("datafield").ToString()
                    ._sFormula = _DataRows(index)("formula").ToString()
                    ._Opis = _DataRows(index)("opis").ToString()

                    If _DataRows(index)("sirinaopisa").ToString() <> "" Then
                        ._SirinaOpisa = _DataRows(index)("sirinaopisa")
                    End If

                    ' Only FORE.RED and FORE.GREEN are recognised, in any letter case, and they
                    ' colour the caption label's text. Any other value is ignored.
                    If _DataRows(index)("BACKCOLOR").ToString() <> "" Then
                        Select Case _DataRows(index)("BACKCOLOR").ToString().ToUpper()
                            Case "FORE.RED"
                                ._ulblOpis.ForeColor = System.Drawing.Color.Red
                            Case "FORE.GREEN"
                                ._ulblOpis.ForeColor = System.Drawing.Color.Green
                        End Select
                    End If

                    ' The obvezno flag is only ever switched on here, never reset to False.
                    If _DataRows(index)("obvezno") Then
                        ._bObvezno = True
                    End If
                    ._VrniPolje = _DataRows(index)("vrnipolje").ToString()
                    ._VrniOpis = _DataRows(index)("vrniopis").ToString()
                    ._F3Orderby = _DataRows(index)("F3_ORDERBY").ToString()
                    ._bJePregled = JeNul(_DataRows(index)("PREGLED"), False)

                    Dim sNumberFormat As String = _DataRows(index)("NumberFormat").ToString()

                    If sNumberFormat <> "" Then
                        ' The first character of NumberFormat chooses the kind of field: D for
                        ' date, H for time, > for uppercase text, and anything else for numeric.
                        If sNumberFormat.Substring(0, 1).ToUpper = "D" Then 'Datum
                            ._NumberFormat = sNumberFormat.ToString()
                            ._JeDatum = True
                            ._JeUra = False
                            sNumberFormat = _DataRows(index)("defaultvrednost").ToString()

                            ' Only a default of DATE, in any case, fills the field with today's
                            ' date. Any other default leaves date fields empty.
                            If sNumberFormat.ToUpper() = "DATE" Then
                                ._Init = "DATE"
                                ._Vsebina = Now.Date
                            End If
                        ElseIf sNumberFormat.Substring(0, 1).ToUpper = "H" Then
                            ._NumberFormat = sNumberFormat.ToString()
                            ._JeUra = True
                            ._JeDatum = False

                            sNumberFormat = _DataRows(index)("defaultvrednost").ToString()
                            ' For time fields, any non-empty default fills in the current short
                            ' time, whatever the default's text is.
                            If sNumberFormat <> "" Then
                                ._Init = "TIME"
                                ._Vsebina = FormatDateTime(Now, DateFormat.ShortTime)
                            End If
                        ElseIf sNumberFormat.Substring(0, 1) = ">" Then 'STRING
                            ' A bare ">" only forces uppercase input and stores no format. Longer
                            ' formats are also kept as the number format.
                            If sNumberFormat.ToString() <> ">" Then
                                ._NumberFormat = sNumberFormat.ToString()
                            End If
                            ._uTextBox.CharacterCasing = CharacterCasing.Upper
                            If _DataRows(index)("defaultvrednost").ToString() <> "" Then
                                ._Init = _DataRows(index)("defaultvrednost").ToString()
                            End If
                        ElseIf sNumberFormat.Substring(0, 1).ToString() <> "" Then 'ŠTEVILSKO POLJE

                            ._NumberFormat = sNumberFormat.ToString()

                            If _DataRows(index)("stevdec").ToString() <> "" Then ._SteviloDecimalk = _DataRows(index)("stevdec")

                            ' A default is converted with CDbl unless the format starts with "!@".
                            ' With no default, no SIFRANT and no "@" in the format, the start
                            ' value is zero formatted to the field's decimals, for example 0.00
                            ' for 2 decimals.
                            If _DataRows(index)("defaultvrednost").ToString() <> "" And Left(._NumberFormat, 2) <> "!@" Then

                                ._Init = CDbl(_DataRows(index)("defaultvrednost").ToString())
                            ElseIf _DataRows(index)("SIFRANT").ToString() = "" And InStr(._NumberFormat, "@") = 0 Then
                                ._Init = FormatNumber(0, ._SteviloDecimalk)
                            ElseIf Left(._NumberFormat, 2) = "!@" Then
                                ._Init = ""
                            End If
                            ' The displayed content gets the same zero or empty value, but a
                            ' default from the column affects only _Init, not _Vsebina.
                            If _DataRows(index)("SIFRANT").ToString() = "" And InStr(._NumberFormat, "@") = 0 Then
                                ._Vsebina = FormatNumber(0, ._SteviloDecimalk)
                            ElseIf Left(._NumberFormat, 2) = "!@" Then
                                ._Vsebina = ""
                            End If
                        Else
                            If ._Poravnava = 1 Then

                                If _DataRows(index)("SIFRANT").ToString() = "" Then
                                    ._Init = FormatNumber(0, ._SteviloDecimalk)
                                End If
                                If _DataRows(index)("SIFRANT").ToString() = "" Then
                                    ._Vsebina = FormatNumber(0, ._SteviloDecimalk)
                                End If
                            Else
                                ._Init = _DataRows(index)("defaultvrednost").ToString()
                                ._Vsebina = ""
                            End If
                        End If
                    Else
                        'TRUE/FALSE polje ali polje s pomenom/sifrantom
                        If _DataRows(index)("defaultvrednost").ToString() <> "" Then
                            ._Init = _DataRows(index)("defaultvrednost").ToString()
                            If InStr(._Init, "</HiText") = 0 Then
                                ._Vsebina = ._Init
                            End If
                        End If
                    End If

                    ' The content set by the defaults above is copied here, after every branch has
                    ' had its chance to fill _Vsebina.
                    ._sTmpVsebina = ._Vsebina

                    iDolzinaFld = 0
                    ' The input width follows the maximum length, and a non-zero NASTDOLZINA
                    ' global setting replaces it. Length 1 gives 23, length 5 gives 70 (5*14) and
                    ' length 10 gives 80 (10*8). A negative maxdolzina such as -12 keeps length 12
                    ' but takes the width from sirinavnosa.
                    If Not _DataRows(index)("maxdolzina").ToString() = "" And Not ._Poravnava = 3 Then
                        If _DataRows(index)("NASTDOLZINA").ToString() <> "" Then
                            iDolzinaFld = AppVars._VARGLOB(_DataRows(index)("NASTDOLZINA").ToString(), "N", Nothing, False, Nothing)
                        Else
                            iDolzinaFld = 0
                        End If
                        ._NajvecjaDolzina = Math.Abs(_DataRows(index)("maxdolzina"))
                        If iDolzinaFld <> 0 Then ._NajvecjaDolzina = iDolzinaFld 'glob.parameter šir. polja
                        If _DataRows(index)("maxdolzina") < 0 Then
                            ._SirinaVnosa = _DataRows(index)("sirinavnosa") 'glob.parameter širine polja
                        ElseIf ._NajvecjaDolzina = 1 Then
                            ._SirinaVnosa = 23
                        ElseIf ._NajvecjaDolzina < 8 Then
                            ._SirinaVnosa = ._NajvecjaDolzina * 14
                        Else
                            ._SirinaVnosa = ._NajvecjaDolzina * 8
                        End If
                    ' Alignment 3 fields take both their height and input width directly from the
                    ' row.
                    ElseIf ._Poravnava = 3 Then
                        .Height = _DataRows(index)("Height")
                        ._SirinaVnosa = _DataRows(index)("sirinavnosa")
                    Else
                        If _DataRows(index)("sirinavnosa").ToString() <> "" Then ._SirinaVnosa = _DataRows(index)("sirinavnosa")
                    End If

                    ' A negative value requests the code-description label below the field, while
                    ' its absolute value gives the width; -150 means width 150 with _bLblSpodaj
                    ' set.
                    If _DataRows(index)("sirinaopisapolja").ToString() <> "" Then
                        ._SirinaOpisaPolja = Math.Abs(_DataRows(index)("sirinaopisapolja"))
                        If _DataRows(index)("sirinaopisapolja") < 0 Then ._bLblSpodaj = True
                    Else
                        ._SirinaOpisaPolja = 0
                        ._ulblOpisSifre.Visible = False
                    End If

                    ._OpisSifre = ""

                    ._Sifrant = _DataRows(index)("SIFRANT").ToString()
                    ._Pomoc = _DataRows(index)("pomoc").ToString()

                    ' A field with no input width that is not a checkbox is disabled and given tab
                    ' index 0.
                    If ._SirinaVnosa = 0 And Not ._CheckBox Then
                        ._Enabled = False
                        .TabIndex = 0
                    End If

                    ' Lookup fields read the return columns and new-code permission. A VRNIOPIS of
                    ' XKEY, in any case, starts the description as NOV. Fields without a lookup
                    ' get zero-width button and code label.
                    If _DataRows(index)("SIFRANT").ToString() <> "" Then
                        ._VrniPolje = _DataRows(index)("VRNIPOLJE").ToString()
                        ._VrniOpis = _DataRows(index)("VRNIOPIS").ToString()
                        ._Sifrant = _DataRows(index)("SIFRANT").ToString()
                        If ._VrniOpis.ToString().ToUpper() = "XKEY" Then
                            ._OpisSifre = "NOV"
                        End If
                        ._bDovoliNovoSifro = _DataRows(index)("DOVOLINOVOSIFRO")
                        If _DataRows(index)("c_select").ToString() <> "" Then
                            ._Select = _DataRows(index)("c_select").ToString()
                        End If
                    Else
                        ._uGumb.Width = 0
                        ._ulblOpisSifre.Width = 0
                    End If

                    ' visible = 0 disables the field but it is still shown. TabStop then follows
                    ' the resulting enabled state.
                    If _DataRows(index)("visible") = 0 Then
                        ._Enabled = False
                    End If
                    .Visible = True
                    If ._Enabled = True Then
                        .TabStop = True
                    Else
                        .TabStop = False
                    End If
                    If ._Poravnava = 3 Then
                        .Height = _DataRows(index)("Height") + 5
                        ._uTextBox.Height = _DataRows(index)("Height")
                    End If

                    ' A semicolon-separated VRNIOPIS without XNAPOLNI grows the code label to 22
                    ' pixels per part. For "a;b;c" the label becomes 66 high and the control grows
                    ' by 66 minus the old label height.
                    If InStr(._VrniOpis, ";") <> 0 And InStr(._VrniOpis.ToUpper(), "XNAPOLNI") = 0 Then
                        _DataColumn = Split(._VrniOpis, ";")
                        If _DataColumn.Length > 1 Then
                            ._ulblOpisSifre.TextAlign = ContentAlignment.TopLeft
                            .Height = .Height - ._ulblOpisSifre.Height + (_DataColumn.Length * 22)
                            ._ulblOpisSifre.Height = 22 * _DataColumn.Length
                        End If
                    End If

                    If Not ._SirinaVnosa = 0 Then
                        .Width = ._SirinaVnosa 'izračunam na podlagi max.dolžine polja
                    Else
                        ._uTextBox.Width = 0
                    End If

                    If Not ._SirinaOpisaPolja = 0 Then
                        .Width = .Width + ._SirinaOpisaPolja 'širina polja za opis šifre
                    Else
                        ._ulblOpisSifre.Width = 0
                    End If
                    If Not ._SirinaOpisa = 0 Then
                        .Width = .Width + ._SirinaOpisa 'širina polja za opis
                    Else
                        ._ulblOpis.Width = 0
                    End If

                    ' When the button has width and is visible, its width plus 25 is added to the
                    ' running width; otherwise 30 is added.
                    If ._uGumb.Width And ._uGumb.Visible Then
                        .Width = .Width + ._uGumb.Width + 25
                    Else
                        ._uGumb.Width = 0
                        .Width = .Width + 30
                    End If

                    If Not ._uConCheckBox.Width = 0 And ._bCheckBox Then
                        .Width = .Width + ._uConCheckBox.Width
                    Else
                        ._uConCheckBox.Width = 0
                    End If

                    ' The final width is the sum of the child control widths, replacing the
                    ' running total built in the steps above.
                    .Width = ._ulblOpis.Width + ._uTextBox.Width + ._uGumb.Width + ._ulblOpisSifre.Width + IIf(._uConCheckBox.Visible, ._uConCheckBox.Width, 0)

                End With 'IMPLEMENTACIJA DEV POLJA  -- konec

                ' Every branch takes LEFT unchanged as the horizontal position.
                If Not iDolzinaFld = 0 Then
                    If _DataRows(index)("LEFT") < 100 Then
                        iLeft = _DataRows(index)("LEFT")
                    Else
                        iLeft = _DataRows(index)("LEFT")
                    End If
                Else
                    iLeft = _DataRows(index)("LEFT")
                End If
                ' Dok_Polje2 fields sit at the bottom of the panel, so _objPanel must be supplied
                ' for that filter.
                If _sTipFiltra = "Dok_Polje2" Then
                    iTop = _objPanel.Height - 22
                Else
                    ' Rows are 24 pixels apart, starting at 2. TOP 3 gives 22*2 + 2*3 = 50, the
                    ' same in both branches.
                    If _DevPolje._Poravnava = 3 Then
                        iTop = (22 * (_DataRows(index)("TOP") - 1)) + (2 * _DataRows(index)("TOP"))
                    Else
                        iTop = (22 * (_DataRows(index)("TOP") - 1)) + (2 * _DataRows(index)("TOP"))
                    End If
                End If

                _DevPolje.Location = New System.Drawing.Point(iLeft, iTop)


                ' Called once sizes and location are final and before the field is added to its
                ' container.
                _DevPolje._PremakniElemente()

                _xPolja.Add(_DevPolje)

                If bUporTab Then
                    ' An empty or "0" tab value goes to the first page. Tab 2 goes to the page at
                    ' position 2, so the row's tab value must not exceed the page count minus one.
                    If Not _DataRows(index)("tab").ToString() = "" And Not _DataRows(index)("tab").ToString() = "0" Then
                        _xHTabPage(_DataRows(index)("tab")).Controls.Add(_xPolja(nTab))
                    Else
                        _xHTabPage(0).Controls.Add(_xPolja(nTab))
                    End If
                Else
                    If Not _objPanel Is Nothing Then
                        _objPanel.Controls.Add(_xPolja(nTab))
                    Else
                        _objForma.Controls.Add(_xPolja(nTab))
                    End If
                End If
                nTab += 1
            Next

            Exit Sub
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
        Finally
            _DataRows = Nothing
            _dt.Clear()
            _dt.Dispose()
            _dt = Nothing
            ' Only a tab control created in this call had its layout suspended, so only that one
            ' is resumed here.
            If bUporTab And _objTabConP Is Nothing And Not _HTabControl Is Nothing Then
                _HTabControl.ResumeLayout()
            End If
            _HTabControl = Nothing
            _DevPolje = Nothing
            _HTabPage = Nothing
            _objForma.ResumeLayout()
        End Try
    End Sub
#End Region
#End Region

End Module
