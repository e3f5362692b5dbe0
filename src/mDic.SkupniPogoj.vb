Imports System.Text.RegularExpressions
Partial Module mDic

    ''' <summary>
    ''' Fills the parts of a statement from the controls of _objfrmpog, found by name at any depth.
    ''' It handles, in this order, text boxes named HiText, radio buttons named P_RadioButton1 to 3
    ''' and check boxes named P_CheckBox1 to 3. All four ByRef arguments are rewritten in place:
    ''' markers in the template _sSqlStavek, clauses in the condition _sSqlpogoj, the order text
    ''' _sOrder and the having text shaving. An exception is logged and ends the work, leaving the
    ''' arguments as far as they had been changed.
    ''' </summary>
    Public Sub _Skupni_pogoj(ByVal _objfrmpog As System.Windows.Forms.Form, ByRef _sSqlStavek As String, ByRef _sSqlpogoj As String, ByRef _sOrder As String, ByRef shaving As String)
        Dim c() As Control
        Dim jc As Control = Nothing
        Dim chk As CheckBox
        Dim txt As HiText
        ' Positions of "<<" and ">>" in a data field, used to cut out its marker.
        Dim hpogoj() As Integer = New Integer(1) {}
        Dim rb As RadioButton
        Dim vrtabel As String = ""
        ' Text between [[ and ]] in the condition: a ";"-separated list of HiText _Index values
        ' and "C"-prefixed check box positions whose clauses stay out of the condition.
        Dim ponuzitabel As String = ""
        Dim parr As Array = Nothing
        Dim stpar As String = ""
        Dim h As Boolean
        Dim grb As GroupBox
        Dim cont As Control
        Dim pogoj As String, polje As String
        Dim st, i As Integer
        ' The _Index of a text box, or a button's or box's position among the controls found under
        ' its name. This is the number that follows ";" in the markers.
        Dim par As Integer

        Try
            ' Example: condition "a=1 [[2;5]]" gives ponuzitabel "2;5", parr {"2","5"} and
            ' condition "a=1 ". Only the first pair is handled, and a [[ without ]] gives Mid a
            ' negative length, which throws into the Catch.
            If InStr(1, _sSqlpogoj, "[[") <> 0 Then
                ponuzitabel = Mid(_sSqlpogoj, InStr(1, _sSqlpogoj, "[[") + 2, InStr(1, _sSqlpogoj, "]]") - InStr(1, _sSqlpogoj, "[[") - 2)
                parr = ponuzitabel.Split(";")
                _sSqlpogoj = Replace(_sSqlpogoj, Mid(_sSqlpogoj, InStr(1, _sSqlpogoj, "[["), InStr(1, _sSqlpogoj, "]]") - InStr(1, _sSqlpogoj, "[[") + 2), "")
            End If


            ' With True, Find searches all nested containers by Name. Each match is cast straight
            ' to HiText, so a control of another type with that name throws into the Catch.
            c = _objfrmpog.Controls.Find("HiText", True)
            For st = 0 To c.Length - 1
                jc = c(st)

                txt = DirectCast(jc, HiText)
                par = txt._Index

                vrtabel = txt._sDataField
                ' The template takes this box's value only while it still holds some << marker.
                If InStr(1, _sSqlStavek, "<<") <> 0 Then


                    polje = ""
                    ' The marker is <<vrednost>> when present, otherwise the first <<...>>.
                    ' Example: "x>=<<a>>" gives positions 4 and 7 and Mid(4, 5), which is "<<a>>".
                    If InStr(1, vrtabel, "<<") <> 0 Then
                        If InStr(1, vrtabel, "<<vrednost>>") <> 0 Then
                            polje = "<<vrednost>>"
                        Else
                            hpogoj(0) = InStr(1, vrtabel, "<<")
                            hpogoj(1) = InStr(1, vrtabel, ">>")
                            polje = Mid(vrtabel, hpogoj(0), hpogoj(1) - hpogoj(0) + 2)
                        End If
                    End If

                    ' A "#$" form overrides that and runs to the end of the field: for "b like
                    ' #$c", Mid(8, 3) gives "#$c".
                    If InStr(1, vrtabel, "#$") <> 0 Then
                        If InStr(1, vrtabel, "#$vrednost$#") <> 0 Then
                            polje = "#$vrednost$#"
                        Else
                            polje = Mid(vrtabel, InStr(1, vrtabel, "#$"), Len(vrtabel) - InStr(1, vrtabel, "#$") + 1)
                        End If
                    End If

                    If polje <> "" Then
                        If InStr(1, _sSqlStavek, polje) <> 0 Then
                            ' Values that parse as dates go through _PretvoriV_SQLDatum and others
                            ' through _SqlNiz; both provider branches make the same call, so
                            ' _gsProvider does not change the text.
                            If IsDate(txt._Vsebina) Then
                                If _gsProvider = "SQL" Then
                                    _sSqlStavek = Replace(_sSqlStavek, polje, _PretvoriV_SQLDatum(txt._Vsebina))
                                Else
                                    _sSqlStavek = Replace(_sSqlStavek, polje, _PretvoriV_SQLDatum(txt._Vsebina))

                                End If
                            Else
                                _sSqlStavek = Replace(_sSqlStavek, polje, _SqlNiz(txt._Vsebina))
                            End If
                        End If
                    Else
                        ' A field with no marker is itself a name: the template's "<<field>>"
                        ' takes the value, converted as a date only when it parses as one and is
                        ' exactly 8 characters long.
                        If IsDate(txt._Vsebina) And Len(txt._Vsebina) = 8 Then
                            If _gsProvider = "SQL" Then
                                _sSqlStavek = Replace(_sSqlStavek, "<<" & vrtabel & ">>", _PretvoriV_SQLDatum(txt._Vsebina))
                            Else
                                _sSqlStavek = Replace(_sSqlStavek, "<<" & vrtabel & ">>", _PretvoriV_SQLDatum(txt._Vsebina))
                            End If
                        Else
                            _sSqlStavek = Replace(_sSqlStavek, "<<" & vrtabel & ">>", _SqlNiz(txt._Vsebina))
                        End If
                    End If
                End If

                ' A "<\HiText;" reference with this _Index is filled with the value before the
                ' field becomes a clause.
                If InStr(vrtabel, "<\HiText;" & txt._Index) <> 0 Then
                    vrtabel = Replace(vrtabel, "<\HiText;" & txt._Index, _SqlNiz(txt._Vsebina))

                End If
                ' The marker is found again in the updated field, this time without the "#$" form.
                polje = ""

                If InStr(1, vrtabel, "<<") <> 0 Then
                    If InStr(1, vrtabel, "<<vrednost>>") <> 0 Then
                        polje = "<<vrednost>>"
                    Else
                        hpogoj(0) = InStr(1, vrtabel, "<<")
                        hpogoj(1) = InStr(1, vrtabel, ">>")
                        polje = Mid(vrtabel, hpogoj(0), hpogoj(1) - hpogoj(0) + 2)
                    End If
                End If


                h = False
                ' h becomes True when this box's _Index is in the [[ ]] list, which keeps its
                ' clause out of the condition; each list item is trimmed before the comparison.
                If ponuzitabel <> "" Then
                    For i = 0 To parr.Length - 1
                        If CStr(par) = Trim(CStr(parr(i))) Then h = True : Exit For


                    Next
                End If

                If polje <> "" And h = False Then
                    ' The clause is the field with its marker replaced by _SqlNiz of the value,
                    ' joined with " AND ", or with two spaces when the condition is empty. Nothing
                    ' is added for an empty value, and a _JeDatum box whose value contains a dot
                    ' goes to the branch below. Example: an empty condition, field
                    ' "x=<<vrednost>>" and value "12" give "  x=" plus _SqlNiz("12").
                    If InStr(1, vrtabel, polje) <> 0 And txt._Vsebina <> "" And (txt._JeDatum And InStr(txt._Vsebina, ".") <> 0) = False Then
                        _sSqlpogoj = _sSqlpogoj & IIf(_sSqlpogoj <> "", " AND ", "  ") & Replace(vrtabel, polje, _SqlNiz(txt._Vsebina))
                    Else
                        ' For the SQL provider every "#" is removed after the converted date goes
                        ' in, so none survives in the value either; otherwise the "#" are removed
                        ' from the field first.
                        If InStr(1, vrtabel, polje) <> 0 And txt._Vsebina <> "" Then
                            If _gsProvider = "SQL" Then
                                _sSqlpogoj = _sSqlpogoj & IIf(_sSqlpogoj <> "", " AND ", "  ") & Replace(Replace(vrtabel, polje, _PretvoriV_SQLDatum(txt._Vsebina)), "#", "")
                            Else
                                _sSqlpogoj = _sSqlpogoj & IIf(_sSqlpogoj <> "", " AND ", "  ") & Replace(Replace(vrtabel, "#", ""), polje, _PretvoriV_SQLDatum(txt._Vsebina))
                            End If
                        End If

                    End If
                Else
                    ' A box in the [[ ]] list whose field has a marker adds nothing. A field
                    ' without a marker, listed or not, is filled in below.
                    If polje = "" Then
                        ' "<<field>>" inside the condition takes the value, under the same
                        ' 8-character date rule as the template.
                        If IsDate(txt._Vsebina) And Len(txt._Vsebina) = 8 Then
                            If _gsProvider = "SQL" Then
                                _sSqlpogoj = Replace(_sSqlpogoj, "<<" & vrtabel & ">>", _PretvoriV_SQLDatum(txt._Vsebina))
                            Else
                                _sSqlpogoj = Replace(_sSqlpogoj, "<<" & vrtabel & ">>", _PretvoriV_SQLDatum(txt._Vsebina))
                            End If
                        Else
                            _sSqlpogoj = Replace(_sSqlpogoj, "<<" & vrtabel & ">>", _SqlNiz(txt._Vsebina))

                        End If

                        ' "<\HiText;" references in the condition and the template are filled here
                        ' only for fields without a marker.
                        If InStr(_sSqlpogoj, "<\HiText;" & txt._Index) <> 0 Then
                            _sSqlpogoj = Replace(_sSqlpogoj, "<\HiText;" & txt._Index, _SqlNiz(txt._Vsebina))
                        End If
                        If InStr(_sSqlStavek, "<\HiText;" & txt._Index) <> 0 Then
                            _sSqlStavek = Replace(_sSqlStavek, "<\HiText;" & txt._Index, _SqlNiz(txt._Vsebina))
                        End If

                    End If

                End If

            Next

            ' RadioButtons

            c = _objfrmpog.Controls.Find("P_RadioButton1", True)
            ' par is the button's position among the controls found, so <\RBO1; markers count from
            ' 0 in Find order.
            For st = 0 To c.Length - 1
                cont = c(st)
                rb = DirectCast(cont, RadioButton)
                par = st
                ' A tag reads "condition:field". An empty condition part makes the field part
                ' serve as both, so ":a=1" gives "a=1" twice. A tag without ":" fails at index 1
                ' below and ends in the Catch.
                pogoj = Split(rb.Tag, ":")(0)
                If pogoj = "" And Split(rb.Tag, ":").Length > 1 Then
                    pogoj = Split(rb.Tag, ":")(1)
                End If

                polje = Split(rb.Tag, ":")(1)
                ' The having text is replaced, not appended, with all << and >> removed, so
                ' "<<HAVING>> sum(x)>0" becomes "HAVING sum(x)>0". A checked button in a later
                ' group overwrites it, while check boxes append to it.
                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<HAVING>>") <> 0 Then
                    shaving = pogoj
                    shaving = Replace(shaving, "<<", "")
                    shaving = Replace(shaving, ">>", "")
                End If
                ' A checked plain condition, one not starting with << and without the word ORDER
                ' in any case, is joined on with " and ".
                If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) <> "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 Then
                    If _sSqlpogoj = "" Then
                        _sSqlpogoj = pogoj
                    Else
                        _sSqlpogoj = Trim(_sSqlpogoj) & " and " & pogoj
                    End If
                Else
                    ' A checked "<<name>>text" tag, other than the NIVO forms, puts the text after
                    ' >> in place of the marker in the template. Example: "<<t>>'A'" replaces
                    ' "<<t>>" with "'A'".
                    If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) = "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 And UCase(Mid(pogoj, 1, 8)) <> "<<NIVO>>" And UCase(Mid(pogoj, 1, 9)) <> "<<NIVO2>>" Then
                        vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ">>") + 1)
                        stpar = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ">>") - 1)
                        _sSqlStavek = Replace(_sSqlStavek, vrtabel, stpar)
                    Else
                        ' A "<<NIVO>>" tag holds four ";"-separated parts, which fill <<TABELA>>,
                        ' <<NIVO>>, <<NIVON>> and <<NIVOS>> in that order: "<<NIVO>>T;2;3;1" gives
                        ' T, 2, 3 and 1. This group trims every part. With fewer than four parts,
                        ' InStr returns 0 and Mid throws into the Catch.
                        If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 8)) = "<<NIVO>>" Then
                            pogoj = Replace(pogoj, "<<nivo>>", "")
                            pogoj = Replace(pogoj, "<<NIVO>>", "")
                            vrtabel = Trim(Mid(pogoj, 1, InStr(1, pogoj, ";") - 1))
                            _sSqlStavek = Replace(_sSqlStavek, "<<TABELA>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Trim(Mid(pogoj, 1, InStr(1, pogoj, ";") - 1))
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVO>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Trim(Mid(pogoj, 1, InStr(1, pogoj, ";") - 1))
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVON>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Trim(pogoj)
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS>>", vrtabel)
                        Else
                            ' The 8-character prefix of "<<NIVO2>>" is "<<NIVO2>", so it misses
                            ' the test above and lands here. It fills <<TABELA2>>, <<NIVO2>>,
                            ' <<NIVON2>> and <<NIVOS2>>, trimming only the first and last parts.
                            If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 9)) = "<<NIVO2>>" Then
                                pogoj = Replace(pogoj, "<<nivo2>>", "")
                                pogoj = Replace(pogoj, "<<NIVO2>>", "")
                                vrtabel = Trim(Mid(pogoj, 1, InStr(1, pogoj, ";") - 1))
                                _sSqlStavek = Replace(_sSqlStavek, "<<TABELA2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVO2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVON2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Trim(pogoj)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS2>>", vrtabel)
                            Else
                                ' <<ORDER>> is removed from the tag and from the template. _sOrder
                                ' takes the rest only when the template then holds no ORDER word,
                                ' and is cleared otherwise; "<<ORDER>> a" gives " a".
                                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<ORDER>>") <> 0 Then
                                    pogoj = Replace(pogoj, "<<ORDER>>", "")
                                    pogoj = Replace(pogoj, "<<order>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<ORDER>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<order>>", "")
                                    If InStr(1, UCase(_sSqlStavek), "ORDER") = 0 Then
                                        _sOrder = pogoj
                                    Else
                                        _sOrder = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If InStr(_sSqlStavek, "<\RBO1") <> 0 Then
                    ' A "<\RBO1;" marker names a button by position or by field part. It becomes
                    ' "1=1" when the button is checked and "1=2" when not, switching part of the
                    ' template on or off. The position form goes through _ZamenjajOznako so that 1
                    ' does not hit 10; the field form uses a plain Replace.
                    If InStr(_sSqlStavek, "<\RBO1;" & polje) <> 0 Or InStr(_sSqlStavek, "<\RBO1;" & par) <> 0 Then
                        If rb.Checked Then
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO1;" & par, "1=1")
                            If Trim(polje.ToString) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO1;" & polje, "1=1")
                        Else
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO1;" & par, "1=2")
                            If Trim(polje) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO1;" & polje, "1=2")
                        End If
                    End If
                End If
            Next

            ' The second group repeats the first against the <\RBO2; markers. It runs later, so a
            ' checked HAVING or ORDER tag here overwrites one from the first group.
            c = _objfrmpog.Controls.Find("P_RadioButton2", True)
            For st = 0 To c.Length - 1
                cont = c(st)
                rb = DirectCast(cont, RadioButton)
                par = st

                pogoj = Split(rb.Tag, ":")(0)
                If pogoj = "" And Split(rb.Tag, ":").Length > 1 Then
                    pogoj = Split(rb.Tag, ":")(1)
                End If

                polje = Split(rb.Tag, ":")(1)
                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<HAVING>>") <> 0 Then
                    shaving = pogoj
                    shaving = Replace(shaving, "<<", "")
                    shaving = Replace(shaving, ">>", "")
                End If
                If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) <> "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 Then
                    If _sSqlpogoj = "" Then
                        _sSqlpogoj = pogoj
                    Else
                        _sSqlpogoj = Trim(_sSqlpogoj) & " and " & pogoj
                    End If
                Else
                    If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) = "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 And UCase(Mid(pogoj, 1, 8)) <> "<<NIVO>>" And UCase(Mid(pogoj, 1, 9)) <> "<<NIVO2>>" Then
                        vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ">>") + 1)
                        stpar = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ">>") - 1)
                        _sSqlStavek = Replace(_sSqlStavek, vrtabel, stpar)
                    Else
                        If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 8)) = "<<NIVO>>" Then
                            pogoj = Replace(pogoj, "<<nivo>>", "")
                            pogoj = Replace(pogoj, "<<NIVO>>", "")
                            ' In this group and the third, the NIVO parts are not trimmed.
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<TABELA>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVO>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVON>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = pogoj
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS>>", vrtabel)
                        Else
                            If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 9)) = "<<NIVO2>>" Then
                                pogoj = Replace(pogoj, "<<nivo2>>", "")
                                pogoj = Replace(pogoj, "<<NIVO2>>", "")
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<TABELA2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVO2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVON2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = pogoj
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS2>>", vrtabel)
                            Else
                                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<ORDER>>") <> 0 Then
                                    pogoj = Replace(pogoj, "<<ORDER>>", "")
                                    pogoj = Replace(pogoj, "<<order>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<ORDER>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<order>>", "")
                                    If InStr(1, UCase(_sSqlStavek), "ORDER") = 0 Then
                                        _sOrder = pogoj
                                    Else
                                        _sOrder = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                If InStr(_sSqlStavek, "<\RBO2") <> 0 Then
                    If InStr(_sSqlStavek, "<\RBO2;" & polje) <> 0 Or InStr(_sSqlStavek, "<\RBO2;" & par) <> 0 Then
                        If rb.Checked Then
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO2;" & par, "1=1")

                            If Trim(polje) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO2;" & polje, "1=1")
                        Else
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO2;" & par, "1=2")

                            If Trim(polje) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO2;" & polje, "1=2")

                        End If

                    End If
                End If
            Next

            ' The third group repeats the same steps for the <\RBO3; markers and is the last of
            ' the radio buttons.
            c = _objfrmpog.Controls.Find("P_RadioButton3", True)
            For st = 0 To c.Length - 1
                cont = c(st)
                rb = DirectCast(cont, RadioButton)
                par = st
                pogoj = Split(rb.Tag, ":")(0)
                If pogoj = "" And Split(rb.Tag, ":").Length > 1 Then
                    pogoj = Split(rb.Tag, ":")(1)
                End If

                polje = Split(rb.Tag, ":")(1)
                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<HAVING>>") <> 0 Then
                    shaving = pogoj
                    shaving = Replace(shaving, "<<", "")
                    shaving = Replace(shaving, ">>", "")
                End If
                If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) <> "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 Then
                    If _sSqlpogoj = "" Then
                        _sSqlpogoj = pogoj
                    Else
                        _sSqlpogoj = Trim(_sSqlpogoj) & " and " & pogoj
                    End If
                Else
                    If rb.Checked And pogoj <> "" And Mid(pogoj, 1, 2) = "<<" And InStr(1, UCase(pogoj), "ORDER") = 0 And UCase(Mid(pogoj, 1, 8)) <> "<<NIVO>>" And UCase(Mid(pogoj, 1, 9)) <> "<<NIVO2>>" Then
                        vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ">>") + 1)
                        stpar = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ">>") - 1)
                        _sSqlStavek = Replace(_sSqlStavek, vrtabel, stpar)
                    Else
                        If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 8)) = "<<NIVO>>" Then
                            pogoj = Replace(pogoj, "<<nivo>>", "")
                            pogoj = Replace(pogoj, "<<NIVO>>", "")
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<TABELA>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVO>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVON>>", vrtabel)
                            pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                            vrtabel = pogoj
                            _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS>>", vrtabel)
                        Else
                            If rb.Checked And pogoj <> "" And UCase(Mid(pogoj, 1, 9)) = "<<NIVO2>>" Then
                                pogoj = Replace(pogoj, "<<nivo2>>", "")
                                pogoj = Replace(pogoj, "<<NIVO2>>", "")
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<TABELA2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVO2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = Mid(pogoj, 1, InStr(1, pogoj, ";") - 1)
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVON2>>", vrtabel)
                                pogoj = Right(pogoj, Len(pogoj) - InStr(1, pogoj, ";"))
                                vrtabel = pogoj
                                _sSqlStavek = Replace(_sSqlStavek, "<<NIVOS2>>", vrtabel)
                            Else
                                If rb.Checked And pogoj <> "" And InStr(1, UCase(pogoj), "<<ORDER>>") <> 0 Then
                                    pogoj = Replace(pogoj, "<<ORDER>>", "")
                                    pogoj = Replace(pogoj, "<<order>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<ORDER>>", "")
                                    _sSqlStavek = Replace(_sSqlStavek, "<<order>>", "")
                                    If InStr(1, UCase(_sSqlStavek), "ORDER") = 0 Then
                                        _sOrder = pogoj
                                    Else
                                        _sOrder = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                If InStr(_sSqlStavek, "<\RBO3") <> 0 Then
                    If InStr(_sSqlStavek, "<\RBO3;" & polje) <> 0 Or InStr(_sSqlStavek, "<\RBO3;" & par) <> 0 Then
                        If rb.Checked Then
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO3;" & par, "1=1")

                            If Trim(polje) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO3;" & polje, "1=1")
                        Else
                            _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\RBO3;" & par, "1=2")

                            If Trim(polje) <> "" Then _sSqlStavek = Replace(_sSqlStavek, "<\RBO3;" & polje, "1=2")

                        End If

                    End If
                End If
            Next


            c = _objfrmpog.Controls.Find("P_CheckBox1", True)
            ' Each box group opens " and ( " and closes it after its loop. Example: condition
            ' "a=1" with boxes "x:b=1" and "y:c=2" checked ends as "a=1 and (b=1 and c=2)". An
            ' empty condition is trimmed first and ends as "and (b=1 and c=2)", bringing its own
            ' joining and.
            _sSqlpogoj = _sSqlpogoj & " and ( "
            For st = 0 To c.Length - 1
                cont = c(st)
                chk = DirectCast(cont, CheckBox)
                par = st
                pogoj = Split(chk.Tag, ":")(0)
                polje = Split(chk.Tag, ":")(1)
                i = par
                ' A box is skipped when "C" plus its position appears in the [[ ]] text. The one
                ' list serves all three groups, so "C0" skips the first box of each.
                If InStr(ponuzitabel, "C" & i) = 0 Then

                    ' A checked tag with "<<HAVING>>", upper case only, goes to the having text
                    ' and never to the condition. The first starts it with HAVING and drops <<OR>>
                    ' and <<AND>>; later ones are appended with the marker removed and other << >>
                    ' turned into spaces. Example: "<<HAVING>> sum(a)>0" and then
                    ' "<<HAVING>><<AND>>count(*)>1" give "HAVING sum(a)>0  AND count(*)>1".
                    If chk.Checked And InStr(1, pogoj, "<<HAVING>>") <> 0 Then
                        If shaving = "" Then
                            shaving = Replace(pogoj, "<<HAVING>>", "HAVING")
                            shaving = Replace(shaving, "<<OR>>", "")
                            shaving = Replace(shaving, "<<AND>>", "")
                        Else
                            shaving = shaving & " " & Replace(pogoj, "<<HAVING>>", "")
                            shaving = Replace(shaving, "<<", " ")
                            shaving = Replace(shaving, ">>", " ")
                        End If
                    Else
                        ' Other checked boxes add their field part, the text after ":". No joining
                        ' and follows an opening "(" or a trailing "<<or>>".
                        If chk.Checked And Trim(polje) <> "" Then
                            If _sSqlpogoj = "" Then
                                _sSqlpogoj = stpar
                            Else
                                If Right(Trim(_sSqlpogoj), 1) = "(" Or Right(Trim(_sSqlpogoj), 6) = "<<or>>" Then
                                    _sSqlpogoj = Trim(_sSqlpogoj) & polje
                                Else
                                    _sSqlpogoj = Trim(_sSqlpogoj) & " and " & polje
                                End If
                            End If
                        End If
                    End If
                End If
                _sSqlpogoj = Replace(_sSqlpogoj, "and ( )", "")
                ' A "<<or>>" just before a closing bracket is dropped, so the group does not end
                ' on it.
                _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")
                If InStr(_sSqlStavek, "<\CBC1") <> 0 Then
                    ' <\CBC1; markers switch template parts on the box's state, by position
                    ' through _ZamenjajOznako and by field part through a plain Replace.
                    If InStr(_sSqlStavek, "<\CBC1;" & i) <> 0 Then
                        If chk.Checked Then _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC1;" & i, "1=1") Else _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC1;" & i, "1=2")
                    End If
                End If

                If InStr(_sSqlStavek, "<\CBC1") <> 0 Then
                    If InStr(_sSqlStavek, "<\CBC1;" & polje) <> 0 Then
                        If chk.Checked Then _sSqlStavek = Replace(_sSqlStavek, "<\CBC1;" & polje, "1=1") Else _sSqlStavek = Replace(_sSqlStavek, "<\CBC1;" & polje, "1=2")
                    End If
                End If
            Next


            _sSqlpogoj = _sSqlpogoj & ")"
            _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")
            ' The second and third groups repeat these steps for their own boxes and their <\CBC2;
            ' and <\CBC3; markers, each in its own bracket joined with and.
            c = _objfrmpog.Controls.Find("P_CheckBox2", True)
            _sSqlpogoj = _sSqlpogoj & " and ( "
            For st = 0 To c.Length - 1
                cont = c(st)
                chk = DirectCast(cont, CheckBox)
                par = st
                pogoj = Split(chk.Tag, ":")(0)
                polje = Split(chk.Tag, ":")(1)
                i = par
                If InStr(ponuzitabel, "C" & i) = 0 Then

                    If chk.Checked And InStr(1, pogoj, "<<HAVING>>") <> 0 Then
                        If shaving = "" Then
                            shaving = Replace(pogoj, "<<HAVING>>", "HAVING")
                            shaving = Replace(shaving, "<<OR>>", "")
                            shaving = Replace(shaving, "<<AND>>", "")
                        Else
                            shaving = shaving & " " & Replace(pogoj, "<<HAVING>>", "")
                            shaving = Replace(shaving, "<<", " ")
                            shaving = Replace(shaving, ">>", " ")
                        End If
                    Else
                        If chk.Checked And Trim(polje) <> "" Then
                            If _sSqlpogoj = "" Then
                                _sSqlpogoj = stpar
                            Else
                                If Right(Trim(_sSqlpogoj), 1) = "(" Or Right(Trim(_sSqlpogoj), 6) = "<<or>>" Then
                                    _sSqlpogoj = Trim(_sSqlpogoj) & polje
                                Else
                                    _sSqlpogoj = Trim(_sSqlpogoj) & " and " & polje
                                End If
                            End If
                        End If
                    End If
                End If
                ' Inside these loops this removes the previous group's empty brackets, once this
                ' group has at least one box.
                _sSqlpogoj = Replace(_sSqlpogoj, "and ( )", "")
                _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")
                If InStr(_sSqlStavek, "<\CBC2") <> 0 Then
                    If InStr(_sSqlStavek, "<\CBC2;" & i) <> 0 Then
                        If chk.Checked Then _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC2;" & i, "1=1") Else _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC2;" & i, "1=2")
                    End If
                End If
                If InStr(_sSqlStavek, "<\CBC2") <> 0 Then
                    If InStr(_sSqlStavek, "<\CBC2;" & polje) <> 0 Then
                        If chk.Checked Then _sSqlStavek = Replace(_sSqlStavek, "<\CBC2;" & polje, "1=1") Else _sSqlStavek = Replace(_sSqlStavek, "<\CBC2;" & polje, "1=2")
                    End If
                End If
            Next

            _sSqlpogoj = _sSqlpogoj & ")"
            _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")


            c = _objfrmpog.Controls.Find("P_CheckBox3", True)
            _sSqlpogoj = _sSqlpogoj & " and ( "
            For st = 0 To c.Length - 1
                cont = c(st)
                chk = DirectCast(cont, CheckBox)
                par = st
                pogoj = Split(chk.Tag, ":")(0)
                polje = Split(chk.Tag, ":")(1)
                i = par
                If InStr(ponuzitabel, "C" & i) = 0 Then

                    If chk.Checked And InStr(1, pogoj, "<<HAVING>>") <> 0 Then
                        If shaving = "" Then
                            shaving = Replace(pogoj, "<<HAVING>>", "HAVING")
                            shaving = Replace(shaving, "<<OR>>", "")
                            shaving = Replace(shaving, "<<AND>>", "")
                        Else
                            shaving = shaving & " " & Replace(pogoj, "<<HAVING>>", "")
                            shaving = Replace(shaving, "<<", " ")
                            shaving = Replace(shaving, ">>", " ")
                        End If
                    Else
                        If chk.Checked And Trim(polje) <> "" Then
                            If _sSqlpogoj = "" Then
                                _sSqlpogoj = stpar
                            Else
                                If Right(Trim(_sSqlpogoj), 1) = "(" Or Right(Trim(_sSqlpogoj), 6) = "<<or>>" Then
                                    _sSqlpogoj = Trim(_sSqlpogoj) & polje
                                Else
                                    _sSqlpogoj = Trim(_sSqlpogoj) & " and " & polje
                                End If
                            End If
                        End If
                    End If
                End If
                _sSqlpogoj = Replace(_sSqlpogoj, "and ( )", "")
                _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")
                If InStr(_sSqlStavek, "<\CBC3") <> 0 Then
                    If InStr(_sSqlStavek, "<\CBC3;" & i) <> 0 Then
                        If chk.Checked Then _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC3;" & i, "1=1") Else _sSqlStavek = _ZamenjajOznako(_sSqlStavek, "<\CBC3;" & i, "1=2")
                    End If
                End If
                If InStr(_sSqlStavek, "<\CBC3") <> 0 Then
                    If InStr(_sSqlStavek, "<\CBC3;" & polje) <> 0 Then
                        If chk.Checked Then _sSqlStavek = Replace(_sSqlStavek, "<\CBC3;" & polje, "1=1") Else _sSqlStavek = Replace(_sSqlStavek, "<\CBC3;" & polje, "1=2")
                    End If
                End If
            Next

            _sSqlpogoj = _sSqlpogoj & ")"
            ' Groups with nothing checked are left as "and ( )" and removed here. With nothing
            ' checked anywhere and an empty starting condition only blanks remain, which the Trim
            ' tests in _Sestavi_sql treat as empty.
            _sSqlpogoj = Replace(_sSqlpogoj, "and ( )", "")
            _sSqlpogoj = Replace(_sSqlpogoj, "<<or>>)", ")")


            ' The Finally runs on this exit as well as after a logged exception.
            Exit Sub


        Catch ex As Exception
            ' The exception is not rethrown, and the ByRef arguments keep whatever changes were
            ' made before it.
            Call _HisLog(ex.Message & "/" & ex.ToString, 0)

        Finally
            ' Only local references are cleared; no control is disposed.
            chk = Nothing
            rb = Nothing
            cont = Nothing
            grb = Nothing
            jc = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the marker of a radio button or check box by index only where no further digit
    ''' follows it, so the marker of index 1 leaves that of index 10 alone.
    ''' </summary>
    Private Function _ZamenjajOznako(ByVal _sStavek As String, ByVal _sOznaka As String, ByVal _sVrednost As String) As String
        ' Regex.Escape makes the backslash in a marker such as "<\CBC1;1" literal. The lookahead
        ' (?!\d) refuses a match followed by a digit, so in "<\CBC1;1 or <\CBC1;10" only the first
        ' is replaced. The replacement text treats "$" as special, and "1=1" and "1=2" hold none.
        Return Regex.Replace(_sStavek, Regex.Escape(_sOznaka) & "(?!\d)", _sVrednost)
    End Function

End Module
