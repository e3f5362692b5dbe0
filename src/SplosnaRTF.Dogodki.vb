' Event handlers for a general form that holds a rich text box with a font toolbar, HiText input
' fields and buttons, where behaviour depends on the form's table name in _sTabelaDic and on each
' field's _sDataField. Key presses open helper dialogs: F5 computes a discount percentage, and F3
' opens a grid of installments whose chosen row is copied back into this form through mDic._VAR. A
' button click can validate fields first, then stores the button's Slovene caption in Tag and
' hides the form. Focus and selection events keep the status bar and the font toolbar in step with
' the active control.
Partial Public Class SplosnaRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Branches are tested in order and the first match wins; the empty branches still take their
    ''' key combination, so no later branch runs for it.
    ''' </summary>
    Public Sub _MojHiText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' With no event arguments there is no key to inspect, so the handler does nothing.
        If Not e Is Nothing Then
            ' Matched combinations with empty bodies do nothing here, but they keep later ElseIf
            ' branches from being tested for the same key and field.
            If e.KeyCode = Keys.F4 And UCase(_sTabelaDic) = "PREJODV" And UCase(CType(sender, HiText)._sDataField) = "VREDSTR" Then

            ElseIf UCase(_sTabelaDic) = "INVENTURAKNJ" And UCase(CType(sender, HiText)._sDataField) = "IKOLICINA" And e.KeyCode = Keys.F4 Then
            ElseIf (e.KeyCode = Keys.F3) And (_sTabelaDic = "OBRINT" Or _sTabelaDic = "AVANSI" Or _sTabelaDic = "BPOROCI" Or _sTabelaDic = "BPOROCITOL" Or _sTabelaDic = "BPOROCISIT" Or _sTabelaDic = "PREJEMGOT") Then
            ElseIf e.KeyCode = Keys.F3 And CType(sender, HiText)._Sifrant.ToString() = "" And (InStr(CType(sender, HiText)._sDataField, "zapobre") <> 0 Or InStr(CType(sender, HiText)._sDataField, "ZAPOBRE") <> 0) Then
            ElseIf e.KeyCode = Keys.F5 And _sTabelaDic = "HITRABLAGAJNA_VRSTICA" And CType(sender, HiText)._sDataField = "POPUST" Then
                ' Holds the discount percentage computed from the old and new gross price.
                Dim x_StevilkaPopusta As Decimal
                ' A temporary dialog sized 500 by 150 is built, filled, shown, read and disposed
                ' inside this branch.
                Dim _ObjHiTextPR As New CynoTia.Splosna
                _ObjHiTextPR.Width = 500
                _ObjHiTextPR.Height = 150
                ' Fields defined for "PO_HiText" of "HRACUN" go to the upper panel, and the
                ' dialog's buttons go to the lower panel.
                mDic._Nalozi_HiText("PO_HiText", "HRACUN", _ObjHiTextPR, False, Nothing, _ObjHiTextPR._objPanelZgornji, Nothing)
                _ObjHiTextPR.Text = "Izračun popusta"
                mDic._Nalozi_Command("PO_Button", "HRACUN", _ObjHiTextPR, Nothing, _ObjHiTextPR._objPanelSpodnji)
                ' Seeds the dialog's old price with this form's PRODCENAZDDV value, so the user
                ' only has to enter the new price.
                mDic._VAR("STARAHCENAZDDVV", _ObjHiTextPR, mDic._VAR("PRODCENAZDDV", Me, Nothing))
                ' Called after fields and buttons are loaded and before the dialog is shown.
                _ObjHiTextPR._Preusmeritve()
                _ObjHiTextPR.ShowDialog()
                ' Only a dialog closed with "Potrdi" changes the field; any other exit leaves the
                ' discount untouched.
                If _ObjHiTextPR.Tag = "Potrdi" Then
                    ' Both prices must be numeric and the old price nonzero, which keeps the
                    ' division below from dividing by zero.
                    If IsNumeric(mDic._VAR("STARAHCENAZDDVV", _ObjHiTextPR, Nothing)) AndAlso IsNumeric(mDic._VAR("novaHCENAZDDVV", _ObjHiTextPR, Nothing)) AndAlso mDic._VAR("STARAHCENAZDDVV", _ObjHiTextPR, Nothing) <> 0 Then
                        ' Example: old price 50 and new price 40 give (1 - 40/50) * 100 = 20. A
                        ' new price above the old one gives a negative value, so old 50 and new 60
                        ' give -20.
                        x_StevilkaPopusta = (1 - (mDic._VAR("novaHCENAZDDVV", _ObjHiTextPR, Nothing) / mDic._VAR("STARAHCENAZDDVV", _ObjHiTextPR, Nothing))) * 100
                        ' The result goes into the POPUST field that received F5.
                        CType(sender, HiText)._Vsebina = x_StevilkaPopusta
                    End If
                End If
                ' The dialog is released whether or not it was confirmed.
                _ObjHiTextPR.Close()
                _ObjHiTextPR.Dispose()
                _ObjHiTextPR = Nothing
            ElseIf e.KeyCode = Keys.F3 And UCase(_sTabelaDic) = "OBROKIPLAC" Then
                ' F3 on ZAPDOK does nothing, but it still reaches the Exit Sub at the end of this
                ' branch.
                If UCase(CType(sender, HiText)._sDataField) = "ZAPDOK" Then
                ElseIf CType(sender, HiText)._sDataField.ToUpper = "ZAPOREDJE" Then
                    ' Marks the key as handled, so the F3 keystroke is not passed on to the field.
                    e.SuppressKeyPress = True
                    Dim x_ObjGrid As New SplosnaGrid
                    Dim x_Dt As New DataTable
                    x_ObjGrid.Height = 300
                    x_ObjGrid.Width = 400
                    ' The Using block disposes the data object as soon as the table is filled.
                    Using x_HDA As New HDABase("P", 120)
                        ' Lists installments of the same STEVILKA as this form, newest zaporedje
                        ' first. Single quotes are doubled so the value stays inside the SQL
                        ' literal: O'Neil becomes O''Neil.
                        x_HDA._sSQL = "select * from obrokiplac where stevilka='" & Replace(mDic._VAR("STEVILKA", Me, Nothing), "'", "''") & "' order by zaporedje desc"
                        x_HDA._FillDataTable(x_Dt)
                    End Using
                    ' Grid columns come from the "F3_Stolpec" layout for OBROKIPLAC.
                    mDic._NaloziDataGridView("F3_Stolpec", "OBROKIPLAC", x_ObjGrid._objDataGridView, x_Dt, x_ObjGrid._objBindingSource, Nothing, "")
                    x_ObjGrid.Text = "Pregled obrokov"

                    x_ObjGrid.ShowDialog()

                    ' Values are copied back only when the grid was closed with "Izberi".
                    If x_ObjGrid.Tag = "Izberi" Then
                        ' Position is -1 when the grid has no rows, so there is no current row to
                        ' read.
                        If x_ObjGrid._objBindingSource.Position <> -1 Then
                            ' Copies amount, sequence, date, bank and document of the chosen
                            ' installment into this form's fields of the same names.
                            mDic._VAR("znesek", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("znesek"))
                            mDic._VAR("ZAPOREDJE", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("zaporedje"))
                            mDic._VAR("datum", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("datum"))
                            mDic._VAR("banka", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("banka"))
                            mDic._VAR("dokument", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("dokument"))
                        End If
                    End If

                    x_ObjGrid.Dispose()
                    x_ObjGrid.Close()
                    x_ObjGrid = Nothing
                End If
                ' Any F3 in this table ends here, whatever the field.
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 And UCase(_sTabelaDic) = "OBROKIPLAC_PRE" Then
                If UCase(CType(sender, HiText)._sDataField) = "ZAPDOK" Then
                ElseIf CType(sender, HiText)._sDataField.ToUpper = "ZAPOREDJE" Then
                    e.SuppressKeyPress = True
                    Dim x_ObjGrid As New SplosnaGrid
                    Dim x_Dt As New DataTable
                    x_ObjGrid.Height = 300
                    x_ObjGrid.Width = 400
                    Using x_HDA As New HDABase("P", 120)
                        x_HDA._sSQL = "select * from obrokiplac where stevilka='" & Replace(mDic._VAR("STEVILKA", Me, Nothing), "'", "''") & "' order by zaporedje desc"
                        x_HDA._FillDataTable(x_Dt)
                    End Using
                    mDic._NaloziDataGridView("F3_Stolpec", "OBROKIPLAC", x_ObjGrid._objDataGridView, x_Dt, x_ObjGrid._objBindingSource, Nothing, "")
                    x_ObjGrid.Text = "Pregled obrokov"

                    x_ObjGrid.ShowDialog()

                    If x_ObjGrid.Tag = "Izberi" Then
                        If x_ObjGrid._objBindingSource.Position <> -1 Then
                            mDic._VAR("znesek", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("znesek"))
                            mDic._VAR("ZAPOREDJE", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("zaporedje"))
                            mDic._VAR("datum", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("datum"))
                            mDic._VAR("banka", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("banka"))
                        End If
                    End If

                    x_ObjGrid.Dispose()
                    x_ObjGrid.Close()
                    x_ObjGrid = Nothing
                End If
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 And UCase(_sTabelaDic) = "OBROKIPLAC_PR" Then
                If UCase(CType(sender, HiText)._sDataField) = "ZAPDOK" Then
                ElseIf CType(sender, HiText)._sDataField.ToUpper = "ZAPOREDJE" Then
                    e.SuppressKeyPress = True
                    Dim x_ObjGrid As New SplosnaGrid
                    Dim x_Dt As New DataTable
                    x_ObjGrid.Height = 300
                    x_ObjGrid.Width = 400
                    Using x_HDA As New HDABase("P", 120)
                        x_HDA._sSQL = "select * from obrokiplac_PR where stevilka='" & Replace(mDic._VAR("STEVILKA", Me, Nothing), "'", "''") & "' order by zaporedje desc"
                        x_HDA._FillDataTable(x_Dt)
                    End Using
                    mDic._NaloziDataGridView("F3_Stolpec", "OBROKIPLAC_PR", x_ObjGrid._objDataGridView, x_Dt, x_ObjGrid._objBindingSource, Nothing, "")
                    x_ObjGrid.Text = "Pregled obrokov"

                    x_ObjGrid.ShowDialog()

                    If x_ObjGrid.Tag = "Izberi" Then
                        If x_ObjGrid._objBindingSource.Position <> -1 Then
                            mDic._VAR("znesek", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("znesek"))
                            mDic._VAR("ZAPOREDJE", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("zaporedje"))
                            mDic._VAR("datum", Me, mDic.JeNul(x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("datum"), ""))
                            mDic._VAR("banka", Me, x_ObjGrid._objDataGridView.CurrentRow.DataBoundItem("banka"))

                        End If
                    End If

                    x_ObjGrid.Dispose()
                    x_ObjGrid.Close()
                    x_ObjGrid = Nothing
                End If
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Buttons named "BUTTON" on the two cash-register tables can be stopped by validation. Every
    ''' path that is not stopped ends with the untranslated caption in Tag and the form hidden.
    ''' </summary>
    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.name.ToString.ToUpper = "BUTTON" Then
            ' The caption's & accelerator marker is removed and the text uppercased before
            ' comparing, so "&Popravi" becomes "POPRAVI", compared against the translated word.
            If _sTabelaDic = "HitraBlagajna_GPF5" And Replace(sender.TEXT.ToString(), "&", "").ToUpper = Prevodi._Prevedi("POPRAVI") Then
                ' An empty payment type blocks the save, and focus returns to the receipt number
                ' field.
                If mDic._VrniHitext("VRSTAPLACI", Me)._Vsebina = "" Then
                    mDic._MojMsg("PRAZNA SHRANITEV NI DOVOLJENA!", "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
                    mDic._VrniHitext("STEVILKARACUNA", Me).Focus()
                    Exit Sub
                End If
            ElseIf _sTabelaDic = "HitraBlagajna_GPF5" And Replace(sender.TEXT.ToString(), "&", "").ToUpper = Prevodi._Prevedi("NA DOBAVNICO") Then
                ' Moving to a delivery note needs a customer, so an empty STRANKA stops the click.
                If mDic._VrniHitext("STRANKA", Me)._Vsebina = "" Then
                    mDic._MojMsg("STRANKA NI DOLOČENA!", "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
                    mDic._VrniHitext("STEVILKARACUNA", Me).Focus()
                    Exit Sub
                End If
            End If
            ' Field validation runs for HitraBlagajna_GPF5 and NASTBLAG_REZ, except for the cancel
            ' (PREKINI) and NA DOBAVNICO buttons.
            If Replace(sender.TEXT.ToString(), "&", "").ToUpper <> Prevodi._Prevedi("PREKINI") And (_sTabelaDic = "HitraBlagajna_GPF5" Or _sTabelaDic = "NASTBLAG_REZ") And Replace(sender.TEXT.ToString(), "&", "").ToUpper <> Prevodi._Prevedi("NA DOBAVNICO") Then
                Dim x_ObjHitext As Control()
                ' Searching with True also finds fields named "HiText" inside nested panels.
                x_ObjHitext = Me.Controls.Find("HiText", True)
                For i = 0 To x_ObjHitext.Length - 1
                    ' A required field with _Poravnava = 1 fails when its value equals 0. Any
                    ' other required field fails when its value is blank after trimming.
                    If CType(x_ObjHitext(i), HiText)._bObvezno Then
                        If CType(x_ObjHitext(i), HiText)._Poravnava = 1 Then
                            If CType(x_ObjHitext(i), HiText)._Vsebina = 0 Then
                                mDic._MojMsg(Prevodi._Prevedi("Polje ") & Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", "") & Prevodi._Prevedi(" mora imeti vrednost!"), "Pozor!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", ""), "")
                                CType(x_ObjHitext(i), HiText).Focus()
                                Exit Sub
                            End If
                        Else
                            If Trim(CType(x_ObjHitext(i), HiText)._Vsebina) = "" Then
                                mDic._MojMsg(Prevodi._Prevedi("Polje ") & Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", "") & Prevodi._Prevedi(" mora imeti vrednost!"), "Pozor!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", ""), "")
                                CType(x_ObjHitext(i), HiText).Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                    ' The type check runs for every field, required or not. The first failing
                    ' field shows a message, takes focus and cancels the click.
                    If CType(x_ObjHitext(i), HiText)._Poravnava = 1 Then
                        If Not IsNumeric(CType(x_ObjHitext(i), HiText)._Vsebina) Then
                            mDic._MojMsg(Prevodi._Prevedi("Napačen podatek!  Vrednost ") & Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", "") & Prevodi._Prevedi(" mora biti številka!"), "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", ""), "")
                            CType(x_ObjHitext(i), HiText).Focus()
                            Exit Sub
                        End If
                    ElseIf CType(x_ObjHitext(i), HiText)._JeDatum Then
                        If Not IsDate(CType(x_ObjHitext(i), HiText)._Vsebina) And CType(x_ObjHitext(i), HiText)._Vsebina <> "" Then
                            mDic._MojMsg(Prevodi._Prevedi("Napačen podatek!  Vrednost ") & Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", "") & Prevodi._Prevedi(" mora biti datum!"), "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Replace(CType(x_ObjHitext(i), HiText)._Opis, ":", ""), "")
                            CType(x_ObjHitext(i), HiText).Focus()
                            Exit Sub
                        End If
                    End If
                Next
            End If
            ' The caption is translated back to Slovene, so Tag holds the same word in any
            ' interface language.
            Me.Tag = Prevodi._Prevedi_VSlo(Replace(sender.TEXT.ToString, "&", ""))

            ' Hide rather than Close keeps the form and its field values available after it
            ' disappears.
            Me.Hide()
        End If


        Me.Tag = Prevodi._Prevedi_VSlo(Replace(sender.TEXT.ToString, "&", ""))
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Mirrors the font of the current selection in the toolbar's name, size and style controls.
    ''' </summary>
    Public Sub _MojRTB_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _Font As Drawing.Font = CType(sender, System.Windows.Forms.RichTextBox).SelectionFont
        ' SelectionFont is Nothing when the selection spans more than one font, and then the
        ' toolbar is cleared instead.
        If Not _Font Is Nothing Then
            Me._objTSCBImeFonta.Text = _Font.Name
            Me._objTSCBVelikostFonta.Text = _Font.Size
            If _Font.Bold Then
                Me._objTSBBold.Checked = True
            Else
                Me._objTSBBold.Checked = False
            End If
            If _Font.Italic Then
                Me._objTSBItalic.Checked = True
            Else
                Me._objTSBItalic.Checked = False
            End If
            If _Font.Underline Then
                Me._objTSBUnderline.Checked = True
            Else
                Me._objTSBUnderline.Checked = False
            End If
        Else
            Me._objTSCBImeFonta.Text = ""
            Me._objTSCBVelikostFonta.Text = ""
            Me._objTSBBold.Checked = False
            Me._objTSBItalic.Checked = False
            Me._objTSBUnderline.Checked = False
        End If
    End Sub

    Public Sub _MojHiText_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Remembers the value a field had when it gained focus in _StaraVred and shows the field's
    ''' help text in the status bar.
    ''' </summary>
    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Only controls named "HiText" are treated as HiText fields; other senders are
            ' ignored.
            If sender.name.ToString.ToUpper = "HITEXT" Then
                Dim x_Hitext As HiText = CType(sender, HiText)
                x_Hitext._StaraVred = x_Hitext._Vsebina
                sender = x_Hitext
                ToolStripStatusLabel1.Text = x_Hitext._Pomoc
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so a failure here does not interrupt focus
            ' handling.
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString(), False)
        End Try
    End Sub

    Public Sub _MojHiText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub _MojHiText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
End Class
